' Reads tabular data from Excel workbooks through COM interop, and from delimited text lines into
' the shared masterDataset, plus small path and array helpers. Each Excel function starts its own
' Excel instance, acquires the workbook, sheets and ranges in order, logs any failure and returns
' a numeric code (1017 missing file, 1018 open failure, 1019 read failure, 10110 sheet access
' failure), then releases what it holds and quits Excel. splitRows works on the shared allRows
' line array, which must be filled before the call, and builds a table's schema, column types and
' rows from it. Several functions write shared state: num_of_datasources, datasourceNames and
' chosenDatasourceName.
Imports System.Runtime.InteropServices

Partial Public Class mdleDataAccess

    ''' <summary>
    ''' Returns either the first 15 rows of the named sheet as a 1-based two-dimensional Object
    ''' array or an Integer error code, so callers must test the type of the result. The header row
    ''' sets the width: with headers in A1:E1, the last cell is E15 and the array is 15 by 5.
    ''' </summary>
    Public Shared Function getWorksheetDataForFormatting(ByVal dbLocation As String, ByVal WorksheetName As String) As Object
        Dim xlapp As New Excel.Application
        Dim sheetCount As Integer
        Dim failed As Boolean = False
        ' Starts as 0 but is overwritten on every path, either with an error code or with the data
        ' array.
        Dim returnVal As Object = 0
        Dim xlBooks As Excel.Workbooks
        Dim xlBook As Excel.Workbook
        Dim xlSheet As Object
        Dim xlSheets As Excel.Sheets
        Dim firstCell As Excel.Range
        Dim headerRange As Excel.Range
        Dim lastCell As Excel.Range
        Dim dataRange As Excel.Range
        Dim dataArr(,) As Object

        If Not System.IO.File.Exists(dbLocation) Then
            failed = True
            returnVal = 1017
        Else
            Try
                xlBooks = xlapp.Workbooks
            Catch ex As Exception
                returnVal = 1018
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo closeBooks
            End Try
            Try

                xlBook = xlBooks.Open(dbLocation)

            Catch ex As Exception
                returnVal = 1018
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo closeBooks
            End Try

            Try
                ' Worksheets on the application reads the sheets of the active workbook, which is
                ' the one just opened. Its count is also published as num_of_datasources.
                xlSheets = xlapp.Worksheets
                sheetCount = xlSheets.Count
                num_of_datasources = sheetCount
            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo closeSheets
            End Try
            Try
                ' Indexing the Sheets collection by name fails when no sheet has that name, and
                ' that failure is reported as 10110.
                xlSheet = xlSheets(WorksheetName)
            Catch ex As Exception
                returnVal = 10110
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo closeSheets
            End Try
            Try
                firstCell = xlSheet.Range("A1")
            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo releaseFirstCell
            End Try
            Try
                ' The header runs from A1 to the right as far as Excel's End(xlToRight) navigation
                ' goes, so its column count sets the width of the data block.
                headerRange = xlSheet.Range(firstCell, firstCell.End(Excel.XlDirection.xlToRight))
            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo releaseHeaderRange
            End Try
            Try
                ' The row number is fixed at 15, so exactly fifteen rows, header included, are
                ' read whether or not they hold data.
                lastCell = xlSheet.Cells(15, headerRange.Columns.Count)
            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo releaseLastCell
            End Try
            Try
                dataRange = xlSheet.Range(headerRange, lastCell)

            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo releaseDataRange
            End Try


            Try
                dataArr = dataRange.Value
            Catch ex As Exception
                returnVal = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
            End Try
            ' A failed Value read falls through to here with failed set, so the code is fixed at
            ' 1019 before cleanup.
            If Not failed Then
                returnVal = dataArr
            Else
                returnVal = 1019
            End If

' Cleanup labels run in reverse order of acquisition, and each failure jumps to the label that
' releases the object it was getting, so that all those obtained before it are released too.
releaseDataRange:

            Marshal.ReleaseComObject(dataRange)
            dataRange = Nothing
releaseLastCell:
            Marshal.ReleaseComObject(lastCell)
            lastCell = Nothing
releaseHeaderRange:
            Marshal.ReleaseComObject(headerRange)

            headerRange = Nothing
releaseFirstCell:

            Marshal.ReleaseComObject(firstCell)
            firstCell = Nothing

releaseSheet:

            Marshal.ReleaseComObject(xlSheet)

            xlSheet = Nothing
closeSheets:
            Marshal.ReleaseComObject(xlSheets)
            xlSheets = Nothing
CloseWorkbook:
            ' Passing False closes without saving, so Excel shows no save prompt.
            xlBook.Close(False)

            Marshal.ReleaseComObject(xlBook)

            xlBook = Nothing
closeBooks:
            Marshal.ReleaseComObject(xlBooks)

            xlBooks = Nothing
        End If


        ' Quit and release run on every path, including a missing file, so the Excel instance
        ' created at declaration is shut down.
        xlapp.Quit()


        Marshal.ReleaseComObject(xlapp)
        xlapp = Nothing

        Return returnVal
    End Function

    ''' <summary>
    ''' Returns 0 on success, because the return value is only assigned on failure. Without
    ''' retWSNames the names go to the shared datasourceNames and num_of_datasources. With it, the
    ''' caller's array is replaced.
    ''' </summary>
    Public Shared Function getExcelDBWorksheetNames(ByVal dbLocation As String, Optional ByRef retWSNames() As String = Nothing) As Integer
        Dim xlapp As New Excel.Application
        Dim xlBooks As Excel.Workbooks
        Dim xlBook As Excel.Workbook
        Dim xlSheets As Excel.Sheets
        Dim xlSheet As Object
        Dim sheetCount As Integer
        Dim failed As Boolean = False
        Dim i As Integer

        If Not System.IO.File.Exists(dbLocation) Then
            failed = True
            getExcelDBWorksheetNames = 1017
            mdleErrorHandling.logError("Database file canno be found")

        Else

            Try
                xlBooks = xlapp.Workbooks
            Catch ex As Exception
                failed = True
                getExcelDBWorksheetNames = 1018
                mdleErrorHandling.logError(ex.ToString)
                GoTo quitApp
            End Try
            Try

                xlBook = xlBooks.Open(dbLocation)

            Catch ex As Exception
                failed = True
                getExcelDBWorksheetNames = 1018
                mdleErrorHandling.logError(ex.ToString)
                GoTo closeBooks
            End Try
            Try
                xlSheets = xlapp.Worksheets
                sheetCount = xlSheets.Count
            Catch ex As Exception
                getExcelDBWorksheetNames = 1019
                failed = True
                mdleErrorHandling.logError(ex.ToString)
                GoTo CloseWorkbook
            End Try
            ' ReDim to sheetCount gives sheetCount+1 slots, and the loop fills indexes 0 to
            ' sheetCount-1. With 3 sheets the array has 4 entries and the last stays Nothing.
            If retWSNames Is Nothing Then
                ReDim datasourceNames(sheetCount)

                num_of_datasources = sheetCount
            Else
                ReDim retWSNames(sheetCount)
            End If
            Try
                ' The COM Sheets collection is indexed from 1, hence the i - 1 when storing.
                For i = 1 To sheetCount
                    xlSheet = xlSheets(i)
                    If retWSNames Is Nothing Then

                        datasourceNames(i - 1) = xlSheet.Name
                    Else
                        retWSNames(i - 1) = xlSheet.Name
                    End If

                Next
            Catch ex As Exception
                getExcelDBWorksheetNames = 10110
                mdleErrorHandling.logError(ex.ToString)
                Exit Function
            End Try

            Marshal.ReleaseComObject(xlSheet)
            xlSheet = Nothing
