' Derives new columns or tables from tables held in the shared masterDataset: a moving-average
' column, a row-shuffled copy, an every-Nth-row sample, symbol-translated indicator columns, and
' blank cells filled in place, while createDataset hands partition requests to other routines.
' Most routines resolve an empty table name to chosenDatasourceName and validate their inputs
' before changing anything. When raiseEvents is set they raise StartProcessing, Status and
' Finished, and they poll abortProcessing inside the row loop. On success they record metadata
' through updateProjectInfoTable; routines that create columns or tables then register them in
' NSDatasetsColDef through addRecordsToColDefTable and return its result. Failures are logged
' through mdleErrorHandling and return -1, and a Cleanup label reached only by GoTo undoes partial
' work.
Imports System.Collections.Generic
Imports System.IO
Imports System.Data.Common
Imports System.Data
Imports System.Data.OleDb

Partial Public Class mdleDataAccess


''' <summary>
''' Appends a Double column named after the source column plus "_MA" and fills it from
''' getAverageOfWindow. For example, with windowSize 3 and 10 rows, rows 0 and 1 get 0 and rows 2 to
''' 9 get the value returned for their position.
''' </summary>
Public Shared Function addMovingAverageColumn(ByVal columnIndex As Int32, ByVal windowSize As Int32, Optional ByVal datasetName As String = "") As Integer
    If datasetName = "" Then datasetName = chosenDatasourceName
    Dim NSDataset As DataTable = masterDataset.Tables(datasetName)
    Dim colData As Object() = getColumnData(columnIndex, datasetName, _
     mdleDataAccess.NSCOLTYPES.Input)
    ' getColumnData signals failure with a non-array, and returning here leaves the table
    ' unchanged because no column has been added yet.
    If Not IsArray(colData) Then Return -1
    Dim numRows As Int32 = masterDataset.Tables(datasetName).Rows.Count
    Dim colType As Type
    colType = Type.GetType("System.Double")
    Dim MAcolName As String = NSDataset.Columns(columnIndex).ColumnName + "_MA"
    ' The column is created under whatever name checkColumnnamesForRepetition returns for this
    ' table, and that name is used for every later write and for registration.
    MAcolName = mdleDataAccess.checkColumnnamesForRepetition(MAcolName, datasetName)
    Dim MAColumn As DataColumn = New DataColumn(MAcolName, colType)
    Try
        ' Adding can throw, for example on a name clash, and the table is left as it was.
        NSDataset.Columns.Add(MAColumn)
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        Return -1
    End Try
    Dim i As Int32
    Dim x As Double
    If raiseEvents Then RaiseEvent StartProcessing()
    Try
        ' With windowSize 1 or less this loop does not run. If windowSize is larger than the row
        ' count, Rows(i) throws, and the Catch sends control to Cleanup, which removes the new
        ' column.
        For i = 0 To windowSize - 2
            'store zero as moving average since the window size has not been reached
            NSDataset.Rows(i).Item(MAcolName) = 0
        Next
        For i = windowSize - 1 To numRows - 1
            ' getAverageOfWindow reports failure by returning True and passes the average back
            ' through x by reference.
            If getAverageOfWindow(colData, i, windowSize, x) Then
                Return -1
            End If
            NSDataset.Rows(i).Item(MAcolName) = x
            If raiseEvents Then
                ' Status is raised every 100th row with the share done. For example, i = 199 of
                ' 400 rows gives 50.
                If i Mod 100 = 0 Then RaiseEvent Status((i + 1) / numRows * 100, "")
                If abortProcessing Then
                    RaiseEvent Finished()
                    mdleErrorHandling.logError("Processing aborted on user request.")
                    GoTo Cleanup
                End If
            End If
        Next
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        progressMessage = "Error: Cannot add moving average column"
        If raiseEvents Then RaiseEvent Finished()
        GoTo Cleanup
    End Try
    ' Committing here means a later RejectChanges on this table keeps the new values.
    NSDataset.AcceptChanges()
    If raiseEvents Then RaiseEvent Finished()
    Dim metaDataKey() As String = {"DatasetName", "DBLocation", "numColumns", _
     "saved"}
    Dim metaDataValue() As Object = {datasetName, "", masterDataset.Tables(datasetName).Columns.Count, _
     False}
    ' Keys and values pair up by position, so numColumns already counts the added column.
    updateProjectInfoTable(metaDataValue, metaDataKey, False)

    'add the name of the added column to the set of column names
    ReDim Preserve columnNames(masterDataset.Tables(datasetName).Columns.Count() - 1)
    columnNames(masterDataset.Tables(datasetName).Columns.Count() - 1) = MAcolName

    num_of_columns = masterDataset.Tables(datasetName).Columns.Count

    ' Only the new column is registered, and the function returns what addRecordsToColDefTable
    ' returns.
    Return addRecordsToColDefTable(NSDataset, Nothing, True, New String() {MAcolName})

    'clean up if error occurs
Cleanup:
    ' Reached by GoTo on abort or error; removing the column restores the table's original shape.
    NSDataset.Columns.Remove(MAColumn)
    MAColumn.Dispose()
    mdleErrorHandling.logError("Processing aborted on user request")
    Return -1
End Function
 

''' <summary>
''' Builds a shuffled copy of a table: each row of a private copy gets a random key, a view sorts by
''' that key, and rows are copied in view order into a new table that is then added to
''' masterDataset.
''' </summary>
Public Shared Function addRandomizeRowsTable(Optional ByVal datasetName As String = "", _
 Optional ByVal newDatasetName As String = "", Optional ByVal setChosenDatasourceName As Boolean = True) As Integer

    If datasetName = "" Then datasetName = chosenDatasourceName
    ' The suggested name is still checked below, so a name already in use ends the call.
    If newDatasetName = "" Then newDatasetName = suggestTableName("RandomizeRows1")

    If masterDataset.Tables.IndexOf(datasetName) = -1 Then
        mdleErrorHandling.logError(datasetName & " does not exist.")
        Return -1
    End If

    If masterDataset.Tables.IndexOf(newDatasetName) <> -1 Then
        mdleErrorHandling.logError(newDatasetName & " already exists.")
        Return -1
    End If

    Dim sourceTable As DataTable
    Dim destinationTable As DataTable
    Dim sortColumn As String

    ' Working on a copy keeps the temporary sort column out of the source table.
    sourceTable = masterDataset.Tables(datasetName).Copy()
    sortColumn = "RandomizeIndexColumn"
    sortColumn = mdleDataAccess.checkColumnnamesForRepetition(sortColumn, "")
    sourceTable.Columns.Add(sortColumn)

    Dim i As Int32
    Dim newRow As DataRow
    If raiseEvents Then RaiseEvent StartProcessing()
    For i = 0 To sourceTable.Rows.Count - 1
        ' Rnd() lies in [0, 1), so Int(Count * Rnd() + 1) falls between 1 and Count. For example,
        ' with Count 4 and Rnd 0.6, 3.4 truncates to 3. Keys can repeat.
        sourceTable.Rows(i).Item(sortColumn) = CInt(Int(sourceTable.Rows.Count * Rnd() + 1))
    Next
    Dim view As DataView = sourceTable.DefaultView
    view.Sort = sortColumn
    ' Clone copies the schema, including the sort column, so the ItemArray copies below line up
    ' column for column.
    destinationTable = sourceTable.Clone()
    destinationTable.TableName = newDatasetName
    Dim percent As Int32
    ' Loop through the view. 
    Dim rowView As DataRowView
    For i = 0 To sourceTable.Rows.Count - 1
        rowView = view.Item(i)
        newRow = destinationTable.NewRow()
        newRow.ItemArray = rowView.Row.ItemArray
        destinationTable.Rows.Add(newRow)
        If raiseEvents Then
            If i Mod 500 = 0 Then
                percent = (i + 1) / sourceTable.Rows.Count * 100
                RaiseEvent Status(percent, "")
            End If
            If abortProcessing Then
                RaiseEvent Finished()
                GoTo Cleanup
            End If
        End If
    Next
    ' The sort column is dropped only after every row has been copied.
    destinationTable.Columns.Remove(sortColumn)
    destinationTable.AcceptChanges()
    masterDataset.Tables.Add(destinationTable)
    If raiseEvents Then RaiseEvent Finished()
    If setChosenDatasourceName Then
        chosenDatasourceName = newDatasetName
    End If
    Dim metaDataKey() As String = {"DatasetName", "ChildOf", "PartitionedBy", _
     "numColumns", _
     "numRows", _
     "saved"}
    Dim metaDataValue() As Object = {newDatasetName, datasetName, "RandomizeRows", _
     destinationTable.Columns.Count, destinationTable.Rows.Count, _
     False}
    ' The new table records its source under ChildOf and is passed with the True flag.
    updateProjectInfoTable(metaDataValue, metaDataKey, True)
    ' createDatasetColumnInfoTable is called only when NSDatasetsColDef does not exist yet.
    If Not (masterDataset.Tables.IndexOf("NSDatasetsColDef") <> -1) Then
        createDatasetColumnInfoTable(newDatasetName)
    End If
    Return addRecordsToColDefTable(masterDataset.Tables(newDatasetName), Nothing, False, Nothing)

    'clean up if error occurs
