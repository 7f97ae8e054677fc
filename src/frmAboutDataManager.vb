''' <summary>
''' The About box, also shown for a second as the splash screen. It has no timers, so one
''' Refresh paints it completely.
''' </summary>
Public Class frmAboutDataManager

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The window shows its content only once the messages that map it are handled, and as the
    ''' splash screen it is followed by a sleep, so they are handled here.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
