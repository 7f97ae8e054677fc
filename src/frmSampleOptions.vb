Public Class frmSampleOptions
    Inherits System.Windows.Forms.Form
End Class
