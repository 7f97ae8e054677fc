' Creates Access database files through ADOX, adds tables and columns to them, and copies rows
' between those databases and the shared masterDataset using OleDb. Most functions put a fresh
' command, connection and adapter into the shared fields myCommand, myConnection and
' myDataAdapter, build SQL text, run it, and dispose the objects, so two of them must not run at
' once. createDatabase records the new file in nsDBLocation, which addColumnsToTableInNSDB and
' pullColumnsFromDatabase use as their target. It can chain to createTableinDatabase and then to
' fillDataInDatabase, each of which opens its own connection. Results are integer codes: 0 for
' success, and -1 or 1012, 1014, 1015 or 1016 for failures.
Imports ADOX
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Office.Core

Partial Public Class mdleDataAccess


    ' Purpose : Unified Database Access functions
    ' --------------------------------------------------------'
#Region "Constants"


#End Region

#Region "NS Project DB Update Functions"
    ''' <summary>
    ''' Joins names and types pairwise into one ALTER TABLE statement against nsDBLocation. For
    ''' example, names {"a","b"} with types {"TEXT(255)","NUMBER"} on table "t" give "ALTER TABLE t
    ''' ADD COLUMN a TEXT(255), b NUMBER". colTypestoAdd is read with the same index, so it needs at
    ''' least as many entries as colNamesToAdd. Returns 0 on success, -1 on any failure.
    ''' </summary>
    Public Shared Function addColumnsToTableInNSDB(ByVal colNamesToAdd() As String, ByVal colTypestoAdd() As String, ByVal tableName As String) As Integer

        Dim colCount As Integer

        ' An empty name array gives 0 here, so the loop adds nothing and colString stays empty.
        colCount = colNamesToAdd.GetLength(0)

        Try
            ' The shared fields are replaced at the start of each function, so another function
            ' started before this one finishes would take over these objects.
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Dim colString As String = ""
        Dim i As Integer
        For i = 0 To colCount - 1
            colString = colString & colNamesToAdd(i) & " " & colTypestoAdd(i)
            ' The separator goes between pairs only, never after the last one.
            If (i <> colCount - 1) Then colString = colString & ", "
        Next

        Dim SQLString As String
        SQLString = "ALTER TABLE " & tableName & " ADD COLUMN " & colString

        'Open NS Project Data
        myConnection.ConnectionString = getConnectionString(nsDBLocation, "Access")

        Try
            myConnection.Open()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Try

            myCommand.Connection = myConnection
            myCommand.CommandText = SQLString
            myCommand.CommandType = CommandType.Text
            myCommand.ExecuteNonQuery()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            ' Closes the connection before returning so the database file is not left open after a
            ' failed ALTER.
            myConnection.Close()
            Return -1
        End Try

        Try

            ' Disposing the connection also closes it, which is why the success path has no
            ' separate Close call.
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Return (0)
    End Function

#End Region

