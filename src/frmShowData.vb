Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

''' <summary>
''' The central data view, hosted without a caption in frmProject.panelCenterFront: the master
''' grid, the chart below it and the dataset chooser above. With tags hidden the grid is bound to
''' the dataset; with tags shown it is filled by hand, row 1 holding each column's tag.
''' </summary>
Public Class frmShowData
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must be assigned before any handler runs. Most handlers and menu items use it without a null
    ''' check.
    ''' </summary>
    Public WithEvents fProject As frmProject
    ''' <summary>
    ''' Chooses the view. Callers pass Not showTags as bindToDatasource, so True gives the tag view
    ''' that is filled by hand.
    ''' </summary>
    Public showTags As Boolean = False
    ''' <summary>
    ''' Row cap of the tag view; 0 means the default cap of 100 rows.
    ''' </summary>
    Public _rowsToFill As Integer = 0
    ''' <summary>
    ''' Stays True until populateMasterGrid first succeeds. While True, the grid Click handler exits
    ''' at once and every item of the grid menu is disabled.
    ''' </summary>
    Public gridEmpty As Boolean = True
    ''' <summary>
    ''' While True, the grid and combobox handlers do nothing.
    ''' </summary>
    Public interfaceLoading As Boolean = False
    ''' <summary>
    ''' moveWindow checks this before each step. Setting it to True ends the stream after the step
    ''' in progress.
    ''' </summary>
    Public exitstream As Boolean = False
    ''' <summary>
    ''' Milliseconds between two steps of a stream.
    ''' </summary>
    Public sleeptime As Integer = 200
    ''' <summary>
    ''' Rows the stream window moves at each step.
    ''' </summary>
    Public plotWindowIncrement As Integer = 10
    Public plotAutoY As Boolean = True
    Public plotMinY As Integer = 0
    Public plotMaxY As Integer = 0
    ''' <summary>
    ''' First and last row (1-based) of the window customPlot last drew.
    ''' </summary>
    Public plotMinX As Integer = 0
    Public plotMaxX As Integer = 0
    ''' <summary>
    ''' customPlot records these after each successful plot. moveWindow then redraws the same
    ''' dataset and columns over a shifted window.
    ''' </summary>
    Private plotDataset As String = ""
    Private plotColumns() As Integer
    ''' <summary>
    ''' Stops a second moveWindow from starting. The DoEvents call inside the loop lets other events
    ''' run, and one of them could call moveWindow again.
    ''' </summary>
    Private streaming As Boolean = False

    ''' <summary>
    ''' Shows a dataset in the grid and makes it current; an empty name means chosenDatasourceName.
    ''' Returns 0, or -1 after logError.
    ''' </summary>
    Public Function populateMasterGrid(ByVal datasourceName As String, Optional ByVal bindToDatasource As Boolean = True, Optional ByVal rowsToFill As Integer = 0) As Integer
        Dim dt As DataTable
        Dim i, j, totRows As Integer

        If datasourceName = "" Then datasourceName = chosenDatasourceName
        If masterDataset.Tables.IndexOf(datasourceName) = -1 Then
            logError("Cannot find dataset " & datasourceName)
            Return -1
        End If
        dt = masterDataset.Tables(datasourceName)
        ' The dataset becomes current before the fill starts. It stays current even if the fill
        ' below fails and -1 is returned.
        chosenDatasourceName = datasourceName
        ' Makes the grid and combobox handlers ignore events raised while the grid and cmbDatasets
        ' are rebuilt. It is cleared on the failure exit and on the success exit.
        interfaceLoading = True
        Try
            ' The tag chooser is positioned over a cell of the previous layout, so it is hidden
            ' before the grid changes.
            cmbInputOrDesired.Visible = False
            If bindToDatasource Then
                grdfMasterGrid.DataSource = dt
            Else
                ' Applies the row cap. Example: 250 rows with rowsToFill 0 use the default cap of
                ' 100 and show 100 rows. 40 rows with a cap of 100 show all 40.
                totRows = dt.Rows.Count
                If rowsToFill < 1 Then rowsToFill = 100
                If totRows > rowsToFill Then totRows = rowsToFill
                With grdfMasterGrid
                    .DataSource = Nothing
                    ' Grid column 0 is the fixed row-number column. Table column k therefore
                    ' appears in grid column k + 1.
                    .Cols.Count = dt.Columns.Count + 1
                    ' Row 0 holds the captions, row 1 the tags and data starts at row 2. Example:
                    ' 100 data rows need 102 grid rows.
                    .Rows.Count = totRows + 2
                    For i = 1 To dt.Columns.Count
                        ' Every column is typed String so the tag text and any cell value can
                        ' share the same column.
                        .Cols(i).DataType = System.Type.GetType("System.String")
                        .Cols(i).Caption = dt.Columns(i - 1).ColumnName
                        ' getColDefRow throws when a column has no definition. The Catch below
                        ' then logs the error and returns -1.
                        .Item(1, i) = getColDefRow(datasourceName, dt.Columns(i - 1).ColumnName).Item("colType").ToString
                    Next
                    For i = 0 To totRows - 1
                        ' Data row i is numbered i + 1 in the header column, so the numbering is
                        ' 1-based.
                        .Item(i + 2, 0) = i + 1
                        For j = 0 To dt.Columns.Count - 1
                            ' Values are copied as text, so a DBNull cell shows as an empty
                            ' string.
                            .Item(i + 2, j + 1) = dt.Rows(i).Item(j).ToString
                        Next
                    Next
                End With
            End If
            ' Editing is allowed only in the bound view. The tag view is a hand-filled copy, so an
            ' edit there would never reach the table.
            grdfMasterGrid.AllowEditing = bindToDatasource
            ' Runs inside the Try because getColDefRow can throw here as well.
            setStyleforMasterGrid(datasourceName)

            ' The list is rebuilt from NSDatasetsInfo on every call, so added or renamed datasets
            ' appear in it.
            cmbDatasets.Items.Clear()
            For Each dr As DataRow In masterDataset.Tables("NSDatasetsInfo").Rows
                cmbDatasets.Items.Add(dr.Item("DatasetName").ToString)
            Next
            ' IndexOf gives -1 when the name is not listed, which leaves the combobox with no
            ' selection.
            cmbDatasets.SelectedIndex = cmbDatasets.Items.IndexOf(datasourceName)
            txtDataSetName.Text = datasourceName
        Catch ex As Exception
            logError(ex.ToString)
            interfaceLoading = False
            Return -1
        End Try
        ' gridEmpty is cleared only after a successful fill.
        gridEmpty = False
        interfaceLoading = False
        ' The library panel is refreshed after each successful display. Both references are
        ' checked because either one may still be unset.
        If Not fProject Is Nothing AndAlso Not fProject.fLibrary Is Nothing Then fProject.fLibrary.setUpControlsOnForm()
        Return 0
    End Function

    ''' <summary>
    ''' The NSDatasetsColDef row of a column; throws when there is none.
    ''' </summary>
    Private Function getColDefRow(ByVal datasetName As String, ByVal colName As String) As DataRow
        ' Apostrophes are doubled for the Select filter. Example: O'Brien becomes 'O''Brien'. When
        ' several rows match, the first one is used.
        Dim rows() As DataRow = masterDataset.Tables("NSDatasetsColDef").Select("DatasetName = '" & datasetName.Replace("'", "''") & "' AND colName='" & colName.Replace("'", "''") & "'")
        If rows.Length < 1 Then Throw New Exception("Cannot find any column definition for " & colName & " in the dataset " & datasetName)
        Return rows(0)
    End Function

    ''' <summary>
    ''' Colours grid column i by the colType of table column i - 1.
    ''' </summary>
    Private Sub setStyleforMasterGrid(ByVal datasourceName As String)
        Dim dt As DataTable = masterDataset.Tables(datasourceName)
        Dim i As Integer
        For i = 1 To dt.Columns.Count
            ' The comparison uses ToLower, so a tag stored as "Input(Symbolic)" by the tag chooser
            ' matches "input(symbolic)". Any other tag leaves the column's colour as it was.
            Select Case getColDefRow(datasourceName, dt.Columns(i - 1).ColumnName).Item("colType").ToString.ToLower
                Case "input"
                    grdfMasterGrid.Cols(i).Style.BackColor = Color.Ivory
                Case "desired"
                    grdfMasterGrid.Cols(i).Style.BackColor = Color.Tan
                Case "input(symbolic)"
                    grdfMasterGrid.Cols(i).Style.BackColor = Color.Khaki
                Case "desired(symbolic)"
                    grdfMasterGrid.Cols(i).Style.BackColor = Color.DarkKhaki
                Case "skip"
                    grdfMasterGrid.Cols(i).Style.BackColor = Color.Silver
            End Select
        Next
    End Sub

    Public Sub clearChart()
        ' Removes every series in chart group 0 so that each plot starts from an empty chart.
        crtMaster.ChartGroups(0).ChartData.SeriesList.RemoveAll()
        crtMaster.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the dataset named in cmbDatasets.
    ''' </summary>
    Public Sub showDataset()
        ' A name typed into cmbDatasets that is not a table is ignored without a message.
        If masterDataset.Tables.IndexOf(cmbDatasets.Text) = -1 Then Exit Sub
        If populateMasterGrid(cmbDatasets.Text, Not showTags, _rowsToFill) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        End If
    End Sub

    ''' <summary>
    ''' Plots the table columns colIndexes over rows startRow to endRow (1-based, inclusive) as
    ''' lines. minY = maxY = -1 scales the Y axis from the data. Returns 0, or -1 after logError.
    ''' </summary>
    Public Function customPlot(ByVal datasetName As String, ByVal colIndexes() As Integer, ByVal startRow As Integer, ByVal endRow As Integer, ByVal minY As Double, ByVal maxY As Double) As Integer
        Dim dt As DataTable
        Dim i, c As Integer

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset " & datasetName)
            Return -1
        End If
        dt = masterDataset.Tables(datasetName)
        If colIndexes Is Nothing OrElse colIndexes.Length < 1 Then
            logError("Select at least one column to plot.")
            Return -1
        End If
        ' Example: for a dataset of 50 rows, rows 45 to 55 are refused because 55 is more than 50.
        ' Rows 10 to 5 are refused because the start is after the end.
        If startRow < 1 Or endRow > dt.Rows.Count Or startRow > endRow Then
            logError("Rows " & startRow & " to " & endRow & " are outside the dataset's " & dt.Rows.Count & " rows.")
            Return -1
        End If

        clearChart()
        crtMaster.ChartGroups(0).ChartType = Chart2DTypeEnum.XYPlot
        For Each c In colIndexes
            If c < 0 Or c > dt.Columns.Count - 1 Then
                logError("Column index " & c & " is not in the dataset " & datasetName)
                Return -1
            End If
            ' The size given is an upper bound, so each array holds endRow - startRow + 1 points.
            ' Example: rows 11 to 20 give 10 points with x running from 11 to 20.
            Dim x(endRow - startRow), y(endRow - startRow) As Double
            For i = startRow To endRow
                x(i - startRow) = i
                ' Plot row i is table row i - 1, because plot rows are 1-based and table rows are
                ' 0-based.
                y(i - startRow) = toPlotValue(dt.Rows(i - 1).Item(c))
            Next
            addSeries(dt.Columns(c).ColumnName, x, y)
        Next
        With crtMaster.ChartArea.AxisY
            ' Auto scaling applies only when both values are -1. minY -1 with maxY 50 fixes the
            ' axis at -1 to 50.
            .AutoMin = (minY = -1 And maxY = -1)
            .AutoMax = .AutoMin
            If Not .AutoMin Then
                .Min = minY
                .Max = maxY
            End If
        End With
        crtMaster.Legend.Visible = True

        ' These values are stored only after a successful plot. moveWindow relies on them for its
        ' next step.
        plotDataset = datasetName
        plotColumns = colIndexes
        plotMinX = startRow
        plotMaxX = endRow
        crtMaster.Refresh()
        Return 0
    End Function

    ''' <summary>
    ''' Plots table column colIndexes(1) against colIndexes(0) as points. Returns 0, or -1 after
    ''' logError.
    ''' </summary>
    Public Function customXYScatterPlot(ByVal datasetName As String, ByVal colIndexes() As Integer) As Integer
        Dim dt As DataTable
        Dim i As Integer

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset " & datasetName)
            Return -1
        End If
        dt = masterDataset.Tables(datasetName)
        If colIndexes Is Nothing OrElse colIndexes.Length <> 2 Then
            logError("A scatter plot needs exactly two columns.")
            Return -1
        End If

        ' An empty table gives arrays with upper bound -1, which means zero points.
        Dim x(dt.Rows.Count - 1), y(dt.Rows.Count - 1) As Double
        Try
            For i = 0 To dt.Rows.Count - 1
                ' An out-of-range column index throws here. The Catch logs the error and returns
                ' -1 before the chart is cleared.
                x(i) = toPlotValue(dt.Rows(i).Item(colIndexes(0)))
                y(i) = toPlotValue(dt.Rows(i).Item(colIndexes(1)))
            Next
        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try
        clearChart()
        crtMaster.ChartGroups(0).ChartType = Chart2DTypeEnum.Scatter
        addSeries(dt.Columns(colIndexes(1)).ColumnName & " vs " & dt.Columns(colIndexes(0)).ColumnName, x, y)
        ' The scatter plot always scales the Y axis from the data. Any fixed range left by
        ' customPlot is dropped.
        crtMaster.ChartArea.AxisY.AutoMin = True
        crtMaster.ChartArea.AxisY.AutoMax = True
        crtMaster.Legend.Visible = True
        crtMaster.Refresh()
        Return 0
    End Function

    ''' <summary>
    ''' A blank or non-numeric cell is not plotted.
    ''' </summary>
    Private Function toPlotValue(ByVal v As Object) As Double
        ' A DBNull cell is not numeric, so it also gives NaN.
        If IsNumeric(v) Then Return CDbl(v)
        Return Double.NaN
    End Function

    Private Sub addSeries(ByVal label As String, ByVal x() As Double, ByVal y() As Double)
        Dim s As New ChartDataSeries
        s.Label = label
        ' CopyDataIn loads the arrays into the series before the series is added to chart group 0.
        s.X.CopyDataIn(x)
        s.Y.CopyDataIn(y)
        crtMaster.ChartGroups(0).ChartData.SeriesList.Add(s)
    End Sub

    ''' <summary>
    ''' Streams the last plot: moves its window plotWindowIncrement rows a step, sleeptime ms apart,
    ''' until the window reaches lastRow or exitstream is set.
    ''' </summary>
    Public Sub moveWindow(ByVal lastRow As Integer)
        Dim shift As Integer
        ' A call made while a stream is already running returns at once, and only the first stream
        ' continues.
        If streaming Then Exit Sub
        streaming = True
        ' The loop also ends when the form is disposed during a DoEvents call. If nothing has been
        ' plotted yet, plotDataset is empty, the first customPlot fails and the loop ends.
        Do While Not exitstream AndAlso Not Me.IsDisposed AndAlso plotMaxX < lastRow
            ' Each shift is the increment, but never less than 1 and never beyond lastRow.
            ' Example: a window of 1 to 100 with an increment of 10 and lastRow 125 moves 10, then
            ' 10, then 5, ending at 26 to 125. An increment of 0 still moves the window 1 row, so
            ' the loop cannot run forever.
            shift = Math.Min(Math.Max(plotWindowIncrement, 1), lastRow - plotMaxX)
            ' Both window ends move by the same shift, so the width stays constant. The Y axis is
            ' scaled again at each step. A failed plot ends the stream.
            If customPlot(plotDataset, plotColumns, plotMinX + shift, plotMaxX + shift, -1, -1) <> 0 Then Exit Do
            ' DoEvents lets the chart repaint. It also lets the event that sets exitstream run
            ' between steps.
            Application.DoEvents()
            System.Threading.Thread.Sleep(sleeptime)
        Loop
        streaming = False
    End Sub

    ''' <summary>
    ''' In the tag view, a click on a tag cell opens the tag chooser over it. With autoplot set, a
    ''' click on a numeric column plots it.
    ''' </summary>
    Private Sub grdfMasterGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdfMasterGrid.Click
        Dim c As Integer = grdfMasterGrid.ColSel
        ' Selection.c1 and c2 being different means more than one column is selected. That case,
        ' the fixed column and any column beyond the table all hide the chooser.
        If gridEmpty Or interfaceLoading Or masterDataset.Tables.IndexOf(chosenDatasourceName) = -1 Then Exit Sub
        Dim dt As DataTable = masterDataset.Tables(chosenDatasourceName)
        If c < 1 Or c > dt.Columns.Count Or grdfMasterGrid.Selection.c1 <> grdfMasterGrid.Selection.c2 Then
            cmbInputOrDesired.Visible = False
            Exit Sub
        End If

        If showTags And grdfMasterGrid.RowSel = 1 And grdfMasterGrid.Selection.r1 = grdfMasterGrid.Selection.r2 Then
            ' Set while the chooser is prepared, so the changes made here do not count as a
            ' choice.
            interfaceLoading = True
            ' The chooser is moved into the grid and filled only the first time. Later clicks
            ' reuse it without adding the items again.
            If cmbInputOrDesired.Parent Is Nothing OrElse Not cmbInputOrDesired.Parent Is grdfMasterGrid Then
                grdfMasterGrid.Controls.Add(cmbInputOrDesired)
                cmbInputOrDesired.Items.AddRange(New Object() {"Input", "Desired", "Input(Symbolic)", "Desired(Symbolic)", "Skip"})
            End If
            ' GetCellRect gives the tag cell's rectangle in grid coordinates, and the chooser is
            ' placed over it.
            Dim r As Rectangle = grdfMasterGrid.GetCellRect(1, c, True)
            cmbInputOrDesired.SetBounds(r.Left, r.Top, r.Width, cmbInputOrDesired.Height)
            ' The previous choice is cleared so the chooser opens empty.
            cmbInputOrDesired.SelectedIndex = -1
            cmbInputOrDesired.Visible = True
            interfaceLoading = False
        Else
            cmbInputOrDesired.Visible = False
        End If

        ' And does not short-circuit, so every condition is evaluated. A column qualifies when its
        ' type is anything other than String. The whole column is plotted, rows 1 to Count.
        If fProject.autoplot And Not dt.Columns(c - 1).DataType Is System.Type.GetType("System.String") And dt.Rows.Count > 0 Then
            If customPlot(chosenDatasourceName, New Integer() {c - 1}, 1, dt.Rows.Count, -1, -1) <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
            End If
        End If
    End Sub

    Private Sub grdfMasterGrid_BeforeScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdfMasterGrid.BeforeScroll
        ' The chooser is placed by cell coordinates. After a scroll it would sit over the wrong
        ' cell.
        cmbInputOrDesired.Visible = False
    End Sub

    ''' <summary>
    ''' Tags the selected column. Input and Desired need a numeric column.
    ''' </summary>
    Private Sub cmbInputOrDesired_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInputOrDesired.SelectionChangeCommitted
        Dim numeric As Boolean
        Dim c As Integer = grdfMasterGrid.ColSel
        Dim newType As String = cmbInputOrDesired.Text

        ' A grid column below 1 is the fixed row-number column, so there is no table column to
        ' tag.
        If interfaceLoading Or c < 1 Then Exit Sub
        cmbInputOrDesired.Visible = False
        Dim dt As DataTable = masterDataset.Tables(chosenDatasourceName)
        ' InStr with CompareMethod.Text ignores case. "Input(Symbolic)" and "Skip" skip the
        ' numeric test. "Input" and "Desired" must pass it.
        If InStr(newType, "Symbolic", CompareMethod.Text) = 0 And newType <> "Skip" Then
            ' The tag is refused when the test fails or when the column is not numeric.
            If isColumnNumeric(chosenDatasourceName, c - 1, numeric, dt.Rows.Count) <> 0 Or Not numeric Then
                MsgBox("The column contains symbolic or string data. It can only be tagged symbolic or skip.", MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
                Exit Sub
            End If
        End If
        ' The column definition is updated first. The grid and its colours are changed only when
        ' that update succeeds.
        If updateColDefTable(dt, New Object() {dt.Columns(c - 1).ColumnName, newType}, New Object() {"colName", "colType"}) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
            Exit Sub
        End If
        ' The tag view is not bound, so the new tag is also written into row 1 by hand.
        grdfMasterGrid.Item(1, c) = newType
        setStyleforMasterGrid(chosenDatasourceName)
        fProject.projIsSaved = False
        fProject.showHideDatasetMenuItems(True)
    End Sub

    ''' <summary>
    ''' An edit in the bound grid changes the dataset, which then needs saving.
    ''' </summary>
    Private Sub grdfMasterGrid_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdfMasterGrid.AfterEdit
        ' Clears the saved flag of this dataset's row in the project info table. projIsSaved
        ' covers the project as a whole.
        updateProjectInfoTable(New Object() {chosenDatasourceName, False}, New String() {"DatasetName", "saved"}, False)
        fProject.projIsSaved = False
        fProject.showHideDatasetMenuItems(True)
    End Sub

    Private Sub cmbDatasets_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDatasets.SelectionChangeCommitted
        ' Ignores the event while populateMasterGrid is refilling cmbDatasets.
        If Not interfaceLoading Then showDataset()
    End Sub

    Private Sub btnSaveDataset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDataset.Click
        ' Runs the project's menu item, so a save from here follows the same path as a save from
        ' the main menu.
        fProject.mnuSaveDataset.PerformClick()
    End Sub

    Private Sub btnSaveAllDatasets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAllDatasets.Click
        fProject.mnuSaveAll.PerformClick()
    End Sub

