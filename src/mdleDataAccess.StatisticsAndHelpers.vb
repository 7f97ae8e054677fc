' Computes correlation and single-column statistics over tables held in the shared masterDataset,
' and provides helpers for column and table naming, linear interpolation, nearest-value lookup and
' building table schemas from the definition tables NSDatasetsInfo and NSDatasetsColDef. Most
' methods take an optional table name and fall back to chosenDatasourceName when it is empty.
' Failures are reported through logError and a negative return code rather than by throwing, and a
' method that never sets its result on success returns 0, the Integer default. getCorrelation
' relies on getColumnData and getColumnStats, while setUpTableSchemaForDataImport refills the
' shared columnNames, columnTypes and columnTypesforISAM arrays and can switch
' chosenDatasourceName. Option Strict Off is what lets Object cell values take part directly in
' arithmetic and comparisons through late binding.
Option Strict Off
Option Explicit On

Partial Public Class mdleDataAccess

#Region "Initialization Routine for this DataModule - called from Initialization Module"
#Region "Variable Declarations"
#End Region

 
#End Region

#Region "Statistical functions"

    ''' <summary>
    ''' Pearson correlation of two columns, written to r rounded to four decimals. On success the
    ''' function result stays 0, and any failure returns -1. Covariance and both standard deviations
    ''' use the population form, dividing by the row count, so the divisors cancel in the ratio.
    ''' Example: columns 1,2,3 and 2,4,6 have means 2 and 4. The deviation products sum to 4, so the
    ''' covariance is 4/3, and sqrt(2/3)*sqrt(8/3) = 4/3, which gives r = 1.
    ''' </summary>
    Public Shared Function getCorrelation(ByVal column1Index As Integer, ByVal column2Index As Integer, ByRef r As Single, Optional ByVal datasetName As String = "") As Integer
        Dim i As Integer
        Dim columnCount As Integer
        Dim stdDevProduct As Single
        Dim sumSq1 As Single
        Dim sumSq2 As Single
        Dim j As Integer
        Dim col1Avg As Double
        Dim col2Avg As Double
        Dim col1Data() As Object
        Dim col2Data() As Object
        Dim tempType As System.Type
        Dim dev1 As Single
        Dim dev2 As Single
        Dim tempSum As Single
        Dim nr As Integer

        ' Only an explicit dataset name is checked for existence; the chosen datasource is assumed
        ' to be present.
        If Not datasetName = "" Then
            If masterDataset.Tables.IndexOf(datasetName) = -1 Then
                logError("Cannot find " & datasetName)
                getCorrelation = -1
                Exit Function
            End If

            columnCount = masterDataset.Tables(datasetName).Columns.Count
            nr = masterDataset.Tables(datasetName).Rows.Count()
        Else
            columnCount = masterDataset.Tables(chosenDatasourceName).Columns.Count
            nr = masterDataset.Tables(chosenDatasourceName).Rows.Count()
        End If

        ' Only the upper bound of each index is tested here.
        If column1Index > columnCount - 1 Or column2Index > columnCount - 1 Then
            getCorrelation = -1
            Exit Function
        End If

        ' getColumnData must return an array for each column, or the function returns -1.
        col1Data = getColumnData(column1Index, datasetName, NSCOLTYPES.Input)

        If Not IsArray(col1Data) Then
            getCorrelation = -1
            Exit Function
        End If

        col2Data = getColumnData(column2Index, datasetName, NSCOLTYPES.Input)

        If Not IsArray(col2Data) Then
            getCorrelation = -1
            Exit Function
        End If

        col1Avg = getColumnStats(column1Index, NS_COLSTATS.Mean, datasetName)
        col2Avg = getColumnStats(column2Index, NS_COLSTATS.Mean, datasetName)

        tempType = System.Type.GetType("System.Single")
        If col1Avg.GetType Is tempType Then
            getCorrelation = CType(col1Avg, Integer)
            Exit Function
        End If

        If col2Avg.GetType Is tempType Then
            getCorrelation = CType(col2Avg, Integer)
            Exit Function
        End If

        ' Rejects arrays that are clearly shorter than the row count. An index failure inside the
        ' loop is still caught by the Try below and also returns -1.
        If nr - 1 > col1Data.Length Or nr - 1 > col2Data.Length Then
            getCorrelation = -1
            Exit Function
        End If

        tempSum = 0
        sumSq1 = 0
        sumSq2 = 0
        Try
            ' Deviations are held as Single. Cells are late-bound Objects, so a value that cannot
            ' be converted throws and ends the whole calculation with -1.
            For j = 0 To nr - 1
                dev1 = col1Data(j) - col1Avg
                dev2 = col2Data(j) - col2Avg
                tempSum = tempSum + (dev1 * dev2)
                sumSq1 = sumSq1 + ((col1Data(j) - col1Avg) ^ 2)
                sumSq2 = sumSq2 + ((col2Data(j) - col2Avg) ^ 2)
            Next
        Catch ex As Exception
            logError(ex.ToString)
            getCorrelation = -1
            Exit Function
        End Try

        ' With zero rows this is 0 / 0, which gives NaN in floating point and does not raise an
        ' error.
        tempSum = tempSum / nr
        ' A constant column makes stdDevProduct zero. Floating-point division then yields NaN or
        ' infinity rather than an exception.
        stdDevProduct = Math.Sqrt(sumSq1 / nr) * Math.Sqrt(sumSq2 / nr)
        ' Rounding keeps four decimals, for example 0.987654 becomes 0.9877.
        r = Math.Round(tempSum / stdDevProduct, 4)

        col1Data = Nothing
        col2Data = Nothing
    End Function

    ''' <summary>
    ''' Statistics for one column of tableName, by default the chosen datasource. Variance is the
    ''' population form, dividing by the count of cells that hold numbers. An unlisted type returns 0.
    ''' </summary>
    Public Shared Function getColumnStats(ByVal columnIndex As Integer, _
                                    ByVal type As NS_COLSTATS, Optional ByVal tableName As String = "") As Object
        Dim mean As Double
        Dim sum As Double
        Dim i As Integer
        Dim max As Double
        Dim min As Double
        Dim variance As Double
        Dim stdDev As Double
        Dim retVal As Double
        Dim tempValue As Double
        Dim numValues As Integer
        Dim col As DataColumn
        Dim tempType As System.Type
        Dim singleType As System.Type
        Dim dt As DataTable

        singleType = System.Type.GetType("System.Single")
        If tableName = "" Then tableName = chosenDatasourceName
        dt = masterDataset.Tables(tableName)

        ' Min and max are seeded from the first row. If the table has no rows or the first cell
        ' does not convert to Double, both start at 0, and that 0 takes part in the comparisons.
        max = 0
        Try
            max = dt.Rows(0).Item(columnIndex)
        Catch ex As Exception

        End Try
        min = max

        sum = 0
        tempValue = 0

        ' A cell that fails conversion is left out of the sum and the count. tempValue then still
        ' holds the previous row's value, which is what gets compared for min and max. The mean
        ' divides by the count of cells that hold numbers.
        For i = 0 To dt.Rows.Count - 1
            Try
                tempValue = dt.Rows(i).Item(columnIndex)
                sum = sum + tempValue
                numValues += 1
            Catch ex As Exception

            End Try
            If tempValue < min Then min = tempValue
            If tempValue > max Then max = tempValue
        Next
        ' With no numbers this is 0 / 0, giving NaN rather than an exception.
        mean = sum / numValues
        variance = 0

        ' A second pass over the rows is made only when variance or standard deviation is
        ' requested, because it needs the finished mean. Cells that fail conversion are skipped
        ' here as well. Example: 2, 4, 6 has mean 4 and variance (4 + 0 + 4) / 3 ≈ 2.667, so the
        ' standard deviation is ≈ 1.633.
        If type = NS_COLSTATS.Variance Or type = NS_COLSTATS.StandardDeviation Then
            For i = 0 To dt.Rows.Count - 1
                Try
                    tempValue = dt.Rows(i).Item(columnIndex)
                    variance += (tempValue - mean) ^ 2
                Catch ex As Exception

                End Try
            Next

            variance = variance / numValues
            stdDev = Math.Sqrt(variance)
        End If

        Select Case type
            Case NS_COLSTATS.Mean
                retVal = mean
            Case NS_COLSTATS.Sum
                retVal = sum
            Case NS_COLSTATS.Max
                retVal = max
            Case NS_COLSTATS.Min
                retVal = min
            Case NS_COLSTATS.StandardDeviation
                retVal = stdDev
            Case NS_COLSTATS.Variance
                retVal = variance
        End Select


        ' The Double result is returned boxed in an Object.
        getColumnStats = retVal
    End Function

    ''' <summary>
    ''' Arithmetic mean of a Single array, summed in Double. A zero-length array gives 0 / 0, which
    ''' is NaN.
    ''' </summary>
    Private Shared Function handComputeAverageOfColumns(ByVal columnData() As Single) As Object
        Dim nr As Integer
        Dim i As Integer
        Dim sum As Double

        nr = columnData.Length
        For i = 0 To nr - 1
            sum += columnData(i)
        Next

        handComputeAverageOfColumns = sum / nr
    End Function
#End Region

    ''' <summary>
    ''' Returns colName unchanged when no column in the table has exactly that name. Otherwise it
    ''' changes the last character and calls itself until it reaches a free name. Example: "Age"
    ''' becomes "Age1". If "Age1" is also taken, the last digit 1 becomes 2, giving "Age2", and
    ''' "Age9" becomes "Age10".
    ''' </summary>
    Public Shared Function checkColumnnamesForRepetition(ByVal colName As String, Optional ByVal tableName As String = "") As String
        Dim totalNumCols As Integer
        Dim aCol As String
        Dim lastDigit As Integer
        Dim i As Integer
        Dim dt As DataTable

        Try
            If tableName = "" Then
                dt = masterDataset.Tables(chosenDatasourceName)
            Else
                dt = masterDataset.Tables(tableName)
            End If
        Catch ex As Exception
            logError(ex.ToString)
            ' The function returns a String, so this -1 reaches the caller as the text "-1".
            checkColumnnamesForRepetition = -1
            Exit Function
        End Try
        ' A missing table gives Nothing rather than an exception.
        If dt Is Nothing Then Return -1

        totalNumCols = dt.Columns.Count
        For i = 0 To totalNumCols - 1
            If colName = dt.Columns(i).ColumnName Then
                ' Val turns a trailing non-digit into 0, and also a trailing "0". Both cases
                ' append "1" rather than replacing the character, so "Age" becomes "Age1" and
                ' "Age10" becomes "Age101".
                lastDigit = Val(colName.Substring(colName.Length - 1, 1))
                If lastDigit = 0 Then
                    Return checkColumnnamesForRepetition(colName & CStr(lastDigit + 1), tableName)
                Else
                    Return checkColumnnamesForRepetition(colName.Substring(0, colName.Length - 1) & CStr(lastDigit + 1), tableName)
                End If
            End If

        Next

        checkColumnnamesForRepetition = colName
    End Function

    ''' <summary>
    ''' Trailing moving average of windowSize elements ending at currIndex, written to retVal, with
    ''' 0 returned on success. Example: currIndex 4 and windowSize 3 average elements 4, 3 and 2. It
    ''' returns -1 when the window would start before index 0.
    ''' </summary>
    Private Shared Function getAverageOfWindow(ByRef colData() As Object, ByVal currIndex As Integer, ByVal windowSize As Integer, ByRef retVal As Double) As Integer
        Dim j As Double
        Dim tempSum As Double

        If currIndex + 1 - windowSize < 0 Then
            getAverageOfWindow = -1
            Exit Function
        End If

        For j = currIndex To currIndex - windowSize + 1 Step -1
            Try
                ' An element whose addition throws is skipped but still counts in the divisor, so
                ' 3, an unusable element and 6 average to 9 / 3 = 3.
                tempSum += colData(j)
            Catch ex As Exception

            End Try
        Next

        retVal = tempSum / windowSize
        getAverageOfWindow = 0
    End Function

    ''' <summary>
    ''' Returns the nearest non-null value in the column, measured by row distance from rowindex.
    ''' The row itself is not examined. "down" holds earlier rows and "up" holds later rows.
    ''' Example: from row 5, with values at rows 3 and 6, down = 2 and up = 1, so row 6's value is
    ''' returned. On equal distances chooseDownIfEqual picks the earlier row.
    ''' </summary>
    Private Shared Function getClosestNonBlankCell(ByVal colIndex As Integer, ByVal rowindex As Integer, ByVal TableName As String, Optional ByVal chooseDownIfEqual As Boolean = True) As Object
        Dim j As Integer
        Dim up As Integer
        Dim down As Integer
        Dim upVal As Object
        Dim downVal As Object
        Dim l As Integer
        Dim dt As DataTable

        downVal = Nothing
        upVal = Nothing

        If TableName = "" Then
            dt = masterDataset.Tables(chosenDatasourceName)
        Else
            Try
                dt = masterDataset.Tables(TableName)
            Catch ex As Exception
                logError(ex.ToString)
                getClosestNonBlankCell = -1
                Exit Function
            End Try
        End If

        ' Scans toward row 0 and stops at the first non-null cell, recording its distance.
        For l = rowindex - 1 To 0 Step -1
            If Not IsDBNull(dt.Rows(l).Item(colIndex)) Then
                downVal = dt.Rows(l).Item(colIndex)
                down = Math.Abs(rowindex - l)
                Exit For
            End If
        Next

        For l = rowindex + 1 To dt.Rows.Count - 1
            If Not IsDBNull(dt.Rows(l).Item(colIndex)) Then
                upVal = dt.Rows(l).Item(colIndex)
                up = Math.Abs(rowindex - l)
                Exit For
            End If
        Next
        ' A side without a non-null row counts as infinitely far.
        If down = 0 Then down = Integer.MaxValue
        If up = 0 Then up = Integer.MaxValue
        ' When neither side finds a value, both distances are Integer.MaxValue and so count as
        ' equal. The result is then Nothing, because both candidates are still Nothing.
        If down < up Then
            getClosestNonBlankCell = downVal
        ElseIf down = up Then
            If chooseDownIfEqual Then
                getClosestNonBlankCell = downVal
            Else
                getClosestNonBlankCell = upVal
            End If
        Else
            getClosestNonBlankCell = upVal
        End If

    End Function

    ''' <summary>
    ''' Replaces, in place, the run of cells around rowIndex that are DBNull (when findWhat is
    ''' DBNull) or equal to findWhat. The replacements are linearly interpolated values, and 0 is
    ''' returned. The run must have a row on each side. A run that touches the first or last row
    ''' makes Rows(pointA - 1) or Rows(pointB + 1) throw, and that exception is not caught here.
    ''' </summary>
    Private Shared Function performInterpolation(ByVal findWhat As Object, ByVal rowIndex As Integer, ByVal colIndex As Integer, ByVal TableName As String) As Object
        Dim dt As DataTable
        Dim interval As Integer
        Dim j As Integer
        Dim pointA As Integer
        Dim pointB As Integer
        Dim increment As Double
        Dim x As Integer

        If TableName = "" Then
            dt = masterDataset.Tables(chosenDatasourceName)
        Else
            Try
                dt = masterDataset.Tables(TableName)
            Catch ex As Exception
                logError(ex.ToString)
                performInterpolation = -1
                Exit Function
            End Try
        End If

        ' pointA moves toward row 0 while cells still match, so it ends on the first row of the
        ' run. If rowIndex itself does not match, pointA stays at rowIndex and only that row is
        ' rewritten.
        pointA = rowIndex
        If IsDBNull(findWhat) Then
            For j = rowIndex To 0 Step -1
                If Not IsDBNull(dt.Rows(j).Item(colIndex)) Then
                    Exit For
                End If
                pointA = j
            Next

        Else
            For j = rowIndex To 0 Step -1
                If dt.Rows(j).Item(colIndex) <> findWhat Then
                    Exit For
                End If
                pointA = j
            Next
        End If

        ' pointB extends the run the same way toward the last row.
        pointB = rowIndex
        If IsDBNull(findWhat) Then
            For j = rowIndex To dt.Rows.Count - 1
                If Not IsDBNull(dt.Rows(j).Item(colIndex)) Then
                    Exit For
                End If
                pointB = j
            Next
        Else
            For j = rowIndex To dt.Rows.Count - 1
                If dt.Rows(j).Item(colIndex) <> findWhat Then
                    Exit For
                End If
                pointB = j
            Next
        End If

        ' The slope spreads the gap between the known values on either side of the run over the
        ' rows from pointA - 1 to pointB + 1. Rows 3 to 5 bounded by 10 at row 2 and 20 at row 6
        ' give (20 - 10) / 4 = 2.5 per row, so 12.5, 15 and 17.5.
        increment = (dt.Rows(pointB + 1).Item(colIndex) - dt.Rows(pointA - 1).Item(colIndex)) / (pointB + 1 - (pointA - 1))
        For j = pointA To pointB
            ' The first filled row adds one increment to the value above the run, so the row just
            ' below the run would receive the full gap.
            dt.Rows(j).Item(colIndex) = (increment * (j - pointA + 1)) + dt.Rows(pointA - 1).Item(colIndex)
        Next

        performInterpolation = 0
    End Function

    Public Shared Function getColumnType(ByVal colIndex As Integer, Optional ByVal tableName As String = "") As NSCOLTYPES

    End Function

    Private Shared Function getDatasetID(ByVal dt As DataTable) As Integer

    End Function

    ''' <summary>
    ''' DateTime and String columns default to "Input(Symbolic)"; every other data type defaults to
    ''' "Input".
    ''' </summary>
    Private Shared Function getDefaultColType(ByRef col As DataColumn) As String
        If col.DataType.FullName = "System.DateTime" Then
            getDefaultColType = "Input(Symbolic)"
        ElseIf col.DataType Is System.Type.GetType("System.String") Then
            getDefaultColType = "Input(Symbolic)"
        Else
            getDefaultColType = "Input"
        End If
    End Function


    ''' <summary>
    ''' Clears rows and/or column definitions of an existing table while keeping the table in
    ''' masterDataset. Returns -1 when the name is unknown, otherwise the Integer default 0.
    ''' </summary>
    Private Shared Function clearTable(ByVal tableName As String, Optional ByVal clearData As Boolean = True, Optional ByVal clearColumns As Boolean = True) As Integer
        Dim dt As DataTable

        If masterDataset.Tables.IndexOf(tableName) = -1 Then
            clearTable = -1
            Exit Function
        End If

        dt = masterDataset.Tables(tableName)

        If clearData Then
            dt.Clear()
        End If

        If clearColumns Then
            dt.Columns.Clear()
        End If
    End Function

    ''' <summary>
    ''' Builds an empty table named after dr("DatasetName") from that dataset's rows in
    ''' NSDatasetsColDef, in the order Select returns them. An existing table is replaced only when
    ''' overwriteDataTableIfExists is True. Returns 0 on success and -1 when there are no column
    ''' definitions or the table already exists.
    ''' </summary>
    Private Shared Function setUpTableSchemaForDataImport(ByVal dr As DataRow, ByVal overwriteDataTableIfExists As Boolean) As Integer
        Dim aCol As DataColumn
        Dim dataTbl As DataTable
        Dim j As Integer
        Dim colName As String
        Dim datasetName As String
        Dim dcRows() As DataRow
        Dim tempTypeName As String
        Dim isMaster As Boolean

        ' Single quotes in the name are doubled before it is embedded in the Select filter, so a
        ' name such as Q1's data matches literally instead of breaking the expression.
        datasetName = dr("DatasetName").ToString
        'First get the column definitions for this dataset
        dcRows = masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")

        ' A dataset without column definitions is rejected before any table is created or removed.
        If dcRows.Length < 1 Then
            logError("There are 0 columns found for " & datasetName)
            setUpTableSchemaForDataImport = -1
            Exit Function
        End If

        'Now determine what kind of table to add.  Create a datatable to represent the datasource in the
        'collection of all datatables
        If masterDataset.Tables.IndexOf(datasetName) <> -1 Then
            If overwriteDataTableIfExists = True Then
                ' Rows are cleared before the table is removed from the collection.
                masterDataset.Tables(datasetName).Clear()
                masterDataset.Tables.Remove(datasetName)
            Else
                logError("Dataset already exists")
                setUpTableSchemaForDataImport = -1
                Exit Function
            End If
        End If

        dataTbl = masterDataset.Tables.Add(datasetName)
        isMaster = False
        ' IsMaster is honoured only when it holds a Boolean; DBNull or any other type leaves
        ' isMaster False.
        If dr("IsMaster").GetType Is System.Type.GetType("System.Boolean") Then isMaster = CType(dr("IsMaster"), Boolean)

        If isMaster = True Then
            ' A master dataset becomes the default table for every method here that is given an
            ' empty name.
            chosenDatasourceName = datasetName
        End If

        num_of_columns = dcRows.Length
        ' ReDim without Preserve discards the previous contents, so these shared arrays always
        ' describe the most recently imported dataset.
        ReDim columnNames(num_of_columns - 1)
        ReDim columnTypes(num_of_columns - 1)
        ReDim columnTypesforISAM(num_of_columns - 1)

        For j = 0 To dcRows.Length - 1
            ' columnNames keeps the definition's name even when it is blank, while the table
            ' column itself is then named ColN, with N counted from 1.
            colName = dcRows(j)("colName")
            columnNames(j) = colName

            If colName <> "" Then
                ' Columns.Add throws DuplicateNameException if two definitions share a name.
                aCol = dataTbl.Columns.Add(colName)
            Else
                aCol = dataTbl.Columns.Add("Col" & CStr(j + 1))
            End If

            ' Only double and string types fill in the two type arrays. Any other type leaves
            ' columnTypes(j) at its enum default and columnTypesforISAM(j) as Nothing.
            aCol.DataType = getVBType(dcRows(j)("colType").ToString)
            tempTypeName = aCol.DataType.Name.ToLower
            If tempTypeName = "double" Then
                columnTypes(j) = NSCOLTYPES.Input
                columnTypesforISAM(j) = "Double"
            ElseIf tempTypeName = "string" Then
                columnTypes(j) = NSCOLTYPES.InputSymbolic
                columnTypesforISAM(j) = "Text"
            End If

        Next

        setUpTableSchemaForDataImport = 0
    End Function

    Private Shared Function setUpPreprocessingColumns(ByVal dr As DataRow) As Integer

    End Function

    ''' <summary>
    ''' Maps type names case-insensitively to OleDB column types: "string" becomes Text, "double"
    ''' becomes Double, "integer" becomes Integer, and anything else becomes Text. The names match
    ''' getColumnTypesOfDataTable output once lowered, so a .NET "Int32" column ends up as Text.
    ''' </summary>
    Private Shared Function convertArrayOfNSDataTypeToOleDB(ByVal nsArray() As String) As String()
        Dim oleArray() As String
        Dim i As Integer
        Dim tempStr As String

        ReDim oleArray(nsArray.Length - 1)

        For i = 0 To nsArray.Length - 1
            tempStr = nsArray(i).ToLower

            If tempStr = "string" Then
                oleArray(i) = "Text"
            ElseIf tempStr = "double" Then
                oleArray(i) = "Double"
            ElseIf tempStr = "integer" Then
                oleArray(i) = "Integer"
            Else
                oleArray(i) = "Text"
            End If
        Next

        convertArrayOfNSDataTypeToOleDB = oleArray
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty array, when the table has no columns, so callers must test for
    ''' Nothing.
    ''' </summary>
    Private Shared Function getColumnNamesOfDataTable(ByVal dt As DataTable) As String()
        Dim tempArray() As String
        Dim j As Integer

        If dt.Columns.Count = 0 Then Return Nothing

        ReDim tempArray(dt.Columns.Count - 1)
        For j = 0 To dt.Columns.Count - 1
            tempArray(j) = dt.Columns(j).ColumnName
        Next

        Return tempArray
    End Function

    ''' <summary>
    ''' Returns the .NET short type names, such as "Double" or "String", or Nothing when there are
    ''' no columns.
    ''' </summary>
    Private Shared Function getColumnTypesOfDataTable(ByVal dt As DataTable) As String()
        Dim tempArray() As String
        Dim j As Integer

        If dt.Columns.Count = 0 Then Return Nothing

        ReDim tempArray(dt.Columns.Count - 1)
        For j = 0 To dt.Columns.Count - 1
            tempArray(j) = dt.Columns(j).DataType.Name
        Next

        Return tempArray
    End Function

    ''' <summary>
    ''' Given tablename, looks for a corresponding table with a number at the end.  If the name is taken, it suggests a numbered version;
    ''' otherwise it removes characters that are not compatible with the database and CaldeNex
    ''' </summary>
    Public Shared Function suggestTableName(ByVal tableName As String) As String
        Dim ret As String
        Dim loc As Integer
        Dim i As Integer

        ' An empty name is handled like a taken name and starts the numbering at "1".
        If masterDataset.Tables.IndexOf(tableName) <> -1 Or tableName = "" Then
            i = 1
            ret = tableName & i
            If tableName <> "" Then
                Try
                    ' A trailing nonzero digit is replaced by 1, so "Sales2" is tried first as
                    ' "Sales1". A non-digit makes CInt throw and keeps the plain suffix, so
                    ' "Sales" becomes "Sales1". A trailing 0 also keeps the suffix, so "Data10"
                    ' becomes "Data101".
                    If CInt(Right(tableName, 1)) <> 0 Then
                        ret = Left(tableName, tableName.Length - 1) & i
                    End If
                Catch ex As Exception
                    ret = tableName & i
                End Try
            End If

            ' Each pass swaps the trailing counter for the next one, so "Sales9" becomes
            ' "Sales10". Only a free name ends the method here. After 999 tries execution falls
            ' through and returns the original name with the characters below removed.
            While i < 1000
                If (masterDataset.Tables.IndexOf(ret) = -1) Then
                    Return ret
                End If
                i = i + 1
                ret = Left(ret, Len(ret) - Len(CStr(i - 1))) & i
            End While
        End If

        ' Each block finds only the first occurrence of its character with InStr and cuts it out,
        ' so "a:b" becomes "ab".
        loc = InStr(tableName, ":", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, ";", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, "\", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, "/", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, "*", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, ".", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        loc = InStr(tableName, "|", CompareMethod.Text)
        If loc <> 0 Then
            Dim a As String = tableName.Substring(0, loc - 1)
            Dim b As String = tableName.Substring(loc, tableName.Length - loc)
            tableName = a & b
        End If
        
        Return tableName
    End Function

    ''' <summary>
    ''' Fills retArray with one column type per definition row of datasourceName and returns 0, or
    ''' -1 on any lookup failure. A dataset whose NSDatasetsInfo row names a parent in ChildOf
    ''' copies each type from the parent column of the same name. Every other column gets
    ''' NSCOLTYPES.Input, as text or as the enum value depending on returnAsString.
    ''' </summary>
    Private Shared Function getColTypes(ByVal datasourceName As String, ByRef retArray() As Object, Optional ByVal returnAsString As Boolean = True) As Integer
        Dim dsi As DataTable
        Dim dcd As DataTable
        Dim ds As DataTable
        Dim currDsi() As DataRow
        Dim currDcd() As DataRow
        Dim currCol() As DataRow
        Dim i As Integer
        Dim parentDatasetName As String
        Dim tempTypeObj As Object

        If masterDataset.Tables.IndexOf(datasourceName) = -1 Then
            logError("Cannot find " & datasourceName & " in the collection of datasets.")
            getColTypes = -1
            Exit Function
        End If

        If masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1 Then
            logError("Cannot find NSDatasetsColDef.")
            getColTypes = -1
            Exit Function
        End If

        If masterDataset.Tables.IndexOf("NSDatasetsInfo") = -1 Then
            logError("Cannot find NSDatasetsInfo.")
            getColTypes = -1
            Exit Function
        End If

        dsi = masterDataset.Tables("NSDatasetsInfo")
        dcd = masterDataset.Tables("NSDatasetsColDef")
        ds = masterDataset.Tables(datasourceName)

        ' Only the first matching NSDatasetsInfo row is used for the parent name.
        currDsi = dsi.Select("DatasetName='" & Replace(datasourceName, "'", "''") & "'")
        If currDsi.Length < 1 Then
            logError(datasourceName & " cannot be found in NSDatasetsInfo. Project file may be corrupted.")
            getColTypes = -1
            Exit Function
        End If

        parentDatasetName = ""
        If Not currDsi(0)("ChildOf") Is DBNull.Value Then
            parentDatasetName = currDsi(0)("ChildOf")
        End If

        currCol = dcd.Select("DatasetName='" & Replace(datasourceName, "'", "''") & "'")
        If currCol.Length < 1 Then
            logError("Cannot find any column definition for the dataset " & datasourceName)
            getColTypes = -1
            Exit Function
        End If

        ' retArray is sized before the later checks, so a failure after this point leaves it
        ' allocated and partly filled.
        ReDim retArray(currCol.Length - 1)

        If Not parentDatasetName = "" Then
            If masterDataset.Tables.IndexOf(parentDatasetName) = -1 Then
                logError("Cannot find dataset " & parentDatasetName)
                getColTypes = -1
                Exit Function
            End If

            For i = 0 To currCol.Length - 1
                currDcd = dcd.Select("DatasetName='" & Replace(parentDatasetName, "'", "''") & "' AND colName='" & Replace(currCol(i)("colName").ToString, "'", "''") & "'")
                ' A column missing from the parent falls back to Input, while two or more matching
                ' parent rows abort with -1.
                If currDcd.Length > 0 Then
                    If currDcd.Length > 1 Then
                        logError("More than one row matches for the same select conditions. Project file could be corrupt.")
                        getColTypes = -1
                        Exit Function
                    End If

                    tempTypeObj = currDcd(0)("colType")
                    If returnAsString Then
                        retArray(i) = tempTypeObj.ToString
                    Else
                        retArray(i) = tempTypeObj
                    End If
                Else
                    If returnAsString Then
                        retArray(i) = NSCOLTYPES.Input.ToString
                    Else
                        retArray(i) = NSCOLTYPES.Input
                    End If
                End If
            Next
        Else
            For i = 0 To currCol.Length - 1
                If returnAsString Then
                    retArray(i) = NSCOLTYPES.Input.ToString
                Else
                    retArray(i) = NSCOLTYPES.Input
                End If
            Next
        End If

        getColTypes = 0
    End Function

    ''' <summary>
    ''' Distinguishes which definition table is missing: -1 for NSDatasetsInfo and -2 for
    ''' NSDatasetsColDef, with 0 when both exist.
    ''' </summary>
    Public Shared Function checkForProjectDefTables() As Integer
        Dim dsi As DataTable
        Dim dcd As DataTable

        If masterDataset.Tables.IndexOf("NSDatasetsInfo") = -1 Then
            logError("Cannot find NSDatasetsInfo")
            checkForProjectDefTables = -1
            Exit Function
        End If

        If masterDataset.Tables.IndexOf("NSDatasetsColdef") = -1 Then
            logError("Cannot find NSDatasetsColDef")
            checkForProjectDefTables = -2
            Exit Function
        End If

        checkForProjectDefTables = 0
    End Function

    ''' <summary>
    ''' Samples at most numRowsToCheck leading rows and sets result to False at the first cell that
    ''' is neither numeric nor blank. A DBNull cell converts to an empty string, so nulls do not
    ''' count against the column. The return value is 0 whenever the check ran, even when result is
    ''' False, and -1 only for an unknown table or an out-of-range index. An empty table yields
    ''' True.
    ''' </summary>
    Public Shared Function isColumnNumeric(ByVal datasetName As String, ByVal colIndex As Integer, ByRef result As Boolean, Optional ByVal numRowsToCheck As Integer = 100) As Integer
        Dim dt As DataTable
        Dim i As Integer

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find " & datasetName)
            isColumnNumeric = -1
            Exit Function
        End If

        dt = masterDataset.Tables(datasetName)
        If colIndex < 0 Or colIndex > dt.Columns.Count - 1 Then
            logError("Column Index is greater than the number of columns available in the dataset.")
            isColumnNumeric = -1
            Exit Function
        End If


        If dt.Rows.Count < numRowsToCheck Then numRowsToCheck = dt.Rows.Count
        For i = 0 To numRowsToCheck - 1
            ' Example: the cells "12", "", "abc" give False at the third row.
            If Not IsNumeric(dt.Rows(i).Item(colIndex)) And dt.Rows(i).Item(colIndex).ToString <> "" Then
                result = False
                Return 0
            End If
        Next

        result = True
        Return 0
    End Function

#Region "Custom Error Classes and handlers"

#End Region

End Class
