' Main window of the data manager. It starts the application, binds late through COM to a running
' host application, reads a plain-text configuration file, and hosts the data grid form and the
' library form as child panels. Project state lives in the public fields here and in the shared
' masterDataset, whose NSDatasetsInfo and NSDatasetsColDef tables describe each dataset. Menu and
' toolbar handlers open data files, open, save and close projects, and rename, save or delete
' datasets by editing those tables and calling mdleDataAccess. closeProject must leave both
' definition tables recreated, because showHideDatasetMenuItems and many handlers read them.
' Progress, completion and password events from mdleDataAccess are routed to the progress and
' password forms, gated by module-level flags.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml

Public Class frmProject

    Inherits System.Windows.Forms.Form
#Region "Variables and windows"
    ''' <summary>
    ''' Cleared by renameDataset and closeProject, and recomputed by saveProject. When it is False
    ''' and newProj is also False, new, open, close and exit ask whether to save, and the window
    ''' title gets an asterisk.
    ''' </summary>
    Public projIsSaved As Boolean = True

    ''' <summary>
    ''' True for an empty project and set again by closeProject; cleared once a data file or project
    ''' is opened. While it is True, showHideDatasetMenuItems disables every save command and no
    ''' save prompt appears.
    ''' </summary>
    Public newProj As Boolean = True

    ''' <summary>
    ''' Stays True until the last step of the Load handler.
    ''' </summary>
    Public interfaceLoading As Boolean = True

    Public projName As String = "Data Project 1"

    ''' <summary>
    ''' Empty means the project has no file yet, which makes saveProject ask for a location;
    ''' closeProject resets it to empty.
    ''' </summary>
    Public projLocation As String = ""

    ''' <summary>
    ''' Read from the configuration file. When False, opening a data file first removes the existing
    ''' master dataset and its definition rows.
    ''' </summary>
    Public allowMultipleDataFiles As Boolean = False

    ''' <summary>
    ''' Read from the configuration file and passed as the first argument of
    ''' createTextFileFromDataset whenever a dataset is written.
    ''' </summary>
    Public useISAM As Boolean = False

    Public autoplot As Boolean = True

    ''' <summary>
    ''' Delimiter used when datasets are written out. readConfigFile sets it to a tab when the
    ''' second character after the delim key is t, and to a comma otherwise.
    ''' </summary>
    Public defaultdelim As Char = ","c

    ''' <summary>
    ''' Set True when a project is opened and False by closeProject.
    ''' </summary>
    Public projSavedOnce As Boolean = True

    ''' <summary>
    ''' Used as the caption of message boxes and as the prefix of the window title.
    ''' </summary>
    Public messageBoxTitle As String = "CaldeNex Data Manager"

    Public showSplashScreen As Boolean = True

    ''' <summary>
    ''' Set by closeProjectM just before the form closes.
    ''' </summary>
    Public closeEverything As Boolean = False

    ''' <summary>
    ''' NSApp holds the late-bound application object created in Load. It is set back to Nothing
    ''' when the version check fails.
    ''' </summary>
    Public NSApp, NSBB As Object

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for COM interop, the
    ''' clipboard and the common file dialogs.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmProject)
    End Sub

    ''' <summary>
    ''' Most child forms are created on first use and recreated when the old instance reports
    ''' IsDisposed. A form closed after Show is disposed and can't be shown again.
    ''' </summary>
    Public WithEvents fLibrary As frmLibrary

    Public WithEvents fShowData As frmShowData

    Public WithEvents fTxtFormat As frmTextFileFormatting

    Public WithEvents fChoose As frmChooseDatasource

    ''' <summary>
    ''' The wait and progress forms are created along with this form. After that they are only shown
    ''' and hidden, never recreated.
    ''' </summary>
    Public WithEvents fWait As frmWait = New frmWait()

    Public WithEvents fSetupDatasets As frmSetupDatasets

    Public WithEvents fSplashScreen As frmAboutDataManager

    Public WithEvents fShowProgress As frmShowProgress = New frmShowProgress()

    Public WithEvents fCorrelation As frmCorrelation

    Public WithEvents fAdmin As frmAdmin

    Public WithEvents fPartitionData As frmPartitionData

    Public WithEvents fCleanData As frmCleanData

    Public WithEvents fSetupPlot As frmSetupPlot

    Public WithEvents fScatterPlot As frmScatterPlot

    Public WithEvents fSummaryStats As frmSummaryStats

    Public WithEvents fMovingAverage As frmMovingAverage

    Public WithEvents fSample As frmSampleOptions

    Public WithEvents fRenameDataset As frmRenameDataset

    Public WithEvents fStream As frmStreamToolbar
    Public WithEvents fDatasetSummary As frmDatasetSummary

    Public WithEvents fManageColumns As frmManageColumns
    Public WithEvents fTransforms As frmComputedColumns

    Public WithEvents fShift As frmShift
    Public WithEvents fPartitionBatch As frmPartitionDataMultiple

    Public WithEvents fAskPwd As frmAskPassword

#End Region

#Region "Control Event Handlers"
    ' /---------------------------------------Description-------------------------------------------\
    ' | The form load event handler. Triggered when the project form is loading. Tries to read    |
    ' | the config file, setup the datagrid and the library. 
    ' \---------------------------------------------------------------------------------------------/

    Private Sub frmProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim s As String

        ' CreateObject binds late to the COM class registered under this ProgID. All later use of
        ' NSApp goes through late binding, so its member names are checked only at run time.
        NSApp = CreateObject("CaldeNex.Application")

        ' Without the application object the handler returns before any child form is built.
        If NSApp Is Nothing Then
            MsgBox("Could not find an active instance of CaldeNex", MsgBoxStyle.Critical, "DataManager")
            Exit Sub
        Else

            ' Only versionNumber 500 is accepted. On a mismatch no data-access events are hooked,
            ' and the form is disposed once Load has returned.
            If checkIfNSAndDMVersionsMatch(NSApp) = False Then
                NSApp = Nothing
                ' Dispose is queued with BeginInvoke instead of being called directly, so the form
                ' is not torn down while its own Load handler is still running.
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Dispose))
                Exit Sub
            End If

        End If

        fWait.Hide()
        fShowProgress.Hide()

        ' The four mdleDataAccess events are hooked before any data access. Progress, completion
        ' and password requests therefore reach the handlers at the end of this form.
        AddHandler mdleDataAccess.Status, AddressOf StatusEventHandler

        AddHandler mdleDataAccess.StartProcessing, AddressOf StartProcessingEventHandler

        AddHandler mdleDataAccess.Finished, AddressOf FinishedEventHandler

        AddHandler mdleDataAccess.AskForPassword, AddressOf AskForPasswordEventHandler

        ' readConfigFile returns -1 when the file is missing. Any exception it raises, such as a
        ' value too close to the end of the file, is swallowed here. Settings then keep their
        ' defaults or whatever values were read before the failure.
        Try
            i = readConfigFile()
            If i <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
            End If
        Catch ex As Exception

        End Try

        Me.Text = messageBoxTitle

        ' The splash form blocks the UI thread for one second and is then closed. The
        ' configuration file can turn it off with showsplashscreen=false.
        If showSplashScreen = True Then
            fSplashScreen = New frmAboutDataManager
            fSplashScreen.Show()
            fSplashScreen.Refresh()
            System.Threading.Thread.Sleep(1000)
            fSplashScreen.Close()
        End If


        ' Both definition tables must exist before the grid and library forms are built. If either
        ' can't be created, the handler stops and the child forms are never added.
        If createProjectInfoTable() <> 0 Then
            MsgBox("Cannot create project definition table. Project cannot not be saved.", MsgBoxStyle.Critical, messageBoxTitle)
            Exit Sub
        End If

        If createDatasetColumnInfoTable("") <> 0 Then
            MsgBox("Cannot create column definition table. Project cannot not be saved.", MsgBoxStyle.Critical, messageBoxTitle)
            Exit Sub
        End If
        'fill up form of the library. set its fProject to Me and inside that form fill up the datagrid.
        fShowData = New frmShowData
        fShowData.fProject = Me
        ' TopLevel must be False before a form can be added to another control's Controls
        ' collection, because Windows Forms rejects a top-level form there.
        fShowData.TopLevel = False
        Me.panelCenterFront.Controls.Add(fShowData)

        fShowData.Dock = DockStyle.Fill
        fShowData.Show()

        ' The library is built after the grid form because it is given a reference to it, as is
        ' the progress form further down.
        fLibrary = New frmLibrary()
        Me.fLibrary.fProject = Me
        Me.fLibrary.fShowData = fShowData
        fLibrary.TopLevel = False
        Me.panelTopLibrary.Controls.Add(fLibrary)

        fLibrary.Dock = DockStyle.Fill
        fLibrary.setUpControlsOnForm()
        fLibrary.Show()
        ' Saving stays disabled until a data file or project is loaded.
        Me.mnuSaveAll.Enabled = False
        Me.mnuSaveDataset.Enabled = False
        Me.mnuSaveDatasetAs.Enabled = False
        Me.mnuSaveProject.Enabled = False
        Me.mnuSaveProjectAs.Enabled = False

        Me.fShowProgress.fProject = Me
        Me.fShowProgress.fShowData = Me.fShowData

        ' newProject runs closeProject, which clears masterDataset, recreates both definition
        ' tables and resets the grid and the library. projIsSaved is still True at this point, so
        ' no save prompt appears.
        Me.newProject()
        ' closeProject leaves NSDatasetsInfo empty, so the build button starts off.
        ' showHideDatasetMenuItems enables it later, once that table has rows.
        Me.btnBuildNN.Enabled = False

        Me.WindowState = FormWindowState.Maximized
        Me.interfaceLoading = False

    End Sub

    ''' <summary>
    ''' Reads versionNumber through late binding, so an object without that member raises a run-time
    ''' error instead of returning False. On a mismatch the user is told to run the wanted version
    ''' of the host application, and False is returned.
    ''' </summary>
    Public Function checkIfNSAndDMVersionsMatch(ByVal NSAppObject As Object) As Boolean

        If NSAppObject.versionNumber = 500 Then
            Return True
        Else
            MsgBox("This version of DataManager requires version 5.0X of CaldeNex. If you have multiple versions of CaldeNex installed, DataManager attempts to use the last one that was run. To make DataManager use a different version, simply run that version.", MsgBoxStyle.Exclamation, "DataManager")

            Return False
        End If

    End Function

    ''' <summary>
    ''' Picks a file, stores its path in databaseLocation and dispatches on the extension. .mdb and
    ''' .xls files get their table or worksheet names listed in the chooser form; every other
    ''' extension goes to the text formatting form.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ret As DialogResult
        Dim ret1 As Integer
        Dim tablelist() As String
        Dim i, ub, lb As Integer
        Dim tableName As String

        ret = OpenFileDialog1.ShowDialog
        If ret <> Windows.Forms.DialogResult.OK Or ret <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        fWait.Show()
        fWait.Refresh()

        databaseLocation = OpenFileDialog1.FileName


        Dim dbExt As String
        extractFileName(OpenFileDialog1.FileName, True, 0)
        dbExt = System.IO.Path.GetExtension(chosenDatasourceName).ToLower

        If dbExt = ".mdb" OrElse dbExt = ".xls" Then
            'show the choose Data frame
            Call chooseDataSource(dbExt, OpenFileDialog1.FileName)
            If fChoose Is Nothing Then
                fChoose = New frmChooseDatasource()
            ElseIf fChoose.IsDisposed() = True Then
                fChoose = New frmChooseDatasource()
            End If
            Me.fChoose.fProject = Me
            Me.fChoose.cbSelect.Items.Clear()
            lb = LBound(datasourceNames)
            ub = UBound(datasourceNames)
            For i = lb To ub
                If datasourceNames(i) <> vbNullString Then
                    fChoose.cbSelect.Items.Add(datasourceNames(i))
                End If
            Next
            fWait.Hide()

            fChoose.Show()
            fChoose.BringToFront()
        Else
            'show the format text file frame.
            If fTxtFormat Is Nothing Then
                fTxtFormat = New frmTextFileFormatting()
            ElseIf fTxtFormat.IsDisposed() = True Then
                fTxtFormat = New frmTextFileFormatting()
            End If
            fTxtFormat.fProject = Me
            fWait.Hide()
            fTxtFormat.Show()

        End If

    End Sub

    ''' <summary>
    ''' Lists the tables of an .mdb file or the worksheets of an .xls file through the data-access
    ''' helpers. Callers then read the names from datasourceNames, not from the local tableList. A
    ''' failure shows the error description and returns its code; any other extension returns 0
    ''' without doing anything.
    ''' </summary>
    Public Shared Function chooseDataSource(ByVal fileExt As String, ByVal dbLocation As String) As Integer
        Dim i As Integer = 0
        Dim tableList() As String


        Select Case fileExt.ToLower()
            Case ".mdb"
                i = getAccessDBTableNames(True, dbLocation, tableList)
                If i <> 0 Then
                    MsgBox(getErrorCodeDescription(i), MsgBoxStyle.Critical)
                    ' GoTo 200 only skips ahead to the assignment of the result, so i carries the
                    ' error code out.
                    GoTo 200
                End If
            Case ".xls"
                i = getExcelDBWorksheetNames(dbLocation, tableList)
                If i <> 0 Then
                    MsgBox(getErrorCodeDescription(i), MsgBoxStyle.Critical)
                    GoTo 200
                End If
        End Select

