''' <summary>
''' Partition and Batch Partition from the grid menu, on the sales data (Price 1.5 2.5 4 3).
''' </summary>
Public Class PartitionTests
    <Fact>
    Public Sub PartitionMovesABlockOfRowsToAChild()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionData.PerformClick()
            p.Main.fPartitionData.tbStartRow.Text = "2"
            p.Main.fPartitionData.tbEndRow.Text = "3"
            ' Start and end rows are 1-based and inclusive, so rows 2 to 3, Price 2.5 and 4, move
            ' to sales_Parent_child1. The parent keeps 1.5 and 3 in their order, and the child
            ' becomes the shown dataset.
            p.Main.fPartitionData.cmdPartition.PerformClick()

            Assert.Equal(New Object() {2.5, 4.0}, Values("sales_Parent_child1", "Price"))
            Assert.Equal(New Object() {1.5, 3.0}, Values("sales_Parent", "Price"))
            Assert.Same(masterDataset.Tables("sales_Parent_child1"), p.Main.fShowData.grdfMasterGrid.DataSource)
            Assert.Equal("sales_Parent_child1", p.Main.fLibrary.cmd1.Text)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RandomPartitionMovesTheChosenNumberOfRows()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionData.PerformClick()
            ' With ckbPercent ticked, the number in tbNumberOfRows is taken as a count, so 1 moves
            ' exactly one of the four rows, chosen at random.
            p.Main.fPartitionData.ckbPercent.Checked = True
            p.Main.fPartitionData.tbNumberOfRows.Text = "1"
            p.Main.fPartitionData.cmdPartition.PerformClick()

            Dim moved = Values("sales_Parent_child1", "Price")
            Assert.Single(moved)
            ' Parent and child together still hold the four prices; they are sorted because the
            ' moved row is random.
            Assert.Equal({1.5, 2.5, 3.0, 4.0}, Values("sales_Parent", "Price").Concat(moved).Cast(Of Double).OrderBy(Function(v) v))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CancelledRandomPartitionKeepsEveryRow()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionData.PerformClick()
            p.Main.fPartitionData.ckbPercent.Checked = True
            p.Main.fPartitionData.tbNumberOfRows.Text = "3"
            ' Cancel is pressed at the first Status event. The parent keeps all four rows in their
            ' order, no child table remains and the grid still shows the parent.
            Dim cancel As mdleDataAccess.StatusEventHandler = Sub(d, m) p.Main.fShowProgress.cmdCancel.PerformClick()
            AddHandler mdleDataAccess.Status, cancel
            p.Main.fPartitionData.cmdPartition.PerformClick()
            RemoveHandler mdleDataAccess.Status, cancel

            Assert.Equal("Processing aborted on user request", p.Messages.Single())
            Assert.Equal(New Object() {1.5, 2.5, 4.0, 3.0}, Values("sales_Parent", "Price"))
            Assert.Equal(-1, masterDataset.Tables.IndexOf("sales_Parent_child1"))
            Assert.Same(masterDataset.Tables("sales_Parent"), p.Main.fShowData.grdfMasterGrid.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub PartitionRefusesRowsOutsideTheDataset()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionData.PerformClick()
            Dim f = p.Main.fPartitionData
            f.tbStartRow.Text = "1"
            ' End row "last" is not numeric, and 9 exceeds the 4 rows. Rows 1 to 4 would empty the
            ' parent, and a random count of 4 equals the row count. Each is refused in that order,
            ' and the parent keeps its 4 rows.
            For Each endRow As String In {"last", "9", "4"}
                f.tbEndRow.Text = endRow
                f.cmdPartition.PerformClick()
            Next
            f.ckbPercent.Checked = True
            f.tbNumberOfRows.Text = "4"
            f.cmdPartition.PerformClick()

            Assert.Equal({"End Row must be a numeric value.", "End Row cannot be greater than the total number of rows in the parent dataset", "Cannot move all the rows from the parent dataset to the child dataset. Parent will become empty.", "Total number of rows cannot be greater than or equal to total number of rows in the parent dataset"}, p.Messages)
            Assert.Equal(4, masterDataset.Tables("sales_Parent").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RandomPartitionOfAMissingDatasetFails()
        ' createDataset is called directly on a fresh project with no window. No parent named none
        ' exists, so it returns -1 and records the reason in lastError.
        NewProject()
        Assert.Equal(-1, createDataset("child", "none", NS_PARTITIONDB_TYPES.RandomSelection_ByPercentage, New Object() {50.0}))
        Assert.Equal("Cannot find none", mdleErrorHandling.lastError)
    End Sub

    <Fact>
    Public Sub BatchPartitionCreatesEveryChildInTheTable()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionBatch.PerformClick()
            Dim g = p.Main.fPartitionBatch.grdfPartition
            ' Column 1 of a grid row names a child and column 3 gives its row count. Rows are
            ' taken from the top in grid order, so train gets 1.5 and 2.5, test gets 4 and the
            ' parent keeps 3.
            g(1, 1) = "train" : g(1, 3) = 2
            g(2, 1) = "test" : g(2, 3) = 1
            p.Main.fPartitionBatch.cmdCreateAll.PerformClick()

            Assert.Equal(New Object() {1.5, 2.5}, Values("train", "Price"))
            Assert.Equal(New Object() {4.0}, Values("test", "Price"))
            Assert.Equal(New Object() {3.0}, Values("sales_Parent", "Price"))
            Assert.Equal({"sales_Parent", "train", "test"}, p.Main.fShowData.cmbDatasets.Items.Cast(Of String))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub BatchPartitionDeletesTheParentOnlyWhenEveryRowMoved()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionBatch.PerformClick()
            Dim g = p.Main.fPartitionBatch.grdfPartition
            ' A row with a blank name makes no child and moves none of its two rows. So test takes
            ' the first two rows, and the parent, which keeps two rows, is not deleted.
            g(1, 1) = "" : g(1, 3) = 2
            g(2, 1) = "test" : g(2, 3) = 2
            p.Main.fPartitionBatch.cmdCreateAll.PerformClick()
            Assert.Equal(New Object() {4.0, 3.0}, Values("sales_Parent", "Price"))
            Assert.Equal(New Object() {1.5, 2.5}, Values("test", "Price"))

            ' The shown dataset is now test; its first grid row makes no child.
            p.Main.fShowData.mnuPartitionBatch.PerformClick()
            g = p.Main.fPartitionBatch.grdfPartition
            ' Four grid rows give three child rows under the header. On test's two rows, none asks
            ' for 0 and makes no child, while a and b take one row each. Every row has moved, so
            ' test is deleted and a is marked as master.
            g.Rows.Count = 4
            g(1, 1) = "none" : g(1, 3) = 0
            g(2, 1) = "a" : g(2, 3) = 1
            g(3, 1) = "b" : g(3, 3) = 1
            p.Main.fPartitionBatch.cmdCreateAll.PerformClick()
            Assert.Equal(-1, masterDataset.Tables.IndexOf("test"))
            Assert.True(CBool(masterDataset.Tables("NSDatasetsInfo").Select("DatasetName='a'")(0)("isMaster")))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub BatchPartitionRefusesMoreRowsThanTheParentHas()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.fShowData.mnuPartitionBatch.PerformClick()
            Dim g = p.Main.fPartitionBatch.grdfPartition
            ' 3 + 3 = 6 exceeds the parent's 4 rows, so the whole batch is refused and nothing
            ' moves.
            g(1, 1) = "train" : g(1, 3) = 3
            g(2, 1) = "test" : g(2, 3) = 3
            p.Main.fPartitionBatch.cmdCreateAll.PerformClick()

            Assert.Equal("Sum of rows of child datasets must be less than that of the parent dataset", p.Messages.Single())
            Assert.Equal(4, masterDataset.Tables("sales_Parent").Rows.Count)
        End Using
    End Sub
End Class
