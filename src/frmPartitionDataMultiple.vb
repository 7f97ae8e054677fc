' Splits one table of masterDataset into several child tables, one per filled row of
' grdfPartition, whose columns hold a label, a percent and a row count. setUpControlsOnForm must
' run first: it fills cmbDatasets, builds the grid, shows the form and clears interfaceLoading.
' AfterEdit keeps each row's percent and count in step against the chosen source's row count.
' cmdCreateAll runs createDatasets, which asks createDataset for each child as a contiguous block.
' If the children use up every source row and the source ends up empty, the source is deleted and
' the first child is flagged as master.
Option Explicit On
Imports C1.Win.C1FlexGrid
Public Class frmPartitionDataMultiple

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Global Declarations"

    ''' <summary>
    ''' Owning project form; it supplies the message box title and is refreshed and marked unsaved
    ''' once the children exist.
    ''' </summary>
    Public fProject As frmProject
    Public gridEmpty As Boolean = True
    ''' <summary>
    ''' Starts True so cmbDatasets_TextChanged ignores the Text assignment made during
    ''' setUpControlsOnForm, which then builds the grid itself.
    ''' </summary>
    Public interfaceLoading As Boolean = True

#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns -1 when NSDatasetsInfo is absent; otherwise it reaches the end without a Return and
    ''' yields the Integer default 0.
    ''' </summary>
    Function setUpControlsOnForm(ByVal sourceDataset As String) As Integer

        cmbDatasets.Items.Clear()
        Dim datasetsProperties As DataTable
        Dim count As Integer

        If masterDataset.Tables.IndexOf("NSDatasetsInfo") = -1 Then
            logError("NSDatasetsInfo was not initialized.")
            Return -1
        End If

        datasetsProperties = masterDataset.Tables("NSDatasetsInfo")

        For count = 0 To datasetsProperties.Rows.Count - 1 Step 1
            cmbDatasets.Items.Add(datasetsProperties.Rows(count)("DatasetName"))
        Next

        ' An unknown source name falls back to the first listed dataset after warning the user.
        If masterDataset.Tables.IndexOf(sourceDataset) = -1 Then
            MsgBox("Cannot find " & sourceDataset & " in the dataset collection.", MsgBoxStyle.Critical, fProject.messageBoxTitle)
            sourceDataset = cmbDatasets.Items(0).ToString()
        End If

        ' The TextChanged this raises returns at once because interfaceLoading is still True.
        cmbDatasets.Text = sourceDataset

        ' Column 0 is left as the row-header column; columns 1 to 3 are label, percent and count.
        grdfPartition.Cols.Count = 4


        grdfPartition.Cols(1).Caption = "Child Dataset Label"
        grdfPartition.Cols(1).DataType = System.Type.GetType("System.String")

        grdfPartition.Cols(2).Caption = "Percent of Rows"
        grdfPartition.Cols(2).DataType = System.Type.GetType("System.Double")
        grdfPartition.Cols(2).Format = "00.0"

        grdfPartition.Cols(3).Caption = "Number of Rows"
        grdfPartition.Cols(3).DataType = System.Type.GetType("System.Int32")

        ' Seeds the first child at 20 percent, e.g. a 250-row source gives a count of 50.
        grdfPartition(1, 1) = suggestTableName(sourceDataset & "_Child1")
        grdfPartition(1, 2) = 20
        grdfPartition(1, 3) = (grdfPartition(1, 2) / 100) * (masterDataset.Tables(cmbDatasets.Text).Rows.Count)

        Me.Show()
        Me.BringToFront()
        grdfPartition.Focus()

        interfaceLoading = False

    End Function

    ''' <summary>
    ''' Returns -1 on any rejection; reaching the end without a Return yields 0, which cmdCreateAll
    ''' treats as success.
    ''' </summary>
    Function createDatasets() As Integer

        Dim count1 As Integer
        Dim datasetName As String
        Dim totalRows As Integer = 0
        Dim childRowCount As Integer
        Dim sourceDataset As String

        ' Data rows start at 1 because row 0 is the caption row.
        For count1 = 1 To grdfPartition.Rows.Count - 1 Step 1
            totalRows = CInt(totalRows + grdfPartition(count1, 3))
        Next


        Dim partitionParameter(1) As Object
        Dim sourceFullyUsed As Boolean = False
        Dim firstChild As String = ""

        sourceDataset = cmbDatasets.Text
        If masterDataset.Tables.IndexOf(sourceDataset) = -1 Then
            MsgBox("Cannot find " & sourceDataset & "in the dataset collection.", MsgBoxStyle.Critical, fProject.messageBoxTitle)
            Return -1
        End If

        ' The source is flagged for deletion only when the counts sum to exactly its row count.
        If totalRows = masterDataset.Tables(sourceDataset).Rows.Count Then sourceFullyUsed = True

        If totalRows > masterDataset.Tables(sourceDataset).Rows.Count Then
            MsgBox("Sum of rows of child datasets must be less than that of the parent dataset")
            Return -1
        End If

        ' A duplicate label returns -1 at once, but children created for earlier rows are kept.
        For count1 = 1 To grdfPartition.Rows.Count - 1 Step 1
            datasetName = CStr(grdfPartition(count1, 1))
            If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
                MsgBox("There is already a dataset named " & datasetName & " in the dataset collection. Change the dataset label and try again", MsgBoxStyle.Information, fProject.messageBoxTitle)
                Return -1
            End If

            childRowCount = CInt(grdfPartition(count1, 3))

            ' Rows with an empty label (including the trailing blank row), a zero count or a count
            ' above the source size are skipped without a message.
            If datasetName <> "" And childRowCount > 0 And childRowCount < (masterDataset.Tables(sourceDataset).Rows.Count() + 1) Then

                ' Every child requests rows 0 through count-1, e.g. a count of 50 gives parameters
                ' 0 and 49.
                partitionParameter(0) = 0  'start at row number 0 for first child
                partitionParameter(1) = childRowCount - 1 'number of rows is from 0 onwards

                ' A failed child shows lastError and the loop moves on without recording it.
                If createDataset(datasetName, sourceDataset, NS_PARTITIONDB_TYPES.ContiguousBlock, partitionParameter, "", True) <> 0 Then MsgBox(lastError) : Continue For

                ' After the loop this holds the last child created, which cmdCreateAll then
                ' displays.
                chosenDatasourceName = datasetName
                If firstChild = "" Then firstChild = datasetName
            End If
        Next

        ' Deletion comes after the loop, so every child is built while the source table still
        ' exists. A source left with rows, because a child was skipped or failed, is kept.
        If sourceFullyUsed And masterDataset.Tables(sourceDataset).Rows.Count = 0 Then
            If mdleDataAccess.deleteDataset(sourceDataset) <> 0 Then MsgBox(lastError)
            ' The first child created becomes master. Quotes are doubled so the label is valid
            ' inside the Select filter.
            Dim rowsOfchildDataset() As DataRow = _
            masterDataset.Tables("NSDatasetsInfo").Select("DatasetName='" & Replace(firstChild, "'", "''") & "'")
            rowsOfchildDataset(0)("isMaster") = True
            rowsOfchildDataset(0).AcceptChanges()
        End If

    End Function

