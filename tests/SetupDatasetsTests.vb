Imports System.Reflection

''' <summary>
''' Build Neural Models: frmSetupDatasets on a loaded CSV partitioned into two datasets, with its
''' last column tagged Desired.
''' </summary>
Public Class SetupDatasetsTests
    Private Function OpenBuildNeuralModels(ByVal p As RunningProgram) As frmSetupDatasets
        ' Region is tagged Desired(Symbolic) so the datasets have a desired column. "train" takes
        ' ContiguousBlock {0,2}, rows 0 to 2, and "test" takes {0,0}.
        p.ImportCsv(p.WriteCsv("sales.csv"))
        masterDataset.Tables("NSDatasetsColDef").Select("colName='Region'")(0)("colType") = "Desired(Symbolic)"
        Assert.Equal(0, createDataset("train", "sales_Parent", NS_PARTITIONDB_TYPES.ContiguousBlock, New Object() {0, 2}))
        Assert.Equal(0, createDataset("test", "sales_Parent", NS_PARTITIONDB_TYPES.ContiguousBlock, New Object() {0, 0}))
        ' The private handler is invoked with btnBuildNN, as a click on that bar button would, and
        ' the form it opens is returned.
        GetType(frmProject).GetMethod("outlookBarLeft_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Main, {p.Main.outlookBarLeft, New OutlookBar.OutlookBarButtonClickEventArgs(p.Main.btnBuildNN)})
        Return p.Main.fSetupDatasets
    End Function

    <Fact>
    Public Sub ListsTheDatasetsAndTheCountsOfTheTrainingOne()
        Using p As New RunningProgram
            Dim f As frmSetupDatasets = OpenBuildNeuralModels(p)
            Assert.True(f.Visible)
            ' The three entries are sales_Parent, train and test.
            Assert.Equal(3, f.cmbTrain.Items.Count)

            f.cmbTrain.Text = "train"
            ' The {0,2} block gives 3 rows, with Price and Qty as the 2 inputs and Region as the 1
            ' desired column.
            Assert.Equal("3", f.tbRowsTr.Text)
            Assert.Equal("2", f.tbInputsTr.Text)
            Assert.Equal("1", f.tbDesiredTr.Text)
            ' The cross-validation list leaves out the chosen training dataset.
            Assert.False(f.cmbXV.Items.Contains("train"))
            Assert.True(f.cmbXV.Items.Contains("test"))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesADatasetWhoseTagsDoNotMatchTraining()
        Using p As New RunningProgram
            Dim f As frmSetupDatasets = OpenBuildNeuralModels(p)
            f.cmbTrain.Text = "train"
            f.cmbXV.Text = "test"
            ' Tagging Qty as Skip in test only makes its schema differ from train's, so the launch
            ' is refused with a single message.
            masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='test' AND colName='Qty'")(0)("colType") = "Skip"
            f.cmdLaunchNB.PerformClick()
            Assert.StartsWith("Training and cross validation datasets must have the same column schema", p.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub LaunchNeuralBuilderSavesStartsItAndEndsAtTheExpiryMessage()
        Using p As New RunningProgram
            Dim log As String = Path.Combine(Path.GetDirectoryName(RunningProgram.ExePath), "../NeuralBuilder/NeuralBuilder.log")
            ' The log is deleted first, so only this run's arguments are read.
            File.Delete(log)
            Dim f As frmSetupDatasets = OpenBuildNeuralModels(p)
            f.cmbTrain.Text = "train"
            For Each name As String In {"sales.csv", "train.csv", "test.csv", "project.xml"}
                p.Files.Enqueue(Path.Combine(TempDir(), name))
            Next
            f.cmdLaunchNB.PerformClick()

            ' All four queued files are used: the three datasets are saved and then the project,
            ' which leaves it a location.
            Assert.Equal(0, p.Files.Count)
            Assert.NotEqual("", p.Main.projLocation)
            Assert.Equal("/g /f /i 2 /o 1 /t 3 /c 0", File.ReadAllText(log).Trim())
            Assert.StartsWith("The evaluation period has expired.", p.Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub LoadDataClearsTheBreadboardsDataSetsAndEndsAtTheExpiryMessage()
        Using p As New RunningProgram
            ' The breadboard starts with an input file on the Training set, so the test can show
            ' Load Data clears it.
            Dim breadboard As CaldeNexBreadboard = CType(New CaldeNexApplication().activeBreadboard, CaldeNexBreadboard)
            breadboard.send("inputFile. addFile ( ""old.csv"",FALSE )")
            breadboard.send("inputFile. setDataSetForActiveFile ( ""Training"" )")
            Dim f As frmSetupDatasets = OpenBuildNeuralModels(p)
            Assert.True(f.cmdLoadData.Enabled)
            f.cmbTrain.Text = "train"
            For Each name As String In {"sales.csv", "train.csv", "test.csv", "project.xml"}
                p.Files.Enqueue(Path.Combine(TempDir(), name))
            Next
            f.cmdLoadData.PerformClick()

            ' Load Data leaves inputFile with no entries, saves the project, and ends on the
            ' expiry message.
            Assert.Empty(breadboard.Components("inputFile"))
            Assert.NotEqual("", p.Main.projLocation)
            Assert.StartsWith("The evaluation period has expired.", p.Messages.Last())
        End Using
    End Sub
End Class
