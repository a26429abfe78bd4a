' Stand-in for the host program's shared module (UP2013Module.ModuleDLL): the device, option and
' report structures with the fields GALVALIA uses, the report colour and result codes, and the
' host's INI readers. The host itself is not here.
Namespace UP2013Module

    Public Module ModuleDLL

        Public Structure gDeviceStructure
            Public Manu As String
            Public Device As String
            Public AppName As String
            Public Types As String
            Public SizeAllNand As Long
            ''' <summary>Per area (0 = user area): size, block size, page size, bus width and block count.</summary>
            Public SizeNand() As Long
            Public SizeNandBlock() As Long
            Public SizeNandPage() As Long
            Public BwNand() As Long
            Public SizeNandBlockSum() As Long
        End Structure

        Public Structure gOptionStructure
            Public OperType As String
            Public AppName As String
            Public Language As String
            Public BasePath As String
            Public BufferPath As String
            Public LogPath As String
            Public ChecksumAlgo As String
            Public ChecksumValue() As String
            Public ChecksumTotal As String
            Public FileName() As String
            Public SelectArea() As Boolean
            Public SelectAreaSize() As Long
            Public ImageName As String
            Public ProjectName As String
            Public NoneBuffer As Boolean
            Public SelectDeviceByImage As Boolean
            Public LockImage As Boolean
            Public PassWordImage As String
            Public ManuAtImage As String
            Public DeviceAtImage As String
        End Structure

        Public Structure gReportStructure
            Public Oper As String
            Public Res() As Integer
            Public Tip() As String
            Public ResAll As Integer
            Public TipAll As String
            Public Info As String
            Public Log As String
            Public Color As Integer
            Public Prog As Integer
            Public ProgText As String
            Public Times As Single
            Public Ts As String
        End Structure

        Public Enum gColor
            colorAlarm = 1
            colorError = 5
            colorNormal = 7
        End Enum

        Public Enum gRes
            resFail = 0
            resNone = 8
        End Enum

        Public Enum EnumRetcode
            RC_SUCCESS = 0
            RC_FAIL = 1
        End Enum

        ''' <summary>The host's reader of an image's device INI; it is not here, so nothing is read.</summary>
        Public Function ReadDevIni(ByRef dev As gDeviceStructure, ByVal fileName As String) As Boolean
            Return False
        End Function

        ''' <summary>The host's reader of an image's option INI; it is not here, so nothing is read.</summary>
        Public Function ReadOptIni(ByRef opt As gOptionStructure, ByRef dev As gDeviceStructure, ByVal fileName As String) As Boolean
            Return False
        End Function

    End Module

End Namespace