Cleanup:
    ' At the abort point the new table has not been added to masterDataset, so disposing it is the
    ' only undo needed.
    destinationTable.Dispose()
    mdleErrorHandling.logError("Processing aborted on user request")
    If raiseEvents Then RaiseEvent Finished()
    Return -1
End Function

''' <summary>
''' Copies every sampleEvery-th row, starting at row 0, into a new table with the same column names
''' and types. For example, sampleEvery 3 over 10 rows keeps rows 0, 3, 6 and 9.
''' </summary>
Public Shared Function addSampleTable(ByVal sampleEvery As Int32, Optional ByVal datasetName As String = "", _
 Optional ByVal newDatasetName As String = "", _
 Optional ByVal setChosenDatasourceName As Boolean = False) As Integer
    If datasetName = "" Then datasetName = chosenDatasourceName
    If newDatasetName = "" Then newDatasetName = "Sample1"
    ' Even a caller-given name passes through suggestTableName, so the table may be created under
    ' a different name than the one requested.
    newDatasetName = suggestTableName(newDatasetName)
    Dim sourceTable As DataTable
    If Not masterDataset.Tables.IndexOf(datasetName) = -1 Then
        sourceTable = masterDataset.Tables(datasetName)
    Else
        mdleErrorHandling.logError(datasetName & " does not exist.")
        Return -1
    End If
    Dim destinationTable As DataTable
    If masterDataset.Tables.IndexOf(newDatasetName) = -1 Then
        ' The table joins masterDataset at once, which is why Cleanup must remove it from the
        ' collection as well as dispose it.
        destinationTable = masterDataset.Tables.Add(newDatasetName)
    Else
        mdleErrorHandling.logError(newDatasetName & " already exists.")
        Return -1
    End If
    Dim i As Int32
    Try
        For i = 0 To sourceTable.Columns.Count - 1
            destinationTable.Columns.Add(sourceTable.Columns(i).ColumnName)
            ' Changing DataType after Add is allowed here because the new table has no rows yet.
            destinationTable.Columns(i).DataType = sourceTable.Columns(i).DataType
        Next i
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        GoTo Cleanup
    End Try
    Dim myRow As Object()
    Dim percent As Int32

    If raiseEvents Then RaiseEvent StartProcessing()
    Try
        For i = 0 To sourceTable.Rows.Count - 1 Step sampleEvery
            myRow = sourceTable.Rows(i).ItemArray
            destinationTable.Rows.Add(myRow)
            If raiseEvents Then
                ' The test uses the source index, so Status fires only when a sampled index is a
                ' multiple of 500.
                If i Mod 500 = 0 Then
                    percent = (i + 1) / sourceTable.Rows.Count * 100
                    RaiseEvent Status(percent, "")
                End If
                If abortProcessing Then
                    RaiseEvent Finished()
                    mdleErrorHandling.logError("Processing aborted on user request")
                    GoTo Cleanup
                End If
            End If
        Next
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        GoTo Cleanup
    End Try
    destinationTable.AcceptChanges()
    If raiseEvents Then RaiseEvent Finished()
    If setChosenDatasourceName Then
        chosenDatasourceName = newDatasetName
    End If
    Dim metaDataKey() As String = {"DatasetName", "ChildOf", "PartitionedBy", _
     "numColumns", _
     "numRows", _
     "saved"}
    ' PartitionedBy records the rule as text, for example "Sample Every 3".
    Dim metaDataValue() As Object = {newDatasetName, datasetName, "Sample Every " & sampleEvery, _
     destinationTable.Columns.Count, destinationTable.Rows.Count, _
     False}
    updateProjectInfoTable(metaDataValue, metaDataKey, True)
    If Not (masterDataset.Tables.IndexOf("NSDatasetsColDef") <> -1) Then
        createDatasetColumnInfoTable(newDatasetName)
    End If
    Return addRecordsToColDefTable(masterDataset.Tables(newDatasetName), Nothing, False, Nothing)

    'clean up if error occurs
