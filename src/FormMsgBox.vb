''' <summary>
''' Asks the user to confirm a message: the caller sets Title and Info, the Shown handler copies
''' them into the caption and label, and Ok afterwards tells whether OK ended the dialog. Load
''' resets Ok to False, and each button sets DialogResult to close a modal showing.
''' </summary>
Public Class FormMsgBox
    Private mInfo As String
    Private mTitle As String
    Private mOk As Boolean
    Public WriteOnly Property Info() As String
        Set(value As String)
            mInfo = value
        End Set
    End Property
    Public WriteOnly Property Title() As String
        Set(value As String)
            mTitle = value
        End Set
    End Property
    Public ReadOnly Property Ok() As Boolean
        Get
            Return mOk
        End Get
    End Property

    Private Sub FormMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mOk = False
    End Sub
    ''' <summary>
    ''' Runs on each activation, keeping the form above other windows whenever it regains focus.
    ''' </summary>
    Private Sub FormMsgBox_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        TopMost = True
        Show()
    End Sub
    Private Sub FormMsgBox_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Text = "   " + mTitle
        LabelInfo.Text = mInfo
        TopMost = True
    End Sub
    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        TopMost = False
        mOk = True
        ' Cleared so a reused instance shows no stale text unless Info is set again.
        mInfo = ""
        ' Ending the dialog keeps the instance alive so the caller can still read Ok.
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        TopMost = False
        mInfo = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
