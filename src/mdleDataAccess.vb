' Loads external data sources into one shared DataSet that the rest of the program works from.
' getData picks Access, Excel or delimited text by file extension and hands off to
' connectToAccess, connectToExcel or connectToTextFile. Each loader builds a table named after the
' chosen source and fills it, then records the load in project metadata through
' updateProjectInfoTable and addRecordsToColDefTable. All state is shared: the connection, command
' and adapter are replaced at the start of each load, and the delimiter, column and name arrays
' written by one step are read by the next. openProject goes the other way, reading a saved
' project file and reloading each dataset listed in its NSDatasetsInfo table.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.IO


Partial Public Class mdleDataAccess

    'methods:
    ' getData
    ' connectToAccess
    ' connectToExcel
    ' connectToTextFile
    ' openProject
    '
    'private methods:
    ' closeAccessDBConnection

    Dim Shared allRows() As String

    ''' <summary>
    ''' Holds every table loaded here. A new load whose dataset name already exists clears that
    ''' table before adding it again, so dataset names act as unique keys.
    ''' </summary>
    Public Shared masterDataset As New DataSet
    ''' <summary>
    ''' These three are replaced with new instances at the start of each Access, Excel and ISAM
    ''' load, so at any time they belong to the most recent load.
    ''' </summary>
    Public Shared myDataAdapter As OleDbDataAdapter
    Public Shared myConnection As OleDbConnection
    Public Shared myCommand As OleDbCommand
    ''' <summary>
    ''' Set from the dataset name when a loader's update flag is on; getData reads the file
    ''' extension from it.
    ''' </summary>
    Public Shared chosenDatasourceName As String = ""
    Public Shared permissionsFile As String = ""
    Public Shared dbName As String
    Public Shared dbType As Integer
    Public Shared num_of_datasources As Integer
    Public Shared datasourceNames() As String
    Public Shared databaseLocation As String
    Public Shared databaseType As NSDBTypes
    ''' <summary>
    ''' When not empty, this overrides the password passed to connectToAccess. An AskForPassword
    ''' handler is expected to set it.
    ''' </summary>
    Public Shared passwordFromUser As String = ""
    Public Shared num_of_columns As Integer = -1
    Public Shared columnNames() As String
    Public Shared columnTypes() As NSCOLTYPES
    Public Shared columnTypesforISAM() As String
    Public Shared dbIsFull As Boolean = False
    Public Shared dbArrayIsFull As Boolean = False
    Public Shared dbInfoAvailable As Boolean
    ''' <summary>
    ''' Comma by default. convertTextFileToDataSet replaces the whole array, while the ISAM loader
    ''' overwrites only its first element.
    ''' </summary>
    Public Shared delimiter() As Char = {","c}
    ''' <summary>
    ''' When False, connectToAccess does not raise AskForPassword, so a password failure simply
    ''' returns -1.
    ''' </summary>
    Public Shared raiseEvents As Boolean = True
    Public Shared handleEvents As Boolean = True
    Public Shared handleProgressFormEvents As Boolean = True
    Public Shared handleAskPasswordEvent As Boolean = True
    Public Shared percentdone As Double = 0
    Public Shared progressMessage As String = ""
    Public Shared nsDBLocation As String
    Public Shared abortProcessing As Boolean = False
    Public Shared Event Finished As FinishedEventHandler
    Public Shared Event StartProcessing As StartProcessingEventHandler
    Public Shared Event Status As StatusEventHandler
    Public Shared Event AskForPassword As AskForPasswordEventHandler