Cleanup:
    masterDataset.Tables.Remove(destinationTable)
    destinationTable.Dispose()
    If raiseEvents Then RaiseEvent Finished()
    Return -1
End Function

''' <summary>
''' Replaces a symbolic column with Int32 columns produced by translateSymbols. The column's values
''' go to a temp file, the ".translated" output is read back, its first tab-separated line gives the
''' new column names, and each following line gives one row's values. The original column and its
''' definition row are then removed, and the new columns are registered under the original type.
''' </summary>
Public Shared Function addSymbolTranslatedColumns(ByVal colIndex As Int32, Optional ByVal tableName As String = "") As Integer

    ' GetTempFileName creates an empty file, so AppendText below starts writing at the beginning.
    Dim tempFileN As String = System.IO.Path.GetTempFileName()

    If tableName = "" Then tableName = chosenDatasourceName
    Dim colData As Object() = getColumnData(colIndex, tableName, _
     mdleDataAccess.NSCOLTYPES.InputSymbolic)
    If Not IsArray(colData) Then Return -1

    Dim sourceTable As DataTable
    If masterDataset.Tables.IndexOf(tableName) = -1 Then
        mdleErrorHandling.logError(tableName & " does not exist.")
        Return -1
    Else
        sourceTable = masterDataset.Tables(tableName)
    End If

    Dim NSDatasetColDef As DataTable = _
     masterDataset.Tables("NSDatasetsColdef")
    Dim colName As String
    Dim colType As String
    Dim rows() As DataRow
    ' Single quotes are doubled so names containing quotes stay valid inside the Select filter
    ' expression.
    rows = NSDatasetColDef.Select("DatasetName='" & Replace(tableName, "'", "''") & _
     "' AND colName='" & Replace(sourceTable.Columns(colIndex).ColumnName, "'", "''") & "'")
    If rows.GetLength(0) < 1 Then
        mdleErrorHandling.logError("Cannot find column desciption in NSDatasetsColDef")
        Return -1
    Else
        colType = rows(0).Item("colType").ToString()
    End If
    ' Only types other than input, desired and skip get through, for example "Input(Symbolic)".
    If colType.ToLower() = "input" Or colType.ToLower() = "desired" Or colType.ToLower = "skip" Then
        mdleErrorHandling.logError("Cannot symbol translate a numeric column. If you want to treat this column as symbolic data then tag this column as Input(Symbolic) or Desired(symbolic)")
        Return -1
    End If
    Dim sw As StreamWriter
    Dim i As Int32
    If raiseEvents Then RaiseEvent StartProcessing()
    ' Create or open the file. 
    colName = sourceTable.Columns(colIndex).ColumnName
    Dim numNewColumns As Int32
    sw = File.AppendText(tempFileN)
    ' The first line is the column name, followed by one line per row in table order.
    sw.WriteLine(sourceTable.Columns(colIndex).ColumnName)
    For i = 0 To sourceTable.Rows.Count - 1
        sw.WriteLine(colData(i))
    Next
    sw.Close()
    If raiseEvents Then RaiseEvent Status(10, "")
    ' translateSymbols returns the number of columns it produced; it is compared below with the
    ' header count.
    numNewColumns = translateSymbols(tempFileN, _
     sourceTable.Rows.Count)

    File.Delete(tempFileN)
    If raiseEvents Then RaiseEvent Status(20, "")
    ' The translated output is read from the input path with ".translated" appended.
    tempFileN = tempFileN & ".translated"
    ' Splitting on CR and LF leaves empty entries between the two characters of each line break.
    ' The result goes through removeNullRows, and the code reads the header at index 0 and data
    ' row i at index i + 1.
    Dim delimiters(4) As Char
    delimiters(0) = ControlChars.Cr
    delimiters(1) = ControlChars.CrLf
    delimiters(2) = ControlChars.FormFeed
    delimiters(3) = ControlChars.Lf
    delimiters(4) = ControlChars.NewLine
    Dim stream1 As FileStream
    Try
        stream1 = New FileStream(tempFileN, FileMode.Open, _
         FileAccess.Read, FileShare.Read)
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        Return -1
    End Try

    Dim reader1 As StreamReader
    Try
        reader1 = New StreamReader(stream1)
    Catch ex As Exception
        'may be nameclash
        mdleErrorHandling.logError(ex.ToString)
        If raiseEvents Then RaiseEvent Finished()
        Return -1
    End Try

    Dim translatedText As String
    Try
        translatedText = reader1.ReadToEnd()
        reader1.Close()
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        Return -1
    End Try
    If raiseEvents Then RaiseEvent Status(30, "")
    Dim splitter() As String = translatedText.Split(delimiters)
    Dim translatedInputs() As String = removeNullRows(splitter)
    ' The original type is reduced to a base type for the new columns. For example,
    ' "input(symbolic)" becomes "Input".
    Select Case colType.ToLower()
        Case "input", "input(symbolic)"
            colType = "Input"
        Case "desired", "desired(symbolic)"
            colType = "Desired"
        Case "skip"
            colType = "skip"
    End Select
    splitter = translatedInputs(0).Split(ControlChars.Tab)
    Dim headers() As String = removeNullRows(splitter)
    Dim types(headers.GetLength(0) - 1) As String
    ' A header count that differs from translateSymbols' count stops the call before any column is
    ' added.
    If headers.GetLength(0) <> numNewColumns Then
        If raiseEvents Then RaiseEvent Finished()
        Return -1
    End If
    Dim querySpliter() As Char = {ControlChars.Tab, " "}
    Dim colVal() As String
    For i = 0 To numNewColumns - 1
        sourceTable.Columns.Add(headers(i), Type.GetType("System.Int32"))
        types(i) = colType
    Next
    If raiseEvents Then RaiseEvent Status(35, "")
    Dim percent As Int32
    Dim myRow
    For i = 0 To sourceTable.Rows.Count - 1
        myRow = sourceTable.Rows(i).ItemArray
        colVal = translatedInputs(i + 1).Split(querySpliter)
        colVal = removeNullRows(colVal)
        ' The new Int32 columns were appended last, so the translated values go into the last
        ' numNewColumns slots of the row. For example, with 5 original columns and 3 new ones
        ' they land at indexes 5 to 7.
        Array.Copy(colVal, 0, myRow, _
         sourceTable.Columns.Count - numNewColumns, numNewColumns)
        ' The string tokens are stored into the Int32 columns, and DataRow converts them to each
        ' column's type.
        sourceTable.Rows(i).ItemArray = myRow
        If raiseEvents Then
            If i Mod 500 = 0 Then
                ' Progress for this phase is mapped onto 35 to 100, following the fixed 10, 20, 30
                ' and 35 steps raised earlier.
                percent = 35 + (i + 1) / sourceTable.Rows.Count * 65
                RaiseEvent Status(percent, "")
            End If
            If abortProcessing Then
                mdleErrorHandling.logError("Processing aborted on user request")
                File.Delete(tempFileN)
                GoTo Cleanup
            End If
        End If
    Next
    ' The source column is removed only after every row has been filled, so Cleanup can still
    ' leave the original column in place.
    sourceTable.Columns.Remove(colName)
    sourceTable.AcceptChanges()
    File.Delete(tempFileN)
    If raiseEvents Then RaiseEvent Finished()
    Dim NSTable As DataTable = _
     masterDataset.Tables("NSDatasetsColDef")

    ' The definition row of the removed column is looked up again by its saved name so it can be
    ' deleted.
    rows = NSTable.Select("DatasetName='" & Replace(tableName, "'", "''") & _
     "' AND colName='" & Replace(colName, "'", "''") & "'")
    If rows.GetLength(0) > 1 Then
        mdleErrorHandling.logError("More than one row in NSDatasetsColDef with the same colName for the same table")
        Return -1
    End If
    rows(0).Delete()
    rows(0).Table.AcceptChanges()

    Dim metaDataKey() As String = {"DatasetName", "DBLocation", "numColumns", "saved"}
    Dim metaDataValue() As Object = {tableName, "", sourceTable.Columns.Count, False}
    updateProjectInfoTable(metaDataValue, metaDataKey, False)

    ' Every new column is registered with the same normalized type held in types.
    Return addRecordsToColDefTable(sourceTable, types, True, headers)

