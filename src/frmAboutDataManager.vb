''' <summary>
''' The About box, also shown for a second as the splash screen. It has no timers, so one
''' Refresh paints it completely.
''' </summary>
Public Class frmAboutDataManager

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
