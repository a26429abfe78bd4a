Imports UP2013Module.ModuleDLL
Imports GALVALIA

''' <summary>
''' A short host for the file dialogs: it does the programmer application's part and no more.
''' Usage: GalvaliaHost &lt;OpenFile|SaveFile|CreateBuffer|ClearBuffer|ClearBufferClose|CalcCheckSum&gt; [ChecksumAlgo] [AppName]
''' </summary>
Module Program

    <STAThread()>
    Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.WriteLine("Usage: GalvaliaHost <OpenFile|SaveFile|CreateBuffer|ClearBuffer|ClearBufferClose|CalcCheckSum> [ChecksumAlgo] [AppName]")
            Return 1
        End If
        Dim mode As String = args(0)
        Dim basePath As String = My.Application.Info.DirectoryPath
        For Each folder As String In {"INI", "BUF", "LOG"}
            Directory.CreateDirectory(Path.Combine(basePath, folder))
        Next

        ' One sample eMMC device: a 64 MiB user area in 512 KiB blocks keeps the buffers small.
        Dim dev As New gDeviceStructure
        dev.Manu = "EMMC"
        dev.Device = "EM064M BGA153"
        dev.Types = "eMMC"
        dev.AppName = If(args.Length > 2, args(2), "EMMC_848PRO")
        dev.SizeNand = {&H4000000L}
        dev.SizeNandBlock = {&H80000L}
        dev.SizeNandPage = {&H200L}
        dev.BwNand = {8L}
        dev.SizeNandBlockSum = {dev.SizeNand(0) \ dev.SizeNandBlock(0)}
        dev.SizeAllNand = dev.SizeNand(0)

        Dim opt As New gOptionStructure
        opt.OperType = mode
        opt.BasePath = basePath
        opt.BufferPath = Path.Combine(basePath, "BUF")
        opt.LogPath = Path.Combine(basePath, "LOG")
        opt.ChecksumAlgo = If(args.Length > 1, args(1), "CHECKSUM32")
        opt.Language = "English"
        opt.AppName = dev.AppName
        opt.FileName = New String(3) {"", "", "", ""}
        opt.SelectArea = New Boolean(3) {True, True, True, True}
        opt.SelectAreaSize = New Long(3) {}

        Dim frm As New FormFile
        AddHandler frm.ReportApp, AddressOf PrintReport
        frm.Dev = dev
        frm.Opt = opt

        Select Case mode
            Case "OpenFile", "SaveFile"
                frm.ShowDialog()
            Case "CreateBuffer"
                frm.CreateBuffer()
            Case "ClearBuffer"
                frm.ClearBuffer()
            Case "ClearBufferClose"
                frm.ClearBufferClose()
            Case "CalcCheckSum"
                frm.CalcCheckSum(True)
            Case Else
                Console.WriteLine("Unknown mode: " & mode)
                Return 1
        End Select
        ' The dialog's work goes on in its own foreground thread; the process ends with it.
        Return 0
    End Function

    ''' <summary>Writes the Info field (the fifth of the "//"-separated fields) of a report line.</summary>
    Private Sub PrintReport(ByVal rep As String)
        Dim fields() As String = Split(rep, "//")
        If fields.Length > 4 AndAlso fields(4).Trim() <> "" Then Console.WriteLine(fields(4))
    End Sub

End Module
