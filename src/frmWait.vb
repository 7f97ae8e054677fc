''' <summary>
''' Borderless, topmost notice with no close box; callers must close it.
''' </summary>
Public Class frmWait

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
