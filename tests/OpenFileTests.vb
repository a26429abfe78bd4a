Imports System.Security.Cryptography
Imports GALVALIA.ModuleFile

''' <summary>The Open File tab.</summary>
Public Class OpenFileTests

    ''' <summary>
    ''' Computes the MD5 of the whole file as uppercase hex, matching the "File MD5:" line that the
    ''' form reports.
    ''' </summary>
    Private Shared Function Md5Of(fn As String) As String
        Using md5 As MD5 = MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(File.ReadAllBytes(fn))).Replace("-", "")
        End Using
    End Function

    ''' <summary>A data file of 300000 bytes with its EXT_CSD, BOOT1 and BOOT2 siblings and note.</summary>
    Private Shared Function MakeDataFiles(h As TestHost) As String
        Dim dir As String = Path.Combine(h.BasePath, "data")
        Directory.CreateDirectory(dir)
        Dim fn As String = Path.Combine(dir, "fw.bin")
        ' Values i mod 251 do not line up with 256- or 512-byte boundaries, so any byte shifted
        ' during loading would be caught.
        File.WriteAllBytes(fn, Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray())
        File.WriteAllBytes(Path.Combine(dir, "fw.EXT_CSD"), Enumerable.Repeat(CByte(7), 512).ToArray())
        File.WriteAllBytes(Path.Combine(dir, "fw.BOOT1"), Enumerable.Repeat(CByte(&H11), 4096).ToArray())
        File.WriteAllBytes(Path.Combine(dir, "fw.BOOT2"), Enumerable.Repeat(CByte(&H22), 2048).ToArray())
        File.WriteAllText(Path.Combine(dir, "fw.txt"), "note of fw")
        Return fn
    End Function

    ''' <summary>What ButtonOpenUser_Click does with the file picked in its dialog.</summary>
    Private Shared Sub PickUserFile(f As FormFile, fn As String)
        ' These private calls reproduce the dialog's work, in this order: find the sibling area
        ' files, set the operation, then load the note.
        TestHost.CallPrivate(f, "FindAllAreaForOpen", 0, fn)
        TestHost.SetField(f, "mOper", "OpenFile")
        TestHost.CallPrivate(f, "OpenNoteFile", fn)
    End Sub

    <Fact>
    Public Sub OkLoadsTheDataFileAndItsSiblingsIntoTheBuffers()
        Using h As New TestHost
            Dim fn As String = MakeDataFiles(h)
            Dim f As FormFile = h.ShowForm("OpenFile")
            PickUserFile(f, fn)
            ' The note comes from the .txt file with the same base name, and the BOOT2 box is
            ' filled from fw.BOOT2.
            Assert.Equal("note of fw", f.txtNoteOpenFile.Text)
            Assert.EndsWith("fw.BOOT2", f.txtOpenBoot2.Text)

            f.ButtonOk.PerformClick()
            h.WaitFor(Function() h.Done() = 1)

            Dim buf0() As Byte = h.Buf(0)
            Assert.Equal(&H100000, buf0.Length)
            ' The 300000-byte file fills the start of a 1 MiB USER buffer, and the rest of the
            ' buffer stays zero.
            Assert.Equal(File.ReadAllBytes(fn), buf0.Take(300000))
            Assert.True(buf0.Skip(300000).All(Function(b) b = 0))
            Assert.Equal(Enumerable.Repeat(CByte(7), 512), h.Buf(1))
            Assert.Equal(Enumerable.Repeat(CByte(&H11), 4096), h.Buf(2).Take(4096))
            Dim sum As Long = File.ReadAllBytes(fn).Sum(Function(b) CLng(b))
            ' VB's Hex prints no leading zeros, so the .par lines carry the plain sum, while the
            ' report line pads the same sum to eight digits.
            Assert.Equal({"EMMC,EM008M BGA153,OpenFile,0," & Hex(sum), "0,0,0,60000," & Hex(sum)}, File.ReadAllLines(Path.Combine(h.BufPath, "buffer0.par")))
            Assert.Contains("File MD5: " & Md5Of(fn), h.Infos())
            Assert.Contains("USER    : " & Hex(sum).PadLeft(8, "0"c), h.Infos())

            ' A name that is not on disk (typed over the browsed one) clears the buffer.
            Dim o = h.Opt("OpenFile")
            ' For a name that is not on disk, OpenFile still returns True, and the USER buffer is
            ' left all zeros.
            o.FileName(0) = Path.Combine(h.BasePath, "typo.bin")
            Assert.True(h.NewFile(o).OpenFile())
            Assert.True(h.Buf(0).All(Function(b) b = 0))
        End Using
    End Sub

    <Fact>
    Public Sub RecentFileIsListedFromTheIniAndReopened()
        Using h As New TestHost
            Dim fn As String = MakeDataFiles(h)
            Dim gone As String = Path.Combine(h.BasePath, "gone.bin")
            Dim ini As String = Path.Combine(h.BasePath, "INI", "FileEmmc848pro.ini")
            ' The INI has a Ver1.0 header and two recent names, the first of which no longer
            ' exists.
            File.WriteAllLines(ini, {"FileEmmc848ProIni=Ver1.0", "FileNameUser0=" & gone, "FileNameUser1=" & fn})
            Dim f As FormFile = h.ShowForm("OpenFile")
            ' Only names that exist on disk are offered, so gone.bin is left out of the list.
            Assert.Equal({fn}, f.ComboBoxOpenUser.Items.Cast(Of String)())

            f.ComboBoxOpenUser.SelectedIndex = 0
            f.ButtonOk.PerformClick()
            h.WaitFor(Function() h.Done() = 1)

            Assert.Equal(File.ReadAllBytes(fn), h.Buf(0).Take(300000))
            Dim lines() As String = File.ReadAllLines(ini)
            ' The opened name now sits at slot 0 and gone.bin has moved to slot 1. Missing entries
            ' therefore stay in the file and are only hidden from the list.
            Assert.Equal("FileNameUser0=" & fn, lines(1))
            Assert.Equal("FileNameUser1=" & gone, lines(2))
        End Using
    End Sub

    <Fact>
    Public Sub RecentListSwapsAKnownNameToTheTopAndShiftsANewOneIn()
        Using h As New TestHost
            Dim ini As String = Path.Combine(h.BasePath, "INI", "FileEmmc848pro.ini")
            Dim f As FormFile = h.ShowForm("OpenFile")
            TestHost.SetField(f, "mOper", "OpenFile")
            ' The INI is written after the form is shown, so this ReadIni loads A, B and C into
            ' slots 0 to 2.
            File.WriteAllLines(ini, {"FileEmmc848ProIni=Ver1.0", "FileNameUser0=A", "FileNameUser1=B", "FileNameUser2=C"})
            Assert.True(f.ReadIni())

            ' Trace: C is already known at slot 2, so it swaps with slot 0, giving C, B, A. D is
            ' new, so every entry moves down one and D takes slot 0, giving D, C, B, A.
            f.ComboBoxOpenUser.Text = "C"
            TestHost.CallPrivate(f, "UpdateFileName")
            f.ComboBoxOpenUser.Text = "D"
            TestHost.CallPrivate(f, "UpdateFileName")
            Assert.True(f.SaveIni())
            Dim lines() As String = File.ReadAllLines(ini)
            ' The file holds one header line plus twenty slots, with empty slots written as a key
            ' with no value.
            Assert.Equal(21, lines.Length)
            Assert.Equal({"FileNameUser0=D", "FileNameUser1=C", "FileNameUser2=B", "FileNameUser3=A", "FileNameUser4="}, lines.Skip(1).Take(5))

            ' A header other than Ver1.0 is not loaded as a list, so saving afterwards leaves slot
            ' 0 empty.
            File.WriteAllLines(ini, {"FileEmmc848ProIni=Ver2.0", "FileNameUser0=A"})
            Assert.True(f.ReadIni())
            Assert.True(f.SaveIni())
            Assert.Equal("FileNameUser0=", File.ReadAllLines(ini)(1))
        End Using
    End Sub

    <Fact>
    Public Sub FileTypeListsTakeExtraTypesAndTheUserFilterLeavesOtherAreasOut()
        Using h As New TestHost
            ' The first line "FileType" is a heading, and the duplicate .xyz must collapse to one
            ' entry.
            File.WriteAllLines(Path.Combine(h.BasePath, "DAT", "FTSUP.dat"), {"FileType", ".xyz", ".bin", ".xyz"})
            File.WriteAllLines(Path.Combine(h.BasePath, "DAT", "FTEXC.dat"), {"FileType", ".abc"})
            Dim f As FormFile = h.ShowForm("OpenFile")
            Dim sup() As String = DirectCast(TestHost.GetField(f, "mFileTypeSupport"), String())
            Dim exc() As String = DirectCast(TestHost.GetField(f, "mFileTypeExclude"), String())
            Assert.Equal(1, sup.Count(Function(x) x = ".xyz"))
            Assert.Equal(1, sup.Count(Function(x) x = ".bin"))
            Assert.DoesNotContain("FileType", sup)
            Assert.Contains(".abc", exc)
            ' .txt is excluded even though FTEXC.dat does not name it.
            Assert.Contains(".txt", exc)

            ' Removing every area-specific extension from the support list leaves the types
            ' offered for USER, .user among them.
            Dim userTypes() As String = f.ExclueSubString(sup, ".boot1;.boot2;.ce0;.ce1;.ce2;.ce3;.ext_csd;.gpp1;.gpp2;.gpp3;.gpp4;.hex;.part;.proj", ";")
            Assert.Contains(".user", userTypes)
            Assert.Contains(".xyz", userTypes)
            Assert.DoesNotContain(".boot1", userTypes)
            Assert.DoesNotContain(".proj", userTypes)
            ' Matching entries are removed but the remaining duplicates are kept. With no
            ' separator argument, the whole second string is treated as a single entry to remove.
            Assert.Equal({".bin", ".bin"}, f.ExclueSubString({".bin", ".user", ".bin", ".hex"}, ".user;.hex", ";"))
            Assert.Equal({".bin"}, f.ExclueSubString({".bin", ".user"}, ".user"))
            ' When every entry is removed, the result is a one-element array holding Nothing
            ' rather than an empty array.
            Assert.Equal(New String() {Nothing}, f.ExclueSubString({".user"}, ".user"))
        End Using
    End Sub

    <Fact>
    Public Sub AnImageIsRecognisedSoItIsNotOpenedAsADataFile()
        Using h As New TestHost
            Dim img(1023) As Byte
            ' These nonzero bytes are all that separates this file from the all-zero plainFile,
            ' which the scan must reject.
            img(1) = 1 : img(&H18) = 3 : img(&H200) = 2 : img(&H202) = 1
            Dim imageFile As String = Path.Combine(h.BasePath, "prog.img")
            File.WriteAllBytes(imageFile, img)
            Dim plainFile As String = Path.Combine(h.BasePath, "plain.img")
            File.WriteAllBytes(plainFile, New Byte(1023) {})
            Dim f As FormFile = h.ShowForm("OpenFile")
            Dim fn As String = MakeDataFiles(h)
            ' A USER file is picked first, so the test can check that ScanImage leaves it
            ' untouched.
            PickUserFile(f, fn)

            Assert.True(CBool(TestHost.CallPrivate(f, "ScanImage", imageFile)))
            Assert.False(CBool(TestHost.CallPrivate(f, "ScanImage", plainFile)))
            ' Scanning a file picked for another area leaves the USER file as it was.
            Assert.Equal(fn, f.Opt.FileName(0))
        End Using
    End Sub

    ''' <summary>A GROUP DEFINE2 table: the header, then part, start, end and length per record.</summary>
    Private Shared Function Table(ParamArray records()() As Integer) As Byte()
        ' The header is "GROUP DEFINE2" padded with NULs to 16 bytes. Each record adds four Int32
        ' values in machine byte order, and sixteen FFh bytes end the table, so one record gives
        ' 16 + 16 + 16 = 48 bytes.
        Dim data As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("GROUP DEFINE2".PadRight(16, Chr(0))))
        For Each r In records
            For Each v In r
                data.AddRange(BitConverter.GetBytes(v))
            Next
        Next
        data.AddRange(Enumerable.Repeat(CByte(&HFF), 16))
        Return data.ToArray()
    End Function

    <Fact>
    Public Sub PartitionTableSpreadsTheDataFileOverTheUserAndBootBuffers()
        Using h As New TestHost
            Dim tableFile As String = Path.Combine(h.BasePath, "part.def")
            ' The records are USER from sector 22h for 16 sectors, BOOT1 at sector 0 for 2, and
            ' BOOT2 at sector 4 for 1. That is 19 × 512 = 9728 bytes, exactly the size of the data
            ' file.
            File.WriteAllBytes(tableFile, Table({0, &H22, &H1021, 16}, {1, 0, &HFF, 2}, {2, 4, &HFF, 1}))
            Dim data() As Byte = Enumerable.Range(0, 9728).Select(Function(i) CByte(i Mod 253)).ToArray()
            Dim fn As String = Path.Combine(h.BasePath, "all.bin")
            File.WriteAllBytes(fn, data)
            Dim f As FormFile = h.ShowForm("OpenFile")
            PickUserFile(f, fn)
            ' What ButtonOpenPartTable_Click sets for the table picked in its dialog.
            f.txtOpenPartTable.Text = tableFile
            TestHost.SetField(f, "mOpenFileDataType", gFileDataType.PartStack)

            f.ButtonOk.PerformClick()
            h.WaitFor(Function() h.Done() = 1)

            ' The USER data lands at 22h × 512 = 4400h and is 16 × 512 = 8192 bytes long.
            Assert.Equal(data.Take(8192), h.Buf(0).Skip(&H4400).Take(8192))
            Assert.Equal(&H800000, h.Buf(0).Length)
            ' The next 1024 bytes go to BOOT1 from offset 0, and the last 512 go to BOOT2 at 4 ×
            ' 512 = 2048.
            Assert.Equal(data.Skip(8192).Take(1024), h.Buf(2).Take(1024))
            Assert.Equal(data.Skip(9216).Take(512), h.Buf(3).Skip(2048).Take(512))
            Assert.Equal(&H400000, h.Buf(3).Length)
            ' The table file is copied unchanged into the buffer folder as BufferPart.buf.
            Assert.Equal(File.ReadAllBytes(tableFile), File.ReadAllBytes(Path.Combine(h.BufPath, "BufferPart.buf")))

            ' Cancelled while BOOT1 loads: the data file and the buffer are let go.
            Dim o = h.Opt("OpenFile")
            o.FileName(0) = fn
            Dim c As GALVALIA.ClassFile = h.NewFile(o)
            c.OpenPartFileName = tableFile
            c.OpenFileDataType = gFileDataType.PartStack
            ' The handler sets Cancel as soon as BOOT1 loading is reported, so OpenFile stops
            ' mid-load and returns False.
            AddHandler c.ReportFile, Sub(r) If r.Contains("正在装载数据到缓冲区 BOOT1") Then c.Cancel = True
            Assert.False(c.OpenFile())
            ' Opening with FileShare.None throws while any handle is still open, so these calls
            ' prove that the data file and buffer2.buf were released.
            File.Open(fn, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
            File.Open(Path.Combine(h.BufPath, "buffer2.buf"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub PartitionTableParserRefusesBadTablesAndFlagsBootAreasInOrder()
        Using h As New TestHost
            Dim c As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile"))
            Dim fn As String = Path.Combine(h.BasePath, "part.def")
            Dim err As String = ""
            Dim pt(,) As Integer = Nothing

            ' The failures are checked in turn: a missing file gives Ept31, 16 zero bytes give
            ' Ept32, and 48 zero bytes give Ept35.
            Assert.False(c.GetPartTable_LeapDef2(Path.Combine(h.BasePath, "none.def"), err, pt))
            Assert.Contains("(Ept31)", err)
            File.WriteAllBytes(fn, New Byte(15) {})
            Assert.False(c.GetPartTable_LeapDef2(fn, err, pt))
            Assert.Contains("(Ept32)", err)
            File.WriteAllBytes(fn, New Byte(47) {})
            Assert.False(c.GetPartTable_LeapDef2(fn, err, pt))
            Assert.Contains("(Ept35)", err)
            ' A start of 30h after an end of 20h is refused with Ept33, as is a length of 12h
            ' sectors where start 0 to end 10h spans only 11h.
            File.WriteAllBytes(fn, Table({0, &H30, &H20, 1}))
            Assert.False(c.GetPartTable_LeapDef2(fn, err, pt))
            Assert.Contains("(Ept33)", err)
            File.WriteAllBytes(fn, Table({0, 0, &H10, &H12}))
            Assert.False(c.GetPartTable_LeapDef2(fn, err, pt))
            Assert.Contains("(Ept33)", err)
            ' A header and terminator with no records between them give Ept34.
            File.WriteAllBytes(fn, Table())
            Assert.False(c.GetPartTable_LeapDef2(fn, err, pt))
            Assert.Contains("(Ept34)", err)

            File.WriteAllBytes(fn, Table({0, &H22, &H1021, &H800}, {2, 0, &HFF, 2}, {1, 4, &HFF, 1}))
            Assert.True(c.GetPartTable_LeapDef2(fn, err, pt))
            ' Column 0 holds start 22h, end 1021h, length 800h, the span 1021h − 22h + 1 = 1000h,
            ' the last data sector 22h + 800h − 1 = 821h, and two zeros.
            Assert.Equal({&H22, &H1021, &H800, &H1000, &H821, 0, 0}, Enumerable.Range(0, 7).Select(Function(r) pt(r, 0)))
            ' For record 2, row 5 equals 800h + 2, the total sector count of the two records
            ' before it.
            Assert.Equal(&H800 + 2, pt(5, 2))
            ' With BOOT2 listed before BOOT1 in the table, the flags come out True, False, True.
            Assert.Equal({True, False, True}, DirectCast(TestHost.GetField(c, "mDefAreaCheck"), Boolean()))
        End Using
    End Sub

    <Fact>
    Public Sub FreeSpaceCheckRefusesAFileLargerThanTheBufferDisk()
        Using h As New TestHost
            Dim c As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile"))
            Dim small As String = Path.Combine(h.BasePath, "small.bin")
            File.WriteAllBytes(small, New Byte(99) {})
            Dim size, free As Long
            ' The 100-byte file fits: its size comes back through the ByRef argument, and free is
            ' set to a positive byte count.
            Assert.True(c.CheckDiskFreeSpace(small, size, h.BufPath, free))
            Assert.Equal(100, size)
            Assert.True(free > 0)

            Dim huge As String = Path.Combine(h.BasePath, "huge.bin")
            Using fs As New FileStream(huge, FileMode.Create)
                ' SetLength makes the file one byte larger than the reported free space, so the
                ' check refuses it but still reports its size.
                fs.SetLength(free + 1)
            End Using
            Assert.False(c.CheckDiskFreeSpace(huge, size, h.BufPath, free))
            Assert.Equal(New FileInfo(huge).Length, size)
        End Using
    End Sub

End Class
