' Builds a PartTable.xml layout from a table of image files, each with a hex start offset and an
' area choice, and writes it into the first file's folder. On Shown the form zeroes every offset
' and, if a fixed folder exists, pre-fills six rows; each browse button fills one row through
' OpenFile and ShowOpenFileDialog. The merge button reads every row from the controls in Panel2
' and Panel3 into the shared gPartFile record and rounds each size up to whole 512-byte sectors.
' It then calls SaveXmlFile, which writes a header, one block per checked row, and a footer from
' template strings. mBusy ignores clicks until Shown has finished and while a file dialog is open;
' Ok turns True only after the XML is written.
Imports System.IO
Imports System.Windows.Forms
Imports UP2013Module
Public Class FormPartitionSetting

#Region "Form Variables / Objects"

    ''' <summary>
    ''' True only after SaveXmlFile has succeeded in the merge handler; Shown and any failure reset
    ''' it to False, so the caller reads it once the dialog has closed.
    ''' </summary>
    Private mOk As Boolean
    ''' <summary>
    ''' SaveXmlFile reads Manu and SizeNand from this value, so the caller sets Dev before the user
    ''' can press the merge button.
    ''' </summary>
    Private mDev As ModuleDLL.gDeviceStructure
    ''' <summary>
    ''' Load sets this to True and Shown clears it, so button clicks that arrive before the form is
    ''' fully shown are ignored. The browse handler also holds it True while its file dialog is
    ''' open.
    ''' </summary>
    Private mBusy As Boolean
    ''' <summary>
    ''' These four arrays have bounds 0 to gcPartFileMax, one slot per row. The merge handler fills
    ''' them by matching control names, so row N of the form lands at index N-1.
    ''' </summary>
    Dim chkPartCheck(gcPartFileMax) As CheckBox
    Dim txtPartName(gcPartFileMax) As TextBox
    Dim txtPartAddr(gcPartFileMax) As TextBox
    Dim cbxPartArea(gcPartFileMax) As ComboBox


    Public ReadOnly Property Ok() As Boolean
        Get
            Return mOk
        End Get
    End Property

    Public WriteOnly Property Dev() As ModuleDLL.gDeviceStructure
        Set(ByVal value As ModuleDLL.gDeviceStructure)
            mDev = value
        End Set
    End Property

#End Region


#Region "Form Events"

    Private Sub FormPartitionSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mOk = False
        mBusy = True

    End Sub

    ''' <summary>
    ''' Shown runs after Load, so the defaults below overwrite whatever the designer put in the
    ''' offset boxes each time the form is shown.
    ''' </summary>
    Private Sub FormPartitionSetting_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim pDir As String

        mOk = False
        '清空扇区地址控件
        TextBoxStartBlock1.Text = "0"
        TextBoxStartBlock2.Text = "0"
        TextBoxStartBlock3.Text = "0"
        TextBoxStartBlock4.Text = "0"
        TextBoxStartBlock5.Text = "0"
        TextBoxStartBlock6.Text = "0"
        TextBoxStartBlock7.Text = "0"
        TextBoxStartBlock8.Text = "0"
        TextBoxStartBlock9.Text = "0"
        TextBoxStartBlock10.Text = "0"
        TextBoxStartBlock11.Text = "0"
        TextBoxStartBlock12.Text = "0"
        TextBoxStartBlock13.Text = "0"
        TextBoxStartBlock14.Text = "0"
        TextBoxStartBlock15.Text = "0"
        TextBoxStartBlock16.Text = "0"

        ' Defaults apply only when this fixed folder exists. Otherwise every offset stays "0" and
        ' the file boxes, check boxes and combo boxes keep what they already held.
        pDir = "D:\Client\C2020_DEMO\DEMO.20201210+V2+eMMC+新方案需要烧录6个文件\019X60J 601-19002 45套\"
        If Directory.Exists(pDir) Then
            '设置系统分区缺省值
            TextBoxPM1.Text = Path.Combine(pDir, "0_boot2.rom")
            TextBoxPM2.Text = Path.Combine(pDir, "1_boot3.rom")
            TextBoxPM3.Text = Path.Combine(pDir, "2_boot_env.bin")
            TextBoxPM4.Text = Path.Combine(pDir, "3_stm_image.rom")
            TextBoxPM5.Text = Path.Combine(pDir, "4_image.rom")
            TextBoxPM6.Text = Path.Combine(pDir, "5_ro_data.rom")

            ' Putting the caret at the end of the text keeps the file name, not the start of the
            ' long path, in view.
            TextBoxPM1.SelectionStart = TextBoxPM1.Text.Length
            TextBoxPM2.SelectionStart = TextBoxPM2.Text.Length
            TextBoxPM3.SelectionStart = TextBoxPM3.Text.Length
            TextBoxPM4.SelectionStart = TextBoxPM4.Text.Length
            TextBoxPM5.SelectionStart = TextBoxPM5.Text.Length
            TextBoxPM6.SelectionStart = TextBoxPM6.Text.Length
            '设置缺省复选框值
            CheckBox1.Checked = True
            CheckBox2.Checked = True
            CheckBox3.Checked = True
            CheckBox4.Checked = True
            CheckBox5.Checked = True
            CheckBox6.Checked = True
            '设置缺省偏移字段
            TextBoxStartBlock1.Text = "0"
            TextBoxStartBlock2.Text = "80000"
            TextBoxStartBlock3.Text = "480000"
            TextBoxStartBlock4.Text = "580000"
            TextBoxStartBlock5.Text = "680000"
            TextBoxStartBlock6.Text = "46680000"
        End If
        Button1.Focus()
        mBusy = False
        mOk = False
    End Sub
#End Region

#Region "Form Control Events"

    Private Sub ButtonPartMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPartMerge.Click
        If mBusy Then
            Exit Sub
        End If
        Dim i As Int32
        Try
            Dim ctrlName As String = ""
            Dim idx As Int32 = 0

            ' Each control's row number comes from the digits after its name prefix. "CheckBox12"
            ' has an 8-character prefix, so Mid from position 9 gives "12", and it goes to index
            ' 11. "TextBoxPM" is 9 characters (Mid from 10) and "TextBoxStartBlock" is 17 (Mid
            ' from 18). Controls without these prefixes are skipped. A prefixed name whose tail is
            ' not a number makes CInt throw into the Catch below.
            For Each cn As Control In Panel2.Controls
                ctrlName = cn.Name
                If InStr(ctrlName, "CheckBox") > 0 Then
                    idx = CInt(Mid(ctrlName, 9))
                    chkPartCheck(idx - 1) = cn
                ElseIf InStr(ctrlName, "TextBoxPM") > 0 Then
                    idx = CInt(Mid(ctrlName, 10))
                    txtPartName(idx - 1) = cn
                ElseIf InStr(ctrlName, "TextBoxStartBlock") > 0 Then
                    idx = CInt(Mid(ctrlName, 18))
                    txtPartAddr(idx - 1) = cn
                ElseIf InStr(ctrlName, "ComboBox") > 0 Then
                    idx = CInt(Mid(ctrlName, 9))
                    cbxPartArea(idx - 1) = cn
                End If
            Next

            ' The rows are split across two panels, so both must be scanned before the row loop
            ' reads every index from 0 to gcPartFileMax.
            For Each cn As Control In Panel3.Controls
                ctrlName = cn.Name
                If InStr(ctrlName, "CheckBox") > 0 Then
                    idx = CInt(Mid(ctrlName, 9))
                    chkPartCheck(idx - 1) = cn
                ElseIf InStr(ctrlName, "TextBoxPM") > 0 Then
                    idx = CInt(Mid(ctrlName, 10))
                    txtPartName(idx - 1) = cn
                ElseIf InStr(ctrlName, "TextBoxStartBlock") > 0 Then
                    idx = CInt(Mid(ctrlName, 18))
                    txtPartAddr(idx - 1) = cn
                ElseIf InStr(ctrlName, "ComboBox") > 0 Then
                    idx = CInt(Mid(ctrlName, 9))
                    cbxPartArea(idx - 1) = cn
                End If
            Next


            Dim strInfo As String = ""

            ' Every row is copied into gPartFile, checked or not, and the controls overwrite
            ' anything the browse handler stored earlier. An empty or non-hex offset box makes
            ' CLng throw, which ends the whole merge in the Catch.
            For i = 0 To gcPartFileMax
                gPartFile.Check(i) = chkPartCheck(i).Checked
                gPartFile.FileName(i) = txtPartName(i).Text.Trim
                gPartFile.StartAddr(i) = CLng("&H" + txtPartAddr(i).Text)
                gPartFile.Area(i) = cbxPartArea(i).SelectedIndex

                Dim fLen As Long = 0
                Dim partLen As Long = 0

                ' A row whose name is blank or points to a missing file keeps fLen and partLen at
                ' 0. Its EndSector then works out to StartAddr \ 512 - 1.
                If gPartFile.FileName(i) <> "" AndAlso File.Exists(gPartFile.FileName(i)) Then
                    fLen = My.Computer.FileSystem.GetFileInfo(gPartFile.FileName(i)).Length
                    ' The size is rounded up to a whole 512-byte sector. A 1000-byte file gives
                    ' 1000 Mod 512 = 488, so partLen = (1 + 1) * 512 = 1024. With StartAddr
                    ' &H80000 (524288), EndSector = (524288 + 1024) \ 512 - 1 = 1025.
                    If fLen Mod 512 > 0 Then
                        partLen = ((fLen \ 512) + 1) * 512
                    Else
                        partLen = fLen
                    End If
                    strInfo = strInfo & gPartFile.FileName(i) & ": SIZE=" & Hex(partLen) & vbCrLf
                End If
                gPartFile.FileSize(i) = fLen
                gPartFile.PartSize(i) = partLen
                gPartFile.EndSector(i) = ((gPartFile.StartAddr(i) + gPartFile.PartSize(i)) \ 512) - 1
            Next i
            ' The first row must be checked and name an existing non-empty file, because
            ' SaveXmlFile puts the XML in that file's folder.
            If Not gPartFile.Check(0) Or (gPartFile.FileSize(0) = 0) Then
                MsgBox("必须先浏览选择第一个文件！请重新操作...", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Partition Setting")
                Exit Sub
            End If
            Dim sPartFile As String = ""
            If gPartFile.FileName(0) <> "" Then
                '生成Partition.xml分区文件
                If Not SaveXmlFile(sPartFile) Then
                    MsgBox("生成配置文件 Partition.xml 错误！请重新操作...", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "合并镜像")
                    Exit Sub
                Else
                    ' Setting and PartFile are what the rest of the program reads from gPartFile
                    ' once this dialog closes with OK.
                    gPartFile.Setting = True
                    gPartFile.PartFile = sPartFile
                    mOk = True
                    MsgBox("已经生成配置文件: " & Path.GetFileName(sPartFile) & "，请点击【确定】继续操作...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "打开分区文件")
                    ' Ending the dialog hides it, not disposes it, so the caller can still read
                    ' Ok and the entries stay in place for the next showing.
                    Me.DialogResult = DialogResult.OK
                End If
            Else
            End If
        Catch ex As Exception
            ' Any failure in the scan, the row loop or the XML step clears the shared result. It
            ' also shows i, which is the row being processed when the error comes from the row
            ' loop.
            gPartFile.Setting = False
            gPartFile.PartFile = ""
            mOk = False
            MsgBox(i & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' filePart is assigned before anything is written, so after a True result it holds the full
    ''' path of the new PartTable.xml.
    ''' </summary>
    Private Function SaveXmlFile(ByRef filePart As String) As Boolean
        Try
            Dim strPath As String = My.Computer.FileSystem.GetFileInfo(gPartFile.FileName(0)).DirectoryName
            If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then strPath = strPath & "\"
            filePart = strPath & "PartTable.xml"
            ' Each write below appends (the final argument is True), so an old file has to be
            ' deleted first or the new layout would be added after its contents.
            If File.Exists(filePart) Then File.Delete(filePart)

            Dim filetxt As String = gPartXmlFormathead
            ' The header template has a "0x400000" placeholder. For an EMMC device it becomes a
            ' fixed value; for any other device it becomes mDev.SizeNand(0) in hex.
            If UCase(mDev.Manu) = "EMMC" Then
                filetxt = filetxt.Replace("0x400000", "0x40000000")
            Else
                filetxt = filetxt.Replace("0x400000", "0x" + Hex(mDev.SizeNand(0)))
            End If
            My.Computer.FileSystem.WriteAllText(filePart, filetxt & vbCrLf, True)

            For i = 0 To gcPartFileMax
                ' Only checked rows produce a block, so an unchecked row leaves no entry even
                ' though the merge handler computed its sizes.
                If gPartFile.Check(i) Then
                    filetxt = gPartXmlFormat
                    ' Each block starts from the same template. Placeholders are swapped for the
                    ' row's index via Hex00, the file name without its folder, and the hex start
                    ' offset.
                    filetxt = filetxt.Replace("dat00", "Dat" + Hex00(CByte(i)))
                    filetxt = filetxt.Replace("boot2.rom", Path.GetFileName(gPartFile.FileName(i)))
                    filetxt = filetxt.Replace("addr0x0", "0x" + Hex(gPartFile.StartAddr(i)))
                    ' This maps the combo box index to an area. Index 1 gives EMMC_EXTCSD, 2
                    ' leaves EMMC_BOOT1 unchanged, and 3 gives EMMC_BOOT2. Index 0 or -1 (nothing
                    ' selected) falls to EMMC_USER.
                    Select Case gPartFile.Area(i)
                        Case 1
                            filetxt = filetxt.Replace("EMMC_BOOT1", "EMMC_EXTCSD")
                        Case 2
                            filetxt = filetxt.Replace("EMMC_BOOT1", "EMMC_BOOT1")
                        Case 3
                            filetxt = filetxt.Replace("EMMC_BOOT1", "EMMC_BOOT2")
                        Case Else
                            filetxt = filetxt.Replace("EMMC_BOOT1", "EMMC_USER")
                    End Select
                    My.Computer.FileSystem.WriteAllText(filePart, filetxt & vbCrLf, True)
                End If
            Next
            My.Computer.FileSystem.WriteAllText(filePart, gPartXmlFormatEnd, True)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' This check stops the dialog from closing while a browse dialog is still being handled.
        If mBusy Then
            MsgBox("正在操作中，请稍后...")
            Exit Sub
        End If
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Sixteen buttons share this handler, and sender picks the row. Each branch ticks the row's
    ''' check box, shows the path with the caret at the end, records the name in gPartFile, and
    ''' moves focus to the row's offset box so the offset can be typed next.
    ''' </summary>
    Private Sub ButtonBrowsePartFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button15.Click, Button14.Click, Button13.Click, Button12.Click, Button11.Click, Button10.Click, Button9.Click, Button8.Click, Button7.Click, Button6.Click, Button5.Click, Button4.Click, Button3.Click, Button2.Click, Button16.Click
        Dim chk As CheckBox
        Dim txt As TextBox
        If mBusy Then
            Exit Sub
        End If
        ' Setting mBusy around the modal file dialog makes any clicks queued during it do nothing.
        ' It is cleared at the end of the handler.
        mBusy = True

        Dim fl As Long
        Dim fn As String
        fn = ""
        fn = OpenFile()
        ' An empty name means the user cancelled the dialog, so the row is left unchanged.
        If fn <> "" Then
            fl = My.Computer.FileSystem.GetFileInfo(fn).Length
            If sender.Equals(Button1) Then
                chk = CheckBox1
                txt = TextBoxPM1
                chk.Checked = True
                gPartFile.Check(0) = True
                gPartFile.FileName(0) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                ' Only the first row has its offset forced back to "0" when a file is picked; the
                ' other rows keep whatever offset they had.
                TextBoxStartBlock1.Text = "0"
                TextBoxStartBlock1.Focus()
            ElseIf sender.Equals(Button2) Then
                chk = CheckBox2
                txt = TextBoxPM2
                chk.Checked = True
                gPartFile.Check(1) = True
                gPartFile.FileName(1) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock2.Focus()
            ElseIf sender.Equals(Button3) Then
                chk = CheckBox3
                txt = TextBoxPM3
                chk.Checked = True
                gPartFile.Check(2) = True
                gPartFile.FileName(2) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock3.Focus()
            ElseIf sender.Equals(Button4) Then
                chk = CheckBox4
                txt = TextBoxPM4
                chk.Checked = True
                gPartFile.Check(3) = True
                gPartFile.FileName(3) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock4.Focus()
            ElseIf sender.Equals(Button5) Then
                chk = CheckBox5
                txt = TextBoxPM5
                chk.Checked = True
                gPartFile.Check(4) = True
                gPartFile.FileName(4) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock5.Focus()
            ElseIf sender.Equals(Button6) Then
                chk = CheckBox6
                txt = TextBoxPM6
                chk.Checked = True
                gPartFile.Check(5) = True
                gPartFile.FileName(5) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock6.Focus()
            ElseIf sender.Equals(Button7) Then
                chk = CheckBox7
                txt = TextBoxPM7
                chk.Checked = True
                gPartFile.Check(6) = True
                gPartFile.FileName(6) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock7.Focus()
            ElseIf sender.Equals(Button8) Then
                chk = CheckBox8
                txt = TextBoxPM8
                chk.Checked = True
                gPartFile.Check(7) = True
                gPartFile.FileName(7) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock8.Focus()
            ElseIf sender.Equals(Button9) Then
                chk = CheckBox9
                txt = TextBoxPM9
                chk.Checked = True
                gPartFile.Check(8) = True
                gPartFile.FileName(8) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock9.Focus()
            ElseIf sender.Equals(Button10) Then
                chk = CheckBox10
                txt = TextBoxPM10
                chk.Checked = True
                gPartFile.Check(9) = True
                gPartFile.FileName(9) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock10.Focus()
            ElseIf sender.Equals(Button11) Then
                chk = CheckBox11
                txt = TextBoxPM11
                chk.Checked = True
                gPartFile.Check(10) = True
                gPartFile.FileName(10) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock11.Focus()
            ElseIf sender.Equals(Button12) Then
                chk = CheckBox12
                txt = TextBoxPM12
                chk.Checked = True
                gPartFile.Check(11) = True
                gPartFile.FileName(11) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock12.Focus()
            ElseIf sender.Equals(Button13) Then
                chk = CheckBox13
                txt = TextBoxPM13
                chk.Checked = True
                gPartFile.Check(12) = True
                gPartFile.FileName(12) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock13.Focus()
            ElseIf sender.Equals(Button14) Then
                chk = CheckBox14
                txt = TextBoxPM14
                chk.Checked = True
                gPartFile.Check(13) = True
                gPartFile.FileName(13) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock14.Focus()
            ElseIf sender.Equals(Button15) Then
                chk = CheckBox15
                txt = TextBoxPM15
                chk.Checked = True
                gPartFile.Check(14) = True
                gPartFile.FileName(14) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock15.Focus()
            ElseIf sender.Equals(Button16) Then
                chk = CheckBox16
                txt = TextBoxPM16
                chk.Checked = True
                gPartFile.Check(15) = True
                gPartFile.FileName(15) = fn
                txt.Text = fn
                txt.SelectionStart = fn.Length
                TextBoxStartBlock16.Focus()
            End If
        End If
        mBusy = False
    End Sub

    ''' <summary>
    ''' This passes empty initial folder and file values, so the dialog opens wherever its own
    ''' defaults point. It returns "" on cancel, which the browse handler treats as no change.
    ''' </summary>
    Private Function OpenFile() As String
        Dim fileName As String = ""
        Dim pInitDir As String = ""
        Dim pInitFile As String = ""
        Dim pTitle As String = "打开文件 ..."
        Dim pFilter As String = "二进制格式 (*.bin,*.rom)|*.bin;*.rom|所有文件 (*.*)|*.*"
        Dim pExt As String = ".bin"
        If Not ShowOpenFileDialog(OpenFileDialog1, pInitDir, pInitFile, pTitle, pFilter, pExt, fileName) Then
            fileName = ""
        End If

        Return fileName

    End Function

    Public Function ShowOpenFileDialog(ByVal fDialog As FileDialog, ByVal initDir As String, ByVal initFile As String, ByRef sTitle As String, ByVal sFilter As String, ByVal sFileExt As String, ByRef reFileName As String) As Boolean
        With fDialog
            ' OpenFileDialog1 is reused for every row, so Reset clears the previous title, filter
            ' and name before the new settings go in.
            .Reset()
            .FileName = initFile
            .InitialDirectory = initDir
            .Title = sTitle
            .Filter = sFilter
            .DefaultExt = sFileExt
            .AddExtension = True
            .CheckPathExists = True
            ' With CheckFileExists set, OK can only return a path that existed when it was chosen,
            ' which the browse handler relies on when it calls GetFileInfo straight away.
            .CheckFileExists = True
        End With
        If fDialog.ShowDialog() = DialogResult.OK Then
            reFileName = fDialog.FileName
            Return True
        Else
            reFileName = ""
            Return False
        End If
    End Function

    '16进制数据输入, 把小写字母a-f、A-F变为大写
    Private Sub TextBoxStartBlock_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxStartBlock1.KeyPress, TextBoxStartBlock2.KeyPress, TextBoxStartBlock3.KeyPress, TextBoxStartBlock4.KeyPress, TextBoxStartBlock5.KeyPress, TextBoxStartBlock6.KeyPress, TextBoxStartBlock7.KeyPress, TextBoxStartBlock8.KeyPress, TextBoxStartBlock9.KeyPress, TextBoxStartBlock10.KeyPress, TextBoxStartBlock11.KeyPress, TextBoxStartBlock12.KeyPress, TextBoxStartBlock13.KeyPress, TextBoxStartBlock14.KeyPress, TextBoxStartBlock15.KeyPress, TextBoxStartBlock16.KeyPress
        ' Assigning to e.KeyChar replaces the typed character, so the text box receives whatever
        ' GetKeyCharHex returns instead.
        e.KeyChar = ModuleCommon.GetKeyCharHex(e.KeyChar)
    End Sub

#End Region

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged, ComboBox8.SelectedIndexChanged, ComboBox7.SelectedIndexChanged, ComboBox6.SelectedIndexChanged, ComboBox5.SelectedIndexChanged, ComboBox4.SelectedIndexChanged, ComboBox3.SelectedIndexChanged, ComboBox16.SelectedIndexChanged, ComboBox15.SelectedIndexChanged, ComboBox14.SelectedIndexChanged, ComboBox13.SelectedIndexChanged, ComboBox12.SelectedIndexChanged, ComboBox11.SelectedIndexChanged, ComboBox10.SelectedIndexChanged, ComboBox9.SelectedIndexChanged
    End Sub
End Class
