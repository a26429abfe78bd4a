' Lets the user pick data files for four buffer areas and records the pick in shared form state
' instead of loading anything in the click handlers. Slot 0 is USER, 1 is EXT_CSD, 2 is BOOT1 and
' 3 is BOOT2, which is how OpenFile fills mOpt.SelectArea and mOpt.FileName. The open and save
' handlers validate the chosen path and leave mOper set to "OpenFile", "SaveFile" or
' "OpenPartFile". OpenFile then copies the checked areas into mOpt, hands mOpt to clsFile and
' starts Thread_DoWork on a new thread. ReadIni, SaveIni and UpdateFileName keep a 20-entry
' recent-USER-file list in an INI file. The partition-table and scatter handlers set
' mOpenFileDataType and mpImageInfo, which OpenFile and the scatter parser then use.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports UP2013Module.ModuleDLL
Imports GALVALIA.ModuleFile
Imports UP2013Module.ModuleFunc

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form


    '* 打开文件到Boot1缓冲区
    Private Sub ButtonOpenBoot1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenBoot1.Click
        ' mBusy blocks re-entry while a dialog is open, and every exit path below sets it back to
        ' False so later clicks are not ignored forever.
        If mBusy = True Then Exit Sub
        mBusy = True

        ' Reset clears the title, filter and file name left by earlier uses of this shared dialog.
        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("打开文件到 BOOT1...", "Open Data File To BOOT1...")
        ' The accepted extension list comes from mFileTypeSupport plus the other areas'
        ' extensions; .boot1 is not in this list, unlike the BOOT2 handler. The result is used
        ' both for the dialog filter and for the accept check below.
        Dim sItemExt = ExclueSubString(mFileTypeSupport, ".ext_csd;.boot2;.ce0;.ce1;.ce2;.ce3;.user;.gpp1;.gpp2;.gpp3;.gpp4;.hex;.part;.proj", ";")
        ' String.Join puts ";*" between items and the leading "*" covers the first one, so items
        ' ".boot1" and ".bin" give "*.boot1;*.bin".
        Dim sPattern As String = "*" & String.Join(";*", sItemExt)
        OpenFileDialog1.Filter = "Support Files|" & sPattern & "|All File|*.*"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim sFileName As String = OpenFileDialog1.FileName
            Dim sExt As String = LCase(IO.Path.GetExtension(sFileName))

            ' Only .img and .proj files are scanned; if ScanImage returns True the file is refused
            ' as an image, which must be opened another way.
            If sExt = ".img" OrElse sExt = ".proj" Then
                If ScanImage(sFileName) Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                    mBusy = False
                    Exit Sub
                End If
            End If

            ' Excluded extensions are refused outright, but extensions that are merely not in this
            ' area's list only raise a warning; the two-argument Msg returns the user's choice, so
            ' OK continues.
            If mFileTypeExclude.Contains(sExt) Then
                Msg("该区域不支持打开扩展名为【" & sExt & "】的文件导入到缓冲区！请打开有效文件... ")
                mBusy = False
                Exit Sub
            ElseIf Not sItemExt.Contains(sExt) Then
                If Not Msg("该区域不支持打开扩展名为【" & sExt & "】的文件导入到缓冲区！请确认打开有效文件" & vbCrLf & vbCrLf & "是否继续打开该文件？", "警告！") Then
                    mBusy = False
                    Exit Sub
                End If
            End If

            ' Index 2 is the BOOT1 slot, the same slot OpenFile fills from txtOpenBoot1 and the
            ' one checked on the next lines.
            FindAllAreaForOpen(2, sFileName)

            Dim bufferSize As Long, diskSize As Long
            ' The free-space check runs only if mOpt.FileName(2) is non-empty after the call
            ' above; CheckDiskFreeSpace fills bufferSize and diskSize by reference for the
            ' message.
            If mOpt.FileName(2) <> "" Then
                If Not clsFile.CheckDiskFreeSpace(sFileName, bufferSize, mOpt.BufferPath, diskSize) Then
                    ' Sizes are shown as whole megabytes, so 3,145,728 bytes / 1,048,576 gives
                    ' "3MB".
                    Msg("数据文件容量(" & Format(bufferSize / (1024 * 1024), "#0") & "MB) > 缓冲区所在磁盘分区[" & IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Format(diskSize / (1024 * 1024), "#0") & "MB)! " & vbCrLf &
                        "不能打开数据文件到缓冲区。请确保磁盘分区足够空间...")
                    mBusy = False
                    Exit Sub
                End If
            End If

            ' Success only sets mOper; UpdateFileName reads this same value to decide whether to
            ' update the recent list.
            mOper = "OpenFile"

        End If
        ' Reached both when the dialog is cancelled and after a successful pick.
        mBusy = False
    End Sub

    '* 打开文件到Boot2缓冲区
    Private Sub ButtonOpenBoot2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenBoot2.Click
        If mBusy = True Then Exit Sub
        mBusy = True

        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("打开文件到 BOOT2...", "Open Data File To BOOT2...")
        ' Same steps as the BOOT1 handler, but .boot1 is left out of the list instead of .boot2
        ' and slot 3 is used.
        Dim sItemExt = ExclueSubString(mFileTypeSupport, ".boot1;.ext_csd;.ce0;.ce1;.ce2;.ce3;.user;.gpp1;.gpp2;.gpp3;.gpp4;.hex;.part;.proj", ";")
        Dim sPattern As String = "*" & String.Join(";*", sItemExt)
        OpenFileDialog1.Filter = "Support Files|" & sPattern & "|All File|*.*"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim sFileName As String = OpenFileDialog1.FileName
            Dim sExt As String = LCase(IO.Path.GetExtension(sFileName))

            If sExt = ".img" OrElse sExt = ".proj" Then
                If ScanImage(sFileName) Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                    mBusy = False
                    Exit Sub
                End If
            End If

            If mFileTypeExclude.Contains(sExt) Then
                Msg("该区域不支持打开扩展名为【" & sExt & "】的文件导入到缓冲区！请打开有效文件... ")
                mBusy = False
                Exit Sub
            ElseIf Not sItemExt.Contains(sExt) Then
                If Not Msg("该区域不支持打开扩展名为【" & sExt & "】的文件导入到缓冲区！请确认打开有效文件" & vbCrLf & vbCrLf & "是否继续打开该文件？", "警告！") Then
                    mBusy = False
                    Exit Sub
                End If
            End If

            ' Index 3 is the BOOT2 slot, matching txtOpenBoot2 in OpenFile and the FileName(3)
            ' check below.
            FindAllAreaForOpen(3, sFileName)

            Dim bufferSize As Long, diskSize As Long
            If mOpt.FileName(3) <> "" Then
                If Not clsFile.CheckDiskFreeSpace(sFileName, bufferSize, mOpt.BufferPath, diskSize) Then
                    Msg("数据文件容量(" & Format(bufferSize / (1024 * 1024), "#0") & "MB) > 缓冲区所在磁盘分区[" & IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Format(diskSize / (1024 * 1024), "#0") & "MB)! " & vbCrLf &
                        "不能打开数据文件到缓冲区。请确保磁盘分区足够空间...")
                    mBusy = False
                    Exit Sub
                End If
            End If

            mOper = "OpenFile"

        End If
        mBusy = False
    End Sub

    '* 保存User缓冲区到文件
    Private Sub ButtonSaveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveUser.Click
        ' The save handlers only pick a path, call SelectAllAreaForSave and set mOper; only this
        ' USER handler also checks destination space.
        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = Lang("保存USER到数据文件...", "Save USER To Data File...")
        SaveFileDialog1.Filter = "USER File|*.user|Bin File|*.bin|All File|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim sFileName As String = SaveFileDialog1.FileName
            SelectAllAreaForSave(sFileName)

            Dim bufferSize As Long, diskSize As Long
            If mOpt.FileName(0) <> "" Then
                ' The arguments are the opposite way round from the open handlers: the source is
                ' the slot-0 buffer file buffer0.buf, and the destination is the chosen save path.
                If Not clsFile.CheckDiskFreeSpace(mOpt.BufferPath & "\buffer0.buf", bufferSize, sFileName, diskSize) Then
                    Msg("磁盘分区[" & IO.Path.GetPathRoot(sFileName) & "]容量(" & Format(diskSize / (1024 * 1024), "#0") & "MB) <缓冲区容量(" & Format(bufferSize / (1024 * 1024), "#0") & "MB) ! " & vbCrLf &
                        "不能保存缓冲区到指定目录, 请选择其他足够空间的磁盘分区...")
                    mBusy = False
                    Exit Sub
                End If
            End If

            mOper = "SaveFile"
        End If
    End Sub

    '* 保存扩展csd缓冲区到文件
    Private Sub ButtonSaveExtcsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveExtcsd.Click
        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = Lang("保存EXT_CSD到数据文件...", "Save Extcsd To Data File...")
        SaveFileDialog1.Filter = "EXT_CSD File|*.ext_csd|Bin File|*.bin|All File|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' No space check here, so a chosen path always leads to mOper = "SaveFile".
            SelectAllAreaForSave(SaveFileDialog1.FileName)

            mOper = "SaveFile"
        End If
    End Sub

    '* 保存Boot1缓冲区到文件
    Private Sub ButtonSaveBoot1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveBoot1.Click
        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = Lang("保存BOOT1到数据文件...", "Save Boot1 To Data File...")
        ' The filter pattern is upper case, but Windows file dialogs match extensions without
        ' regard to case.
        SaveFileDialog1.Filter = "BOOT1 File|*.BOOT1|Bin File|*.bin|All File|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            SelectAllAreaForSave(SaveFileDialog1.FileName)

            mOper = "SaveFile"
        End If
    End Sub

    '* 保存Boot2缓冲区到文件
    Private Sub ButtonSaveBoot2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveBoot2.Click

        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = Lang("保存BOOT2到数据文件...", "Save Boot2 To Data File...")
        SaveFileDialog1.Filter = "BOOT2 File|*.boot2|Bin File|*.bin|All File|*.*"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            SelectAllAreaForSave(SaveFileDialog1.FileName)

            mOper = "SaveFile"
        End If
    End Sub

    Public Function OpenFile() As Boolean
        ' Two guards run in turn: at least one area must be checked, and at least one name must be
        ' filled. A checked area with an empty name still passes if another name is set; it is
        ' then just not selected below.
        If CheckBoxOpenUser.Checked = False AndAlso _
                CheckBoxOpenExtCsd.Checked = False AndAlso CheckBoxOpenBoot1.Checked = False AndAlso CheckBoxOpenBoot2.Checked = False Then
            Msg("未选择文件！")
            OpenFile = False
            Exit Function
        End If

        If ComboBoxOpenUser.Text = "" AndAlso _
            txtOpenExtCsd.Text = "" AndAlso txtOpenBoot1.Text = "" AndAlso _
            txtOpenBoot2.Text = "" Then
            Msg("未选择文件名！")
            OpenFile = False
            Exit Function
        End If

        If gcUser = gUserName.PelvaRia Then
            ' A confirmation is asked when no SHA-256 code is loaded or no partition table is
            ' chosen; otherwise the dialog shows the loaded checksum file and code before
            ' continuing.
            If gChecksumSHA256Code = "" Or txtOpenPartTable.Text = "" Then
                If Not Msg("Not open SHA-256 checksum code file To verify...！", "警告！", "是否确定继续打开" & CheckBoxOpenUser.Text & "文件？") Then
                    Return False
                End If
            ElseIf Not Msg("Opened SHA-256 File：" & My.Computer.FileSystem.GetName(gChecksumSHA256File) & "，Verify SHA-256 Code：" & gChecksumSHA256Code, "警告！", "是否确定继续打开" & CheckBoxOpenUser.Text & "文件？") Then
                Return False
            End If
            ' In this branch the partition file is cleared and the data type forced to Normal
            ' whatever txtOpenPartTable holds. The other branch passes on the trimmed path and the
            ' type set by ButtonOpenPartTable_Click.
            mOpenPartFileName = ""
            clsFile.OpenPartFileName = ""
            clsFile.OpenFileDataType = gFileDataType.Normal
        Else
            mOpenPartFileName = txtOpenPartTable.Text.Trim
            clsFile.OpenPartFileName = mOpenPartFileName
            clsFile.OpenFileDataType = mOpenFileDataType
        End If

        Dim i As Integer
        ' All four slots are cleared first, so an area picked in an earlier run is not carried
        ' into this one.
        For i = 0 To 3
            mOpt.SelectArea(i) = False
            mOpt.FileName(i) = ""
        Next i

        ' An area is selected only when its box is checked and its name is non-empty.
        If CheckBoxOpenUser.Checked And ComboBoxOpenUser.Text <> "" Then
            mOpt.SelectArea(0) = True
            mOpt.FileName(0) = ComboBoxOpenUser.Text
        End If
        If CheckBoxOpenExtCsd.Checked And txtOpenExtCsd.Text <> "" Then
            mOpt.SelectArea(1) = True
            mOpt.FileName(1) = txtOpenExtCsd.Text
        End If
        If CheckBoxOpenBoot1.Checked And txtOpenBoot1.Text <> "" Then
            mOpt.SelectArea(2) = True
            mOpt.FileName(2) = txtOpenBoot1.Text
        End If
        If CheckBoxOpenBoot2.Checked And txtOpenBoot2.Text <> "" Then
            mOpt.SelectArea(3) = True
            mOpt.FileName(3) = txtOpenBoot2.Text
        End If

        Dim logtext As String
        ' The log entry joins the label text, a fixed version tag and the user's note.
        logtext = LabelNoteOpenFile.Text & " (V3.2.05.28)" & vbCrLf & txtNoteOpenFile.Text
        ReportSaveLog(logtext, True, False)

        ' Marks this run as a plain file open: a buffer is used and no image or project name
        ' applies.
        mOpt.NoneBuffer = False
        mOpt.ImageName = ""
        mOpt.ProjectName = ""

        ' clsFile must get mOpt and the MD5 flag before the thread starts, because the worker
        ' reads them from clsFile.
        clsFile.Opt = mOpt
        clsFile.IsCalcFileMd5 = Me.CheckBoxCalcFileMd5.Checked

        ' OpenFile returns True as soon as the thread starts, not when loading ends; success here
        ' only means the work was started.
        Dim oThread As New Threading.Thread(AddressOf Thread_DoWork)
        oThread.Start()

        OpenFile = True
    End Function


    ''' <summary>
    ''' This form logs the text before showing the dialog, always uses the fixed warning title, and
    ''' returns frmMsg.Ok.
    ''' </summary>
    Private Function Msg(ByVal info As String) As Boolean
        frmMsg.Title = "警告"
        frmMsg.Info = info
        ReportSaveLog("警告信息：" & info, True, False)
        frmMsg.ShowDialog()
        Msg = frmMsg.Ok
    End Function

    ''' <summary>
    ''' This form logs after the dialog closes, so the log can record whether the user chose 确定 or
    ''' 取消.
    ''' </summary>
    Private Function Msg(ByVal info As String, ByVal title As String) As Boolean
        frmMsg.Title = title
        frmMsg.Info = info
        frmMsg.ShowDialog()
        Msg = frmMsg.Ok
        Dim s As String = "取消"
        If frmMsg.Ok Then s = "确定"
        ReportSaveLog("警告信息：" & info & " (用户选择了[" & s & "]操作)", True, False)
    End Function

    ''' <summary>
    ''' The question goes on a new line after info, and the call goes through the two-argument form
    ''' so the user's choice is logged.
    ''' </summary>
    Private Function Msg(ByVal info As String, ByVal title As String, question As String) As Boolean
        Msg = Msg(info & vbCrLf & question, title)
    End Function


    ''' <summary>
    ''' Looks up "key=value" lines and returns the value of the first line that splits into exactly
    ''' two parts with a matching left side. For example, "FileNameUser3=D:\a.bin" with key
    ''' "FileNameUser3" gives "D:\a.bin". A value that contains "=" splits into three parts and is
    ''' skipped. "0" is returned when nothing matches and also after an error.
    ''' </summary>
    Private Function GetS(ByVal key As String, ByVal s As String()) As String
        Try
            Dim i As Int32
            Dim v As String()

            For i = 0 To s.Length - 1
                v = Split(s(i), "=")
                If v.Length = 2 Then
                    If key = v(0) Then
                        GetS = v(1)
                        Exit Function
                    End If
                End If
            Next
            GetS = "0"
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly)
            GetS = "0"
        End Try
    End Function


    '* 更新最近打开文件的目录
    Private Sub UpdateFileName()
        ' Only the "OpenFile" operation changes the recent list; any other mOper value leaves it
        ' as it is.
        Select Case mOper

            Case "OpenFile"
                Dim sNameBuff As String = ComboBoxOpenUser.Text
                If sNameBuff = "" Then Exit Sub

                ' Linear search of the 20 slots; b ends at 20 when the name is not found, and
                ' AndAlso stops mFileNameUser(20) from ever being read.
                Dim b As Integer = 0
                While b <= 19 AndAlso mFileNameUser(b) <> sNameBuff
                    b += 1
                End While

                Dim s As String
                ' A name already in the list is swapped with slot 0, not shifted, so [A,B,C] with
                ' C opened becomes [C,B,A].
                If b < 20 Then
                    If b > 0 Then
                        s = mFileNameUser(0)
                        mFileNameUser(0) = sNameBuff
                        mFileNameUser(b) = s
                    End If
                Else
                    ' A new name moves slots 0–18 down one place, drops slot 19 and goes in front,
                    ' so [A…T] with X opened becomes [X,A…S].
                    b = 19
                    While b >= 1
                        mFileNameUser(b) = mFileNameUser(b - 1)
                        b -= 1
                    End While
                    mFileNameUser(0) = sNameBuff
                End If
        End Select
    End Sub


    Public Function SaveIni() As Boolean
        Try
            ' The oversized buffer holds the header at index 0 and the 20 entries at 1–20; ReDim
            ' Preserve then trims it to 21 elements so no empty trailing lines are written.
            Dim sBuff As String() = New String(8191) {}
            Dim Np As Int32 = 0

            sBuff(Np) = "FileEmmc848ProIni=Ver1.0"
            For i As Int32 = 0 To 19
                Np += 1 : sBuff(Np) = "FileNameUser" & i & "=" & mFileNameUser(i)
            Next
            ReDim Preserve sBuff(Np)
            ' WriteAllLines replaces any existing file, so the file always holds exactly the
            ' header and 20 lines.
            IO.File.WriteAllLines(gcBasePath & "\INI\FileEmmc848pro.ini", sBuff)

            SaveIni = True
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly)
            SaveIni = False
        End Try
    End Function

    Private Sub TabPageOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageOpenFile.Click

    End Sub

    Public Function ReadIni() As Boolean
        Try
            '-------------------------------------------Default Value
            Dim sIniFile As String = gcBasePath & "\INI\FileEmmc848pro.ini"
            ' A one-element array gives GetS something to scan when the file is missing.
            Dim sBuff As String() = New String(0) {}

            '-------------------------------------------Read Ini File To Buffer
            Dim IsDefault As Boolean = False
            If IO.File.Exists(sIniFile) Then
                sBuff = IO.File.ReadAllLines(sIniFile)
            Else
                IsDefault = True
            End If

            ' A missing file or a header other than "Ver1.0" resets the buffer to one empty entry,
            ' so every lookup below finds no key and returns "0".
            If GetS("FileEmmc848ProIni", sBuff) <> "Ver1.0" Then IsDefault = True
            If IsDefault Then ReDim sBuff(0)

            '-------------------------------------------List File
            For i As Int32 = 0 To 19
                mFileNameUser(i) = GetS("FileNameUser" & i, sBuff)
                ' "0" is GetS's not-found marker and becomes an empty slot; a stored entry
                ' literally equal to "0" is emptied the same way.
                If mFileNameUser(i) = "0" Then mFileNameUser(i) = ""
            Next

            ReadIni = True
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly)
            ReadIni = False
        End Try
    End Function

