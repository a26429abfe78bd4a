' Keeps one buffer file per device area (buffer0 to buffer3 under the buffer path) and moves data
' between those buffers and files on disk. The data can come from whole binary files, from
' scattered part files placed at given addresses, or from a data file laid out by a
' partition-table file. The buffers can be saved back to files and checksummed as sums, MD5, SHA-1
' or CHKSUM-PROS values. Most loads and checksum passes write a companion bufferN.par file that
' lists the non-zero runs of each buffer, and SaveFile reads it to copy only those runs. Every
' operation reports through the shared mRep record, which Report serializes into the ReportFile
' event. Opt must be assigned before any operation runs, and long loops poll mCancel so they can
' stop early.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports ModuleCommon
Imports ModuleFile
Imports FileChksumPros
Imports UP2013Module
Class ClassFile
    ''' <summary>
    ''' Block size of 4 MiB. SaveFile and CalcCheckSum3264 read and write in blocks of this size,
    ''' OpenFileByBin caps one run at this length, and CheckDiskFreeSpace requires this much free
    ''' space beyond the file length.
    ''' </summary>
    Private mMaxBlockSize As Integer = 4 * 1024 * 1024
    ''' <summary>
    ''' Path of the partition-table file. OpenFileEmmcPtMtk and its helpers parse it, hash it and
    ''' copy it.
    ''' </summary>
    Private mOpenPartFileName As String = ""
    ''' <summary>
    ''' Chooses the loader in OpenFile. When it equals PartStack, CalcCheckSum3264 also reads in 1
    ''' MiB blocks instead of 4 MiB.
    ''' </summary>
    Private mOpenFileDataType As Integer = 0
    ''' <summary>
    ''' When True, the loaders and SaveFile compute the MD5 of every file they read or write.
    ''' SaveFile records the hash in its note file; otherwise the note gets "None-Calc".
    ''' </summary>
    Private mIsCalcFileMd5 As Boolean = False

    ''' <summary>
    ''' Image decoder. The Dev and Opt setters keep their copies in step with this class, and
    ''' GetImageInfo and GetImageDevOptIni drive it through its ImgFs stream and ImgAddress cursor.
    ''' </summary>
    Private clsImg As New UP2013Module.ClassImage

    Private mDev As UP2013Module.ModuleDLL.gDeviceStructure
    Private mOpt As UP2013Module.ModuleDLL.gOptionStructure
    Private mLanguage As String = "Chinese"
    ''' <summary>
    ''' Cancellation flag. Operations clear it when they start and test it inside their copy and
    ''' checksum loops; once it is True, the loop closes its streams, calls ReportCancel and returns
    ''' False.
    ''' </summary>
    Private mCancel As Boolean
    ''' <summary>
    ''' Shared report state. The Report* helpers fill fields here, and Report sends them and then
    ''' resets the fields that belong to a single message.
    ''' </summary>
    Private mRep As UP2013Module.ModuleDLL.gReportStructure

    ''' <summary>
    ''' External checksum engine used only by CalcChksumProsUpm for the CHKSUM-PROS algorithm.
    ''' </summary>
    WithEvents clsChksum As New FileChksumPros.ProgramChksum
    ''' <summary>
    ''' Labels and main.ini key names, in the index order of CalcChksumProsUpm's results. Index 1 is
    ''' computed from buffer2, index 2 from buffer3, index 3 is the combined sum and index 4 comes
    ''' from buffer1.
    ''' </summary>
    Private gChksumProsName As String() = {"CHKSUM-USER", "CHKSUM-BOOT1", "CHKSUM-BOOT2", "CHKSUM", "EXTCSD", "EXTCKSM"}

    ''' <summary>
    ''' Partition table with 7 rows and one column per part. GetPartTable_LeapDef2 fills it. Row 0
    ''' is the start sector, row 2 the used sector count and row 6 the part number, which
    ''' CalcUserData_Partition_NF reads.
    ''' </summary>
    Private mPAR As Integer(,)
    ''' <summary>
    ''' Flat chunk list with six Longs per chunk: part number, device byte address, byte length,
    ''' byte offset in the data file, bus width and sector count. CalcUserData_Partition_NF builds
    ''' it and both MTK loaders walk it.
    ''' </summary>
    Private mBlocks_Checked As Long()
    ''' <summary>
    ''' Display names indexed by part number 0 to 2, as read from the partition table.
    ''' </summary>
    Private mDefAreaType As String() = {"USER", "BOOT1", "BOOT2"}
    ''' <summary>
    ''' Flags indexed by part number. GetPartTable_LeapDef2 sets index 0 on every parse and sets 1
    ''' or 2 when the table contains those parts; OpenFileEmmcPtMtk loads a buffer only for a
    ''' flagged part 1 or 2.
    ''' </summary>
    Private mDefAreaCheck(2) As Boolean

    ''' <summary>
    ''' Must be set before OpenFile when the data type is PartStack, because every MTK step reads
    ''' this path.
    ''' </summary>
    Friend WriteOnly Property OpenPartFileName() As String
        Set(ByVal value As String)
            mOpenPartFileName = value
        End Set
    End Property

    Friend WriteOnly Property OpenFileDataType() As Integer
        Set(ByVal value As Integer)
            mOpenFileDataType = value
        End Set
    End Property

    Friend WriteOnly Property IsCalcFileMd5() As Boolean
        Set(ByVal value As Boolean)
            mIsCalcFileMd5 = value
        End Set
    End Property

#Region "报告事件"
    Public Event ReportFile(ByVal rep As String)
#End Region

#Region "设备、配置、日志、取消"
    ''' <summary>
    ''' The setter also hands the device to clsImg, so image decoding and buffer sizing use the same
    ''' device description.
    ''' </summary>
    Friend Property Dev() As UP2013Module.ModuleDLL.gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gDeviceStructure)
            clsImg.Dev = value
            mDev = value
        End Set
    End Property

    ''' <summary>
    ''' The setter copies the options into clsImg and calls InitReport. InitReport allocates the Res
    ''' and Tip arrays that Report indexes, so Opt has to be assigned before any reporting method
    ''' runs.
    ''' </summary>
    Friend Property Opt() As UP2013Module.ModuleDLL.gOptionStructure
        Get
            Return mOpt
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gOptionStructure)
            clsImg.Opt = value
            mOpt = value
            InitReport()
        End Set
    End Property

    ''' <summary>
    ''' Returns the Chinese text only when Language is exactly "Chinese". Any other value, including
    ''' an empty one, gives the English text.
    ''' </summary>
    Friend Function Lang(ByVal chi As String, ByVal eng As String) As String
        If mOpt.Language = "Chinese" Then
            Return chi
        End If
        Return eng
    End Function

    ''' <summary>
    ''' Setting True makes the running loop stop at its next poll of mCancel.
    ''' </summary>
    Friend WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            mCancel = value
        End Set
    End Property
#End Region

#Region "进度显示"
    ''' <summary>
    ''' Builds one "//"-separated message and raises ReportFile. The eight per-slot results are
    ''' joined with "++", followed by ResAll, so a receiver must split on "//" first and then on
    ''' "++".
    ''' </summary>
    Private Sub Report()
        Dim rep As String
        Dim Restr As String = ""
        Dim tip As String = mRep.TipAll
        For i = 0 To 6
            Restr = Restr & mRep.Res(i) & "++"
        Next
        Restr = Restr & mRep.Res(7)
        ' Progress can overshoot when a loop divides by a shorter length than the data it walks,
        ' so it is clamped to 100 before sending.
        If mRep.Prog > 100 Then
            mRep.Prog = 100
        End If

        ' Field order: a literal "0", Oper, the results, TipAll, Info, Log, Color, Prog, ProgText,
        ' Times with two decimals, and Ts. A receiver depends on this order.
        rep = "0" & "//" & mRep.Oper & "//" & Restr & "++" & mRep.ResAll & "//" & tip & "//" & mRep.Info & "//" & mRep.Log & "//" & _
                 mRep.Color & "//" & mRep.Prog & "//" & mRep.ProgText & "//" & Format(mRep.Times, "#0.00") & "//" & mRep.Ts
        RaiseEvent ReportFile(rep)
        ' Clearing these fields stops the next Report from repeating the same text or color. Oper,
        ' ResAll, Prog, Times and Ts stay until a caller changes them.
        mRep.TipAll = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Color = gColor.colorNormal
        mRep.ProgText = ""
        For i = 0 To 7
            mRep.Res(i) = gRes.resNone
            mRep.Tip(i) = ""
        Next
    End Sub

    ''' <summary>
    ''' Allocates 16 result and tip slots but resets only 0 to 7, the slots Report sends. Also
    ''' resets the overall result, progress and timing.
    ''' </summary>
    Friend Sub InitReport()
        mRep.Oper = "Nornal"
        ReDim mRep.Res(15)
        ReDim mRep.Tip(15)
        For i = 0 To 7
            mRep.Res(i) = gRes.resNone
            mRep.Tip(i) = ""
        Next

        mRep.ResAll = gRes.resNone
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""
    End Sub

    ''' <summary>
    ''' ResAll 255 marks the end of an operation. A progress value still at 0 is raised to 50 so the
    ''' cancelled state shows on a partly filled bar.
    ''' </summary>
    Private Sub ReportCancel()
        mRep.ResAll = 255
        If mRep.Prog = 0 Then mRep.Prog = 50
        mRep.ProgText = "    " & Lang("用户取消", "Cancelled")
        mRep.Info = "    " & Lang("用户取消", "User Cancelled.")
        Report()
    End Sub

    ''' <summary>
    ''' Sends a start message with ResAll 1 and zero progress. When info is given, it sends a second
    ''' message with the text time-stamped, then pauses 10 ms.
    ''' </summary>
    Private Sub ReportStart(ByVal progText As String, ByVal info As String)
        mRep.Oper = "Nornal"
        mRep.ResAll = 1
        mRep.Prog = 0
        mRep.ProgText = progText
        mRep.Color = gColor.colorNormal
        mRep.TipAll = ""
        mRep.Log = ""
        Report()
        If info <> "" Then
            mRep.Info = info & "   (" & Now.ToString() & ")"
            Report()
            Thread.Sleep(10)
        End If
    End Sub

    ''' <summary>
    ''' Starts a one-step operation with ResAll and Res(0) set to 128. Both texts set gives a normal
    ''' time-stamped line, only info gives an alarm-colored line, and neither clears Info.
    ''' </summary>
    Private Sub ReportOnceStart(Optional ByVal progText As String = "", Optional ByVal info As String = "")
        mRep.Oper = "Nornal"
        mRep.ResAll = 128
        mRep.Res(0) = 128
        mRep.Prog = 0
        If progText <> "" And info <> "" Then
            mRep.ProgText = progText
            mRep.Info = info & "   (" & Now.ToString() & ")"
            mRep.Color = gColor.colorNormal
        ElseIf info <> "" Then
            mRep.Info = "    " & info
            mRep.Color = gColor.colorAlarm
        Else
            mRep.Info = ""
        End If
        Report()
    End Sub

    ''' <summary>
    ''' Finishes a one-step operation at 100 percent. A non-empty info is sent in alarm color.
    ''' </summary>
    Private Sub ReportOnceEnd(Optional ByVal info As String = "")
        mRep.ResAll = 1
        mRep.Prog = 100
        If info <> "" Then
            mRep.Info = "    " & info
            mRep.Color = gColor.colorAlarm
        End If
        Report()
    End Sub

    ''' <summary>
    ''' Sends an informational line in alarm color and pauses 10 ms between messages.
    ''' </summary>
    Private Sub ReportAlarm(ByVal info As String)
        mRep.Info = "    " & info
        mRep.Color = gColor.colorAlarm
        Report()
        Thread.Sleep(10)
    End Sub

    ''' <summary>
    ''' Reports only when gcBasePath contains one fixed directory path. On any other installation
    ''' the message is dropped.
    ''' </summary>
    Friend Sub ReportAlarmSdk(ByVal info As String)
        If InStr(gcBasePath, "E:\UP848PRO\VB\BIN") > 0 Then
            ReportAlarm(info)
        End If
    End Sub

    ''' <summary>
    ''' Sends a line in error color without changing ResAll, so the operation continues.
    ''' </summary>
    Private Sub ReportCaution(ByVal info As String)
        mRep.Info = "    " & info
        mRep.Color = gColor.colorError
        Report()
    End Sub

    ''' <summary>
    ''' Appends mRep.Times in seconds to the message, so callers must set Times before calling. Uses
    ''' color code 6 and sets progress to 100.
    ''' </summary>
    Private Sub ReportSuccess(ByVal progtext As String, ByVal info As String)
        mRep.ResAll = 1
        mRep.Prog = 100
        mRep.ProgText = progtext
        mRep.Info = "    " & info & Lang(", 耗时 ", " Elapsed time ") & Format(mRep.Times, "#0.00") & "s."
        mRep.Color = 6
        mRep.TipAll = ""
        mRep.Log = ""
        Report()
    End Sub

    ''' <summary>
    ''' Sends the failure twice: first with ResAll set to resFail and the info copied to Log, then
    ''' with ResAll 255 to mark the end. Progress still at 0 is shown as 75.
    ''' </summary>
    Private Sub ReportError(ByVal progtext As String, ByVal info As String)
        mRep.ResAll = gRes.resFail
        If mRep.Prog = 0 Then mRep.Prog = 75
        mRep.ProgText = progtext
        mRep.Info = "    " & info & "   (" & Now.ToString() & ")"
        mRep.Color = gColor.colorError
        mRep.TipAll = ""
        mRep.Log = mRep.Info
        Report()
        mRep.ResAll = 255
        Report()
    End Sub

#End Region

