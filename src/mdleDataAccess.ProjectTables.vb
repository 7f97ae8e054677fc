Option Strict Off
Option Explicit On

Partial Public Class mdleDataAccess

    'Global Events declared here

    'Global Variables Declared Here

#Region "Private Functions"

    'The following function creates a dataset based on a random partitioning algorithm specified by the selectionType parameter
    Private Shared Function createDatasetByRandomSelection(ByVal newDatasetName As String, ByVal sourceDataSetName As String, ByVal selectionType As NS_PARTITIONDB_TYPES, ByVal selectionParams As Object, Optional ByVal nsdbTableName As String = "", Optional ByVal acceptChangesDuringFill As Boolean = False) As Integer

        Dim parameterArray() As String
        Dim colValues() As Object

        ' selectionParams is late-bound (Option Strict Off). It needs Length and an index, and an
        ' empty array returns -1 with nothing logged.
        If selectionParams.Length < 1 Then
            Return -1
        End If
        Dim masterTable As DataTable
        Dim newTable As DataTable
        Dim percent As Double
        Dim numRowsToPartition As Integer
        Dim rowNum As Integer = 0
        Dim randomRow As Integer

        'Check if sourceDatasetName is actually present in masterDataset
        If masterDataset.Tables.IndexOf(sourceDataSetName) = -1 Then
            logError("Cannot find " & sourceDataSetName)
            Return -1
        End If

        If (selectionType = NS_PARTITIONDB_TYPES.RandomSelection_ByPercentage) Then

            'if selectionType is byPercentage then selectionParams(0) is cast as a double
            If selectionParams(0).GetType() IsNot Type.GetType("System.Double") Then
                Return -1
            Else
                percent = CDbl(selectionParams(0))
            End If

            'Calculate number of rows as a percentage 
            numRowsToPartition = CInt(masterDataset.Tables(sourceDataSetName).Rows.Count * (percent / 100))

        ElseIf (selectionType = NS_PARTITIONDB_TYPES.RandomSelection_ByNumberOfRows) Then

            'if the selectionType is byNumberOfRows then selectionParams(0) is cast as an integer
            If selectionParams(0).GetType() IsNot Type.GetType("System.Int32") Then
                Return -1
            Else
                numRowsToPartition = CInt(selectionParams(0))
            End If
        Else

            'the selectionType is neither byPercentage nor byNumberOfRows. Hence, it must be an error
            logError("Incorrect partition type")
            Return -1
        End If


        'Data Integrity Checks
        'check if numRowsToPartition is greater than the number of rows in master or if numRowsToPartition is less than 1
        If numRowsToPartition < 1 Or numRowsToPartition > masterDataset.Tables(sourceDataSetName).Rows.Count Then
            logError("Number of rows to be partitioned cannot be smaller than 1 or greater than the total number of rows in the dataset")
            Return -1
        End If

        'Check if newDatasetName is already present in masterDataset
        If (masterDataset.Tables.IndexOf(newDatasetName) <> -1) Then
            logError(newDatasetName & " already exists")
            Return -1
        End If

        masterTable = masterDataset.Tables(sourceDataSetName)

        If raiseEvents Then
            RaiseEvent StartProcessing()
        End If

        newTable = masterTable.Clone()
        ' Kept to put the moved rows back, in their order, if the user aborts.
        Dim masterCopy As DataTable = masterTable.Copy()

        For rowNum = 0 To numRowsToPartition - 1

            'randomRow is a random integer between 0 and the current number of rows in masterTable - 1
            randomRow = CInt(Int(masterTable.Rows.Count * Rnd()))

            'Add the row to newTable
            newTable.Rows.Add(masterTable.Rows(randomRow).ItemArray)


            'Delete the row from the masterTable so that a second copy of it does not get added to newTable
            masterTable.Rows(randomRow).Delete()
            ' AcceptChanges on a Deleted row takes it out of Rows at once, which shrinks the range
            ' that the next random pick draws from.
            masterTable.Rows(randomRow).AcceptChanges()

            If raiseEvents Then
                ' The status event fires at rowNum 0, 100, 200 and so on. With 250 rows, rowNum
                ' 100 reports CInt(101 / 250 * 100) = 40.
                If (rowNum Mod 100 = 0) Then
                    'Raise the status event every 100 rows
                    Dim percentComplete As Integer = CInt((rowNum + 1) / numRowsToPartition * 100)
                    RaiseEvent Status(percentComplete, "")
                End If
                'check if user has aborted processing
                If (abortProcessing = True) Then
                    If raiseEvents Then
                        RaiseEvent Finished()
                    End If
                    logError("Processing aborted on user request")
                    GoTo ProcessingAborted
                End If
            End If
        Next

        ' This settles the row deletions already accepted one by one in the loop above.
        masterTable.AcceptChanges()
        newTable.AcceptChanges()

        Dim keyColumnIndex As Integer
        ' The child keeps only data columns. The master's "<name>_nspkey" column stays on the
        ' master table.
        keyColumnIndex = newTable.Columns.IndexOf(masterTable.TableName & "_nspkey")

        If (keyColumnIndex <> -1) Then
            'this means that newDataset has an nspkey column that needs to be removed
            newTable.Columns.Remove(masterTable.TableName & "_nspkey")
        End If

        'change the newTable to newDatasetName 
        newTable.TableName = newDatasetName

        'add newTable to the collection of Datasets in masterDataset
        masterDataset.Tables.Add(newTable)
        ' This clears pending changes across the whole dataset, so the newly added table starts
        ' out unchanged.
        masterDataset.AcceptChanges()

        If raiseEvents Then
            RaiseEvent Finished()
        End If


        'now that all data processing components are done, update the project information table i.e. NSDatsetsInfo (if project already exists)

        parameterArray = {"DatasetName", "IsMaster", "ChildOf", "PartitionedBy", "numColumns", "numRows", "DBLocation", "saved"}
        colValues = {newDatasetName, False, masterTable.TableName, selectionType, newTable.Columns.Count, newTable.Rows.Count, "", False}

        ' The child's info row has to exist before addRecordsToColDefTable runs, because that
        ' function reads ChildOf from it. saved = False marks the project as changed.
        updateProjectInfoTable(colValues, parameterArray)

        parameterArray = {"DatasetName", "numColumns", "numRows", "saved"}
        ' This is recorded after the rows leave the master, so numRows holds the reduced count.
        colValues = {masterTable.TableName, masterTable.Columns.Count, masterTable.Rows.Count, False}

        'update master
        updateProjectInfoTable(colValues, parameterArray, False)

        'Update project definition information i.e. NSDatasetsColDef
        'create a new NSDatasetsColDef information table if one does not already exist otherwise update it
        If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
            createDatasetColumnInfoTable(newDatasetName)
        End If

        Dim dt As DataTable
        dt = masterDataset.Tables(newDatasetName)

        ' This adds one NSDatasetsColDef row per column of the new table. Because ChildOf is set,
        ' the column types then come from getColTypes.
        Return addRecordsToColDefTable(dt)

