Imports C1.Win.C1FlexGrid

''' <summary>
''' What the tests of the grid menu do as a user: select grid columns, import CSV text, read a
''' column of a dataset back.
''' </summary>
Public Module GridMenu
    ''' <summary>
    ''' Selects grid columns c1 to c2 of the data view, as a drag over their cells does.
    ''' </summary>
    Public Sub SelectColumns(ByVal p As RunningProgram, ByVal c1 As Integer, Optional ByVal c2 As Integer = -1)
        ' A missing c2 selects the single column c1.
        If c2 = -1 Then c2 = c1
        ' Only row 1, the first data row, is selected. Grid column 0 is fixed, so in the sales
        ' data column 1 is Price, 2 is Qty and 3 is Region.
        p.Main.fShowData.grdfMasterGrid.Select(New CellRange With {.r1 = 1, .c1 = c1, .r2 = 1, .c2 = c2}, False)
    End Sub

    ''' <summary>
    ''' Imports CSV text written to name.csv; the dataset is name_Parent.
    ''' </summary>
    Public Sub ImportText(ByVal p As RunningProgram, ByVal name As String, ByVal text As String)
        Dim f As String = Path.Combine(TempDir(), name & ".csv")
        ' A "|" in the test text stands for a line break, so "a,b|1,2|" becomes two lines, each
        ' ending in a line feed.
        File.WriteAllText(f, text.Replace("|", vbLf))
        p.ImportCsv(f)
    End Sub

    Public Function Values(ByVal dataset As String, ByVal column As String) As Object()
        ' The cells come back in row order as Object, so tests compare them with Object arrays or
        ' cast them; for example, Price gives 1.5, 2.5, 4.0, 3.0.
        Return masterDataset.Tables(dataset).Rows.Cast(Of DataRow)().Select(Function(r) r(column)).ToArray()
    End Function

    Public Function Captions(ByVal p As RunningProgram) As IEnumerable(Of String)
        Dim grid = p.Main.fShowData.grdfMasterGrid
        ' Captions of grid columns 1 onward, skipping the fixed column 0.
        Return Enumerable.Range(1, grid.Cols.Count - 1).Select(Function(c) grid.Cols(c).Caption)
    End Function

    Public Function Series(ByVal p As RunningProgram) As List(Of C1.Win.C1Chart.ChartDataSeries)
        ' The series of the first chart group of the data view's chart, where the plot tests find
        ' what was drawn.
        Return p.Main.fShowData.crtMaster.ChartGroups(0).ChartData.SeriesList.items
    End Function
End Module