#Region "零散文件"
    ''' <summary>
    ''' Finds the drive whose root matches savePath, compared without case, and passes back its free
    ''' space and the source file length. Returns False only when that free space is smaller than
    ''' the file length plus mMaxBlockSize.
    ''' </summary>
    Friend Function CheckDiskFreeSpace(ByVal openFile As String, ByRef openFileSize As Long, _
                                       ByVal savePath As String, ByRef savePathDriveSize As Long) As Boolean
        Try
            Dim drives As DriveInfo() = DriveInfo.GetDrives()
            Dim savePathDrive As String = UCase(Path.GetPathRoot(savePath))
            Dim openFileLen As Long = My.Computer.FileSystem.GetFileInfo(openFile).Length
            Dim i As Integer
            For i = 0 To drives.Length - 1
                If savePathDrive = UCase(drives(i).Name) Then
                    savePathDriveSize = drives(i).TotalFreeSpace
                    openFileSize = openFileLen
                    ' Example: a 100 MiB file needs at least 104 MiB free. With 103 MiB free the
                    ' result is False.
                    If savePathDriveSize < openFileLen + mMaxBlockSize Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next
            ' When no drive root matches, for example on a network path, the result is True and
            ' both ByRef sizes are left unchanged.
            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            ' Errors are reported as alarms but still return True, so a failed check never blocks
            ' the caller.
            Return True
        End Try
    End Function

    '创建所有(4个)缓冲区 
    Friend Function CreateBuffer() As Boolean
        ' Recreates the four buffers: buffer0 at 1 MiB and buffers 1 to 3 at 512 bytes. Each gets
        ' a zero-sum checksum line and a header-only .par file. Returns False on the first file
        ' that cannot be resized; buffers already recreated stay as they are.
        Dim mes As String = ""
        ' Holds four entries here, whereas CalcCheckSum and the loaders use five or six.
        mOpt.ChecksumValue = New String(3) {}
        Dim buffer As FileStream
        Dim FileName As String = ""
        Dim lenAll(mAreaName.Length - 1) As Long
        For i = 0 To 3
            If i = 0 Then
                lenAll(i) = &H100000
            Else
                lenAll(i) = &H200
            End If
            mOpt.ChecksumValue(i) = ""
            FileName = mOpt.BufferPath & "\buffer" & i.ToString() & ".buf"
            buffer = New FileStream(FileName, FileMode.OpenOrCreate, FileAccess.Write)
            Try
                ' Truncating to zero first means none of the old data survives when the file is
                ' extended to its new length.
                buffer.SetLength(0)
                buffer.SetLength(lenAll(i))
            Catch ex As Exception
                buffer.Flush()
                buffer.Close()
                ReportAlarm("Systerm error: " & ex.ToString())
                mes = "创建错误在缓冲区 " & mAreaName(i) & ". [EF101] " & vbCrLf & Lang("检测到当前磁盘空间不足！ " & vbCrLf & "请先确认磁盘空间大于 ", "There is insufficient space on the disk." & vbCrLf & "Please confirm the disk space is greater than ") & lenAll(i) & " Bytes.  "
                ReportError("创建错误", mes)
                Return False
            End Try
            buffer.Flush()
            buffer.Close()
            ' The checksum text is built for a sum of 0, in the format chosen by ChecksumAlgo,
            ' without reading the file back.
            mOpt.ChecksumValue(i) = HexCheckSum(i, 0)
            CreateNewPar(i)
        Next
        ' Clears ImageName and NoneBuffer so later steps see a plain buffer that was not loaded
        ' from an image.
        mOpt.ImageName = ""
        mOpt.NoneBuffer = False
        Return True
    End Function

    ''' <summary>
    ''' For applications whose name contains "EMMC_SD", fills the user area with FFh through
    ''' ClearBufferToFFh. Otherwise it recreates the default buffers through CreateBuffer.
    ''' </summary>
    Friend Function ClearBuffer() As Boolean
        mRep.Oper = "Nornal"
        If InStr(UCase(mOpt.AppName), "EMMC_SD") > 0 Then
            Return ClearBufferToFFh(&HFF)
        End If
        ReportAlarm(Lang("已经清空缓冲区(00H)……", "Cleared buffer to blank data(00h)..."))
        Return CreateBuffer()
    End Function

    ''' <summary>
    ''' Resizes all four buffers: buffer0 to the device's user-area size, buffer1 to 512 bytes,
    ''' buffers 2 and 3 to 1 MiB. Only buffer0 is then filled with eraseValue; each area is marked
    ''' selected; cancellation is checked after each area.
    ''' </summary>
    Friend Function ClearBufferToFFh(ByVal eraseValue As Byte) As Boolean
        mRep.Oper = "Nornal"
        ReportOnceStart(Lang("清空缓冲区", "Clearing"), Lang("清空缓冲区……", "Clear buffer for empty.") & "   (" & Now.ToString() & ")")
        mCancel = False
        Dim starttime As Single = My.Computer.Clock.TickCount

        Dim mes As String = ""
        Dim buffer As FileStream
        Dim sumValue As Long
        Dim i As Integer
        Dim lenAll(3) As Long
        For i = 0 To 3
            CreateNewPar(i)
            If i = 0 Then
                lenAll(i) = mDev.SizeNand(0)
            ElseIf i = 1 Then
                lenAll(i) = &H200
            Else
                lenAll(i) = &H100000
            End If
            buffer = New FileStream(mOpt.BufferPath & "\buffer" & i.ToString() & ".buf", FileMode.OpenOrCreate, FileAccess.Write)
            Try
                buffer.SetLength(0)
                buffer.SetLength(lenAll(i))
            Catch ex As Exception
                buffer.Flush()
                buffer.Close()
                ReportAlarm("Systerm error: " & ex.ToString())
                mes = "清空错误在缓冲区 " & mAreaName(i) & ". [EF102] " & vbCrLf & Lang("检测到当前磁盘空间不足！ " & vbCrLf & "请先确认磁盘空间大于 ", "There is insufficient space on the disk." & vbCrLf & "Please confirm the disk space is greater than ") & lenAll(i) & " Bytes.  "
                ReportError("清空错误", mes)
                Return False
            End Try
            ' Only area 0 is filled, and only for a non-zero erase value. The other buffers keep
            ' the contents they get from the resize.
            If i = 0 And eraseValue > 0 Then
                ' Fills from byte 0 to the last byte in 8 MiB writes. The sum it returns is not
                ' used here.
                FillArea(buffer, &H800000, lenAll(i), 0, lenAll(i) - 1, eraseValue, sumValue)
            End If
            buffer.Flush()
            buffer.Close()
            ' Every area is marked selected so a later save or checksum treats every area as
            ' holding data.
            mOpt.SelectArea(i) = True
            If mCancel Then
                ReportCancel()
                Return False
            End If
        Next
        mRep.Times = My.Computer.Clock.TickCount - starttime
        mRep.Times /= 1000
        ReportSuccess(Lang("清空完成", "Cleared"), Lang("已清空缓冲区为 " & Hex00(eraseValue) & "h", "Already cleared buffer to " & Hex00(eraseValue) & "h for all area."))
        Return True
    End Function

    ''' <summary>
    ''' Writes fillByte over [startAddr, endAddr] in blockSize pieces, updating progress against
    ''' bufferSize. Returns False as soon as cancellation is seen, leaving the range partly filled.
    ''' </summary>
    Private Function FillArea(ByVal fw As FileStream, ByVal blockSize As Integer, ByVal bufferSize As Long, ByVal startAddr As Long, _
                             ByVal endAddr As Long, ByVal fillByte As Integer, ByRef checkSum As Long) As Boolean
        Dim buf As Byte() = New Byte(blockSize - 1) {}
        Dim progValue As Integer
        Dim progValue0 As Integer
        For i As Integer = 0 To buf.Length - 1
            buf(i) = fillByte
        Next
        ' The sum is computed arithmetically rather than by reading back. Example: filling 0 to
        ' FFFFFh with FFh gives 1048576 × 255 = 267386880.
        checkSum = (endAddr - startAddr + 1) * fillByte
        For addr As Long = startAddr To endAddr Step blockSize
            If mCancel Then
                Return False
            End If
            ' Shortens only the final write, so it never goes past endAddr. blockSize is passed
            ' ByVal, so the caller's value is not changed.
            If addr + blockSize > endAddr Then
                blockSize = endAddr - addr + 1
            End If
            fw.Seek(addr, SeekOrigin.Begin)
            fw.Write(buf, 0, blockSize)
            ' Progress is measured against bufferSize, not the filled range, and Report runs only
            ' when the whole-percent value changes.
            progValue = CInt(addr * 100 / bufferSize)
            If progValue <> progValue0 Then
                progValue0 = progValue
                mRep.Prog = progValue
                Report()
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Dispatches on mOpenFileDataType. PartStack uses the partition-table loader and unlisted
    ''' types use the whole-file loader. PartTable runs nothing and so returns the Boolean default,
    ''' False.
    ''' </summary>
    Friend Function OpenFile() As Boolean
        Select Case mOpenFileDataType
            Case gFileDataType.PartTable
            Case gFileDataType.PartStack
                Return OpenFileEmmcPtMtk()
            Case Else
                Return OpenFileByBin()
        End Select
    End Function

    ''' <summary>
    ''' Reads bufferN.par and returns, per run, its buffer address, length and sum, plus the total
    ''' run length in areaSize. Returns False when the file is missing or has only its header line.
    ''' </summary>
    Private Function CalcPar(ByVal area As Integer, ByRef parAddr As Long(), ByRef parSize As Long(), _
                            ByRef parChecksum As Long(), ByRef areaSize As Long) As Boolean
        Dim parFileName As String = mOpt.BufferPath & "\buffer" & area.ToString() & ".par"
        If Not File.Exists(parFileName) Then
            Return False
        End If
        Dim ss As String() = File.ReadAllLines(parFileName)
        ' CreateNewPar writes just the header line. A buffer that was recreated and never loaded
        ' therefore returns False here, and SaveFile copies it whole.
        If ss.Length < 2 Then
            Return False
        End If

        ReDim parAddr(ss.Length - 2)
        ReDim parSize(ss.Length - 2)
        ReDim parChecksum(ss.Length - 2)
        areaSize = 0
        For i As Integer = 0 To ss.Length - 2
            ' Each run line holds five hex fields: address, packed or own address, address, length
            ' and sum. Only fields 0, 3 and 4 are read; the "&h" prefix makes CLng parse them as
            ' hex.
            Dim s As String() = Split(ss(i + 1), ",")
            parAddr(i) = CLng("&h" & s(0))
            parSize(i) = CLng("&h" & s(3))
            areaSize += parSize(i)
            parChecksum(i) = CLng("&h" & s(4))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes each selected area that has a target file name from its buffer to that file. The MD5
    ''' is optional, and a note .txt file is written beside FileName(0). Returns False on
    ''' cancellation, on an MD5 failure or on any exception.
    ''' </summary>
    Friend Function SaveFile(ByVal note As String) As Boolean
        Dim mes As String = ""
        ReportStart(Lang("保存文件", "Saving"), Lang("正在保存缓冲区为数据文件……", "Saving buffer to data file..."))

        If note = "" Then
            note = Lang("正在保存缓冲区为数据文件……", "Saving buffer to data file...")
        End If
        note &= vbCrLf
        mCancel = False
        Dim starttime As Single = My.Computer.Clock.TickCount
        Dim progValue As Integer
        Dim progValue0 As Integer
        Dim dirName As String = ""
        Dim i As Integer
        ' The note and the first alarm use the directory of the first selected area's file, even
        ' when that area is later skipped.
        For i = 0 To 3
            If mOpt.SelectArea(i) = True Then
                dirName = mOpt.FileName(i)
                Exit For
            End If
        Next
        If dirName <> "" Then dirName = Path.GetDirectoryName(dirName)
        ' A trailing backslash is ensured so the directory reads the same whether or not
        ' GetDirectoryName returned one.
        If Strings.Right(dirName, 1) <> "\" Then
            dirName &= "\"
        End If
        note &= Lang("文件目录: ", "Directory: ") & dirName & vbCrLf
        ReportAlarm(Lang("文件目录: ", "Directory: ") & dirName)

        Dim fr As FileStream = Nothing, fw As FileStream = Nothing
        Try
            Dim bufFile As String = ""
            Dim blockSize As Integer = mMaxBlockSize
            Dim addr, fileBufLen As Long
            Dim readBuffer As Byte() = New Byte(blockSize - 1) {}
            For i = 0 To 3
                If mOpt.SelectArea(i) Then
                    If mOpt.FileName(i) = "" Then
                        Continue For
                    End If
                    bufFile = mOpt.BufferPath & "\buffer" & i.ToString() & ".buf"
                    ' An empty buffer file is skipped with an alarm, and its area is deselected so
                    ' the final list of saved areas leaves it out.
                    fileBufLen = My.Computer.FileSystem.GetFileInfo(bufFile).Length
                    If fileBufLen = 0 Then
                        ReportAlarm("缓冲区 " & mAreaName(i) & " 没有数据, 忽略保存")
                        mOpt.SelectArea(i) = False
                        Continue For
                    End If
                    fr = New FileStream(bufFile, FileMode.Open, FileAccess.Read)
                    mRep.Info = Lang("保存 " & mAreaName(i) & "为文件: ", mAreaName(i) & " to File: ") & Path.GetFileName(mOpt.FileName(i)) & "..."
                    note &= mAreaName(i) & " File: " & Path.GetFileName(mOpt.FileName(i)) & ", "
                    ReportAlarm(mRep.Info)
                    fw = New FileStream(mOpt.FileName(i), FileMode.OpenOrCreate, FileAccess.Write)
                    ' Truncating the target first means a shorter result does not keep stale bytes
                    ' from an earlier, longer file.
                    fw.SetLength(0)
                    Dim parAddr As Long() = New Long(0) {}
                    Dim parSize As Long() = New Long(0) {}
                    Dim parChecksum As Long() = New Long(0) {}
                    Dim isParExist As Boolean
                    Dim areaSize As Long
                    ' When the .par file lists runs, only those runs are copied.
                    isParExist = CalcPar(i, parAddr, parSize, parChecksum, areaSize)
                    If isParExist Then
                        For ii As Integer = 0 To parAddr.Length - 1
                            If mCancel Then
                                fr.Close()
                                fw.SetLength(0)
                                fw.Close()
                                File.Delete(mOpt.FileName(i))
                                ReportCancel()
                                Return False
                            End If
                            ' Each run is copied to the same offset in the output. Regions the
                            ' .par does not list are never written, so the output ends where the
                            ' highest listed run ends.
                            fr.Seek(parAddr(ii), SeekOrigin.Begin)
                            readBuffer = New Byte(parSize(ii) - 1) {}
                            fr.Read(readBuffer, 0, parSize(ii))
                            fw.Seek(parAddr(ii), SeekOrigin.Begin)
                            fw.Write(readBuffer, 0, parSize(ii))
                            ' Progress is the run's address divided by the total run length, not
                            ' by the buffer size, so it can pass 100 and be clamped in Report.
                            progValue = CInt(parAddr(ii) * 100 / areaSize)
                            If progValue0 <> progValue Then
                                progValue0 = progValue
                                mRep.Prog = progValue
                                Report()
                            End If
                        Next
                    Else
                        ' Without run data, the whole buffer is copied in 4 MiB blocks.
                        readBuffer = New Byte(blockSize - 1) {}
                        For addr = 0 To fileBufLen - 1 Step blockSize
                            ' The last block is shortened to the bytes left and given a buffer of
                            ' exactly that size.
                            If addr + blockSize >= fileBufLen Then
                                blockSize = fileBufLen - addr
                                readBuffer = New Byte(blockSize - 1) {}
                            End If
                            If mCancel Then
                                fr.Close()
                                fw.SetLength(0)
                                fw.Close()
                                File.Delete(mOpt.FileName(i))
                                ReportCancel()
                                Return False
                            End If
                            fr.Seek(addr, SeekOrigin.Begin)
                            fr.Read(readBuffer, 0, blockSize)
                            fw.Seek(addr, SeekOrigin.Begin)
                            fw.Write(readBuffer, 0, blockSize)
                            progValue = CInt(addr * 100 / fileBufLen)
                            If progValue0 <> progValue Then
                                progValue0 = progValue
                                mRep.Prog = progValue
                                Report()
                            End If
                        Next
                    End If
                    fr.Close()
                    fw.Close()

                    ' With MD5 enabled, a hash failure aborts the whole save after the file has
                    ' already been written. Without it, the note records "None-Calc".
                    Dim md5 As String = ""
                    If mIsCalcFileMd5 Then
                        If Not ReportCalcFileMd5(mOpt.FileName(i), md5) Then
                            ReportError(Lang("保存文件错误", "Save file error"), Lang("保存缓冲区数据到文件时操作失败！", "Save file error.") & "  " & i.ToString())
                            Return False
                        End If
                    Else
                        md5 = "None-Calc"
                    End If
                    note &= "MD5: " & md5 & vbCrLf
                End If
            Next

            ' The note goes next to FileName(0) with the same base name and a .txt extension,
            ' ending with a timestamp and "||EOF". It is written only when FileName(0) is set.
            If mOpt.FileName(0) <> "" Then
                Dim fileNote As String = Path.GetDirectoryName(mOpt.FileName(0)) + "\" + Path.GetFileNameWithoutExtension(mOpt.FileName(0)) + ".txt"
                note &= Now.ToString() & " ||EOF"
                My.Computer.FileSystem.WriteAllText(fileNote, note, False)
            End If

            mRep.Prog = 100
            Report()
            Dim savedAreas As String = ""
            For i = 0 To 3
                If mOpt.SelectArea(i) Then
                    savedAreas &= mAreaName(i) & ", "
                End If
            Next
            ' With no area still selected, savedAreas is empty and Left gets -2, which throws. The
            ' Catch then reports a save error.
            ReportAlarm(Lang("已保存缓冲区: ", "Saved buffer: ") & Left(savedAreas, savedAreas.Length - 2))
            If Not mIsCalcFileMd5 Then
                ReportAlarm(Lang("用户选择不计算文件 MD5", "User chooses not to Calculating file MD5."))
            End If
            mRep.Times = My.Computer.Clock.TickCount - starttime
            mRep.Times /= 1000
            ReportSuccess(Lang("保存文件成功", "Saved"), Lang("保存缓冲区到文件成功", "Save buffer success."))
            Return True
        Catch ex As Exception
            ' Streams still open when the exception struck are closed before the failure is
            ' reported.
            If fr IsNot Nothing Then fr.Close()
            If fw IsNot Nothing Then fw.Close()
            ReportAlarm("Systerm error: " & ex.ToString())
            ReportError(Lang("保存文件错误", "Save file error"), Lang("保存缓冲区数据到文件时发生错误！", "Save file error."))
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Tries the part-version decode with 512-byte records and then with 32-byte records, returning
    ''' the first success. The ByRef outputs are cleared first, so a double failure leaves whatever
    ''' the second attempt wrote.
    ''' </summary>
    Friend Function DecodePartVer(ByRef ver As Integer, ByRef partVersion As Integer, ByRef info As String) As Boolean
        ver = 0
        partVersion = 0
        info = ""
        clsImg.RecordSize = 512
        If clsImg.DecodePartVer(ver, partVersion, info) Then
            Return True
        End If
        clsImg.RecordSize = 32
        Return clsImg.DecodePartVer(ver, partVersion, info)
    End Function

    ''' <summary>
    ''' Recognizes an image file by fixed bytes in its first 1 KiB, decodes its version and info
    ''' block through clsImg, and copies the header fields out. The four area sizes come from part
    ''' strings 20h to 23h. The stream is closed on every return path.
    ''' </summary>
    Friend Function GetImageInfo(ByVal fn As String, ByRef ver As Integer, ByRef partimageproject As Integer, ByRef types As String, _
                                 ByRef manu As String, ByRef device As String, ByRef sizeall As Long, ByRef blocksize As Integer, _
                                 ByRef sizeArea As Long(), ByRef area As Boolean(), ByRef Note As String) As Boolean
        Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim buf As Byte() = New Byte(1023) {}
        fs.Seek(0, SeekOrigin.Begin)
        fs.Read(buf, 0, buf.Length)
        ' Checks seven fixed header bytes at offsets 0, 1, 18h, 19h and 200h to 202h. Any mismatch
        ' rejects the file before clsImg sees it.
        If buf(&H0) <> &H0 Or buf(&H1) <> &H1 Or buf(&H18) <> &H3 Or buf(&H19) <> &H0 Or buf(&H200) <> &H2 Or buf(&H201) <> &H0 Or buf(&H202) <> &H1 Then
            fs.Close()
            Return False
        End If
        ' clsImg reads through this stream, so it must be assigned before DecodePartInit and the
        ' version decode.
        clsImg.ImgFs = fs
        Dim partversion As Integer
        clsImg.DecodePartInit()
        Dim info As String = ""
        If Not DecodePartVer(ver, partversion, info) Then
            Note = Lang("格式错误(EDP01)! 请打开有效文件.", " format error. Please open a valid format file.") & vbCrLf & "(" & ver.ToString & ", " & partversion.ToString & ", " & info & ")"
            fs.Close()
            Return False
        End If

        clsImg.ImgAddress = 0
        If Not clsImg.GetImageInfo() Then
            fs.Close()
            Return False
        End If
        ver = clsImg.Ver
        partimageproject = clsImg.PartImageProject
        types = clsImg.Types
        manu = clsImg.Manu
        device = clsImg.Device
        sizeall = clsImg.SizeAll
        blocksize = clsImg.BlockSize
        Note = clsImg.Note
        ' Both arrays get five slots; only 0 to 3 are set. An area whose size string cannot be
        ' decoded keeps size 0, and every area flag is set True.
        ReDim sizeArea(4)
        Dim aLen As String = ""
        For i As Integer = 0 To 3
            clsImg.ImgAddress = 0
            ' ImgAddress is reset before each lookup. Each size string is parsed as hex, so a
            ' string "100000" gives 1048576 bytes.
            If clsImg.DecodePartString(&H20 + i, aLen) Then
                sizeArea(i) = CLng("&h" & aLen)
            End If
        Next
        ReDim area(4)
        For i = 0 To 3
            area(i) = True
        Next
        fs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Formats an area's sum as its name padded to 8 characters, a colon, and the hex value.
    ''' CHECKSUM32 keeps 8 digits, cutting off higher ones; any other algorithm gives 16 digits
    ''' split into two groups of 8.
    ''' </summary>
    Private Function HexCheckSum(ByVal area As Integer, ByVal sum As Long) As String

        Dim areaName As String = mAreaName(area)
        For i As Integer = 0 To 7 - areaName.Length
            areaName &= " "
        Next
        Dim rtv As String = Hex(sum)
        ' Example: sum 1234h prints "00001234" under CHECKSUM32 and "00000000 00001234" otherwise.
        ' A sum of 1_0000_0001h under CHECKSUM32 keeps only "00000001".
        If UCase(mOpt.ChecksumAlgo) = "CHECKSUM32" Then
            If rtv.Length < 8 Then
                For i As Integer = 0 To 7 - rtv.Length
                    rtv = "0" & rtv
                Next
            Else
                rtv = Right(rtv, 8)
            End If
        Else
            For i As Integer = 0 To 15 - rtv.Length
                rtv = "0" & rtv
            Next
            rtv = Mid(rtv, 1, 8) & " " & Mid(rtv, 9, 8)
        End If

        Return areaName & ": " & rtv
    End Function

    ''' <summary>
    ''' Same operation as CalcCheckSum, under a second name.
    ''' </summary>
    Friend Function CalcBufferCheckSum() As Boolean
        Return CalcCheckSum()
    End Function

    ''' <summary>
    ''' Clears five checksum slots and dispatches on ChecksumAlgo. Unknown names fall back to the
    ''' byte sum. Afterwards it sends a report with Oper "RefreshDeviceInfo" so the receiver updates
    ''' its device display.
    ''' </summary>
    Friend Function CalcCheckSum() As Boolean
        Try
            mOpt.ChecksumValue = New String(4) {}
            For i As Integer = 0 To 4
                mOpt.ChecksumValue(i) = ""
            Next
            ' This comparison is exact and case-sensitive, unlike the Select below, and this path
            ' returns before the RefreshDeviceInfo report.
            If mOpt.ChecksumAlgo = "CHKSUM-PROS" Then
                Return CalcChksumProsUpm(True)
            End If
            Dim ret As Boolean
            Select Case UCase(mOpt.ChecksumAlgo)
                Case "CHECKSUM32", "CHECKSUM64"
                    ret = CalcCheckSum3264()
                Case "MD5"
                    ret = CalcMd5()
                Case "SHA-1"
                    ret = CalcSHA1()
                Case Else
                    ret = CalcCheckSum3264()
            End Select
            mRep.Oper = "RefreshDeviceInfo"
            Report()
            Return ret
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sums every byte of each buffer in blocks, records non-zero blocks as .par run lines, and
    ''' stores each area's checksum text and the formatted total. Returns False on cancellation or
    ''' on an exception.
    ''' </summary>
    Private Function CalcCheckSum3264() As Boolean
        Dim readBuffer As Byte() = New Byte() {}
        ReportStart(Lang("计算校验码", "Calcing"), Lang("正在计算校验码 ", "Calc buffer checksum ") & "(" & mOpt.ChecksumAlgo & ")...")
        mCancel = False
        Dim starttime As Integer = My.Computer.Clock.TickCount
        Dim progValue, progValue0 As Integer

        Dim i, AreaSizeAll As Integer
        Dim blockAddr, blockAddrEnd As Long
        Dim blockchkSum As Long
        Dim areaSum As Long
        Dim addr As Long
        Dim sumAll As Long = 0

        ' Every .par file is reset first, so only blocks found in this pass appear in the runs.
        For i = 0 To 3
            CreateNewPar(i)
        Next
        ' Normally areas 0 to 3 are summed; for "EMMC_SD" applications only area 0.
        AreaSizeAll = 3
        If InStr(UCase(mOpt.AppName), "EMMC_SD") > 0 Then
            AreaSizeAll = 0
        End If
        ' Restores five entries if a CHKSUM-PROS run left six, so the indexes used below exist.
        If mOpt.ChecksumValue.Length <> 5 Then
            ReDim mOpt.ChecksumValue(4)
            For i = 0 To 4
                mOpt.ChecksumValue(i) = ""
            Next
        End If
        '计算buffer0
        Dim bufFile As String = gcBasePath & "\BUF\buffer0.buf"
        ' buffer0 is opened from gcBasePath\BUF before the loop; the other buffers are opened
        ' inside the loop.
        Dim fs As New FileStream(bufFile, FileMode.Open, FileAccess.Read)
        Dim fileBufLen As Long = fs.Length
        Dim cs0(0) As String
        Dim cs0Num As Integer = 0
        Try
            For i = 0 To AreaSizeAll
                cs0Num = 0
                ReDim cs0(0)
                areaSum = 0
                blockAddr = 0

                If i > 0 Then
                    bufFile = gcBasePath & "\BUF\buffer" & i & ".buf"
                    ' A missing buffer file counts as a zero sum. It still gets a checksum line
                    ' and a header-only .par file.
                    If Not File.Exists(bufFile) Then
                        mOpt.ChecksumValue(i) = HexCheckSum(i, areaSum)
                        sumAll += areaSum
                        cs0(0) = mDev.Manu & "," & mDev.Device & ",CalcChecksum,0," & Hex(areaSum)
                        File.WriteAllLines(mOpt.BufferPath + "\buffer" & i.ToString() & ".par", cs0)
                        SaveLogNormal(String.Join(vbCrLf, cs0))
                        mRep.Prog = 100
                        Continue For
                    End If

                    fs = New FileStream(bufFile, FileMode.Open, FileAccess.Read)
                    fileBufLen = fs.Length
                End If

                Dim blockSize As Integer = mMaxBlockSize
                ' Partition-table data is summed in 1 MiB blocks, so its run lines are at most 1
                ' MiB long.
                If mOpenFileDataType = gFileDataType.PartStack Then
                    blockSize = &H100000
                End If
                Dim buf As Byte() = New Byte(blockSize - 1) {}
                For addr = 0 To fileBufLen - 1 Step blockSize
                    fs.Seek(addr, SeekOrigin.Begin)
                    ' Only the final read is shortened; buf keeps its full size.
                    If addr + blockSize > fileBufLen Then
                        blockSize = fileBufLen - addr
                    End If
                    fs.Read(buf, 0, blockSize)
                    blockchkSum = 0
                    For bytei As Integer = 0 To blockSize - 1
                        blockchkSum += buf(bytei)
                    Next
                    areaSum += blockchkSum
                    ' blockAddr grows by each block's length in step with addr, so the second
                    ' field equals the block's own address for area 0, as it does for the other
                    ' areas.
                    If i = 0 Then
                        blockAddrEnd = blockAddr
                    Else
                        blockAddrEnd = addr
                    End If
                    blockAddr += blockSize
                    ' All-zero blocks are left out of the .par, so SaveFile does not write them.
                    If blockchkSum > 0 Then
                        cs0Num += 1
                        ReDim Preserve cs0(cs0Num)
                        cs0(cs0Num) = Hex(addr) & "," & Hex(blockAddrEnd) & "," & Hex(addr) & "," & Hex(blockSize) & "," & Hex(blockchkSum)
                    End If

                    progValue = CInt((addr * 100) / fileBufLen)
                    If progValue <> progValue0 Then
                        progValue0 = progValue
                        mRep.Prog = progValue
                        Report()
                    End If

                    If mCancel Then
                        fs.Close()
                        ReportCancel()
                        Return False
                    End If

                Next
                fs.Close()
                ' The area's size becomes the buffer file's length, which callers read as the
                ' loaded data size.
                mOpt.SelectAreaSize(i) = fileBufLen
                mOpt.ChecksumValue(i) = HexCheckSum(i, areaSum)
                sumAll += areaSum
                ' The header line carries device manufacturer, device name, the tag CalcChecksum,
                ' a zero and the area sum. CalcPar skips this line.
                cs0(0) = mDev.Manu & "," & mDev.Device & ",CalcChecksum,0," & Hex(areaSum)
                File.WriteAllLines(mOpt.BufferPath + "\buffer" & i.ToString() & ".par", cs0)
                SaveLogNormal(String.Join(vbCrLf, cs0))

                mRep.Prog = 100
                ReportAlarm("    " & mOpt.ChecksumValue(i))
            Next i

            ' The total sums the areas' raw byte sums, then applies the same 8- or 16-digit
            ' format.
            mOpt.ChecksumTotal = "CHECKSUM: " & HexCheckSum(sumAll)
            ReportAlarm("    " & mOpt.ChecksumTotal)
            mRep.Times = CSng((My.Computer.Clock.TickCount - starttime) / 1000)
            ReportSuccess("计算成功", "计算缓冲区校验码成功")
            Return True
        Catch ex As Exception
            If fs IsNot Nothing Then fs.Close()
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same hex formatting as the area overload, without the name prefix. Used for totals and
    ''' per-file sums.
    ''' </summary>
    Private Function HexCheckSum(ByVal sum As Long) As String
        Dim rtv As String = Hex(sum)
        If UCase(mOpt.ChecksumAlgo) = "CHECKSUM32" Then
            If rtv.Length < 8 Then
                For i As Integer = 0 To 7 - rtv.Length
                    rtv = "0" & rtv
                Next
            Else
                rtv = Right(rtv, 8)
            End If
        Else
            For i As Integer = 0 To 15 - rtv.Length
                rtv = "0" & rtv
            Next
            rtv = Mid(rtv, 1, 8) & " " & Mid(rtv, 9, 8)
        End If

        Return rtv
    End Function

    ''' <summary>
    ''' Splits each of the four checksum texts at ": " and adds the part after it, as CLng reads it,
    ''' to the total. Entries without exactly one separator are ignored.
    ''' </summary>
    Private Function CalcEmmcTotalChecksum(ByVal Opt As UP2013Module.ModuleDLL.gOptionStructure) As String
        Dim calcAll As Long = 0
        Dim ss As String()

        For i As Integer = 0 To 3
            ss = Split(Opt.ChecksumValue(i), ": ")
            If ss.Length = 2 Then
                calcAll += CLng(ss(1))
            End If
        Next

        Return "CHECKSUM: " & HexCheckSum(calcAll)
    End Function


    ''' <summary>
    ''' Computes a SHA-1 of each existing buffer file and stores it as area name plus 40 uppercase
    ''' hex digits. Missing buffers are skipped, leaving their earlier entry, and timing restarts
    ''' for each area.
    ''' </summary>
    Private Function CalcSHA1() As Boolean
        mCancel = False
        ReportOnceStart("计算校验码", "正在计算校验码 ……")
        Dim starttime As Single = My.Computer.Clock.TickCount
        For i As Integer = 0 To 3
            starttime = My.Computer.Clock.TickCount
            Dim fn As String = mOpt.BufferPath + "\buffer" & i.ToString() & ".buf"
            If Not File.Exists(fn) Then
                Continue For
            End If
            Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
            Dim sha1 As New SHA1CryptoServiceProvider()
            Dim value As Byte() = sha1.ComputeHash(fs)
            fs.Close()
            fs = Nothing
            Dim hexByte, hexText As String
            hexText = ""
            ' ToString("X") drops leading zeros, so single digits are padded to keep two
            ' characters per byte.
            For j As Integer = 0 To value.Length - 1
                hexByte = value(j).ToString("X")
                If hexByte.Length = 1 Then
                    hexByte = "0" & hexByte
                End If
                hexText &= hexByte
            Next
            mOpt.ChecksumValue(i) = mAreaName(i) & ": " & hexText
            mRep.Times = (My.Computer.Clock.TickCount - starttime) / 1000
            ReportSuccess("计算完成", "计算校验完成 " & mAreaName(i) & ", 校验码(" & mOpt.ChecksumAlgo & "):  " & hexText)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same per-area flow as CalcSHA1 with MD5, giving 32 hex digits per area, and it closes with
    ''' ReportOnceEnd.
    ''' </summary>
    Private Function CalcMd5() As Boolean
        mCancel = False
        ReportOnceStart("计算校验码", "正在计算校验码 ……")
        Dim starttime As Single = My.Computer.Clock.TickCount
        For i As Integer = 0 To 3
            starttime = My.Computer.Clock.TickCount
            Dim fn As String = mOpt.BufferPath + "\buffer" & i.ToString() & ".buf"
            If Not File.Exists(fn) Then
                Continue For
            End If
            Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
            Dim md5 As New MD5CryptoServiceProvider()
            Dim value As Byte() = md5.ComputeHash(fs)
            fs.Close()
            fs = Nothing
            Dim hexByte, hexText As String
            hexText = ""
            For j As Integer = 0 To value.Length - 1
                hexByte = value(j).ToString("X")
                If hexByte.Length = 1 Then
                    hexByte = "0" & hexByte
                End If
                hexText &= hexByte
            Next
            mOpt.ChecksumValue(i) = mAreaName(i) & ": " & hexText
            mRep.Times = (My.Computer.Clock.TickCount - starttime) / 1000
            ReportSuccess("计算完成", "计算校验完成 " & mAreaName(i) & ", 校验码(" & mOpt.ChecksumAlgo & "):  " & hexText)
        Next
        ReportOnceEnd()
        Return True
    End Function

#End Region

#Region "打开文件"
    ''' <summary>
    ''' Loads each selected area's file into its buffer with a rounded and capped length. Blocks are
    ''' classified as zero, all-FFh or mixed and grouped into runs, and each non-zero run becomes a
    ''' line in the area's .par file. Then checksums are set, the optional MD5 is computed and the
    ''' totals are reported.
    ''' </summary>
    Friend Function OpenFileByBin() As Boolean
        ReportStart("打开文件", "正在打开文件导入数据到缓冲区....")
        mCancel = False
        Dim starttime As Integer = My.Computer.Clock.TickCount

        Dim mes As String = ""
        Dim progValue, progValue0 As Integer
        Dim fileName As String = ""
        Dim i As Integer
        ' The first selected area with an existing file supplies the directory shown in the "Load
        ' from" line.
        For i = 0 To 3
            If mOpt.SelectArea(i) And File.Exists(mOpt.FileName(i)) Then
                fileName = mOpt.FileName(i)
                Exit For
            End If
        Next

        ReportAlarm(Lang("从目录导入: ", "Load from: ") & If(fileName = "", "", Path.GetDirectoryName(fileName)))
        Dim BcsChange As Boolean = False
        mOpt.ProjectName = ""
        mOpt.ImageName = ""
        mOpt.ChecksumValue = New String(4) {}
        ' Par files and checksum texts are reset for all four areas before any buffer is touched.
        For i = 0 To 3
            CreateNewPar(i)
            mOpt.ChecksumValue(i) = HexCheckSum(i, 0)
        Next

        Dim fileLen, sumValue, areaSum, sumAreaNew As Long
        Dim sumAll As Long = 0
        Dim fr As FileStream = Nothing, fw As FileStream = Nothing
        Try
            Dim blockSize As Integer
            Dim maxBlockLen As Integer
            Dim runLen As Long
            Dim ReadBuffer() As Byte
            Dim BufferNew() As Byte
            Dim addr, addrTotal As Long

            Dim blockAddr, blockAddrEnd, blockLen As Long
            Const area As Integer = 1
            Const sectorLen As Integer = 512
            Dim blockType As Integer
            Dim runSum As Long
            Dim runType As Integer
            Dim parLines As String()
            Dim fillValue As Byte = 0
            Dim AreaNum As Integer = 3

            '打开所有(4个)缓冲区
            If InStr(UCase(mOpt.AppName), "EMMC_SD") > 0 Then
                ' For "EMMC_SD" applications only area 0 is loaded.
                AreaNum = 0
                fillValue = &HFF
            End If
            Dim j As Integer = AreaNum
            For i = 0 To j
                ' Each buffer starts at a fixed size, 512 bytes for area 1 and 1 MiB otherwise,
                ' before any data is written.
                fw = New FileStream(mOpt.BufferPath & "\buffer" & i.ToString() & ".buf", FileMode.OpenOrCreate, FileAccess.Write)
                fw.SetLength(0)

                If i = area Then
                    fw.SetLength(sectorLen)
                Else
                    fw.SetLength(&H100000)
                End If
                fw.Flush()
                ' An unselected area and a selected area with no file both keep the reset buffer.
                ' Only the second is reported in error color.
                If mOpt.SelectArea(i) = False Then
                    ReportAlarm("    " & mOpt.ChecksumValue(i) & ", 没有选择区域, 或者没有打开文件, 缓冲区清空为00H")
                    fw.Close()
                    Continue For
                ElseIf File.Exists(mOpt.FileName(i)) = False Then
                    ReportCaution("    " & mOpt.ChecksumValue(i) & ", 已经选择区域, 但没有打开文件, 缓冲区清空为00H")
                    fw.Close()
                    Continue For
                End If
                fr = New FileStream(mOpt.FileName(i), FileMode.Open, FileAccess.Read, FileShare.Read, &H100000)
                fileLen = fr.Length
                ' Area 1 is one 512-byte sector; longer files are read only up to 512 bytes.
                If i = area Then
                    blockSize = sectorLen
                    blockLen = blockSize
                    If fileLen > blockSize Then
                        fileLen = blockSize
                    End If
                Else
                    ' The block size is 1 MiB for files over 1 MiB and 128 KiB otherwise. The
                    ' length is then rounded up to whole blocks, sectors and 128 KiB. Example: a
                    ' 30000h-byte file uses 20000h blocks and a length of 40000h.
                    If fileLen > &H100000 Then
                        blockSize = &H100000
                    Else
                        blockSize = &H20000
                    End If
                    If fileLen Mod blockSize > 0 Then
                        blockLen = (fileLen \ blockSize + 1) * blockSize
                    Else
                        blockLen = fileLen
                    End If
                    If blockLen Mod sectorLen > 0 Then
                        blockLen = (blockLen \ sectorLen + 1) * sectorLen
                    End If
                    If blockLen Mod &H20000 > 0 Then
                        blockLen = (blockLen \ &H20000 + 1) * &H20000
                    End If

                    ' Area 0 is capped to the device's user-area size unless the manufacturer is
                    ' "EMMC". Areas 2 and 3 are capped at 1E00000h bytes.
                    If i = 0 Then '用户区
                        If UCase(mDev.Manu) <> "EMMC" And blockLen > mDev.SizeNand(0) Then
                            blockLen = mDev.SizeNand(0)
                        End If
                    Else
                        If blockLen > &H1E00000 Then
                            blockLen = &H1E00000
                        End If
                    End If
                End If
                ' A run is closed once it reaches 4 MiB even if the block type stays the same,
                ' which bounds each .par line's length.
                maxBlockLen = mMaxBlockSize

                ReDim ReadBuffer(blockSize - 1)
                ReDim BufferNew(blockSize - 1)
                For bytei As Integer = 0 To blockSize - 1
                    BufferNew(bytei) = fillValue
                Next

                addrTotal = 0
                blockAddrEnd = 0
                blockAddr = 0
                runLen = 0
                runSum = 0
                sumAreaNew = 0
                areaSum = 0
                runType = 2
                ReDim parLines(0)
                Dim parLineNum As Integer = 0
                ' blockLen can exceed the file length, so the final block may read fewer bytes
                ' than blockSize.
                For addr = 0 To blockLen - 1 Step blockSize
                    ' From the block that reaches the end of the file, a fresh zeroed array is
                    ' used so bytes past the end count as zero in the sum.
                    If addr + blockSize >= fileLen Then
                        ReadBuffer = New Byte(blockSize - 1) {}
                        fr.Seek(addr, SeekOrigin.Begin)
                        '读文件内容来填充缓冲区
                        fr.Read(ReadBuffer, 0, fileLen - addr)
                    Else
                        fr.Seek(addr, SeekOrigin.Begin)
                        fr.Read(ReadBuffer, 0, blockSize)
                    End If
                    sumValue = 0
                    For bytei As Integer = 0 To blockSize - 1
                        sumValue += ReadBuffer(bytei)
                    Next
                    areaSum += sumValue
                    ' A block's sum equals blockSize × 255 only when every byte is FFh, because no
                    ' byte can exceed 255.
                    If sumValue = 0 Then  '块内容全为零
                        blockType = 0
                    ElseIf sumValue = blockSize * 255 Then
                        blockType = 255
                    Else
                        blockType = 1
                    End If
                    ' runType 2 means no run is open yet, so the first block opens a run of its
                    ' own type.
                    If runType = 2 Then '初始化第一个block
                        addrTotal = 0
                        blockAddrEnd = 0
                        blockAddr = 0
                        runLen = 0
                        runSum = 0
                        runType = blockType
                        sumAreaNew = 0
                    End If
                    ' A type change or a full run closes the run; only runs with a non-zero sum
                    ' get a .par line. Example, 1 MiB blocks of data, data, zero, data: the lines
                    ' are "0,0,0,200000,sum" and "300000,200000,300000,100000,sum".
                    If blockType <> runType Or runLen >= maxBlockLen Then
                        If runSum > 0 Then '创建新Par文件行
                            ' For area 0 the second field is the packed offset, the total length
                            ' of runs written so far. For other areas it is the run's own address.
                            If i = 0 Then
                                blockAddrEnd = sumAreaNew
                            Else
                                blockAddrEnd = blockAddr
                            End If
                            sumAreaNew += runLen
                            parLineNum += 1
                            ReDim Preserve parLines(parLineNum)
                            parLines(parLineNum) = Hex(addrTotal) & "," & Hex(blockAddrEnd) & "," & Hex(blockAddr) & "," & Hex(runLen) & "," & Hex(runSum)
                        End If
                        runLen = 0  '下一个block的载入缓冲区的字节数为0
                        addrTotal = addr
                        blockAddr = addr
                        runSum = 0
                        runType = blockType
                    End If
                    runLen += blockSize
                    runSum += sumValue
                    If Not BcsChange Or i = area Then
                        fw.Seek(addr, SeekOrigin.Begin)
                        If i = area Then
                            fw.Write(ReadBuffer, 0, blockSize)
                        ElseIf sumValue = 0 Then
                            fw.Write(ReadBuffer, 0, 512)
                        Else
                            fw.Write(ReadBuffer, 0, blockSize)
                        End If
                    End If
                    progValue = CInt((addr * 100) / blockLen)
                    If progValue <> progValue0 Then
                        progValue0 = progValue
                        mRep.Prog = progValue
                        Report()
                    End If
                    ' On cancellation the current buffer is left partly written and its .par file
                    ' keeps only its header.
                    If mCancel Then
                        fw.Flush()
                        fw.Close()
                        fr.Close()
                        ReportCancel()
                        Return False
                    End If
                Next

                fw.Flush()
                fw.Close()
                fr.Close()
                ' The run still open when the loop ends is flushed as the last line if it holds
                ' any non-zero bytes.
                If runLen > 0 AndAlso runSum > 0 Then  '创建新Par文件行
                    If i = 0 Then
                        blockAddrEnd = sumAreaNew
                    Else
                        blockAddrEnd = blockAddr
                    End If
                    sumAreaNew += runLen
                    parLineNum += 1
                    ReDim Preserve parLines(parLineNum)
                    parLines(parLineNum) = Hex(addrTotal) & "," & Hex(blockAddrEnd) & "," & Hex(blockAddr) & "," & Hex(runLen) & "," & Hex(runSum)
                End If

                ' The area's reported size is the rounded and capped length, not the source file
                ' length.
                mOpt.SelectAreaSize(i) = blockLen

                mOpt.ChecksumValue(i) = HexCheckSum(i, areaSum)
                sumAll += areaSum
                ' Header line with tag OpenFile and the area's total sum, in the same layout
                ' CalcCheckSum3264 writes.
                parLines(0) = mDev.Manu & "," & mDev.Device & ",OpenFile,0," & Hex(areaSum)
                File.WriteAllLines(mOpt.BufferPath + "\buffer" & i.ToString() & ".par", parLines)
                SaveLogNormal(String.Join(vbCrLf, parLines))
                mRep.Info = "已导入 " & mAreaName(i) & ", 文件名: " & mOpt.FileName(i) & ", 大小: " & blockLen & " Bytes(0x" & Hex(blockLen) & ")"
                ReportAlarm(mRep.Info)
                If mIsCalcFileMd5 Then
                    Dim md5 As String = ""
                    ' The MD5 start message is shown only for source files over 2 GiB.
                    If Not ReportCalcFileMd5(mOpt.FileName(i), md5, fileLen > 2147483648L) Then
                        ReportError(Lang("打开错误", "Open error"), Lang("打开文件导入数据到缓冲区操作失败！", "Load file error."))
                        Return False
                    End If
                End If
            Next i

            ' Per-area and total sums are printed only when the sum algorithm is in use.
            If UCase(mOpt.ChecksumAlgo) = "CHECKSUM32" Or UCase(mOpt.ChecksumAlgo) = "CHECKSUM64" Then
                ReportAlarm("缓冲区校验码(" & mOpt.ChecksumAlgo & "): ")
                For i = 0 To AreaNum
                    ReportAlarm("    " & mOpt.ChecksumValue(i))
                Next
                mOpt.ChecksumTotal = "CHECKSUM: " + HexCheckSum(sumAll)
                ReportAlarm("    " & mOpt.ChecksumTotal)
            End If
            If Not mIsCalcFileMd5 Then
                ReportAlarm(Lang("用户选择不计算文件 MD5", "User chooses not to Calculating file MD5."))
            End If
            mOpt.ProjectName = ""
            mOpt.ImageName = ""
            mOpt.NoneBuffer = BcsChange
            mRep.Times = CSng((My.Computer.Clock.TickCount - starttime) / 1000)
            If BcsChange Then
                ReportSuccess("打开文件成功", "打开文件成功, 没有选择【导入到缓冲区】, 请确保当前文件不被修改或移除")
            Else
                ReportSuccess("打开文件成功", "打开文件成功, 文件数据已导入到缓冲区")
            End If
            Return True
        Catch ex As Exception
            If fr IsNot Nothing Then fr.Close()
            If fw IsNot Nothing Then fw.Close()
            ReportAlarm("Systerm error: " & ex.ToString())
            ReportError(Lang("打开文件错误", "Open file error"), Lang("打开文件到缓冲区时发生错误！", "Open file error."))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decodes the image in FileName(0) and extracts its embedded part 10h to INI\ImageDev.ini and
    ''' part 11h to INI\ImageOpt.ini, parsing each into dev and opt. Returns False when the image
    ''' cannot be decoded or a present part fails to parse.
    ''' </summary>
    Friend Function GetImageDevOptIni(ByRef opt As UP2013Module.ModuleDLL.gOptionStructure, ByRef dev As UP2013Module.ModuleDLL.gDeviceStructure) As Boolean
        Dim fs As New FileStream(mOpt.FileName(0), FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ini As String = ""
        clsImg.ImgFs = fs
        Dim ver, partversion As Integer
        ' Decoding is tried with 512-byte records first and then 32-byte records; only versions 0
        ' to 3 are accepted.
        clsImg.RecordSize = &H200
        Dim ret As Boolean = clsImg.DecodePartVer(ver, partversion, ini)
        If Not ret Then
            clsImg.RecordSize = &H20
            ret = clsImg.DecodePartVer(ver, partversion, ini)
        End If
        If Not ret Or ver < 0 Or ver > 3 Then
            fs.Close()
            Return False
        End If

        ret = clsImg.DecodePartInit()
        If Not ret Then
            fs.Close()
            Return False
        End If
        ' A decode that succeeds but flags an INI error is still rejected.
        If clsImg.IniError Then
            fs.Close()
            Return False
        End If
        clsImg.ImgAddress = 0
        If Not clsImg.GetImageInfo() Then
            fs.Close()
            Return False
        End If

        Dim partIndex As Integer
        clsImg.ImgAddress = 0
        ' The search starts from address 0 each time. After a hit, ImgAddress is where the part
        ' data begins, and its length is EndAddress − StartAddress + 1.
        If clsImg.FindDecodePart(&H10, partIndex) Then
            Dim bufleni As Long = clsImg.EndAddress - clsImg.StartAddress + 1
            Dim buf(bufleni - 1) As Byte
            fs.Seek(clsImg.ImgAddress, SeekOrigin.Begin)
            fs.Read(buf, 0, bufleni)
            Dim fn0 As String = gcBasePath & "\INI\ImageDev.ini"
            File.WriteAllBytes(fn0, buf)
            ' A parse failure clears the result but does not stop the extraction of the other
            ' part. A part that is missing leaves the result unchanged.
            If Not ReadDevIni(dev, fn0) Then
                ret = False
            End If
        End If

        clsImg.ImgAddress = 0
        If clsImg.FindDecodePart(&H11, partIndex) Then
            Dim bufleni As Long = clsImg.EndAddress - clsImg.StartAddress + 1
            Dim buf(bufleni - 1) As Byte
            fs.Seek(clsImg.ImgAddress, SeekOrigin.Begin)
            fs.Read(buf, 0, bufleni)
            Dim fn1 As String = gcBasePath & "\INI\ImageOpt.ini"
            File.WriteAllBytes(fn1, buf)
            If Not ReadOptIni(opt, dev, fn1) Then
                ret = False
            End If
        End If

        fs.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Replaces the area's .par file with a single header line and no runs. CalcPar then returns
    ''' False, which makes SaveFile copy the whole buffer.
    ''' </summary>
    Private Sub CreateNewPar(ByVal area As Integer)
        Dim parFileName As String = mOpt.BufferPath + "\buffer" & area.ToString() & ".par"
        If File.Exists(parFileName) Then
            File.Delete(parFileName)
        End If
        Dim cs(0) As String
        cs(0) = mDev.Manu & "," & mDev.Device & ",NewPar,0,0"
        File.WriteAllLines(parFileName, cs)
    End Sub
#End Region


#Region "计算校验码 [CHKSUM-PROS] "
    ''' <summary>
    ''' Computes CHKSUM-PROS values through clsChksum: the user sum, a sum for each selected boot
    ''' buffer, a combined sum and, optionally, the EXT_CSD sum and its sum with the total. Each
    ''' value is stored in main.ini and shown. Returns True when at least one value was computed.
    ''' </summary>
    Friend Function CalcChksumProsUpm(ByVal calcEcsd As Boolean) As Boolean
        Dim isCalc As Boolean
        ReportOnceStart("计算校验码", "正在计算缓冲区校验码(" + mOpt.ChecksumAlgo & ")...")
        mCancel = False
        Dim starttime As Single = My.Computer.Clock.TickCount
        Dim mainIniFileName As String = mOpt.BasePath & "\INI\main.ini"
        ' Records the chosen algorithm and clears all six result keys, so stale values from an
        ' earlier run do not remain.
        WriteINI("Cheksum", "Type", "CHKSUM-PROS", mainIniFileName)

        Dim ret32 As String = ""
        Dim isok(5) As Boolean
        Dim retCode(5) As String
        mOpt.ChecksumValue = New String(5) {}
        For i As Integer = 0 To 5
            mOpt.ChecksumValue(i) = ""
            retCode(i) = ""
            isok(i) = False
            WriteINI("Cheksum", gChksumProsName(i), "", mainIniFileName)
        Next

        Dim files As String() = New String(2) {}
        Dim checksum As Byte() = New Byte(11) {}
        Dim chksum As Byte() = New Byte(3) {}
        Dim sumUint As UInt32() = New UInt32(2) {}

        '计算校验和[Checksum]
        files(0) = mOpt.BufferPath & "\buffer0.buf"
        files(1) = ""
        files(2) = ""
        ' files always has three entries; empty names tell the engine to leave those slots out.
        isCalc = clsChksum.CalcFilesChksum(files, checksum, sumUint(0)) = ModuleDLL.EnumRetcode.RC_SUCCESS
        If isCalc Then
            ' The 32-bit result is split high byte first into four bytes and printed as 8 hex
            ' digits. Example: sum 01A2B3C4h gives "01A2B3C4".
            chksum(0) = (sumUint(0) And &HFF000000) >> 24
            chksum(1) = (sumUint(0) And &HFF0000) >> 16
            chksum(2) = (sumUint(0) And &HFF00) >> 8
            chksum(3) = sumUint(0) And &HFF
            ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
            retCode(0) = gChksumProsName(0) & ": " & ret32
            WriteINI("Cheksum", gChksumProsName(0), ret32, mainIniFileName)
            isok(0) = True
        Else
            retCode(0) = "CHKSUM-USER : NONE"
        End If
        mOpt.ChecksumValue(0) = retCode(0)
        ReportAlarm(retCode(0))

        'boot1 校验和[ChecksumSdb]
        If mOpt.SelectArea(2) = True Then
            ' The BOOT1 value is taken from buffer2 and stored in slot 1.
            files(0) = mOpt.BufferPath & "\buffer2.buf"
            files(1) = ""
            files(2) = ""
            isCalc = clsChksum.CalcFilesChksum(files, checksum, sumUint(1)) = ModuleDLL.EnumRetcode.RC_SUCCESS
            If isCalc Then
                chksum(0) = (sumUint(1) And &HFF000000) >> 24
                chksum(1) = (sumUint(1) And &HFF0000) >> 16
                chksum(2) = (sumUint(1) And &HFF00) >> 8
                chksum(3) = sumUint(1) And &HFF
                ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
                retCode(1) = gChksumProsName(1) & ": " & ret32
                WriteINI("Cheksum", gChksumProsName(1), ret32, mainIniFileName)
                isok(1) = True
            Else
                retCode(1) = "CHKSUM-BOOT1: NONE"
            End If
            mOpt.ChecksumValue(1) = retCode(1)
            ReportAlarm(retCode(1))
        End If

        'boot2 校验和[ChecksumSdb]
        If mOpt.SelectArea(3) = True Then
            ' The BOOT2 value is taken from buffer3 and stored in slot 2.
            files(0) = mOpt.BufferPath & "\buffer3.buf"
            files(1) = ""
            files(2) = ""
            isCalc = clsChksum.CalcFilesChksum(files, checksum, sumUint(2)) = ModuleDLL.EnumRetcode.RC_SUCCESS
            If isCalc Then
                chksum(0) = (sumUint(2) And &HFF000000) >> 24
                chksum(1) = (sumUint(2) And &HFF0000) >> 16
                chksum(2) = (sumUint(2) And &HFF00) >> 8
                chksum(3) = sumUint(2) And &HFF
                ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
                retCode(2) = gChksumProsName(2) & ": " & ret32
                WriteINI("Cheksum", gChksumProsName(2), ret32, mainIniFileName)
                isok(2) = True
            Else
                retCode(2) = "CHKSUM-BOOT2: NONE"
            End If
            mOpt.ChecksumValue(2) = retCode(2)
            ReportAlarm(retCode(2))
        End If
        'totel 校验和[CalcCheckSum]
        files(0) = mOpt.BufferPath & "\buffer0.buf"
        ' The combined sum covers buffer0 plus each boot buffer whose area is selected.
        files(1) = If(mOpt.SelectArea(2) = True, mOpt.BufferPath & "\buffer2.buf", "")
        files(2) = If(mOpt.SelectArea(3) = True, mOpt.BufferPath & "\buffer3.buf", "")

        Dim totalSum As UInt32
        isCalc = clsChksum.CalcFilesChksum(files, checksum, totalSum) = ModuleDLL.EnumRetcode.RC_SUCCESS
        If isCalc Then
            chksum(0) = (totalSum And &HFF000000) >> 24
            chksum(1) = (totalSum And &HFF0000) >> 16
            chksum(2) = (totalSum And &HFF00) >> 8
            chksum(3) = totalSum And &HFF
            ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
            retCode(3) = gChksumProsName(3) & ": " & ret32
            WriteINI("Cheksum", gChksumProsName(3), ret32, mainIniFileName)
            isok(3) = True
        Else
            retCode(3) = "CHKSUM : NONE"
        End If

        mOpt.ChecksumValue(3) = retCode(3)
        ReportAlarm(retCode(3))

        'ecsd 校验和[CalcEcsdSum]
        Dim ecsdSum, ecsdChecksum As UInt32
        If calcEcsd Then
            ' The buffer1 contents are resized to exactly 512 bytes: shorter data is padded with
            ' zeros and longer data is cut.
            Dim ecsd As Byte() = My.Computer.FileSystem.ReadAllBytes(mOpt.BufferPath & "\buffer1.buf")
            ReDim Preserve ecsd(511)
            isCalc = clsChksum.CalcEcsdSum(False, ecsd, ecsdSum) = ModuleDLL.EnumRetcode.RC_SUCCESS
            If isCalc Then
                chksum(0) = (ecsdSum And &HFF000000) >> 24
                chksum(1) = (ecsdSum And &HFF0000) >> 16
                chksum(2) = (ecsdSum And &HFF00) >> 8
                chksum(3) = ecsdSum And &HFF
                ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
                retCode(4) = gChksumProsName(4) & ": " & ret32
                WriteINI("Cheksum", gChksumProsName(4), ret32, mainIniFileName)
                isok(4) = True
            Else
                retCode(4) = "EXTCSD: NONE"
            End If
            mOpt.ChecksumValue(4) = retCode(4)

            ReportAlarm(retCode(4))
            ' EXTCKSM is the 32-bit combined sum plus the EXT_CSD sum, computed only when both
            ' succeeded.
            If isok(4) And isok(3) Then
                ecsdChecksum = totalSum + ecsdSum
                chksum(0) = (ecsdChecksum And &HFF000000) >> 24
                chksum(1) = (ecsdChecksum And &HFF0000) >> 16
                chksum(2) = (ecsdChecksum And &HFF00) >> 8
                chksum(3) = ecsdChecksum And &HFF
                ret32 = BitConverter.ToString(chksum, 0, 4).Replace("-", "")
                retCode(5) = gChksumProsName(5) & ": " & ret32
                WriteINI("Cheksum", gChksumProsName(5), ret32, mainIniFileName)
                isok(5) = True
            Else
                retCode(5) = "EXTCKSM: NONE"
            End If
            mOpt.ChecksumValue(5) = retCode(5)
            ReportAlarm(retCode(5))
        End If
        ReportOnceEnd()

        mRep.Times = (My.Computer.Clock.TickCount - starttime) / 1000

        ' One successful value is enough for success. With none, slot 0 is set to a recompute
        ' prompt and slots 1 to 3 are cleared.
        If isok(0) Or isok(1) Or isok(2) Or isok(3) Or isok(4) Or isok(5) Then
            ReportSuccess("计算完成", "计算缓冲区校验码完成")
            Return True
        Else
            mOpt.ChecksumValue(0) = "需要重新计算"
            mOpt.ChecksumValue(1) = ""
            mOpt.ChecksumValue(2) = ""
            mOpt.ChecksumValue(3) = ""
            mRep.Oper = "Nornal"
            ReportError(Lang("计算失败", "Calc fail"), Lang("计算缓冲区校验码失败", "Calculate the buffer checksum fail.") + Lang(", 耗时 ", " Elapsed time ") & Format(mRep.Times, "#0.00") & "s.")
            Return False
        End If
    End Function
#End Region


#Region " New OpenFile "

#Region "OpenFileEmmcPtMtk"
    ''' <summary>
    ''' Loads a data file laid out by a partition-table file. It hashes the table, parses it into
    ''' mBlocks_Checked, loads parts 1 and 2 into buffers 2 and 3 when present, then loads part 0
    ''' into buffer0. The optional MD5s are computed in between. Any failing step returns False at
    ''' once.
    ''' </summary>
    Friend Function OpenFileEmmcPtMtk() As Boolean
        ReportStart("打开文件", "正在打开文件导入数据到缓冲区....")
        ReportAlarm(Lang("分区表文件: ", "Partition Table file: ") & mOpenPartFileName)

        Dim fn As String = mOpenPartFileName
        Dim revsum As String = ""
        ' The table's MD5 is always computed here and failure stops the load; a second hash later
        ' depends on mIsCalcFileMd5.
        If Not ReportCalcFileMd5(fn, revsum) Then
            ReportError(Lang("打开错误", "Open error"), Lang("打开文件导入数据到缓冲区操作失败！", "Load file error."))
            Return False
        End If
        Try
            mCancel = False
            Dim starttime As Single = My.Computer.Clock.TickCount
            Dim flag As Boolean = OpenFileEmmcPtMtk_ParsePartFile()
            If Not flag Then
                Return False
            End If
            Dim buflen As Long = 0
            ' Only parts 1 and 2 that the parser flagged in mDefAreaCheck are loaded. The bufLen
            ' argument is a literal, so the loaded length is discarded.
            For i As Integer = 1 To 2
                If flag And mDefAreaCheck(i) Then
                    flag = OpenFileEmmcPtMtk_LoadFileToBuffer_PT(i, 1)
                    If Not flag Then
                        Return False
                    End If
                End If
            Next
            If flag And mIsCalcFileMd5 Then
                fn = mOpenPartFileName
                revsum = ""
                If Not ReportCalcFileMd5(fn, revsum) Then
                    Return False
                End If
            End If
            If flag Then
                ' Part 0 goes last, and the data file's MD5 is checked only after it loads.
                flag = OpenFileEmmcPtMtk_LoadFileToBuffer(buflen)
                If flag And mIsCalcFileMd5 Then
                    fn = mOpt.FileName(0)
                    revsum = ""
                    If Not ReportCalcFileMd5(fn, revsum) Then
                        Return False
                    End If
                End If
            End If
            If Not flag Then
                Return False
            End If
            mRep.Times = CSng((My.Computer.Clock.TickCount - starttime) / 1000)
            ReportSuccess(Lang("打开成功", "Open success"), Lang("   打开文件成功", "   Open file to buffer success.") & Lang(", 耗时 ", " Elapsed time ") & Format(mRep.Times, "#0.00") & "s   (" & Now.ToString() & ")")
            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies every part-0 chunk listed in mBlocks_Checked from its offset in FileName(0) to its
    ''' device address in buffer0, returning the final buffer length. Returns False on cancellation
    ''' or an exception.
    ''' </summary>
    Friend Function OpenFileEmmcPtMtk_LoadFileToBuffer(ByRef bufLen As Long) As Boolean
        Try
            ReportAlarm(Lang("正在装载数据到缓冲区, 请稍候...", "Loading Data File to buffer. "))
            Dim nArea As Integer = 0
            Dim bw As Integer = CInt(mDev.BwNand(nArea))
            Dim sizePage As Int32 = mDev.SizeNandPage(nArea)
            Dim sizeBlock As Integer = CInt(mDev.SizeNandBlock(nArea))
            Dim nBlok As Integer = CInt(mDev.SizeNandBlockSum(nArea))
            Dim bufLen0 As Long = mDev.SizeNand(nArea)
            Dim sectorLen As Integer = &H200
            Dim blockParts() As Byte = New Byte(sizeBlock - 1) {}
            Dim sector0() As Byte = New Byte(511) {}
            Array.Clear(sector0, 0, &H200)
            Dim progValue, progValue0 As Integer
            Dim fr As New FileStream(mOpt.FileName(0), FileMode.Open, FileAccess.Read, FileShare.Read, &H100000)
            Dim fw As New FileStream(mOpt.BufferPath & "\buffer0.buf", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write, &H100000)

            Dim fileLen As Long = fr.Length
            Dim h As Long
            Dim i, n As Integer
            ReportAlarm(Lang("数据文件: ", "Data file: ") & mOpt.FileName(0))
            ' Each chunk takes six Longs, so the chunk count is the array length divided by 6.
            nBlok = mBlocks_Checked.Length \ 6
            Dim oneEnd As Boolean = False
            ' The buffer length is the address plus the length of the last chunk in the list, for
            ' whatever part it belongs to.
            fileLen = mBlocks_Checked((nBlok - 1) * 6 + 1) + mBlocks_Checked((nBlok - 1) * 6 + 2)
            If fileLen <= bufLen0 Then oneEnd = True
            fw.SetLength(0)
            fw.SetLength(fileLen)
            For i = 0 To nBlok - 1
                If mCancel Then
                    fw.Flush()
                    fw.Close()
                    fr.Close()
                    ReportCancel()
                    Return False
                End If
                ' Only part-0 chunks are copied here; other parts go through the _PT loader.
                If mBlocks_Checked(i * 6) = 0 Then
                    sizeBlock = CInt(mBlocks_Checked(i * 6 + 2))
                    h = mBlocks_Checked(i * 6 + 1)
                    ' The number of bytes copied is the chunk's sector count × 512, which matches
                    ' its stored byte length.
                    n = CInt(mBlocks_Checked(i * 6 + 5) * sectorLen)
                    If n <> sizeBlock Then
                        blockParts = New Byte(sizeBlock) {}
                    End If
                    fr.Seek(mBlocks_Checked(i * 6 + 3), SeekOrigin.Begin)
                    fr.Read(blockParts, 0, n)
                    fw.Seek(h, SeekOrigin.Begin)
                    fw.Write(blockParts, 0, n)
                    progValue = CInt((h / fw.Length) * 100)
                    If progValue <> progValue0 Then
                        progValue0 = progValue
                        mRep.Prog = progValue
                        Report()
                    End If
                End If
            Next
            ' When the listed data ends within the device size, writing a zero sector at the
            ' device's last 512 bytes makes the buffer exactly SizeNand(0) long.
            If oneEnd Then
                fw.Seek(bufLen0 - 512, SeekOrigin.Begin)
                fw.Write(sector0, 0, 512)
            End If
            bufLen = fw.Length
            fw.Flush()
            fw.Close()
            fr.Close()

            ReportAlarm("Loaded user completed.")
            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the chunks of one part (1 or 2) from FileName(0) into buffer(area+1), which is
    ''' pre-sized to 4 MiB. Progress is measured against that buffer length.
    ''' </summary>
    Friend Function OpenFileEmmcPtMtk_LoadFileToBuffer_PT(ByVal area As Integer, ByRef bufLen As Long) As Boolean
        Try
            ReportAlarm("正在装载数据到缓冲区 " & mDefAreaType(area))
            ReportAlarm(Lang("数据文件: ", "Data file: ") & mOpt.FileName(area))
            Dim nArea As Integer = 0
            Dim bw As Integer = CInt(mDev.BwNand(nArea))
            Dim sizePage As Int32 = mDev.SizeNandPage(nArea)
            Dim sizeBlock As Integer = CInt(mDev.SizeNandBlock(nArea))
            Dim nBlok As Integer = CInt(mDev.SizeNandBlockSum(nArea))
            Dim bufLen0 As Long = mDev.SizeNand(nArea)
            If area > 0 Then
                bufLen0 = &H400000  'AreaSizeKByte = 4096 Or 8192
            End If
            Dim sectorLen As Integer = &H200
            Dim blockParts() As Byte = New Byte(sizeBlock - 1) {}
            Dim sector0() As Byte = New Byte(511) {}
            Array.Clear(sector0, 0, &H200)
            Dim progValue, progValue0 As Integer
            Dim fr As New FileStream(mOpt.FileName(0), FileMode.Open, FileAccess.Read, FileShare.Read, &H100000)
            ' Part 1 is written to buffer2 and part 2 to buffer3, matching the boot buffers
            ' CalcChksumProsUpm reads.
            Dim fw As New FileStream(mOpt.BufferPath & "\buffer" & (area + 1).ToString() & ".buf", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write, &H100000)
            Dim fileLen As Long = fr.Length
            Dim h As Long
            Dim i, n As Integer

            nBlok = mBlocks_Checked.Length \ 6
            Dim oneEnd As Boolean = False
            ' This end address comes from the last chunk of any part, so whether the trailing zero
            ' sector is written depends on the whole table, not only this part.
            fileLen = mBlocks_Checked((nBlok - 1) * 6 + 1) + mBlocks_Checked((nBlok - 1) * 6 + 2)
            If fileLen <= bufLen0 Then oneEnd = True
            fw.SetLength(0)
            fw.SetLength(bufLen0)
            For i = 0 To nBlok - 1
                If mCancel Then
                    fw.Flush()
                    fw.Close()
                    fr.Close()
                    ReportCancel()
                    Return False
                End If
                ' Chunks are matched by their part number in field 0.
                If mBlocks_Checked(i * 6) = area Then
                    sizeBlock = CInt(mBlocks_Checked(i * 6 + 2))
                    h = mBlocks_Checked(i * 6 + 1)
                    n = CInt(mBlocks_Checked(i * 6 + 5) * sectorLen)
                    If n <> sizeBlock Then
                        blockParts = New Byte(sizeBlock) {}
                    End If
                    fr.Seek(mBlocks_Checked(i * 6 + 3), SeekOrigin.Begin)
                    fr.Read(blockParts, 0, n)
                    fw.Seek(h, SeekOrigin.Begin)
                    fw.Write(blockParts, 0, n)
                    progValue = CInt((h / fw.Length) * 100)
                    If progValue <> progValue0 Then
                        progValue0 = progValue
                        mRep.Prog = progValue
                        Report()
                    End If
                End If
            Next
            If oneEnd Then
                ' The zero sector lands at the end of the 4 MiB range and overwrites whatever a
                ' chunk placed there.
                fw.Seek(bufLen0 - 512, SeekOrigin.Begin)
                fw.Write(sector0, 0, 512)
            End If
            bufLen = fw.Length
            fw.Flush()
            fw.Close()
            fr.Close()

            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses the partition-table file into mPAR, builds the chunk list in mBlocks_Checked from it,
    ''' and copies the table file to BufferPart.buf. A failed step sends its own error report and
    ''' returns False.
    ''' </summary>
    Private Function OpenFileEmmcPtMtk_ParsePartFile() As Boolean

        Try
            ' One-column defaults are set first; a successful parse replaces the whole table.
            ReDim mPAR(6, 0)
            mPAR(0, 0) = 0 'Area
            mPAR(1, 0) = 1 'Operate 
            mPAR(2, 0) = 2 'Blocks / Sectors 
            mPAR(3, 0) = 2 'Blocks / Sectors
            mPAR(4, 0) = 1 'Blocks / Sectors
            mPAR(5, 0) = 0 '空白块
            mPAR(6, 0) = 0 'discard

            ReportAlarm(Lang("正在解析分区表信息...", "Loading Partition Table information. "))
            ReportAlarm(Lang("分区表文件: ", "Partition-table file: ") & mOpenPartFileName)

            Dim chErr As String = ""
            Dim blnRet As Boolean = GetPartTable_LeapDef2(mOpenPartFileName, chErr, mPAR)
            If Not blnRet Then
                ReportError(Lang("解析错误", "Load failure"), chErr)
                Return False
            End If

            blnRet = CalcUserData_Partition_NF(mBlocks_Checked)
            If Not blnRet Then
                chErr = Lang("解析分区表文件错误(Ept39)!  ", "Load the Partition Table file error(Ept39). ")
                ReportError(Lang("解析错误", "Load failure"), chErr)
                Return False
            End If

            ' The table is kept beside the buffers as BufferPart.buf, replacing any earlier copy.
            File.Copy(mOpenPartFileName, mOpt.BufferPath + "\BufferPart.buf", True)
            Return blnRet
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validates a "GROUP DEFINE2" table file and reads its 16-byte part records into partTable,
    ''' one column per part. Each part's line is reported. reStr receives the error text whenever
    ''' the result is False.
    ''' </summary>
    Friend Function GetPartTable_LeapDef2(ByVal fileName As String, ByRef reStr As String, ByRef partTable As Integer(,)) As Boolean

        Try
            Dim fileInfo As FileInfo
            Dim fileBufLen As Long
            Dim bytesPart As Byte()
            Dim bytesToCheck As Byte()

            Dim iPart As Integer

            If Not File.Exists(fileName) Then
                reStr = Lang("文件不存在(Ept31)! 请打开有效的分区表文件... ", "The file does not exist(Ept31). Please open a valid Partition Table file. ")
                Return False
            End If

            fileInfo = New FileInfo(fileName)
            fileBufLen = fileInfo.Length
            ' Files shorter than 32 bytes or longer than 2 MiB are rejected before they are read.
            If fileBufLen < 32 Or fileBufLen > 2097152 Then
                reStr = Lang("文件大小不正确(Ept32)! 请打开有效的分区表文件... ", "The file size is not correct(Ept32). Please open a valid Partition Table file. ")
                Return False
            End If

            bytesPart = My.Computer.FileSystem.ReadAllBytes(fileName)
            ' The first 16 bytes, decoded with the system default encoding, must contain "GROUP
            ' DEFINE2".
            bytesToCheck = New Byte(15) {}
            Array.Copy(bytesPart, 0, bytesToCheck, 0, 16)

            '检查文件是否为"GROUP DEFINE2"格式
            If InStr(Encoding.Default.GetString(bytesToCheck), "GROUP DEFINE2") <= 0 Then
                reStr = Lang("非指定格式文件(Ept35)! 请打开有效的分区表文件... ", "It is not the specified format file(Ept35). Please open a valid Partition Table file. ")
                Return False
            End If

            ' Part records start right after the 16-byte header.
            Dim bytesDefine2(bytesPart.Length - 16 - 1) As Byte
            Array.Copy(bytesPart, 16, bytesDefine2, 0, bytesDefine2.Length)

            Dim iSector As Integer
            Dim iOffset As Integer

            Dim nPart As Long
            Dim nStart As Long
            Dim nEnd As Long
            Dim nLen As Long
            Dim nLastUsed As Long
            Dim nSpan As Long

            Dim pStartLst As New ArrayList
            Dim pEndLst As New ArrayList
            Dim pLenLst As New ArrayList
            Dim pSpanLst As New ArrayList
            Dim pLastLst As New ArrayList
            Dim pBufLst As New ArrayList
            Dim pPartLst As New ArrayList

            ' The device's last sector index is used only in the error text below.
            Dim nSectorNum As Integer = CInt(mDev.SizeAllNand \ 512 - 1)
            Dim nAreaNum As Integer = 0
            Dim bufLen As Long

            iOffset = 0
            bufLen = 0
            iPart = 0 'part的顺序
            mDefAreaCheck(0) = True
            ' Records are read until the data ends or a record's first 12 bytes are all FFh, which
            ' marks the end of the table.
            While iOffset < bytesDefine2.Length
                For iSector = 0 To 11
                    If bytesDefine2(iOffset + iSector) <> &HFF Then Exit For
                Next
                If iSector > 11 Then Exit While
                ' Each record holds four Int32 values, decoded in the machine's native byte order:
                ' part number, start sector, end sector and used sector count.
                nPart = BitConverter.ToInt32(bytesDefine2, iOffset)
                nStart = BitConverter.ToInt32(bytesDefine2, iOffset + 4)
                nEnd = BitConverter.ToInt32(bytesDefine2, iOffset + 8)
                nLen = BitConverter.ToInt32(bytesDefine2, iOffset + 12)
                ' Example: start 22h, end 3FFh, length 100h gives span 3DEh and last used sector
                ' 121h, and the next part's buffer offset grows by 100h.
                nSpan = nEnd - nStart + 1
                nLastUsed = nStart + nLen - 1

                ' An end before the start, or a used length larger than the span, rejects the
                ' whole file.
                If nStart > nEnd OrElse nLen > nSpan Then
                    reStr = Lang("分区表数据格式不正确(Ept33)! 请打开有效的分区表文件... ", "The Partition Table data format is not correct(Ept33). Please open a valid Partition Table file. ")
                    reStr = reStr & vbCrLf & "  (" & Hex(nStart) & " - " & Hex(nEnd) & " = " & Hex(nSpan) & " * " & Hex(nLen) & " # " & Hex(nSectorNum) & ")"
                    Return False
                End If
                pStartLst.Add(nStart)
                pEndLst.Add(nEnd)
                pLenLst.Add(nLen)
                pSpanLst.Add(nSpan)
                pLastLst.Add(nLastUsed)
                pBufLst.Add(bufLen)
                pPartLst.Add(nPart)

                iOffset += 16
                bufLen = bufLen + nLen
                ' Part 1 sets its flag only while no boot part has been seen. Part 2 sets its flag
                ' whenever no part 2 has been seen yet.
                If nPart = 1 And nAreaNum = 0 Then
                    nAreaNum = 1
                    mDefAreaCheck(1) = True
                ElseIf nPart = 2 And nAreaNum < 2 Then
                    nAreaNum = 2
                    mDefAreaCheck(2) = True
                End If
            End While

            ' A table whose first record is the terminator has no parts and is rejected.
            If pStartLst.Count = 0 Then
                reStr = Lang("分区表数据格式不正确(Ept34)! 请打开有效的分区表文件... ", "The Partition Table data format is not correct(Ept34). Please open a valid Partition Table file. ")
                Return False
            End If
            ' Rows 0 to 6: start, end, used length, span, last used sector, cumulative buffer
            ' offset and part number.
            ReDim partTable(6, pStartLst.Count - 1)
            If nAreaNum = 0 Then
                ReportAlarm("Part No.:  Start Block - End Block *Data Blocks #End Data Block.")
            Else
                ReportAlarm("Part No.:  Start Block - End Block *Data Blocks #End Data Block in Area No.")
            End If
            For iPart = 0 To pStartLst.Count - 1
                partTable(0, iPart) = CInt(pStartLst(iPart))
                partTable(1, iPart) = CInt(pEndLst(iPart))
                partTable(2, iPart) = CInt(pLenLst(iPart))
                partTable(3, iPart) = CInt(pSpanLst(iPart))
                partTable(4, iPart) = CInt(pLastLst(iPart))
                partTable(5, iPart) = CInt(pBufLst(iPart))
                partTable(6, iPart) = CInt(pPartLst(iPart))
                If nAreaNum = 0 Then
                    ReportAlarm("Part #" & ModuleCommon.Hex00(iPart) & ":  " & Hex(partTable(0, iPart)) & " - " & Hex(partTable(1, iPart)) & "  *" & Hex(partTable(2, iPart)) & "  #" & Hex(partTable(4, iPart)) & ".")
                Else
                    ReportAlarm("Part #" & ModuleCommon.Hex00(iPart) & ":  " & Hex(partTable(0, iPart)) & " - " & Hex(partTable(1, iPart)) & "  *" & Hex(partTable(2, iPart)) & "  #" & Hex(partTable(4, iPart)) & "  in " & mDefAreaType(partTable(6, iPart)) & ".")
                End If
            Next

            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            reStr = Lang("解析分区表文件错误(Ept30)!  ", "Load the Partition Table file error(Ept30). ")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Splits each part in mPAR into chunks of one device block, recording for each chunk its
    ''' device address, length, offset in the packed data file and sector count. The result is
    ''' flattened into six-Long records in block_checked.
    ''' </summary>
    Private Function CalcUserData_Partition_NF(ByRef block_checked As Long()) As Boolean
        Try
            Dim bw As Integer = CInt(mDev.BwNand(0))
            Dim sizePage As Int32 = mDev.SizeNandPage(0)
            Dim sizeBlock As Integer = CInt(mDev.SizeNandBlock(0))
            Dim nBlok As Integer = CInt(mDev.SizeNandBlockSum(0))
            Dim bufLen As Long = mDev.SizeNand(0)
            Dim sectorLen As Integer = &H200
            Dim nBlockArea As Integer
            Dim arrArea As New ArrayList
            Dim arrAdrs As New ArrayList
            Dim arrSectors As New ArrayList
            Dim arrBufs As New ArrayList
            Dim arrLens As New ArrayList
            Dim arrBw As New ArrayList

            Dim nStartAddr As Long
            Dim nChunks As Integer
            Dim j As Long
            Dim k As Long


            ' Sectors per device block, for example 1024 for a 512 KiB block.
            nBlockArea = sizeBlock \ sectorLen
            ' The last column index of mPAR, so every parsed part is visited.
            Dim PartNum As Integer = UBound(mPAR, 2)
            Dim bufLen1 As Long = 0
            Dim i As Integer
            For i = 0 To PartNum
                Dim nStartSector As Long = mPAR(0, i)      'Start sector
                Dim nlen As Integer = mPAR(2, i)     'Blocks 
                Dim nPart = mPAR(6, i)
                ' Start sectors are converted to byte addresses with 512-byte sectors.
                nStartAddr = nStartSector * sectorLen
                If nlen > 0 Then
                    ' Example with a 512 KiB block (1024 sectors): a part at sector 22h with
                    ' 2500 sectors gives nChunks = 3 chunks. They sit at bytes 4400h, 84400h and
                    ' 104400h and hold 80000h, 80000h and 38800h bytes. The last chunk holds
                    ' the 452 leftover sectors.
                    Dim nLastSectors As Integer = nlen Mod nBlockArea  '末尾残余的BLOCK
                    ' The chunk count rounds up. When the length is an exact multiple of a block,
                    ' the last chunk is a full block.
                    If nLastSectors <> 0 Then
                        nChunks = (nlen \ nBlockArea * nBlockArea + nBlockArea) \ nBlockArea
                    Else
                        nLastSectors = nBlockArea
                        nChunks = nlen \ nBlockArea
                    End If
                    ' Guards against a zero chunk count so every part with data gets at least one
                    ' chunk.
                    If nChunks = 0 Then nChunks = 1
                    For j = 0 To nChunks - 1
                        k = nStartAddr + j * nBlockArea * sectorLen
                        arrArea.Add(nPart) '//PartType
                        arrAdrs.Add(k)
                        ' Chunks are packed back to back in data-file order, so bufLen1 is the
                        ' offset where this chunk's bytes start in the data file.
                        arrBufs.Add(bufLen1)
                        arrBw.Add(bw)
                        If j = nChunks - 1 Then
                            arrSectors.Add(nLastSectors)    '//Part save Devices end addr
                            arrLens.Add(sectorLen * nLastSectors)
                            bufLen1 = bufLen1 + sectorLen * nLastSectors
                        Else
                            arrSectors.Add(nBlockArea)
                            arrLens.Add(sectorLen * nBlockArea)
                            bufLen1 = bufLen1 + sectorLen * nBlockArea
                        End If
                    Next
                End If
            Next i
            ' Record layout is set here: part number, device address, byte length, data-file
            ' offset, bus width and sector count.
            ReDim block_checked(arrAdrs.Count * 6 - 1)
            Dim n As Integer = arrAdrs.Count - 1
            For i = 0 To n
                block_checked(i * 6) = CLng(arrArea(i))
                block_checked(i * 6 + 1) = CLng(arrAdrs(i))
                block_checked(i * 6 + 2) = CLng(arrLens(i))       '有效的长度
                block_checked(i * 6 + 3) = CLng(arrBufs(i))
                block_checked(i * 6 + 4) = CLng(arrBw(i))
                block_checked(i * 6 + 5) = CLng(arrSectors(i))
            Next

            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try

    End Function
#End Region


    ''' <summary>
    ''' Appends a time-stamped line to a daily log in LogPath, creating the folder if needed. The
    ''' date in the file name has no zero padding.
    ''' </summary>
    Private Sub SaveLogNormal(ByVal logtext As String)
        Dim logFile As String
        Dim strDate As String = Now.Year.ToString() & "-" & Now.Month.ToString() & "-" & Now.Day.ToString()
        Dim logFilePath As String = mOpt.LogPath
        If Strings.Right(logFilePath, 1) <> "\" Then
            logFilePath &= "\"
        End If
        If Not Directory.Exists(logFilePath) Then
            Directory.CreateDirectory(logFilePath)
        End If
        logFile = logFilePath & "Up848ProLog Normal " & strDate & ".log"
        My.Computer.FileSystem.WriteAllText(logFile, Now.ToString() & ", " & logtext & vbCrLf, True)

    End Sub

#Region " 打开零散文件 "
    ''' <summary>
    ''' Rebuilds all four buffers from scattered part files described by gPartFile. Each checked
    ''' part is copied to its start address in its area's buffer, then an optional separate EXT_CSD
    ''' file replaces buffer1. Selection, file names and checksum texts are set to match. A missing
    ''' file or an address beyond the device stops the load.
    ''' </summary>
    Friend Function OpenPartFiles() As Boolean
        mCancel = False
        Dim starttime As Single = My.Computer.Clock.TickCount
        ReportStart("打开文件", "正在打开零散文件导入到缓冲区....")
        ReportAlarm("文件目录: " & Path.GetDirectoryName(gPartFile.PartFile))

        Dim progValue, progValue0 As Integer
        Dim bufFile, partFile, fn As String
        Dim buf As Byte() = New Byte(511) {}
        Dim addr, fileLen, flen As Long
        Dim partLen, endAddr As Long
        Dim rdReadLen As Integer
        Dim addrend As Long
        Dim j, k As Integer
        Dim fCnt(3) As Integer
        Dim fileName(3) As String
        Dim progText As String
        Dim sumAll As Long
        Dim areaSum(3) As Long
        Dim sumValue(gcPartFileMax) As Long
        Dim mes As String = ""
        Dim fw As FileStream = Nothing
        Dim fr As FileStream = Nothing
        Try
            mOpt.ProjectName = ""
            mOpt.ImageName = ""
            mOpt.ChecksumValue = New String(4) {}
            ' Every buffer is reset to its default size, its .par is reset, and its area is
            ' deselected before any part is placed.
            For k = 0 To 3
                bufFile = gcBasePath & "\BUF\buffer" & k.ToString() & ".buf"
                fw = New FileStream(bufFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write, &H100000)
                fw.SetLength(0)
                If k = 1 Then
                    fw.SetLength(&H200)
                Else
                    fw.SetLength(&H100000)
                End If
                fw.Flush()
                fw.Close()
                fileName(k) = ""
                areaSum(k) = 0
                CreateNewPar(k)
                mOpt.ChecksumValue(k) = HexCheckSum(k, 0)
                mOpt.SelectArea(k) = False
                mOpt.FileName(k) = ""
            Next

            ' flen is the area size used for progress: AreaSize sectors × 512 for area 0, 512
            ' bytes for area 1, AreaSize bytes for areas 2 and 3.
            For k = 0 To 3
                rdReadLen = &H200
                If k = 0 Then
                    flen = gPartFile.AreaSize(k) * 512
                ElseIf k = 1 Then
                    flen = &H200
                Else
                    flen = gPartFile.AreaSize(k)
                End If
                fCnt(k) = 0
                progText = ""
                For j = 0 To gcPartFileMax
                    sumValue(j) = 0
                    ' Only checked parts are used, and each area takes only the parts whose Area
                    ' value matches its index.
                    If Not gPartFile.Check(j) Then Continue For
                    If k = 0 Then '用户区
                        If gPartFile.Area(j) <> 0 Then Continue For

                    ElseIf k = 2 And gPartFile.Area(j) <> 2 Then
                        Continue For

                    ElseIf k = 3 And gPartFile.Area(j) <> 3 Then
                        Continue For

                    ElseIf k = 1 And gPartFile.Area(j) <> 1 Then
                        Continue For
                    End If
                    fn = gPartFile.FileName(j)
                    partFile = Path.GetFileName(fn)
                    mes = "   Part " & j.ToString() & " - "
                    ' A missing part file stops the whole load; a buffer already opened for this
                    ' area is closed first.
                    If Not File.Exists(fn) Then
                        mes &= "缺失文件: " & partFile & " !"
                        ReportCaution(mes)
                        If fCnt(k) > 0 Then fw.Close()
                        Return False
                    End If

                    fr = New FileStream(fn, FileMode.Open, FileAccess.Read, FileShare.Read, &H100000)
                    partLen = fr.Length
                    fileLen = gPartFile.PartSize(j)
                    ' A part may end past the device's user area only when the manufacturer is
                    ' "EMMC", and then only with a warning.
                    endAddr = (gPartFile.EndSector(j) + 1) * &H200
                    rdReadLen = &H100000
                    If k = 0 And endAddr > mDev.SizeNand(0) Then
                        If UCase(mDev.Manu) = "EMMC" Then
                            ReportAlarm("    " & mAreaName(k) & " 用户选择打开文件 " & partFile & ", 指定最大地址: 0x" & Hex(endAddr))
                        Else

                            ReportCaution("    " & mAreaName(k) & " 用户选择打开文件 " & partFile & ", 指定地址超过当前选型的器件容量！请重新操作以匹配器件容量...")
                            fr.Close()
                            If fCnt(k) > 0 Then fw.Close()
                            Return False
                        End If
                    End If

                    ' One write stream per area is opened at its first part and reused for the
                    ' rest of that area's parts.
                    If fCnt(k) = 0 Then
                        bufFile = gcBasePath & "\BUF\buffer" & k.ToString() & ".buf"
                        fw = New FileStream(bufFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write, &H100000)
                    End If
                    addrend = gPartFile.StartAddr(j)

                    ' Parts are copied in 1 MiB pieces, and the last piece is zero-padded to a
                    ' full 1 MiB. Example: a 180000h-byte part at 400000h fills 400000h to
                    ' 5FFFFFh, and its last 80000h bytes are zeros.
                    For addr = 0 To partLen - 1 Step rdReadLen
                        buf = New Byte(rdReadLen - 1) {}
                        If addr + rdReadLen > partLen Then
                            fr.Seek(addr, SeekOrigin.Begin)
                            fr.Read(buf, 0, partLen - addr)
                            ReDim Preserve buf(rdReadLen - 1)
                        Else
                            fr.Seek(addr, SeekOrigin.Begin)
                            fr.Read(buf, 0, rdReadLen)
                        End If
                        sumAll = 0
                        For i As Integer = 0 To rdReadLen - 1
                            sumAll += buf(i)
                        Next
                        sumValue(j) += sumAll
                        fw.Seek(addrend, SeekOrigin.Begin)
                        fw.Write(buf, 0, rdReadLen)
                        addrend += rdReadLen
                        ' Progress is the write position over the area size, so parts placed at
                        ' high addresses can show over 100 before clamping.
                        progValue = CInt((addrend * 100) / flen)
                        If progValue0 <> progValue Then
                            progValue0 = progValue
                            mRep.Prog = progValue
                            Report()
                        End If
                        If mCancel Then
                            fw.Flush()
                            fw.Close()
                            fr.Close()
                            ReportCancel()
                            Return False
                        End If
                    Next
                    fr.Close()
                    ' The area's display name comes from its first placed file.
                    If fileName(k) = "" Then
                        fileName(k) = fn
                    End If

                    fCnt(k) += 1

                    areaSum(k) += sumValue(j)
                    progText &= partFile & ", "
                    ReportAlarm("    零散文件 " & partFile & " 导入到指定地址:0x" & Hex(gPartFile.StartAddr(j)) & ", File " & mOpt.ChecksumAlgo & ":" & HexCheckSum(sumValue(j)))
                Next

                ' After an area's last part, its stream is closed and the placed files and the
                ' area sum are reported.
                If fCnt(k) > 0 Then
                    fw.Flush()
                    fw.Close()
                    progText = Left(progText, progText.Length - 2)
                    ReportAlarm(mAreaName(k) & " 已导入" & fCnt(k).ToString() & "个零散文件 " & progText & ", Buffer " + mOpt.ChecksumAlgo & ":" & HexCheckSum(areaSum(k)))
                End If
            Next
            ' A separate EXT_CSD file is loaded into buffer1 only when it exists and is exactly
            ' 512 bytes. It replaces any area-1 parts and their sum.
            Dim isCheckSumed As Boolean = False
            k = 1
            flen = &H200
            bufFile = gcBasePath & "\BUF\buffer" & k.ToString() & ".buf"
            fn = gPartFile.ExtCsdFile
            partFile = Path.GetFileName(fn)
            If fn = "" And fileName(k) = "" Then
                ReportAlarm(mAreaName(k) & " 没有选择打开文件, 缓冲区清空为00H")
            ElseIf Not File.Exists(fn) Then
                ReportCaution(mAreaName(k) & " 单独选择打开文件 " & partFile & "，但没有检测到该文件，不能导入，缓冲区清空为00H")
            Else
                fr = New FileStream(fn, FileMode.Open, FileAccess.Read, FileShare.Read, &H100000)
                partLen = fr.Length
                If partLen <> &H200 Then
                    ReportCaution(mAreaName(k) & " 单独选择打开文件" & partFile & "，但检测到该文件大小非512-Bytes，不能导入，缓冲区清空为00H")
                    fr.Close()
                Else
                    buf = New Byte(511) {}
                    fr.Seek(0, SeekOrigin.Begin)
                    fr.Read(buf, 0, &H200)
                    fr.Close()
                    sumAll = 0
                    For i As Integer = 0 To buf.Length - 1
                        sumAll += buf(i)
                    Next
                    areaSum(k) = sumAll
                    fw = New FileStream(bufFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write, &H100000)
                    ReDim Preserve buf(511)
                    fw.Seek(0, SeekOrigin.Begin)
                    fw.Write(buf, 0, &H200)
                    fw.Flush()
                    fw.Close()
                    fileName(k) = fn
                    ReportAlarm(mAreaName(k) & " 已单独导入文件 " & partFile & ", Buffer " & mOpt.ChecksumAlgo & ":" & HexCheckSum(areaSum(k)))
                    isCheckSumed = True
                End If
            End If
            ' Checksum texts are rebuilt from the per-area sums, and selection is set only for
            ' areas that got data.
            For k = 0 To 3
                fn = mAreaName(k)
                For ii As Integer = 0 To 7 - fn.Length
                    fn &= " "
                Next
                mOpt.ChecksumValue(k) = HexCheckSum(k, areaSum(k))
                ' Area 1 is selected when the separate EXT_CSD file was loaded or when area-1
                ' parts were placed; otherwise its reset state stays.
                If k = 1 Then
                    If isCheckSumed Then
                        mOpt.SelectArea(k) = True
                        mOpt.FileName(k) = gPartFile.ExtCsdFile
                    ElseIf fileName(k) <> "" Then
                        mOpt.SelectArea(k) = True
                        mOpt.FileName(k) = fileName(k)
                    End If
                Else
                    ' Areas with several files show the first name with a count suffix.
                    If fileName(k) = "" Or fCnt(k) = 0 Then
                        ReportAlarm(mAreaName(k) & " 没有选择打开文件, 缓冲区清空为00H")
                        mOpt.SelectArea(k) = False
                        mOpt.FileName(k) = ""
                    Else
                        mOpt.SelectArea(k) = True
                        If fCnt(k) = 1 Then
                            mOpt.FileName(k) = fileName(k)
                        Else
                            mOpt.FileName(k) = fileName(k) & "...（共" & fCnt(k).ToString() & "个零散文件）"
                        End If
                    End If
                End If
            Next

            mOpt.ProjectName = ""
            mOpt.ImageName = ""
            mOpt.NoneBuffer = False
            mRep.Times = CSng((My.Computer.Clock.TickCount - starttime) / 1000)
            ReportSuccess("打开文件成功", "零散文件已按指定区域和地址导入到缓冲区")
            Return True
        Catch ex As Exception
            ReportAlarm("Systerm error: " + ex.ToString())
            ' The error text names the area, part and read offset where the failure happened.
            Dim errstr As String = "打开零散文件错误[ELSF00]！" & ", Area=" & k.ToString() & ", part=" & j.ToString() & ", ADDR=" & addr.ToString()
            ReportError("打开错误", errstr + ": " + ex.ToString())
            Return False
        End Try

    End Function
#End Region

#Region " Other "

#Region "CheckSUM SHA-256"

    ''' <summary>
    ''' Computes the SHA-256 of fn and compares it, ignoring case, with gChecksumSHA256Code. A
    ''' mismatch or hash failure sends an error report and returns False, which stops the calling
    ''' open.
    ''' </summary>
    Private Function VerifyChecksumSHA256(ByVal fn As String) As Boolean
        Try
            ReportOnceStart("打开文件", "正在比对文件校验码 SHA-256...")
            ReportAlarm("Opened SHA-256 File：" & gChecksumSHA256File)
            ReportAlarm("Be Verify SHA-256 Code：" & UCase(gChecksumSHA256Code))

            ReportAlarm("Opened Data File：" & fn)
            Dim cCode As String = ""
            If Not CalcFileSHA256(fn, cCode) Then
                ReportError(Lang("比对错误", "Verify failure"), Lang("数据文件校验码 SHA-256 计算错误[EVS01]！停止打开操作", "Verify the buffer checksum SHA-256 failure[EVS01], Stop operation."))
                Return False
            End If
            ReportAlarm("Calculated SHA-256 Code：" & UCase(cCode))

            If UCase(cCode) <> UCase(gChecksumSHA256Code) Then
                ReportError(Lang("比对错误", "Verify failure"), Lang("数据文件校验码 SHA-256 比对错误[EVS02]！停止打开操作", "Verify the file checksum SHA-256 failure[EVS02], Stop operation."))
                Return False
            End If
            ReportSuccess(Lang("比对成功", "Calc success"), Lang("文件校验码 SHA-256 比对成功，继续下一步打开操作", "Verify the file checksum success, continute for next operation."))
            Return True

        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            ReportError(Lang("比对错误", "Verify failure"), Lang("数据文件校验码 SHA-256 比对错误[EVS0F]！停止打开操作", "Verify the file checksum SHA-256 failure[EVS0F], Stop operation."))
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Hashes the whole file and returns the hash as 64 uppercase hex digits in sumcode.
    ''' Cancellation is checked only after hashing ends.
    ''' </summary>
    Private Function CalcFileSHA256(ByVal fn As String, ByRef sumcode As String) As Boolean
        sumcode = ""
        Try
            Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
            Dim sha256 As New SHA256CryptoServiceProvider()
            Dim bHash As Byte() = sha256.ComputeHash(fs)
            fs.Close()
            fs = Nothing
            If mCancel Then
                ReportCancel()
                Return False
            End If

            Dim [sByte] As String
            For i As Integer = 0 To bHash.Length - 1
                [sByte] = bHash(i).ToString("X")
                If [sByte].Length = 1 Then
                    [sByte] = "0" + [sByte]
                End If
                sumcode += [sByte]
            Next
            Return True

        Catch ex As Exception
            ReportAlarm("Systerm error: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wraps CalcFileMd5 with start and end reports, returning the hash in uppercase through
    ''' revsum. On failure the report carries CalcFileMd5's error text.
    ''' </summary>
    Public Function ReportCalcFileMd5(ByVal fn As String, Optional ByRef revsum As String = "", Optional ByVal tipStart As Boolean = False) As Boolean
        If tipStart Then
            ReportOnceStart("正在计算", Lang("正在计算文件 MD5，请稍候...", "Calculating file MD5..."))
        Else
            ReportOnceStart("", "")
        End If

        Dim md5 As String = ""
        If CalcFileMd5(fn, md5) = 0 Then
            ReportError(Lang("操作失败", "Oper failure"), Lang("文件MD5计算失败[EOM5001]！停止打开操作", "Get file MD5 failure[EOM5001], Stop operation.") & md5)
            Return False
        End If
        revsum = UCase(md5)
        ReportOnceEnd(Lang("文件 MD5: ", "File MD5: ") & UCase(md5))
        Return True
    End Function

    ''' <summary>
    ''' Returns the hashing time in milliseconds, and 0 when hashing failed or was cancelled. On
    ''' failure, s carries the error text instead of a hash.
    ''' </summary>
    Public Function CalcFileMd5(ByVal fn As String, ByRef s As String) As Integer
        Dim t As Integer = My.Computer.Clock.TickCount
        s = ""
        Try
            Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
            Dim md5 As New MD5CryptoServiceProvider()
            Dim bHash As Byte() = md5.ComputeHash(fs)
            fs.Close()
            fs = Nothing
            If mCancel Then
                ReportCancel()
                Return 0
            End If

            Dim [sByte] As String
            For i As Integer = 0 To bHash.Length - 1
                [sByte] = bHash(i).ToString("X")
                If [sByte].Length = 1 Then
                    [sByte] = "0" + [sByte]
                End If
                s &= [sByte]
            Next

            t = My.Computer.Clock.TickCount - t
            ' A hash finished within one clock tick would measure 0 and look like a failure, so
            ' the time is raised to 1.
            If t = 0 Then
                t = 1
            End If
            Return t

        Catch ex As Exception
            s = "Calculation failed(EOM5000). System error message:" & vbCrLf & ex.ToString()
            Return 0
        End Try
    End Function
#End Region
#End Region

#End Region

End Class
