Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up of the tests: a clean masterDataset with the project definition tables, and the
''' folder of test data.
''' </summary>
Public Module Harness
    Public ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    Public Sub NewProject()
        masterDataset.Tables.Clear()
        chosenDatasourceName = ""
        passwordFromUser = ""
        createProjectInfoTable()
        createDatasetColumnInfoTable("")
    End Sub

    ''' <summary>
    ''' A scratch folder for files a test writes.
    ''' </summary>
    Public Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "dmtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' A copy of a file of the test data, in a scratch folder of its own.
    ''' </summary>
    Public Function CopyOfData(name As String) As String
        Dim f As String = Path.Combine(TempDir(), name)
        File.Copy(Path.Combine(DataDir, name), f)
        Return f
    End Function

    Public Sub AssertSameRows(expected As DataTable, actual As DataTable)
        Assert.Equal(expected.Columns.Count, actual.Columns.Count)
        For i As Integer = 0 To expected.Columns.Count - 1
            Assert.Equal(expected.Columns(i).ColumnName, actual.Columns(i).ColumnName)
        Next
        Assert.Equal(expected.Rows.Count, actual.Rows.Count)
        For i As Integer = 0 To expected.Rows.Count - 1
            Assert.Equal(expected.Rows(i).ItemArray, actual.Rows(i).ItemArray)
        Next
    End Sub
End Module