ProcessingAborted:
        newTable.Dispose()
        masterTable.Clear()
        masterTable.Merge(masterCopy)
        masterTable.AcceptChanges()

        Return -1

    End Function

    'The following function creates a dataset from a contiguous block of rows specified by the selectionParams parameter
    Private Shared Function createDatasetByContiguousBlock(ByVal newDatasetName As String, ByVal sourceDataSetName As String, ByVal selectionParams As Object, Optional ByVal nsdbTableName As String = "", Optional ByVal acceptChangesDuringFill As Boolean = False) As Integer

        Dim parameterArray() As String
        Dim colValues() As Object

        If selectionParams.Length < 2 Then
            logError("Incorrect number of parameters passed to createDatasetByContiguousBlock function")
            Return -1
        End If
        Dim masterTable As DataTable
        Dim newTable As DataTable
        Dim startRow As Integer
        Dim endRow As Integer
        Dim rowNum As Integer

        If selectionParams(0).GetType() IsNot Type.GetType("System.Int32") Then
            logError("Incorrect type of parameter (0) passed to createDatasetByContiguousBlock function")
            Return -1
        Else
            If selectionParams(1).GetType() IsNot Type.GetType("System.Int32") Then
                logError("Incorrect type of parameter (1) passed to createDatasetByContiguousBlock function")
                Return -1
            Else
                startRow = CInt(selectionParams(0))
                endRow = CInt(selectionParams(1))
            End If
        End If

        'Check if sourceDatasetName is actually present in masterDataset
        If masterDataset.Tables.IndexOf(sourceDataSetName) = -1 Then
            logError("Cannot find " & sourceDataSetName)
            Return -1
        End If

        'Check if newDatasetName is already present in masterDataset
        If (masterDataset.Tables.IndexOf(newDatasetName) <> -1) Then
            logError(newDatasetName & " already exists.")
            Return -1
        End If

        'Check if start row < 0 or if the end row crosses the total number of rows in masterTable then return with an error
        If startRow < 0 Or endRow > masterDataset.Tables(sourceDataSetName).Rows.Count - 1 Then
            logError("startRow is less than 0 or endRow is greater than total rows in dataset")
            Return -1
        End If

        If raiseEvents Then
            RaiseEvent StartProcessing()
        End If

        masterTable = masterDataset.Tables(sourceDataSetName)

        newTable = masterTable.Clone()

        'select rows from startRow to endRow and add to newTable
        For rowNum = startRow To endRow
            newTable.Rows.Add(masterTable.Rows(rowNum).ItemArray)
            If raiseEvents Then
                If (rowNum Mod 100 = 0) Then
                    ' The status event fires when the absolute rowNum is a multiple of 100, but
                    ' the percentage counts from startRow. With startRow 50 and endRow 249, rowNum
                    ' 100 reports CInt(51 / 200 * 100) = 26.
                    Dim percentComplete As Integer = CInt((rowNum - startRow + 1) / (endRow - startRow + 1) * 100)
                    'Raise the status event every 100 rows
                    RaiseEvent Status(percentComplete, "")
                End If
                'check if user has aborted processing
                If (abortProcessing = True) Then
                    If raiseEvents Then
                        RaiseEvent Finished()
                    End If
                    logError("Processing aborted on user request")
                    GoTo ProcessingAborted
                End If

            End If
        Next

        'Delete all rows from startRow to endRow  from the masterTable so that they cannot be added to newTable anymore
        For rowNum = startRow To endRow
            masterTable.Rows(rowNum).Delete()
        Next

        newTable.AcceptChanges()
        ' This is where the block leaves the master. Rows after endRow move down by the block
        ' length, for example 10 places when startRow is 10 and endRow is 19.
        masterTable.AcceptChanges()
        masterDataset.AcceptChanges()

        If raiseEvents Then
            RaiseEvent Finished()
        End If

        'Now that all data processing components are done, update the dataset information table NSDatasetsInfo

        Dim keyColIndex As Integer
        ' Clone copies the source table name, and the rename only comes later, so this looks for
        ' the master's "<name>_nspkey" column, just as the random path does.
        keyColIndex = newTable.Columns.IndexOf(newTable.TableName & "_nspkey")

        If (keyColIndex <> -1) Then
            newTable.Columns.Remove(newTable.TableName & "_nspkey")
        End If

        newTable.TableName = newDatasetName
        masterDataset.Tables.Add(newTable)

        parameterArray = {"DatasetName", "IsMaster", "ChildOf", "PartitionedBy", "numColumns", "numRows", "DBLocation", "saved"}

        colValues = {newDatasetName, False, masterTable.TableName, NS_PARTITIONDB_TYPES.ContiguousBlock, newTable.Columns.Count, newTable.Rows.Count, "", False}

        'update child
        updateProjectInfoTable(colValues, parameterArray)

        parameterArray = {"DatasetName", "numColumns", "numRows", "saved"}

        colValues = {masterTable.TableName, masterTable.Columns.Count, masterTable.Rows.Count, False}

        'update master
        updateProjectInfoTable(colValues, parameterArray, False)

        'Update project definition information i.e. NSDatasetsColDef
        'create a new NSDatasetsColDef information table if one does not already exist

        If (masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1) Then
            createDatasetColumnInfoTable(newDatasetName)
        End If

        Dim dt As DataTable
        dt = masterDataset.Tables(newDatasetName)

        Return addRecordsToColDefTable(dt)