#Region "Grid menu"
    ' Each item acts on the shown dataset and the selected grid column c, which is table column c - 1.

    Private Sub cmnuPreProcess_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuPreProcess.Popup
        ' Every item in the grid menu is disabled until a dataset has been shown.
        For Each m As MenuItem In cmnuPreProcess.MenuItems
            m.Enabled = Not gridEmpty
        Next
    End Sub

    ''' <summary>
    ''' The table index of the selected column, or -1 after a message when none is selected.
    ''' </summary>
    Private Function selectedColumn() As Integer
        ' Selection.c1 is the leftmost selected column. Example: grid column 3 gives table column
        ' 2.
        Dim c As Integer = grdfMasterGrid.Selection.c1
        If c < 1 Or c > masterDataset.Tables(chosenDatasourceName).Columns.Count Then
            MsgBox("Select a column first.", MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
            Return -1
        End If
        Return c - 1
    End Function

    ''' <summary>
    ''' The caption of the selected column, or "" when none is selected.
    ''' </summary>
    Private Function selectedColumnName() As String
        Dim c As Integer = grdfMasterGrid.Selection.c1
        If c < 1 Or c > masterDataset.Tables(chosenDatasourceName).Columns.Count Then Return ""
        ' In the tag view, populateMasterGrid sets this caption to the table's column name.
        Return grdfMasterGrid.Cols(c).Caption
    End Function

    ''' <summary>
    ''' After a job that changes the data: shows the error of a failed job, or marks the project
    ''' unsaved, and shows the current dataset again.
    ''' </summary>
    Private Sub afterDataJob(ByVal result As Integer)
        If result <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        Else
            fProject.projIsSaved = False
        End If
        ' The grid is refilled even after a failed job, so whatever the job changed is shown.
        If populateMasterGrid(chosenDatasourceName, Not showTags, _rowsToFill) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        End If
        fProject.showHideDatasetMenuItems(True)
    End Sub

    Private Sub mnuCorrelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCorrelation.Click
        ' Each time, a new dialog is created and given fProject and fShowData before its setup
        ' method runs.
        fProject.fCorrelation = New frmCorrelation
        fProject.fCorrelation.fProject = fProject
        fProject.fCorrelation.fShowData = Me
        If fProject.fCorrelation.setUpControlsOnForm(chosenDatasourceName, selectedColumnName()) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuSummaryStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSummaryStats.Click
        fProject.fSummaryStats = New frmSummaryStats
        fProject.fSummaryStats.fProject = fProject
        fProject.fSummaryStats.fShowData = Me
        If fProject.fSummaryStats.setUpControlsOnForm(chosenDatasourceName, True, selectedColumnName()) <> 0 Then
            fProject.fWait.Hide()
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuDatasetSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatasetSummary.Click
        fProject.fDatasetSummary = New frmDatasetSummary
        fProject.fDatasetSummary.fProject = fProject
        If fProject.fDatasetSummary.setUpControlsOnForm(chosenDatasourceName, True) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuCleanData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCleanData.Click
        fProject.fCleanData = New frmCleanData
        fProject.fCleanData.fProject = fProject
        fProject.fCleanData.fShowData = Me
        fProject.fCleanData.setUpForm(chosenDatasourceName, selectedColumnName())
    End Sub

    Private Sub mnuMovingAverage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMovingAverage.Click
        Dim c As Integer = selectedColumn()
        If c = -1 Then Exit Sub
        ' Moving average and Shift reuse their dialog unless it has been disposed. Most other
        ' items create a new dialog each time.
        If fProject.fMovingAverage Is Nothing OrElse fProject.fMovingAverage.IsDisposed Then fProject.fMovingAverage = New frmMovingAverage
        fProject.fMovingAverage.fProject = fProject
        fProject.fMovingAverage.fShowData = Me
        If fProject.fMovingAverage.setUpControlsOnForm(chosenDatasourceName, c) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShift.Click
        Dim c As Integer = selectedColumn()
        If c = -1 Then Exit Sub
        If fProject.fShift Is Nothing OrElse fProject.fShift.IsDisposed Then fProject.fShift = New frmShift
        fProject.fShift.fProject = fProject
        fProject.fShift.fShowData = Me
        If fProject.fShift.setUpControlsOnForm(chosenDatasourceName, c) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuTransforms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransforms.Click
        fProject.fTransforms = New frmComputedColumns
        fProject.fTransforms.fProject = fProject
        fProject.fTransforms.fShowData = Me
        If fProject.fTransforms.setUpControlsOnForm(chosenDatasourceName, selectedColumnName()) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuDifference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDifference.Click, mnuPercentDifference.Click
        Dim c As Integer = selectedColumn()
        If c = -1 Then Exit Sub
        ' One handler serves both items, and sender decides which kind of difference column is
        ' added.
        If sender Is mnuDifference Then
            afterDataJob(addDifferenceColumn(c, NS_PREPROCESS.Difference, chosenDatasourceName))
        Else
            afterDataJob(addDifferenceColumn(c, NS_PREPROCESS.PercentDifference, chosenDatasourceName))
        End If
    End Sub

    Private Sub mnuSymbolTranslation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSymbolTranslation.Click
        Dim c As Integer = selectedColumn()
        If c = -1 Then Exit Sub
        afterDataJob(addSymbolTranslatedColumns(c, chosenDatasourceName))
    End Sub

    Private Sub mnuManageColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManageColumns.Click
        fProject.fManageColumns = New frmManageColumns
        fProject.fManageColumns.fProject = fProject
        fProject.fManageColumns.fShowData = Me
        If fProject.fManageColumns.setUpControlsOnForm(chosenDatasourceName, selectedColumnName()) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlot.Click
        fProject.mnuPlotSettings.PerformClick()
    End Sub

    Private Sub mnuScatterPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScatterPlot.Click
        Dim c2 As Integer = grdfMasterGrid.Selection.c2
        Dim secondColumn As String = ""
        ' A second column is passed only when the selection spans more than one column inside the
        ' table. Example: selecting grid columns 2 to 4 passes the captions of columns 2 and 4.
        If c2 > grdfMasterGrid.Selection.c1 And c2 <= masterDataset.Tables(chosenDatasourceName).Columns.Count Then secondColumn = grdfMasterGrid.Cols(c2).Caption
        fProject.fScatterPlot = New frmScatterPlot
        fProject.fScatterPlot.fProject = fProject
        fProject.fScatterPlot.fShowData = Me
        fProject.fScatterPlot.setUpControlsOnForm(chosenDatasourceName, selectedColumnName(), secondColumn)
    End Sub

    Private Sub mnuPartitionData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPartitionData.Click
        fProject.fPartitionData = New frmPartitionData
        fProject.fPartitionData.fProject = fProject
        fProject.fPartitionData.fShowData = Me
        If fProject.fPartitionData.initializeAndSetupForm(chosenDatasourceName) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuPartitionBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPartitionBatch.Click
        fProject.fPartitionBatch = New frmPartitionDataMultiple
        fProject.fPartitionBatch.fProject = fProject
        If fProject.fPartitionBatch.setUpControlsOnForm(chosenDatasourceName) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSample.Click
        fProject.fSample = New frmSampleOptions
        fProject.fSample.fProject = fProject
        fProject.fSample.fShowData = Me
        If fProject.fSample.setUpControlsOnForm(chosenDatasourceName) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuRandomizeRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRandomizeRows.Click
        afterDataJob(addRandomizeRowsTable(chosenDatasourceName, "", True))
    End Sub

    Private Sub mnuRenameDataset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameDataset.Click
        fProject.fRenameDataset = New frmRenameDataset
        fProject.fRenameDataset.fProject = fProject
        fProject.fRenameDataset.fShowData = Me
        If fProject.fRenameDataset.setUpControlsOnForm(chosenDatasourceName) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
        End If
    End Sub

    Private Sub mnuDeleteDataset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteDataset.Click
        ' The name is copied before the call. The project is marked unsaved only when the table is
        ' actually gone afterwards, so a delete that leaves the table in place changes nothing.
        Dim datasetName As String = chosenDatasourceName
        fProject.deleteDataset(datasetName)
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then fProject.projIsSaved = False
        fProject.showHideDatasetMenuItems(True)
    End Sub
#End Region
End Class