Cleanup:
    ' Removes the columns added above; the original column is still present at this point.
    For i = 0 To numNewColumns - 1
        sourceTable.Columns.Remove(headers(i))
    Next
    If raiseEvents Then RaiseEvent Finished()
    Return -1


End Function

''' <summary>
''' Routes to the contiguous-block or random-selection builder according to selectionType and passes
''' selectionParams through unchanged; any other type is logged and returns -1.
''' </summary>
Public Shared Function createDataset(ByVal newDatasetName As String, ByVal sourceDataSetName As String, _
        ByVal selectionType As NS_PARTITIONDB_TYPES, ByVal selectionParams As Object, _
        Optional ByVal nsdbTableName As String = "", Optional ByVal acceptChangesDuringFill As Boolean = False) As Integer
    Select Case selectionType
        Case NS_PARTITIONDB_TYPES.ContiguousBlock
            Return createDatasetByContiguousBlock(newDatasetName, sourceDataSetName, selectionParams, nsdbTableName, acceptChangesDuringFill)
        Case NS_PARTITIONDB_TYPES.RandomSelection_ByNumberOfRows, NS_PARTITIONDB_TYPES.RandomSelection_ByPercentage
            Return createDatasetByRandomSelection(newDatasetName, sourceDataSetName, selectionType, selectionParams, nsdbTableName, acceptChangesDuringFill)

        Case Else
            mdleErrorHandling.logError("Incorrect parameters passed to the function createDataset")
            Return -1
    End Select