closeSheets:
            Marshal.ReleaseComObject(xlSheets)
            xlSheets = Nothing
CloseWorkbook:

            xlBook.Close(False)

            Marshal.ReleaseComObject(xlBook)
            xlBook = Nothing
closeBooks:
            Marshal.ReleaseComObject(xlBooks)
            xlBooks = Nothing
quitApp:
        End If
        xlapp.Quit()
        Marshal.ReleaseComObject(xlapp)
        xlapp = Nothing

    End Function

    ''' <summary>
    ''' Loads the shared allRows lines into the masterDataset table tableName. It returns 0 on
    ''' success, -1 on failure, or the nonzero code from column type detection. With skipSchemaSetup
    ''' the existing columns are reused and rows are appended.
    ''' </summary>
    Public Shared Function splitRows(ByVal dbLocation As String,
                                     ByVal mydelimiter() As Char,
                                     Optional ByRef fieldNamesExist As Boolean = True,
                                     Optional ByRef numRowstoSkip As Integer = 0,
                                     Optional ByVal numRowsToRead As Integer = -1,
                                     Optional ByVal numFields As Integer = -1,
                                     Optional ByVal tableName As String = "",
                                     Optional ByVal skipSchemaSetup As Boolean = False,
                                     Optional ByVal forceColumnTypesToString As Boolean = False, Optional ByVal autoDetectDelimiters As Boolean = False) As Integer


        Dim s_index As Integer
        Dim i As Integer
        Dim e_index As Integer
        Dim j As Integer
        Dim rowsArr As Object()
        Dim myRow As DataRow
        Dim ex As Exception
        Dim dataFound As Boolean


        ' Detection may change the delimiters, the rows to skip and the header flag, so it runs
        ' before they are used.
        If skipSchemaSetup = False AndAlso autoDetectDelimiters = True Then
            If detectDelimiters(allRows, mydelimiter, numRowstoSkip, fieldNamesExist) <> 0 Then
                Return -1
            End If
        End If

        ' For example, with allRows starting at 0, two rows to skip and a header line, data starts
        ' at index 3.
        If fieldNamesExist = True Then
            s_index = LBound(allRows) + 1 + numRowstoSkip
        Else
            s_index = LBound(allRows) + numRowstoSkip
        End If
        e_index = UBound(allRows)
        ' The read limit applies only when there are more than 101 lines, and it bounds only the
        ' type-detection scan below. Every row from s_index to the end is still loaded.
        If numRowsToRead <> -1 AndAlso UBound(allRows) > 100 Then
            e_index = s_index + numRowsToRead - 1
        End If

        If tableName = "" Then
            tableName = suggestTableName(System.IO.Path.GetFileName(dbLocation))
        End If

        If masterDataset.Tables.IndexOf(tableName) = -1 Then

            masterDataset.Tables.Add(tableName)

        End If
        If skipSchemaSetup = False Then
            ' A table with a single column keeps it. A table with more columns is cleared so the
            ' schema is rebuilt from the text.
            If masterDataset.Tables(tableName).Columns.Count > 1 Then
                masterDataset.Tables(tableName).Columns.Clear()
            End If


            ' The schema comes from the first line after the skipped ones, which is the header
            ' line when field names exist.
            If getTextFileSchema(fieldNamesExist, allRows(LBound(allRows) + numRowstoSkip), mydelimiter, numFields, tableName, False) <> 0 Then
                Return -1
            End If

            dataFound = False

            ' Column types are inferred from the first non-empty row in the scanned range only. If
            ' that range has no such row, every column is made a string.
            For i = s_index To e_index
                If allRows(i) <> "" Then

                    splitRows = findDataTypeOfColumn(allRows(i), mydelimiter)
                    dataFound = True
                    If splitRows <> 0 Then
                        Exit Function
                    End If
                    Exit For

                End If

            Next

            If dataFound = False Then
                forceColumnTypesToString = True
            End If
            If setDataColumnTypes(tableName, forceColumnTypesToString) <> 0 Then
                Return -1
            End If

        End If
        Try

            For i = s_index To UBound(allRows)
                If allRows(i) <> "" Then

                    rowsArr = allRows(i).Split(mydelimiter)

                    Try
                        ' Rows.Add converts the split strings to the column types. If that fails,
                        ' the row is rebuilt field by field so that empty fields become DBNull,
                        ' and a failure there ends the load through the outer handler.
                        masterDataset.Tables(tableName).Rows.Add(rowsArr)
                    Catch ex

                        myRow = masterDataset.Tables(tableName).NewRow()
                        For j = 0 To rowsArr.GetLength(0) - 1
                            If rowsArr(j) <> "" Then
                                myRow(j) = rowsArr(j)
                            Else
                                myRow(j) = DBNull.Value
                            End If
                        Next
                        masterDataset.Tables(tableName).Rows.Add(myRow)
                    End Try

                End If
            Next
        Catch ex
            mdleErrorHandling.logError(ex.ToString)
            Return -1
        End Try
        ' AcceptChanges marks the loaded rows as unchanged. allRows is cleared only after a
        ' successful load.
        masterDataset.Tables(tableName).AcceptChanges()
        allRows = Nothing
        Return 0

    End Function

    ''' <summary>
    ''' Returns a new array without the empty strings, in their original order, and leaves the input
    ''' unmodified. The buffer has one slot more than the input and is trimmed to the count kept:
    ''' five lines with two empty give three, and all empty gives a zero-length array.
    ''' </summary>
    Public Shared Function removeNullRows(ByRef datarows() As String)
        Dim i As Integer
        Dim j As Integer
        Dim arr(UBound(datarows) - LBound(datarows) + 1) As String

        j = LBound(datarows)


        For i = LBound(datarows) To UBound(datarows)
            If datarows(i) <> "" Then
                arr(j) = datarows(i)
                j = j + 1

            End If

        Next
        ReDim Preserve arr(j - 1)

        Return arr
    End Function

    'takes in a filename and extracts and returns just the filename from the given path
    Public Shared Function extractFileName(ByVal fileLocation As String,
                                           Optional ByVal setChosenDatasourceName As Boolean = True,
                                                        Optional ByRef numChars As Integer = Nothing) As String

        Dim temp() As String
        ' A backslash or a slash counts as a separator. A path without one returns the whole
        ' string as the name.
        temp = fileLocation.Split("\"c, "/"c)

        If setChosenDatasourceName = True Then
            chosenDatasourceName = temp(UBound(temp))
        End If
        ' numChars reports the length of the name so that extractFilePath can cut it off.
        numChars = temp(UBound(temp)).Length

        Return temp(UBound(temp))

    End Function

    ''' <summary>
    ''' Returns the part of the path before the last separator. For C:\data\a.csv the name has 5
    ''' characters, so 13 - 6 = 7 characters remain, giving C:\data. The path must contain a
    ''' separator, because otherwise the computed length is negative and Left throws. By default it
    ''' also sets chosenDatasourceName.
    ''' </summary>
    Public Shared Function extractFilePath(ByVal fileLocation As String,
                                           Optional ByVal setChosenDatasourceName As Boolean = True) As String

        Dim numChars As Integer
        extractFileName(fileLocation, setChosenDatasourceName, numChars)

        Return Left(fileLocation, fileLocation.Length - (numChars + 1))

    End Function

End Class
