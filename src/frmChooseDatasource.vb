''' <summary>
''' Lets the user pick a table or worksheet from an Access or Excel file and hands it to the
''' matching connector, which is chosen by the file's extension. openDBandGetDatasources fills the
''' drop-down with the file's source names. OK then picks a new table name if the chosen name is
''' already taken in the master dataset, and refills the owner's data grid. setAsMaster is passed to
''' the connector unchanged. fProject, with its wait and data forms, must be set before either
''' button or the loader is used.
''' </summary>
Public Class frmChooseDatasource
    Inherits System.Windows.Forms.Form
    Public setAsMaster As Boolean = True

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Public WithEvents fProject As frmProject

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' "Select..." is the placeholder text, so nothing has been picked yet.
        If cbSelect.Text = "Select..." Then
            MsgBox("Please select one of the datasources listed in the drop down box before clicking OK")
            Exit Sub
        End If
        extractFileName(databaseLocation, True, 0)
        ' The extension is the text after the last dot, lowercased: "Sales.Data.XLS" gives "xls".
        ' A name without a dot yields the whole name, which falls to Case Else.
        Dim nameParts() As String = chosenDatasourceName.Split("."c)
        Dim sourceExt As String = nameParts(UBound(nameParts)).ToLower()
        Dim datasourceName As String = cbSelect.Text
        Dim suggestedTableName As String = ""
        If masterDataset.Tables.IndexOf(datasourceName) <> -1 Then    ' if a table with datasource name exists in the master dataset, suggest another table name
            suggestedTableName = suggestTableName(datasourceName)
        End If
        ' From here on every path reaches the final Hide and Close, so the wait form does not stay
        ' up after a failure.
        Me.Hide()
        fProject.fWait.Show()
        fProject.fWait.Refresh()
        fProject.fShowData.Refresh()
        ' A failed connect call or an unknown file type clears this, and then the grid is not
        ' repopulated.
        Dim sourceAdded As Boolean = True
        Select Case sourceExt
            Case "mdb"
                ' A nonzero return means failure, with the reason in lastError. suggestedTableName
                ' is empty unless the chosen name clashed with an existing table.
                If connectToAccess(databaseLocation, cbSelect.Text, True, True, True, suggestedTableName, setAsMaster, "") <> 0 Then
                    MsgBox(lastError)
                    sourceAdded = False
                End If
            Case "xls"
                If connectToExcel(databaseLocation, cbSelect.Text, True, True, True, suggestedTableName, setAsMaster) <> 0 Then
                    MsgBox(lastError)
                    sourceAdded = False
                End If
            Case Else
                MsgBox("Invalid file type")
                sourceAdded = False
        End Select

        If sourceAdded Then
            ' A nonzero return leaves the project's saved flag and menu items untouched and only
            ' reports lastError.
            If fProject.populateMasterGrid(fProject.fShowData, suggestedTableName, Not fProject.fShowData.showTags, fProject.fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError)
            Else
                fProject.fWait.Hide()
                fProject.fShowData.Refresh()
                fProject.projIsSaved = False
                fProject.showHideDatasetMenuItems(True)
            End If
        End If
        fProject.fWait.Hide()
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel still re-enables the dataset menu items.
        fProject.showHideDatasetMenuItems(True)
        Me.Close()
    End Sub

    'reads the datasources (tables in case of access database,
    'worksheets in case of excel workbook) depending on the dbType parameter.
    Function openDBandGetDatasources(ByVal dbLocation As String, ByVal dbType As NSDBTypes, Optional ByVal params() As Object = Nothing) As Object
        ' Returns -1 when the file is missing, a reader fails (after showing lastError) or the
        ' type is neither Access nor Excel. In each of those cases cbSelect keeps its old items.
        If Not System.IO.File.Exists(dbLocation) Then Return -1
        Dim pwdNeeded As Boolean = False
        Dim tablenames(0) As String
        fProject.fWait.Show()
        fProject.fWait.Refresh()
        Select Case dbType
            Case NSDBTypes.Access
                If getAccessDBTableNames(True, dbLocation, tablenames) <> 0 Then
                    fProject.fWait.Hide()
                    MsgBox(lastError)
                    Return -1
                End If
            Case NSDBTypes.Excel
                If getExcelDBWorksheetNames(dbLocation, tablenames) <> 0 Then
                    fProject.fWait.Hide()
                    MsgBox(lastError)
                    Return -1
                End If
            Case Else
                fProject.fWait.Hide()
                Return -1
        End Select
        fProject.fWait.Hide()
        ' Clearing first keeps names from a previously opened file out of the list.
        cbSelect.Items.Clear()
        For Each tableName As String In tablenames
            ' Empty entries are skipped, so only non-empty names reach the drop-down.
            If tableName <> vbNullString Then cbSelect.Items.Add(tableName)
        Next
        Return 0

    End Function

End Class
