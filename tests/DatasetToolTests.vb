''' <summary>
''' The grid-menu items that make, rename or delete whole datasets, on the sales data (Price 1.5
''' 2.5 4 3).
''' </summary>
Public Class DatasetToolTests
    <Fact>
    Public Sub SampleKeepsEveryNthRowInANewDataset()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuSample.PerformClick()
            p.Main.fSample.txtSampleEvery.Text = "2"
            ' With a step of 2 the sample keeps rows 1 and 3 of the four, so Price 1.5 and 4 reach
            ' the new dataset sales_Parent_Sample. The grid and the library's second button then
            ' show that dataset.
            p.Main.fSample.cmdOK.PerformClick()

            Assert.Equal(New Object() {1.5, 4.0}, Values("sales_Parent_Sample", "Price"))
            Assert.Same(masterDataset.Tables("sales_Parent_Sample"), p.Main.fShowData.grdfMasterGrid.DataSource)
            Assert.Equal("sales_Parent_Sample", p.Main.fLibrary.cmd1.Text)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SampleRefusesAStepBelowOne()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuSample.PerformClick()
            ' Both inputs get the same refusal: 0 is below one and "every" is not a number. That
            ' gives the count of 2 below and a dataset list that still holds only the imported
            ' dataset.
            For Each n As String In {"0", "every"}
                p.Main.fSample.txtSampleEvery.Text = n
                p.Main.fSample.cmdOK.PerformClick()
            Next

            Assert.Equal(2, p.Messages.Where(Function(m) m = "N must be a whole number of at least 1.").Count())
            Assert.Single(p.Main.fShowData.cmbDatasets.Items)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledSampleLeavesNoSampleDataset()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuSample.PerformClick()
            p.Main.fSample.txtSampleEvery.Text = "1"
            ' The handler presses Cancel on the progress form at the first Status event the
            ' sampling raises, so the run ends before any sample table is kept. A step of 1 would
            ' otherwise copy every row.
            Dim cancel As mdleDataAccess.StatusEventHandler = Sub(d, m) p.Main.fShowProgress.cmdCancel.PerformClick()
            AddHandler mdleDataAccess.Status, cancel
            p.Main.fSample.cmdOK.PerformClick()
            ' Status is an event of a module and so outlives this test; removing the handler keeps
            ' it from cancelling later work.
            RemoveHandler mdleDataAccess.Status, cancel

            Assert.Equal("Processing aborted on user request", p.Messages.Single())
            Assert.Equal(-1, masterDataset.Tables.IndexOf("sales_Parent_Sample"))
        End Using
    End Sub

    <Fact>
    Public Sub RandomizeRowsMakesAShuffledCopy()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuRandomizeRows.PerformClick()

            ' The row order is random, so the prices are sorted before the comparison; only the
            ' set of values is fixed.
            Assert.Equal({1.5, 2.5, 3.0, 4.0}, Values("RandomizeRows1", "Price").Cast(Of Double).OrderBy(Function(v) v))
            ' All three columns of the sales data, Price, Qty and Region, are copied.
            Assert.Equal(3, masterDataset.Tables("RandomizeRows1").Columns.Count)
            Assert.Same(masterDataset.Tables("RandomizeRows1"), p.Main.fShowData.grdfMasterGrid.DataSource)
            Assert.Equal("RandomizeRows1", p.Main.fLibrary.cmd1.Text)
            Assert.EndsWith("*]", p.Main.Text)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RenameDatasetRenamesItInTheGridAndLibrary()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuRenameDataset.PerformClick()
            p.Main.fRenameDataset.txtNewName.Text = "Sales2024"
            p.Main.fRenameDataset.cmdOK.PerformClick()

            Assert.Equal("Sales2024", p.Main.fShowData.txtDataSetName.Text)
            Assert.Equal("Sales2024", p.Main.fLibrary.cmd0.Text)
            Assert.Equal(3, masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='Sales2024'").Length)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RenameDatasetRefusesAnEmptyOrTakenName()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' Randomizing first makes two datasets exist, with RandomizeRows1 shown, so renaming
            ' it to sales_Parent collides with the other dataset.
            p.Main.fShowData.mnuRandomizeRows.PerformClick()
            p.Main.fShowData.mnuRenameDataset.PerformClick()
            For Each name As String In {"", "sales_Parent"}
                p.Main.fRenameDataset.txtNewName.Text = name
                p.Main.fRenameDataset.cmdOK.PerformClick()
            Next

            Assert.Equal({"Dataset names cannot be empty strings.", "There is already a dataset named sales_Parent. Suggest another name"}, p.Messages)
            ' After both refusals the dialog is still open and the shown dataset keeps its name.
            Assert.True(p.Main.fRenameDataset.Visible)
            Assert.Equal("RandomizeRows1", p.Main.fShowData.txtDataSetName.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDatasetRemovesItAndShowsAnother()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuRandomizeRows.PerformClick()
            ' projIsSaved is set beforehand, so the *] ending of the title checked below can only
            ' come from the deletion.
            p.Main.projIsSaved = True
            ' p.Answer answers the delete confirmation with Yes.
            p.Answer = DialogResult.Yes
            p.Main.fShowData.mnuDeleteDataset.PerformClick()

            Assert.Equal(-1, masterDataset.Tables.IndexOf("RandomizeRows1"))
            Assert.EndsWith("*]", p.Main.Text)
            Assert.Equal({"sales_Parent"}, p.Main.fShowData.cmbDatasets.Items.Cast(Of String))
            Assert.Same(masterDataset.Tables("sales_Parent"), p.Main.fShowData.grdfMasterGrid.DataSource)
            ' With one dataset left, the library's second button is hidden and the grid falls back
            ' to sales_Parent.
            Assert.False(p.Main.fLibrary.cmd1.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDatasetRefusesTheOnlyOne()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' The answer is Yes, so the refusal comes from the count of datasets, not from the
            ' user.
            p.Answer = DialogResult.Yes
            p.Main.fShowData.mnuDeleteDataset.PerformClick()

            Assert.Equal("You have only dataset in the project. Cannot delete the dataset", p.Messages.Last())
            Assert.Same(masterDataset.Tables("sales_Parent"), p.Main.fShowData.grdfMasterGrid.DataSource)
        End Using
    End Sub
End Class
