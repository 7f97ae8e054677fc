Public Class frmRenameDataset
    Inherits System.Windows.Forms.Form
End Class
