Public Class frmAboutDataManager
    Inherits System.Windows.Forms.Form
End Class