#Region "Generic Database Functions"

    'Create new Database File
    Public Shared Function createDatabase(ByVal fileLocation As String, Optional ByVal tableName As String = "", Optional ByVal datasetTableName As String = "", Optional ByVal fillDatabase As Boolean = False) As Integer

        ' Returns -1 without touching the file when the path already exists. Otherwise it creates
        ' the database with an ADOX Catalog and makes nsDBLocation point at it. Only when both
        ' table names are non-empty does it go on to create a table, with a primary key, and
        ' return that step's code.
        Dim cat As Catalog

        If System.IO.File.Exists(fileLocation) Then
            Return -1  'File Already Exists
        End If

        cat = New Catalog()
        Try
            cat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileLocation & ";Jet OLEDB:Engine Type=5")
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try
        ' Drops the catalog reference once the file exists; later steps reach the file through
        ' OleDb connections instead.
        cat = Nothing

        ' Set only after Create succeeds, so a failed creation leaves the earlier target in place.
        nsDBLocation = fileLocation

        ' Both names must be non-empty. If only one is given, the empty database is kept and 0 is
        ' returned.
        If tableName <> "" And datasetTableName <> "" Then
            Return (createTableinDatabase(fileLocation, tableName, datasetTableName, fillDatabase, True))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Builds a CREATE TABLE statement from the schema of a masterDataset table and runs it,
    ''' optionally copying the rows afterwards. Returns -1 if the table already exists or the
    ''' dataset table cannot be used. Returns 1015 when the connection or the schema query fails,
    ''' 1012 when CREATE fails, and 1014 when closing fails.
    ''' </summary>
    Public Shared Function createTableinDatabase(ByVal fileLocation As String, ByVal tableName As String, ByVal dataSetTableName As String, Optional ByVal fillDatabase As Boolean = False, Optional ByVal addPrimaryKey As Boolean = True) As Integer

        Dim dbDataTable As System.Data.DataTable
        Dim i As Integer
        Dim dbTable As DataTable

        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        '-----------------------------------------------------------------
        'Open Connection to Database
        '-----------------------------------------------------------------
        myConnection.ConnectionString = getConnectionString(fileLocation, "Access")

        Try
            myConnection.Open()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return 1015
        End Try

        '-----------------------------------------------------------------
        'Check if Given Table Name already exists in database
        '-----------------------------------------------------------------
        Try
            ' The fourth restriction limits the schema rows to entries of type TABLE, so views and
            ' system tables do not count as clashes.
            dbTable = myConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New [Object]() {Nothing, Nothing, Nothing, "TABLE"})
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return 1015
        End Try

        ' Records the number of user tables found before the new table is added.
        num_of_datasources = dbTable.Rows.Count

        For i = 0 To dbTable.Rows.Count - 1
            If dbTable.Rows(i).Item("TABLE_NAME").ToString = tableName Then
                myConnection.Close()
                Return -1
            End If
        Next

        '-----------------------------------------------------------------
        ' Make Table Schema
        '-----------------------------------------------------------------
        Dim colString As String = ""

        Try
            ' DataTableCollection returns Nothing for an unknown name rather than throwing. The
            ' missing table then surfaces as an exception on dbDataTable.Columns in the next Try,
            ' which also returns -1.
            dbDataTable = masterDataset.Tables(dataSetTableName)
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Try
            ' The autonumber key is named after the dataset table, not the database table;
            ' updateDataInDatabase binds its key parameter by this same name. The trailing comma
            ' is there because the data columns follow.
            If addPrimaryKey = True Then colString = colString & dataSetTableName & "_nspkey COUNTER PRIMARY KEY,"

            For i = 0 To dbDataTable.Columns.Count - 1

                colString = colString & dbDataTable.Columns(i).ColumnName

                ' Only String columns become TEXT(255); every other type, including Boolean and
                ' DateTime, becomes NUMBER. For example, tableName "Sites" with dataset table "S"
                ' holding Name (String) and Count (Int32) gives "CREATE TABLE Sites(S_nspkey
                ' COUNTER PRIMARY KEY,Name TEXT(255),Count NUMBER)".
                If dbDataTable.Columns(i).DataType Is Type.GetType("System.String") Then
                    colString = colString & " TEXT(255)"
                Else
                    colString = colString & " NUMBER"
                End If

                If i <> dbDataTable.Columns.Count - 1 Then colString = colString & ","

            Next

            colString = "CREATE TABLE " & tableName & "(" & colString & ")"
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        '-----------------------------------------------------------------
        'Execute Table Command
        '-----------------------------------------------------------------

        Try
            myCommand.Connection = myConnection

            myCommand.CommandText = colString
            myCommand.CommandType = CommandType.Text
            myDataAdapter.SelectCommand = myCommand

            myCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' Closes the connection before returning 1012; this failure is not logged.
            myConnection.Close()
            Return 1012
        End Try

        '-----------------------------------------------------------------
        'CLOSE DB Connection
        '-----------------------------------------------------------------
        Try
            myConnection.Close()
        Catch ex As Exception
            Return 1014
        End Try

        '-----------------------------------------------------------------
        'Close Data Adapter and Connection
        ' ----------------------------------------------------------------
        Try

            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        '-----------------------------------------------------------------
        ' If we want to fill the database with data from the DataSet
        '-----------------------------------------------------------------
        If fillDatabase Then
            ' fillDataInDatabase opens its own connection, which is why it runs only after this
            ' one has been closed and disposed.
            Return fillDataInDatabase(fileLocation, dataSetTableName)
        Else
            Return (0)
        End If

    End Function

    ''' <summary>
    ''' Copies a masterDataset table into the same-named database table by giving the adapter an
    ''' insert command and calling Update. Update runs the insert only for rows in the Added state.
    ''' Rows loaded with AcceptChangesDuringFill left as True are Unchanged, so they are skipped.
    ''' Returns 0 or -1.
    ''' </summary>
    Public Shared Function fillDataInDatabase(ByVal fileLocation As String, ByVal datasetTableName As String) As Integer

        Dim sqlString As String
        Dim i As Integer
        Dim fieldName As String

        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        myConnection.ConnectionString = getConnectionString(fileLocation, "Access")

        Try
            myConnection.Open()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Dim retVal As Integer
        retVal = getInsertSQLCommand(datasetTableName, sqlString, "")
        ' The code is tested as a Boolean, so any nonzero result counts as failure.
        If retVal Then
            myConnection.Close()
            Return -1
        End If

        'Modify insert commands with parameters 
        Try
            myCommand.Connection = myConnection

            myCommand.CommandText = sqlString

            For i = 0 To (masterDataset.Tables(datasetTableName).Columns.Count - 1)

                ' One parameter per dataset column, added in column order. OleDb binds parameters
                ' by position, so this order must match the order of the placeholders in the
                ' insert text.
                fieldName = "@" & masterDataset.Tables(datasetTableName).Columns(i).ColumnName
                If masterDataset.Tables(datasetTableName).Columns(i).DataType Is Type.GetType("System.String") Then
                    ' The fourth argument names the source column, so for each row the adapter
                    ' reads that column's value into the parameter. Strings are sent as Char(255)
                    ' and everything else as Double.
                    myCommand.Parameters.Add(fieldName, OleDbType.Char, 255, masterDataset.Tables(datasetTableName).Columns(i).ColumnName)
                Else
                    myCommand.Parameters.Add(fieldName, OleDbType.Double, 5, masterDataset.Tables(datasetTableName).Columns(i).ColumnName)
                End If
            Next

            myDataAdapter.InsertCommand = myCommand
            ' Only InsertCommand is set, so any Modified or Deleted row in the table makes Update
            ' throw, and the function returns -1.
            myDataAdapter.Update(masterDataset.Tables(datasetTableName))

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            myConnection.Close()
            Return -1
        End Try

        '-----------------------------------------------------------------
        'CLOSE DB Connection
        '-----------------------------------------------------------------
        Try
            myConnection.Close()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        '-----------------------------------------------------------------
        'Close Data Adapter and Connection
        ' ----------------------------------------------------------------
        Try

            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Acts only when createDB is True. It then creates the file with a table named after the
    ''' dataset table and fills that table from it; the code createDatabase returns is not passed
    ''' back to the caller.
    ''' </summary>
    Public Shared Function insertNewColumnWithValuesIntoDatabase(ByVal dbLocation As String, ByVal Values As Object, ByVal datasetTableName As String, ByVal createDB As Boolean)

        If createDB Then
            createDatabase(dbLocation, datasetTableName, datasetTableName, True)
        End If

    End Function

    ''' <summary>
    ''' Runs "SELECT &lt;columns&gt; FROM &lt;table&gt;" against nsDBLocation and reloads the
    ''' masterDataset table of the same name from the result. For example, {"ID","Name"} with
    ''' "Sites" gives "SELECT ID, Name FROM Sites". Returns 0 or -1.
    ''' </summary>
    Public Shared Function pullColumnsFromDatabase(ByVal colNamesToRetrieve() As String, ByVal tableName As String, Optional ByVal acceptChangesDuringFill As Boolean = True) As Integer
        Dim tempString As String
        Dim sqlString As String
        Dim i As Integer
        Dim colCount As Integer
        colCount = colNamesToRetrieve.GetLength(0)

        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        tempString = ""
        For i = 0 To colCount - 1
            tempString = tempString & colNamesToRetrieve(i)
            If (i <> colCount - 1) Then tempString = tempString & ", "
        Next

        sqlString = "SELECT " & tempString & " FROM " & tableName

        'Open NS Project Data

        myConnection.ConnectionString = getConnectionString(nsDBLocation, "Access")

        Try
            myConnection.Open()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        'Setup the Data Adapter and create a new table with designated table name 
        'disregard any changes previously (AcceptChangesDuringFill) 
        Try

            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString
            myCommand.CommandType = CommandType.Text
            myDataAdapter.SelectCommand = myCommand

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        ' The table is added when the loop reaches the last existing table without a match, or
        ' here when masterDataset holds no table for the loop to run over.
        If masterDataset.Tables.Count = 0 Then masterDataset.Tables.Add(tableName)
        ' VB evaluates the For upper bound once, so a table added on the last pass is not visited
        ' again by this loop.
        For i = 0 To masterDataset.Tables.Count - 1
            If (masterDataset.Tables.Item(i).TableName = tableName) Then
                Exit For
            End If

            If (i = masterDataset.Tables.Count - 1) Then
                masterDataset.Tables.Add(tableName)
            End If
        Next

        ' Clearing both the rows and the columns lets Fill rebuild the schema from this SELECT
        ' alone; otherwise columns from an earlier pull would stay alongside the new ones.
        masterDataset.Tables(tableName).Clear()
        masterDataset.Tables(tableName).Columns.Clear()

        ' Fill Dataset 
        Try
            ' With False, the loaded rows stay in the Added state. fillDataInDatabase's
            ' insert-only Update needs that state to copy the rows into another database.
            If acceptChangesDuringFill Then
                myDataAdapter.AcceptChangesDuringFill = True
            Else
                myDataAdapter.AcceptChangesDuringFill = False
            End If

            ' The connection is already open, so Fill leaves it open, and the explicit Close below
            ' is still needed.
            myDataAdapter.Fill(masterDataset, tableName)

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            myConnection.Close()
            Return -1
        End Try

        'CLOSE DB Connection
        Try
            myConnection.Close()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        'Close Data Adapter and Connection

        Try

            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        'Return success
        Return 0
    End Function

    ''' <summary>
    ''' Writes changed rows of a masterDataset table back to the database through the adapter's
    ''' UpdateCommand. A column list is optional; if one is given, a type list of the same length is
    ''' required, and this is checked before any object is created. The connection is never opened
    ''' here, because Update opens a closed connection itself and closes it again afterwards.
    ''' </summary>
    Public Shared Function updateDataInDatabase(ByVal fileLocation As String, ByVal datasetTableName As String, Optional ByVal colNamesToUpdate() As String = Nothing, Optional ByVal colTypesToUpdate() As String = Nothing) As Integer

        Dim sqlString As String
        Dim dbDataTable As System.Data.DataTable
        Dim i As Integer
        Dim fieldName As String

        If Not colNamesToUpdate Is Nothing Then
            If colTypesToUpdate Is Nothing OrElse (Not (colTypesToUpdate.GetLength(0) = colNamesToUpdate.GetLength(0))) Then
                Return -1
            End If
        End If

        ' Set up Connection Data

        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        myConnection.ConnectionString = getConnectionString(fileLocation, "Access")

        Dim retVal As Integer
        retVal = getUpdateSQLCommand(datasetTableName, sqlString, colNamesToUpdate)
        ' A nonzero code from the SQL builder ends the call with -1.
        If retVal Then Return -1

        dbDataTable = masterDataset.Tables(datasetTableName)

        Try
            myCommand.Connection = myConnection
            myCommand.CommandText = sqlString

            If colNamesToUpdate Is Nothing Then
                ' With no column list, every dataset column becomes a parameter. Strings become
                ' VarChar(200), Boolean and DateTime get their own types, and everything else
                ' becomes Double.
                For i = 0 To dbDataTable.Columns.Count - 1

                    fieldName = "@" & dbDataTable.Columns(i).ColumnName

                    If dbDataTable.Columns(i).DataType Is Type.GetType("System.String") Then
                        myCommand.Parameters.Add(fieldName, OleDbType.VarChar, 200, dbDataTable.Columns(i).ColumnName)
                    ElseIf dbDataTable.Columns(i).DataType Is Type.GetType("System.Boolean") Then
                        myCommand.Parameters.Add(fieldName, OleDbType.Boolean, 1, dbDataTable.Columns(i).ColumnName)
                    ElseIf dbDataTable.Columns(i).DataType Is Type.GetType("System.DateTime") Then
                        myCommand.Parameters.Add(fieldName, OleDbType.DBDate, 15, dbDataTable.Columns(i).ColumnName)
                    Else
                        myCommand.Parameters.Add(fieldName, OleDbType.Double, 5, dbDataTable.Columns(i).ColumnName)
                    End If

                Next
            Else
                If colTypesToUpdate Is Nothing Then
                    Return -1
                Else
                    For i = 0 To colNamesToUpdate.GetLength(0) - 1

                        fieldName = "@" & colNamesToUpdate(i)

                        ' Type names are compared in lower case, so "Text" and "TEXT" both match.
                        ' Any unrecognised name, such as "number", falls through to Double, and
                        ' "memo" is a longer VarChar(300).
                        If colTypesToUpdate(i).ToLower = "text" Then
                            myCommand.Parameters.Add(fieldName, OleDbType.VarChar, 200, colNamesToUpdate(i))
                        ElseIf colTypesToUpdate(i).ToLower = "bool" Then
                            myCommand.Parameters.Add(fieldName, OleDbType.Boolean, 1, colNamesToUpdate(i))
                        ElseIf colTypesToUpdate(i).ToLower = "memo" Then
                            myCommand.Parameters.Add(fieldName, OleDbType.VarChar, 300, colNamesToUpdate(i))
                        ElseIf colTypesToUpdate(i).ToLower = "date" Then
                            myCommand.Parameters.Add(fieldName, OleDbType.DBDate, 15, colNamesToUpdate(i))
                        Else
                            myCommand.Parameters.Add(fieldName, OleDbType.Double, 5, colNamesToUpdate(i))
                        End If

                    Next

                    'Must include the Nspkey
                    fieldName = "@" & datasetTableName & "_nspkey"
                    ' OleDb binds by position, so this key parameter, added after all the set
                    ' columns, lines up only with a key placeholder that comes last in the update
                    ' text. The branch without a column list adds no separate key parameter.
                    myCommand.Parameters.Add(fieldName, OleDbType.Double, 5, datasetTableName & "_nspkey")

                End If
            End If

            myDataAdapter.UpdateCommand = myCommand
            ' Update runs UpdateCommand for Modified rows; Added or Deleted rows would need the
            ' commands that are not set, and would make Update throw.
            myDataAdapter.Update(dbDataTable)

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        'Close Data Adapter and Connection
        Try

            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Lists the user tables of an Access database. With connectNow, it opens dbLocation through
    ''' openAccessDBConnection and closes it afterwards. Otherwise it queries whatever myConnection
    ''' already has open. Names go into the caller's array when one is passed; otherwise they go
    ''' into the shared datasourceNames and num_of_datasources.
    ''' </summary>
    Public Shared Function getAccessDBTableNames(Optional ByVal connectNow As Boolean = False, Optional ByVal dbLocation As String = "", Optional ByRef retDatasourceNames() As String = Nothing) As Integer

        Dim dbDataTable As System.Data.DataTable
        Dim i, retVal As Integer

        'Open up DB Connection
        If connectNow Then

            ' connectNow without a location is rejected with -1 before any connection is
            ' attempted.
            If Not dbLocation = "" Then

                retVal = openAccessDBConnection(dbLocation)
                If Not retVal = 0 Then Return retVal

            Else : Return -1
            End If

        End If

        'Query Database for Table Names
        Try
            dbDataTable = myConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New [Object]() {Nothing, Nothing, Nothing, "TABLE"})
        Catch ex As Exception
            ' A failed schema query returns 1015, the same code createTableinDatabase uses for
            ' this failure.
            Return 1015
        End Try

        'Set datasource Variables 
        If Not retDatasourceNames Is Nothing Then
            ' The caller's array only signals which target to use. It is resized to exactly the
            ' table count, so zero tables gives an empty array.
            ReDim retDatasourceNames(dbDataTable.Rows.Count - 1)
        Else
            num_of_datasources = dbDataTable.Rows.Count
            ReDim datasourceNames(dbDataTable.Rows.Count)
        End If

        For i = 0 To dbDataTable.Rows.Count - 1
            If retDatasourceNames Is Nothing Then
                datasourceNames(i) = dbDataTable.Rows(i).Item("TABLE_NAME").ToString
            Else
                retDatasourceNames(i) = dbDataTable.Rows(i).Item("TABLE_NAME").ToString
            End If

        Next

        'Close DB Connection 
        If connectNow Then

            retVal = closeAccessDBConnection()
            If Not retVal = 0 Then Return retVal

        End If

        Return (0)

    End Function

    ''' <summary>
    ''' Reads the column names of tableName from an already open myConnection into the shared
    ''' columnNames and num_of_columns, and into retColNames when the caller passes an array.
    ''' Returns 1016 when the schema query fails.
    ''' </summary>
    Private Shared Function getAccessDBColumnNames(ByVal tableName As String, Optional ByRef retColNames() As String = Nothing) As Integer

        Dim dbDataTable As System.Data.DataTable
        Dim i As Integer

        'Query Database for Table Cols
        Try
            dbDataTable = myConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New [Object]() {Nothing, Nothing, tableName, Nothing})
            ' Sorting the view by ORDINAL_POSITION gives the columns in the order they appear in
            ' the table.
            dbDataTable.DefaultView.Sort = "ORDINAL_POSITION"
        Catch ex As Exception
            Return 1016
        End Try

        'Set DB Column Variables 
        ReDim columnNames(dbDataTable.Rows.Count - 1)
        If Not retColNames Is Nothing Then ReDim retColNames(dbDataTable.Rows.Count - 1)

        For i = 0 To dbDataTable.Rows.Count - 1
            ' columnNames is read through the sorted view, so it follows that column order.
            columnNames(i) = dbDataTable.DefaultView.Item(i).Item("COLUMN_NAME").ToString
            If Not retColNames Is Nothing Then retColNames(i) = dbDataTable.Rows(i).Item("COLUMN_NAME").ToString
        Next

        num_of_columns = dbDataTable.Rows.Count

        Return (0)

    End Function

    ''' <summary>
    ''' Lower-cases dbType so "Access" and "ACCESS" both select the Access branch. Text files point
    ''' the Data Source at the folder returned by extractFilePath and turn headers off only when
    ''' params(0) is a Boolean False; for example, params {False} gives HDR=No. An unknown dbType
    ''' returns the text "Incorrect DBType" instead of throwing, so the problem only surfaces when
    ''' the connection is opened.
    ''' </summary>
    Private Shared Function getConnectionString(ByVal dbLocation As String, ByVal dbType As String, Optional ByVal params() As Object = Nothing, _
    Optional ByVal password As String = "", Optional ByVal userID As String = "", Optional ByVal permissionsFile As String = "") As String
        Dim l_ConnectionString As String
        Dim fieldDelimiter, columnHeader As String
        Dim propertiesString() As String

        dbType = LCase(dbType)
        Select Case dbType
            Case "access"
                l_ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbLocation & ";"

            Case "excel"
                l_ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbLocation & ";Extended Properties=" & ControlChars.Quote & "Excel 8.0;" & ControlChars.Quote

            Case "acceswithgrouppermissions"
                l_ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbLocation & "; Jet OLEDB:Database Password=" & password

            Case "textfile"
                'Use Column Headers?
                columnHeader = "Yes"
                'Comma Delimited?
                fieldDelimiter = "Delimited"
                If Not params Is Nothing Then
                    ' Only the first element is checked; a first element that is not a Boolean
                    ' keeps HDR=Yes.
                    If params(0).GetType Is Type.GetType("System.Boolean") Then
                        If params(0) = False Then columnHeader = "No"
                    End If
                End If
                propertiesString = {"Provider=Microsoft.Jet.OLEDB.4.0;Data source=", extractFilePath(dbLocation, False), ";Extended Properties=" & ControlChars.Quote & "Text;HDR=", columnHeader, ";FMT=Delimited;" & ControlChars.Quote & ";"}
                l_ConnectionString = String.Concat(propertiesString)

            Case Else
                l_ConnectionString = "Incorrect DBType"
        End Select

        Return l_ConnectionString
    End Function

    ''' <summary>
    ''' Picks a table from an array of names: tableName if it matches exactly, otherwise
    ''' chosenDatasourceName if that is set and matches. When nothing matches, it logs and returns
    ''' "" if returnError is set, or else returns the first name. For example, {"A","B"} with
    ''' tableName "C" and returnError False gives "A". A value that is not an array gives "function
    ''' failed".
    ''' </summary>
    Private Shared Function pickTable(ByVal tables As Object, Optional ByVal tableName As String = "", Optional ByVal returnError As Boolean = False) As String

        If Not IsArray(tables) Then
            Return "function failed"
        End If

        If Not tableName = "" Then
            Dim i As Integer
            For i = 0 To tables.Length - 1
                If tableName = tables(i) Then
                    Return tableName
                End If
            Next
            If returnError Then
                mdleErrorHandling.logError("Table/Worksheet (" & tableName & " )not found in DB. ")
                Return ""
            Else
                Return tables(0)
            End If
        Else
            If Not chosenDatasourceName = "" Then
                Dim i As Integer
                For i = 0 To tables.Length - 1
                    If chosenDatasourceName = tables(i) Then
                        Return chosenDatasourceName
                    End If
                Next
            End If
            If returnError Then
                mdleErrorHandling.logError("Table/Worksheet (" & chosenDatasourceName & " )not found in DB. ")
                Return ""
            Else
                Return tables(0)
            End If
        End If

    End Function


#End Region

End Class
