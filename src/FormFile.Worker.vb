' Runs the file dialog's open, save and buffer jobs. Button handlers and public methods check the
' user's choices, copy them into the shared mOpt record, set mOper and start a thread on
' Thread_DoWork, which calls clsFile according to mOper. Each worker pass ends by copying
' clsFile.Opt and clsFile.Dev back into mOpt and mDev and calling Report with progress 100.
' CalcCheckSum and SaveFile therefore push mOpt into clsFile.Opt before they start the thread.
' mBusy blocks repeated clicks while an action runs.
Imports System.Threading

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Merges the lines of FTSUP.dat into ftsup and the lines of FTEXC.dat into ftexc, keeping the
    ''' entries the arrays already hold. Both arrays must already be allocated, because their Length
    ''' is read. A missing file leaves its array unchanged, and the function returns True in every
    ''' case.
    ''' </summary>
    Private Function GetOpenFileType(ByRef ftsup() As String, ByRef ftexc() As String) As Boolean

        Dim fn As String
        Dim li As Integer
        Dim i As Integer, j As Integer, k As Integer

        Dim lines(0) As String


        ' k is recomputed for each line, so a line that repeats inside the file is also matched
        ' against entries appended earlier and is skipped.
        fn = gcBasePath & "\DAT\FTSUP.dat"
        If System.IO.File.Exists(fn) Then
            lines = System.IO.File.ReadAllLines(fn)
            li = lines.Length - 1
            For i = 0 To li
                k = ftsup.Length - 1
                For j = 0 To k
                    If lines(i) = ftsup(j) Then Exit For
                Next j
                ' The inner loop ends with j = k + 1 only when nothing matched. For example, with
                ' two entries (k = 1) and no match, j is 2 and the line goes into slot 2.
                If j > k Then
                    ' Lines containing "FileType" anywhere are never appended; InStr is 1-based,
                    ' so any hit returns a value above 0.
                    If InStr(lines(i), "FileType") > 0 Then Continue For
                    ReDim Preserve ftsup(k + 1)
                    ftsup(k + 1) = lines(i)
                End If
            Next i
        End If


        fn = gcBasePath & "\DAT\FTEXC.dat"
        If System.IO.File.Exists(fn) Then
            lines = System.IO.File.ReadAllLines(fn)
            li = lines.Length - 1
            For i = 0 To li
                k = ftexc.Length - 1
                For j = 0 To k
                    If lines(i) = ftexc(j) Then Exit For
                Next j
                If j > k Then
                    If InStr(lines(i), "FileType") > 0 Then Continue For
                    ReDim Preserve ftexc(k + 1)
                    ftexc(k + 1) = lines(i)
                End If
            Next i
        End If

        Return True

    End Function


    ''' <summary>
    ''' Returns the elements of arrayAll that equal none of the tokens in arraySub, in their
    ''' original order. Example: {".bin", ".hex", ".user"} with ".hex;.user" and ";" gives {".bin"}.
    ''' The open handlers use this to build their dialog filters.
    ''' </summary>
    Friend Function ExclueSubString(ByVal arrayAll() As String, ByVal arraySub As String, Optional ByVal delimiter As String = "") As String()

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer = 0
        Dim arrayN(0) As String
        Dim arrayE(0) As String

        Dim li As Integer

        ' With no delimiter, the whole of arraySub is a single token to exclude.
        If delimiter = "" Then
            arrayE(0) = arraySub
        Else
            arrayE = Split(arraySub, delimiter)
        End If

        li = arrayAll.Length - 1
        For i = 0 To li
            For j = 0 To arrayE.Length - 1
                If arrayE(j) = arrayAll(i) Then Exit For
            Next j

            ' arrayN grows by one slot for each kept element.
            If j >= arrayE.Length Then
                ReDim Preserve arrayN(k)
                arrayN(k) = arrayAll(i)
                k = k + 1
            End If
        Next i

        ' When every element is excluded, the result still holds one element, left Nothing, not an
        ' empty array.
        Return arrayN

    End Function


    ''' <summary>
    ''' Shows only the tab page for mOpt.OperType and resets the area selections. It must run before
    ''' the user picks files, because it clears mOpt.FileName.
    ''' </summary>
    Private Sub InitDisplay()

        ' All three pages are removed first, so the Select below re-adds exactly the ones this
        ' mode needs.
        Me.TabControlFile.TabPages.Remove(TabPageOpenFile)
        Me.TabControlFile.TabPages.Remove(TabPageSaveFile)
        Me.TabControlFile.TabPages.Remove(TabPageOpenScatteredFile)

        Call ReadIni()

        Select Case mOpt.OperType
            Case "OpenFile"

                Me.TabControlFile.TabPages.Add(TabPageOpenFile)
                Me.Icon = My.Resources.tOpen
                Me.Text = Lang("打开文件", "Open File")

                Me.ComboBoxOpenUser.Items.Clear()
                ' Lists only recent user-area files that are non-empty and still exist on disk;
                ' slots 0 to 19 are read.
                For i = 0 To 19
                    If mFileNameUser(i) <> "" And IO.File.Exists(mFileNameUser(i)) Then
                        Me.ComboBoxOpenUser.Items.Add(mFileNameUser(i))
                    End If
                Next i
                txtNoteOpenFile.Text = ""

                ' The scattered-file page appears only when P848PRO.DAT is present in the DAT
                ' folder.
                If System.IO.File.Exists(gcBasePath & "\DAT\P848PRO.DAT") Then
                    Me.TabControlFile.TabPages.Add(TabPageOpenScatteredFile)
                End If

            Case "SaveFile"

                Me.TabControlFile.TabPages.Add(TabPageSaveFile)
                Me.Icon = My.Resources.tSave
                Me.Text = Lang("保存文件", "Save File")

                ' The note captures mOpt.FileName(0) here, before the loop further down clears
                ' every file name.
                Dim sourceFile As String = ""
                If Not mOpt.FileName Is Nothing Then sourceFile = mOpt.FileName(0)
                txtNoteSaveFile.Text =
                    "器件选型：" & mDev.types & "[" & mDev.Manu & "]" & mDev.Device & _
                    vbCrLf & "数据来源：" & sourceFile & _
                    vbCrLf & "算法名称：" & mDev.AppName & _
                    vbCrLf & "保存时间：" & Now.ToString

        End Select

        Me.ComboBoxOpenUser.Text = ""

        Me.txtOpenExtCsd.Text = ""
        Me.txtOpenBoot1.Text = ""
        Me.txtOpenBoot2.Text = ""
        Me.txtOpenPartTable.Text = ""

        Me.txtSaveUser.Text = ""
        Me.txtSaveExtcsd.Text = ""
        Me.txtSaveBoot1.Text = ""
        Me.txtSaveBoot2.Text = ""

        For i = 0 To 3
            mOpt.FileName(i) = ""
            mOpt.SelectArea(i) = True
        Next i

        CheckBoxOpenUser.Checked = True
        CheckBoxOpenExtCsd.Checked = True
        CheckBoxOpenBoot1.Checked = True
        CheckBoxOpenBoot2.Checked = True

        ' For EMMC_SD algorithms, only the user area can be opened or saved; the other three area
        ' checkboxes are unchecked and locked.
        If InStr(UCase(mOpt.AppName), "EMMC_SD") > 0 Then
            CheckBoxOpenExtCsd.Enabled = False
            CheckBoxOpenBoot1.Enabled = False
            CheckBoxOpenBoot2.Enabled = False
            CheckBoxOpenExtCsd.Checked = False
            CheckBoxOpenBoot1.Checked = False
            CheckBoxOpenBoot2.Checked = False

            CheckBoxSaveExtcsd.Enabled = False
            CheckBoxSaveBoot1.Enabled = False
            CheckBoxSaveBoot2.Enabled = False
            CheckBoxSaveExtcsd.Checked = False
            CheckBoxSaveBoot1.Checked = False
            CheckBoxSaveBoot2.Checked = False
        End If

    End Sub


    ''' <summary>
    ''' Runs on a background thread. Every operation ends by copying clsFile's option and device
    ''' records back into the form and reporting a refresh.
    ''' </summary>
    Private Sub Thread_DoWork()

        clsFile.Cancel = False
        mRep.Oper = "Nornal"

        Select Case mOper
            Case "CreateBuffer"

                clsFile.CreateBuffer()
                clsFile.CalcCheckSum()

            Case "ClearBuffer"

                clsFile.ClearBuffer()
                clsFile.CalcCheckSum()

            Case "CalcCheckSum"

                ' A placeholder checksum is shown, and Report pushes it to the display before the
                ' calculation starts.
                ReDim mOpt.ChecksumValue(0)
                mOpt.ChecksumValue(0) = "正在计算 ..."

                mRep.Oper = "RefreshDeviceInfo"
                Report()

                clsFile.CalcCheckSum()

            Case "OpenFile"

                clsFile.OpenFile()
                ' After an open, checksums are recalculated only when the opened data type is
                ' PartStack.
                If mOpenFileDataType = gFileDataType.PartStack Then
                    ReDim mOpt.ChecksumValue(0)
                    mOpt.ChecksumValue(0) = "正在计算 ..."

                    mRep.Oper = "RefreshDeviceInfo"
                    Report()

                    clsFile.CalcCheckSum()
                End If

            Case "SaveFile"

                clsFile.SaveFile(mNoteSaveFile)

            Case "OpenPartFile"

                Dim ok As Boolean = clsFile.OpenPartFiles()

                ReDim mOpt.ChecksumValue(0)
                mOpt.ChecksumValue(0) = "正在计算 ..."

                mRep.Oper = "RefreshDeviceInfo"
                Report()

                ' The placeholder is shown even if opening the part files failed, but the checksum
                ' runs only on success.
                If ok Then clsFile.CalcCheckSum()

        End Select

        ' Overwrites mOpt with clsFile's copy, so values set on mOpt by the UI thread while the
        ' worker ran are replaced.
        mOpt = clsFile.Opt
        mDev = clsFile.Dev

        mOpt.SelectDeviceByImage = False
        mOpt.LockImage = False
        mOpt.PassWordImage = ""
        mRep.Prog = 100
        mRep.Oper = "RefreshDeviceInfo"
        Report()

    End Sub


    ''' <summary>
    ''' Runs the pending mOper action. The dialog closes only when that action reports success;
    ''' otherwise mBusy is released so the user can change the selection and retry.
    ''' </summary>
    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click

        ' Guards against re-entry while another handler or a previous click is still working.
        If mBusy Then Return
        mBusy = True

        Try

            Call UpdateFileName()
            SaveIni()

            mOpt.SelectDeviceByImage = False
            ' Passes on the manufacturer and device recorded by ScanImage.
            mOpt.ManuAtImage = mManuAtImage
            mOpt.DeviceAtImage = mDeviceAtImage

            Select Case mOper

                Case "OpenFile"

                    mOk = OpenFile()

                Case "SaveFile"

                    mNoteSaveFile = txtNoteSaveFile.Text
                    mOk = SaveFile()

                Case "OpenPartFile"

                    mOk = OpenPartFile()

                Case Else
                    mOk = False
            End Select

            If Not mOk Then
                mBusy = False
                Return
            End If

            ' On success, mBusy stays True, so no further clicks act while the form closes.
            Close()

        Catch ex As Exception

            ' An exception is shown and the dialog still closes, with mOk keeping whatever value
            ' it held.
            mBusy = False
            Msg(ex.ToString)
            Close()

        End Try


    End Sub


    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' Setting mBusy makes the other guarded handlers ignore clicks during closing.
        mBusy = True
        mOk = False
        Close()

    End Sub


    Private Sub TextBoxOpenDevice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxSaveDevice.KeyPress, TextBoxOpenDevice.KeyPress
        ' Replacing the typed character with a null char drops the keystroke, so these device
        ' boxes cannot be typed into.
        e.KeyChar = vbNullChar
    End Sub


#Region "Public Function"


    ''' <summary>
    ''' Clears the buffer on the calling thread, unlike ClearBuffer, which starts a worker, and then
    ''' refreshes the display the same way the worker does.
    ''' </summary>
    Public Sub ClearBufferClose()

        Dim i As Integer

        For i = 0 To mOpt.FileName.Length - 1
            mOpt.FileName(i) = ""
        Next
        clsFile.ClearBuffer()

        mOpt = clsFile.Opt
        mDev = clsFile.Dev
        mRep.Prog = 100
        mRep.Oper = "RefreshDeviceInfo"
        Report()

    End Sub


    ''' <summary>
    ''' Clears all area file names and starts the worker with mOper set to ClearBuffer. The method
    ''' returns at once; the worker reports when it has finished.
    ''' </summary>
    Public Sub ClearBuffer()

        Dim i As Integer
        Dim myThread As System.Threading.Thread

        For i = 0 To mOpt.FileName.Length - 1
            mOpt.FileName(i) = ""
        Next
        mOper = "ClearBuffer"

        myThread = New System.Threading.Thread(AddressOf Thread_DoWork)
        myThread.Start()

    End Sub


    Public Sub CreateBuffer()

        Dim i As Integer
        Dim myThread As System.Threading.Thread

        For i = 0 To mOpt.FileName.Length - 1
            mOpt.FileName(i) = ""
        Next
        ' Creating a fresh buffer also drops the image name.
        mOpt.ImageName = ""

        mOper = "CreateBuffer"
        myThread = New System.Threading.Thread(AddressOf Thread_DoWork)
        myThread.Start()

    End Sub


    ''' <summary>
    ''' Starts a background checksum pass. With force set, all four areas are selected first;
    ''' otherwise the current SelectArea flags decide which areas are summed.
    ''' </summary>
    Public Sub CalcCheckSum(ByVal force As Boolean)

        Dim myThread As System.Threading.Thread

        Try

            If force Then
                For i = 0 To 3
                    mOpt.SelectArea(i) = True
                Next
            End If

            ' The worker reads its options from clsFile, so mOpt is pushed there before the thread
            ' starts.
            clsFile.Opt = mOpt

            mOper = "CalcCheckSum"
            myThread = New System.Threading.Thread(AddressOf Thread_DoWork)
            myThread.Start()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub


    Public Function SaveFile() As Boolean

        Dim lis As String
        Dim myThread As System.Threading.Thread = Nothing

        '判断缓冲区文件是否都存在
        For i = 0 To 3
            ' All four buffer files, buffer0.buf to buffer3.buf, must exist under mOpt.BufferPath,
            ' even if only one area will be saved.
            If Not IO.File.Exists(mOpt.BufferPath & "\buffer" & i.ToString & ".buf") Then
                Msg("缓冲区" & mAreaName(i) & " 文件不存在！ 请重启软件...")
                Return False
            End If
        Next

        ' At least one area must be ticked. The unticked areas are listed in a warning that the
        ' user may dismiss to continue.
        If CheckBoxSaveUser.Checked Or CheckBoxSaveExtcsd.Checked Or CheckBoxSaveBoot1.Checked Or CheckBoxSaveBoot2.Checked Then

            lis = ""
            If Not CheckBoxSaveUser.Checked Then lis = lis & "USER, "
            If Not CheckBoxSaveExtcsd.Checked Then lis = lis & "EXT_CSD, "
            If Not CheckBoxSaveBoot1.Checked Then lis = lis & "BOOT1, "
            If Not CheckBoxSaveBoot2.Checked Then lis = lis & "BOOT2, "

            If lis <> "" Then
                ' Drops the trailing ", " and appends the mark; for example, "USER, BOOT2, "
                ' becomes "USER, BOOT2！".
                lis = Strings.Left(lis, lis.Length - 2) & "！"
                If Not Msg("未选择保存：" & lis & vbCrLf & vbCrLf & "是否继续操作？", "警告！") Then
                    Return False
                End If
            End If

        Else

            Msg("未选择文件！")
            Return False
        End If

        ' At least one file name must be filled in. The areas with empty names get the same
        ' confirm-or-cancel warning.
        If txtSaveUser.Text <> "" Or txtSaveExtcsd.Text <> "" Or txtSaveBoot1.Text <> "" Or txtSaveBoot2.Text <> "" Then

            lis = ""
            If txtSaveUser.Text = "" Then lis = lis & "USER, "
            If txtSaveExtcsd.Text = "" Then lis = lis & "EXT_CSD, "
            If txtSaveBoot1.Text = "" Then lis = lis & "BOOT1, "
            If txtSaveBoot2.Text = "" Then lis = lis & "BOOT2, "

            If lis <> "" Then
                lis = Strings.Left(lis, lis.Length - 2) & "！"
                If Not Msg("未选择文件名：" & lis & vbCrLf & vbCrLf & "是否继续操作？", "警告！") Then
                    Return False
                End If
            End If

        Else

            Msg("未选择文件名！")
            Return False
        End If

        '条件都满足后，进入复制选择
        For i = 0 To 3
            ' Every area is reset, and then only the ticked ones get their selection and target
            ' name back.
            mOpt.FileName(i) = ""
            mOpt.SelectArea(i) = False
        Next

        If CheckBoxSaveUser.Checked Then
            mOpt.SelectArea(0) = True
            mOpt.FileName(0) = txtSaveUser.Text
        End If

        If CheckBoxSaveExtcsd.Checked Then
            mOpt.SelectArea(1) = True
            mOpt.FileName(1) = txtSaveExtcsd.Text
        End If

        If CheckBoxSaveBoot1.Checked Then
            mOpt.SelectArea(2) = True
            mOpt.FileName(2) = txtSaveBoot1.Text
        End If

        If CheckBoxSaveBoot2.Checked Then
            mOpt.SelectArea(3) = True
            mOpt.FileName(3) = txtSaveBoot2.Text
        End If
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        ' The MD5 option is passed to clsFile together with the options, before the worker starts.
        clsFile.Opt = mOpt
        clsFile.IsCalcFileMd5 = Me.CheckBoxCalcFileMd5.Checked

        ' The worker branches on mOper, which this method does not set; the save runs only when
        ' mOper already holds SaveFile.
        myThread = New System.Threading.Thread(AddressOf Thread_DoWork)
        myThread.Start()
        Return True

    End Function

#End Region

End Class
