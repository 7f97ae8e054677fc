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
End Module