#End Region

#Region "Event Handlers"


    ''' <summary>
    ''' On a nonzero result the form stays open so the user can correct the grid.
    ''' </summary>
    Private Sub cmdCreateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateAll.Click

        If createDatasets() <> 0 Then Return
        frmProject.populateMasterGrid(fProject.fShowData, chosenDatasourceName, Not (fProject.fShowData.showTags), fProject.fShowData._rowsToFill)
        fProject.projIsSaved = False
        fProject.showHideDatasetMenuItems(True)
        fProject.Refresh()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Only a single-cell edit is handled; editing the last row appends a blank row so a free row
    ''' always remains.
    ''' </summary>
    Private Sub grdfPartition_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdfPartition.AfterEdit

        Dim c As CellRange = grdfPartition.Selection

        'manipulate only if single cell is edited
        If Not c.c1 = c.c2 Then Return
        If Not c.r1 = c.r2 Then Return

        ' E.g. with 3 rows (caption, child, blank), editing row 2 raises the count to 4.
        If c.r2 = grdfPartition.Rows.Count - 1 Then grdfPartition.Rows.Count = (c.r2 + 2)

        Select Case c.c1

            Case 1
                If grdfPartition(c.r1, 1) Is Nothing Then Return
                ' The typed label is replaced by whatever suggestTableName returns for it.
                grdfPartition(c.r1, 1) = suggestTableName(CStr(grdfPartition(c.r1, c.c1)))
                Exit Select

            Case 2
                If grdfPartition(c.r1, 2) Is Nothing Then Return
                ' A percent whose count would exceed rows-1 is reset to 20, e.g. 99.5 percent of
                ' 100 rows gives 99.5, above 99.
                If ((grdfPartition(c.r1, 2) / 100) * _
                masterDataset.Tables(cmbDatasets.Text).Rows.Count) > (masterDataset.Tables(cmbDatasets.Text).Rows.Count - 1) Then
                    grdfPartition(c.r1, 2) = 20
                End If
                grdfPartition(c.r1, 3) = (grdfPartition(c.r1, c.c1) / 100) * _
                masterDataset.Tables(cmbDatasets.Text).Rows.Count
                Exit Select

            Case 3
                If grdfPartition(c.r1, 3) Is Nothing Then Return
                ' An oversized count falls back to 20 percent; otherwise the percent is derived
                ' from it, e.g. 25 of 100 rows gives 25.
                If grdfPartition(c.r1, 3) > (masterDataset.Tables(cmbDatasets.Text).Rows.Count - 1) Then
                    grdfPartition(c.r1, 2) = 20
                    grdfPartition(c.r1, 3) = (grdfPartition(c.r1, 2) / 100) * _
                    masterDataset.Tables(cmbDatasets.Text).Rows.Count

                Else
                    grdfPartition(c.r1, 2) = (100 * grdfPartition(c.r1, 3)) / _
                    masterDataset.Tables(cmbDatasets.Text).Rows.Count

                End If
                Exit Select

        End Select
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        fProject.Refresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changing the source discards every grid entry and rebuilds the grid with one seeded row.
    ''' </summary>
    Private Sub cmbDatasets_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDatasets.TextChanged
        If interfaceLoading Then Return

        If masterDataset.Tables.IndexOf(cmbDatasets.Text) = -1 Then
            MsgBox("Cannot find " & cmbDatasets.Text & "in the dataset collection.")
            ' An unknown name typed into the combo is replaced by its first item.
            cmbDatasets.Text = CStr(cmbDatasets.Items(0))
        End If

        grdfPartition.Clear()
        grdfPartition.Cols.Count = 4
        grdfPartition.Cols(0).Width = 19

        grdfPartition.Cols(1).Caption = "Child Dataset Label"
        grdfPartition.Cols(1).DataType = System.Type.GetType("System.String")

        grdfPartition.Cols(2).Caption = "Percent of Rows"
        grdfPartition.Cols(2).DataType = System.Type.GetType("System.Double")
        grdfPartition.Cols(2).Format = "00.0"

        grdfPartition.Cols(3).Caption = "Number of Rows"
        grdfPartition.Cols(3).DataType = System.Type.GetType("System.Int32")

        ' Three rows: caption, the seeded child and a blank row for the next entry.
        grdfPartition.Rows.Count = 3
        grdfPartition(1, 1) = suggestTableName(cmbDatasets.Text & "_Child1")
        grdfPartition(1, 2) = 20
        grdfPartition(1, 3) = (grdfPartition(1, 2) / 100) * (masterDataset.Tables(cmbDatasets.Text).Rows.Count)

    End Sub

    ''' <summary>
    ''' The summary form is reused unless it was never made or has been disposed.
    ''' </summary>
    Private Sub cmdSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSummary.Click
        If fProject.fDatasetSummary Is Nothing Then
            fProject.fDatasetSummary = New frmDatasetSummary()
        Else
            If fProject.fDatasetSummary.IsDisposed Then fProject.fDatasetSummary = New frmDatasetSummary()
        End If

        fProject.fDatasetSummary.fProject = fProject
        If fProject.fDatasetSummary.setUpControlsOnForm(cmbDatasets.Text, True) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The help file is expected in the executable's own directory.
        Dim fileName As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(fileName)
    End Sub

    Private Sub mnuDeleteDataSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteDataset.Click
        deleteDataSet()
    End Sub

    ''' <summary>
    ''' The selection bounds are read but unused; the only effect is showing the delete item.
    ''' </summary>
    Private Sub cmnuPreProcess_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuPreProcess.Popup
        Dim i1, i2, j1, j2 As Integer

        i1 = grdfPartition.Selection.r1
        i2 = grdfPartition.Selection.r2
        j1 = grdfPartition.Selection.c1
        j2 = grdfPartition.Selection.c2

        mnuDeleteDataset.Visible = True
    End Sub

#End Region

#Region "Other subs"
    ''' <summary>
    ''' Removes only the selected grid row after confirmation; no dataset is touched. Either Yes or
    ''' Ok counts as agreement.
    ''' </summary>
    Sub deleteDataSet()

        Dim deleteRow As Integer = grdfPartition.Selection.r1
        Dim dataSetLabel As String = CType(grdfPartition.Rows(deleteRow)(1), String)
        Dim response As MsgBoxResult = MsgBox("Do you really want to delete " & dataSetLabel & "? This action cannot be undone.", MsgBoxStyle.YesNo, fProject.messageBoxTitle)
        If (response <> MsgBoxResult.Yes) And (response <> MsgBoxResult.Ok) Then Return

        grdfPartition.Rows.Remove(deleteRow)

    End Sub
#End Region

End Class
