' Builds computed columns in the shared masterDataset: element-wise math transforms, copies of a
' column shifted by a number of rows, and row-to-row differences. It also has a helper that
' composes SELECT text for Access or Excel sources. Each add function resolves its table from
' datasetName or chosenDatasourceName and fills the target column row by row. It raises
' StartProcessing, Status and Finished when raiseEvents is set, polls abortProcessing, then
' commits with AcceptChanges. On success it records the new column count and an unsaved flag
' through updateProjectInfoTable, appends the name to columnNames, refreshes num_of_columns and
' registers the column with addRecordsToColDefTable. On abort or error a GoTo jumps to a cleanup
' label that drops the partial column, or rejects in-place edits, and returns -1.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

Partial Public Class mdleDataAccess

#Region "General Functions"

    ''' <summary>
    ''' Returns SELECT text for the chosen source type. For Access it lists every name in the shared
    ''' columnNames array in brackets; for Excel it selects all columns from a worksheet. When
    ''' tableName is omitted, chosenDatasourceName is used, and if both are empty it logs, sets
    ''' lastError to -1 and returns an empty string. A dbType other than the two handled leaves
    ''' retValue as Nothing, which is what the caller receives.
    ''' </summary>
    Private Shared Function getSQLCommand(Optional ByVal dbType As String = "access", Optional ByVal tableName As String = "") As String
        Dim retValue As String = Nothing
        Dim i As Integer
        ' Lower-casing makes the match case-insensitive, so "Access" and "EXCEL" pick the same
        ' branches as their lower-case forms.
        Select Case dbType.ToLower
            Case "access"
                If tableName = "" Then
                    If chosenDatasourceName = "" Then
                        getSQLCommand = ""
                        lastError = -1
                        logError("chosenDatasourceName not set when calling getSQLCommand for Access DB")
                        Exit Function
                    Else
                        tableName = chosenDatasourceName
                    End If
                End If
                Dim allColumns As String = ""
                ' Example: columnNames {"Date", "Close"} with table Prices gives SELECT [Date],
                ' [Close] FROM [Prices]; the separator is skipped after the last element so no
                ' trailing comma is left.
                For i = LBound(columnNames) To UBound(columnNames)

                    allColumns = allColumns & "[" & columnNames(i) & "]"
                    If i <> UBound(columnNames) Then allColumns = allColumns & ", "
                Next
                retValue = "SELECT " & allColumns & " FROM [" & tableName & "]"
            Case "excel"
                If tableName = "" Then
                    If chosenDatasourceName = "" Then
                        getSQLCommand = ""
                        lastError = -1
                        logError("chosenDatasourceName not set when calling getSQLCommand for Excel DB")
                        Exit Function
                    Else
                        tableName = chosenDatasourceName
                    End If
                End If
                ' Excel worksheets are addressed as tables by appending $ to the sheet name, so
                ' sheet Data becomes [Data$]; no column list is built for this case.
                retValue = "SELECT * FROM [" & tableName & "$]"
        End Select
        getSQLCommand = retValue
    End Function

#End Region

#Region "Select Functions"
    ''' <summary>
    ''' Applies one NS_TRANSFORMS function to every row of column colIndex. With addAsNewColumn True
    ''' the results go into a new Double column; with False the source column is overwritten in
    ''' place. Returns the addRecordsToColDefTable result for a new column, 0 for an in-place run,
    ''' and -1 when the column cannot be added, processing is aborted, or a row fails.
    ''' </summary>
    Public Shared Function addComputedColumn(ByVal transform As NS_TRANSFORMS, ByVal colIndex As Integer, _
                                    Optional ByVal addAsNewColumn As Boolean = True, _
                                    Optional ByVal datasetName As String = "") As Integer
        ' An empty datasetName falls back to the current chosenDatasourceName, and every later
        ' masterDataset lookup in this function uses the resolved name.
        If datasetName = "" Then datasetName = chosenDatasourceName
        Dim dt As DataTable
        dt = masterDataset.Tables(datasetName)

        Dim addedColumnName As String

        Dim addedColumn As DataColumn

        If addAsNewColumn Then
            Dim addedColumnType As Type
            addedColumnType = Type.GetType("System.Double")
            ' Enum ToString yields the member name, so Log10 on column Price gives the candidate
            ' name Log10(Price) before the repetition check.
            addedColumnName = transform.ToString & "(" & dt.Columns(colIndex).ColumnName & ")"
            ' If they choose the same name as an existing column then we just prevent it from happening
            addedColumnName = checkColumnnamesForRepetition(addedColumnName, datasetName)

            addedColumn = New DataColumn(addedColumnName, addedColumnType)
            Try
                ' If Add throws, nothing has been written and no events have been raised yet, so
                ' returning -1 here needs no cleanup.
                dt.Columns.Add(addedColumn)
            Catch ex As Exception
                logError(ex.ToString)
                Return -1
            End Try
        Else
            ' In-place mode targets the source column itself, so each row reads its value and then
            ' replaces it with the transformed one; the column keeps its existing data type.
            addedColumn = dt.Columns(colIndex)
            addedColumnName = addedColumn.ColumnName
        End If

        Dim i As Integer
        Dim total_X As Integer 'total number of Xs to be normalized

        total_X = dt.Rows.Count

        If raiseEvents Then RaiseEvent StartProcessing()

        Dim percentageProgress As Integer
        Try


            'Write the normalized data into the new column
            Select Case transform

                ' Every Case below follows the same pattern: compute the row value from column
                ' colIndex, report progress every 100 rows, and check abortProcessing on every
                ' row. Both checks sit inside If raiseEvents, so with events off an abort request
                ' is not seen and the loop runs to the end.
                Case NS_TRANSFORMS.Negate
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = -1 * dt.Rows(i).Item(colIndex)
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                ' The division yields a Double that is rounded into the Integer.
                                ' Example with 250 rows: i = 0 reports 0, i = 100 reports 40 (101
                                ' / 250 * 100 = 40.4), and i = 200 reports 80.
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                ' Finished is raised before the jump because the cleanup label
                                ' does not raise it.
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Absolute
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Abs(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Exponential
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Exp(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.LogE
                    For i = 0 To total_X - 1
                        ' Math.Log of 0 gives negative infinity and of a negative number gives
                        ' NaN; in a new Double column these are stored as values rather than
                        ' raising an error, so the run still completes.
                        dt.Rows(i).Item(addedColumnName) = Math.Log(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Log10
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Log10(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Sin
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Sin(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Cos
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Cos(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Tan
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Tan(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Tanh
                    For i = 0 To total_X - 1
                        dt.Rows(i).Item(addedColumnName) = Math.Tanh(dt.Rows(i).Item(colIndex))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.Sigmoid
                    For i = 0 To total_X - 1
                        ' Logistic curve: input 0 gives 0.5, large positive inputs approach 1 and
                        ' large negative inputs approach 0.
                        dt.Rows(i).Item(addedColumnName) = 1 / (1 + Math.Exp(-1 * dt.Rows(i).Item(colIndex)))
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.LinearTanh ' if input is less than min then -1, if between, then input, if greater , 1 (min-max)
                    For i = 0 To total_X - 1
                        ' Worked cases for the clamp to the range -1 to 1: -3 becomes -1, 2.5
                        ' becomes 1, and 0.4 is copied unchanged.
                        If dt.Rows(i).Item(colIndex) < -1 Then
                            dt.Rows(i).Item(addedColumnName) = -1
                        ElseIf dt.Rows(i).Item(colIndex) > 1 Then
                            dt.Rows(i).Item(addedColumnName) = 1
                        Else
                            dt.Rows(i).Item(addedColumnName) = dt.Rows(i).Item(colIndex)
                        End If
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i

                Case NS_TRANSFORMS.LinearSigmoid
                    For i = 0 To total_X - 1
                        ' Same clamp with bounds 0 and 1: -0.2 becomes 0, 1.7 becomes 1, and 0.6
                        ' is kept as it is.
                        If dt.Rows(i).Item(colIndex) < 0 Then
                            dt.Rows(i).Item(addedColumnName) = 0
                        ElseIf dt.Rows(i).Item(colIndex) > 1 Then
                            dt.Rows(i).Item(addedColumnName) = 1
                        Else
                            dt.Rows(i).Item(addedColumnName) = dt.Rows(i).Item(colIndex)
                        End If
                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_X) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Finished
                            End If
                        End If
                    Next i


            End Select
        Catch ex As Exception
            ' Any row whose value the arithmetic or math call cannot take lands here; the partial
            ' results are then discarded at the cleanup label.
            logError(ex.ToString)
            progressMessage = "Error: Cannot add transformation column"
            If raiseEvents Then RaiseEvent Finished()
            GoTo Finished
        End Try

        ' Until this commit, an in-place run's edits are still pending, which is what lets the
        ' abort path roll them back with RejectChanges.
        dt.AcceptChanges()

        If raiseEvents Then RaiseEvent Finished()

        '===update the ProjectInfoTable====
        Dim infoColumns As String() = {"DatasetName", "DBLocation", "numColumns", "saved"}


        ' Marks the dataset unsaved and stores its new column count. Values are matched to
        ' infoColumns by position, so both arrays must keep the same order.
        Dim data_DatasetInfo As Object() = {datasetName, "", dt.Columns.Count, False}
        updateProjectInfoTable(data_DatasetInfo, infoColumns, False)


        If addAsNewColumn Then
            ' Columns.Add appends at the end, so the new column sits at index Columns.Count - 1.
            ' columnNames is grown to that size and its last slot takes the name; with 5 columns
            ' before and 6 after, the name goes into columnNames(5).
            ReDim Preserve columnNames(masterDataset.Tables(datasetName).Columns.Count - 1)

            columnNames(masterDataset.Tables(datasetName).Columns.Count - 1) = addedColumnName
            num_of_columns = masterDataset.Tables(datasetName).Columns.Count

            Return addRecordsToColDefTable(dt, Nothing, True, {addedColumnName})
        Else
            ' An in-place run adds no column, so columnNames, num_of_columns and the column
            ' definition table are left alone.
            Return 0
        End If
' Reached on abort or on an exception. A new column is removed from the table and disposed; an
' in-place run rejects the table's pending changes, which puts the column's values back. -1 is
' returned. Finished has already been raised before the jump, so it is not raised again here.
Finished:
        If addAsNewColumn Then
            dt.Columns.Remove(addedColumn)
            addedColumn.Dispose()
        Else
            dt.RejectChanges()
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Adds a Double copy of column columnIndex displaced by ShiftValue rows, named like
    ''' Price_Shifted(3). ShiftType selects the direction, as described in the loop. Returns the
    ''' addRecordsToColDefTable result on success, and -1 if the column data cannot be read, the
    ''' column cannot be added, or the fill is aborted or fails.
    ''' </summary>
    Public Shared Function addShiftedColumn(ByVal columnIndex As Integer, _
                                   ByVal ShiftValue As Long, _
                                   ByVal ShiftType As Long, _
                                   Optional ByVal datasetName As String = "") As Integer
        If datasetName = "" Then datasetName = chosenDatasourceName
        Dim colData() As Object
        Dim sourceTable As System.Data.DataTable
        Dim colType As Type

        sourceTable = masterDataset.Tables(datasetName)
        colType = Type.GetType("System.Double")

        ' getColumnData acts as a gate here: if it does not return an array, the function stops
        ' before any column is created.
        colData = getColumnData(columnIndex, datasetName, NSCOLTYPES.Input)

        If Not IsArray(colData) Then Return -1

        Dim total_items As Integer 'total number of Xs to be normalized


        Dim x As Integer


        total_items = masterDataset.Tables(datasetName).Rows.Count


        'create a new column for the request


        Dim addedColumnName As String
        Dim addedColumn As DataColumn
        addedColumnName = sourceTable.Columns.Item(columnIndex).ColumnName & "_Shifted(" & ShiftValue & ")"

        ' If they choose the same name as an existing column then we just prevent it from happening
        addedColumnName = checkColumnnamesForRepetition(addedColumnName, datasetName)

        addedColumn = New DataColumn(addedColumnName, colType)
        Try
            sourceTable.Columns.Add(addedColumn)
        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try

        If raiseEvents Then RaiseEvent StartProcessing()

        Dim percentageProgress As Integer
        Try
            'Write the normalized data into the new column

            For x = 0 To total_items - 1
                ' ShiftType 1 fills row x from row x + ShiftValue of the source column, and
                ' ShiftType 2 fills row x from row x - ShiftValue. Rows with no source row get 0.
                ' Any other ShiftType writes nothing.
                If ShiftType = 1 Then
                    ' Example with 5 rows, ShiftValue 2 and ShiftType 1: rows 0 to 2 receive the
                    ' values of rows 2 to 4, and rows 3 and 4 get 0.
                    If x + ShiftValue > total_items - 1 Then
                        sourceTable.Rows(x).Item(addedColumnName) = 0
                    Else
                        ' A negative ShiftValue makes x + ShiftValue negative for the first rows,
                        ' so the row lookup throws and the Catch below removes the column.
                        sourceTable.Rows(x).Item(addedColumnName) = sourceTable.Rows(x + ShiftValue).Item(columnIndex)
                    End If
                End If
                If ShiftType = 2 Then
                    ' With the same 5 rows and ShiftType 2: rows 0 and 1 get 0, and rows 2 to 4
                    ' receive the values of rows 0 to 2.
                    If x < ShiftValue Then
                        sourceTable.Rows(x).Item(addedColumnName) = 0
                    Else
                        sourceTable.Rows(x).Item(addedColumnName) = sourceTable.Rows(x - ShiftValue).Item(columnIndex)
                    End If
                End If

                ' Progress and abort checks run only when raiseEvents is set, exactly as in
                ' addComputedColumn.
                If raiseEvents Then
                    If x Mod 100 = 0 Then
                        percentageProgress = ((x + 1) / total_items) * 100
                        RaiseEvent Status(percentageProgress, "")
                    End If
                    If abortProcessing Then
                        RaiseEvent Finished()
                        logError("Processing aborted on user request.")
                        GoTo Finished

                    End If
                End If

            Next x

        Catch ex As Exception
            logError(ex.ToString)
            progressMessage = "Error: Cannot add shifted column"
            If raiseEvents Then RaiseEvent Finished()
            GoTo Finished
        End Try

        sourceTable.AcceptChanges()

        If raiseEvents Then RaiseEvent Finished()

        '===update the ProjectInfoTable====

        Dim infoColumns As String() = {"DatasetName", "DBLocation", "numColumns", "saved"}

        Dim data_DatasetInfo As Object() = {datasetName, "", sourceTable.Columns.Count, False}
        updateProjectInfoTable(data_DatasetInfo, infoColumns, False)

        'add the new column to the columnNames and colDefTable
        ReDim Preserve columnNames(masterDataset.Tables(datasetName).Columns.Count - 1)

        ' The appended column is last in the table, so its name fills the final slot of the
        ' resized columnNames, keeping the array aligned with the table's column order.
        columnNames(masterDataset.Tables(datasetName).Columns.Count - 1) = addedColumnName
        num_of_columns = masterDataset.Tables(datasetName).Columns.Count


        Return addRecordsToColDefTable(sourceTable, Nothing, True, {addedColumnName})
Finished:
        ' Reached only through GoTo after an abort or an exception. The source column was only
        ' read, so removing the new column leaves the table as it was before the call.
        sourceTable.Columns.Remove(addedColumn)
        addedColumn.Dispose()
        logError("Processing aborted on user request")
        Return -1
    End Function

    
    ''' <summary>
    ''' Adds a Double column holding each row's change from the previous row: the plain difference
    ''' for NS_PREPROCESS.Difference (suffix _Diff) or the percent change for PercentDifference
    ''' (suffix _PDiff). Any other diffType is rejected before a column is created. A blank source
    ''' cell stops processing and discards the column. Returns the addRecordsToColDefTable result on
    ''' success, otherwise -1.
    ''' </summary>
    Public Shared Function addDifferenceColumn(ByVal columnIndex As Integer, _
                                        ByVal diffType As NS_PREPROCESS, _
                                        Optional ByVal datasetName As String = "") As Integer
        If datasetName = "" Then datasetName = chosenDatasourceName
        Dim colData() As Object
        Dim sourceTable As System.Data.DataTable
        Dim colType As Type

        Dim addedColumnName As String
        Dim addedColumn As DataColumn


        sourceTable = masterDataset.Tables(datasetName)
        colType = Type.GetType("System.Double")

        colData = getColumnData(columnIndex, datasetName, NSCOLTYPES.Input)

        If Not IsArray(colData) Then Return -1

        Select Case diffType
            Case NS_PREPROCESS.Difference
                addedColumnName = masterDataset.Tables(datasetName).Columns(columnIndex).ColumnName & "_Diff"
            Case NS_PREPROCESS.PercentDifference
                addedColumnName = masterDataset.Tables(datasetName).Columns(columnIndex).ColumnName & "_PDiff"
            Case Else
                logError("Incorrect preprocessing type passed as parameter to addDifferenceColumn function")
                Return -1
        End Select

        ' If they choose the same name as an existing column then we just prevent it from happening
        addedColumnName = checkColumnnamesForRepetition(addedColumnName, datasetName)

        ' create a new column for the request
        addedColumn = New DataColumn(addedColumnName, colType)
        Try
            sourceTable.Columns.Add(addedColumn)
        Catch ex As Exception
            logError(ex.ToString)
            Return -1
        End Try


        Dim i As Integer
        Dim total_items As Integer

        total_items = masterDataset.Tables(datasetName).Rows.Count

        If raiseEvents Then RaiseEvent StartProcessing()

        Dim percentageProgress As Integer

        'Write the differnetial data into the new column, the first element of the new column 
        'is set to 0 beacuse its differnece from non existing past value is taken to be zero
        sourceTable.Rows(0).Item(addedColumnName) = 0
        ' The loops below check each row from the second on, so a blank first row is caught here.
        If IsDBNull(sourceTable.Rows(0).Item(columnIndex)) Then
            logError("Blank cell encountered in row number 1. Cannot continue processing.")
            If raiseEvents Then RaiseEvent Finished()
            GoTo Fail
        End If

        Try
            Select Case diffType
                Case NS_PREPROCESS.Difference
                    For i = 1 To total_items - 1

                        ' Only the current row is tested for DBNull, because the previous row was
                        ' already tested, either before the loop for row 0 or in the prior
                        ' iteration; both operands of the subtraction are therefore non-blank.
                        ' Messages use 1-based row numbers, hence i + 1.
                        If IsDBNull(sourceTable.Rows(i).Item(columnIndex)) Then
                            logError("Blank cell encountered in row number " & i + 1 & ". Cannot continue processing.")
                            If raiseEvents Then RaiseEvent Finished()
                            GoTo Fail
                        Else
                            ' Example: source values 10, 12, 9 produce 0, 2, -3 in the new column.
                            sourceTable.Rows(i).Item(addedColumnName) = sourceTable.Rows(i).Item(columnIndex) - sourceTable.Rows(i - 1).Item(columnIndex)
                        End If

                        If raiseEvents Then
                            ' The loop starts at 1, so the first Status event fires at row 100
                            ' rather than row 0.
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_items) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If

                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Fail
                            End If
                        End If
                    Next i

                Case NS_PREPROCESS.PercentDifference
                    For i = 1 To total_items - 1

                        If IsDBNull(sourceTable.Rows(i).Item(columnIndex)) Then
                            logError("Blank cell encountered in row number " & i + 1 & ". Cannot continue processing.")
                            If raiseEvents Then RaiseEvent Finished()
                            GoTo Fail
                        Else
                            ' A zero previous value would divide by zero, so the change for that
                            ' row is recorded as 0 instead.
                            If sourceTable.Rows(i - 1).Item(columnIndex) = 0 Then
                                sourceTable.Rows(i).Item(addedColumnName) = 0
                            Else
                                ' Example: 10 then 12 gives 100 * (2 / 10) = 20, and 12 then 9
                                ' gives 100 * (-3 / 12) = -25.
                                sourceTable.Rows(i).Item(addedColumnName) = 100 * ((sourceTable.Rows(i).Item(columnIndex) - sourceTable.Rows(i - 1).Item(columnIndex)) / sourceTable.Rows(i - 1).Item(columnIndex))
                            End If
                        End If

                        If raiseEvents Then
                            If i Mod 100 = 0 Then
                                percentageProgress = ((i + 1) / total_items) * 100
                                RaiseEvent Status(percentageProgress, "")
                            End If
                            If abortProcessing Then
                                RaiseEvent Finished()
                                logError("Processing aborted on user request")
                                GoTo Fail
                            End If
                        End If
                    Next i
            End Select
        Catch ex As Exception
            logError(ex.ToString)
            progressMessage = "Error: Cannot add difference column"
            If raiseEvents Then RaiseEvent Finished()
            GoTo Fail
        End Try

        ' Commits the new column's values; the source column has only been read, so nothing else
        ' changes.
        sourceTable.AcceptChanges()
        If raiseEvents Then RaiseEvent Finished()

        '===update the ProjectInfoTable====

        Dim infoColumns As String() = {"DatasetName", "DBLocation", "numColumns", "saved"}

        Dim data_DatasetInfo As Object() = {datasetName, "", sourceTable.Columns.Count, False}
        updateProjectInfoTable(data_DatasetInfo, infoColumns, False)


        'add the new column to the columnNames and colDefTable
        ReDim Preserve columnNames(masterDataset.Tables(datasetName).Columns.Count - 1)

        columnNames(masterDataset.Tables(datasetName).Columns.Count - 1) = addedColumnName
        num_of_columns = masterDataset.Tables(datasetName).Columns.Count

        Return addRecordsToColDefTable(sourceTable, Nothing, True, {addedColumnName})
Fail:
        ' Every failure after the column was added jumps here, including the blank first-row
        ' check. Only the new column was written, so removing and disposing it restores the table.
        sourceTable.Columns.Remove(addedColumn)
        addedColumn.Dispose()
        Return -1
    End Function


#End Region

#Region "Insert Functions"

#End Region

#Region "Update Functions"

#End Region

#Region "Delete Functions"

#End Region
End Class