' An abort can only happen during the copy loop, before any master row is deleted, so the master
' is left whole here.
ProcessingAborted:
        newTable.Dispose()

        Return -1

    End Function

#End Region


#Region "Public Functions"

    Public Shared Function deleteDataset(ByVal datasetName As String) As Integer


        If checkForProjectDefTables() <> 0 Then
            Return -1
        End If

        'Check if datasetName is actually present in masterDataset
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find " & datasetName & " in dataset collection")
            Return -1
        End If
        Dim infoTable As DataTable
        Dim colTable As DataTable
        Dim deleteRows() As DataRow

        Dim rowNum As Integer

        infoTable = masterDataset.Tables("NSDatasetsInfo")
        colTable = masterDataset.Tables("NSDatasetsColDef")


        ' A project must keep at least one dataset, so a project with one info row refuses the
        ' delete.
        If infoTable.Rows.Count < 2 Then
            logError("You have only dataset in the project. Cannot delete the dataset")
            Return -1
        End If

        'remove datasetName from the masterDatset collection
        masterDataset.Tables.Remove(datasetName)


        'delete the column definition information for the dataset in NSDatasetsColDef table
        deleteRows = colTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")
        For rowNum = 0 To deleteRows.Length - 1
            deleteRows(rowNum).Delete()
        Next
        colTable.AcceptChanges()

        'delete the dataset information in NSDatasetsInfo table 
        deleteRows = infoTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")

        'there can't be more than one row in deleteRows since datasetName is the unique keyfield of NSDatasetsInfo
        deleteRows(0).Delete()
        infoTable.AcceptChanges()
        'change the chosenDatasourceName

        chosenDatasourceName = CStr(infoTable.Rows(0)("DatasetName"))

        Return 0
    End Function


    'Delete a column and update the relevant entries in NSDatasetsInfo and NSDatasetsColDef tables
    Public Shared Function deleteColumn(ByVal columnName As String, Optional ByVal datasetName As String = "") As Integer

        If checkForProjectDefTables() <> 0 Then
            Return -1
        End If

        If datasetName = "" Then
            datasetName = chosenDatasourceName
        End If

        Dim infoTable As DataTable
        Dim colTable As DataTable
        Dim deleteRows() As DataRow
        Dim infoRows() As DataRow

        Dim rowNum As Integer

        infoTable = masterDataset.Tables("NSDatasetsInfo")
        colTable = masterDataset.Tables("NSDatasetsColDef")


        deleteRows = colTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")

        ' This counts NSDatasetsColDef rows for the dataset, not the columns of the table, so it
        ' needs at least two definition rows.
        If deleteRows.Length < 2 Then
            logError("You have only column in the dataset. Cannot delete the column.")
            Return -1
        End If


        'delete the column from the designated dataset.
        masterDataset.Tables(datasetName).Columns.Remove(columnName)

        'delete corresponding entry from NSDatasetsColDef table

        deleteRows = colTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(columnName, "'", "''") & "'")

        For rowNum = 0 To deleteRows.Length - 1
            deleteRows(rowNum).Delete()
        Next

        colTable.AcceptChanges()

        'adjust the numColumns reference in the project info table for the dataset from which the column was deleted
        infoRows = infoTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")

        If infoRows.Length < 1 Then
            logError("Cannot find dataset definition in the project. Project file could be corrupted.")
            Return -1
        End If

        infoRows(0)("numColumns") = masterDataset.Tables(datasetName).Columns.Count
        infoRows(0)("saved") = False

        infoTable.AcceptChanges()

        Return 0

    End Function

    'Rename a column in a table and update the project definition tables
    Public Shared Function renameColumn(ByVal originalName As String, ByVal newName As String, Optional ByVal datasetName As String = "") As Integer

        If checkForProjectDefTables() <> 0 Then
            Return -1
        End If

        If (originalName = "" Or newName = "") Then
            logError("Column names cannot be empty strings.")
            Return -1
        End If

        If datasetName = "" Then
            datasetName = chosenDatasourceName
        End If

        'check existence of dataset and column names and if newName is already present in the column collection
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset")
            renameColumn = -1
            Exit Function
        End If

        If masterDataset.Tables(datasetName).Columns.IndexOf(originalName) = -1 Then
            logError("Column cannot be found in the column collection of the dataset.")
            Return -1
        Else
            ' Column name lookup ignores case when only one column matches, so a rename that only
            ' changes case, such as Age to age, is refused here.
            If masterDataset.Tables(datasetName).Columns.IndexOf(newName) <> -1 Then
                logError("There is already a column named " & newName & " in the dataset. Suggest another name")
                Return -1
            End If
        End If

        'datasetName's column originalName is renamed to newName 
        masterDataset.Tables(datasetName).Columns(originalName).ColumnName = newName

        'update the project information tables for datasetName
        Dim infoTable As DataTable
        Dim colTable As DataTable

        infoTable = masterDataset.Tables("NSDatasetsInfo")
        colTable = masterDataset.Tables("NSDatasetsColDef")

        Dim updateRows() As DataRow

        updateRows = colTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(originalName, "'", "''") & "'")
        If updateRows.Length < 1 Then
            logError("Cannot find column definition in the project. Project file could be corrupted.")
            Return -1
        End If

        ' Only colName changes. numColumns stays the same and saved = False marks the project as
        ' changed.
        updateRows(0)("colName") = newName

        updateRows = infoTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")

        If updateRows.Length < 1 Then
            logError("Cannot find dataset definition in the project. Project file could be corrupted.")
            Return -1
        End If

        updateRows(0)("saved") = False

        infoTable.AcceptChanges()
        colTable.AcceptChanges()

        Return 0

    End Function

    Public Shared Function createProjectInfoTable() As Integer

        Dim masterInfoTable As DataTable

        If Not masterDataset.Tables.IndexOf("NSDatasetsInfo") = -1 Then
            Return -1
        End If

        ' The column order matters. updateProjectInfoTable, when given no parameterArray, assigns
        ' ItemArray by position and reads DatasetName from index 1, right after DatasetID.
        masterInfoTable = masterDataset.Tables.Add("NSDatasetsInfo")

        masterInfoTable.Columns.Add("DatasetID", Type.GetType("System.Int32"))
        masterInfoTable.Columns.Add("DatasetName", Type.GetType("System.String"))
        masterInfoTable.Columns.Add("IsMaster", Type.GetType("System.Boolean"))
        masterInfoTable.Columns.Add("DataFileIsNSCSV", Type.GetType("System.Boolean"))
        masterInfoTable.Columns.Add("DBLocation", System.Type.GetType("System.String"))
        masterInfoTable.Columns.Add("TableName", System.Type.GetType("System.String"))
        masterInfoTable.Columns.Add("ChildOf", System.Type.GetType("System.String"))
        masterInfoTable.Columns.Add("PartitionedBy", System.Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("numColumns", System.Type.GetType("System.Int32"))
        masterInfoTable.Columns.Add("numRows", System.Type.GetType("System.Int32"))
        masterInfoTable.Columns.Add("rowNumbers", Type.GetType("System.String"))
        masterInfoTable.Columns.Add("delimiter1", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("delimiter2", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("delimiter3", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("delimiter4", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("delimiter5", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("numRowsToSkip", Type.GetType("System.Object"))
        masterInfoTable.Columns.Add("columnNamesArePresent", Type.GetType("System.Boolean"))
        masterInfoTable.Columns.Add("precision", Type.GetType("System.Int32"))
        masterInfoTable.Columns.Add("saved", Type.GetType("System.Boolean"))
        masterInfoTable.Columns.Add("DatasetTag", Type.GetType("System.String"))
        masterInfoTable.Columns.Add("Comments", Type.GetType("System.String"))

        Return 0

    End Function


    'add column info records to the NSDatasetsColDef table for dt. 
    'If colTypes = Nothing then the type of each column needs to be obtained from dt and the columnInfo table will be set with types cast as String.
    'If colTypes <> Nothing then the type of each colums will be defined in colTypes. If the AddNewColumnsOnly option is selected then
    ' newColumnNames of size colTypes needs to be defined. In all other cases where 
    'colTypes <> Nothing, size of colTypes has to be equal to the number of columns in the dataset
    Public Shared Function addRecordsToColDefTable(ByRef dt As DataTable, Optional ByRef colTypes As String() = Nothing, Optional ByVal addNewColumnsOnly As Boolean = False, Optional ByVal newColumnNames As String() = Nothing) As Integer

        Dim columnInfoTable As DataTable
        Dim row As DataRow
        Dim colNum As Integer
        Dim numCols As Integer
        Dim updatedColTypes() As Object         'this array will actually store the types of each column as they are cast from the dataset
        Dim updateRows() As DataRow

        If masterDataset.Tables.IndexOf("NSDatasetsColdef") = -1 Then
            'the project already exists but the NSDatasetsColdef table is not there
            'Stop here. This indicates that the Project is corrupt. Cannot create a new NSDatasetsColdef for an old project 
            Return -1
        End If

        If (addNewColumnsOnly = True) Then
            If newColumnNames Is Nothing Then
                Return -1
            End If
        End If
        columnInfoTable = masterDataset.Tables("NSDatasetsColdef")

        If Not colTypes Is Nothing Then
            If addNewColumnsOnly = False Then
                'if the length of colTypes is not equal to the number of columns in the dataset
                'then stop
                If colTypes.Length <> dt.Columns.Count Then
                    logError("Length of colTypes array and number of columns do not match")
                    Return -1
                End If
            Else
                If colTypes.Length <> newColumnNames.Length Then
                    logError("Length of colTypes array and newColumns array do not match")
                    Return -1
                End If
            End If
        End If

        If (addNewColumnsOnly = True) Then
            ' numCols is the last index, not a count, because the loop runs from 0 to numCols
            ' inclusive.
            numCols = newColumnNames.Length - 1
        Else
            numCols = dt.Columns.Count - 1
        End If

        For colNum = 0 To numCols
            row = columnInfoTable.NewRow()

            row("DatasetName") = dt.TableName
            If addNewColumnsOnly = False Then
                row("colName") = dt.Columns(colNum).ColumnName
            Else
                row("colName") = newColumnNames(colNum)
            End If

            If colTypes Is Nothing Then
                'assign a default field to each type in colTypes
                If addNewColumnsOnly = True Then
                    ' In this branch dt must already contain every name in newColumnNames.
                    row("colType") = getDefaultColType(dt.Columns(newColumnNames(colNum)))
                Else
                    row("colType") = getDefaultColType(dt.Columns(colNum))
                End If
            Else
                'assign the existing entry for each type in colTypes
                row("colType") = colTypes(colNum)
            End If
            ' IsAddedColumn tells columns added later apart from the ones the dataset was created
            ' with.
            If (addNewColumnsOnly = True) Then
                row("IsAddedColumn") = True
            Else
                row("IsAddedColumn") = False
            End If
            columnInfoTable.Rows.Add(row)

        Next

        'if colTypes is nothing then the user has not provided the types of each column in the table
        'getColTypes will return the types of the columns in colNames.
        'The column types will then be updated in the colDef table

        If (colTypes Is Nothing) Then
            ' This takes the first match, so the NSDatasetsInfo row for dt must already exist.
            ' That is why callers add the info row before calling this function.
            Dim dsRow As DataRow = masterDataset.Tables("NSDatasetsInfo").Select("DatasetName='" & Replace(dt.TableName, "'", "''") & "'")(0)

            ' Only child datasets, those whose ChildOf is set, get their types from getColTypes.
            ' Other datasets keep the defaults written above.
            If Not dsRow.Item("ChildOf") Is DBNull.Value Then
                If getColTypes(dt.TableName, updatedColTypes, False) <> 0 Then
                    Return -1
                End If

                'now update the column types in NSDatasetsColDef
                updateRows = masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='" & Replace(dt.TableName, "'", "''") & "'")
                ' This counts every NSDatasetsColDef row for the dataset, including rows added
                ' earlier, so it must equal the number of types getColTypes returns.
                If updatedColTypes.Length <> updateRows.Length Then
                    logError("Array length mismatch when trying to setup column types in NSDatasetsColDef")
                    Return -1
                End If

                For colNum = 0 To updatedColTypes.Length - 1
                    updateRows(colNum)("colType") = updatedColTypes(colNum)
                Next

            End If
        End If


        columnInfoTable.AcceptChanges()

        Return 0

    End Function


    'createDataset Column Info Table creates a information table for every dataset in the project. It also allows the user
    'to change the column name and/or assign a type to the column. 

    Public Shared Function createDatasetColumnInfoTable(Optional ByVal datasetname As String = "") As Integer

        ' This returns -1 if the table already exists. Callers only create it when the table is
        ' missing.
        If Not (masterDataset.Tables.IndexOf("NSDatasetsColdef") = -1) Then
            'table already exists
            Return -1
        End If

        Dim columnInfoTable As DataTable


        columnInfoTable = masterDataset.Tables.Add("NSDatasetsColdef")
        columnInfoTable.Columns.Add("DatasetID", Type.GetType("System.String"))
        columnInfoTable.Columns.Add("DatasetName", Type.GetType("System.String"))
        columnInfoTable.Columns.Add("colName", Type.GetType("System.String"))
        columnInfoTable.Columns.Add("colType", Type.GetType("System.Object"))
        columnInfoTable.Columns.Add("IsAddedColumn", Type.GetType("System.Boolean"))
        columnInfoTable.Columns.Add("PreprocessingType", Type.GetType("System.Object"))
        columnInfoTable.Columns.Add("Comments", Type.GetType("System.String"))

    End Function

    Private Shared Function updateDatasetInfo(ByVal datasetname As String, ByVal colNames() As Object, ByVal colvalues() As Object) As Integer

        Dim colInfoTable As DataTable
        Dim values() As Object
        Dim i, j As Integer

        ' Each dataset's definitions are read from its own "<datasetname>_coldef" table.
        colInfoTable = masterDataset.Tables(datasetname & "_coldef")

        For j = 0 To colNames.Length - 1
            ' Every colvalues(j) must be an array with one value per row of that table. A mismatch
            ' returns -1, and columns before j are already written by then.
            If colvalues(j).Length <> colInfoTable.Rows.Count Then
                Return -1
            End If
            values = CType(colvalues(j), Object())
            For i = 0 To CInt(colvalues(j).Length) - 1
                colInfoTable.Rows(i).Item(colNames(j)) = values(i)
            Next
        Next

        colInfoTable.AcceptChanges()

        Return 0

    End Function

    'Update Project Info Table i.e. NSDatasetsInfo based on the information array and paramter array provided. 
    ' If a new dataset is being added to the project then one has to set addNewRecord = True (i.e. the default value). 
    'In this case, either one or both ot the input arrays are needed. If both infoArray and ParameterArray are input
    'then the names of the parameters need to be specified in ParameterArray and the values needed to be updated in
    'infoArray. If the user does not input a parameterArray then he must input all the columns in NSDatasetsInfo 
    'in the correct order in infoArray. 
    'If a dataset is being updated (e.g. if the user has changed the row numbers of a dataset) then the user needs
    'to call updateProjectInfoTable with addNewRecord = False. In the case of an update ParameterArray is compulsory

    Public Shared Function updateProjectInfoTable(ByVal infoarray() As Object, Optional ByVal parameterArray() As String = Nothing, Optional ByVal addNewRecord As Boolean = True) As Integer

        Dim foundrows() As DataRow
        Dim DSInfoTable As DataTable
        Dim InfoRow As DataRow
        Dim datasetName As String
        Dim i, rowNum, varNum As Integer

        If masterDataset.Tables.IndexOf("NSDatasetsInfo") = -1 Then
            Return -1
        End If

        DSInfoTable = masterDataset.Tables("NSDatasetsInfo")

        'find the datasetName in datasetDefArray by looking for the string "DatasetName" in parameterArray

        If parameterArray Is Nothing Then
            ' Without parameterArray, infoarray must hold every NSDatasetsInfo column in order.
            ' Index 1 is DatasetName.
            If infoarray.Length <> DSInfoTable.Columns.Count Then
                logError("infoArray is of length " & infoarray.Length & " whereas there are " & DSInfoTable.Columns.Count & " columns in the Project Definition Table (NSDatasetsInfo).")
                Return -1
            End If
            datasetName = CStr(infoarray(1))
        Else
            If parameterArray.Length <> infoarray.Length Then
                logError("parameterArray and infoArray are of different sizes")
                Return -1
            End If
            For i = 0 To parameterArray.Length - 1
                'Modify DatasetInfo Row Only for the Specific dataset that is to be updated
                If (parameterArray(i) = "DatasetName") Then
                    datasetName = CStr(infoarray(i))
                    Exit For
                End If
            Next
        End If

        ' A duplicate name is refused only when adding. An update needs the name to exist already.
        If addNewRecord = True Then
            For rowNum = 0 To DSInfoTable.Rows.Count - 1
                If DSInfoTable.Rows(rowNum)("DatasetName") = datasetName Then
                    logError("Project already has a dataset with the name " & datasetName & ".")
                    'The add/update functions should've checked first before they call updateProjectDef function
                    Return -1
                End If
            Next
        End If

        If addNewRecord = True Then
            InfoRow = masterDataset.Tables("NSDatasetsInfo").NewRow()
        Else
            If parameterArray Is Nothing Then
                logError("Cannot update an existing record in NSDatasetsInfo without an array of parameter names")
                Return -1
            End If
            ' This takes the first match, so an update needs an info row for datasetName that
            ' already exists.
            foundrows = DSInfoTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "'")
            InfoRow = foundrows(0)
        End If


        If parameterArray Is Nothing Then
            'change the info Row of the datasetInfoTable passed to the updateProjectInfoTable function
            InfoRow.ItemArray = infoarray
        Else
            For varNum = 0 To infoarray.Length - 1
                InfoRow.Item(parameterArray(varNum)) = infoarray(varNum)
            Next
        End If

        'Add the row to DSInfoTable if it is an added dataset
        If addNewRecord = True Then
            ' A new row is only attached after all its fields are set. An updated row is already
            ' in the table.
            DSInfoTable.Rows.Add(InfoRow)
        End If
        DSInfoTable.AcceptChanges()

        Return 0

    End Function

    Public Shared Function updateColDefTable(ByRef dt As DataTable, ByVal infoArray() As Object, ByVal parameterArray() As Object) As Integer

        Dim datasetCols() As DataRow 'a collection of rows corresponding to the DatasetName and the colname in ColInfoTable
        Dim DSColTable As DataTable
        Dim varnum As Integer
        Dim colName As String

        ' parameterArray must include "colName". Its value is what picks the definition row.
        For varnum = 0 To parameterArray.Length - 1
            If parameterArray(varnum) = "colName" Then
                colName = CStr(infoArray(varnum))
                Exit For
            End If
        Next

        DSColTable = masterDataset.Tables("NSDatasetsColDef")
        datasetCols = DSColTable.Select("DatasetName = '" & Replace(dt.TableName, "'", "''") & "' AND colName='" & Replace(colName, "'", "''") & "'")

        ' Exactly one definition row must match the dataset and column name pair. None or several
        ' return -1.
        If datasetCols.Length < 1 Then
            logError("Cannot find the row with the given criteria")
            Return -1
        Else
            If datasetCols.Length > 1 Then
                logError("More than one row matches the given criteria. Project file may be corrupted.")
                Return -1
            End If
        End If

        'change the info Row of the DSColTable
        For varnum = 0 To parameterArray.Length - 1
            datasetCols(0).Item(parameterArray(varnum)) = infoArray(varnum)
        Next

        'column could have changed name or type field, accept those changes after the update
        DSColTable.AcceptChanges()

        Return 0

    End Function

#End Region

End Class 'End of The Module File
