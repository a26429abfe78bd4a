' Handles picking data files on the open tab and deriving sibling file names on the save tab. A
' chosen file is refused if it parses as an image or has an excluded extension, and an unlisted
' extension needs the user's confirmation. FindAllAreaForOpen then looks beside the file for the
' other areas' files with the same base name and fills mOpt.FileName, SelectAreaSize and
' SelectArea and the matching text boxes. The buffer drive must have enough free space before
' mOper is set to OpenFile, which the OK button later runs. mBusy is set while a dialog is open
' and cleared before each return.
Partial Public Class FormFile

    ''' <summary>
    ''' Returns True only when GetImageInfo recognizes fn.
    ''' </summary>
    Private Function ScanImage(ByVal fn As String) As Boolean

        ' Only the manufacturer and device values are kept; the other outputs of GetImageInfo are
        ' discarded.
        Dim ver As Integer
        Dim partImageProject As Integer
        Dim blockSize As Integer
        Dim sizeAll As Long
        Dim types As String = ""
        Dim manu As String = ""
        Dim device As String = ""
        Dim note As String = ""

        Try

            Me.txtNoteOpenFile.Text = ""

            ' mOpt.SelectAreaSize and mOpt.SelectArea are handed to GetImageInfo together with the
            ' local outputs. The image's manufacturer and device are saved for ButtonOk_Click.
            If Not clsFile.GetImageInfo(fn, ver, partImageProject, types, manu, device, sizeAll, blockSize, mOpt.SelectAreaSize, mOpt.SelectArea, note) Then
                Return False
            End If
            mManuAtImage = manu
            mDeviceAtImage = device

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' For each area i, checks the path directory\basename.mAreaName(i), or fn itself for the given
    ''' area. Example: fn D:\d\chip.bin with area 0 checks D:\d\chip.bin and D:\d\chip. followed by
    ''' mAreaName(1) to mAreaName(3). Existing files set that area's name, size and selection. Areas
    ''' whose file is missing keep their previous values.
    ''' </summary>
    Private Sub FindAllAreaForOpen(ByVal area As Integer, ByVal fn As String)

        Dim af As String
        Dim bn As String
        Dim fx As String

        af = System.IO.Path.GetDirectoryName(fn)
        ' GetDirectoryName already ends a drive root such as C:\ with a backslash, so the
        ' backslash is added only when it is missing.
        If Strings.Right(af, 1) <> "\" Then af = af & "\"

        bn = System.IO.Path.GetFileNameWithoutExtension(fn)

        fx = ""
        For i = 0 To 3
            If i = area Then
                fx = fn
            Else
                fx = af & bn & "." & mAreaName(i)
            End If
            If IO.File.Exists(fx) Then
                mOpt.FileName(i) = fx
                Dim fd = New IO.FileInfo(fx)
                mOpt.SelectAreaSize(i) = fd.Length
                mOpt.SelectArea(i) = True
                Select Case i
                    Case 0
                        Me.ComboBoxOpenUser.Text = fx
                        ' Moving the caret to the end keeps the file-name end of a long path
                        ' visible.
                        Me.ComboBoxOpenUser.SelectionStart = Me.ComboBoxOpenUser.Text.Length
                        Me.CheckBoxOpenUser.Checked = True
                    Case 1
                        Me.txtOpenExtCsd.Text = fx
                        Me.txtOpenExtCsd.SelectionStart = Me.txtOpenExtCsd.Text.Length
                        Me.CheckBoxOpenExtCsd.Checked = True
                    Case 2
                        Me.txtOpenBoot1.Text = fx
                        Me.txtOpenBoot1.SelectionStart = Me.txtOpenBoot1.Text.Length
                        Me.CheckBoxOpenBoot1.Checked = True
                    Case 3
                        Me.txtOpenBoot2.Text = fx
                        Me.txtOpenBoot2.SelectionStart = Me.txtOpenBoot2.Text.Length
                        Me.CheckBoxOpenBoot2.Checked = True
                End Select
            End If
        Next

    End Sub


    ''' <summary>
    ''' Builds all four save names from fn's directory and base name with each mAreaName extension,
    ''' and selects every area. Unlike the open side, it does not check whether the files exist.
    ''' </summary>
    Private Sub SelectAllAreaForSave(ByVal fn As String)

        Dim af As String
        Dim bn As String
        Dim fx As String

        Try

            af = System.IO.Path.GetDirectoryName(fn)
            If Strings.Right(af, 1) <> "\" Then af = af & "\"
            bn = System.IO.Path.GetFileNameWithoutExtension(fn)

            fx = ""
            For i = 0 To 3
                fx = af & bn & "." & mAreaName(i)
                mOpt.FileName(i) = fx
                mOpt.SelectArea(i) = True
                Select Case i
                    Case 0
                        Me.txtSaveUser.Text = fx
                        Me.CheckBoxSaveUser.Checked = True
                    Case 1
                        Me.txtSaveExtcsd.Text = fx
                        Me.CheckBoxSaveExtcsd.Checked = True
                    Case 2
                        Me.txtSaveBoot1.Text = fx
                        Me.CheckBoxSaveBoot1.Checked = True
                    Case 3
                        Me.txtSaveBoot2.Text = fx
                        Me.CheckBoxSaveBoot2.Checked = True
                End Select
            Next

        Catch ex As Exception

            MsgBox(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Picking a recent file runs the same sibling search and free-space check as the browse
    ''' button. If the space check fails, mOper is not changed. Sizes are shown in hex here.
    ''' </summary>
    Private Sub ComboBoxOpenUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxOpenUser.SelectedIndexChanged

        Dim fn As String = Me.ComboBoxOpenUser.Text

        FindAllAreaForOpen(0, fn)
        If mOpt.FileName(0) <> "" Then
            Dim fl As Long
            Dim bl As Long
            If Not clsFile.CheckDiskFreeSpace(fn, fl, mOpt.BufferPath, bl) Then
                Msg("数据文件容量(" & Hex(fl) & "h) > 缓冲区所在磁盘分区[" & _
                    System.IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Hex(bl) & "h)! " & vbCrLf & _
                    "不能打开数据文件到缓冲区, 可以不选择【导入到缓冲区】...")
                Return
            End If
        End If

        mOper = "OpenFile"

    End Sub


    ''' <summary>
    ''' Browses for a user-area file. The filter keeps the supported types minus the other areas'
    ''' extensions; for example, {".bin", ".img"} becomes *.bin;*.img.
    ''' </summary>
    Private Sub ButtonOpenUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenUser.Click

        Dim fn As String
        Dim fle As String
        Dim fls As Long
        Dim bls As Long

        If mBusy Then Return
        mBusy = True

        Me.OpenFileDialog1.Reset()
        Me.OpenFileDialog1.Title = Lang("打开文件到 USER...", "Open Data File To USER...")
        Dim fts = ExclueSubString(mFileTypeSupport, ".boot1;.boot2;.ce0;.ce1;.ce2;.ce3;.ext_csd;.gpp1;.gpp2;.gpp3;.gpp4;.hex;.part;.proj", ";")
        Dim s = "*" & String.Join(";*", fts)
        Me.OpenFileDialog1.Filter = "Support Files|" & s & "|All File|*.*"

        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            fn = Me.OpenFileDialog1.FileName
            fle = LCase(System.IO.Path.GetExtension(fn))
            ' Files with .img or .proj are checked as images first, and a recognized image is
            ' refused here.
            If fle = ".img" OrElse fle = ".proj" Then
                If ScanImage(fn) Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                    mBusy = False
                    Return
                End If
            End If
            ' Excluded extensions are refused outright; extensions missing from the filter list
            ' only need confirmation.
            If mFileTypeExclude.Contains(fle) Then
                Msg("该区域不支持打开扩展名为【" & fle & "】的文件导入到缓冲区！请打开有效文件... ")
                mBusy = False
                Return
            ElseIf Not fts.Contains(fle) Then
                If Not Msg("该区域不支持打开扩展名为【" & fle & "】的文件导入到缓冲区！请确认打开有效文件" & vbCrLf & vbCrLf & "是否继续打开该文件？", "警告！") Then
                    mBusy = False
                    Return
                End If
            End If

            FindAllAreaForOpen(0, fn)
            If mOpt.FileName(0) <> "" Then
                If Not clsFile.CheckDiskFreeSpace(fn, fls, mOpt.BufferPath, bls) Then
                    ' Sizes are shown in whole megabytes, byte counts divided by 1024 * 1024.
                    Msg("数据文件容量(" & Format(fls / (1024 * 1024), "#0") & "MB) > 缓冲区所在磁盘分区[" & _
                        System.IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Format(bls / (1024 * 1024), "#0") & "MB)! " & vbCrLf & _
                        "不能打开数据文件到缓冲区。请确保磁盘分区足够空间...")
                    mBusy = False
                    Return
                End If
            End If

            mOper = "OpenFile"

            OpenNoteFile(fn)

            ' For this one configured user, a sidecar checksum is loaded: the extension is
            ' replaced, so chip.bin gives chip_SHA256.txt. It is shown upper-case in
            ' txtOpenPartTable.
            If gcUser = gUserName.PelvaRia Then
                ' 打开校验文件
                Dim fx As String = ""
                fn = Strings.Left(fn, fn.Length - My.Computer.FileSystem.GetFileInfo(fn).Extension.Length) & "_SHA256.txt"
                If ReadSha256File(fn, fx) Then
                    gChecksumSHA256File = fn
                    gChecksumSHA256Code = fx
                Else
                    gChecksumSHA256Code = ""
                    gChecksumSHA256File = ""
                End If

                Me.txtOpenPartTable.Text = UCase(gChecksumSHA256Code)
                Me.txtOpenPartTable.SelectionStart = Me.txtOpenPartTable.Text.Length
                ToolTip1.SetToolTip(Me.txtOpenPartTable, UCase(gChecksumSHA256Code) & vbCrLf & gChecksumSHA256File)
            End If
        Else
            ' Cancelling the dialog deselects the user area and clears the loaded checksum
            ' globals.
            mOpt.FileName(0) = ""
            mOpt.SelectAreaSize(0) = 0
            mOpt.SelectArea(0) = False
            Me.ComboBoxOpenUser.Text = ""
            Me.CheckBoxOpenUser.Checked = False
            Me.txtNoteOpenFile.Text = ""
            gChecksumSHA256Code = ""
            gChecksumSHA256File = ""
        End If

        mBusy = False

    End Sub


    ''' <summary>
    ''' Loads basename.txt from beside mOpt.FileName(0), which FindAllAreaForOpen just set, into the
    ''' note box. The fn argument is not read.
    ''' </summary>
    Private Sub OpenNoteFile(ByVal fn As String)

        Dim fx As String

        fx = IO.Path.GetDirectoryName(mOpt.FileName(0)) & "\" & IO.Path.GetFileNameWithoutExtension(mOpt.FileName(0)) & ".txt"
        If IO.File.Exists(fx) Then
            Me.txtNoteOpenFile.Text = IO.File.ReadAllText(fx)
        End If

    End Sub


    ''' <summary>
    ''' Works like ButtonOpenUser_Click but for EXT_CSD: .user replaces .ext_csd in the excluded
    ''' filter list, and the search is keyed on area 1. There is no note or checksum step, and
    ''' cancelling leaves the current selection unchanged.
    ''' </summary>
    Private Sub ButtonOpenExtCsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenExtCsd.Click

        Dim fle As String
        Dim fn As String
        Dim fls As Long
        Dim bls As Long

        If mBusy Then Return
        mBusy = True

        Me.OpenFileDialog1.Reset()
        Me.OpenFileDialog1.Title = Lang("打开文件到 EXT_CSD...", "Open Data File To EXT_CSD...")
        Dim fts = ExclueSubString(mFileTypeSupport, ".boot1;.boot2;.ce0;.ce1;.ce2;.ce3;.user;.gpp1;.gpp2;.gpp3;.gpp4;.hex;.part;.proj", ";")
        Dim s = "*" & String.Join(";*", fts)
        Me.OpenFileDialog1.Filter = "Support Files|" & s & "|All File|*.*"

        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            fn = Me.OpenFileDialog1.FileName
            fle = LCase(System.IO.Path.GetExtension(fn))
            If fle = ".img" OrElse fle = ".proj" Then
                If ScanImage(fn) Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                    mBusy = False
                    Return
                End If
            End If
            If mFileTypeExclude.Contains(fle) Then
                Msg("该区域不支持打开扩展名为【" & fle & "】的文件导入到缓冲区！请打开有效文件... ")
                mBusy = False
                Return
            ElseIf Not fts.Contains(fle) Then
                If Not Msg("该区域不支持打开扩展名为【" & fle & "】的文件导入到缓冲区！请确认打开有效文件" & vbCrLf & vbCrLf & "是否继续打开该文件？", "警告！") Then
                    mBusy = False
                    Return
                End If
            End If

            FindAllAreaForOpen(1, fn)
            If mOpt.FileName(1) <> "" Then
                If Not clsFile.CheckDiskFreeSpace(fn, fls, mOpt.BufferPath, bls) Then
                    Msg("数据文件容量(" & Format(fls / (1024 * 1024), "#0") & "MB) > 缓冲区所在磁盘分区[" & _
                        System.IO.Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Format(bls / (1024 * 1024), "#0") & "MB)! " & vbCrLf & _
                        "不能打开数据文件到缓冲区。请确保磁盘分区足够空间...")
                    mBusy = False
                    Return
                End If
            End If

            mOper = "OpenFile"
        End If
        mBusy = False

    End Sub

End Class
