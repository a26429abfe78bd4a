Module ModuleMain
    '以下为UP2013Module,UP2013Form使用的变量和函数

    Friend Const gcPartFileMax As Integer = 15

    ''' <summary>
    ''' The arrays in this structure are parallel, with one index per partition entry, and must be
    ''' resized together.
    ''' </summary>
    Friend Structure gPartFileStructure
        Friend Setting As Boolean    '=0 系统文件不可设置
        Friend PartFile As String     '分区文件
        Friend Check() As Boolean    '配置是否选中
        Friend Area() As Integer     'area区 0-3
        Friend AreaSize() As Long     '配置的区大小（总）
        Friend FileName() As String  '烧写文件名
        Friend FileSize() As Long     '烧写文件大小
        Friend StartAddr() As Long     '起始地址
        Friend PartSize() As Long     '分区大小，=0 与下一分区 相同
        Friend EndSector() As Long     '结束扇区，在area之内
        Friend Device As String   '设备 mmc或spi
        Friend ExtCsdFile As String   'extcsd文件
    End Structure
    Friend gPartFile As gPartFileStructure

    Friend Structure gConfigMainXmlStructure    '读xml的auto文件 XmlrdReadSpareBuffer
        Friend SectionSum As Integer   '实际个数
        Friend Section As String       '节名称
        Friend Name() As String       '节点属性
        Friend Value() As String       '节点属性值
    End Structure
    Friend gConfigMain As gConfigMainXmlStructure

    Friend Structure gConfigMainMTK2XmlStructure    '读xml的auto文件 XmlrdReadSpareBuffer
        Friend partNumber As String
        Friend id As String
        Friend boot1Size As String
        Friend boot2Size As String
        Friend rpmbSize As String
        Friend userSize As String
        Friend gp1Size As String
        Friend gp2Size As String
        Friend gp3Size As String
        Friend gp4Size As String
    End Structure

    Friend Const gcMaxFilePartMTK2 As Integer = 511
    Friend gConfigMainMTK2() As gConfigMainMTK2XmlStructure

    ''' <summary>
    ''' The head template declares 0x400000 (4,194,304) bytes of flash and a 0x200 (512) byte block.
    ''' </summary>
    Friend gPartXmlFormathead As String = "<Partitions flash_size=""0x400000"" block_size=""0x200"">"
    Friend gPartXmlFormat As String = "<Partition id=""dat00"" size=""0"" file_name=""boot2.rom"" start_addr=""addr0x0"" region=""EMMC_BOOT1"" operation_type=""download""/>"
    Friend gPartXmlFormatEnd As String = "</Partitions>"
    ''' <summary>
    ''' Holds three elements, indexes 0 to 2.
    ''' </summary>
    Friend gBootFileSize(2) As Long

    ''' <summary>
    ''' Each element named Section appends Name.Length values to Value, so element k's attribute i
    ''' sits at k*n+i. For example, with n = 3, two matches give six entries. An empty or "null"
    ''' name, or an attribute the element lacks, yields "". Any exception, such as a missing file or malformed XML, returns False, and Value
    ''' keeps what was filled so far.
    ''' </summary>
    Friend Function ReadConfigXml(ByVal FileName As String, ByVal Section As String, ByVal Name() As String, ByRef Value() As String, ByRef sectionsum As Integer) As Boolean
        Dim _xmlr As Xml.XmlTextReader = Nothing
        Try
            Dim i As Integer
            Dim n As Integer    '节点数
            Dim j As Integer    '已加的节点数
            n = Name.Length
            j = 0
            _xmlr = New Xml.XmlTextReader(FileName)
            _xmlr.WhitespaceHandling = Xml.WhitespaceHandling.None
            sectionsum = 0
            Do While _xmlr.Read
                If _xmlr.NodeType = Xml.XmlNodeType.Element AndAlso _xmlr.Name = Section Then
                    sectionsum = sectionsum + 1
                    ' Preserve keeps the values from earlier matches while room is added for this
                    ' one.
                    ReDim Preserve Value(n + j - 1)
                    For i = 0 To n - 1
                        If (Name(i) = "") Or (Name(i) = "null") Then
                            Value(i + j) = ""
                        Else
                            Value(i + j) = If(_xmlr.MoveToAttribute(Name(i)), _xmlr.Value, "")
                        End If
                    Next i
                    j = j + n
                End If
            Loop

            _xmlr.Close()
            Return True
        Catch ex As Exception
            If _xmlr IsNot Nothing Then _xmlr.Close()
            Return False
        End Try
    End Function

    '多区烧录
    Friend Structure ImageInfo
        Dim partitionIndex() As Integer
        Dim partitionName() As String
        Dim isDownload() As Boolean
        Dim physicalStartAddress() As Long
        Dim partitionSize() As Long
        Dim region() As String
        Dim regionenable() As Boolean
        Dim fileName() As String
        Dim fileSize() As Long
        Dim infiledir As String
        Dim scatterfilename As String
        Dim outfiledir As String
        Dim outfiledirName As String
        Dim outputfile() As String
        Dim mtkplatformname As String
        Dim outputimg As String
        Dim UserAreaSectorMax As Int64
        Dim BootAreaSize As Int64
        Dim MergePgptFile As Boolean
    End Structure
    Friend mpImageInfo As ImageInfo

    Friend Const gcMAX_PARTITION_COUNT As Integer = 128

End Module
