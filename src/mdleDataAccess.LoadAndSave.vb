Imports System.IO
Imports System.Data.OleDb
Partial Public Class mdleDataAccess

    'master dataset created from DBLocations and SheetNames dataset.

#Region "Data Importing"

    'the importDataIntoTable function extends setUpTableSchemaForDataImport.  


    Private Shared Function importDataIntoTable(ByVal dr As DataRow, ByVal tableName As String, Optional ByVal params() As Object = Nothing, Optional ByVal detectISAMUsability As Boolean = False, Optional ByVal useISAMParent As Boolean = False) As Integer
        Dim dataFileName As String
        Dim tmpStr() As String
        Dim datasetName As String
        Dim isMaster As Boolean

        dataFileName = dr("DBLocation").ToString

        ' A missing data file fails before any connection is tried.
        If Not File.Exists(dataFileName) Then
            logError("Cannot find data file")
            Return -1
        End If

        ' The extension is taken from the last part. A name with no dot gives one part, and that
        ' whole name then falls to the text-file case.
        tmpStr = extractFileName(dataFileName, False, 0).Split(".")

        If tmpStr.Length <> 2 Then
            ' A name that splits into other than two parts, such as "data.v2.csv" (three parts),
            ' goes on only as a text file, not as an Access or Excel file.
            If tmpStr(tmpStr.Length - 1).ToLower = "mdb" Or tmpStr(tmpStr.Length - 1).ToLower = "xls" Then
                Return -1
            End If
        End If
        If tableName = "" Then
            ' A DBNull field fails this type check, so the default is kept. A non-empty tableName
            ' argument takes precedence over the row's TableName.
            If dr("TableName").GetType Is Type.GetType("System.String") Then
                tableName = CStr(dr("TableName"))
            End If
        End If
        datasetName = ""
        If dr("DatasetName").GetType Is Type.GetType("System.String") Then datasetName = CStr(dr("DatasetName"))
        isMaster = False
        If dr("IsMaster").GetType Is Type.GetType("System.Boolean") Then
            isMaster = CBool(dr("IsMaster"))
        End If

        'decide which type of datafile it is
        Select Case tmpStr(tmpStr.Length - 1).ToLower
            Case "mdb"
                'access
                dbType = DBTypeEnum.ACCESS
                If tableName = "" Then
                    logError("Cannot retrieve data from Access DB without Table name")
                    Return -1
                End If
                ' A non-zero (True) result from connectToAccess means failure.
                If connectToAccess(dataFileName, tableName, True, False, isMaster, datasetName, True, "") Then
                    Return -1
                End If
            Case "xls"
                'excel
                dbType = DBTypeEnum.EXCEL
                If tableName = "" Then
                    logError("Cannot retrieve data from Excel DB without Worksheet name")
                    Return -1
                End If
                If connectToExcel(dataFileName, tableName, True, False, isMaster, datasetName, True) Then
                    Return -1
                End If
            Case Else
                'a textfile; try with our preferences:
                Dim useISAM As Boolean
                Dim delim As Char
                Dim colHeadersPresent As Boolean
                Dim acceptChangesDuringFill As Boolean
                Dim colDelimiters() As Char

                Dim numRowsToRead As Integer
                Dim numRowsFoundSet As Boolean
                Dim numFields As Integer
                Dim updateProjectDefinition As Boolean
                Dim skipSchemaSetup As Boolean
                Dim precision As Integer
                Dim numRowsToSkip As Integer


                dbType = DBTypeEnum.NS_MATRIX
                useISAM = True
                delim = ","
                colDelimiters = New Char() {","}
                numRowsToSkip = 0
                ' These defaults apply to any field the row leaves DBNull.
                numRowsToRead = -1
                numRowsFoundSet = True
                numFields = -1
                colHeadersPresent = True
                acceptChangesDuringFill = True
                updateProjectDefinition = False
                precision = 5
                skipSchemaSetup = True

                If dr("DataFileIsNSCSV").GetType Is Type.GetType("System.Boolean") Then
                    If dr("DataFileIsNSCSV") = True Then
                        useISAM = True
                    End If
                End If
                If dr("delimiter1").GetType Is Type.GetType("System.Char") Then
                    delim = dr("delimiter1")
                    colDelimiters(0) = delim
                End If
                If dr("delimiter2").GetType Is Type.GetType("System.Char") Then
                    ' This grows the array by one and fills the new last slot. For example, {","}
                    ' with delimiter2 ";" becomes {",", ";"}. Slot 0 keeps "," when delimiter1 is
                    ' absent.
                    ReDim Preserve colDelimiters(colDelimiters.Length)
                    colDelimiters(colDelimiters.Length - 1) = CChar(dr("delimiter2"))
                End If
                If dr("delimiter3").GetType Is Type.GetType("System.Char") Then
                    ReDim Preserve colDelimiters(colDelimiters.Length)
                    colDelimiters(colDelimiters.Length - 1) = CChar(dr("delimiter3"))
                End If
                If dr("delimiter4").GetType Is Type.GetType("System.Char") Then
                    ReDim Preserve colDelimiters(colDelimiters.Length)
                    colDelimiters(colDelimiters.Length - 1) = CChar(dr("delimiter4"))
                End If
                If dr("delimiter5").GetType Is Type.GetType("System.Char") Then
                    ReDim Preserve colDelimiters(colDelimiters.Length)
                    colDelimiters(colDelimiters.Length - 1) = CChar(dr("delimiter5"))
                End If

                ' The ISAM text driver takes a single delimiter, so more than one delimiter means
                ' a manual parse.
                If colDelimiters.Length > 1 Then
                    useISAM = False
                End If
                If dr("numRowsToSkip").GetType Is Type.GetType("System.Int32") Then numRowsToSkip = CInt(dr("numRowsToSkip"))
                If dr("columnNamesArePresent").GetType Is Type.GetType("System.Boolean") Then
                    colHeadersPresent = dr("columnNamesArePresent")
                End If
                ' Without a header row the ISAM path is not used.
                If colHeadersPresent = False Then
                    useISAM = False
                End If

                If dr("precision").GetType Is Type.GetType("System.Int32") Then precision = CInt(dr("precision"))

                ' params(0) must be a Boolean or the import fails. The meaning of the later slots
                ' depends on the path. On the ISAM path they are 1 header flag, 2 delimiter, 3
                ' acceptChangesDuringFill, 4 isMaster, 5 updateProjectDefinition. On the delimited
                ' path they are 1 delimiter, 2 numRowsFoundSet, 3 rows to skip, 4 numRowsToRead, 5
                ' numFields, 6 isMaster, 7 updateProjectDefinition. A slot of the wrong type is
                ' ignored.
                If Not params Is Nothing Then
                    If params(0).GetType Is Type.GetType("System.Boolean") Then
                        useISAM = CBool(params(0))
                    Else : Return -1
                    End If
                End If

                ' When detectISAMUsability is False, this overrides every earlier choice: the
                ' NSCSV flag, the delimiter count, the header check and params(0). Only
                ' useISAMParent decides.
                If Not detectISAMUsability Then useISAM = useISAMParent

                If useISAM Then
                    If Not params Is Nothing Then
                        If params.Length > 1 Then
                            If params(1).GetType Is Type.GetType("System.Boolean") Then
                                colHeadersPresent = params(1)
                            End If
                            If params.Length > 2 Then
                                If params(2).GetType Is Type.GetType("System.Char") Then
                                    delim = params(2)
                                End If
                                If params.Length > 3 Then
                                    If params(3).GetType Is Type.GetType("System.Boolean") Then
                                        acceptChangesDuringFill = params(3)
                                    End If
                                    If params.Length > 4 Then
                                        If params(4).GetType Is Type.GetType("System.Boolean") Then
                                            isMaster = params(4)
                                        End If
                                        If params.Length > 5 Then
                                            If params(5).GetType Is Type.GetType("System.Boolean") Then
                                                updateProjectDefinition = params(5)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' skipSchemaSetup is always True on both text paths, so the existing table is
                    ' filled without being cleared or added again.
                    If convertTextFileToDataSetUsingISAM(dataFileName, colHeadersPresent, delim, acceptChangesDuringFill, isMaster, updateProjectDefinition, precision, datasetName, skipSchemaSetup, True) <> 0 Then Return -1
                Else
                    If Not params Is Nothing Then
                        If params.Length > 1 Then
                            If params(1).GetType Is Type.GetType("System.Char") Then
                                colDelimiters = New Char() {params(1)}
                            End If
                            If params.Length > 2 Then
                                If params(2).GetType Is Type.GetType("System.Boolean") Then
                                    numRowsFoundSet = params(2)
                                End If
                                If params.Length > 3 Then
                                    If params(3).GetType Is Type.GetType("System.Int32") Then
                                        numRowsToSkip = params(3)
                                    End If
                                    If params.Length > 4 Then
                                        If params(4).GetType Is Type.GetType("System.Int32") Then
                                            numRowsToRead = params(4)
                                        End If
                                        If params.Length > 5 Then
                                            If params(5).GetType Is Type.GetType("System.Int32") Then
                                                numFields = params(5)
                                            End If
                                            If params.Length > 6 Then
                                                If params(6).GetType Is Type.GetType("System.Boolean") Then
                                                    isMaster = params(6)
                                                End If
                                                If params.Length > 7 Then
                                                    If params(7).GetType Is Type.GetType("System.Boolean") Then
                                                        updateProjectDefinition = params(7)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If convertTextFileToDataSet(dataFileName, colDelimiters, colHeadersPresent, numRowsToSkip, numRowsToRead, numFields, isMaster, updateProjectDefinition, datasetName, skipSchemaSetup, True, False, False) <> 0 Then Return -1
                End If
        End Select
        Return 0
    End Function

    'load a dataset given the DBLocations datarow
    Public Shared Function loadDataset(ByVal dr As DataRow, ByVal tableName As String, Optional ByVal overwriteDataTableIfExists As Boolean = True, Optional ByVal params() As Object = Nothing) As Integer
        Dim dbloc As String
        Dim sheetName As String

        'get the filename of the datasource
        dbloc = CStr(dr("DBLocation"))
        sheetName = dr("DatasetName").ToString

        'setup the table schema
        If (setUpTableSchemaForDataImport(dr, overwriteDataTableIfExists)) Then
            Return -1
        End If

        ' Passing False for detectISAMUsability and useISAMParent makes importDataIntoTable force
        ' useISAM to False, so text files loaded through here always go through
        ' convertTextFileToDataSet. Any non-zero result counts as failure.
        If (importDataIntoTable(dr, tableName, params, False, False)) Then
            Return -1

        End If
        Return 0
    End Function

    'open access and create empty table
    Private Shared Function openAccessDBConnection(ByVal dbLocation As Object) As Integer
        Dim connString As String

        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            logError(ex.ToString())
            Return -1
        End Try

        connString = getConnectionString(dbLocation, "Access", Nothing, "", "", "")
        myConnection.ConnectionString = connString
        Try
            myConnection.Open()
        Catch ex As Exception
            ' A password failure is detected only from the exception text. The AskForPassword
            ' handler is expected to set passwordFromUser. When it stays empty, the failure is
            ' logged and -1 returned.
            If InStr(ex.ToString().ToLower, "valid password", CompareMethod.Text) Then
                If raiseEvents = True Then
                    RaiseEvent AskForPassword()
                End If
                If passwordFromUser <> "" Then
                    'change the connectionstring to reflect new password (if any was typed in)
                    connString = getConnectionString(dbLocation, "acceswithgrouppermissions", Nothing, passwordFromUser, "", "")
                    myConnection.ConnectionString = connString

                    Try
                        myConnection.Open()
                    Catch exinner As Exception
                        logError(exinner.ToString())
                        Return -1
                    End Try
                Else
                    logError(ex.ToString)
                    Return -1
                End If
            Else
                logError(ex.ToString)
                Return -1
            End If
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' With ISAM the delimiter is always ",". Without ISAM, the column types and the precision are
    ''' not used.
    ''' </summary>
    Public Shared Function createTextFileFromDataset(ByVal useISAM As Boolean, ByVal filepath As String, ByVal datasetTableName As String, Optional ByVal delim As Char = ",", Optional ByVal overwriteFileIfExists As Boolean = True, Optional ByVal colNamesToInsert As String() = Nothing, Optional ByVal colTypesToInsert As String() = Nothing, Optional ByVal numberOfPrecisionDigits As Integer = 5) As Integer
        If useISAM = True Then
            Return createTextFileFromDataSetUsingISAM(filepath, datasetTableName, overwriteFileIfExists, colNamesToInsert, colTypesToInsert, numberOfPrecisionDigits)
        Else
            Return createTextFileFromDatasetWithoutISAM(filepath, datasetTableName, delim, overwriteFileIfExists, colNamesToInsert)
        End If
    End Function

    'need to create schema file first....dbTypeEnums map with their ISAM driver integers; need to convert schema file data into an ini file which is readable!!!
    Public Shared Function createTextFileFromDataSetUsingISAM(ByVal filepath As String, ByVal datasetTableName As String, Optional ByVal overwriteFileIfExists As Boolean = True, Optional ByVal colNamesToInsert As String() = Nothing, Optional ByVal colTypesToInsert As String() = Nothing, Optional ByVal numberOfPrecisionDigits As Integer = 5) As Integer
        Dim connectstring As String
        Dim insertCmd As String
        Dim i As Integer
        Dim dt2 As DataTable
        Dim dt3 As DataTable
        Dim fs As FileStream
        Dim sw As StreamWriter 'To Write a file
        Dim params() As String
        Dim params2() As Object

        Dim descriptors() As String

        'try to open db connection
        Try
            myCommand = New OleDb.OleDbCommand
            myConnection = New OleDb.OleDbConnection
            myDataAdapter = New OleDb.OleDbDataAdapter
        Catch ex As Exception
            logError(ex.ToString())
            Return -1
        End Try

        ' The table must already exist in masterDataset, and masterDataset must be set.
        If Not masterDataset.Tables.IndexOf(datasetTableName) <> -1 Then
            Return -1
        End If

        '2. make sure the file does not exist yet
        If File.Exists(filepath) Then
            If (overwriteFileIfExists) Then
                Try
                    File.Delete(filepath)
                Catch ex As Exception
                    logError("Cannot overwrite file " & filepath)
                    Return -1
                End Try
            Else
                logError("File already exists")
                Return -1
            End If
        End If

        dt2 = masterDataset.Tables(datasetTableName)
        connectstring = getConnectionString(filepath, "textfile", Nothing, "", "", "")

        ' insertCmd starts as Nothing and is appended to, which acts as an empty string. The
        ' target table is the file name, because the text driver treats each file as a table. The
        ' SQL lists every column of the dataset table, while the parameters come from
        ' colNamesToInsert, so the two must name the same columns in the same order.
        getInsertSQLCommand(datasetTableName, insertCmd, extractFileName(filepath, False, 0))

        myConnection.ConnectionString = connectstring

        'add cols to insert to params
        If colNamesToInsert Is Nothing Then
            colNamesToInsert = getColumnNamesOfDataTable(dt2)
        End If
        If colTypesToInsert Is Nothing Then
            colTypesToInsert = getColumnTypesOfDataTable(dt2)
        End If
        If (colTypesToInsert Is Nothing) Or (colNamesToInsert Is Nothing) Then
            Return -1
        End If

        ' The names and types are parallel arrays and must have the same length.
        If colTypesToInsert.Length <> colNamesToInsert.Length Then
            Return -1
        End If
        'insert cols
        Dim headerLine As String
        headerLine = ""

        Try
            With myCommand
                .Connection = myConnection
                .CommandText = insertCmd
                .CommandType = CommandType.Text
                Dim colType As String
                Dim tmpParamName As String
                For i = 0 To colNamesToInsert.Length - 1
                    tmpParamName = "@" & colNamesToInsert(i)
                    colType = colTypesToInsert(i).ToLower
                    ' "string" maps to VarChar(200), "boolean" to Boolean, "integer" to Integer,
                    ' and anything else to Double. Each parameter's source column is the column
                    ' name, so the adapter takes its values from each row.
                    If colType = "string" Then
                        myCommand.Parameters.Add(tmpParamName, OleDb.OleDbType.VarChar, 200, colNamesToInsert(i))
                    Else
                        If colType = "boolean" Then
                            myCommand.Parameters.Add(tmpParamName, OleDb.OleDbType.Boolean, 1, colNamesToInsert(i))
                        Else
                            If colType = "integer" Then
                                myCommand.Parameters.Add(tmpParamName, OleDb.OleDbType.Integer, 5, colNamesToInsert(i))
                            Else
                                myCommand.Parameters.Add(tmpParamName, OleDb.OleDbType.Double, 5, colNamesToInsert(i))
                            End If
                        End If
                    End If
                    headerLine &= colNamesToInsert(i) & ","
                Next
                ' This drops the trailing comma, so "A,B," becomes "A,B". With no columns the
                ' length goes negative and Left throws. The Catch then returns -1.
                headerLine = Left(headerLine, headerLine.Length - 1)

                myDataAdapter.InsertCommand = myCommand
            End With

        Catch ex As Exception
            logError(ex.ToString())
            Return -1
        End Try

        'write the command string to the first line of the file

        'Create a file to write to.
        fs = New FileStream(filepath, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite)
        ' Create a writer and open the file
        sw = New StreamWriter(fs)

        ' The file's first line is the comma-joined column names, which is the header row the text
        ' driver reads.
        sw.WriteLine(headerLine)

        ' Close the StreamWriter
        sw.Close()
        ' Closes the file
        fs.Close()

        'create schema file 
        'get a list of the col objects datatypes
        descriptors = convertArrayOfNSDataTypeToOleDB(colTypesToInsert)


        Dim writeschema As Integer
        ' The schema file is written with "," to match that header line. Its non-zero code is
        ' returned as is.
        writeschema = writeSchemaFile(filepath, True, ",", colNamesToInsert, descriptors, numberOfPrecisionDigits)
        If writeschema <> 0 Then
            Return writeschema
        End If

        '3. update/insert data into the ISAM through the dataadapter
        ' Update inserts only rows whose RowState is Added, so it is given a copy holding every row
        ' as Added.
        dt3 = dt2.Clone
        For i = 0 To dt2.Rows.Count - 1
            dt3.Rows.Add(dt2.Rows(i).ItemArray)
        Next
        Try
            myDataAdapter.Update(dt3)
        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try

        Try
            myCommand.Dispose()
            myConnection.Dispose()
            myDataAdapter.Dispose()

        Catch ex As Exception
            logError(ex.ToString())
            Return -1
        End Try


        ' params holds column names of the project info table, and params2 holds the matching
        ' values at the same index.
        params = New String() {"DatasetName", "DBLocation", "numColumns", "numRows", "delimiter1", "precision", "columnNamesArePresent", "numRowsToSkip", "saved"}
        params2 = New Object() {datasetTableName, filepath, colNamesToInsert.Length, dt2.Rows.Count, ",", numberOfPrecisionDigits, True, 0, True}

        'update the projectinfo table
        If updateProjectInfoTable(params2, params, False) Then
            Return -1
        End If
        Return 0
    End Function

    Public Shared Function createTextFileFromDatasetWithoutISAM(ByVal filepath As String, ByVal datasetTableName As String, Optional ByVal delim As Char = ",", Optional ByVal overwriteFileIfExists As Boolean = True, Optional ByVal colNamesToSkip As String() = Nothing) As Integer
        'check to be sure that the dataset.table exists
        Dim rowCounter As Integer
        Dim colCounter As Integer
        Dim tmpStr As String
        Dim colHeadersStr As String

        If Not masterDataset.Tables.IndexOf(datasetTableName) <> -1 Then
            logError("Cannot find " & datasetTableName)
            Return -1
        End If
        Dim dt As DataTable
        Dim tmprow As Object

        Dim fs As FileStream
        Dim sw As StreamWriter 'To Write a file

        'the text/logic...
        '1. find the data set to update into file format
        '2. make sure the file does not exist yet.  if not then create it
        '3. create the schema file
        '2. walk the dataset and save

        '2. make sure the file does not exist yet
        If File.Exists(filepath) Then
            If (overwriteFileIfExists) Then
                Try
                    File.Delete(filepath)
                Catch ex As Exception
                    logError("Cannot overwrite file " & filepath)
                    Return -1
                End Try
            Else
                logError("File already exists")
                Return -1
            End If
        End If

        ' A copy is taken, so removing skipped columns leaves masterDataset unchanged.
        dt = masterDataset.Tables(datasetTableName).Copy

        'delete all cols that should be skipped
        Dim dc As DataColumn
        If Not colNamesToSkip Is Nothing Then

            For rowCounter = 0 To colNamesToSkip.Length - 1
                If dt.Columns.IndexOf(colNamesToSkip(rowCounter)) <> -1 Then
                    dc = dt.Columns(colNamesToSkip(rowCounter))
                    dt.Columns.Remove(dc)
                End If
            Next
        End If


        'grab the column info and create a header line
        colHeadersStr = ""
        For rowCounter = 0 To dt.Columns.Count - 1
            colHeadersStr &= dt.Columns(rowCounter).ColumnName & delim
        Next
        ' This drops the trailing delimiter. The table needs at least one column, or Left receives
        ' a negative length.
        colHeadersStr = Left(colHeadersStr, colHeadersStr.Length - 1)

        tmpStr = ""

        'Create a file to write to.
        fs = New FileStream(filepath, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite)

        ' Create a writer and open the file
        sw = New StreamWriter(fs)

        sw.WriteLine(colHeadersStr)
        ' Every row but the last is written here. When the loop ends, rowCounter equals Count - 1,
        ' which is the last row written below. For example, with 3 rows the loop writes rows 0 and
        ' 1 and exits with rowCounter = 2. With 1 row the body is skipped and rowCounter stays 0.
        For rowCounter = 0 To dt.Rows.Count - 2
            tmprow = dt.Rows(rowCounter).ItemArray
            'create one long string that can be written to the file in 1 step.
            For colCounter = 0 To dt.Columns.Count - 1
                ' Fields are written with ToString and no quoting, so a reader splits them on
                ' delim alone.
                tmpStr &= tmprow(colCounter).ToString & delim
            Next
            sw.WriteLine(Left(tmpStr, tmpStr.Length - 1))
            tmpStr = ""
        Next
        If dt.Rows.Count > 0 Then
            tmprow = dt.Rows(rowCounter).ItemArray
            For colCounter = 0 To dt.Columns.Count - 1
                tmpStr &= tmprow(colCounter).ToString & delim
            Next
            sw.WriteLine(Left(tmpStr, tmpStr.Length - 1))
        End If

        ' Close the StreamWriter
        sw.Close()
        ' Closes the file
        fs.Close()

        Dim params() As String
        Dim params2() As Object

        params = New String() {"DatasetName", "DBLocation", "numColumns", "numRows", "delimiter1", "columnNamesArePresent", "numRowsToSkip", "saved"}
        ' numRows counts data rows only; the header line is not included, and no line is skipped.
        params2 = New Object() {datasetTableName, filepath, dt.Columns.Count, dt.Rows.Count, delim, True, 0, True}

        'update the projectinfo table
        If updateProjectInfoTable(params2, params, False) Then
            Return -1
        End If
        Return 0

    End Function


    Public Shared Function saveProject(ByVal filepath As String) As Integer

        ' Only the presence of an extension is checked, not which one.
        If Not Path.HasExtension(filepath) Then
            Return -1
        End If
        Dim dtProjInfo As DataTable
        Dim dtColDef As DataTable
        Dim dstemp As DataSet

        dtProjInfo = masterDataset.Tables("NSDataSetsInfo")
        dtColDef = masterDataset.Tables("NSDatasetsColdef")

        ' A DataTable can belong to only one DataSet at a time, so both tables are detached,
        ' written, then added back at the end of masterDataset.Tables. If WriteXml fails, the
        ' error is logged, both tables are still added back, and -1 is returned.
        masterDataset.Tables.Remove(dtProjInfo)
        masterDataset.Tables.Remove(dtColDef)

        dstemp = New DataSet
        dstemp.Tables.Add(dtProjInfo)
        dstemp.Tables.Add(dtColDef)

        ' WriteSchema embeds the schema, so column types come back when the file is read with its
        ' schema.
        Try
            dstemp.WriteXml(filepath, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            logError(ex.ToString)
            saveProject = -1
        End Try
        dstemp.Tables.Remove(dtProjInfo)
        dstemp.Tables.Remove(dtColDef)

        masterDataset.Tables.Add(dtProjInfo)
        masterDataset.Tables.Add(dtColDef)
        Return saveProject
    End Function

#End Region

#Region "DataSaving"

    'this function will generate and return the insert statement.
    'Note that the caller has to add the parameters that the sqlstring is referencing through the class' myDataAdapter and myConnection fields.
    Private Shared Function getInsertSQLCommand(ByVal tableName As String, ByRef sqlcommand As String, Optional ByVal insertTableName As String = "") As Integer

        ' sqlcommand is ByRef and appended to, so the caller must pass it empty. For example,
        ' columns A and B into "x.csv" give "INSERT INTO [x.csv] (A, B) VALUES (@A, @B)". When the
        ' table is missing, the start of the statement has already been appended before -1 is
        ' returned.
        If insertTableName <> "" Then
            sqlcommand &= "INSERT INTO [" & insertTableName & "] ("
        Else
            sqlcommand &= "INSERT INTO [" & tableName & "] ("
        End If
        Dim valuesClause As String
        Dim j As Integer

        valuesClause = " VALUES ("
        Try
            For j = 0 To masterDataset.Tables(tableName).Columns.Count - 1
                sqlcommand &= masterDataset.Tables(tableName).Columns(j).ColumnName
                valuesClause &= "@" & masterDataset.Tables(tableName).Columns(j).ColumnName

                If j <> (masterDataset.Tables(tableName).Columns.Count - 1) Then
                    sqlcommand &= ", "
                    valuesClause &= ", "
                End If
            Next

            sqlcommand &= ")"

            valuesClause &= ")"

            sqlcommand &= valuesClause
        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try

        Return 0
    End Function

    'this function will generate and return the update statement.
    'Note that the caller has to add the parameters that the sqlstring is referencing through the class' myDataAdapter and myConnection fields.
    Private Shared Function getUpdateSQLCommand(ByVal tableName As String, ByRef sqlcommand As String, Optional ByVal colNamesToUpdate As String() = Nothing) As Integer
        Dim i As Integer
        Dim dt As DataTable

        ' The table name is not bracketed here, unlike the column names. For example, table T with
        ' columns A and B gives "UPDATE T SET [A] = @A, [B] = @B WHERE T_nspkey = @T_nspkey".
        sqlcommand &= "UPDATE " & tableName & " SET "

        dt = masterDataset.Tables(tableName)

        Try
            ' With no list, every column is set, including the T_nspkey column used in the WHERE.
            If colNamesToUpdate Is Nothing Then
                'add ALL cols to the update statement 
                For i = 0 To dt.Columns.Count - 1
                    sqlcommand &= "[" & dt.Columns(i).ColumnName & "] = @" & dt.Columns(i).ColumnName
                    If (i <> dt.Columns.Count - 1) Then
                        sqlcommand &= ", "
                    End If
                Next
            Else
                'add only those cols that are listed in the col list array
                For i = 0 To colNamesToUpdate.GetLength(0) - 1
                    sqlcommand &= "[" & colNamesToUpdate(i) & "] = @" & colNamesToUpdate(i)
                    If (i <> colNamesToUpdate.GetLength(0) - 1) Then
                        sqlcommand &= ", "
                    End If
                Next
            End If

            ' Rows are matched on a key column named after the table with the suffix "_nspkey".
            sqlcommand &= " WHERE " & tableName & "_nspkey = @" & tableName & _
                          "_nspkey"

        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try

        Return 0

    End Function

#End Region




End Class