End Function

''' <summary>
''' Scans one column and replaces each cell whose text equals findWhat.ToString, using the strategy
''' chosen by fillType. For example, findWhat "?" matches cells holding "?".
''' </summary>
Public Shared Function fillBlanksInDataTable(ByVal findWhat As Object, ByVal colIndex As Int32, ByVal fillType As NS_FILLBLANKS, _
        Optional ByVal fillValue As Object = Nothing, Optional ByVal TableName As String = "") As Integer

    ' Only a caller-given name is checked for existence; the default name is used as it is.
    If TableName = "" Then
        TableName = chosenDatasourceName
    Else
        If masterDataset.Tables.IndexOf(TableName) = -1 Then
            mdleErrorHandling.logError(TableName & " cannot be found in dataset collection")
            Return -1
        End If
    End If
    Dim data As DataTable = masterDataset.Tables(TableName)
    Dim max As Double
    Dim i As Int32


    Select Case fillType
        Case NS_FILLBLANKS.ColumnAverage
            ' The mean is computed once, before any cell changes, so every matched cell gets the
            ' same value.
            fillValue = getColumnStats(colIndex, NS_COLSTATS.Mean, TableName)
        Case NS_FILLBLANKS.RandomValue
            max = CType(getColumnStats(colIndex, NS_COLSTATS.Max, TableName), Double)
            fillValue = max * Rnd()
    End Select
    Dim isSymbolicColumn As Boolean
    ' Only a non-numeric UserDefinedValue counts as a string fill, and that is refused below for
    ' non-symbolic columns.
    Dim fillValueIsString As Boolean = fillType = NS_FILLBLANKS.UserDefinedValue AndAlso Not IsNumeric(fillValue)
    Dim NSDatasetColDef As DataTable = masterDataset.Tables("NSDatasetsColdef")
    Dim rows() As DataRow
    rows = NSDatasetColDef.Select("DatasetName='" & Replace(TableName, "'", "''") & _
     "' AND colName='" & Replace(data.Columns(colIndex).ColumnName, "'", "''") & "'")
    If rows.GetLength(0) < 1 Then
        mdleErrorHandling.logError("Cannot find column definition. Project might be corrupted.")
        Return -1
    End If
    isSymbolicColumn = False
    ' A string user-defined value is allowed only when the column's type contains "symbolic".
    If InStr(rows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) <> 0 Then
        isSymbolicColumn = True
    End If

    If Not isSymbolicColumn And fillValueIsString Then
        mdleErrorHandling.logError("Cannot fill string values in numeric columns")
        Return -1
    End If
    If raiseEvents Then RaiseEvent StartProcessing()
    Try
        For i = 0 To data.Rows.Count - 1
            If data.Rows(i).Item(colIndex).ToString = findWhat.ToString Then
                Select Case fillType
                    Case NS_FILLBLANKS.Interpolation
                        'interpolation logic
                        'check for preceeding and procedding non-blank values
                        'if both exist then interpolate
                        'store the interpolated value in the required cell attribute
                        ' The cell itself is passed, so a blank cell is searched for as DBNull.
                        If performInterpolation(data.Rows(i).Item(colIndex), i, colIndex, TableName) <> 0 Then
                            Return -1
                        End If
                    Case NS_FILLBLANKS.ClosestValueInColumn
                        ' Each match looks up its own nearest non-blank cell, so different blanks
                        ' can get different values.
                        fillValue = getClosestNonBlankCell(colIndex, i, TableName, True)
                    Case NS_FILLBLANKS.UserDefinedValue
                        If fillValue Is Nothing Then Return -1
                    Case NS_FILLBLANKS.RandomValue
                        fillValue = max * Rnd()
                        ' Format keeps four decimals and Val parses the text back to a number. For
                        ' example, 3.14159265 becomes 3.1416.
                        fillValue = Val(Format(fillValue, "###0.0000"))
                End Select
                ' Interpolation is skipped here because performInterpolation writes the cell
                ' itself.
                If fillType <> NS_FILLBLANKS.Interpolation Then data.Rows(i).Item(colIndex) = fillValue
            End If
            If raiseEvents Then

                If i Mod 100 = 0 Then RaiseEvent Status((i + 1) / data.Rows.Count * 100, "")
                If abortProcessing Then
                    If raiseEvents Then RaiseEvent Finished()
                    mdleErrorHandling.logError("Processing aborted on user request")
                    GoTo Cleanup
                End If
            End If
        Next
    Catch ex As Exception
        mdleErrorHandling.logError(ex.ToString)
        If raiseEvents Then RaiseEvent Finished()
        ' RejectChanges rolls back every edit made since the table's last AcceptChanges, including
        ' cells already filled in this loop.
        data.RejectChanges()
        Return -1
    End Try
    ' Commits the fills so later RejectChanges calls keep them.
    data.AcceptChanges()
    Dim metaDataKey() As String = {"DatasetName", "DBLocation", "saved"}
    Dim metaDataValue() As Object = {data.TableName, "", False}
    updateProjectInfoTable(metaDataValue, metaDataKey, False)
    If raiseEvents Then RaiseEvent Finished()
    Return 0

    'clean up if error occurs
Cleanup:
    ' On abort, every fill made so far is rolled back, leaving the column as it was.
    data.RejectChanges()
    Return -1
End Function
End Class
