''' <summary>
''' Shows two tables of the shared master dataset, the info table and the column-definition table,
''' in one grid, and switching between them just rebinds the grid's data source. Loading the form
''' and the info button bind the same table. The grid is unbound whenever the form closes.
''' </summary>
Public Class frmAdmin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData

    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdfAdmin.DataSource = masterDataset.Tables("NSDatasetsInfo")
    End Sub
    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        grdfAdmin.DataSource = masterDataset.Tables("NSDatasetsInfo")
    End Sub

    Private Sub cmdColdef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColdef.Click
        grdfAdmin.DataSource = masterDataset.Tables("NSDatasetsColDef")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        grdfAdmin.DataSource = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also covers closing by the title-bar close box, which does not pass through cmdClose.
    ''' </summary>
    Private Sub frmAdmin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        grdfAdmin.DataSource = Nothing
    End Sub
End Class
