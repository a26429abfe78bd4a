Imports System.Security.Cryptography

''' <summary>The Save File tab.</summary>
Public Class SaveFileTests

    ''' <summary>Buffers as the programmer keeps them: created at its start, then filled.</summary>
    Private Shared Sub FillBuffers(h As TestHost)
        ' CreateBuffer makes buffer0.buf to buffer3.buf in BufPath. The loop then rewrites every
        ' 97th byte so that each area holds different data. For example, area 2 at byte 194 gets 2
        ' * 16 + 194 Mod 13 = 32 + 12 = 44, and the largest value, 3 * 16 + 12 = 60, still fits in
        ' a byte.
        h.NewFile(h.Opt("SaveFile")).CreateBuffer()
        For i = 0 To 3
            Dim fn As String = Path.Combine(h.BufPath, "buffer" & i & ".buf")
            Dim data() As Byte = File.ReadAllBytes(fn)
            For j = 0 To data.Length - 1 Step 97
                data(j) = CByte(i * 16 + j Mod 13)
            Next
            File.WriteAllBytes(fn, data)
        Next
    End Sub

    <Fact>
    Public Sub OkWritesTheFourAreaFilesWithANote()
        Using h As New TestHost
            FillBuffers(h)
            Dim f As FormFile = h.ShowForm("SaveFile")
            ' The target sits in a subfolder, so the area files and the note are expected next to
            ' it, named after its base name img; the folder has to exist before saving.
            Dim target As String = Path.Combine(h.BasePath, "out", "img.user")
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            ' What ButtonSaveUser_Click does with the name given in its dialog.
            TestHost.CallPrivate(f, "SelectAllAreaForSave", target)
            ' The private mOper field is set by reflection, together with the area selection
            ' above, before OK is clicked.
            TestHost.SetField(f, "mOper", "SaveFile")
            f.txtNoteSaveFile.Text = "my note"

            f.ButtonOk.PerformClick()
            ' Done counts finished worker runs, so this waits until exactly one save has
            ' completed.
            h.WaitFor(Function() h.Done() = 1)

            ' Index i here is the area index: 0 USER, 1 EXT_CSD, 2 BOOT1, 3 BOOT2, matching
            ' buffer0 to buffer3.
            Dim names() As String = {"USER", "EXT_CSD", "BOOT1", "BOOT2"}
            Dim note As String = File.ReadAllText(Path.Combine(h.BasePath, "out", "img.txt"))
            Assert.StartsWith("my note", note)
            ' The note opens with the user's text and closes with the " ||EOF" marker.
            Assert.EndsWith(" ||EOF", note)
            Using md5 As MD5 = MD5.Create()
                For i = 0 To 3
                    Dim saved As String = Path.Combine(h.BasePath, "out", "img." & names(i))
                    Assert.Equal(h.Buf(i), File.ReadAllBytes(saved))
                    ' BitConverter.ToString gives dashed hex such as "AB-CD"; removing the dashes
                    ' gives the form the note line is matched against.
                    Assert.Contains(names(i) & " File: img." & names(i) & ", MD5: " & BitConverter.ToString(md5.ComputeHash(h.Buf(i))).Replace("-", ""), note)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NoAreaIsRefusedAndLeavingAnAreaOutAsksFirstAndCancelSavesNothing()
        Using h As New TestHost
            FillBuffers(h)
            Dim f As FormFile = h.ShowForm("SaveFile")
            Dim target As String = Path.Combine(h.BasePath, "img.user")
            TestHost.CallPrivate(f, "SelectAllAreaForSave", target)
            TestHost.SetField(f, "mOper", "SaveFile")
            ' With every area unchecked, OK must show only the no-selection box and leave Ok
            ' False.
            For Each box In {f.CheckBoxSaveUser, f.CheckBoxSaveExtcsd, f.CheckBoxSaveBoot1, f.CheckBoxSaveBoot2}
                box.Checked = False
            Next
            f.ButtonOk.PerformClick()
            Assert.Equal("未选择文件！", h.Boxes.Single())
            Assert.False(f.Ok)

            f.CheckBoxSaveUser.Checked = True
            f.CheckBoxSaveExtcsd.Checked = True
            f.CheckBoxSaveBoot1.Checked = True
            ' BOOT2 is left out, and the timer will press Cancel on the confirmation box that
            ' names it.
            h.Answer = False
            f.ButtonOk.PerformClick()
            Assert.Contains("未选择保存：BOOT2！", h.Boxes.Last())
            Assert.False(f.Ok)
            ' GetFiles is not recursive, so the BUF, INI, LOG and DAT folders don't count; after
            ' Cancel, no area or note file may exist in BasePath.
            Assert.Empty(Directory.GetFiles(h.BasePath))

            h.Answer = True
            ' This time the confirmation is answered OK, so the three checked areas are saved and
            ' BOOT2 is skipped.
            f.ButtonOk.PerformClick()
            h.WaitFor(Function() h.Done() = 1)
            Assert.True(File.Exists(Path.Combine(h.BasePath, "img.BOOT1")))
            Assert.False(File.Exists(Path.Combine(h.BasePath, "img.BOOT2")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveCopiesOnlyTheRunsListedInThePar()
        Using h As New TestHost
            ' Area 0's buffer is 1 MiB (&H100000 bytes), every byte 0x5A, so any zero byte in the
            ' output cannot have come from the buffer.
            File.WriteAllBytes(Path.Combine(h.BufPath, "buffer0.buf"), Enumerable.Repeat(CByte(&H5A), &H100000).ToArray())
            File.WriteAllLines(Path.Combine(h.BufPath, "buffer0.par"), {"EMMC,EM008M BGA153,OpenFile,0,0", "20000,0,20000,10000,5A0000"})
            Dim o = h.Opt("SaveFile")
            Dim target As String = Path.Combine(h.BasePath, "run.bin")
            o.FileName(0) = target
            ' Only the USER area is selected, so only buffer0 and its .par are involved.
            o.SelectArea = {True, False, False, False}
            Dim c As GALVALIA.ClassFile = h.NewFile(o)

            Assert.True(c.SaveFile("runs"))
            Dim saved() As Byte = File.ReadAllBytes(target)
            ' The expected output is &H30000 bytes: &H20000 zero bytes followed by &H10000 bytes
            ' of 0x5A copied from the buffer.
            Assert.Equal(&H30000, saved.Length)
            Assert.True(saved.Take(&H20000).All(Function(b) b = 0))
            Assert.True(saved.Skip(&H20000).All(Function(b) b = &H5A))
            ' For this save, the note carries the None-Calc marker in place of a computed MD5.
            Assert.Contains("MD5: None-Calc", File.ReadAllText(Path.Combine(h.BasePath, "run.txt")))
        End Using
    End Sub

End Class
