''' <summary>
''' Tests the routines that list, read and load Access databases and Excel workbooks, mostly by
''' calling them on fresh copies of sample files from CopyOfData and checking both the returned code
''' and what is left in shared state such as masterDataset, num_of_datasources, datasourceNames and
''' mdleErrorHandling.lastError. Success is 0, while failures give -1 or the codes 1017, 1018 and
''' 10110. Tests that load tables call NewProject first. For password.mdb, a handler on
''' mdleDataAccess.AskForPassword plays the user: it copies the field answer into passwordFromUser
''' and sets asked. It is attached only around the call under test.
''' </summary>
Public Class AccessExcelTests
    ''' <summary>
    ''' The password the AskForPassword handler hands back, set just before the call that is
    ''' expected to raise the prompt.
    ''' </summary>
    Private answer As String
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this starts False in every test
    ''' and only turns True if the module raised AskForPassword during that test.
    ''' </summary>
    Private asked As Boolean

    ''' <summary>
    ''' Stands in for the user at the password prompt: it records that the prompt came and puts the
    ''' chosen answer in passwordFromUser.
    ''' </summary>
    Private Sub OnAskForPassword()
        asked = True
        passwordFromUser = answer
    End Sub

    ''' <summary>
    ''' The handler goes on a module-level event that outlives this test instance, so Finally
    ''' detaches it even when connectToAccess throws; otherwise later tests would still be answered
    ''' by this one.
    ''' </summary>
    Private Function ConnectWithAnswer(password As String) As Integer
        answer = password
        AddHandler mdleDataAccess.AskForPassword, AddressOf OnAskForPassword
        Try
            Return connectToAccess(CopyOfData("password.mdb"), "Readings")
        Finally
            RemoveHandler mdleDataAccess.AskForPassword, AddressOf OnAskForPassword
        End Try
    End Function

    <Fact>
    Public Sub ChooseDataSourceListsTablesAndWorksheets()
        ' With a database, the table names go into datasourceNames and their count into
        ' num_of_datasources.
        Assert.Equal(0, frmProject.chooseDataSource(".mdb", CopyOfData("two_tables.mdb")))
        Assert.Equal(2, num_of_datasources)
        Assert.Contains("Sales", datasourceNames)
        Assert.Contains("Staff", datasourceNames)

        ' The count is checked again after the workbook call, so it must now describe the
        ' workbook's two sheets (Prices and the Sheet1 used below), not the two tables of the
        ' database.
        Assert.Equal(0, frmProject.chooseDataSource(".xls", CopyOfData("two_sheets.xls")))
        Assert.Equal(2, num_of_datasources)
        Assert.Contains("Prices", datasourceNames)
    End Sub

    <Fact>
    Public Sub WorksheetNamesOfMissingFileGive1017AndDamagedFile1018()
        Dim bad As String = Path.Combine(TempDir(), "bad.xls")
        File.WriteAllText(bad, "not a workbook")
        ' A path that does not exist gives 1017, while a file that exists but is plain text gives
        ' 1018.
        Assert.Equal(1017, getExcelDBWorksheetNames(Path.Combine(TempDir(), "none.xls")))
        Assert.Equal(1018, getExcelDBWorksheetNames(bad))
    End Sub

    <Fact>
    Public Sub FormattingDataComesFromTheNamedWorksheet()
        ' The array is indexed from 1: (1, 1) is the header "Item", row 3 holds "pear", and
        ' GetLength(1) = 2 counts the columns.
        Dim data As Object(,) = CType(getWorksheetDataForFormatting(CopyOfData("two_sheets.xls"), "Prices"), Object(,))
        Assert.Equal("Item", data(1, 1))
        Assert.Equal("pear", data(3, 1))
        Assert.Equal(2, data.GetLength(1))
    End Sub

    <Fact>
    Public Sub FormattingDataOfUnknownSheetGives10110AndDamagedFile1018()
        Dim bad As String = Path.Combine(TempDir(), "bad.xls")
        File.WriteAllText(bad, "not a workbook")
        ' The same function returns the array on success but a bare Integer code on failure, so
        ' the code is compared directly with its Object result.
        Assert.Equal(10110, getWorksheetDataForFormatting(CopyOfData("two_sheets.xls"), "NoSuch"))
        Assert.Equal(1018, getWorksheetDataForFormatting(bad, "Sheet1"))
    End Sub

    <Fact>
    Public Sub ConnectToAccessLoadsTableWithDefinitionRecords()
        ' NewProject clears earlier tables, so the checks on masterDataset and on the definition
        ' tables see only this load.
        NewProject()
        Assert.Equal(0, connectToAccess(CopyOfData("two_tables.mdb"), "Sales"))

        Dim dt As DataTable = masterDataset.Tables("Sales")
        Assert.Equal(3, dt.Rows.Count)
        ' Rows(1) is the second row of the table.
        Assert.Equal(3.25, CDbl(dt.Rows(1)("Price")))
        ' The load also writes a row naming the table into NSDatasetsInfo, plus one
        ' NSDatasetsColDef row per column tagged with the dataset name.
        Assert.Equal("Sales", masterDataset.Tables("NSDatasetsInfo").Rows(0)("TableName"))
        Assert.Equal(3, masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='Sales'").Length)
    End Sub

    <Fact>
    Public Sub ColumnsAddedToTheProjectDatabaseArePulledIntoAnEmptyDataset()
        NewProject()
        Dim t As DataTable = masterDataset.Tables.Add("Tasks")
        t.Columns.Add("Name", GetType(String))
        t.Rows.Add("a")
        Assert.Equal(0, createDatabase(Path.Combine(TempDir(), "project.mdb"), "Tasks", "Tasks", True))
        Assert.Equal(0, addColumnsToTableInNSDB({"Hours", "Note"}, {"NUMBER", "TEXT(50)"}, "Tasks"))

        ' Clearing the in-memory tables means that whatever comes back below can only come from
        ' project.mdb, including the column order Name, Hours, Note and the single row "a".
        masterDataset.Tables.Clear()
        Assert.Equal(0, pullColumnsFromDatabase({"Name", "Hours", "Note"}, "Tasks"))
        Assert.Equal({"Name", "Hours", "Note"}, masterDataset.Tables("Tasks").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal("a", masterDataset.Tables("Tasks").Rows.Cast(Of DataRow).Single()("Name"))
    End Sub

    <Fact>
    Public Sub ConnectToExcelLoadsWorksheetWithDefinitionRecords()
        NewProject()
        Assert.Equal(0, connectToExcel(CopyOfData("two_sheets.xls"), "Sheet1"))

        Dim dt As DataTable = masterDataset.Tables("Sheet1")
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("beta", dt.Rows(1)("Name"))
        Assert.Equal(-6.0, CDbl(dt.Rows(2)("Y")))
        Assert.Equal(3, masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='Sheet1'").Length)
    End Sub

    <Fact>
    Public Sub PasswordDatabaseAsksAndLoadsWithRightPassword()
        NewProject()
        Assert.Equal(0, ConnectWithAnswer("secret"))
        Assert.True(asked)
        Assert.Equal(2, masterDataset.Tables("Readings").Rows.Count)
    End Sub

    <Fact>
    Public Sub PasswordDatabaseWithWrongPasswordFailsAndLogs()
        NewProject()
        ' Cleared first, so the Contains check can only match a message logged by this call.
        mdleErrorHandling.lastError = ""
        Assert.Equal(-1, ConnectWithAnswer("wrong"))
        Assert.True(asked)
        Assert.Contains("valid password", mdleErrorHandling.lastError)
        Assert.Equal(-1, masterDataset.Tables.IndexOf("Readings"))
    End Sub

    <Fact>
    Public Sub PasswordDatabaseFailsWhenPromptIsCancelled()
        NewProject()
        ' Only a non-zero result is required here, not a particular code.
        Assert.NotEqual(0, ConnectWithAnswer(""))
        Assert.True(asked)
        Assert.Equal(-1, masterDataset.Tables.IndexOf("Readings"))
    End Sub

    <Fact>
    Public Sub TableNamesOfPasswordDatabaseFailAndLogWhenNoPasswordIsGiven()
        mdleErrorHandling.lastError = ""
        answer = ""
        ' Attached by hand because this test calls getAccessDBTableNames rather than
        ' connectToAccess.
        AddHandler mdleDataAccess.AskForPassword, AddressOf OnAskForPassword
        Try
            Assert.Equal(-1, getAccessDBTableNames(True, CopyOfData("password.mdb")))
        Finally
            RemoveHandler mdleDataAccess.AskForPassword, AddressOf OnAskForPassword
        End Try
        Assert.True(asked)
        Assert.Contains("valid password", mdleErrorHandling.lastError)
    End Sub

    <Fact>
    Public Sub GetDataLoadsAccessTableWithTheGivenPassword()
        NewProject()
        ' No handler is attached here, so the load must use the passwd argument rather than a
        ' prompt.
        Assert.Equal(0, getData(CopyOfData("password.mdb"), NSDBTypes.Access, "Readings", passwd:="secret"))
        Assert.Equal(2, masterDataset.Tables("Readings").Rows.Count)
    End Sub

    <Fact>
    Public Sub MissingOrDamagedSourcesFailWithErrorResult()
        NewProject()
        Dim dir As String = TempDir()
        File.WriteAllText(Path.Combine(dir, "bad.mdb"), "not a database")
        File.WriteAllText(Path.Combine(dir, "bad.xls"), "not a workbook")

        ' The Access and Excel loaders all report a missing file, a damaged file or an unknown
        ' table as -1, unlike the 1017 and 1018 given by getExcelDBWorksheetNames.
        Assert.Equal(-1, getAccessDBTableNames(True, Path.Combine(dir, "none.mdb")))
        Assert.Equal(-1, connectToAccess(Path.Combine(dir, "none.mdb"), "Sales"))
        Assert.Equal(-1, connectToAccess(Path.Combine(dir, "bad.mdb"), "Sales"))
        Assert.Equal(-1, connectToAccess(CopyOfData("two_tables.mdb"), "NoSuch"))
        Assert.Equal(-1, connectToExcel(Path.Combine(dir, "none.xls"), "Sheet1"))
        Assert.Equal(-1, connectToExcel(Path.Combine(dir, "bad.xls"), "Sheet1"))
    End Sub
End Class
