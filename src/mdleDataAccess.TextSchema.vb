Imports System.Data
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Partial Public Class mdleDataAccess
    Public Shared masterDataArray As Object(,)

#Region "Auto detect delimiters"
    Public Shared Function detectDelimiters(ByRef rows() As String, _
                                         ByRef delims() As Char, _
                                         ByRef numrowstoskip As Integer, _
                                         ByRef firstRowHasFieldNames As Boolean) As Integer
        'If numrowstoskip > 0 then the first few rows of the file(because of inconsistent delimiters)  must be skipped
        'Step 1: Generate the delimiter sets
        Dim delimitersArr() As Char = New Char() {",", ControlChars.Tab, " ", ";"}
        Dim delimitersSet() As Object
        Dim i, setCount, j, chosenSetIndex As Integer
        Dim foundDelims, rowIsAllNumeric As Boolean
        Dim splitArr() As String
        Dim setChars() As Char
        Dim ds As DataSet
        Dim dtresults As DataTable

        If rows Is Nothing Then
            mdleErrorHandling.logError("detectDelimiters received a NULL array as input. Autodetect delmiters failed.")
            Return -1
        End If

        ds = New DataSet
        dtresults = New DataTable("Results")
        ds.Tables.Add(dtresults)
        Dim n As Integer = 0
        ' The loop adds C(4,1)+C(4,2)+C(4,3)+C(4,4) = 4+6+4+1 = 15. The hand-written list below
        ' fills exactly those 15 slots, so changing delimitersArr means rewriting that list too.
        For i = 1 To delimitersArr.Length
            n = n + CInt(NCR(delimitersArr.Length, i))
        Next
        'n is the number of different arrangements of the delimiters
        ReDim delimitersSet(0 To n - 1)

        setCount = 0
        For i = 0 To delimitersArr.Length - 1
            delimitersSet(i) = New Object() {delimitersArr(i)}
            setCount = setCount + 1
        Next
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(1)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(2)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(1), delimitersArr(2)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(1), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(2), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(1), delimitersArr(2)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(1), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(2), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(1), delimitersArr(2), delimitersArr(3)}
        setCount = setCount + 1
        delimitersSet(setCount) = New Object() {delimitersArr(0), delimitersArr(1), delimitersArr(2), delimitersArr(3)}
        setCount = setCount + 1

        'Step 2: Split lines with each of these delimiters

        'Add each delimiter set's results as a column in the results table
        For i = 0 To delimitersSet.Length - 1
            dtresults.Columns.Add(CStr(i), Type.GetType("System.Int32"))
        Next

        Dim summaryofrowanalysis As String = ""

        'Scan each row and split them using one of the delimiters. Count the number of columns
        'resulting from each of the split functions
        For i = 0 To allRows.Length - 1
            dtresults.Rows.Add(dtresults.NewRow)
            'For each row perform split opertion on each element of delimiter set. The output of the split operations
            'is undoubtedly an array of columns. The count of items in this array is what'll eventually serve as our criterion.
            For j = 0 To delimitersSet.Length - 1
                ReDim setChars(0 To delimitersSet(j).Length - 1)
                System.Array.Copy(delimitersSet(j), setChars, delimitersSet(j).Length)

                dtresults.Rows(i)(j) = allRows(i).Split(setChars).Length
            Next
        Next

        'Summarize the result of analysis performed in above step
        Dim dtanalysis As DataTable
        dtanalysis = New DataTable("Analysis")
        ds.Tables.Add(dtanalysis)

        'Add the columns corresponding to every delimiter set results column
        For i = 0 To dtresults.Columns.Count - 1
            dtanalysis.Columns.Add(CStr(i), Type.GetType("System.Double"))
        Next

        Dim foundrownum As Integer
        Dim zeroStdevSets() As Integer
        foundDelims = False
        chosenSetIndex = -1
        numrowstoskip = 0
        Do
            'Add a column per delimiter set to the results table holding the standard deviation of its column counts
            For i = 0 To dtanalysis.Columns.Count - 1
                ' StDev over a whole column gives the same value in every row, so reading it from
                ' Rows(0) is enough. A value of 0 means every remaining line splits into the same
                ' number of fields with that set. These columns are removed again after reading so
                ' the next pass can add them under the same names.
                dtresults.Columns.Add(CStr(i) & "_stdev", System.Type.GetType("System.Double"), "StDev([" & CStr(i) & "])")
            Next
            dtanalysis.Rows.Add(dtanalysis.NewRow)

            'Retreive the stdev from the results table and put it in the analysis table
            'Also construct the summary to display to the user
            For i = 0 To dtanalysis.Columns.Count - 1
                dtanalysis.Rows(0)(i) = dtresults.Rows(0)(CStr(i) & "_stdev")
                summaryofrowanalysis = summaryofrowanalysis + (dtanalysis.Rows(0)(i) & ControlChars.Tab) 'Add to the summary string buffer
            Next

            'Remove the stdev column just added
            For i = 0 To dtanalysis.Columns.Count - 1
                dtresults.Columns.Remove(CStr(i) & "_stdev")
            Next

            'Find the column name of rows which had a standard deviation of 0
            ' A single remaining line has no standard deviation (DBNull) and matches no set.
            setCount = 0
            zeroStdevSets = New Integer() {}
            For i = 0 To dtanalysis.Columns.Count - 1
                If Not IsDBNull(dtanalysis.Rows(0)(i)) AndAlso dtanalysis.Rows(0)(i) = 0 Then
                    ReDim Preserve zeroStdevSets(0 To setCount)
                    zeroStdevSets(setCount) = i
                    setCount = setCount + 1
                End If
            Next

            'Loop through all the columns that showed a S.D of 0 and find the first one thats 
            'more than one - that's results in at least 2 items when split with a given set of delimiters
            foundrownum = 0
            ' Set order is the tie-break. The first zero-deviation set that splits into more than
            ' one field wins, so single delimiters beat pairs, and comma beats tab, space and
            ' semicolon.
            For i = 0 To zeroStdevSets.Length - 1
                If dtresults.Rows(0)(zeroStdevSets(i)) > 1 Then
                    chosenSetIndex = zeroStdevSets(i)
                    foundDelims = True
                    Exit For
                End If
            Next

            'If no set of delimiters yielded a usable stdev of 0, then delete the first row of the results table.
            'This handles a tab delimited file where we keep getting blank lines at the top.
            If chosenSetIndex = -1 Then
                ' Dropping the top row and counting it in numrowstoskip lets leading lines with a
                ' different field count be ignored. The analysis row is deleted too, so the next
                ' pass finds its row at index 0 again. When only one row is left the loop stops
                ' without a match and the function returns -1.
                If dtresults.Rows.Count > 1 Then
                    dtresults.Rows(0).Delete()
                    dtresults.AcceptChanges()
                    dtanalysis.Rows(0).Delete()
                    dtanalysis.AcceptChanges()
                    numrowstoskip = numrowstoskip + 1
                Else
                    foundDelims = True
                End If
            End If
        Loop While foundDelims = False

        If chosenSetIndex = -1 Then 'If no consistent delimiters are found
            mdleErrorHandling.logError("Data file is either inconsistently delimited or has no data")
            Return -1
        End If

        'Reverse map to find the delimiter (chars) for chosenSetIndex
        ReDim setChars(0 To delimitersSet(chosenSetIndex).Length - 1)
        System.Array.Copy(delimitersSet(chosenSetIndex), setChars, delimitersSet(chosenSetIndex).Length)

        'Now find the delimiter used to connect the row with the delimiters
        delims = setChars
        ' The chosen set is also kept in the shared delimiter field for later calls.
        delimiter = setChars

        'Use use the first non-empty line of the file that's delimited consistently to 
        'identify are its values are literals or actual field names
        splitArr = rows(numrowstoskip).Split(setChars)

        ' A field counts as a name only if it is neither numeric nor empty. If every field is
        ' numeric or blank, the row is data and firstRowHasFieldNames is set False. Otherwise the
        ' caller's value is left as passed in.
        rowIsAllNumeric = True
        For i = 0 To splitArr.Length - 1
            If Not IsNumeric(splitArr(i)) Then
                If StrComp(splitArr(i), "") Then
                    rowIsAllNumeric = False
                    Exit For
                End If
            End If
        Next
        If (rowIsAllNumeric = True) Then
            firstRowHasFieldNames = False
        End If
        Return 0
    End Function
    'A function to find the number of combinations possible with nc delimiters
    Public Shared Function Factorial(ByVal number As Long) As Long
        ' Long holds factorials only up to 20!, so larger inputs overflow.
        If number <= 1 Then
            Return 1
        Else
            Return number * Factorial(number - 1)
        End If
    End Function
    Public Shared Function NCR(ByVal N As Long, ByVal R As Long) As Long
        If N < 1 Or R < 1 Or N < R Then
            Return -1
        Else
            ' Example: NCR(4, 2) = 24 / (2 * 2) = 6. Invalid arguments give -1.
            Return CLng(Factorial(N) / (Factorial(R) * Factorial(N - R)))
        End If
    End Function
