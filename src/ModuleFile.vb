Imports UP2013Module

''' <summary>
''' Shared data types and constants for image file handling.
''' </summary>
Module ModuleFile
    '文件数据处理
    Friend Enum gFileDataType     '文件数据类型
        Normal
        PartTable     '分区表BL数据
        PartStack    '分区映射BL数据
        UpImage     'Up自己烧写数据
        SmtImage     '工厂烧录数据
    End Enum

    '用户信息
    Friend Enum gUserName
        UpUser
        ProShenzhen
        ProEvdatro
        ProSuzhou
        ProHuabei
        UpQuarara
        GaldetraSz
        ProTeltaFen
        GaldetraLanralin
        PelvaRia
    End Enum

    ''' <summary>
    ''' The program folder that holds DAT\, INI\ and BUF\.
    ''' </summary>
    Friend gcBasePath As String = My.Application.Info.DirectoryPath
    Friend Const gcAppName As String = "FileEmmc848ProPtMtk" '程序名
    Friend Const gcBufferBlankValue As Integer = 0
    Friend Const gcAppVersion As String = "V3.2.05.28"
    '000 V1		2013.11.19
    '001	  V1.0  修改shell版的toolbar样式问题。更新到0.9.7版本
    '002   V1.1  增加EMMC_BOOT用户空间。更新到0.9.10版本
    '003   V1.2  增加MTK平台
    '004   V1.3  MTK平台eMMC和SPI分离
    '005   V1.4  增加文件属性状态显示
    '006   V1.5  BootSize改用长整数
    '007   V2.0  增加新客户
    '008   V2.1  TSM8148S支持大于512字节
    '009   V2.2  支持分区10002扇区
    '010   V2.3  支持固件升级
    '011   V3.0  精简代码，增加ROM/EXT_CSD/BOOT/RPMB/GPP操作，增加fls/csd文件，更新Kernel
    '012   V3.1  实现在Win7中图片 menu toolbar datagridheader statusstrip控制效果
    '013   V3.2   增加xml分区增加多烧录文件的支持
    '014   V3.2.01  优化xml分区配置增加多个烧录文件的支持及GUI显示
    '015   V3.2.02   fix bug: sdmmc_hs_set_mem_access: device is busy
    '016   V3.2.03  修改分区表配置窗口GUI，文件配置窗口实现分区表文件自动扩展
    '017   V3.2.04 增加新客户 sz=0x81000000
    '018   V3.2.05 增加对emmc 部分型号4M_write_size =   0x70000000 // 2 * 0x8000_0000bytes 为0时，不进行此步骤
    '
    Friend gChecksumSHA256File As String = ""
    Friend gChecksumSHA256Code As String = ""
    ''' <summary>
    ''' The position in this array is the area index (USER = 0, EXT_CSD = 1, BOOT1 = 2 and so on),
    ''' so the order must not change.
    ''' </summary>
    Friend mAreaName() As String = {"USER", "EXT_CSD", "BOOT1", "BOOT2", "RPMB", "GPP1", "GPP2", "GPP3", "GPP4"}
    ''' <summary>
    ''' Nothing on an enum is its zero value, UpUser.
    ''' </summary>
    Friend gcUser As gUserName = Nothing

    ''' <summary>
    ''' Marker files are tested in a fixed order and the first one found wins. If several exist, the
    ''' earlier test takes precedence, so P848PRO.DAT only counts when none of the three suffixed
    ''' files exist. If none exist, the result is UpUser.
    ''' </summary>
    Friend Function GetOemUserName() As gUserName

        GetOemUserName = gUserName.UpUser
        If My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\P848PRO_HB.DAT") = True Then
            GetOemUserName = gUserName.ProHuabei
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\P848PRO_HX.DAT") = True Then
            GetOemUserName = gUserName.ProEvdatro
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\P848PRO_CW.DAT") = True Then
            GetOemUserName = gUserName.ProTeltaFen
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\P848PRO.DAT") = True Then
            GetOemUserName = gUserName.ProShenzhen
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\Y848PRO_LANRALIN.DAT") = True Then
            GetOemUserName = gUserName.GaldetraLanralin
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\Y848PRO.DAT") = True Then
            GetOemUserName = gUserName.GaldetraSz
        ElseIf My.Computer.FileSystem.FileExists(gcBasePath & "\DAT\U848PRO_UZ.DAT") = True Then
            GetOemUserName = gUserName.UpQuarara
        End If
    End Function

End Module
