Public Class ProjectTests
    Private Function SaveAndReopen() As Integer
        Dim xml As String = Path.Combine(TempDir(), "project.xml")
        Assert.Equal(0, mdleDataAccess.saveProject(xml))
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
    Public Sub OpenProjectFailsForMissingOrDamagedFiles()
        NewProject()
        Assert.Equal(-1, mdleDataAccess.openProject(Path.Combine(TempDir(), "none.xml")))

        Dim f As String = CopyOfData("sales.csv")
        convertTextFileToDataSet(f, New Char() {","c})
        File.Delete(f)
        Assert.Equal(-1, SaveAndReopen())

        Dim bad As String = Path.Combine(TempDir(), "bad.xml")
        File.WriteAllText(bad, "<NewDataSet><NSDatasetsInfo>")
        Assert.Equal(-1, mdleDataAccess.openProject(bad))
    End Sub
End Class
