''' <summary>
''' The grid-menu items that add or change columns of the shown dataset, on the sales data
''' (Price 1.5 2.5 4 3, Qty 3 4 8 2, Region north south north east).
''' </summary>
Public Class ColumnToolTests
    <Fact>
    Public Sub MovingAverageAddsTheAveragedColumn()
        Using p As New RunningProgram
            ' sales.csv loads as dataset sales_Parent, with grid columns numbered from 1: 1 Price,
            ' 2 Qty, 3 Region.
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuMovingAverage.PerformClick()
            p.Main.fMovingAverage.tbWindow.Text = "2"
            p.Main.fMovingAverage.cmdOK.PerformClick()

            Assert.Equal("Qty_MA", p.Main.fShowData.grdfMasterGrid.Cols(4).Caption)
            ' Window 2: the first row has no earlier row and gets 0; after that, (3+4)/2 = 3.5,
            ' (4+8)/2 = 6 and (8+2)/2 = 5.
            Assert.Equal(New Object() {0.0, 3.5, 6.0, 5.0}, Values("sales_Parent", "Qty_MA"))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftUpAndDownMoveTheValuesByTheAmount()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' Shifts Price up and then down by one row, each time adding a new column. The second
            ' run finds its name taken and gets the suffix 1.
            For Each up As Boolean In {True, False}
                SelectColumns(p, 1)
                p.Main.fShowData.mnuShift.PerformClick()
                p.Main.fShift.txtNumShiftRows.Text = "1"
                p.Main.fShift.radUp.Checked = up
                p.Main.fShift.radDown.Checked = Not up
                p.Main.fShift.btnOK.PerformClick()
            Next

            ' Up moves each value one row earlier and fills the last row with 0; down moves each
            ' value one row later and fills the first row with 0.
            Assert.Equal(New Object() {2.5, 4.0, 3.0, 0.0}, Values("sales_Parent", "Price_Shifted(1)"))
            Assert.Equal(New Object() {0.0, 1.5, 2.5, 4.0}, Values("sales_Parent", "Price_Shifted(1)1"))
            Assert.Equal("Price_Shifted(1)1", p.Main.fShowData.grdfMasterGrid.Cols(5).Caption)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftRefusesAnAmountThatIsNotAPositiveWholeNumber()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 1)
            p.Main.fShowData.mnuShift.PerformClick()
            ' Each amount is refused for its own reason, in this order: "x" is not numeric, "0" is
            ' not positive, and "1.5" is not whole. No column is added, so three remain.
            For Each amount As String In {"x", "0", "1.5"}
                p.Main.fShift.txtNumShiftRows.Text = amount
                p.Main.fShift.btnOK.PerformClick()
            Next

            Assert.Equal({"Shift Amount must be numeric.", "Shift Amount must be a positive integer value.", "Shift Amount must be an integer value."}, p.Messages)
            Assert.Equal(3, masterDataset.Tables("sales_Parent").Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TransformAddsANewColumnOrChangesTheColumnInPlace()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuTransforms.PerformClick()
            p.Main.fTransforms.cmbTransforms.Text = "Negate"
            ' Add as New runs first on the original Qty, so Negate(Qty) holds the negated values.
            ' The in-place run then negates Qty itself, so both columns end up equal. In the
            ' reverse order the new column would hold the values negated twice.
            p.Main.fTransforms.cmdAddAsNew.PerformClick()
            p.Main.fTransforms.cmdApplyOnExisting.PerformClick()

            Assert.Equal(New Object() {-3.0, -4.0, -8.0, -2.0}, Values("sales_Parent", "Negate(Qty)"))
            Assert.Equal(New Object() {-3.0, -4.0, -8.0, -2.0}, Values("sales_Parent", "Qty"))
            Assert.Equal("Negate(Qty)", p.Main.fShowData.grdfMasterGrid.Cols(4).Caption)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FailedTransformInPlaceOfASampleKeepsItsRowsAndValues()
        Using p As New RunningProgram
            ImportText(p, "gaps", "Price,Qty|1,3|2,|4,8|")
            ' Taking a sample every 1 row makes the dataset gaps_Parent_Sample, which the in-place
            ' transform below works on.
            p.Main.fShowData.mnuSample.PerformClick()
            p.Main.fSample.txtSampleEvery.Text = "1"
            p.Main.fSample.cmdOK.PerformClick()
            SelectColumns(p, 2)
            p.Main.fShowData.mnuTransforms.PerformClick()
            p.Main.fTransforms.cmdApplyOnExisting.PerformClick()

            Assert.Contains("Operator '*' is not defined", p.Messages.Single())
            ' The transform fails on the blank, and the sample keeps all three rows with the blank
            ' still DBNull.
            Assert.Equal(New Object() {3.0, DBNull.Value, 8.0}, Values("gaps_Parent_Sample", "Qty"))
        End Using
    End Sub

    <Fact>
    Public Sub TransformsRefuseAnUnknownTransformOrColumn()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' No column is selected here. The unknown transform name is refused first, then a
            ' known transform on the column "Weight", which the dataset lacks.
            p.Main.fShowData.mnuTransforms.PerformClick()
            p.Main.fTransforms.cmbTransforms.Text = "Square"
            p.Main.fTransforms.cmdAddAsNew.PerformClick()
            p.Main.fTransforms.cmbTransforms.Text = "Sin"
            p.Main.fTransforms.cmbColumns.Text = "Weight"
            p.Main.fTransforms.cmdAddAsNew.PerformClick()

            Assert.Equal({"Unknown transformation", "Cannot find column in column collection of the dataset."}, p.Messages)
            Assert.Equal(3, masterDataset.Tables("sales_Parent").Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DifferenceAndPercentDifferenceAddTheChangeFromThePreviousRow()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 1)
            p.Main.fShowData.mnuDifference.PerformClick()
            SelectColumns(p, 1)
            p.Main.fShowData.mnuPercentDifference.PerformClick()

            ' Differences from the previous row: 2.5-1.5 = 1, 4-2.5 = 1.5, 3-4 = -1, with 0 for
            ' the first row. Percent differences divide by the previous value: 1/1.5*100 = 66.667,
            ' 1.5/2.5*100 = 60, -1/4*100 = -25.
            Assert.Equal(New Object() {0.0, 1.0, 1.5, -1.0}, Values("sales_Parent", "Price_Diff"))
            Assert.Equal({0.0, 66.667, 60.0, -25.0}, Values("sales_Parent", "Price_PDiff").Select(Function(v) Math.Round(CDbl(v), 3)))
            Assert.Equal("Price_PDiff", p.Main.fShowData.grdfMasterGrid.Cols(5).Caption)
            ' After these jobs the main window's title ends with "*]".
            Assert.EndsWith("*]", p.Main.Text)
            Assert.Empty(p.Messages)
        End Using
        Using p As New RunningProgram
            ImportText(p, "gaps", "V,W|,1|2,2|5,3|")
            SelectColumns(p, 1)
            p.Main.fShowData.mnuPercentDifference.PerformClick()

            ' A leading blank stops the percent difference at row number 1, and no column is
            ' added.
            Assert.Equal({"Blank cell encountered in row number 1. Cannot continue processing."}, p.Messages)
            Assert.Equal(2, masterDataset.Tables("gaps_Parent").Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SymbolTranslationReplacesTheColumnWithOneIndicatorPerSymbol()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 3)
            p.Main.fShowData.mnuSymbolTranslation.PerformClick()

            ' Region is replaced by one column per distinct value, in the order first seen (north,
            ' south, east), each holding Integer 1 or 0.
            Assert.Equal({"Price", "Qty", "Region_north", "Region_south", "Region_east"}, Captions(p))
            Assert.Equal(New Object() {1, 0, 1, 0}, Values("sales_Parent", "Region_north"))
            Assert.Equal(New Object() {0, 0, 0, 1}, Values("sales_Parent", "Region_east"))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnJobsRefuseAColumnOfTheWrongKind()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 1)
            ' Symbol translation refuses the numeric Price column. Difference and Moving Average
            ' on Region then each fail converting "north", giving three messages and no new
            ' column.
            p.Main.fShowData.mnuSymbolTranslation.PerformClick()
            SelectColumns(p, 3)
            p.Main.fShowData.mnuDifference.PerformClick()
            SelectColumns(p, 3)
            p.Main.fShowData.mnuMovingAverage.PerformClick()
            p.Main.fMovingAverage.cmdOK.PerformClick()

            Assert.Equal(3, p.Messages.Count)
            Assert.StartsWith("Cannot symbol translate a numeric column.", p.Messages(0))
            Assert.All(p.Messages.Skip(1), Sub(m) Assert.Contains("Conversion from string ""north""", m))
            Assert.Equal(3, masterDataset.Tables("sales_Parent").Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ManageColumnsRenamesAndDeletesColumns()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' Any question the program asks is answered Yes, so both deletes below go through.
            p.Answer = DialogResult.Yes
            SelectColumns(p, 2)
            p.Main.fShowData.mnuManageColumns.PerformClick()
            p.Main.fManageColumns.tbNewname.Text = "Quantity"
            p.Main.fManageColumns.cmdRename.PerformClick()
            p.Main.fManageColumns.cmdDelete.PerformClick()
            p.Main.fManageColumns.lbColumns.SelectedItem = "Region"
            p.Main.fManageColumns.cmdDelete.PerformClick()
            p.Main.fManageColumns.cmdClose.PerformClick()

            Assert.Equal({"Price", "Quantity"}, Captions(p))
            ' Two definition rows remain for sales_Parent, one per remaining column.
            Assert.Equal(2, masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='sales_Parent'").Length)
        End Using
    End Sub

    <Fact>
    Public Sub ManageColumnsRefusesATakenName()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            SelectColumns(p, 2)
            p.Main.fShowData.mnuManageColumns.PerformClick()
            p.Main.fManageColumns.tbNewname.Text = "Price"
            p.Main.fManageColumns.cmdRename.PerformClick()

            ' A taken name is refused, the box is filled with the suggestion "Price1", and Qty
            ' keeps its name.
            Assert.Equal("A column by that name is already exists in the dataset.", p.Messages.Single())
            Assert.Equal("Price1", p.Main.fManageColumns.tbNewname.Text)
            Assert.Equal("Qty", masterDataset.Tables("sales_Parent").Columns(1).ColumnName)
        End Using
    End Sub

    <Fact>
    Public Sub FreeColumnNameOfAMissingDatasetIsMinusOne()
        NewProject()
        ' For a dataset that does not exist, the result is the string "-1" rather than a column
        ' name.
        Assert.Equal("-1", checkColumnnamesForRepetition("Price", "none"))
    End Sub
End Class