''' <summary>
''' The statistics and plots of the data view's grid menu, on the sales data (Price 1.5 2.5 4 3,
''' Qty 3 4 8 2, Region north south north east).
''' </summary>
Public Class GridToolTests
    <Fact>
    Public Sub CorrelationListsTheOtherColumnsOfItsDatasetWithTheirR()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 1)
            p.Main.fShowData.mnuCorrelation.PerformClick()

            ' Region is text, so Qty is the only partner of Price. The means are 2.75 and 4.25,
            ' the cross sum of deviations is 5.75 and the squared sums are 3.25 and 20.75, so r is
            ' 5.75 / sqrt(3.25 × 20.75) ≈ 0.7002.
            Assert.Equal({"0.70 - Qty"}, p.Main.fCorrelation.lbColumns.Items.Cast(Of String))
            Assert.Equal(0.7002, p.Main.fCorrelation.myY(0), 4)

            ' A second file with the same column names is loaded, and its two rows give r = -1.
            ' The 0.70 shown after choosing Qty therefore means the form still works on
            ' sales_Parent.
            p.Main.allowMultipleDataFiles = True
            ImportText(p, "other", "Price,Qty|100,200|300,100|")
            p.Main.fCorrelation.cmbColumns.Text = "Qty"
            Assert.Equal({"0.70 - Price"}, p.Main.fCorrelation.lbColumns.Items.Cast(Of String))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CorrelationOfAColumnLeftWithoutPartnersShowsAnEmptyList()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 1)
            p.Main.fShowData.mnuCorrelation.PerformClick()
            ' Marking Qty as Skip in the column definitions leaves Price with no numeric partner.
            ' The list ends empty, and the two choices raise exactly one message, the
            ' symbolic-column refusal.
            masterDataset.Tables("NSDatasetsColDef").Select("colName='Qty'")(0)("colType") = "Skip"
            p.Main.fCorrelation.cmbColumns.Text = "Qty"
            p.Main.fCorrelation.cmbColumns.Text = "Price"

            Assert.Empty(p.Main.fCorrelation.lbColumns.Items)
            Assert.Equal("Column is symbolic. Cannot find correlation for symbolic columns", p.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub NumericToolsRefuseADatasetWithoutNumericColumns()
        Using p As New RunningProgram
            ImportText(p, "names", "Name,Region|ann,north|bob,south|")
            p.Main.fShowData.mnuCorrelation.PerformClick()
            p.Main.fShowData.mnuTransforms.PerformClick()
            p.Main.fShowData.mnuPlot.PerformClick()

            ' One refusal comes from each menu item, in click order, since Name and Region are
            ' both text.
            Assert.Equal({"Correlation needs at least two numeric columns that are not skipped.", "Transforms need at least one numeric column that is not skipped.", "Cannot plot names_Parent. It has no numeric column that is not skipped."}, p.Messages)
            Assert.False(p.Main.fWait.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SummaryStatisticsOfTheChosenColumnOfItsDataset()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuSummaryStats.PerformClick()
            Dim g = p.Main.fSummaryStats.grdfSummary
            ' Qty is 3, 4, 8, 2, and rows 4, 7, 8 and 9 of the value column show its mean 17/4 =
            ' 4.25, its least value 2, its greatest 8 and its sum 17.
            Assert.Equal({"4.25000", "2.00000", "8.00000", "17.00000"}, {g(4, 2), g(7, 2), g(8, 2), g(9, 2)})

            p.Main.allowMultipleDataFiles = True
            ImportText(p, "other", "Price,Qty|100,200|")
            ' A second dataset with a Price column has arrived, yet choosing Price still
            ' summarises sales_Parent, named in row 1: mean 11/4 = 2.75, least 1.5, greatest 4.
            p.Main.fSummaryStats.cmbColumns.Text = "Price"
            Assert.Equal({"sales_Parent", "2.75000", "1.50000", "4.00000"}, {g(1, 2), g(4, 2), g(7, 2), g(8, 2)})
            Assert.False(p.Main.fWait.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SummaryStatisticsGoOnAfterAColumnWithoutADefinitionRow()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' With Qty's definition row deleted, choosing Qty raises a single message. Region is
            ' still summarised afterwards, with Symbolic in row 3.
            masterDataset.Tables("NSDatasetsColDef").Select("colName='Qty'")(0).Delete()
            p.Main.fShowData.mnuSummaryStats.PerformClick()
            p.Main.fSummaryStats.cmbColumns.Text = "Qty"
            p.Main.fSummaryStats.cmbColumns.Text = "Region"

            Assert.Equal("Cannot find column definition for the column.", p.Messages.Single())
            Assert.Equal("Symbolic", p.Main.fSummaryStats.grdfSummary(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub SummaryStatisticsLeaveBlankCellsOut()
        Using p As New RunningProgram
            ' V holds 1, a blank and 5. The mean 3 is (1 + 5) / 2, whereas counting the blank as
            ' zero would give 2.
            ImportText(p, "gaps", "V,W|1,7|,8|5,9|")
            SelectColumns(p, 1)
            p.Main.fShowData.mnuSummaryStats.PerformClick()
            Dim g = p.Main.fSummaryStats.grdfSummary
            Assert.Equal({"3.00000", "2.00000", "4.00000"}, {g(4, 2), g(5, 2), g(6, 2)})
        End Using
    End Sub

    <Fact>
    Public Sub DatasetSummaryShowsTheDatasetInfo()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuDatasetSummary.PerformClick()

            Dim g = p.Main.fDatasetSummary.grdfTimmy
            Assert.Equal("sales_Parent", g(1, 2))
            ' The sales data has 3 columns and 4 rows.
            Assert.Equal("3", g(2, 2).ToString())
            Assert.Equal("4", g(3, 2).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub PlotDrawsTheSelectedColumn()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuPlot.PerformClick()
            p.Main.fSetupPlot.cmdShowPlot.PerformClick()

            Assert.Equal("Qty", Series(p).Single().Label)
            ' The Y values are Qty in row order, and no message is raised.
            Assert.Equal(New Double() {3, 4, 8, 2}, Series(p).Single().Y.values)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PlotScalesItselfWhenAutoIsCheckedAfterLimitsWereTyped()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuPlot.PerformClick()
            Dim f = p.Main.fSetupPlot
            ' Limits typed while auto is off must not stick once auto is ticked again: the chart's
            ' Y axis scales itself and plotAutoY is set.
            f.cbAuto.Checked = False
            f.tbMInY.Text = "0"
            f.tbMaxY.Text = "100"
            f.cbAuto.Checked = True
            f.cmdShowPlot.PerformClick()

            Assert.True(p.Main.fShowData.crtMaster.ChartArea.AxisY.AutoMin)
            Assert.True(p.Main.fShowData.plotAutoY)
        End Using
    End Sub

    <Fact>
    Public Sub ScatterPlotDrawsTheTwoSelectedColumns()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' Columns 1 and 2 are Price and Qty. The label puts the second column first, and Price
            ' gives the X values.
            SelectColumns(p, 1, 2)
            p.Main.fShowData.mnuScatterPlot.PerformClick()
            p.Main.fScatterPlot.cmdPlot.PerformClick()

            Assert.Equal("Qty vs Price", Series(p).Single().Label)
            Assert.Equal(New Double() {1.5, 2.5, 4, 3}, Series(p).Single().X.values)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ScatterPlotTakesColumnNamesWithAnApostrophe()
        Using p As New RunningProgram
            ' Apostrophes in both column names reach the label unchanged and raise no message.
            ImportText(p, "shop", "Men's,Women's|1,2|3,5|")
            SelectColumns(p, 1, 2)
            p.Main.fShowData.mnuScatterPlot.PerformClick()
            p.Main.fScatterPlot.cmdPlot.PerformClick()

            Assert.Equal("Women's vs Men's", Series(p).Single().Label)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PlotsRefuseAWrongNumberOfColumns()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' With a single column selected, the scatter plot asks for two. Clearing the plot list
            ' then makes Show Plot ask for one, and no series is drawn.
            SelectColumns(p, 1)
            p.Main.fShowData.mnuScatterPlot.PerformClick()
            p.Main.fScatterPlot.cmdPlot.PerformClick()
            p.Main.fShowData.mnuPlot.PerformClick()
            p.Main.fSetupPlot.lbColumns.ClearSelected()
            p.Main.fSetupPlot.cmdShowPlot.PerformClick()

            Assert.Equal({"Select 2 columns", "Select at least one column to plot."}, p.Messages)
            Assert.Empty(Series(p))
        End Using
    End Sub
End Class
