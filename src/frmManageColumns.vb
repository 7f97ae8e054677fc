''' <summary>
''' Lists the columns of one table in masterDataset and lets the user rename or delete them, then
''' repaints the data grid through fShowData when the form closes. setUpControlsOnForm must run
''' first: it records datasetName, which every other method reads, fills the list, selects a column
''' and shows the form. Each rename or delete rebuilds the list from the table and marks the project
''' unsaved. fProject and fShowData must be assigned beforehand, since the handlers and closeform
''' call into both.
''' </summary>
Public Class frmManageColumns
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public WithEvents fShowData As frmShowData
    Public WithEvents fProject As ObbeMex.frmProject
    Public interfaceLoading As Boolean = True
    Public datasetName As String = ""
    Public Function setUpControlsOnForm(ByVal sourceDataset As String, Optional ByVal columnName As String = "") As Integer
        interfaceLoading = True
        datasetName = sourceDataset
        ' A missing table closes the form before any control is filled.
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            'This dataset has already been deleted.
            MsgBox("Cannot initialize form. Cannnot find " & datasetName)
            Me.Close()
            Exit Function
        End If

        Dim thisDataTable As DataTable = masterDataset.Tables(datasetName)
        Dim coldefDataTable As DataTable = masterDataset.Tables("NSDatasetsColdef")

        Call populateListBox(False)
        ' With no name given, or a name not in the list such as "Depth" for a table without it,
        ' the first column is selected.
        If columnName = "" Then
            columnName = lbColumns.Items(0).ToString
        Else
            If lbColumns.Items.IndexOf(columnName) = -1 Then
                columnName = lbColumns.Items(0).ToString
            End If
        End If
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills lblOldname and tbNewname
        ' from the chosen item.
        lbColumns.SelectedIndex = lbColumns.Items.IndexOf(columnName)
        lblOldname.Text = columnName

        interfaceLoading = False
        Me.Show()
        Me.BringToFront()
    End Function
    Public Sub populateListBox(Optional ByVal makeSelection As Boolean = False)
        ' Clear sets SelectedIndex to -1 and raises SelectedIndexChanged, which the handler's
        ' guard ignores.
        lbColumns.Items.Clear()
        Dim thisDatatable As DataTable = masterDataset.Tables(datasetName)
        Dim i As Integer
        For i = 0 To thisDatatable.Columns.Count - 1
            lbColumns.Items.Add(thisDatatable.Columns.Item(i).ColumnName)
        Next
        ' Clearing lblOldname makes cmdDelete do nothing until a column is selected again, unless
        ' makeSelection selects the first one.
        lblOldname.Text = ""
        If makeSelection = True Then lbColumns.SelectedIndex = 0
    End Sub

    Private Sub lbColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbColumns.SelectedIndexChanged
        If lbColumns.SelectedIndex = -1 Then Exit Sub
        lblOldname.Text = lbColumns.Items(lbColumns.SelectedIndex)
        tbNewname.Text = lbColumns.Items(lbColumns.SelectedIndex)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Hide()
        ' Me.Close also raises Closing, so closeform runs a second time on this path.
        Call closeform()
        Me.Close()
    End Sub

    Private Sub cmdRename_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        Dim newname As String = tbNewname.Text
        ' For a duplicate name the rename stops, and the text box holds the name from
        ' checkColumnnamesForRepetition for the user to submit again.
        If masterDataset.Tables(datasetName).Columns.IndexOf(newname) <> -1 Then
            MsgBox("A column by that name is already exists in the dataset.", MsgBoxStyle.Critical, fProject.messageBoxTitle)
            tbNewname.Text = checkColumnnamesForRepetition(newname, datasetName)
            Exit Sub
        End If

        ' A nonzero result means failure, with the text in lastError; the project is still marked
        ' unsaved and the list rebuilt.
        If renameColumn(lblOldname.Text, tbNewname.Text, datasetName) <> 0 Then MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        fProject.projIsSaved = False
        Call populateListBox(False)
    End Sub

    Private Sub cmdDelete_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim response As MsgBoxResult
        ' After a rename no column is selected, and there is nothing to delete.
        If lblOldname.Text = "" Then Exit Sub
        response = MsgBox("Do you really want to delete " & lblOldname.Text & "? This action cannot be undone.", MsgBoxStyle.YesNo, fProject.messageBoxTitle)
        ' Either Yes or Ok counts as confirmation.
        If Not response = MsgBoxResult.Yes And Not response = MsgBoxResult.Ok Then Exit Sub

        If deleteColumn(lblOldname.Text, datasetName) <> 0 Then MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        fProject.projIsSaved = False
        Call populateListBox(True)
    End Sub
    Public Sub closeform()
        fProject.fWait.Show()
        ' The grid is rebuilt for this dataset with the inverse of showTags and the grid's current
        ' row count, while the wait form is shown.
        If fShowData.populateMasterGrid(datasetName, Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        fProject.showHideDatasetMenuItems(True)
        fProject.fWait.Hide()
        fProject.Refresh()
    End Sub

    Private Sub frmManageColumns_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call closeform()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim helpFilePath As String
        ' The help file is expected beside the executable, and Process.Start opens it with the
        ' program the system associates with it.
        helpFilePath = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")

        System.Diagnostics.Process.Start(helpFilePath)
    End Sub
End Class
