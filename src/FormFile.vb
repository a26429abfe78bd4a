' A Windows Forms dialog that holds the device and option settings for a file open or save
' operation, passes them to a ClassFile worker, and relays status messages to its host through the
' ReportApp event. The Dev, Opt and Cancel setters each also push their value into clsFile, so the
' host sets them before showing the form. The Report helpers fill the shared mRep structure and
' flatten it into one "//"-separated string, while ClassFile's own reports pass through unchanged.
' Setup runs in the Shown handler, and mBusy stays raised from Load until Shown finishes.
Option Explicit On
Imports UP2013Module.ModuleDLL
Imports FileChksumPros.ModuleMd5
Imports FileChksumPros.CryptC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    Private mOpenPartFileName As String
    Private mOpenFileDataType As gFileDataType
    Public Event ReportApp As ReportAppEventHandler
    Private mBusy As Boolean
    Private mOper As String
    Private mDev As gDeviceStructure
    Private mOpt As gOptionStructure
    Private mOk As Boolean = False
    Private mCancel As Boolean
    Private mLanguage As String
    Private WithEvents clsFile As New ClassFile
    Private mRep As gReportStructure
    ''' <summary>
    ''' Passed with the exclude list to GetOpenFileType, only when the operation type contains
    ''' "Open".
    ''' </summary>
    Private mFileTypeSupport() As String = New String() {".img", ".bin", ".mbn", ".dat", ".def", ".out", ".user", ".ext_csd", ".boot1", ".boot2", ".gpp1", ".gpp2", ".gpp3", ".gpp4", ".ce0", ".ce1", ".ce2", ".ce3", ".hex", ".part", ".proj"}
    Private mFileTypeExclude() As String = New String() {".url", ".new", ".inf", ".ini", ".lst", ".log", ".txt", ".bat", ".bak", ".bmp", ".data", ".css", ".csv", ".xls", ".xlsx", ".doc", ".docx", ".ppt", ".pptx", ".pdf", ".htm", ".html", ".exe", ".zip", ".rar", ".jar", ".par", ".7z"}
    Private mNoteSaveFile As String
    Private mNote As String
    Private mManuAtImage As String
    Private mDeviceAtImage As String
    Private frmMsg As New FormMsgBox
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds twenty names, indexes 0 to 19.
    ''' </summary>
    Private mFileNameUser(19) As String
    Private mMeText As String
    Private mMeTips As String
    Private frmPart As New FormPartitionSetting

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonSaveBoot1 As System.Windows.Forms.Button
    Friend WithEvents txtSaveExtcsd As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveBoot2 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSaveUser As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOpenUser As System.Windows.Forms.ComboBox
    Friend WithEvents txtSaveUser As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOpenPartTable As System.Windows.Forms.Button
    Friend WithEvents txtOpenPartTable As System.Windows.Forms.TextBox
    Friend WithEvents LabelOpenPartTable As System.Windows.Forms.Label
    Friend WithEvents TabPageOpenScatteredFile As System.Windows.Forms.TabPage
    Friend WithEvents btnOpnePartUserBoot As System.Windows.Forms.Button
    Friend WithEvents btnOpnePartExtCSD As System.Windows.Forms.Button
    Friend WithEvents TextBoxOpnePartExtCSD As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSelectExtCSD As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSelectUserBoot As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtOpnePartXmlFile As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpnePartUserBoot As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxDeviceName As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboBootSize As System.Windows.Forms.ComboBox
    Friend WithEvents cboUserAreaSectorMax As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxCalcFileMd5 As System.Windows.Forms.CheckBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Dev() As gDeviceStructure
        Get
            Dev = mDev
        End Get
        Set(ByVal val As gDeviceStructure)
            mDev = val
            clsFile.Dev = val
        End Set
    End Property
    Public Property Opt() As gOptionStructure
        Get
            Opt = mOpt
        End Get
        Set(ByVal val As gOptionStructure)
            mOpt = val
            mLanguage = mOpt.Language
            ' ReDim Preserve leaves each array with four elements, indexes 0 to 3. It keeps
            ' existing entries, drops any beyond index 3, and turns a Nothing array into a new
            ' four-element array.
            ReDim Preserve mOpt.SelectArea(3)
            ReDim Preserve mOpt.SelectAreaSize(3)
            ReDim Preserve mOpt.FileName(3)
            ' These names are cleared after the caller's value is stored, so clsFile always
            ' receives them empty, whatever was passed in.
            mOpt.ImageName = ""
            mOpt.ProjectName = ""
            clsFile.Opt = mOpt
        End Set
    End Property
    Public ReadOnly Property Ok() As Boolean
        Get
            Ok = mOk
        End Get
    End Property
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal val As Boolean)
            ' Forwarded so that work already running inside clsFile can see the cancel request.
            mCancel = val
            clsFile.Cancel = val
        End Set
    End Property
    ''' <summary>
    ''' Returns chi only when mLanguage is exactly "Chinese"; any other value, including empty or
    ''' unset, gives eng. mLanguage comes from the Opt setter, so Opt must be set first.
    ''' </summary>
    Private Function Lang(ByVal chi As String, ByVal eng As String) As String
        If mLanguage = "Chinese" Then
            Lang = chi
        Else
            Lang = eng
        End If
    End Function

    ''' <summary>
    ''' Worker messages go to the host verbatim, without the mRep formatting used by Report.
    ''' </summary>
    Private Sub ReportFile(ByVal rep As String) Handles clsFile.ReportFile
        RaiseEvent ReportApp(rep)
    End Sub
    Private Sub Report()
        Dim rep As String
        ' The field order is fixed, with a leading "0" and ten fields after it. The receiver of
        ' ReportApp must split on "//" in this same order.
        rep = "0" & "//" & mRep.Oper.ToString & "//" & _
              mRep.ResAll & "//" & _
              mRep.TipAll & "//" & _
              mRep.Info & "//" & _
              mRep.Log & "//" & _
              mRep.Color & "//" & _
              mRep.Prog & "//" & _
              mRep.ProgText & "//" & _
              mRep.Times & "//" & _
              mRep.Ts
        RaiseEvent ReportApp(rep)
        ' These fields are cleared after raising, so the next report does not repeat them. ResAll,
        ' Oper, Prog, Times and Ts persist between reports.
        mRep.TipAll = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Color = gColor.colorNormal
        mRep.ProgText = ""
    End Sub
    Private Sub ReportRunning(ByVal progtext As String, ByVal info As String)
        mRep.ResAll = gRes.resNone
        mRep.ProgText = progtext
        mRep.Info = "    " & info
        mRep.Color = gColor.colorNormal
        Report()
    End Sub

    ''' <summary>
    ''' Unlike ReportRunning and ReportError, this leaves ResAll and ProgText as they were.
    ''' </summary>
    Private Sub ReportAlarm(ByVal info As String)
        mRep.Info = "    " & info
        mRep.Color = gColor.colorAlarm
        Report()
    End Sub
    Public Sub ReportError(ByVal progtext As String, ByVal info As String)
        mRep.ResAll = gRes.resFail
        mRep.ProgText = progtext
        ' Uses a deeper indent than ReportRunning and stamps the local time, so error lines stand
        ' out in the host's log.
        mRep.Info = "        " & info & "   " & "(" & Now.ToString & ")"
        mRep.Color = gColor.colorError
        Report()
    End Sub
    Public Sub InitReport()
        ' ReDim without Preserve creates fresh 16-element arrays, indexes 0 to 15. The loop below
        ' resets only 0 to 7, and 8 to 15 keep the array defaults.
        ReDim mRep.Res(15)
        ReDim mRep.Tip(15)
        mRep.Oper = "Nornal"
        For i As Integer = 0 To 7
            mRep.Res(i) = gRes.resNone
            mRep.Tip(i) = ""
        Next
        mRep.ResAll = gRes.resNone
        mRep.Info = ""
        mRep.Log = ""
        mRep.Color = gColor.colorNormal
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""
    End Sub
    ''' <summary>
    ''' Either flag or both can be set: normal routes the text to Info, and mass routes it to Log.
    ''' </summary>
    Private Sub ReportSaveLog(ByVal info As String, ByVal normal As Boolean, ByVal mass As Boolean)
        If normal Then
            mRep.Info = info
        End If
        If mass Then
            mRep.Log = info
        End If
        ' Report does not restore Oper, so later reports keep carrying this value until InitReport
        ' runs again.
        mRep.Oper = "SaveLogNormalMass"
        Report()
    End Sub

    Private Sub FormFile_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub FormFile_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Reset on every activation, so Ok reads False each time the form comes to the front.
        mOk = False
    End Sub

    Private Sub FormFile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mBusy = True
    End Sub

    Private Sub FormFile_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The report state is reset before the display and partition file are set up, so messages
        ' raised during that setup start from a clean mRep.
        gcUser = GetOemUserName()
        InitReport()
        InitDisplay()

        InitPartFile()

        ' InStr above zero means "Open" appears anywhere in OperType, compared case-sensitively
        ' under the default binary comparison.
        If gcUser = gUserName.PelvaRia And InStr(mOpt.OperType, "Open") > 0 Then
            ' Moves the label 14 pixels left to make room for its longer replacement text.
            LabelOpenPartTable.Location = New Point(LabelOpenPartTable.Location.X - 14, LabelOpenPartTable.Location.Y)
            Me.LabelOpenPartTable.Text = "SHA-256 Code"
            Me.txtOpenPartTable.Text = ""
            Me.ButtonOpenPartTable.Text = "SHA-256..."
        End If

        ' These globals are cleared on each showing, so a checksum from an earlier run does not
        ' carry over.
        gChecksumSHA256Code = ""
        gChecksumSHA256File = ""
        If InStr(mOpt.OperType, "Open") > 0 Then
            GetOpenFileType(mFileTypeSupport, mFileTypeExclude)
        End If
        ' Set while mBusy is still True, so any CheckedChanged handling can tell that the form is
        ' still initializing.
        CheckBoxCalcFileMd5.Checked = True
        mBusy = False
    End Sub


End Class
