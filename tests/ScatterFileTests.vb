Imports GALVALIA.ModuleMain
Imports UP2013Module.ModuleDLL

''' <summary>The Open Scattered File tab and the Partition Setting dialog.</summary>
Public Class ScatterFileTests

    ''' <summary>
    ''' Writes a file of length bytes, all equal to value, into BasePath and returns its full path.
    ''' Each part gets a distinct fill byte so the buffer checks can tell which part landed where.
    ''' </summary>
    Private Shared Function Part(h As TestHost, name As String, value As Byte, length As Integer) As String
        Dim fn As String = Path.Combine(h.BasePath, name)
        File.WriteAllBytes(fn, Enumerable.Repeat(value, length).ToArray())
        Return fn
    End Function

    ''' <summary>Fills Partition Setting rows as a user types them: file, hex offset and area index.</summary>
    Private Shared Sub FillRows(p As FormPartitionSetting, ParamArray rows()() As Object)
        For i = 0 To rows.Length - 1
            Dim n As String = (i + 1).ToString()
            ' Row controls carry a 1-based suffix, so row index 0 finds TextBoxPM1 and its
            ' siblings. Find searches nested containers, and Single throws if a name matches no
            ' control or more than one.
            Dim row As Func(Of String, Control) = Function(name) p.Controls.Find(name & n, True).Single()
            row("TextBoxPM").Text = CStr(rows(i)(0))
            row("TextBoxStartBlock").Text = CStr(rows(i)(1))
            DirectCast(row("ComboBox"), ComboBox).SelectedIndex = CInt(rows(i)(2))
            ' Every row filled here is also ticked; a test that wants a row left out unticks it
            ' afterwards.
            DirectCast(row("CheckBox"), CheckBox).Checked = True
        Next
    End Sub

    <Fact>
    Public Sub PartitionSettingTableIsListedAndOkLoadsEveryPartAtItsAddress()
        Using h As New TestHost
            ' An empty P848PRO.DAT is placed in DAT before the form is shown; the next assertion
            ' expects the Open Scattered File tab to be listed.
            File.WriteAllText(Path.Combine(h.BasePath, "DAT", "P848PRO.DAT"), "")
            Dim p1 As String = Part(h, "p1.bin", &H31, 1000)
            Dim p2 As String = Part(h, "p2.bin", &H32, 512)
            Dim p3 As String = Part(h, "p3.bin", &H33, 600)
            Dim ext As String = Part(h, "ext.bin", &H44, 512)
            ' The buffer files exist before the form opens, so the load has area buffers to write
            ' into.
            h.NewFile(h.Opt("OpenFile")).CreateBuffer()
            Dim f As FormFile = h.ShowForm("OpenFile")
            Assert.Contains(f.TabPageOpenScatteredFile, f.TabControlFile.TabPages.Cast(Of TabPage)())
            f.TabControlFile.SelectedTab = f.TabPageOpenScatteredFile

            ' The timer calls this once, when the Partition Setting dialog is visible and no
            ' longer busy.
            h.OnForm = Sub(form)
                           Dim p As FormPartitionSetting = DirectCast(form, FormPartitionSetting)
                           ' Rows are file, hex offset and area index: p1 at 0 and p2 at 0x80000
                           ' in area 0, and p3 at 0 in area 2.
                           FillRows(p, {p1, "0", 0}, {p2, "80000", 0}, {p3, "0", 2})
                           ' Clicked from the dialog's own loop, so the timer goes on answering its boxes.
                           p.BeginInvoke(New Action(AddressOf p.ButtonPartMerge.PerformClick))
                       End Sub
            f.btnOpnePartUserBoot.PerformClick()
            Dim table As String = Path.Combine(h.BasePath, "PartTable.xml")
            Assert.Equal(table, f.txtOpnePartXmlFile.Text.Replace("\", "/"))
            ' p2's table row: 512 bytes from 0x80000 end at 0x80000 + 0x200 - 1 = 0x801FF, and its
            ' size is 0x200.
            Assert.Contains("2,Dat01,True,0x80000,0x801FF,EMMC_USER,p2.bin,0x200", f.txtInfo.Text)
            ' What btnOpnePartExtCSD_Click sets for the EXT_CSD file picked in its dialog.
            gPartFile.ExtCsdFile = ext
            f.TextBoxOpnePartExtCSD.Text = ext
            f.CheckBoxSelectExtCSD.Checked = True

            f.ButtonOk.PerformClick()
            h.WaitFor(Function() h.Done() = 1)

            Dim buf0() As Byte = h.Buf(0)
            Assert.Equal(&H180000, buf0.Length)
            Assert.True(buf0.Take(1000).All(Function(b) b = &H31))
            ' The gap between p1's 1000 bytes and p2's offset, &H80000 - 1000 bytes, stays zero.
            Assert.True(buf0.Skip(1000).Take(&H80000 - 1000).All(Function(b) b = 0))
            Assert.True(buf0.Skip(&H80000).Take(512).All(Function(b) b = &H32))
            ' The EXT_CSD file, selected separately from the table, fills buffer1 exactly.
            Assert.Equal(Enumerable.Repeat(CByte(&H44), 512), h.Buf(1))
            ' p3 was given area index 2, so it lands at the start of buffer2.
            Assert.True(h.Buf(2).Take(600).All(Function(b) b = &H33))
            Assert.Contains("零散文件已按指定区域和地址导入到缓冲区", h.Infos())
        End Using
    End Sub

    <Fact>
    Public Sub PartitionSettingNeedsTheFirstRowAndHexOffsetsAndWritesEachArea()
        Using h As New TestHost
            Dim f As FormFile = h.ShowForm("OpenFile")
            ' The dialog instance is the one FormFile keeps in its private frmPart field. It gets
            ' a device before Show and is used once its Shown work is done.
            Dim p As FormPartitionSetting = DirectCast(TestHost.GetField(f, "frmPart"), FormPartitionSetting)
            p.Dev = h.Dev()
            p.Show()
            h.WaitFor(Function() Not CBool(TestHost.GetField(p, "mBusy")))
            Dim a As String = Part(h, "a.bin", 1, 1000)
            Dim table As String = Path.Combine(h.BasePath, "PartTable.xml")

            FillRows(p, {"", "0", 0}, {a, "0", 0})
            ' Row 1 is left unticked while row 2 is filled; the dialog must refuse this with a
            ' message box captioned Partition Setting.
            p.CheckBox1.Checked = False
            p.ButtonPartMerge.PerformClick()
            Assert.Equal("Partition Setting", h.Boxes.Last())
            Assert.False(p.Ok)

            ' "8Z" is not hex, so the merge must fail without setting gPartFile.Setting or writing
            ' the table.
            FillRows(p, {a, "8Z", 0})
            p.ButtonPartMerge.PerformClick()
            Assert.False(p.Ok)
            Assert.False(gPartFile.Setting)
            Assert.False(File.Exists(table))

            ' One row per area index 0 to 3, at offsets 0, 0x200, 0x400 and 0xA00.
            FillRows(p, {a, "0", 0}, {a, "200", 1}, {a, "400", 2}, {a, "A00", 3})
            p.ButtonPartMerge.PerformClick()
            Assert.True(p.Ok)
            Assert.Equal(table, gPartFile.PartFile.Replace("\", "/"))
            Dim lines() As String = File.ReadAllLines(table)
            Assert.Equal("<Partitions flash_size=""0x40000000"" block_size=""0x200"">", lines(0))
            ' The fourth row becomes Dat03, so part ids count from Dat00.
            Assert.Equal("<Partition id=""Dat03"" size=""0"" file_name=""a.bin"" start_addr=""0xA00"" region=""EMMC_BOOT2"" operation_type=""download""/>", lines(4))
            ' Splitting a Partition line on quote characters puts the region value at index 9.
            ' This shows that area indexes 0 to 3 map to USER, EXTCSD, BOOT1 and BOOT2.
            Assert.Equal({"EMMC_USER", "EMMC_EXTCSD", "EMMC_BOOT1", "EMMC_BOOT2"}, lines.Skip(1).Take(4).Select(Function(l) Split(l, """")(9)))
            Assert.Equal("</Partitions>", lines.Last())
        End Using
    End Sub

    <Fact>
    Public Sub ATableWithoutFlashSizeIsRefusedAndEachPartIsReadOnceWithItsOwnAttributes()
        Using h As New TestHost
            Dim bad As String = Path.Combine(h.BasePath, "bad.xml")
            ' The root element has no flash_size attribute, so the file must be refused.
            File.WriteAllLines(bad, {"<Partitions>", "</Partitions>"})
            Dim f As FormFile = h.ShowForm("OpenFile")

            Assert.False(CBool(TestHost.CallPrivate(f, "OpenPartXmlFile", bad)))
            Assert.Equal("", f.txtOpnePartXmlFile.Text)
            Assert.Contains("检测到非有效格式的分区表配置文件！", h.Infos())
            ' ColorOf returns field 6 of the report, which is compared with colorError's integer
            ' value as text.
            Assert.Equal(CInt(gColor.colorError).ToString(), h.ColorOf("检测到非有效格式的分区表配置文件！"))

            ' A part with its own closing tag and no region.
            Dim good As String = Path.Combine(h.BasePath, "good.xml")
            File.WriteAllLines(good, {"<Partitions flash_size=""0x40000000"" block_size=""0x200"">",
                                      "<Partition id=""Dat01"" size=""0x200"" file_name=""a.bin"" start_addr=""0x80000"" operation_type=""download""></Partition>",
                                      "</Partitions>"})
            Assert.True(CBool(TestHost.CallPrivate(f, "OpenPartXmlFile", good)))
            ' SectionSum is 1, so a part with an explicit closing tag is counted once, not twice.
            Assert.Equal(1, gConfigMain.SectionSum)
            ' With no region attribute, the region field before the file name stays empty.
            Assert.Contains(",,a.bin,", f.txtInfo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingPartFileStopsTheLoad()
        Using h As New TestHost
            h.ShowForm("OpenFile")
            ' What OpenPartFile sets from the dialog: the user area in sectors, the boot size in bytes.
            gPartFile.AreaSize = {&H4000L, 512L, &H100000L, &H100000L}
            gPartFile.PartFile = Path.Combine(h.BasePath, "PartTable.xml")
            gPartFile.Check(0) = True
            gPartFile.FileName(0) = Part(h, "p1.bin", &H31, 1000)
            gPartFile.Check(1) = True
            gPartFile.FileName(1) = Path.Combine(h.BasePath, "missing.bin")
            ' Area 1 has a nonzero end sector, which makes its missing file matter to the load.
            gPartFile.EndSector(1) = 1
            Dim c As GALVALIA.ClassFile = h.NewFile(h.Opt("OpenFile"))

            Assert.False(c.OpenPartFiles())
            Assert.Contains("缺失文件: missing.bin !", h.Infos())
            ' After the failure every area is deselected, including area 0, whose file exists.
            Assert.Equal({False, False, False, False}, c.Opt.SelectArea)
        End Using
    End Sub

End Class