#Region "Open or Save Scatter File"
    Private Sub ButtonOpenPartTable_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOpenPartTable.Click
        If mBusy = True Then Exit Sub
        mBusy = True

        ' IMG data types already contain a partition table, so choosing a separate table file is
        ' refused.
        If mOpenFileDataType = gFileDataType.UpImage Or _
                    mOpenFileDataType = gFileDataType.SmtImage Then
            Msg("已经打开内含分区表的IMG文件，不需要打开分区表文件！")
            mBusy = False
            Exit Sub
        End If


        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("打开分区表文件...", "Open Partition File to buffer...")
        OpenFileDialog1.Filter = "PART File|*.def;*.mbn;*.par;*.csv;*.txt;*.bin|All File|*.*"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim sFileName As String = OpenFileDialog1.FileName
            Dim sExt As String = LCase(IO.Path.GetExtension(sFileName))

            If sExt = ".img" OrElse sExt = ".proj" Then
                If ScanImage(sFileName) Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                    mBusy = False
                    Exit Sub
                End If
            End If

            Dim bufferSize As Long, diskSize As Long
            ' Unlike the area handlers, this failure shows the sizes in hex, clears the field and
            ' resets mOper.
            If Not clsFile.CheckDiskFreeSpace(sFileName, bufferSize, mOpt.BufferPath, diskSize) Then
                MsgBox("数据文件容量(" & Hex(bufferSize) & "h) > 缓冲区所在磁盘分区[" & IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Hex(diskSize) & "h)! " & vbCrLf &
                        "不能打开数据文件到缓冲区。可以不选择【导入到缓冲区】...", MsgBoxStyle.Exclamation, Lang("打开文件....", "Open File...."))
                txtOpenPartTable.Text = ""
                mOper = ""
                mBusy = False
                Exit Sub
            End If

            ' The file length from FileInfo is compared with the first entry of
            ' mDev.SizeNandBlock.
            Dim FileLen As Long = My.Computer.FileSystem.GetFileInfo(sFileName).Length
            ' Partition table files larger than one device block are rejected and the field is
            ' cleared.
            If FileLen > mDev.SizeNandBlock(0) Then
                Msg("选择的文件容量(" & Hex(FileLen) & "h) 大于" & mDev.SizeNandBlock(0) & "-Bytes! " & vbCrLf &
                    "请确认是否打开正确有效的分区表文件？")
                txtOpenPartTable.Text = ""
                txtOpenPartTable.SelectionStart = 0
                ToolTip1.SetToolTip(txtOpenPartTable, "请打开分区表文件...")
                mBusy = False
                Exit Sub
            End If

            txtOpenPartTable.Text = sFileName
            txtOpenPartTable.SelectionStart = txtOpenPartTable.Text.Length
            ToolTip1.SetToolTip(txtOpenPartTable, sFileName)

            ' PartStack is the type OpenFile passes to clsFile in its non-PelvaRia branch;
            ' cancelling the dialog clears the field and goes back to Normal.
            mOpenFileDataType = gFileDataType.PartStack
        Else
            txtOpenPartTable.Text = ""
            txtOpenPartTable.SelectionStart = 0
            ToolTip1.SetToolTip(txtOpenPartTable, "请打开分区表文件...")
            mOpenFileDataType = gFileDataType.Normal
        End If

        mBusy = False
    End Sub

    Private Sub btnOpnePartUserBoot_Click(sender As System.Object, e As System.EventArgs) Handles btnOpnePartUserBoot.Click
        If mBusy = True Then Exit Sub
        mBusy = True

        Dim p As Boolean = False

        ' gPartFile.Setting is reset and the current device is handed to frmPart; after OK,
        ' gPartFile.PartFile holds the path to show and parse.
        gPartFile.Setting = False
        frmPart.Dev = mDev
        frmPart.ShowDialog()

        If frmPart.Ok Then
            txtOpnePartXmlFile.Text = gPartFile.PartFile
            txtOpnePartXmlFile.SelectionStart = gPartFile.PartFile.Length
            p = OpenPartXmlFile(gPartFile.PartFile)
        Else
            MsgBox("没有打开零散文件！", MsgBoxStyle.Exclamation, "Partition Setting")
        End If

        ' mOper becomes "OpenPartFile" only when the scatter file parsed; a cancel or parse
        ' failure clears it.
        If p Then
            mOper = "OpenPartFile"
        Else
            mOper = ""
        End If

        mBusy = False
    End Sub

    Private Function OpenPartXmlFile(ByVal fileName As String) As Boolean
        ' Both cancel flags are cleared before parsing, and InitImageInfo gives a fresh
        ' mpImageInfo so entries from an earlier scatter file cannot mix in.
        mCancel = False : clsFile.Cancel = False

        'Next : Reading Scatter Xml File To mpIMAGEINFO
        InitImageInfo()
        If OpenScatterFile(fileName) Then
            txtOpnePartXmlFile.Text = fileName
            txtOpnePartXmlFile.SelectionStart = txtOpnePartXmlFile.Text.Length
            ToolTip1.SetToolTip(txtOpnePartXmlFile, txtOpnePartXmlFile.Text)

            'Open Scatter File Finish!
            OpenPartXmlFile = True
        Else
            ' On failure the path box is cleared so no unparsed file stays on show.
            txtOpnePartXmlFile.Text = ""
            txtOpnePartXmlFile.SelectionStart = txtOpnePartXmlFile.Text.Length
            OpenPartXmlFile = False
        End If
    End Function
