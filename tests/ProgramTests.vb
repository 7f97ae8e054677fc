Public Class ProgramTests
    <Fact>
    Public Sub StartsWithEmptyGridAndLibrary()
        Using p As New RunningProgram
            Console.Error.WriteLine("MSG:" & String.Join("|", p.Messages) & " T:" & p.Main.Text & " lib:" & (p.Main.fLibrary Is Nothing))
            Assert.True(p.Main.fShowData.gridEmpty)
            Assert.False(p.Main.fLibrary.cmd0.Enabled)
            Assert.False(p.Main.btnBuildNN.Enabled)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ImportedCsvShowsInGridDatasetListAndLibrary()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))

            Dim grid = p.Main.fShowData.grdfMasterGrid
            Assert.Same(masterDataset.Tables("sales_Parent"), grid.DataSource)
            Assert.Equal("Qty", grid.Cols(2).Caption)
            Assert.Equal(2.5, CDbl(grid(2, 1)))
            Assert.True(p.Main.fShowData.cmbDatasets.Items.Contains("sales_Parent"))
            Assert.Equal("sales_Parent", p.Main.fLibrary.cmd0.Text)
            Assert.True(p.Main.btnBuildNN.Enabled)
            Assert.Empty(p.Messages)
        End Using
    End Sub
End Class
