' Shows summary statistics for one column of a table held in masterDataset. setUpControlsOnForm
' must run first: it stores the table name in sourceDataset, writes the row labels into the grid,
' lists the table's columns in the combo box and can show one column's statistics at once.
' fillStatsinGrid then looks up the column's row in NSDatasetsColdef and fills the grid's value
' column with either numeric figures or blanks. interfaceLoading is raised during both calls so
' that the combo box's TextChanged handler, which refills the grid when the user picks a column,
' ignores changes made by code.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Public Class frmSummaryStats
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Set by setUpControlsOnForm; fillStatsinGrid and the TextChanged handler index
    ''' masterDataset.Tables with it, so they depend on setup having run.
    ''' </summary>
    Public sourceDataset As String = ""
    Public WithEvents fShowData As frmShowData
    Public WithEvents fProject As frmProject


    ''' <summary>
    ''' Starts True, so TextChanged events raised before setup finishes are ignored.
    ''' </summary>
    Public interfaceLoading As Boolean = True

    ''' <summary>
    ''' Returns -1 if the table is missing; otherwise it reaches the end and returns Integer's
    ''' default of 0. The wait form is hidden on both paths.
    ''' </summary>
    Public Function setUpControlsOnForm(ByVal datasetName As String, Optional ByVal display As Boolean = True, Optional ByVal colName As String = "") As Integer

        Dim datasourceTable As DataTable
        Dim i As Integer

        interfaceLoading = True
        fProject.fWait.Show()
        fProject.fWait.Refresh()

        If (masterDataset.Tables.IndexOf(datasetName) = -1) Then
            logError("Cannot find " & datasetName)
            fProject.fWait.Hide()
            interfaceLoading = False
            Return -1
        End If

        sourceDataset = datasetName

        'set up fixed areas in grid control
        grdfSummary.Rows.Count = 10
        ' Labels go in column 1, rows 1 to 9; fillStatsinGrid writes the matching values in column
        ' 2 of the same rows.
        grdfSummary.Cols.Count = 3
        grdfSummary.Item(1, 1) = "Dataset"
        grdfSummary.Item(2, 1) = "Number of Rows"
        grdfSummary.Item(3, 1) = "Data Type"
        grdfSummary.Item(4, 1) = "Mean"
        grdfSummary.Item(5, 1) = "Standard Deviation"
        grdfSummary.Item(6, 1) = "Sample Variance"
        grdfSummary.Item(7, 1) = "Minimum"
        grdfSummary.Item(8, 1) = "Maximum"
        grdfSummary.Item(9, 1) = "Sum"


        datasourceTable = masterDataset.Tables(datasetName)
        'enter the column names into the combobox control for a drop down list
        With datasourceTable.Columns
            For i = 0 To .Count - 1
                Me.cmbColumns.Items.Add(.Item(i).ColumnName)
            Next
        End With

        ' Set while interfaceLoading is True, so this selection does not fire the handler and no
        ' statistics are filled for the first column here.
        cmbColumns.Text = datasourceTable.Columns(0).ColumnName

        If display Then
            ' If colName is empty or not a column of the table, the combo box keeps the first
            ' column and the value column is left untouched.
            If datasourceTable.Columns.IndexOf(colName) <> -1 Then
                'try to display the stats for column colName
                cmbColumns.Text = colName
                fillStatsinGrid(colName)
            End If
        End If

        fProject.fWait.Hide()
        Me.Show()
        Me.BringToFront()
        interfaceLoading = False
    End Function

    ''' <summary>
    ''' Returns -1 on failure and otherwise falls through to 0. The definition lookup filters on
    ''' cmbColumns.Text rather than colName, so the combo box must already show the column, as
    ''' setUpControlsOnForm and the handler both ensure.
    ''' </summary>
    Public Function fillStatsinGrid(ByVal colName As String) As Integer

        Dim colDefRows() As System.Data.DataRow
        Dim sourceTable As System.Data.DataTable
        Dim colDefTable As System.Data.DataTable

        interfaceLoading = True
        If masterDataset.Tables(sourceDataset).Columns.IndexOf(colName) = -1 Then
            logError("Column does not exist in column collection of dataset")
            interfaceLoading = False
            Return -1
        End If

        ' Single quotes in the names are doubled before they are placed in the Select filter, so a
        ' name such as O'Brien still matches.
        colDefTable = masterDataset.Tables("NSDatasetsColdef")
        sourceTable = masterDataset.Tables(sourceDataset)
        With colDefTable
            With sourceTable
                ' Get column definition for column colName 
                colDefRows = colDefTable.Select("DatasetName='" & Replace(sourceDataset, "'", "''") & "' AND colName='" & Replace(cmbColumns.Text, "'", "''") & "'")
                'check if there are rows for this column
                If colDefRows.Length < 1 Then
                    logError("Cannot find column definition for the column.")
                    interfaceLoading = False
                    Return -1
                End If


                ' Check column type of colName
                If InStr(colDefRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0 And colDefRows(0).Item("colType").ToString.ToLower <> "skip" Then
                    'this is a numeric column so fill in stats
                    Dim SD As Double, AVG As Double, min As Double, MAX As Double
                    Dim var As Double, sum As Double

                    ' Reached when colType neither contains "symbolic" nor equals "skip" (case is
                    ' ignored in both tests), for example "numeric".
                    AVG = getColumnStats(sourceTable.Columns.IndexOf(colName), NS_COLSTATS.Mean, sourceDataset)
                    SD = getColumnStats(sourceTable.Columns.IndexOf(colName), NS_COLSTATS.StandardDeviation, sourceDataset)
                    ' The variance is derived rather than fetched: an SD of 2 gives 4.
                    var = SD * SD
                    min = getColumnStats(sourceTable.Columns.IndexOf(colName), NS_COLSTATS.Min, sourceDataset)
                    MAX = getColumnStats(sourceTable.Columns.IndexOf(colName), NS_COLSTATS.Max, sourceDataset)
                    sum = getColumnStats(sourceTable.Columns.IndexOf(colName), NS_COLSTATS.Sum, sourceDataset)

                    'fill in data in grid
                    grdfSummary.Item(3, 2) = "Numeric"
                    ' The format keeps at least one integer digit and five decimals: 3.14159265
                    ' becomes "3.14159" and 0.5 becomes "0.50000".
                    grdfSummary.Item(4, 2) = Format(AVG, "###0.00000")
                    grdfSummary.Item(5, 2) = Format(SD, "###0.00000")
                    grdfSummary.Item(6, 2) = Format(var, "###0.00000")
                    grdfSummary.Item(7, 2) = Format(min, "###0.00000")
                    grdfSummary.Item(8, 2) = Format(MAX, "###0.00000")
                    grdfSummary.Item(9, 2) = Format(sum, "###0.00000")
                Else
                    ' A symbolic type is shown as "Symbolic", while "skip" leaves the type blank;
                    ' the statistic cells are cleared either way so values from the previously
                    ' chosen column don't remain.
                    If InStr(colDefRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) <> 0 Then
                        grdfSummary.Item(3, 2) = "Symbolic"
                    Else
                        grdfSummary.Item(3, 2) = ""
                    End If
                    grdfSummary.Item(4, 2) = ""
                    grdfSummary.Item(5, 2) = ""
                    grdfSummary.Item(6, 2) = ""
                    grdfSummary.Item(7, 2) = ""
                    grdfSummary.Item(8, 2) = ""
                    grdfSummary.Item(9, 2) = ""
                End If
                ' The dataset name and row count are written for every column type.
                grdfSummary.Item(1, 2) = sourceDataset
                grdfSummary.Item(2, 2) = sourceTable.Rows.Count
                interfaceLoading = False
            End With
        End With

    End Function

    Private Sub cmbColumns_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbColumns.TextChanged

        If interfaceLoading Then Exit Sub

        ' Typed text that matches no column only shows a warning, before the wait form appears.
        If masterDataset.Tables(sourceDataset).Columns.IndexOf(cmbColumns.Text) = -1 Then
            MsgBox("Column cannot be found in column collection of dataset.")

            Exit Sub
        End If
        fProject.fWait.Show()
        fProject.fWait.Refresh()
        Me.Refresh()

        ' Any non-zero result is treated as failure and lastError is shown; each failure path in
        ' fillStatsinGrid calls logError before returning.
        If fillStatsinGrid(cmbColumns.Text) <> 0 Then
            MsgBox(lastError)

        End If
        fProject.fWait.Hide()
        Me.Refresh()
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' The project form is refreshed before this form closes.
        fProject.Refresh()
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Dim sPath As String
        sPath = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        ' The help file is expected in the executable's folder; Process.Start opens it with the
        ' shell's associated viewer.
        sPath = System.IO.Path.Combine(sPath, "DataManager.chm")


        Process.Start(sPath)
    End Sub
End Class