#Region " public methods: "

    ''' <summary>
    ''' Infers the source type from the extension and goes on only if it matches dbType, then calls
    ''' the matching loader. For example, "sales.XLS" with the default dbType of Access returns -1
    ''' without opening anything, while with dbType Excel it calls connectToExcel.
    ''' autoPickDatasource is passed on as the table or worksheet name. Whenever the types match the
    ''' result is 0, whatever the loader returns.
    ''' </summary>
    Public Shared Function getData(ByVal dbLocation As String, Optional ByVal dbType As NSDBTypes = NSDBTypes.Access, Optional ByVal autoPickDatasource As String = "", Optional ByVal permissionsFile As String = "", Optional ByVal userID As String = "", Optional ByVal passwd As String = "") As Integer

        Dim dbnameSplit() As String
        Dim dbExtension As String

        ' The extension below is taken from chosenDatasourceName, which this call is relied on to
        ' set; its return value is not used.
        extractFileName(dbLocation, True, 0)

        ' The last dot-separated part is the extension: "a.b.mdb" gives "mdb", and a name with no
        ' dot yields the whole name, which falls through to TextFile.
        dbnameSplit = chosenDatasourceName.Split(".")
        dbExtension = dbnameSplit(UBound(dbnameSplit)).ToLower

        Select Case dbExtension
            Case "mdb"
                databaseType = NSDBTypes.Access

            Case "xls"
                databaseType = NSDBTypes.Excel

            Case Else
                'might be an isam file....
                databaseType = NSDBTypes.TextFile

        End Select

        If dbType <> databaseType Then
            Return -1
        End If

        Select Case databaseType

            Case NSDBTypes.Access
                ' passwd is passed by name so the optional parameters before it keep their
                ' defaults.
                connectToAccess(dbLocation, autoPickDatasource, passwd:=passwd)

            Case NSDBTypes.Excel
                connectToExcel(dbLocation, autoPickDatasource)

            Case NSDBTypes.TextFile
                ' Text files get no table choice; the file itself becomes one dataset.
                connectToTextFile(dbLocation)

        End Select
        Return 0

    End Function

    ''' <summary>
    ''' Opens an Access file and passes tableName and the table names gathered by
    ''' getAccessDBTableNames to pickTable. It fills the chosen table into masterDataset under
    ''' datasetName, closes and disposes the shared ADO objects, and finally records the dataset in
    ''' the project tables. Returns 0 on success, -1 on most failures, and &amp;H3F4 (1012) if
    ''' setting up the query or the table throws. An empty name back from pickTable is treated as a
    ''' cancel.
    ''' </summary>
    Public Shared Function connectToAccess(ByVal dbLocation As String, Optional ByVal tableName As String = "", Optional ByVal acceptChangesDuringFill As Boolean = True, Optional ByVal updateProjectDefinition As Boolean = True, Optional ByVal updateChosenDatasourceName As Boolean = True, Optional ByVal datasetName As String = "", Optional ByVal setAsMaster As Boolean = True, Optional ByVal passwd As String = "") As Integer

        Dim connString As String
        Dim sqlcmd As String
        Dim ret As Integer
        Dim i As Integer

        Try
            myCommand = New OleDbCommand
            myConnection = New OleDbConnection
            myDataAdapter = New OleDbDataAdapter
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        'try to see if a password has already been set:
        If passwordFromUser <> "" Then
            ' A password captured earlier wins over the passwd argument, so a prompted password is
            ' reused on later loads.
            passwd = passwordFromUser
        End If

        ' A non-empty password switches to the group-permissions connection string.
        If passwd <> "" Then
            connString = getConnectionString(dbLocation, "acceswithgrouppermissions", Nothing, passwd, "", "")
        Else
            connString = getConnectionString(dbLocation, "Access", Nothing, "", "", "")
        End If

        myConnection.ConnectionString = connString

        Try
            myConnection.Open()
        Catch e As Exception
            ' Only a failure whose message contains "valid password" leads to the prompt. The
            ' AskForPassword handler is expected to fill passwordFromUser. If it is still empty
            ' afterwards, no second Open is tried: the failure is logged and -1 returned.
            If InStr(e.ToString.ToLower, "valid password", CompareMethod.Text) Then
                'bring up request for password dialog box:
                If (raiseEvents) Then
                    RaiseEvent AskForPassword()
                End If
                'try to see if a password has already been set:
                If passwordFromUser <> "" Then
                    connString = getConnectionString(dbLocation, "acceswithgrouppermissions", Nothing, passwordFromUser, "", "")
                    myConnection.ConnectionString = connString
                    Try
                        myConnection.Open()
                    Catch e2 As Exception
                        logError(e2.ToString)
                        Return -1
                    End Try
                Else
                    logError(e.ToString)
                    Return -1
                End If
            Else
                logError(e.ToString)
                Return -1
            End If
        End Try

        ' From here the connection stays open until after the fill; the exits for a table-name
        ' failure, a cancel and a column failure close it first.
        ret = getAccessDBTableNames(False, "", Nothing)
        If ret <> 0 Then
            myConnection.Close()
            Return ret
        End If

        ' The chosen name drives the query and, unless datasetName was given, the dataset name.
        tableName = pickTable(datasourceNames, tableName, True)
        If tableName = "" Then
            'user canceled....
            myConnection.Close()
            Return -1
        End If

        If datasetName = "" Then
            datasetName = suggestTableName(tableName)
        End If

        If updateChosenDatasourceName Then
            chosenDatasourceName = datasetName
        End If

        ' Column names are read while the connection is still open, before the table is filled.
        If getAccessDBColumnNames(tableName, Nothing) <> 0 Then
            myConnection.Close()
            Return -1
        End If

        Try
            sqlcmd = getSQLCommand("Access", tableName)
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlcmd
            myCommand.CommandType = CommandType.Text
            myDataAdapter.SelectCommand = myCommand
            ' An existing table of this name is cleared first so that reloading the same dataset
            ' replaces it.
            If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
                'we are overwriting an existing table. clean it out first.....
                clearDataTable(datasetName)
            End If
            masterDataset.Tables.Add(datasetName)
        Catch e As Exception
            Return &H3F4
        End Try

        ' With False, filled rows stay in the Added state instead of Unchanged, so the DataSet
        ' still counts them as pending changes.
        myDataAdapter.AcceptChangesDuringFill = acceptChangesDuringFill
        Try
            myDataAdapter.Fill(masterDataset, datasetName)
        Catch e As Exception
            logError(e.ToString)
            myConnection.Close()
            Return -1
        End Try

        Try
            myConnection.Close()
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        Try
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        dbIsFull = True

        If updateProjectDefinition Then
            ' Names and values are paired by position: DatasetName gets datasetName, IsMaster gets
            ' setAsMaster, and so on through ten pairs. ChildOf is Nothing and PartitionedBy is
            ' DBNull.Value, and the column and row counts come from the table just filled.
            ret = updateProjectInfoTable(New Object() {datasetName, setAsMaster, dbLocation, tableName, Nothing, DBNull.Value, masterDataset.Tables(datasetName).Columns.Count, masterDataset.Tables(datasetName).Rows.Count, True, True}, New String() {"DatasetName", "IsMaster", "DBLocation", "TableName", "ChildOf", "PartitionedBy", "numColumns", "numRows", "columnNamesArePresent", "saved"}, True)
            If (ret <> 0) Then
                Return -1
            End If

            ' The column definition table is created only once, when it is missing; each load then
            ' adds records for its own columns through addRecordsToColDefTable.
            If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
                createDatasetColumnInfoTable(tableName)
            End If
            ret = addRecordsToColDefTable(masterDataset.Tables(datasetName), Nothing, False, Nothing)
        End If

        ' With updateProjectDefinition off, ret still holds the 0 from the table-name step, so
        ' success returns 0.
        Return ret

    End Function

    ''' <summary>
    ''' Loads one worksheet of an Excel file the same way connectToAccess loads a table. It lists
    ''' the worksheets before creating the ADO objects and never opens the connection itself.
    ''' Returns -1 if listing, cancelling or disposal fails, &amp;H3F4 (1012) if query or table
    ''' setup throws, and &amp;H3F5 (1013) if the fill throws.
    ''' </summary>
    Public Shared Function connectToExcel(ByVal dbLocation As String, Optional ByVal tableName As String = "", Optional ByVal acceptChangesDuringFill As Boolean = True, Optional ByVal updateProjectDefinition As Boolean = True, Optional ByVal updateChosenDatasourceName As Boolean = True, Optional ByVal datasetName As String = "", Optional ByVal setAsMaster As Boolean = True) As Integer

        Dim connString As String
        Dim sqlcmd As String

        If getExcelDBWorksheetNames(dbLocation, Nothing) <> 0 Then
            Return -1
        End If

        Try
            myCommand = New OleDbCommand
            myConnection = New OleDbConnection
            myDataAdapter = New OleDbDataAdapter
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        tableName = pickTable(datasourceNames, tableName, True)
        If tableName = "" Then
            'user canceled....
            Return -1
        End If

        If datasetName = "" Then
            datasetName = suggestTableName(tableName)
        End If

        If updateChosenDatasourceName Then
            chosenDatasourceName = datasetName
        End If

        ' No password handling applies to Excel sources.
        connString = getConnectionString(dbLocation, "Excel", Nothing, "", "", "")
        myConnection.ConnectionString = connString

        Try
            sqlcmd = getSQLCommand("excel", tableName)
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlcmd
            myCommand.CommandType = CommandType.Text
            myDataAdapter.SelectCommand = myCommand
            If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
                'we are overwriting an existing table. clean it out first.....
                clearDataTable(datasetName)
            End If
            masterDataset.Tables.Add(datasetName)

        Catch e As Exception
            Return &H3F4
        End Try

        myDataAdapter.AcceptChangesDuringFill = acceptChangesDuringFill
        Try
            ' The connection is still closed here, so Fill opens it for the read and closes it
            ' again afterwards.
            myDataAdapter.Fill(masterDataset, datasetName)
        Catch e As Exception
            Return &H3F5
        End Try

        Try
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        dbIsFull = True

        If updateProjectDefinition Then
            ' Uses the same ten name-value pairs as the Access loader, with the worksheet recorded
            ' as TableName.
            If (updateProjectInfoTable(New Object() {datasetName, setAsMaster, dbLocation, tableName, Nothing, DBNull.Value, masterDataset.Tables(datasetName).Columns.Count, masterDataset.Tables(datasetName).Rows.Count, True, True}, New String() {"DatasetName", "IsMaster", "DBLocation", "TableName", "ChildOf", "PartitionedBy", "numColumns", "numRows", "columnNamesArePresent", "saved"}, True)) <> 0 Then
                Return -1
            End If

            If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
                createDatasetColumnInfoTable(tableName)
            End If
            Return addRecordsToColDefTable(masterDataset.Tables(datasetName), Nothing, False, Nothing)
        End If

    End Function


    ''' <summary>
    ''' Loads a text file with a comma as the only delimiter and every other option at its default.
    ''' </summary>
    Public Shared Function connectToTextFile(ByVal dbLocation As String)

        Return convertTextFileToDataSet(dbLocation, ",")

    End Function

    ''' <summary>
    ''' Reads a delimited text file into memory, drops blank lines and decides whether the first
    ''' line is a header, then hands the parsing to splitRows, which works on the table under
    ''' datasetName. fieldNamesExist and numRowstoSkip are ByRef, so the caller sees any change made
    ''' here. When skipSchemaSetup is True the existing table is neither cleared nor re-added and
    ''' must already exist. Returns 0 on success, including for an empty file, and -1 on any
    ''' failure.
    ''' </summary>
    Public Shared Function convertTextFileToDataSet(ByVal dbLocation As String, ByVal mydelimiter() As Char, Optional ByRef fieldNamesExist As Boolean = True, Optional ByRef numRowstoSkip As Integer = 0, Optional ByVal numRowsToRead As Integer = -1, Optional ByVal numFields As Integer = -1, Optional ByVal setChosenDatasourceName As Boolean = True, Optional ByVal updateProjectDefinition As Boolean = True, Optional ByVal datasetName As String = "", Optional ByVal skipSchemaSetup As Boolean = False, Optional ByVal setAsMaster As Boolean = True, Optional ByVal forceColumnTypesToString As Boolean = False, Optional ByVal autodetectDelims As Boolean = False) As Integer

        Dim dbFileName As String
        Dim removeChars(5) As Char
        Dim i As Integer

        ' Lines are split on carriage return, line feed and form feed. Windows line endings
        ' therefore leave empty entries between lines, and these are removed below.
        removeChars(0) = Chr(13)
        removeChars(1) = Chr(10)
        removeChars(2) = Chr(12)
        removeChars(3) = Chr(10)
        removeChars(4) = Chr(13)

        ' Stored in the shared delimiter so later steps in this class use the same separators.
        delimiter = mydelimiter

        Dim newFstream As FileStream
        Dim newStreamReader As StreamReader

        'try to open datasource:
        Try
            ' FileShare.ReadWrite lets the file be read while another process still has it open
            ' for writing.
            newFstream = New FileStream(dbLocation, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try
        'try to create a stream reader that will read from the filestream:
        Try
            newStreamReader = New StreamReader(newFstream)
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        Dim readText As String
        Try
            ' With numRowsToRead of, say, 3, three lines are read and each is ended with a line
            ' feed. Lines past the end of the file come back as Nothing and add only empty lines,
            ' which are dropped later.
            If numRowsToRead < 1 Then
                'read the whole thing:
                readText = newStreamReader.ReadToEnd
            Else
                readText = ""
                For i = 0 To numRowsToRead - 1
                    readText = readText & newStreamReader.ReadLine & Chr(10)
                Next
            End If
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        Dim stringArrayofrows() As String
        stringArrayofrows = readText.Split(removeChars)
        ' The full text is released early, since its rows now live in the array.
        readText = Nothing

        Dim numrows As Integer
        allRows = Nothing

        ' allRows is shared, so the cleaned lines stay available outside this method.
        allRows = removeNullRows(stringArrayofrows)

        'if there are any empty lines, they are now gone...
        numrows = UBound(allRows) - LBound(allRows) + 1

        'add new entry to table: check to see if the table already exists...
        dbFileName = extractFileName(dbLocation, setChosenDatasourceName, 0)
        ' The dataset name defaults to one suggested from the file name.
        If datasetName = "" Then
            datasetName = suggestTableName(dbFileName)
        End If
        If setChosenDatasourceName Then
            chosenDatasourceName = datasetName
        End If

        If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
            'table already exists. check skipSchemaSetup:
            If (skipSchemaSetup = False) Then
                'we are overwriting an existing table. clean it out first.....
                clearDataTable(datasetName)
            End If
        End If

        ' A file with no lines gives an empty table, which the callers report as holding no data.
        If numrows = 0 Then
            newStreamReader.Close()
            If masterDataset.Tables.IndexOf(datasetName) = -1 Then masterDataset.Tables.Add(datasetName)
            Return 0
        End If

        ' The first line is tested for being numeric once minus signs, dots and commas are
        ' removed. "1.5,-2,30" becomes "15230" and turns fieldNamesExist off, while "x,y" becomes
        ' "xy" and leaves it as passed. The first slot of stringArrayofrows is used only as
        ' scratch space here.
        stringArrayofrows(0) = allRows(0).Replace("-", "")
        stringArrayofrows(0) = stringArrayofrows(0).Replace(".", "")
        stringArrayofrows(0) = stringArrayofrows(0).Replace(",", "")
        ' This can only clear fieldNamesExist, never set it.
        If IsNumeric(stringArrayofrows(0)) Then
            fieldNamesExist = False
        End If

        If (skipSchemaSetup = False) Then
            masterDataset.Tables.Add(datasetName)
        End If

        ' Any nonzero result from splitRows ends the load with -1, after the reader is closed.
        If splitRows(dbLocation, mydelimiter, fieldNamesExist, numRowstoSkip, numRowsToRead, numFields, datasetName, skipSchemaSetup, forceColumnTypesToString, autodetectDelims) <> 0 Then
            newStreamReader.Close()
            Return -1
        End If

        newStreamReader.Close()
        newFstream.Close()
        ' Forces a collection once the large text arrays are no longer needed.
        System.GC.Collect()

        dbIsFull = True
        If updateProjectDefinition Then
            ' Seven fixed names, paired by index with the values filled in below.
            Dim args(6) As String
            args(0) = "DatasetName"
            args(1) = "IsMaster"
            args(2) = "DBLocation"
            args(3) = "numColumns"
            args(4) = "numRows"
            args(5) = "columnNamesArePresent"
            args(6) = "saved"
            Dim values(6) As Object
            values(0) = datasetName
            values(1) = setAsMaster
            values(2) = dbLocation
            values(3) = masterDataset.Tables(datasetName).Columns.Count
            values(4) = masterDataset.Tables(datasetName).Rows.Count
            values(5) = fieldNamesExist
            values(6) = True

            ' Adds one extra pair per delimiter character. Delimiters {",", ";"} add delimiter1 =
            ' "," and delimiter2 = ";", growing both arrays in step from 7 to 9 entries.
            For i = 0 To mydelimiter.Length - 1
                ReDim Preserve args(UBound(args) + 1)
                args(UBound(args)) = "delimiter" & CStr(i + 1)
                ReDim Preserve values(UBound(values) + 1)
                values(UBound(values)) = mydelimiter(i)
            Next

            If (updateProjectInfoTable(values, args, True)) <> 0 Then
                Return -1
            End If

            ' When the column definition table is created here, it is keyed by the dataset name
            ' rather than a source table name.
            If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
                createDatasetColumnInfoTable(datasetName)
            End If
            If (addRecordsToColDefTable(masterDataset.Tables(datasetName), Nothing, False, Nothing)) <> 0 Then
                Return -1
            End If

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Reads a delimited text file through the OLE DB text driver instead of parsing it in code.
    ''' The first line supplies the column names and the second line the column types. These fill
    ''' the shared column arrays, which writeSchemaFile then writes out before the driver fills the
    ''' table. When skipSchemaSetup is True that inference is skipped, and writeSchemaFile uses
    ''' whatever the shared arrays still hold from the previous load.
    ''' </summary>
    Public Shared Function convertTextFileToDataSetUsingISAM(ByVal filepath As String, Optional ByVal columnNamesArePresent As Boolean = True, Optional ByVal delim As Char = ","c, Optional ByVal acceptChangesDuringFill As Boolean = True, Optional ByVal setChosenDatasourceName As Boolean = True, Optional ByVal updateProjectDefinition As Boolean = True, Optional ByVal numberOfPrecisionDigits As Integer = 5, Optional ByVal datasetName As String = "", Optional ByVal skipSchemaSetup As Boolean = False, Optional ByVal setAsMaster As Boolean = True) As Integer

        Dim connString As String
        Dim sqlcmd As String
        Dim myFstream As FileStream
        Dim myStreamReader As StreamReader
        Dim FirstRow As String
        Dim secondRow As String
        Dim dbFileName As String = ""
        Dim i, val As Integer

        Try
            myCommand = New OleDbCommand
            myConnection = New OleDbConnection
            myDataAdapter = New OleDbDataAdapter
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        Dim myArgs(0) As Object
        ' Whether the first line holds column names is passed into the connection string.
        myArgs(0) = columnNamesArePresent
        connString = getConnectionString(filepath, "textfile", myArgs, "", "", "")
        myConnection.ConnectionString = connString
        myCommand.Connection = myConnection
        myCommand.CommandType = CommandType.Text

        dbFileName = extractFileName(filepath, setChosenDatasourceName, 0)
        If datasetName = "" Then
            datasetName = suggestTableName(dbFileName)
        End If
        If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
            'we are overwriting an existing table. clean it out first.....
            If (skipSchemaSetup = False) Then
                clearDataTable(datasetName)
            End If
        End If

        If (skipSchemaSetup = False) Then
            masterDataset.Tables.Add(datasetName)
        End If

        ' Only the first two lines are read here; the driver reads the full file during Fill.
        myFstream = New FileStream(filepath, FileMode.Open, FileAccess.Read, FileShare.Read)

        myStreamReader = New StreamReader(myFstream)
        FirstRow = myStreamReader.ReadLine
        secondRow = myStreamReader.ReadLine

        ' Both streams are closed before the driver opens the same file.
        myStreamReader.Close()
        myFstream.Close()

        ' Only the first shared delimiter is replaced; any further characters from an earlier load
        ' stay in the array.
        delimiter(0) = delim

        If (skipSchemaSetup = False) Then

            ' Order matters: names come from the first line and types from the second before
            ' setDataColumnTypes runs, and writeSchemaFile below reads columnNames and
            ' columnTypesforISAM.
            If getTextFileSchema(True, FirstRow, delimiter, -1, datasetName, False) <> 0 Then
                Return -1
            End If
            If findDataTypeOfColumn(secondRow, delimiter) <> 0 Then
                Return -1
            End If
            If setDataColumnTypes("", False) <> 0 Then
                Return -1
            End If

        End If

        If (skipSchemaSetup = False) Then
            ' The query names the file itself as the table, so the file name is used both for the
            ' query and for the default dataset name.
            sqlcmd = getSQLCommand("access", dbFileName)
        Else
            sqlcmd = getSQLCommand("access", extractFileName(filepath, setChosenDatasourceName, 0))
        End If

        ' A nonzero result from writing the schema file is passed back to the caller unchanged.
        val = writeSchemaFile(filepath, columnNamesArePresent, delim, columnNames, columnTypesforISAM, numberOfPrecisionDigits)
        If val <> 0 Then
            Return val
        End If

        myCommand.CommandText = sqlcmd
        myDataAdapter.SelectCommand = myCommand
        myDataAdapter.AcceptChangesDuringFill = acceptChangesDuringFill

        Try
            ' Fills the DataTable directly, so with skipSchemaSetup set it must already be in
            ' masterDataset.
            myDataAdapter.Fill(masterDataset.Tables(datasetName))
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        Try
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

        dbIsFull = True
        If updateProjectDefinition Then
            ' Eleven name-value pairs by position. Unlike the other loaders, this one records the
            ' single delimiter and the precision, and marks the dataset as not saved.
            If (updateProjectInfoTable(New Object() {datasetName, setAsMaster, filepath, Nothing, DBNull.Value, masterDataset.Tables(datasetName).Columns.Count, masterDataset.Tables(datasetName).Rows.Count, delim, columnNamesArePresent, numberOfPrecisionDigits, False}, New String() {"DatasetName", "IsMaster", "DBLocation", "ChildOf", "PartitionedBy", "numColumns", "numRows", "delimiter1", "columnNamesArePresent", "precision", "saved"}, True)) <> 0 Then
                Return -1
            End If

            If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
                createDatasetColumnInfoTable(datasetName)
            End If
            Return addRecordsToColDefTable(masterDataset.Tables(datasetName), Nothing, False, Nothing)
        End If

    End Function


    ''' <summary>
    ''' Rebuilds a project from an XML file. The schema and data go into masterDataset, and then
    ''' each row of its NSDatasetsInfo table is passed to loadDataset along with tableName and
    ''' overwriteIfExists. Loading stops at the first row that fails and returns -1, and datasets
    ''' loaded before it stay in place. A missing file returns -1 without reading; a file without an
    ''' NSDatasetsInfo table fails inside the Try and also returns -1.
    ''' </summary>
    Public Shared Function openProject(ByVal filePath As String, Optional ByVal tableName As String = "", Optional ByVal overwriteIfExists As Boolean = True) As Integer


        Dim i As Integer

        If Not File.Exists(filePath) Then
            Return -1
        End If

        'open up each table:

        Try
            ' The file's schema and data are read into the shared dataset, including the
            ' NSDatasetsInfo table that lists the datasets to load. A tab or space delimiter is
            ' written as a bare whitespace value, which reading drops, so it is read as a
            ' character reference.
            masterDataset.ReadXml(New StringReader(File.ReadAllText(filePath).Replace(">" & vbTab & "</", ">&#9;</").Replace("> </", ">&#32;</")), XmlReadMode.ReadSchema)
            Dim infoTable As DataTable = masterDataset.Tables("NSDatasetsInfo")
            For i = 0 To infoTable.Rows.Count - 1
                If loadDataset(infoTable.Rows(i), tableName, overwriteIfExists, Nothing) <> 0 Then
                    Return -1
                End If
            Next
        Catch e As Exception
            logError(e.ToString)
            Return -1
        End Try

    End Function


#End Region

#Region " private/internal methods: "

    ''' <summary>
    ''' Closes the shared connection and returns 0, or returns &amp;H3F6 (1014) without logging if
    ''' Close throws.
    ''' </summary>
    Private Shared Function closeAccessDBConnection() As Integer

        Try
            myConnection.Close()
        Catch e As Exception
            Return &H3F6
        End Try
        Return 0


    End Function


#End Region


End Class