200:
        chooseDataSource = i
    End Function

    ''' <summary>
    ''' Shared wrapper that checks the grid form before delegating. A form that is Nothing or
    ''' disposed logs an error and returns -1 instead of raising; otherwise the form's own
    ''' populateMasterGrid result is returned.
    ''' </summary>
    Public Shared Function populateMasterGrid(ByRef dataForm As frmShowData, ByVal datasourceName As String, Optional ByVal bindToDatasource As Boolean = True, Optional ByVal rowsToFill As Integer = 0) As Integer

        If IsNothing(dataForm) = True Then
            logError("frmShowData form was set to Nothing")
            Return -1
        End If

        If dataForm.IsDisposed = True Then
            logError("frmShowData form was disposed")
            Return -1
        End If

        Return dataForm.populateMasterGrid(datasourceName, bindToDatasource, rowsToFill)

    End Function

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    'After creating a dataset we want to know how correlated we are.
    Private Sub mnuCorrelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'first check that the rightnumber of columns are selected
        Dim c1, c2 As Integer
        Dim cor As Double
        Dim r1, r2, i As Integer

        c1 = fShowData.grdfMasterGrid.Selection.c1
        c2 = fShowData.grdfMasterGrid.Selection.c2
        r1 = fShowData.grdfMasterGrid.Selection.r1
        r2 = fShowData.grdfMasterGrid.Selection.r2


        If fShowData.grdfMasterGrid.Cols(c1).DataType.Name Is GetType(System.String) Then
            MsgBox("Cannot find correlation for a column of symbolic data", MsgBoxStyle.Critical, messageBoxTitle)

        End If

        If fShowData.grdfMasterGrid.Cols(c2).DataType.Name Is GetType(System.String) Then
            MsgBox("Cannot find correlation for a column of symbolic data", MsgBoxStyle.Critical, messageBoxTitle)

        End If


        ' Only a selection spanning two different columns is evaluated; a single-column selection
        ' shows nothing. Grid column n is passed as data column n-1. Selecting grid columns 2
        ' through 5 therefore asks for the correlation of data columns 1 and 4, the first and last
        ' selected columns.
        If c1 <> c2 Then
            i = getCorrelation(c1 - 1, c2 - 1, cor, "")
            If i <> 0 Then
                MsgBox("Cannot get Correlation for the two columns selected", MsgBoxStyle.Critical, messageBoxTitle)
            Else
                MsgBox("Correlation : " & cor, MsgBoxStyle.Information, messageBoxTitle)
            End If

        End If

    End Sub

    Private Sub mnuOpenDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenDataFile.Click
        openDataFile()
    End Sub

    ''' <summary>
    ''' showHideDatasetMenuItems runs again after openProject, so the menus and title are refreshed
    ''' even when the open is cancelled or fails.
    ''' </summary>
    Private Sub mnuOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProject.Click
        openProject()
        showHideDatasetMenuItems()
    End Sub

    ''' <summary>
    ''' Save commands are enabled only when a project or data file is loaded (newProj False) and
    ''' show is True. The title is rebuilt from projName with an asterisk when unsaved, giving
    ''' messageBoxTitle - [Data Project 1*]. The build button is enabled when NSDatasetsInfo has at
    ''' least one row.
    ''' </summary>
    Public Sub showHideDatasetMenuItems(Optional ByVal show As Boolean = True)
        Dim enableSave As Boolean = True

        enableSave = Not newProj 'if a new project, there are no columns

        If show = False Then
            enableSave = False
        End If
        Me.mnuSaveAll.Enabled = enableSave
        Me.mnuSaveDataset.Enabled = enableSave
        Me.mnuSaveDatasetAs.Enabled = enableSave
        Me.mnuSaveProject.Enabled = enableSave
        Me.mnuSaveProjectAs.Enabled = enableSave
        fShowData.btnSaveDataset.Enabled = enableSave
        fShowData.btnSaveAllDatasets.Enabled = enableSave

        Me.Text = messageBoxTitle & " - [" & projName

        If projIsSaved = True Then
            Me.Text = Me.Text & "]"
        Else
            Me.Text = Me.Text & "*]"
        End If

        ' NSDatasetsInfo must be present in masterDataset. The collection's name indexer yields
        ' Nothing for a missing table, and reading Rows from Nothing would raise.
        If masterDataset.Tables("NSDatasetsInfo").Rows.Count < 1 Then
            btnBuildNN.Enabled = False
        Else
            btnBuildNN.Enabled = True
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        closeProjectM()
    End Sub

    Private Sub mnuSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProject.Click
        saveProject()
    End Sub

    ''' <summary>
    ''' Unsaved changes in a loaded project are offered for saving, and answering No discards them.
    ''' The project is closed whatever the answer.
    ''' </summary>
    Private Sub mnuCloseProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseProject.Click
        Dim i As Integer
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult

        'If project had been not saved, ask to save it.
        If projIsSaved = False And newProj = False Then
            newanswer = MsgBox("Do you want to save the changes you made to " & projName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer = MsgBoxResult.Yes Or newanswer = MsgBoxResult.Ok Then
                i = saveAll()
                If i <> 0 Then
                    MsgBox("Could not save project.", MsgBoxStyle.Critical, messageBoxTitle)
                End If
            End If
        End If

        'Show the fWait form while the data is being closed.
        fWait.Show()
        fWait.Refresh()
        closeProject()
        fWait.Hide()

        fShowData.Refresh()
        ' The bare application title replaces the one closeProject set. The save commands are
        ' disabled again, as showHideDatasetMenuItems does for a new project.
        Me.Text = messageBoxTitle

        Me.mnuSaveAll.Enabled = False
        Me.mnuSaveDataset.Enabled = False
        Me.mnuSaveDatasetAs.Enabled = False
        Me.mnuSaveProject.Enabled = False
        Me.mnuSaveProjectAs.Enabled = False


    End Sub

    'save all the datasets to file and then save the project.
    Public Function saveAll() As Integer
        ' Writes every dataset whose saved flag isn't a Boolean True, then saves the project. A
        ' failed dataset is reported and the loop goes on; an exception ends the loop with one
        ' message. saveProject runs in every case, and the function returns 0 on every path.
        Dim d As Integer
        Dim dtf As System.Data.DataTable
        Dim r As System.Data.DataRow
        Dim datasetName As String
        Dim saveLocation As String = ""
        Dim saved As Boolean = False

        dtf = masterDataset.Tables("NSDatasetsInfo")
        Try
            For d = 0 To dtf.Rows.Count - 1
                'if the dataset has been modified create csv files for it.
                If dtf.Rows(d).Item("saved").GetType() Is GetType(Boolean) Then
                    saved = CBool(dtf.Rows(d).Item("saved"))

                Else
                    saved = False
                End If
                If saved = False Then
                    datasetName = CStr(dtf.Rows(d).Item("DatasetName"))
                    If saveDataset(datasetName) <> 0 Then
                        MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
                    End If
                End If

            Next

        Catch ex As Exception
            MsgBox("Error while saving your datasets as csv files.", MsgBoxStyle.Critical, messageBoxTitle)
        End Try

        ' saveProject checks the saved flags again and asks about any dataset still unsaved, so a
        ' dataset whose write failed here is offered once more.
        saveProject()
        Return 0

    End Function

    ''' <summary>
    ''' With no name given, the current dataset in chosenDatasourceName is the target. The user must
    ''' confirm, and declining ends the function. The result is never assigned, so it is 0 on every
    ''' path.
    ''' </summary>
    Public Function deleteDataset(Optional ByVal datasetName As String = "") As Integer
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult
        If datasetName = "" Then
            datasetName = chosenDatasourceName
            newanswer = MsgBox("Do you really want to delete " & chosenDatasourceName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer <> MsgBoxResult.Yes And newanswer <> MsgBoxResult.Ok Then
                Exit Function
            End If
        Else
            newanswer = MsgBox("Do you really want to delete " & datasetName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer <> MsgBoxResult.Yes And newanswer <> MsgBoxResult.Ok Then
                Exit Function
            End If
        End If


        Dim i As Integer
        'delete the record from definition file and if it is a master dataset file created from a text file or excel then delete the dataset
        i = mdleDataAccess.deleteDataset(datasetName)
        ' A failure is shown from lastError and the grid is left as it is. On success the grid is
        ' refilled from chosenDatasourceName as it stands after the deletion call, bound unless
        ' column tags are shown.
        If i <> 0 Then
            MsgBox(lastError)
            Exit Function
        Else
            'show the saved dataset
            fShowData.populateMasterGrid(chosenDatasourceName, Not fShowData.showTags, fShowData._rowsToFill)
        End If
    End Function

    ''' <summary>
    ''' Renames a dataset table and every reference to it in the definition tables. Each validation
    ''' failure logs through logError and returns -1. Success returns 0 and makes the renamed
    ''' dataset the current one.
    ''' </summary>
    Public Function renameDataset(ByVal originalName As String, ByVal newName As String) As Integer

        Dim i As Integer
        renameDataset = 0

        If checkForProjectDefTables() <> 0 Then
            renameDataset = -1
            Exit Function
        End If

        ' Both names must be non-empty, the old name must be a table in masterDataset, and the new
        ' name must not be. Because the definition tables live in the same collection, a new name
        ' of NSDatasetsInfo is refused as a duplicate.
        If originalName = "" Or newName = "" Then
            logError("Dataset names cannot be empty strings.")
            renameDataset = -1
            Exit Function
        End If

        If masterDataset.Tables.IndexOf(originalName) = -1 Then
            logError("Dataset cannot be found in dataset collection.")
            renameDataset = -1
            Exit Function
        End If

        If masterDataset.Tables.IndexOf(newName) <> -1 Then
            logError("There is already a dataset named " & newName & ". Suggest another name")
            renameDataset = -1
            Exit Function
        End If

        masterDataset.Tables(originalName).TableName = newName

        'save the name change in the project definition table. Also change the name in the column definition table.

        Dim dtfinfo As System.Data.DataTable = masterDataset.Tables("NSDatasetsInfo")
        Dim dtfcol As System.Data.DataTable = masterDataset.Tables("NSDatasetsColDef")
        ' Single quotes are doubled for the Select filter expression, so a dataset named Q1's data
        ' yields DatasetName='Q1''s data'.
        Dim matchingRows() As System.Data.DataRow = dtfcol.Select("DatasetName='" & originalName.Replace("'", "''") & "'")

        For i = 0 To matchingRows.Length - 1
            matchingRows(i).Item("DatasetName") = newName
        Next

        ' AcceptChanges commits the edits, so the rows no longer show as modified.
        dtfcol.AcceptChanges()

        matchingRows = dtfinfo.Select("DatasetName='" & originalName.Replace("'", "''") & "'")

        For i = 0 To matchingRows.Length - 1
            matchingRows(i).Item("DatasetName") = newName
        Next

        'See if the changed dataset was the parent of some child. If so, change the name in the ChildOf Column.
        matchingRows = dtfinfo.Select("ChildOf='" & originalName.Replace("'", "''") & "'")
        For i = 0 To matchingRows.Length - 1
            matchingRows(i).Item("ChildOf") = newName
        Next
        dtfinfo.AcceptChanges()

        ' The rename marks the project unsaved and makes the new name current, so later grid
        ' refreshes and menu commands act on it.
        projIsSaved = False
        chosenDatasourceName = newName
    End Function


    ''' <summary>
    ''' Writes one dataset to a delimited text file through createTextFileFromDataset, after
    ''' checking the definition tables and the dataset. A default file name is derived from the
    ''' dataset's DBLocation. The file is written without asking only when that file exists, saveAs
    ''' is False and the source isn't .mdb or .xls; otherwise the user picks a .csv path. Every exit
    ''' returns 0, and problems are reported in message boxes.
    ''' </summary>
    Public Function saveDataset(ByVal datasetName As String, Optional ByVal saveAs As Boolean = False) As Integer
        Dim dtf As System.Data.DataTable
        Dim datasource As String
        Dim rows() As System.Data.DataRow
        Dim datasourcetype As Integer
        Dim filters() As String
        Dim i As Integer
        Dim fext As String
        Dim dialogresult1 As DialogResult

        If checkForProjectDefTables() <> 0 Then
            MsgBox("Cannot find project definition tables. Project might be corrupted.", MsgBoxStyle.Critical, messageBoxTitle)
            Exit Function
        End If

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            MsgBox("Cannot find the dataset in the masterDataset. Project might be corrupted.", MsgBoxStyle.Critical, messageBoxTitle)
            Exit Function
        End If


        dtf = masterDataset.Tables("NSDatasetsInfo")
        rows = dtf.Select("DatasetName='" & datasetName.Replace("'", "''") & "'")
        If rows.Length < 1 Then
            MsgBox("Cannot find the table in the project definition file", MsgBoxStyle.Critical, messageBoxTitle)
            Exit Function
        End If
        datasource = rows(0).Item("DBLocation").ToString
        ' Only the file name is kept, with _Parent inserted before the extension. A DBLocation of
        ' C:\data\sales.txt gives sales_Parent.txt, which File.Exists then looks up relative to
        ' the current directory.
        datasource = Path.GetFileNameWithoutExtension(datasource) & "_Parent" & Path.GetExtension(datasource)

        If File.Exists(datasource) = True And saveAs = False And (Path.GetExtension(datasource) <> ".mdb" And Path.GetExtension(datasource) <> ".xls") Then
            GoTo 100
        End If

        If Path.GetExtension(datasource) = ".mdb" Or Path.GetExtension(datasource) = ".xls" Then
            datasource = System.IO.Path.ChangeExtension(datasource, ".csv")
        End If

        'if the file doesn't exist show datasets in csv format. 
        SaveFileDialog1.FileName = datasetName
        ' SaveFileDialog1 is shared with the project save commands, so its file name, filter,
        ' extension and title are all set again here.
        SaveFileDialog1.Filter = "Comma Separated files(*.csv)" & "|*.csv"
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.DefaultExt = "csv"
        SaveFileDialog1.Title = "Save " & datasetName

        ' The wait form is hidden so it can't cover the dialog. It is shown again while the file
        ' is written.
        Me.fWait.Hide()
        dialogresult1 = SaveFileDialog1.ShowDialog
        If dialogresult1 <> Windows.Forms.DialogResult.OK And dialogresult1 <> Windows.Forms.DialogResult.Yes Then
            Exit Function
        End If

        datasource = SaveFileDialog1.FileName
100:    filters = Nothing
        datasourcetype = Nothing
        i = 0

        Me.fWait.Show()
        fShowData.Refresh()
        fWait.Refresh()

        ' Uses the configured useISAM flag and delimiter. Errors from the write are shown from
        ' lastError.
        i = createTextFileFromDataset(Me.useISAM, datasource, datasetName, Me.defaultdelim, True, filters, Nothing, 5)
        If i <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
        End If

        Me.Refresh()
        Me.fWait.Hide()
        saveDataset = 0
    End Function

    Private Sub mnuSaveDataset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDataset.Click
        If saveDataset(chosenDatasourceName) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
        End If
    End Sub

    ''' <summary>
    ''' Save As always asks for a path, even when the default _Parent file exists.
    ''' </summary>
    Private Sub mnuSaveDatasetAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDatasetAs.Click
        saveDataset(chosenDatasourceName, True)
    End Sub

    Private Sub mnuSaveProjectAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProjectAs.Click
        SaveProjectAs()
    End Sub

    ''' <summary>
    ''' newProject ends in closeProject, which disables the save commands through
    ''' showHideDatasetMenuItems. They are enabled again only after it returns.
    ''' </summary>
    Private Sub mnuNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewProject.Click
        newProject()
        Me.mnuSaveAll.Enabled = True
        Me.mnuSaveDataset.Enabled = True
        Me.mnuSaveDatasetAs.Enabled = True
        Me.mnuSaveProject.Enabled = True
        Me.mnuSaveProjectAs.Enabled = True
    End Sub

#End Region

#Region "Project functions"

    'This function is used to read the config file. The default filepath is "dmconfig.txt"
    Public Function readConfigFile(Optional ByVal configfilepath As String = "") As Integer
        ' Reads the whole file and finds each key with a case-insensitive InStr, which returns the
        ' first occurrence. A key that is absent leaves its setting unchanged. A missing file logs
        ' an error and returns -1; otherwise the result is 0.
        Dim i As Integer

        If configfilepath = "" Then
            configfilepath = "dmconfig.txt"
        End If

        If File.Exists(configfilepath) = False Then
            logError("Cannot find Data Manager configuration file " & configfilepath)
            Return -1
        End If

        Dim f1 As New FileStream(configfilepath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim reader As New StreamReader(f1)
        Dim s As String = reader.ReadToEnd
        reader.Close()
        f1.Close()
        ' InStr gives a 1-based position, so Substring(i + length - 2, 8) starts at the key's last
        ' letter and takes 8 characters. For allowmultipledatafiles=true the window is s=true plus
        ' the next two characters, which contains true. If fewer than 8 characters remain after
        ' that letter, Substring raises.
        i = InStr(s, "allowmultipledatafiles", CompareMethod.Text)
        If i <> 0 Then
            Dim s1 As String = s.Substring(i + "allowmultipledatafiles".Length - 2, 8)
            If InStr(s1, "true", CompareMethod.Text) Then
                Me.allowMultipleDataFiles = True
            Else
                Me.allowMultipleDataFiles = False
            End If
        End If

        ' Same window as above: useisam=true followed by a line break reads m=true plus two more
        ' characters. Any window without true turns ISAM off.
        i = InStr(s, "useisam", CompareMethod.Text)
        If i <> 0 Then
            Dim s1 As String = s.Substring(i + "useisam".Length - 2, 8)
            If InStr(s1, "true", CompareMethod.Text) Then
                Me.useISAM = True
            Else
                Me.useISAM = False
            End If
        End If

        ' This offset skips the key and one separator. For delim=t the 1-based i points at d,
        ' Substring(i + 5, 1) reads the t, and a tab becomes the delimiter; any other character
        ' gives a comma.
        i = InStr(s, "delim", CompareMethod.Text)
        If i <> 0 Then
            Dim s1 As String = s.Substring(i + "delim".Length, 1)
            Select Case s1
                Case ","
                    Me.defaultdelim = ","
                Case "t"
                    Me.defaultdelim = vbTab
                Case Else
                    Me.defaultdelim = ","
            End Select
        End If

        ' These two settings default to on, and only the word false inside the 8-character window
        ' turns them off. autoplot=false followed by a line break reads t=false plus one character
        ' and sets autoplot to False. autoplot = false with spaces reads t = fals and leaves it
        ' True.
        i = InStr(s, "showsplashscreen", CompareMethod.Text)
        If i <> 0 Then
            Dim s1 As String = s.Substring(i + "showsplashscreen".Length - 2, 8)
            If InStr(s1, "false", CompareMethod.Text) Then
                showSplashScreen = False
            Else
                showSplashScreen = True
            End If
        End If

        i = InStr(s, "autoplot", CompareMethod.Text)
        If i <> 0 Then
            Dim s1 As String = s.Substring(i + "autoplot".Length - 2, 8)
            If InStr(s1, "false", CompareMethod.Text) Then
                autoplot = False
            Else
                autoplot = True
            End If
        End If
        Return 0

    End Function

    'Open a new datafile. Datafile can be any of the types: text file, Excel worksheet, Jet database file(.mdb) or CSV file
    ' /-----------------------------------------------Description----------------------------------------\
    ' | The user chooses the datafile.
    ' | For mdb and excel files, we call the chooseDataSource form. where the user picks which table/workshee  
    ' | to open.
    ' | For text file or other filetypes, we invoke the frmTextFileFormatting form which shows the user a 
    ' | preview of the file chosen. 
    ' | Then data is put into the grid. 
    ' \---------------------------------------------------------------------------------------------------/
    Public Sub openDataFile()
        Dim ret As DialogResult
        Dim ret1 As Integer
        Dim tablelist() As String
        Dim i, ub, lb As Integer
        Dim tableName As String
        Dim masterExists As Boolean = False
        Dim setAsMaster As Boolean = True

        ' A project without definition tables gets them recreated before the master check reads
        ' NSDatasetsInfo.
        If checkForProjectDefTables() <> 0 Then
            'create the information table(s) to store the project. 
            createProjectInfoTable()
            createDatasetColumnInfoTable("")

        End If
        'we need to detect what are the master files already inside this project.
        'Therefore we have a master field. If this field is marked with a true then the database is a master dam
        'base file. If this field is marked with false then the database is not a master datafile
        Dim datasetinfo As System.Data.DataTable = masterDataset.Tables("NSDatasetsInfo")

        ' The loop stops at the first row whose IsMaster is a Boolean True; a non-Boolean value
        ' counts as not master. After that early exit, i still holds the row's index and is used
        ' after the file dialog to remove that dataset, so i must not be reused in between. If no
        ' master is found, i ends at the row count.
        masterExists = False

        For i = 0 To datasetinfo.Rows.Count - 1
            If datasetinfo.Rows(i).Item("IsMaster").GetType Is GetType(Boolean) Then
                masterExists = CBool(datasetinfo.Rows(i).Item("IsMaster"))
            End If
            If masterExists = True Then
                'if multiple master files are not allowed, warn the user that this action will delete the other master files
                If allowMultipleDataFiles = False Then
                    Dim newanswer As Microsoft.VisualBasic.MsgBoxResult
                    newanswer = MsgBox("Importing a new data file will clear the master database (" & datasetinfo.Rows(i).Item("DatasetName").ToString & "). Do you want to proceed?", MsgBoxStyle.YesNo, messageBoxTitle)
                    If newanswer <> MsgBoxResult.Yes And newanswer <> MsgBoxResult.Ok Then
                        ' Declining the warning ends the method before the file dialog. Accepting
                        ' it but cancelling the dialog removes nothing, because removal happens
                        ' only after a file is chosen.
                        Exit Sub
                    End If
                End If
                Exit For
            End If
        Next
        'have to decide what kind of file it is.(mdb file, xls file, csv file or text file)
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.Filter = "All Data Manager Files (*.mdb, *.xls, *.csv, *.txt)|*.mdb; *.xls; *.txt; *.csv|Microsoft Access files (*.mdb)" & _
        "|*.mdb|Microsoft Excel files(*.xls)|*.xls|Comma Seperated Files (*.csv)|*.csv|Text files(*.txt)|*.txt|All files(*.*)|*.*"

        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Title = "Open Data File"

        ret = OpenFileDialog1.ShowDialog
        fShowData.Refresh()
        If ret = Windows.Forms.DialogResult.OK Or ret = Windows.Forms.DialogResult.Yes Then


            fWait.Show()
            fWait.Refresh()

            If masterExists = True Then
                If allowMultipleDataFiles = False Then

                    ' The master's data table, its column definition rows and its info row are
                    ' removed in that order. The name is read from the info row before that row is
                    ' deleted, because a deleted row's fields can no longer be read. AcceptChanges
                    ' turns the Delete marks into real removals.
                    masterDataset.Tables.Remove(datasetinfo.Rows(i).Item("DatasetName").ToString)

                    'remove the project info from the project definition table
                    Dim datasetcol As System.Data.DataTable = masterDataset.Tables("NSDatasetsColDef")
                    Dim rows1() As System.Data.DataRow = datasetcol.Select("DatasetName='" & datasetinfo.Rows(i).Item("DatasetName").ToString.Replace("'", "''") & "'")

                    For j As Integer = 0 To rows1.Length - 1
                        rows1(j).Delete()
                    Next

                    datasetcol.AcceptChanges()

                    datasetinfo.Rows(i).Delete()
                    datasetinfo.AcceptChanges()

                    setAsMaster = True
                End If
            End If

            ' databaseLocation keeps the full path for the text formatting form. The extension
            ' test reads chosenDatasourceName, which the extractFileName call is relied on to set.
            databaseLocation = OpenFileDialog1.FileName

            extractFileName(OpenFileDialog1.FileName, True, 0)
            Dim dbExt As String
            dbExt = System.IO.Path.GetExtension(chosenDatasourceName).ToLower
            ' .mdb and .xls sources go to the chooser form with their table or worksheet names.
            ' .csv, .txt and every other extension go to the text formatting form, which previews
            ' the file.
            If dbExt = ".mdb" OrElse dbExt = ".xls" Then
                'show the choose Data frame
                If chooseDataSource(dbExt, OpenFileDialog1.FileName) <> 0 Then
                    fWait.Hide()
                    Exit Sub
                End If
                If fChoose Is Nothing Then
                    fChoose = New frmChooseDatasource()
                ElseIf fChoose.IsDisposed() = True Then
                    fChoose = New frmChooseDatasource()
                End If
                Me.fChoose.fProject = Me
                Me.fChoose.setAsMaster = setAsMaster
                Me.fChoose.cbSelect.Items.Clear()
                ' Empty entries in datasourceNames are skipped, so the chooser lists only real
                ' names.
                lb = LBound(datasourceNames)
                ub = UBound(datasourceNames)
                For i = lb To ub
                    If datasourceNames(i) <> vbNullString Then
                        fChoose.cbSelect.Items.Add(datasourceNames(i))
                    End If
                Next
                If dbExt = ".xls" Then
                    Me.fChoose.Label1.Text = "Choose the worksheet from which data is to be imported:"
                Else
                    Me.fChoose.Label1.Text = "Choose the table from which data is to be imported:"

                End If
                fWait.Hide()

                fChoose.Show()
                fChoose.BringToFront()
            Else
                'show the format text file frame.
                If fTxtFormat Is Nothing Then
                    fTxtFormat = New frmTextFileFormatting()
                ElseIf fTxtFormat.IsDisposed() = True Then
                    fTxtFormat = New frmTextFileFormatting()
                End If
                fTxtFormat.fProject = Me
                fTxtFormat.fShowData = Me.fShowData
                fTxtFormat.setAsMaster = setAsMaster
                fWait.Hide()
                Dim l As Integer

                l = fTxtFormat.setUpControlsOnForm(databaseLocation)
                If l <> 0 Then
                    MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
                End If

            End If
            ' The project counts as loaded as soon as a file is picked, so the save commands are
            ' enabled while the chooser or formatting form is still open.
            newProj = False
            showHideDatasetMenuItems()

        End If

    End Sub

    'to create a new project you have have to close all the datasets in the datagrid and project definition tables and start fresh
    ' /----------------------------------Description-------------------------------------\
    ' | Close all the datasets in the masterDataset. Clear the grid and the library.    |
    ' \----------------------------------------------------------------------------------/
    Public Sub newProject()
        ' Offers to save only when a loaded project has unsaved changes, and answering No discards
        ' them. closeProject runs whatever the answer.
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult
        Dim i As Integer
        If projIsSaved = False And newProj = False Then
            newanswer = MsgBox("Do you want to save the changes you made to " & projName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer = MsgBoxResult.Yes Or newanswer = MsgBoxResult.Ok Then
                i = saveAll()
                If i <> 0 Then
                    MsgBox("Could not save project.", MsgBoxStyle.Critical, messageBoxTitle)
                End If
            End If
        End If

        closeProject()

    End Sub

    'open an existing NS project
    ' /------------------------------------------Description-----------------------------------------------\
    ' | The user gives the location where the project was saved. We read the file, create the dataset        |
    ' | and show the fist dataset in the datagrid.
    ' \----------------------------------------------------------------------------------------------------/
    Public Sub openProject()
        ' The previous project is offered for saving before the file dialog opens, so cancelling
        ' the dialog still leaves that save done.
        Dim masterdbname As String
        Dim reply As Integer
        Dim dtf1 As DataTable
        Dim filters() As String
        Dim rows() As DataRow
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult
        Dim i As Integer
        Dim tablelist() As String
        Dim rettype As DialogResult

        'if a project is already opened ask to save the changes made to the project if any.
        If projIsSaved = False And newProj = False Then
            newanswer = MsgBox("Do you want to save the changes you made to " & projName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer = MsgBoxResult.Yes Or newanswer = MsgBoxResult.Ok Then
                i = saveAll()
                If i <> 0 Then
                    MsgBox("Could not save project.", MsgBoxStyle.Critical, messageBoxTitle)
                End If
            End If
        End If

        OpenFileDialog1.Filter = "CaldeNex Data Manager projects (*.xml)" & "|*.xml"
        OpenFileDialog1.Title = "Open Data Manager Project"

        rettype = OpenFileDialog1.ShowDialog
        If rettype <> Windows.Forms.DialogResult.OK And rettype <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If
        projLocation = OpenFileDialog1.FileName
        ' Only the .xml extension is accepted. Any other file ends the operation before the
        ' dataset collection is cleared.
        If Path.GetExtension(projLocation) <> ".xml" Then
            MsgBox("File does not have the correct extension. Data Manager files have .xml extensions", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, messageBoxTitle)
            Exit Sub
        End If

        projName = Path.GetFileNameWithoutExtension(projLocation)

        'clear the dataset collection
        masterDataset.Tables.Clear()

        fWait.Show()
        fWait.Refresh()

        fShowData.Refresh()
        'open the project.

        i = mdleDataAccess.openProject(projLocation, "", True)
        'get the information to open the dataset table. 
        If i <> 0 Then
            ' A failed load shows lastError and falls back to an empty project through
            ' closeProject, which recreates the definition tables removed by the Clear above.
            MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
            fWait.Hide()
            closeProject()
        Else
            fWait.Hide()
            ' A freshly loaded project starts out saved. The grid is then filled with whatever
            ' dataset chosenDatasourceName names after the load, bound unless column tags are
            ' shown.
            projIsSaved = True
            newProj = False
            projSavedOnce = True
            fShowData.gridEmpty = False

            showHideDatasetMenuItems()
            populateMasterGrid(fShowData, chosenDatasourceName, Not fShowData.showTags, fShowData._rowsToFill)

        End If

    End Sub

    'save a project that has been modified. If it does not exist then call the SaveAs function.
    ' /--------------------------------------------------------Description-------------------------------------------------------\
    ' | Save the project definition in the .xml file.
    ' \--------------------------------------------------------------------------------------------------------------------------/
    Public Sub saveProject()
        ' Asks for a location only when projLocation is empty or the file no longer exists, and
        ' forces the .xml extension: choosing C:\work\report gives C:\work\report.xml and the
        ' project name report. Every dataset not marked saved is offered for saving or deletion
        ' before mdleDataAccess writes the project file.
        Dim i As Integer
        Dim rettype As DialogResult
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult
        If projLocation = "" Or File.Exists(projLocation) = False Then
            SaveFileDialog1.FileName = projName
            SaveFileDialog1.Filter = "Data Manager projects (*.xml)" & "|*.xml"
            SaveFileDialog1.DefaultExt = "xml"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.Title = "Save " & projName


            rettype = SaveFileDialog1.ShowDialog
            If rettype <> Windows.Forms.DialogResult.OK And rettype <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            projLocation = SaveFileDialog1.FileName

            If Path.GetExtension(projLocation) <> ".xml" Then
                projLocation = System.IO.Path.ChangeExtension(projLocation, ".xml")
            End If
            projName = Path.GetFileNameWithoutExtension(projLocation)

        End If

        'make sure that at the time you save a project all the datasets have been saved.
        Dim datasetinfo As System.Data.DataTable = masterDataset.Tables("NSDatasetsInfo")

        Dim j As Integer
        Dim saved As Boolean = False
        Dim answer As Microsoft.VisualBasic.MsgBoxResult

        ' A For loop's upper bound is evaluated once, so lowering i after a deletion doesn't
        ' shorten the loop; the j > i guard uses the current i. With three rows (i = 2), deleting
        ' the row at j = 1 leaves two rows, i becomes 1, and j restarts at 0 after Next. The guard
        ' then ends the loop at j = 2.
        i = datasetinfo.Rows.Count - 1
        For j = 0 To i
            If j > i Then Exit For
            If datasetinfo.Rows(j).Item("saved").GetType Is GetType(Boolean) Then
                saved = CBool(datasetinfo.Rows(j).Item("saved"))
            Else
                saved = False
            End If
            If saved = False Then
                answer = MsgBox(datasetinfo.Rows(j).Item("DatasetName") & " is not saved. Do you want to save it now?", MsgBoxStyle.YesNo, messageBoxTitle)
                If answer = MsgBoxResult.Yes Then
                    If saveDataset(CStr(datasetinfo.Rows(j).Item("DatasetName"))) <> 0 Then
                        MsgBox("Could not save " & datasetinfo.Rows(j).Item("DatasetName") & Chr(10) & lastError, MsgBoxStyle.Critical, messageBoxTitle)
                    End If
                ElseIf answer = MsgBoxResult.No Then
                    ' deleteDataset shows its own confirmation, so answering No here leads to a
                    ' second prompt. i and j change only when the dataset's row left datasetinfo.
                    deleteDataset(CStr(datasetinfo.Rows(j).Item("DatasetName")))
                    If datasetinfo.Rows.Count - 1 < i Then
                        i = i - 1
                        'after the deletion of a dataset start from the beginning of the datasetinfo table
                        j = -1
                    End If
                End If

            End If
        Next

        fWait.Show()
        fWait.Refresh()

        fShowData.Refresh()

        ' If writing the project file fails, the flags and the title keep their old values.
        If mdleDataAccess.saveProject(projLocation) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
            fWait.Hide()
            Exit Sub
        End If

        ' projIsSaved ends True only when every dataset row has a Boolean True saved flag.
        ' Datasets the user kept unsaved leave the asterisk in the title.
        projIsSaved = True

        For j = 0 To datasetinfo.Rows.Count - 1
            If datasetinfo.Rows(j).Item("saved").GetType Is GetType(Boolean) Then
                saved = CBool(datasetinfo.Rows(j).Item("saved"))
            Else
                saved = False
            End If
            If saved = False Then
                projIsSaved = False
            End If

        Next
        If projIsSaved = True Then
            Me.Text = messageBoxTitle & " - [" & projName & "]"
        Else
            Me.Text = messageBoxTitle & " - [" & projName & "*]"
        End If

        fWait.Hide()
        fShowData.Refresh()

    End Sub

    'Save a modified as an xml file
    Public Sub SaveProjectAs()
        ' Unlike saveProject, this always asks for a path, skips the per-dataset check and marks
        ' the project saved without looking at the datasets' saved flags. The dialog's Title isn't
        ' set here, so it keeps the title from its last use.
        Dim rettype As DialogResult

        SaveFileDialog1.FileName = projName
        SaveFileDialog1.Filter = "Data Manager projects (*.xml)" & "|*.xml"
        SaveFileDialog1.DefaultExt = "xml"
        SaveFileDialog1.AddExtension = True

        rettype = SaveFileDialog1.ShowDialog
        If rettype <> Windows.Forms.DialogResult.OK And rettype <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If
        projLocation = SaveFileDialog1.FileName
        If Path.GetExtension(projLocation) <> ".xml" Then
            projLocation = System.IO.Path.ChangeExtension(projLocation, ".xml")
        End If
        projName = Path.GetFileNameWithoutExtension(projLocation)
        fWait.Show()
        fWait.Refresh()

        fShowData.Refresh()

        If mdleDataAccess.saveProject(projLocation) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
            fWait.Hide()
            Exit Sub
        End If
        fWait.Hide()
        projIsSaved = True
        Me.Text = messageBoxTitle & " - [" & projName & "]"

    End Sub

    ''' <summary>
    ''' Resets the form to an empty project and returns 0. The grid form's interfaceLoading is
    ''' raised while its controls are reset and lowered afterwards. Clearing masterDataset also
    ''' drops the definition tables, so both are recreated before showHideDatasetMenuItems and the
    ''' library read them. Their return codes are not checked.
    ''' </summary>
    Public Function closeProject() As Integer
        Dim i As Integer

        fShowData.clearChart()

        fShowData.interfaceLoading = True
        fShowData.gridEmpty = True

        masterDataset.Tables.Clear()

        Me.fShowData.grdfMasterGrid.Clear()

        ' The grid is left unbound with 10 blank rows and 10 blank columns.
        fShowData.grdfMasterGrid.Rows.Count = 10
        fShowData.grdfMasterGrid.Cols.Count = 10
        fShowData.grdfMasterGrid.DataSource = Nothing

        fShowData.crtMaster.DataSource = Nothing

        fShowData.txtDataSetName.Text = ""
        fShowData.cmbDatasets.Text = ""
        fShowData.cmbDatasets.Items.Clear()

        projIsSaved = False
        newProj = True
        projLocation = ""
        projName = "Data Project 1"
        projSavedOnce = False
        ' The password given for the previous project is discarded.
        passwordFromUser = ""

        Me.Text = messageBoxTitle & " - [" & projName & "]"

        i = createProjectInfoTable()
        i = createDatasetColumnInfoTable("")
        Me.showHideDatasetMenuItems()
        fShowData.interfaceLoading = False
        fLibrary.setUpControlsOnForm()
        Return 0

    End Function

    ''' <summary>
    ''' Opens the save-all form without waiting for it; the saveAll function is not called from
    ''' here.
    ''' </summary>
    Private Sub mnuSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAll.Click
        Dim fSAll As frmSaveAll

        fSAll = New frmSaveAll()
        fSAll.fProject = Me
        fSAll.fShowData = Me.fShowData
        fSAll.Show()

    End Sub

    Private Sub tlbrProject_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbrProject.ButtonClick
        ' The new-project button, unlike the menu item, leaves the save commands as closeProject
        ' set them.
        If e.Button Is btnNewProject Then
            newProject()
        ElseIf e.Button Is btnOpenProject Then
            openProject()
        ElseIf e.Button Is btnSaveProject Then
            saveProject()
        ElseIf e.Button Is btnSaveProjectAs Then
            SaveProjectAs()
        End If

    End Sub

    Private Sub mnuShowTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowTags.Click
        ' Ignored while the grid is empty. The grid is refilled with an empty name at the current
        ' row limit, bound to the data source only when tags are hidden. The row-limit items are
        ' visible only while tags are shown.
        If fShowData.gridEmpty = False Then
            fShowData.showTags = Not fShowData.showTags
            If fShowData.showTags = False Then
                fShowData.cmbInputOrDesired.Visible = False
                mnuGridSetto100.Visible = False
                mnuGridSettoAll.Visible = False

            Else
                mnuGridSetto100.Visible = True
                mnuGridSettoAll.Visible = True

            End If
            Dim i As Integer
            i = fShowData.populateMasterGrid("", Not fShowData.showTags, fShowData._rowsToFill)
            If i <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A row limit of 0 is passed on to populateMasterGrid. The check marks change only after the
    ''' refill succeeds.
    ''' </summary>
    Private Sub mnuGridDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If fShowData.gridEmpty = False Then
            fShowData._rowsToFill = 0
            If fShowData.populateMasterGrid("", Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
                Exit Sub
            End If
            mnuGridSetto100.Checked = False
            mnuGridSettoAll.Checked = False

        End If
    End Sub

    Private Sub mnuGridSetto100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridSetto100.Click
        If fShowData.gridEmpty = False Then
            ' Limits the unbound grid to 100 rows. The check marks change only when the refill
            ' succeeds.
            fShowData._rowsToFill = 100
            If fShowData.populateMasterGrid("", Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
                Exit Sub
            End If
            mnuGridSetto100.Checked = True
            mnuGridSettoAll.Checked = False

        End If
    End Sub


    Private Sub mnuGridSettoAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridSettoAll.Click
        If fShowData.gridEmpty = False Then
            ' The limit is the current dataset's row count, so a table of 2500 rows fills all
            ' 2500. chosenDatasourceName must name a table in masterDataset.
            fShowData._rowsToFill = masterDataset.Tables(chosenDatasourceName).Rows.Count
            If fShowData.populateMasterGrid("", Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, messageBoxTitle)
                Exit Sub
            End If
            mnuGridSetto100.Checked = False
            mnuGridSettoAll.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Each time the menu opens, its text and visibility are brought in line with the current tag
    ''' state. An empty grid hides every item in it.
    ''' </summary>
    Private Sub mnuDataGrid_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataGrid.Popup
        If fShowData.showTags = True Then
            mnuShowTags.Text = "Hide Column Tags"
            fShowData.cmbInputOrDesired.Visible = False
            mnuGridSetto100.Visible = True
            mnuGridSettoAll.Visible = True
        Else

            mnuShowTags.Text = "Show Column Tags"
            fShowData.cmbInputOrDesired.Visible = False
            mnuGridSetto100.Visible = False
            mnuGridSettoAll.Visible = False
        End If

        'if the grid is empty then none of the option under this menu are visible.
        mnuShowTags.Visible = Not fShowData.gridEmpty
        If fShowData.gridEmpty = True Then
            mnuGridSetto100.Visible = False
            mnuGridSettoAll.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Opens plot setup for the current dataset, using the caption of the first selected grid
    ''' column. The setup form is reused unless it has been disposed.
    ''' </summary>
    Private Sub mnuPlotSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlotSettings.Click
        Dim f As frmSetupPlot
        Dim sv As frmScatterPlot
        Dim c1, c2, r1, r2 As Integer


        If fShowData.gridEmpty = False Then

            c1 = fShowData.grdfMasterGrid.Selection.c1
            c2 = fShowData.grdfMasterGrid.Selection.c2
            r1 = fShowData.grdfMasterGrid.Selection.r1
            r2 = fShowData.grdfMasterGrid.Selection.r2

            If fSetupPlot Is Nothing Then
                fSetupPlot = New frmSetupPlot
            ElseIf fSetupPlot.IsDisposed = True Then
                fSetupPlot = New frmSetupPlot
            End If

            fSetupPlot.fShowData = Me.fShowData
            fSetupPlot.fProject = Me
            fSetupPlot.fStreamToolbar = fStream
            fSetupPlot.setUpControlsOnForm(chosenDatasourceName, fShowData.grdfMasterGrid.Cols(c1).Caption, False)
        End If
    End Sub

#End Region

#Region "Outlook Bar Function"

    ' /-----------------------------------Description---------------------------------\
    ' | If the user clicks on the "Build Neural Networks" button then show the      |
    ' | form "frmSetupDatasets".                                                    |
    ' \-------------------------------------------------------------------------------/

    Private Sub outlookBarLeft_ButtonClick(ByVal sender As System.Object, ByVal e As OutlookBar.OutlookBarButtonClickEventArgs) Handles outlookBarLeft.ButtonClick

        ' Works only when the grid shows data and at least one dataset is defined. A new setup
        ' form is built on each click.
        If fShowData.gridEmpty = False Then
            If masterDataset.Tables("NSDatasetsInfo").Rows.Count < 1 Then
                Exit Sub
            End If

            If e.Button Is Me.btnBuildNN Then
                fSetupDatasets = New frmSetupDatasets()
                fSetupDatasets.fProject = Me
                fSetupDatasets.fShowData = Me.fShowData
                fSetupDatasets.setUpControlsOnForm()
            End If

        End If

    End Sub


#End Region

    'show the Admin panel
    Private Sub frmProject_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Any key pressed on this form while the grid holds data reveals the Admin menu, which
        ' stays visible afterwards.
        If fShowData.gridEmpty = False Then
            Me.mnuAdmin.Visible = True
        End If
    End Sub

    'This will show the about splash screen of the data manager
    Private Sub mnuAboutDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAboutDM.Click

        ' A new about form is created on each click and left open, unlike the timed splash at
        ' startup.
        fSplashScreen = New frmAboutDataManager()
        fSplashScreen.Show()
        fSplashScreen.Refresh()


    End Sub

    ''' <summary>
    ''' Progress reports are ignored unless both handleEvents and handleProgressFormEvents are True.
    ''' The percentage is clamped to 0..100 and rounded by CInt, which rounds halves to even: 137.5
    ''' becomes 100, -3 becomes 0, 42.5 shows as 42 and 43.5 as 44. The clamped value and message
    ''' are kept in percentdone and progressMessage for FinishedEventHandler.
    ''' </summary>
    Public Sub StatusEventHandler(ByVal percentOfJobDone As Double, ByVal message As String)

        If handleEvents And handleProgressFormEvents Then

            If percentOfJobDone > 100 Then percentOfJobDone = 100
            If percentOfJobDone < 0 Then percentOfJobDone = 0

            percentdone = percentOfJobDone
            progressMessage = message

            fShowProgress.pbar1.Value = CInt(percentOfJobDone)
            If progressMessage <> "" Then
                fShowProgress.lblProgressMessage.Text = progressMessage
            Else
                fShowProgress.lblProgressMessage.Text = CInt(percentOfJobDone) & "% done"
            End If
            fShowProgress.Refresh()
            Application.DoEvents() 'allow form to be redrawing including the cancel button
        End If

    End Sub

    ''' <summary>
    ''' A last message containing Error, in any letter case, is kept on the label instead of Done.
    ''' The shared progress values and abortProcessing are reset, so the next job starts from zero
    ''' and uncancelled. Chart repainting, switched off by StartProcessingEventHandler, is turned
    ''' back on.
    ''' </summary>
    Public Sub FinishedEventHandler()
        If handleEvents And handleProgressFormEvents Then
            fShowProgress.pbar1.Value = 100
            If InStr(progressMessage, "Error", CompareMethod.Text) = 0 Then
                fShowProgress.lblProgressMessage.Text = "Done"
            Else
                fShowProgress.lblProgressMessage.Text = progressMessage
            End If
            percentdone = 0
            progressMessage = ""
            fShowProgress.Hide()
            abortProcessing = False


            fShowData.crtMaster.Repaint = True
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress form at 2 percent, then unbinds the grid, suspends chart repainting,
    ''' clears the chart and forces a garbage collection. The grid stays unbound after the job,
    ''' because FinishedEventHandler restores only chart repainting.
    ''' </summary>
    Public Sub StartProcessingEventHandler()
        If handleEvents And handleProgressFormEvents Then
            fShowProgress.Show()
            'allow user to hit cancel button to cancel processing
            fShowProgress.BringToFront()
            fShowProgress.pbar1.Value = 2
            fShowProgress.lblProgressMessage.Text = "Analyzing request..."
            fShowProgress.Refresh()

            fShowData.grdfMasterGrid.DataSource = Nothing
            fShowData.crtMaster.Repaint = False
            fShowData.clearChart()
            GC.Collect()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when handleEvents and handleAskPasswordEvent are both True. The wait form is
    ''' hidden while the modal password dialog is up, and shown again afterwards if it was visible.
    ''' passwordFromUser changes only when the dialog returns OK; otherwise it keeps its earlier
    ''' value, which closeProject clears.
    ''' </summary>
    Public Sub AskForPasswordEventHandler()
        If handleEvents And handleAskPasswordEvent Then
            Dim waitWasVisible As Boolean = fWait.Visible

            If waitWasVisible = True Then
                fWait.Hide()
            End If

            If fAskPwd Is Nothing Then
                fAskPwd = New frmAskPassword()
            ElseIf fAskPwd.IsDisposed() = True Then
                fAskPwd = New frmAskPassword()
            End If

            If fAskPwd.ShowDialog() = DialogResult.OK Then
                passwordFromUser = fAskPwd.password
            End If
            fAskPwd.closeForm = True
            Me.Refresh()
            fAskPwd.Close()

            If waitWasVisible = True Then
                fWait.Show()
                fWait.Refresh()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Exit path: offers to save, resets the project, disposes the grid form and closes this form.
    ''' Close then raises frmProject_Closing, which finds newProj True after closeProject and so
    ''' doesn't prompt again. It does run closeProject and dispose the grid form a second time.
    ''' </summary>
    Public Sub closeProjectM(Optional ByVal appExiting As Boolean = False)
        Dim i As Integer
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult

        'If project had been not saved, ask to save it.
        If projIsSaved = False And newProj = False Then
            newanswer = MsgBox("Do you want to save the changes you made to " & projName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer = MsgBoxResult.Yes Or newanswer = MsgBoxResult.Ok Then
                i = saveAll()
                If i <> 0 Then
                    MsgBox("Could not save project.")
                End If
            End If
        End If

        'Show the fWait form while the data is being closed.
        fWait.Show()
        fWait.Refresh()
        closeProject()
        fWait.Hide()

        fShowData.Refresh()

        closeEverything = True

        fShowData.Dispose()
        Me.Close()


    End Sub

    ''' <summary>
    ''' Handles every close, including the window's close button. Unsaved changes in a loaded
    ''' project are offered for saving, then the project is reset and the grid form disposed.
    ''' e.Cancel is never set, so the close always goes ahead.
    ''' </summary>
    Private Sub frmProject_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim newanswer As Microsoft.VisualBasic.MsgBoxResult

        Dim i As Integer

        'If project had been not saved, ask to save it.
        If projIsSaved = False And newProj = False Then
            newanswer = MsgBox("Do you want to save the changes you made to " & projName & "?", MsgBoxStyle.YesNo, messageBoxTitle)
            If newanswer = MsgBoxResult.Yes Or newanswer = MsgBoxResult.Ok Then
                i = saveAll()
                If i <> 0 Then
                    MsgBox("Could not save project.")
                End If
            End If
        End If

        closeProject()

        fShowData.Dispose()

    End Sub

    ''' <summary>
    ''' Opens a new admin form on each click, but only while the grid holds data.
    ''' </summary>
    Private Sub mnuAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdmin.Click
        If fShowData.gridEmpty = False Then

            Me.fAdmin = New frmAdmin()
            fAdmin.Show()
        End If
    End Sub

    Private Sub mnuHelpDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpDoc.Click
        ' The help file is looked for next to the executable. Process.Start opens it with the
        ' program the shell associates with .chm files.
        Dim s As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        Process.Start(s)

    End Sub


End Class
