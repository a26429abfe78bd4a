Imports System.Reflection
Imports System.Threading
Imports UP2013Module.ModuleDLL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the host's part for a test: a temp program folder (gcBasePath) with BUF, INI, LOG and
''' DAT, the sample device and options, the report lines, and a timer that answers modal boxes.
''' </summary>
Friend NotInheritable Class TestHost
    Implements IDisposable

    Friend ReadOnly BasePath As String
    Friend ReadOnly BufPath As String
    Private ReadOnly mReports As New List(Of String)
    ''' <summary>Texts of the FormMsgBox boxes and captions of the message boxes answered.</summary>
    Friend ReadOnly Boxes As New List(Of String)
    ''' <summary>How FormMsgBox boxes are answered: OK when True, Cancel otherwise.</summary>
    Friend Answer As Boolean = True
    ''' <summary>Called once for any other form that shows, once its Shown work is done.</summary>
    Friend OnForm As Action(Of Form)
    Private ReadOnly mSeen As New HashSet(Of Form)
    Private WithEvents mTimer As New System.Windows.Forms.Timer With {.Interval = 50}

    Friend Sub New()
        BasePath = Path.Combine(Path.GetTempPath(), "galvalia-" & Guid.NewGuid().ToString("N"))
        BufPath = Path.Combine(BasePath, "BUF")
        For Each d In {"BUF", "INI", "LOG", "DAT"}
            Directory.CreateDirectory(Path.Combine(BasePath, d))
        Next
        GALVALIA.ModuleFile.gcBasePath = BasePath
        mTimer.Start()
    End Sub

    Friend Function Dev(Optional appName As String = "EMMC_848PRO") As gDeviceStructure
        Dim d As New gDeviceStructure
        d.Manu = "EMMC"
        d.Device = "EM008M BGA153"
        d.Types = "eMMC"
        d.AppName = appName
        d.SizeNand = {&H800000L}
        d.SizeNandBlock = {&H80000L}
        d.SizeNandPage = {&H200L}
        d.BwNand = {8L}
        d.SizeNandBlockSum = {16L}
        d.SizeAllNand = &H800000L
        Return d
    End Function

    Friend Function Opt(operType As String, Optional algo As String = "CHECKSUM32", Optional appName As String = "EMMC_848PRO") As gOptionStructure
        Dim o As New gOptionStructure
        o.OperType = operType
        o.BasePath = BasePath
        o.BufferPath = BufPath
        o.LogPath = Path.Combine(BasePath, "LOG")
        o.ChecksumAlgo = algo
        o.Language = "English"
        o.AppName = appName
        o.FileName = New String(3) {"", "", "", ""}
        o.SelectArea = New Boolean(3) {True, True, True, True}
        o.SelectAreaSize = New Long(3) {}
        Return o
    End Function

    ''' <summary>The worker as FormFile joins it: device, options and reports.</summary>
    Friend Function NewFile(o As gOptionStructure, Optional appName As String = "EMMC_848PRO") As GALVALIA.ClassFile
        Dim c As New GALVALIA.ClassFile
        AddHandler c.ReportFile, AddressOf Add
        c.Dev = Dev(appName)
        c.Opt = o
        Return c
    End Function

    ''' <summary>FormFile as the host creates it: device, options and reports.</summary>
    Friend Function NewForm(operType As String, Optional algo As String = "CHECKSUM32", Optional appName As String = "EMMC_848PRO") As FormFile
        Dim f As New FormFile
        AddHandler f.ReportApp, AddressOf Add
        f.Dev = Dev(appName)
        f.Opt = Opt(operType, algo, appName)
        Return f
    End Function

    ''' <summary>FormFile as the host shows it, after its Shown work has run.</summary>
    Friend Function ShowForm(operType As String) As FormFile
        Dim f As FormFile = NewForm(operType)
        f.Show()
        WaitFor(Function() f.Visible AndAlso Not CBool(GetField(f, "mBusy")))
        Return f
    End Function

    Friend Sub Add(rep As String)
        SyncLock mReports
            mReports.Add(rep)
        End SyncLock
    End Sub

    ''' <summary>The Info fields of the reports so far.</summary>
    Friend Function Infos() As String
        SyncLock mReports
            Return String.Join(vbLf, mReports.Select(Function(r) If(Split(r, "//").Length > 4, Split(r, "//")(4), "")))
        End SyncLock
    End Function

    ''' <summary>The Color field of the first report whose Info holds the text.</summary>
    Friend Function ColorOf(info As String) As String
        SyncLock mReports
            Return mReports.Select(Function(r) Split(r, "//")).First(Function(p) p.Length > 6 AndAlso p(4).Contains(info))(6)
        End SyncLock
    End Function

    ''' <summary>How many times FormFile's worker has finished (its last report, progress 100).</summary>
    Friend Function Done() As Integer
        SyncLock mReports
            Return mReports.Select(Function(r) Split(r, "//")).Count(Function(p) p.Length > 7 AndAlso p(1) = "RefreshDeviceInfo" AndAlso Not p(2).Contains("++") AndAlso p(7) = "100")
        End SyncLock
    End Function

    Friend Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Throw New TimeoutException("condition not met; reports:" & vbLf & Infos())
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse TypeOf f Is FormFile Then Continue For
            If TypeOf f Is FormMsgBox Then
                Dim box As FormMsgBox = DirectCast(f, FormMsgBox)
                If box.LabelInfo.Text = "" Then Continue For
                Boxes.Add(box.LabelInfo.Text)
                If Answer Then box.ButtonOk.PerformClick() Else box.ButtonCancel.PerformClick()
            ElseIf f.GetType().Name.Contains("MessageBox") Then
                Boxes.Add(f.Text)
                f.Close()
            ElseIf OnForm IsNot Nothing AndAlso Not mSeen.Contains(f) AndAlso Not CBool(GetField(f, "mBusy")) Then
                mSeen.Add(f)
                OnForm(f)
            End If
        Next
    End Sub

    Friend Shared Function GetField(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o)
    End Function

    Friend Shared Sub SetField(o As Object, name As String, value As Object)
        o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(o, value)
    End Sub

    ''' <summary>Calls a private method the way the dialog's own handler calls it.</summary>
    Friend Shared Function CallPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = o.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(o, args)
    End Function

    Friend Function Buf(area As Integer) As Byte()
        Return File.ReadAllBytes(Path.Combine(BufPath, "buffer" & area & ".buf"))
    End Function

    Friend Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Try
            Directory.Delete(BasePath, True)
        Catch ex As IOException
        End Try
    End Sub

End Class
