''' <summary>
''' These tests round-trip projects on the shared masterDataset. Each test starts a new project and
''' loads sources, then SaveAndReopen writes the project XML, clears every table and opens it again,
''' so the data has to be reloaded from its original files. Sources covered are comma, tab and
''' semicolon text, an Access table, an Excel sheet and a multi-dot file name. The failure cases
''' return -1 for an unwritable path, a deleted source and a damaged file, and the last check
''' registers a new project instance.
''' </summary>
Public Class ProjectTests
    Private Function SaveAndReopen() As Integer
        Dim xml As String = Path.Combine(TempDir(), "project.xml")
        Assert.Equal(0, mdleDataAccess.saveProject(xml))
        ' Clearing all tables, the definition tables included, leaves openProject nothing to reuse
        ' from memory. Its result, 0 on success and -1 on failure, is returned unchanged.
        masterDataset.Tables.Clear()
        Return mdleDataAccess.openProject(xml)
    End Function

    <Fact>
    Public Sub SavedProjectReopensDatasetFromItsFile()
        NewProject()
        convertTextFileToDataSet(CopyOfData("sales.csv"), New Char() {","c})
        Dim before As DataTable = masterDataset.Tables("salescsv").Copy()

        Assert.Equal(0, SaveAndReopen())

        AssertSameRows(before, masterDataset.Tables("salescsv"))
    End Sub

    <Fact>
    Public Sub ReopenedProjectSplitsTabFileOnTab()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "tab.txt")
        File.WriteAllText(f, "A" & vbTab & "B" & vbLf & "1" & vbTab & "2" & vbLf)
        convertTextFileToDataSet(f, New Char() {ControlChars.Tab})

        Assert.Equal(0, SaveAndReopen())

        ' Reading B as 2.0 from the line "1<tab>2" shows the tab delimiter was kept in the project
        ' and used again on reopen.
        Assert.Equal(2.0, CDbl(masterDataset.Tables("tabtxt").Rows(0)("B")))
    End Sub

    <Fact>
    Public Sub ProjectReopensAccessTableAndExcelSheet()
        NewProject()
        connectToAccess(CopyOfData("two_tables.mdb"), "Staff")
        connectToExcel(CopyOfData("two_sheets.xls"), "Prices")
        Dim staff As DataTable = masterDataset.Tables("Staff").Copy()
        Dim prices As DataTable = masterDataset.Tables("Prices").Copy()

        Assert.Equal(0, SaveAndReopen())

        AssertSameRows(staff, masterDataset.Tables("Staff"))
        AssertSameRows(prices, masterDataset.Tables("Prices"))
    End Sub

    <Fact>
    Public Sub ProjectReopensTextFileWithSeveralDotsAfterAnAccessTable()
        NewProject()
        connectToAccess(CopyOfData("two_tables.mdb"), "Staff")
        Dim f As String = Path.Combine(TempDir(), "sales.v2.csv")
        File.Copy(Path.Combine(DataDir, "sales.csv"), f)
        convertTextFileToDataSet(f, New Char() {","c})
        ' The table name is read from chosenDatasourceName instead of being assumed for a name
        ' with several dots.
        Dim name As String = chosenDatasourceName
        Dim before As DataTable = masterDataset.Tables(name).Copy()

        Assert.Equal(0, SaveAndReopen())

        AssertSameRows(before, masterDataset.Tables(name))
    End Sub

    <Fact>
    Public Sub LoadDatasetTakesADelimiterCharacterFromItsParameters()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "semi.csv")
        File.WriteAllText(f, "A;B" & vbLf & "1;2" & vbLf)
        convertTextFileToDataSet(f, New Char() {";"c})

        ' The parameters array carries False and the ';' delimiter character. Loading the file
        ' with them gives B = 2.0.
        Assert.Equal(0, loadDataset(masterDataset.Tables("NSDatasetsInfo").Rows(0), "", True, New Object() {False, ";"c}))

        Assert.Equal(2.0, CDbl(masterDataset.Tables("semicsv").Rows(0)("B")))

        ' With DatasetName nulled, loadDataset returns -1 and lastError reports zero columns.
        masterDataset.Tables("NSDatasetsInfo").Rows(0)("DatasetName") = DBNull.Value
        Assert.Equal(-1, loadDataset(masterDataset.Tables("NSDatasetsInfo").Rows(0), "", True, Nothing))
        Assert.StartsWith("There are 0 columns found", mdleErrorHandling.lastError)
    End Sub

    <Fact>
    Public Sub SaveToAnUnwritablePathFailsAndKeepsTheProjectDefinition()
        NewProject()
        convertTextFileToDataSet(CopyOfData("sales.csv"), New Char() {","c})

        Assert.Equal(-1, mdleDataAccess.saveProject(Path.Combine(TempDir(), "none", "project.xml")))

        ' A failed save leaves the definitions intact: one info row and three column rows for
        ' Price, Qty and Region.
        Assert.Single(masterDataset.Tables("NSDatasetsInfo").Rows)
        Assert.Equal(3, masterDataset.Tables("NSDatasetsColDef").Rows.Count)
    End Sub

    <Fact>
    Public Sub AddedProjectInstanceTakesOneNewSlot()
        Using p As New RunningProgram
            Dim n As Integer = mdleProject.fProjectInstances.Length
            ' addProjectInstance returns 0, grows the array by exactly one slot, and points
            ' currentProjectInstanceIndex at the form just added.
            Assert.Equal(0, mdleProject.addProjectInstance(p.Main))
            Assert.Equal(n + 1, mdleProject.fProjectInstances.Length)
            Assert.Same(p.Main, mdleProject.fProjectInstances(mdleProject.currentProjectInstanceIndex))
        End Using
    End Sub

    <Fact>
    Public Sub OpenProjectFailsForMissingOrDamagedFiles()
        NewProject()
        Assert.Equal(-1, mdleDataAccess.openProject(Path.Combine(TempDir(), "none.xml")))

        Dim f As String = CopyOfData("sales.csv")
        convertTextFileToDataSet(f, New Char() {","c})
        ' The source file is deleted after import, so reopening the saved project fails with -1. A
        ' truncated XML file fails the same way.
        File.Delete(f)
        Assert.Equal(-1, SaveAndReopen())

        Dim bad As String = Path.Combine(TempDir(), "bad.xml")
        File.WriteAllText(bad, "<NewDataSet><NSDatasetsInfo>")
        Assert.Equal(-1, mdleDataAccess.openProject(bad))
    End Sub
End Class
