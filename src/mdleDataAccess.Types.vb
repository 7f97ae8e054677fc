' Declares the delegate signatures and enumerations shared by the data-access class, plus a
' routine that loads one delimited text file into the shared dataset. The routine recreates the
' shared command, connection and adapter, and points the connection at the file's folder through
' the Jet text driver. It reads the header line to set up the schema, fills a dataset table from a
' generated select, then disposes all three objects.
Imports System.IO
Imports System.Data.OleDb

Partial Public Class mdleDataAccess

    Public Delegate Sub AskForPasswordEventHandler()
    Public Delegate Sub FinishedEventHandler()
    Public Delegate Sub StartProcessingEventHandler()
    ''' <summary>
    ''' Each progress report carries a completion amount and a text message.
    ''' </summary>
    Public Delegate Sub StatusEventHandler(ByVal percentdone As Double, ByVal message As String)

    Public Enum ISAMCharacterSets As Integer
        _ANSI = 0
        OEM = 1
    End Enum

    Public Enum NSCOLTYPES As Integer
        Input = 0
        Desired = 1
        InputSymbolic = 2
        DesiredSymbolic = 3
        Skip = 4
    End Enum

    Public Enum NSDBTypes As Integer
        Access = 0
        Excel = 1
        TextFile = 2
    End Enum

    Public Enum DBTypeEnum As Integer
        ACCESS = 0
        EXCEL = 1
        NS_MATRIX = 2
    End Enum

    Public Enum NS_COLSTATS As Integer
        Mean = 0
        Sum = 1
        Min = 2
        Max = 3
        StandardDeviation = 4
        Variance = 5
    End Enum

    Public Enum NS_FILLBLANKS As Integer
        Interpolation = 0
        ColumnAverage = 1
        RandomValue = 2
        ClosestValueInColumn = 3
        UserDefinedValue = 4
    End Enum

    Public Enum NS_PARTITIONDB_TYPES As Integer
        ContiguousBlock = 0
        RandomSelection_ByPercentage = 1
        RandomSelection_ByNumberOfRows = 2
        RandoSelection_ByPercentage_WithinContiguousBlock = 3
        RandoSelection_ByNumberOfRows_WithinContiguousBlock = 4
    End Enum

    Public Enum NS_PREPROCESS As Integer
        Correlation = 0
        Difference = 1
        PercentDifference = 2
        MovingAverage = 3
        SymbolTranslation = 4
        RandomizeRows = 5
    End Enum

    Public Enum NS_TRANSFORMS As Integer
        Negate = 0
        Absolute = 1
        Exponential = 2
        LogE = 3
        Log10 = 4
        Sin = 5
        Cos = 6
        Tan = 7
        Sigmoid = 8
        Tanh = 9
        LinearSigmoid = 10
        LinearTanh = 11
    End Enum

#Region "Old Functions"

    ''' <summary>
    ''' Reads the header line of the text file, then fills a table named after the file in
    ''' masterDataset through the Jet text driver. Returns -1 when setup, opening the file or
    ''' cleanup fails; a Fill failure is shown in a message box instead of logged.
    ''' </summary>
    Public Shared Function readTextFilesUsingISAM() As Integer

        ' The shared objects are replaced with new instances on every call.
        Try
            myCommand = New OleDbCommand
            myConnection = New OleDbConnection
            myDataAdapter = New OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        ' For the Jet text driver, Data Source is a folder whose files act as tables; HDR=Yes
        ' takes column names from the first row and FMT=Delimited splits fields on a delimiter.
        Dim connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _
                                                            "C:\Documents and Settings\Jane Doe\My Documents\Visual Studio Projects\DB" _
                                                            + ";Extended Properties=""text;HDR=Yes;FMT=Delimited;"";"
        myConnection.ConnectionString = connectionString
        myCommand.Connection = myConnection
        myCommand.CommandType = CommandType.Text

        chosenDatasourceName = "Glass_Data4.txt"
        ' The table must exist under this name before Fill; a second call throws here, because
        ' Tables.Add rejects a duplicate name.
        masterDataset.Tables.Add(chosenDatasourceName)

        Dim fs1 As FileStream
        Dim sr1 As StreamReader

        Try
            ' FileShare.Read lets other readers open the file while this stream holds it.
            fs1 = New FileStream("C:\Documents and Settings\Jane Doe\My Documents\Visual Studio Projects\DB\Glass_Data4.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            sr1 = New StreamReader(fs1)
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Dim firstLine As String

        ' Only the header line is read; ReadLine returns Nothing for an empty file. The reader and
        ' stream are closed before the query runs, so the file handle is released.
        firstLine = sr1.ReadLine
        sr1.Close()
        fs1.Close()

        ' The header line and the shared delimiter feed the schema step, which runs before the
        ' select command is built.
        getTextFileSchema(True, firstLine, delimiter, -1, "", False)

        myCommand.CommandText = getSQLCommand("access", chosenDatasourceName)

        myDataAdapter.SelectCommand = myCommand
        Try
            ' Fill opens and closes the connection itself, since it is never opened here.
            myDataAdapter.Fill(masterDataset.Tables(chosenDatasourceName))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' On success the function reaches End Function without a Return, so it yields 0.
        Try
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

    End Function

#End Region

End Class 'mdleDataAccess
