' Lets the user choose two columns of a dataset in masterDataset and passes their table positions
' to fShowData.customXYScatterPlot. setUpControlsOnForm must be called with fProject and fShowData
' already set. It fills lbColumns with the columns whose NSDatasetsColdef colType is neither
' "skip" nor contains "symbolic", preselects the requested columns, and then shows the form. The
' interfaceLoading flag stops the selection handler from reacting while code changes the
' selection.
Option Strict Off
Option Explicit On 
Partial Public Class frmScatterPlot

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' True until setUpControlsOnForm finishes. While it is set, lbColumns_SelectedIndexChanged
    ''' returns at once.
    ''' </summary>
    Public interfaceLoading As Boolean = True
    Public sourceDataset As String = ""
    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData
    ''' <summary>
    ''' cmdPlot_Click fills this with positions in the source DataTable, not positions in the list
    ''' box.
    ''' </summary>
    Public colIndexes() As Integer = {0}

    Public Sub setUpControlsOnForm(ByVal datasetName As String, Optional ByVal columnName1 As String = "", Optional ByVal columnName2 As String = "")
        Dim dsColDef() As DataRow
        Dim nsDatasetTable As DataTable
        Dim nsColDef As DataTable

        interfaceLoading = True
        fProject.fWait.Show()

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            MsgBox("Cannot initialize form. Cannnot find " & datasetName)
            fProject.fWait.Hide()
            Me.Close()
            Exit Sub
        End If
        sourceDataset = datasetName
        nsDatasetTable = masterDataset.Tables(sourceDataset)
        nsColDef = masterDataset.Tables("NSDatasetsColdef")
        'populate the hbound and lbound columns
        Dim i As Integer
        lbColumns.Items.Clear()
        For i = 0 To nsDatasetTable.Columns.Count - 1
            ' Single quotes are doubled so that names containing apostrophes still form a valid
            ' Select filter. Columns with no definition row are left out of the list.
            dsColDef = nsColDef.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(nsDatasetTable.Columns(i).ColumnName, "'", "''") & "'")
            If dsColDef.Length > 0 Then
                If (dsColDef(0).Item("colType").ToString.ToLower <> "skip") And (InStr(dsColDef(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0) Then
                    lbColumns.Items.Add(nsDatasetTable.Columns(i).ColumnName)
                End If
            End If
        Next

        If columnName1 = "" Then
            ' Column 0 is the default. If it was filtered out of the list, IndexOf returns -1 and
            ' that selection selects nothing.
            columnName1 = nsDatasetTable.Columns(0).ColumnName
        Else
            If nsDatasetTable.Columns.IndexOf(columnName1) = -1 Then
                columnName1 = nsDatasetTable.Columns(0).ColumnName
                MsgBox("Cannot find that particular column in the column collection of the dataset")
            End If
        End If
        lbColumns.SelectedIndex = lbColumns.Items.IndexOf(columnName1)

        If columnName2 = "" Then
            columnName2 = nsDatasetTable.Columns(0).ColumnName
        Else
            If nsDatasetTable.Columns.IndexOf(columnName2) = -1 Then
                ' An unknown second name falls back to column 1, while a blank second name falls
                ' back to column 0.
                columnName2 = nsDatasetTable.Columns(1).ColumnName
                MsgBox("Cannot find that particular column in the column collection of the dataset")
            End If
        End If
        lbColumns.SelectedIndex = lbColumns.Items.IndexOf(columnName2)

        fProject.fWait.Hide()
        Me.Show()
        Me.BringToFront()
        interfaceLoading = False
    End Sub

    Private Sub lbColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbColumns.SelectedIndexChanged
        If interfaceLoading = True Then Exit Sub
        interfaceLoading = True
        ' SetSelected raises this event again, so the flag blocks re-entry. SelectedIndices is in
        ' list order, so with items 1, 4 and 7 selected, item 4 is dropped and 1 and 7 stay.
        If lbColumns.SelectedIndices.Count > 2 Then lbColumns.SetSelected(lbColumns.SelectedIndices(1), False)
        interfaceLoading = False
    End Sub

    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub


    Private Sub cmdPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlot.Click
        Dim i As Integer
        ' The array is built before the two-column check. With nothing selected, ReDim to -1 gives
        ' an empty array.
        ReDim colIndexes(lbColumns.SelectedIndices.Count - 1)
        For i = 0 To lbColumns.SelectedIndices.Count - 1
            ' Each selected item is a column name, and IndexOf maps it to its table position. For
            ' example, selecting B and D in columns A, B, C, D gives {1, 3}.
            colIndexes(i) = masterDataset.Tables(sourceDataset).Columns.IndexOf(lbColumns.SelectedItems(i))
        Next
        If lbColumns.SelectedIndices.Count <> 2 Then
            MsgBox("Select 2 columns")
            Exit Sub
        End If
        fProject.fWait.Show()
        Me.Hide()
        ' Both forms are repainted before the plot call, which may take a while.
        fShowData.Refresh()
        fProject.fWait.Refresh()
        If fShowData.customXYScatterPlot(sourceDataset, colIndexes) <> 0 Then
            MsgBox(lastError)
        End If
        fProject.fWait.Hide()
        Me.Close()
    End Sub


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim helpFile As String
        ' The help file is expected in the executable's folder, and Process.Start opens it with
        ' its associated viewer.
        helpFile = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        Process.Start(helpFile)
    End Sub

End Class