#End Region

#Region "Read or Write File"
    Private Sub InitImageInfo()
        ' The per-partition arrays are parallel: index i in each describes the same partition, and
        ' all are sized to gcMAX_PARTITION_COUNT with empty or zero values.
        mpImageInfo = New ImageInfo
        With mpImageInfo
            ReDim .partitionIndex(gcMAX_PARTITION_COUNT - 1)
            ReDim .partitionName(gcMAX_PARTITION_COUNT - 1)
            ReDim .isDownload(gcMAX_PARTITION_COUNT - 1)
            ReDim .physicalStartAddress(gcMAX_PARTITION_COUNT - 1)
            ReDim .partitionSize(gcMAX_PARTITION_COUNT - 1)
            ReDim .region(gcMAX_PARTITION_COUNT - 1)
            ReDim .fileName(gcMAX_PARTITION_COUNT - 1)
            ReDim .fileSize(gcMAX_PARTITION_COUNT - 1)
            For i = 0 To gcMAX_PARTITION_COUNT - 1
                .partitionIndex(i) = 0
                .partitionName(i) = ""
                .isDownload(i) = False
                .physicalStartAddress(i) = 0
                .partitionSize(i) = 0
                .region(i) = ""
                .fileName(i) = ""
                .fileSize(i) = 0
            Next
            ' regionenable and outputfile have a fixed four entries, cleared in the loop that
            ' follows.
            ReDim .regionenable(4 - 1)
            .infiledir = ""
            .outfiledir = ""
            ReDim .outputfile(4 - 1)
            For i = 0 To 4 - 1
                .outputfile(i) = ""
                .regionenable(i) = False
            Next
            .scatterfilename = ""
            .mtkplatformname = ""
            .outputimg = ""
            ' Integer division counts whole 512-byte sectors, so 8,589,934,592 bytes gives
            ' 16,777,216 sectors, and any remainder is dropped.
            .UserAreaSectorMax = mDev.SizeNand(0) \ 512
            .MergePgptFile = True
        End With
    End Sub

    Private Sub SaveLogNormal(ByVal logtext As String)
        ' Year, month and day are not zero-padded, so single-digit months and days appear as one
        ' digit in the file name.
        Dim sLogTime As String = Now.Year.ToString & "-" & Now.Month.ToString & "-" & Now.Day.ToString

        Dim smLogPath As String = mOpt.LogPath
        ' A trailing backslash is added and the folder is created if missing before the file name
        ' is built.
        If Microsoft.VisualBasic.Right(smLogPath, 1) <> "\" Then smLogPath = smLogPath & "\"
        If Not IO.Directory.Exists(smLogPath) Then IO.Directory.CreateDirectory(smLogPath)
        Dim sLogFile As String = smLogPath + "Up848ProLog Normal " & sLogTime & ".log"
        ' The True argument appends, so each call adds one time-stamped line to that day's log
        ' file.
        My.Computer.FileSystem.WriteAllText(sLogFile, (Now.ToString) & ", " & logtext & vbCrLf, True)
    End Sub
#End Region

End Class
