''' <summary>
''' A password prompt that can close only through its OK or Cancel buttons. Both buttons set
''' closeForm first, and the Closing handler cancels any other close. OK copies the typed text into
''' the public password field, while Cancel leaves password unchanged.
''' </summary>
Public Class frmAskPassword
    Inherits System.Windows.Forms.Form
    Public password As String = ""
    Public closeForm As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Public WithEvents fProject As frmProject

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        password = txtPwd.Text
        ' Set before DialogResult, which may close the dialog at once.
        closeForm = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        closeForm = True
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAskPassword_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not closeForm Then e.Cancel = True
    End Sub
End Class
