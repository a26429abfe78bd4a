' Reads a partition-table configuration file, fills the shared mpImageInfo partition tables and
' logs one row per partition to the RichTextBox txtInfo through Pro. The form also opens an
' EXT_CSD data file into gPartFile, sets up gPartFile and the area-size combo boxes, and starts
' the background worker that loads the selected files. It also reads a SHA-256 value from a text
' file. OpenScatterFile only parses and reports. Its comma-separated rows show padded sizes and
' end addresses so the user can check them before confirming the import.
Imports System.IO
Partial Class FormFile
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的

    Private Function OpenScatterFile(ByVal fn As String) As Boolean
        Dim i, j As Integer
        Dim retn As Boolean
        Dim s As String = ""
        ' The caption carries the current time so each parse run can be told apart in the screen
        ' log and in the SaveLogNormal log.
        Dim sCaption As String = "正在解析配置文件..." & "    (" & Now.ToString & ")"
        '
        Pro(sCaption, Color.Blue)
        Pro("   " & fn, Color.Black)

        SaveLogNormal(sCaption)
        '
        Dim scatterfiledir As String = My.Computer.FileSystem.GetFileInfo(fn).DirectoryName
        Dim scatterfilename As String = My.Computer.FileSystem.GetFileInfo(fn).Name
        '
        mpImageInfo.infiledir = scatterfiledir
        mpImageInfo.scatterfilename = scatterfilename
        '
        '也是输出目录
        mpImageInfo.outfiledirName = "OutputImg"
        ' The output folder is created under the configuration directory, next to the input files,
        ' and is only created when it does not already exist.
        mpImageInfo.outfiledir = scatterfiledir & "\" & mpImageInfo.outfiledirName
        mpImageInfo.outputfile(0) = "PROSv2.USER"
        mpImageInfo.outputfile(1) = "PROSv2.EXT_CSD"
        mpImageInfo.outputfile(2) = "PROSv2.BOOT1"
        mpImageInfo.outputfile(3) = "PROSv2.BOOT2"
        mpImageInfo.mtkplatformname = "UniSOC_PART"

        '
        If Not (Directory.Exists(mpImageInfo.outfiledir)) Then
            Call Directory.CreateDirectory(mpImageInfo.outfiledir)
        End If
        '
        Dim pa() As String = Split(mDev.Device, " ")
        If InStr(pa(0), "/") > 0 Then
            pa(0) = Replace(pa(0), "/", "_")
        End If
        Dim pfn() As String
        mpImageInfo.outputimg = "PROSv2_" & mpImageInfo.mtkplatformname & "_" & pa(0) & ".img"

        Dim xsize As Int64 = 0
        ' 读取格式化配置文件
        Dim pstr() As String

        Dim scattercont() As String = File.ReadAllLines(fn)
        '第一行内容
        If scattercont.Length = 0 OrElse InStr(scattercont(0), "<Partitions flash_size=") = 0 Then
            sCaption = "检测到非有效格式的分区表配置文件！"
            MsgBox(sCaption, MsgBoxStyle.Exclamation, "警告！！！")
            Pro("   " & sCaption, Color.Red)
            '
            ReportError("", sCaption)

            Return False
        Else
            pstr = Split(scattercont(0), " ")
            If pstr.Length < 3 Then
                sCaption = "检测到非有效格式的分区表配置文件！"
                MsgBox(sCaption, MsgBoxStyle.Exclamation, "警告！！！")
                Pro("   " & sCaption, Color.Red)
                '
                ReportError("", sCaption)

                Return False
            Else
                If InStr(pstr(1), "flash_size") = 0 Then
                    sCaption = "检测到非有效格式的分区表配置文件！"
                    MsgBox(sCaption, MsgBoxStyle.Exclamation, "警告！！！")
                    Pro("   " & sCaption, Color.Red)
                    '
                    ReportError("", sCaption)

                    Return False
                Else
                    ' The value after "0x" has its last character, the closing quote, cut off and
                    ' is read as hex; flash_size="0x200000000" gives 8589934592 bytes and 16777216
                    ' sectors of 512 bytes. If "0x" is absent, xsize stays 0 and the sector
                    ' maximum is left unchanged.
                    Dim scattercontflashsize_ary() As String = Split(pstr(1), "0x")
                    If scattercontflashsize_ary.Length = 2 Then
                        xsize = CLng("&H" & Strings.Left(scattercontflashsize_ary(1), scattercontflashsize_ary(1).Length - 1))
                        mpImageInfo.UserAreaSectorMax = xsize \ 512
                        mpImageInfo.BootAreaSize = 1024 * 1024
                    End If
                    mpImageInfo.MergePgptFile = False

                    ' Each Partition section has six named items, and ReadConfigXml returns their
                    ' values flattened in this order. Item k of partition i is therefore read at
                    ' Value(i * 6 + k).
                    With gConfigMain
                        .SectionSum = 0
                        .Section = "Partition"       ' 配置文件的节名称
                        ReDim .Name(5)   ' 配置文件的项名称,并预留空间
                        ReDim .Value(5)
                        .Name(0) = "id"
                        .Name(1) = "size"
                        .Name(2) = "file_name"
                        .Name(3) = "start_addr"
                        .Name(4) = "region"
                        .Name(5) = "operation_type"

                        For i = 0 To 5
                            .Value(i) = ""
                        Next i
                    End With
                    '
                    retn = ReadConfigXml(fn, gConfigMain.Section, gConfigMain.Name, gConfigMain.Value, gConfigMain.SectionSum)
                    If retn = False Then
                        sCaption = "读取配置文件失败！"
                        MsgBox(sCaption, MsgBoxStyle.Exclamation, "警告！！！")
                        Pro("   " & sCaption, Color.Red)
                        '
                        ReportError("", sCaption)
                        SaveLogNormal(sCaption)
                        '
                        Return False
                    Else
                        Dim padText As String = ""
                        Dim paddedSize As Int64 = 0
                        j = 0

                        '
                        s = "分区序号,分区名称,选择导入,起始地址,结束地址,芯片区域,文件名称,文件大小"
                        Pro(s, Color.Black)
                        '
                        SaveLogNormal(s)
                        ' For i = 2 the loop reads id from Value(12), size from Value(13),
                        ' file_name from Value(14), start_addr from Value(15), region from
                        ' Value(16) and operation_type from Value(17).
                        For i = 0 To gConfigMain.SectionSum - 1
                            s = ""
                            mpImageInfo.partitionIndex(i) = i
                            mpImageInfo.partitionName(i) = gConfigMain.Value(i * 6 + 0)
                            ' A partition counts as selected for import when its operation_type
                            ' contains "download" in any letter case.
                            mpImageInfo.isDownload(i) = (InStr(LCase(gConfigMain.Value(i * 6 + 5)), "download") > 0)
                            '
                            pfn = Split(LCase(gConfigMain.Value(i * 6 + 3)), "x")
                            If pfn.Length = 2 Then
                                mpImageInfo.physicalStartAddress(i) = CLng("&H" & pfn(1))
                            Else
                                mpImageInfo.physicalStartAddress(i) = 0
                            End If
                            pfn = Split(LCase(gConfigMain.Value(i * 6 + 1)), "x")
                            If pfn.Length = 2 Then
                                mpImageInfo.partitionSize(i) = CLng("&H" & pfn(1))
                            Else
                                mpImageInfo.partitionSize(i) = 0
                            End If
                            '
                            mpImageInfo.region(i) = UCase(gConfigMain.Value(i * 6 + 4))
                            ' The region flags for slots 0, 2 and 3 are only ever set to True in
                            ' this method, so once set they stay set for later calls. Slot 1 is
                            ' cleared on every pass.
                            mpImageInfo.regionenable(1) = False
                            If mpImageInfo.regionenable(0) = False And InStr(mpImageInfo.region(i), "USER") > 0 Then
                                mpImageInfo.regionenable(0) = True
                            End If
                            If mpImageInfo.regionenable(2) = False And (InStr(mpImageInfo.region(i), "BOOT_1") > 0 Or InStr(mpImageInfo.region(i), "_BOOT1") > 0) Then
                                mpImageInfo.regionenable(2) = True
                            End If
                            If mpImageInfo.regionenable(3) = False And (InStr(mpImageInfo.region(i), "BOOT_2") > 0 Or InStr(mpImageInfo.region(i), "_BOOT2") > 0) Then
                                mpImageInfo.regionenable(3) = True
                            End If
                            mpImageInfo.fileName(i) = gConfigMain.Value(i * 6 + 2)
                            ' 先判断每个文件存在，并计算分区大小，防止分区大小为0的分区不能显示大小
                            If IO.File.Exists(mpImageInfo.infiledir & "\" & mpImageInfo.fileName(i)) Then
                                mpImageInfo.fileSize(i) = My.Computer.FileSystem.GetFileInfo(mpImageInfo.infiledir & "\" & mpImageInfo.fileName(i)).Length
                                '
                                If mpImageInfo.partitionSize(i) = 0 Then
                                    '
                                    mpImageInfo.partitionSize(i) = mpImageInfo.fileSize(i)
                                    '
                                End If
                            Else
                                mpImageInfo.fileSize(i) = 0
                            End If
                            '
                            ' 先初始化
                            gBootFileSize(2) = 1024 * 1024
                            '
                            If InStr(mpImageInfo.region(i), "BOOT_1") > 0 Or InStr(mpImageInfo.region(i), "_BOOT1") > 0 Then
                                '总要留足一片的空间(1024KB)
                                If mpImageInfo.fileSize(i) = 0 Then
                                    gBootFileSize(0) = 1024 * 1024
                                Else
                                    gBootFileSize(0) = mpImageInfo.fileSize(i)
                                End If
                                If gBootFileSize(2) < gBootFileSize(0) Then
                                    If gBootFileSize(0) Mod (1024 * 1024) = 0 Then
                                        gBootFileSize(2) = gBootFileSize(0)
                                    Else
                                        gBootFileSize(2) = (gBootFileSize(0) \ (1024 * 1024)) * (1024 * 1024) + (1024 * 1024)
                                    End If
                                End If
                                If gBootFileSize(2) < gBootFileSize(1) Then
                                    If gBootFileSize(1) Mod (1024 * 1024) = 0 Then
                                        gBootFileSize(2) = gBootFileSize(1)
                                    Else
                                        gBootFileSize(2) = (gBootFileSize(1) \ (1024 * 1024)) * (1024 * 1024) + (1024 * 1024)
                                    End If
                                End If
                                mpImageInfo.partitionSize(i) = gBootFileSize(2)
                            End If
                            If InStr(mpImageInfo.region(i), "BOOT_2") > 0 Or InStr(mpImageInfo.region(i), "_BOOT2") > 0 Then
                                '总要留足一片的空间(1024KB)
                                If mpImageInfo.fileSize(i) = 0 Then
                                    gBootFileSize(1) = 1024 * 1024
                                Else
                                    gBootFileSize(1) = mpImageInfo.fileSize(i)
                                End If
                                If gBootFileSize(2) < gBootFileSize(0) Then
                                    If gBootFileSize(0) Mod (1024 * 1024) = 0 Then
                                        gBootFileSize(2) = gBootFileSize(0)
                                    Else
                                        gBootFileSize(2) = (gBootFileSize(0) \ (1024 * 1024)) * (1024 * 1024) + (1024 * 1024)
                                    End If
                                End If
                                If gBootFileSize(2) < gBootFileSize(1) Then
                                    If gBootFileSize(1) Mod (1024 * 1024) = 0 Then
                                        gBootFileSize(2) = gBootFileSize(1)
                                    Else
                                        gBootFileSize(2) = (gBootFileSize(1) \ (1024 * 1024)) * (1024 * 1024) + (1024 * 1024)
                                    End If
                                End If
                                mpImageInfo.partitionSize(i) = gBootFileSize(2)
                            End If
                            '
                            s = s & (i + 1).ToString & "," & mpImageInfo.partitionName(i) & "," & mpImageInfo.isDownload(i).ToString & ",0x" & Hex(mpImageInfo.physicalStartAddress(i)) & ","
                            padText = ""
                            paddedSize = mpImageInfo.fileSize(i)
                            ' Sizes are rounded up to a multiple of 16 bytes. A 1000-byte file has
                            ' remainder 8, pads to 1008 and notes "+8Byte"; the end address is
                            ' then start + 1008 - 1.
                            If paddedSize Mod 16 > 0 Then
                                paddedSize = (paddedSize \ 16 + 1) * 16
                                padText = "(补齐+" & (16 - (mpImageInfo.fileSize(i) Mod 16)).ToString & "Byte)"
                            End If
                            If mpImageInfo.partitionSize(i) = 0 Then
                                s = s & "0"
                            Else
                                s = s & "0x" & Hex(mpImageInfo.physicalStartAddress(i) + paddedSize - 1)
                            End If
                            s = s & "," & mpImageInfo.region(i) & "," & mpImageInfo.fileName(i) & ",0x" & Hex(paddedSize) & padText
                            '
                            Pro(s, Color.Black)
                            '
                            SaveLogNormal(s)
                            '
                            If mpImageInfo.isDownload(i) = True Then j = j + 1
                        Next i
                        s = "待导入零散文件数目共 " & j.ToString & "个"
                        Pro(s, Color.Black)
                        SaveLogNormal(s)
                        '
                        '
                        sCaption = "已解析配置文件(" & mpImageInfo.scatterfilename & "), " &
                            "请确保以上需要合并的所有原始零散文件已存放在配置文件所在目录下: " & mpImageInfo.infiledir & "\   (" & Now.ToString & ")"
                        '
                        Pro(sCaption, Color.Green)
                        SaveLogNormal(sCaption)
                        '
                        '
                        sCaption = "核对正确后点击【确定】按钮后把所选零散文件按指定区域与地址导入到缓冲区..."
                        Pro(sCaption, Color.DarkGray)
                        SaveLogNormal(sCaption)
                        '
                        Return retn
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends one colored line prefixed "&gt;&gt;" to txtInfo, then moves the caret to the end and
    ''' scrolls so the newest line stays visible. Empty text adds nothing.
    ''' </summary>
    Private Sub Pro(ByVal ProText As String, _
    ByVal ProColor As Color)
        Try
            'textbox最上面那行变成倒数第二行后换行
            Dim TempString As String '临时字符串
            Dim TextBoxLen As Integer '控件中字符串长度
            Dim MsgLen As Integer '要加入到控件中的字符长度
            Dim I As Integer
            '将原内容加入到临时字符串中
            TempString = txtInfo.Text
            '获取控件中字符串的长度
            TextBoxLen = TempString.Length
            '设置临时字符串的内容
            '获取要写入字符串的长度
            MsgLen = ProText.Length
            '如果字符串长度则返回
            If MsgLen = 0 Then Exit Sub
            '
            '-------------以下代码实现将控件的第一行变成倒数第二行后换行--------------
            '逆序循环字符串,用于查找"char 10" 在内容中倒数第一个"字符10"的位置
            If TextBoxLen > 0 Then
                For I = TextBoxLen - 2 To 1 Step -1
                    '判断是否为chr(10),这里使用Asc()函数,这样效率非常高
                    '当找到字符10,结束循环
                    If Asc(Mid(TempString, I, 1)) = 10 Then Exit For
                Next I
                txtInfo.SelectionStart = I
                txtInfo.SelectionLength = 2
                txtInfo.SelectedText = "  "
            End If
            '
            '上面循环结束后i即为"char 10"在内容中的位置

            '选择需要加入的内容
            txtInfo.Select(TextBoxLen + 1, MsgLen + 2)
            '单独设置此内容的字体颜色
            txtInfo.SelectionColor = ProColor
            '选中内容是空的，只有颜色，可以看作加入，如果不为空，就是选中，可以替换
            txtInfo.SelectedText = ">>" & ProText & vbCrLf
            '将插入符置于RichTextBox的文本末尾
            txtInfo.SelectionStart = txtInfo.TextLength
            '设置焦点在控件上
            txtInfo.Focus()
            '自动滚动到插入符的位置
            txtInfo.ScrollToCaret()
            '暂停10个Tick，若可以改善API过调用问题
            System.Threading.Thread.Sleep(10)
            '
        Catch ex As IOException
            ' Only IOException is caught here; any other exception from the control goes to the
            ' caller.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Three gated checks run in order, and each runs only if the one before passed: a file is
    ''' chosen, an .img file must pass ScanImage, and the buffer disk must have room for the file. A
    ''' pass stores the path and ticks the EXT_CSD box; any failure clears both.
    ''' </summary>
    Private Sub btnOpnePartExtCSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpnePartExtCSD.Click
        Dim FileTotalByte, DiskFreeSpace As Long
        Dim openbin As Boolean = False
        Dim fn As String = ""

        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("打开文件到 EXT_CSD...", "Open Data File to EXT_CSD...")
        OpenFileDialog1.Filter = "All File|*.*|Bin File|*.bin|EXT_CSD File|*.EXT_CSD" ' 指定可打开的文件类型
        '
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            openbin = True
        End If
        If openbin Then
            fn = OpenFileDialog1.FileName
            '
            If UCase(Path.GetExtension(fn)) = ".IMG" Then
                openbin = ScanImage(fn)
                If Not openbin Then
                    Msg("不能将镜像当成文件打开到缓冲区，请选择【打开镜像】进行操作。")
                End If
            End If
        End If
        '
        If openbin Then
            ' FileTotalByte and DiskFreeSpace are filled by the check and are used only to build
            ' the MB figures in the message.
            openbin = clsFile.CheckDiskFreeSpace(fn, FileTotalByte, mOpt.BufferPath, DiskFreeSpace)
            If Not openbin Then
                Msg("数据文件容量(" & Format(FileTotalByte / (1024 * 1024), "#0") & "MB) > 缓冲区所在磁盘分区[" & Path.GetPathRoot(mOpt.BufferPath) & "]容量(" & Format(DiskFreeSpace / (1024 * 1024), "#0") & "MB)! " & vbCrLf & "不能打开数据文件到缓冲区。请确保磁盘分区足够空间...")
            End If
        End If
        '
        If openbin Then
            ' mOper is set to "OpenPartFile" only on success; every failed path leaves it empty.
            gPartFile.ExtCsdFile = fn
            TextBoxOpnePartExtCSD.Text = fn
            TextBoxOpnePartExtCSD.SelectionStart = TextBoxOpnePartExtCSD.Text.Length
            CheckBoxSelectExtCSD.Checked = True
            '
            mOper = "OpenPartFile"
        Else
            mOper = ""
            gPartFile.ExtCsdFile = ""
            TextBoxOpnePartExtCSD.Text = ""
            CheckBoxSelectExtCSD.Checked = False
        End If
    End Sub

    Private Sub txtOpnePartXmlFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOpnePartXmlFile.TextChanged, TextBoxOpnePartUserBoot.TextChanged

    End Sub

    ''' <summary>
    ''' Needs gPartFile.Setting to be set first. It reads area sizes from the combo boxes as hex, so
    ''' text that is not hex makes CLng throw here. It then starts Thread_DoWork on a new thread and
    ''' returns True at once without waiting for the work to finish.
    ''' </summary>
    Function OpenPartFile() As Boolean
        If Not gPartFile.Setting Then
            Msg("未选择文件！")
            Return False
        End If

        ' The user area comes from the sector-count box. Slot 1 is fixed at 512, and slot 3 copies
        ' the boot size of slot 2, so "100000" gives 1048576 bytes for both boot areas.
        gPartFile.AreaSize(0) = CLng("&h" & cboUserAreaSectorMax.Text)
        gPartFile.AreaSize(1) = 512
        gPartFile.AreaSize(2) = CLng("&h" & cboBootSize.Text)
        gPartFile.AreaSize(3) = gPartFile.AreaSize(2)
        gPartFile.Device = ComboBoxDeviceName.Text

        '开始处理
        mOpt.NoneBuffer = False
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        ' Options and the MD5 choice are copied into clsFile before the thread starts, because the
        ' worker reads them from there.
        clsFile.Opt = mOpt
        clsFile.IsCalcFileMd5 = CheckBoxCalcFileMd5.Checked
        Dim t As New System.Threading.Thread(AddressOf Thread_DoWork)
        t.Start()
        Return True
    End Function

    ''' <summary>
    ''' Resizes every per-file array of gPartFile to gcPartFileMax + 1 entries and clears the area
    ''' and file names. It then fills the device name and the size combo boxes from mDev.
    ''' </summary>
    Private Sub InitPartFile()
        Dim i As Integer
        Dim s, d As String
        Dim p() As String
        '---------
        ReDim gPartFile.Check(gcPartFileMax)
        ReDim gPartFile.Area(gcPartFileMax)
        ReDim gPartFile.FileName(gcPartFileMax)
        ReDim gPartFile.FileSize(gcPartFileMax)
        ReDim gPartFile.StartAddr(gcPartFileMax)
        ReDim gPartFile.PartSize(gcPartFileMax)
        ReDim gPartFile.EndSector(gcPartFileMax)
        '
        For i = 0 To gcPartFileMax
            gPartFile.Area(i) = 0
            gPartFile.FileName(i) = ""
        Next i
        gPartFile.Setting = False
        gPartFile.PartFile = ""
        gPartFile.ExtCsdFile = ""
        '
        ReDim gPartFile.AreaSize(3)
        ' Only the first space-separated token of the device name is kept, and the box is locked
        ' so the user cannot change it.
        gPartFile.Device = Split(mDev.Device, " ")(0)
        '
        ComboBoxDeviceName.Text = Split(mDev.Device, " ")(0)
        ComboBoxDeviceName.Enabled = False
        '

        '
        p = {"760000",
            "720000",
            "748000",
            "774000",
            "734000",
            "72C000",
            "747C000",
            "E8F6000",
            "E8F8000"}
        ' The device's first size is divided by 512 and shown as hex, the same unit and base
        ' OpenPartFile parses back. It is added to the preset list only when it is not already
        ' there, so no entry is duplicated.
        s = Hex(mDev.SizeNand(0) \ 512)
        cboUserAreaSectorMax.Items.Clear()
        cboUserAreaSectorMax.Items.AddRange(p)
        If Not p.Contains(s) Then
            cboUserAreaSectorMax.Items.Add(s)
        End If
        cboUserAreaSectorMax.Text = s
        cboUserAreaSectorMax.Enabled = True

        '
        cboBootSize.Text = "100000"
        cboBootSize.Enabled = True

        ' When this fixed folder exists, the EXT_CSD path box is prefilled and ticked. Nothing in
        ' gPartFile.ExtCsdFile is set by this.
        d = "D:\Client\Sample\Sample.V2.eMMC\Batch01\"
        If Directory.Exists(d) Then
            TextBoxOpnePartExtCSD.Text = d & "ext_CSD.BIN"
            TextBoxOpnePartExtCSD.SelectionStart = TextBoxOpnePartExtCSD.Text.Length
            CheckBoxSelectExtCSD.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Both ByRef outputs are cleared first, so a cancelled dialog or a failed read returns False
    ''' with fn and sum empty. Exceptions are shown and also give False.
    ''' </summary>
    Private Function OpenSha256CodeFile(ByRef fn As String, ByRef sum As String) As Boolean
        '
        sum = ""
        fn = ""
        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("浏览打开SHA-256校验码值文件(_SHA256.txt)...", "Open SHA-256 Value code file(_SHA256.txt)....")
        OpenFileDialog1.Filter = "SHA-256 code file|*.txt|All file|*.*" ' 指定可打开的文件类型
        '
        Try
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                fn = OpenFileDialog1.FileName
                '
                If ReadSha256File(fn, sum) Then
                    '
                    Return True
                    '
                Else
                    fn = ""
                End If
            End If
            '
            Return False
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for an existing file whose first line could be read. sum is then always
    ''' exactly 64 characters long.
    ''' </summary>
    Private Function ReadSha256File(ByVal fn As String, ByRef sum As String) As Boolean
        Dim i, j As Integer
        Dim mSHA256SumFileStream As StreamReader = Nothing
        '
        sum = ""
        Try
            If File.Exists(fn) Then
                mSHA256SumFileStream = New StreamReader(fn)
                ' Only the first line is read. An empty file makes ReadLine return Nothing, so
                ' Trim throws. The catch below then closes the file, shows the message and returns
                ' False.
                sum = mSHA256SumFileStream.ReadLine.Trim
                mSHA256SumFileStream.Close()
                '
                j = 63 - sum.Length
                For i = 0 To j
                    sum = "0" & sum
                Next i
                sum = Strings.Right(sum, 64)
                Return True
            Else
                sum = ""
                Return False
            End If
        Catch ex As Exception
            If mSHA256SumFileStream IsNot Nothing Then mSHA256SumFileStream.Close()
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub CheckBoxCalcFileMd5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCalcFileMd5.CheckedChanged

    End Sub

    ''' <summary>
    ''' Releases the designer's component container when disposing, and then always lets the base
    ''' form dispose, even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