#End Region

    Public Shared Function getTextFileSchema( _
    ByVal fieldNamesExist As Boolean, _
    ByVal firstLine As String, _
    ByRef mydelimiter() As Char, _
    Optional ByVal numFields As Integer = -1, _
    Optional ByVal tableName As String = "", _
    Optional ByVal autoDetectDelimiters As Boolean = False) As Integer
        'Populates the array columnNames and columnTypes with the NS defined data types of the columns in a text file
        'Precondition: textfile module must've been used to read a text file and populate the dataset datasource variable
        'It reads the first row of columns and determines whether that consists of field names or data values
        '
        'Returns: 0 on success
        'negative number for failure

        Dim i As Integer
        Dim fieldNameArr() As String
        Dim fieldnamecount As Integer = 1

        If (tableName = "") Then
            tableName = chosenDatasourceName
        End If

        fieldNameArr = firstLine.Split(mydelimiter)
        num_of_columns = fieldNameArr.Length
        ' The shared columnNames field gets one slot per field of firstLine.
        ReDim mdleDataAccess.columnNames(0 To fieldNameArr.GetLength(0) - 1)

        If (fieldNamesExist = True) Then
            ' The expected field count is checked only when the first row holds names.
            If numFields <> -1 Then
                If numFields <> (UBound(fieldNameArr) - LBound(fieldNameArr) + 1) Then
                    mdleErrorHandling.logError("Number of Fields extracted and number of fields passed dont match")
                    Return -1
                End If
            End If

            For i = LBound(fieldNameArr) To UBound(fieldNameArr)
                Try
                    masterDataset.Tables(tableName).Columns.Add(fieldNameArr(i))
                    mdleDataAccess.columnNames(i) = fieldNameArr(i)
                Catch ex As Exception
                    ' Only an exception with exactly this message is treated as a duplicate name,
                    ' and any other message takes the failure path. A duplicate is prefixed with
                    ' its 1-based position, so a second "x" in the third field becomes "Col3_x".
                    If ex.Message = "A column named '" & fieldNameArr(i) & "' already belongs to this DataTable." Then
                        Try
                            masterDataset.Tables(tableName).Columns.Add("Col" & CStr(i + 1) & "_" & fieldNameArr(i))
                            mdleDataAccess.columnNames(i) = "Col" & CStr(i + 1) & "_" & fieldNameArr(i)
                        Catch ex2 As Exception
                            mdleErrorHandling.logError(ex.ToString)
                            ' On failure the shared names shrink to one slot, but columns already
                            ' added to the table stay there.
                            ReDim mdleDataAccess.columnNames(0 To 0)
                            Return -1
                        End Try
                    Else
                        mdleErrorHandling.logError(ex.ToString)
                        ReDim mdleDataAccess.columnNames(0 To 0)
                        Return -1
                    End If
                End Try
            Next
        Else
            'The first row holds values, so name the columns Col1, Col2, ... Coli
            fieldnamecount = 1
            For i = LBound(fieldNameArr) To UBound(fieldNameArr)
                masterDataset.Tables(tableName).Columns.Add("Col" & CStr(fieldnamecount))
                mdleDataAccess.columnNames(i) = ("Col" & CStr(fieldnamecount))
                fieldnamecount += 1
            Next

        End If
        Return 0
    End Function
    Public Shared Function findDataTypeOfColumn(ByVal datarow As String, ByVal delimiter() As Char) As Integer
        'Reads a row and analyzes every column to find the data type of the column. (In case we're reading from a text file)
        Dim i As Integer
        Dim d As Single
        Dim fieldValues() As String
        fieldValues = datarow.Split(delimiter)
        ' num_of_columns must already be set by getTextFileSchema. A row with a different field
        ' count is rejected before any type array is touched.
        If fieldValues.Length <> mdleDataAccess.num_of_columns Then
            mdleErrorHandling.logError("Data file may be inconsistently delimited. Cannot open file")
            Return -1
        End If

        If num_of_columns = -1 Then
            Return -1
        End If

        ReDim columnTypes(0 To num_of_columns - 1)
        ReDim columnTypesforISAM(0 To num_of_columns - 1)

        ' Types are judged from this one row only. A field CSng accepts becomes a numeric Input
        ' column; anything else, including an empty field, becomes InputSymbolic/Text. On success
        ' the function falls through and returns the default 0.
        For i = 0 To num_of_columns - 1
            Try
                d = CSng(fieldValues(i))
                columnTypes(i) = NSCOLTYPES.Input
                columnTypesforISAM(i) = "Double"
            Catch ex As Exception
                columnTypes(i) = NSCOLTYPES.InputSymbolic
                columnTypesforISAM(i) = "Text"
            End Try
        Next


    End Function
    Public Shared Function getVBType(ByVal myType As String) As Type
        ' Matching is case-insensitive. Any name not listed maps to String.
        Select Case (myType.ToLower)
            Case "input", "desired", "numeric"
                Return (Type.GetType("System.Double"))
            Case "inputsymbolic", "desiredsymbolic", "symbolic", "input(symbolic)", "desired(symbolic"
                Return (Type.GetType("System.String"))
            Case Else
                Return (Type.GetType("System.String"))
        End Select
    End Function
    Private Shared Function writeSchemaFile(ByVal fileLoc As String, ByVal fieldNamesExist As Boolean, ByVal delim As Char, Optional ByVal fieldNames As String() = Nothing, Optional ByVal fieldTypes As String() = Nothing, Optional ByVal numberOfDigits As Integer = 5) As Integer
        Dim schemaLoc As String
        Dim delimLine As String
        Dim i As Integer
        Dim readStream As FileStream
        Dim fstreamReader As StreamReader
        Dim fIsOpenAlready As Boolean
        Dim readString As String

        schemaLoc = extractFilePath(fileLoc, False) & "\" & "schema.ini"
        'Check if it is a new file or if it existed before

        fIsOpenAlready = False
        readString = ""
        ' schema.ini sits beside the data file. Its old contents are read first because
        ' FileMode.Create truncates the file; the new section is written at the top and the old
        ' text is appended below it.
        If IO.File.Exists(schemaLoc) Then
            'If file exists, then read the entire schema and copy it.
            readStream = New FileStream(schemaLoc, FileMode.Open, FileAccess.Read, FileShare.None)
            fstreamReader = New StreamReader(readStream)
            readString = fstreamReader.ReadToEnd
            readStream.Close()
            fstreamReader.Close()
        End If

        Dim fstream As FileStream
        Dim fstreamWriter As StreamWriter
        'Write the first line ( Table name). Delimited, whether column names are there and the data types for the table
        Try
            'Open the file
            fstream = New FileStream(schemaLoc, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            fIsOpenAlready = True
            'Create a writer
            fstreamWriter = New StreamWriter(fstream)

        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try
        Dim sectionHeader As New StringBuilder()
        sectionHeader.Append("[")
        sectionHeader.Append(extractFileName(fileLoc, False, 0))
        sectionHeader.Append("]")
        'Now Write the ColNameHeader Line
        fstreamWriter.WriteLine(sectionHeader)
        If fieldNamesExist = True Then
            fstreamWriter.WriteLine("ColNameHeader=True") 'If first column consists of field names
        Else
            fstreamWriter.WriteLine("ColNameHeader=False") 'First column is just the first record
        End If

        'Write the file type line and the delimiter line.
        Select Case delim
            Case Chr(44)
                delimLine = "Format=CSVDelimited"
            Case ControlChars.Tab 'Tab delimited
                delimLine = "Format=TabDelimited"
            Case Else
                delimLine = "Format=Delimited(" & delim & ")"
        End Select
        fstreamWriter.WriteLine(delimLine)
        'Write the line specifying the Number of digits behind the decimal
        fstreamWriter.WriteLine("CharacterSet=ANSI")
        fstreamWriter.WriteLine("NumberDigits=" & CStr(numberOfDigits))

        'Finally, specifying each field using a line
        'Format is as follows....
        'Col<n>=<FieldName> <DataType>

        If fieldNames IsNot Nothing Then
            If fieldTypes IsNot Nothing Then
                If fieldNames.Length = fieldTypes.Length Then
                    For i = 0 To fieldNames.Length - 1
                        fstreamWriter.WriteLine("Col" & CStr(i + 1) & "=" & fieldNames(i) & " " & fieldTypes(i))
                    Next
                End If
            End If
        End If

        'Close this writing operation

        If (Not fIsOpenAlready) Then
            fstreamWriter.Flush()
        End If

        ' Writing a newline with WriteLine leaves a blank line between the new section and the old
        ' content.
        fstreamWriter.WriteLine(ControlChars.NewLine)
        fstreamWriter.Write(readString)
        fstreamWriter.Close()
        If (fIsOpenAlready) Then
            fstream.Close()
        End If
        Return 0

    End Function
    Public Shared Function setDataColumnTypes(Optional ByVal tableName As String = "", Optional ByVal setAllColsToSymbolic As Boolean = False) As Integer
        Dim i As Integer

        If (tableName = "") Then
            tableName = chosenDatasourceName
        End If

        Try
            ' This path skips the check that columnTypes matches num_of_columns.
            If setAllColsToSymbolic Then
                For i = 0 To num_of_columns - 1
                    masterDataset.Tables(tableName).Columns(i).DataType = System.Type.GetType("System.String")
                Next
                Return 0
            End If

            If columnTypes.Length <> num_of_columns Then
                Return -1
            End If

            ' Desired columns are numeric like Input, and every other type becomes String.
            ' DataType cannot be changed once the table holds rows, so this must run before data
            ' is loaded; that exception is caught and gives -1. On success the function falls
            ' through and returns the default 0.
            For i = 0 To num_of_columns - 1
                If (columnTypes(i) = NSCOLTYPES.Input) Or (columnTypes(i) = NSCOLTYPES.Desired) Then
                    masterDataset.Tables(tableName).Columns(i).DataType = System.Type.GetType("System.Double")
                Else
                    masterDataset.Tables(tableName).Columns(i).DataType = System.Type.GetType("System.String")
                End If
            Next
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

    End Function
    Public Shared Function clearDataTable(Optional ByVal tableName As String = "") As Integer
        If (tableName = "") Then
            tableName = chosenDatasourceName
        End If

        If masterDataset.Tables.IndexOf(tableName) = -1 Then
            mdleErrorHandling.logError("Cannot find " & tableName & " in dataset collection")
            Return -1
        End If

        Try
            ' The table is cleared and then removed from the dataset, so later lookups by this
            ' name fail until it is created again.
            masterDataset.Tables(tableName).Clear()
            masterDataset.Tables.Remove(tableName)
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        Return 0
    End Function
    Public Overloads Shared Function findDataTable(ByVal tableName As String) As Integer
        ' Returns the position of the first table whose name equals tableName, or -1.
        Dim i As Integer

        For i = 0 To masterDataset.Tables.Count - 1
            If tableName = masterDataset.Tables(i).TableName Then
                Return i
            End If
        Next
        findDataTable = -1
    End Function
    Public Shared Function getMasterDataArray() As Integer
        'Populates and returns the master array using the dataset collection
        'The mster array data is array of arrays: Each column is an array of data samples 
        '                                         in that column.
        Dim rows, cols, i, j, CurRow As Integer

        Try
            rows = masterDataset.Tables(chosenDatasourceName).Rows.Count()
            cols = masterDataset.Tables(chosenDatasourceName).Columns.Count()
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        ' Bounds are inclusive, so the array gets one extra row and column that stay Nothing. For
        ' example, 10 rows by 3 columns gives an 11 by 4 array, indexed (row, column).
        ReDim masterDataArray(0 To rows, 0 To cols)

        ' Any cell CSng rejects, such as DBNull or text, returns -1 with the array partly filled
        ' and dbArrayIsFull left unchanged.
        Try
            For CurRow = 0 To rows - 1
                For j = 0 To cols - 1
                    masterDataArray(CurRow, j) = CSng(masterDataset.Tables(chosenDatasourceName).Rows(CurRow).Item(j))
                Next j
            Next CurRow
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try

        dbArrayIsFull = True
        Return 0
    End Function
    ''' <summary>
    ''' Returns either an Object array or Nothing, so callers must check the type before
    ''' indexing.
    ''' </summary>
    Public Overloads Shared Function getColumnData(ByVal columnIndex As Integer, _
                Optional ByVal tableName As String = "", _
                Optional ByVal colType As NSCOLTYPES = NSCOLTYPES.Input) As Object
        'Returns the data column defined by columnindex from masterDatabase
        'Returns Nothing if data not found
        '

        Dim i As Integer
        Dim tableRef As DataTable
        Dim numOfRows, numOfColumns As Integer
        Dim columnData() As Object

        If (tableName = "") Then
            tableRef = masterDataset.Tables(chosenDatasourceName)
        Else
            If masterDataset.Tables.IndexOf(tableName) = -1 Then
                Return Nothing
            Else
                tableRef = masterDataset.Tables(tableName)
            End If
        End If

        numOfRows = tableRef.Rows.Count
        numOfColumns = tableRef.Columns.Count

        If (columnIndex < 0) Or (columnIndex > numOfColumns - 1) Then
            Return Nothing
        End If

        ReDim columnData(0 To numOfRows - 1)

        Try
            If (Not colType = NSCOLTYPES.InputSymbolic) And (Not colType = NSCOLTYPES.DesiredSymbolic) Then
                For i = 0 To numOfRows - 1
                    Try
                        columnData(i) = CSng(tableRef.Rows(i).Item(columnIndex))
                    Catch ex As Exception
                        ' A DBNull cell is skipped and its entry stays Nothing. Any other
                        ' conversion error aborts with Nothing.
                        If InStr(ex.ToString(), "DBNull", CompareMethod.Text) = 0 Then
                            mdleErrorHandling.logError(ex.ToString)
                            Return Nothing
                        End If
                        'we'll assume the row gets deleted
                    End Try
                Next i
            Else
                For i = 0 To numOfRows - 1
                    ' CStr of a DBNull cell throws, and the outer handler turns that into Nothing.
                    columnData(i) = CStr(tableRef.Rows(i).Item(columnIndex))
                Next i

            End If
        Catch ex As Exception
            mdleErrorHandling.logError(ex.ToString)
            Return Nothing
        End Try

        Return columnData
    End Function
    Public Overloads Shared Function getColumnDataNumeric(ByVal columnIndex As Integer, ByRef myColumnData() As Double, Optional ByVal tableName As String = "") As Integer
        'Returns the data column defined by columnindex from masterDatabase
        'Returns -1 if data not found
        '

        Dim i As Integer
        Dim tableRef As DataTable
        Dim numOfRows, numOfColumns As Integer

        If (tableName = "") Then
            tableRef = masterDataset.Tables(chosenDatasourceName)
        Else
            If masterDataset.Tables.IndexOf(tableName) = -1 Then
                Return -1
            Else
                tableRef = masterDataset.Tables(tableName)
            End If
        End If

        numOfRows = tableRef.Rows.Count
        numOfColumns = tableRef.Columns.Count

        If (columnIndex < 0) Or (columnIndex > numOfColumns - 1) Then
            Return (-1)
        End If

        ReDim myColumnData(0 To numOfRows - 1)

        For i = 0 To numOfRows - 1
            Try
                ' Values go through CSng before widening to Double, so only single precision
                ' survives: 0.1 is stored as about 0.100000001490116. A DBNull cell leaves 0.0,
                ' which cannot be told apart from a real zero.
                myColumnData(i) = CSng(tableRef.Rows(i).Item(columnIndex))
            Catch ex As Exception
                If InStr(ex.ToString(), "DBNull", CompareMethod.Text) = 0 Then
                    mdleErrorHandling.logError(ex.ToString)
                    Return (-1)
                End If

            End Try
        Next i


        Return 0
    End Function


End Class
