' Lets the user assign project datasets to the training, cross-validation, testing and production
' roles, checks that choice against the NSDatasetsInfo and NSDatasetsColdef tables in
' masterDataset, and pushes it into the active breadboard of a COM host, optionally running an
' external builder first. setUpControlsOnForm restores earlier assignments from the DatasetTag
' column. The combo change handlers then show row, column, input and desired counts, while
' fillComboBoxes keeps each later combo from offering a name already picked in an earlier one.
' Both action buttons go through initSetUp, which validates schemas, saves the project and its
' datasets, and then calls setUpNN to tag the datasets and configure the breadboard's inputFile
' and desiredFile components. The shared interfaceLoading flag silences the change handlers
' whenever code, not the user, rewrites combo text.
Imports System.IO
Imports System.Windows.Forms
Public Class frmSetupDatasets
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ' Declarations
#Region " Declarations "
    ''' <summary>
    ''' Supplies the wait window, the message box title, the save routines and the projIsSaved flag
    ''' used throughout. It must be assigned before setUpControlsOnForm or initSetUp runs, since
    ''' neither checks it for Nothing.
    ''' </summary>
    Public WithEvents fProject As frmProject
    ''' <summary>
    ''' Only refreshed while initSetUp runs its checks, but it must also be assigned before then.
    ''' </summary>
    Public WithEvents fShowData As frmShowData
    ''' <summary>
    ''' Starts True, so every combo handler returns at once until setUpControlsOnForm lowers it.
    ''' Each handler raises it while it rewrites combo text itself and must lower it again on every
    ''' exit path; otherwise the form stops reacting to user edits.
    ''' </summary>
    Public interfaceLoading As Boolean = True
#End Region

#Region " Exposed methods and properties "
    ''' <summary>
    ''' Call after fProject is set. It restores previous role assignments, builds the combo lists
    ''' and decides whether the load button is usable. checkForProjectDefTables reports failure by
    ''' returning True, with the reason left in lastError.
    ''' </summary>
    Public Sub setUpControlsOnForm()

        If checkForProjectDefTables() Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
            Exit Sub
        End If

        ' Show followed by Refresh makes the wait window paint before the blocking work below
        ' starts.
        fProject.fWait.Show()
        fProject.fWait.Refresh()

        ' Lowered on purpose before the saved names are restored, so each assignment below fires
        ' that combo's handler and fills its count boxes. The order Train, CrossVal, Test,
        ' Production matters because each handler clears the combos after it. Restoring them in
        ' reverse would wipe the later ones again.
        interfaceLoading = False

        Dim ret() As DataRow
        Dim trainDataset As DataTable, totalRows, totalCols As Integer, inputCount, desiredCount As Integer, colDefs As DataTable

        ' Only the first row carrying a tag is used. If several datasets share a tag, Select's row
        ' order decides which one is shown.
        ret = masterDataset.tables("NSDatasetsInfo").Select("DatasetTag='Train'")
        If ret.Length > 0 Then
            cmbTrain.Text = ret(0)("DatasetName").ToString
        End If

        ret = masterDataset.tables("NSDatasetsInfo").Select("DatasetTag='CrossVal'")
        If ret.Length > 0 Then
            cmbXV.Text = ret(0)("DatasetName").ToString
        End If

        ret = masterDataset.tables("NSDatasetsInfo").Select("DatasetTag='Test'")
        If ret.Length > 0 Then
            cmbTest.Text = ret(0)("DatasetName").ToString
        End If

        ret = masterDataset.tables("NSDatasetsInfo").Select("DatasetTag='Production'")
        If ret.Length > 0 Then
            cmbProduction.Text = ret(0)("DatasetName").ToString
        End If

        ' Raised again so that rebuilding the item lists and writing the placeholder text below do
        ' not run any handler.
        interfaceLoading = True
        fillComboBoxes()
        ' With no saved training dataset, the later roles stay disabled until cmbTrain_TextChanged
        ' sees a real training name and enables them. "Select..." matches no table, so the handler
        ' would ignore it even if it ran.
        If cmbTrain.Text = "" Then
            cmbTrain.Text = "Select..."
            cmbXV.Enabled = False
            cmbTest.Enabled = False
            cmbProduction.Enabled = False
        End If

        ' The load button starts disabled and is enabled only when the host object can be created
        ' and reports an active breadboard; otherwise only the builder button leads anywhere.
        cmdLoadData.Enabled = False
        Dim nsApp As Object
        ' Late-bound object from a ProgID, so Minimize and activeBreadboard are resolved at run
        ' time.
        nsApp = CreateObject("CaldeNex.Application")

        If Not nsApp Is Nothing Then
            Dim tempBB As Object
            ' The host window is minimised so this form can come to the front below.
            nsApp.Minimize()
            tempBB = nsApp.activeBreadboard

            If Not tempBB Is Nothing Then
                cmdLoadData.Enabled = True
            End If
        End If

        fProject.fWait.Hide()
        Me.Show()
        Me.BringToFront()
        ' Lowered last, after the form is visible, so from here on user edits to any combo run its
        ' handler.
        interfaceLoading = False

    End Sub

    ''' <summary>
    ''' Rebuilds all four item lists from NSDatasetsInfo. Each list leaves out, ignoring case, the
    ''' names currently shown in the combos before it, and the training list is never filtered.
    ''' Example: datasets Alpha, Beta and Gamma, with Train = alpha, XV = Beta and Test empty, give
    ''' XV items Beta and Gamma, Test item Gamma and Production item Gamma. The combos' own texts
    ''' are not changed here.
    ''' </summary>
    Public Sub fillComboBoxes()
        Dim ctr As Integer
        Dim curDataTable As DataTable
        curDataTable = masterDataset.tables("NSDatasetsInfo")

        cmbTrain.Items.Clear()
        For ctr = 0 To curDataTable.Rows.Count - 1
            cmbTrain.Items.Add(curDataTable.Rows(ctr)("DatasetName").ToString)
        Next

        cmbXV.Items.Clear()
        For ctr = 0 To curDataTable.Rows.Count - 1
            ' An empty combo text excludes nothing unless some DatasetName is itself empty.
            If Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbTrain.Text.ToLower Then

                cmbXV.Items.Add(curDataTable.Rows(ctr)("DatasetName").ToString)
            End If
        Next

        cmbTest.Items.Clear()
        For ctr = 0 To curDataTable.Rows.Count - 1
            If Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbTrain.Text.ToLower And Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbXV.Text.ToLower Then

                cmbTest.Items.Add(curDataTable.Rows(ctr)("DatasetName").ToString)
            End If
        Next

        cmbProduction.Items.Clear()
        For ctr = 0 To curDataTable.Rows.Count - 1
            If Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbTrain.Text.ToLower And Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbXV.Text.ToLower And Not curDataTable.Rows(ctr)("DatasetName").ToString.ToLower = _
                cmbTest.Text.ToLower Then

                cmbProduction.Items.Add(curDataTable.Rows(ctr)("DatasetName").ToString)
            End If
        Next

    End Sub

#End Region

#Region " Helper methods "
    ' Doubles single quotes so a name can be used inside a filter expression
    Private Function escapeFilterValue(ByVal value As String) As String
        ' Nothing becomes an empty string so the filter expression can still be built. Example: a
        ' name such as Q1's set becomes Q1''s set, which the DataTable expression parser reads
        ' back as a single quote inside the quoted literal.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs on every text change, including each keystroke typed into the box. Text that is not a
    ''' table name in masterDataset leaves the count boxes and the other combos as they were. A real
    ''' name shows its size and role counts, clears all three later roles because their picks were
    ''' filtered against the old training name, and rebuilds the lists.
    ''' </summary>
    Private Sub cmbTrain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTrain.TextChanged

        'Exit if the controls are being loaded
        If interfaceLoading Then Exit Sub

        ' Every exit from here on must lower the flag again, as the early return below does.
        interfaceLoading = True ' Set flag to avoid recursive calling

        ' Set up variables to be used...
        Dim rowCount As Integer, colCount As Integer, dataSetName As String
        Dim columnDefinitions As DataTable, ctr As Integer

        dataSetName = cmbTrain.Text

        ' Check if the dataset exists
        If masterDataset.tables.IndexOf(cmbTrain.Text) = -1 Then
            ' Lowered before the early exit; leaving it True would silence every handler for the
            ' rest of the form's life.
            interfaceLoading = False
            Exit Sub
        End If

        ' Set up file properties
        tbRowsTr.Text = masterDataset.tables(cmbTrain.Text).rows.count
        ' Row and column counts come from the loaded table itself, not from the definition tables,
        ' and the integers are converted to text on assignment.
        tbColsTr.Text = masterDataset.tables(cmbTrain.Text).columns.count

        ' Also specifiy the number of inputs, outputs
        Dim ret() As DataRow, inputCount As Integer, desiredCount As Integer, colType As String
        ' Inputs and desired outputs are counted from the column-definition rows for this name.
        ' colType is matched ignoring case, and any other type counts toward neither. Example:
        ' types Input, Input(Symbolic), Desired and Skip give 2 inputs and 1 desired.
        columnDefinitions = masterDataset.tables("NSDatasetsColdef")
        ret = columnDefinitions.Select("DatasetName='" & _
                                    escapeFilterValue(cmbTrain.Text) & "'")

        inputCount = 0
        desiredCount = 0
        For ctr = 0 To ret.Length - 1
            colType = ret(ctr)("colType").ToString

            Select Case colType.ToLower
                Case "input", "input(symbolic)"
                    inputCount += 1
                Case "desired", "desired(symbolic)"
                    desiredCount += 1
            End Select

        Next

        tbInputsTr.Text = inputCount
        tbDesiredTr.Text = desiredCount

        ' A valid training choice is what unlocks the other three roles that setUpControlsOnForm
        ' may have disabled.
        cmbXV.Enabled = True
        cmbTest.Enabled = True
        cmbProduction.Enabled = True

        ' Clear the dependent selections
        cmbXV.Text = ""
        ' These assignments run no handler because the flag is still raised.
        cmbTest.Text = ""
        cmbProduction.Text = ""

        tbRowsXV.Text = ""
        tbColsXV.Text = ""
        tbInputsXV.Text = ""
        tbDesiredXV.Text = ""

        tbRowsTst.Text = ""
        tbColsTst.Text = ""
        tbInputsTst.Text = ""
        tbDesiredTst.Text = ""

        tbRowsProd.Text = ""
        tbColsProd.Text = ""
        tbInputsProd.Text = ""
        tbDesiredProd.Text = ""

        ' The lists are rebuilt after the dependent combos are cleared, so the later lists exclude
        ' only the new training name.
        fillComboBoxes()
        ' The saved name is written back after the rebuild so this combo keeps showing it once its
        ' item list has been replaced.
        cmbTrain.Text = dataSetName

        interfaceLoading = False
    End Sub

    ''' <summary>
    ''' Same pattern as the training handler, but the training choice and its counts are kept and
    ''' only Test and Production are reset, since only their lists depend on this choice.
    ''' </summary>
    Private Sub cmbXV_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbXV.TextChanged

        'Exit if the controls are being loaded
        If interfaceLoading Then Exit Sub

        interfaceLoading = True ' Set flag to avoid recursive calling

        ' Set up variables to be used...
        Dim rowCount As Integer, colCount As Integer, dataSetName As String
        Dim columnDefinitions As DataTable, ctr As Integer

        dataSetName = cmbXV.Text

        ' Check if the dataset exists
        If masterDataset.tables.IndexOf(cmbXV.Text) = -1 Then
            ' Lowered before the early exit so later user edits still reach the handlers.
            interfaceLoading = False
            Exit Sub
        End If

        ' Set up file properties
        tbRowsXV.Text = masterDataset.tables(cmbXV.Text).rows.count
        tbColsXV.Text = masterDataset.tables(cmbXV.Text).columns.count

        ' Also specifiy the number of inputs, outputs
        Dim ret() As DataRow, inputCount As Integer, desiredCount As Integer, colType As String
        columnDefinitions = masterDataset.tables("NSDatasetsColdef")
        ' Counting follows the same colType rules as for training, applied to the cross-validation
        ' dataset's definition rows.
        ret = columnDefinitions.Select("DatasetName='" & _
                                    escapeFilterValue(cmbXV.Text) & "'")

        inputCount = 0
        desiredCount = 0
        For ctr = 0 To ret.Length - 1
            colType = ret(ctr)("colType").ToString

            Select Case colType.ToLower
                Case "input", "input(symbolic)"
                    inputCount += 1
                Case "desired", "desired(symbolic)"
                    desiredCount += 1
            End Select

        Next

        tbInputsXV.Text = inputCount
        tbDesiredXV.Text = desiredCount

        ' Test and Production are cleared because their item lists exclude whatever
        ' cross-validation name was picked before.
        cmbTest.Text = ""
        cmbProduction.Text = ""

        tbRowsTst.Text = ""
        tbColsTst.Text = ""
        tbInputsTst.Text = ""
        tbDesiredTst.Text = ""

        tbRowsProd.Text = ""
        tbColsProd.Text = ""
        tbInputsProd.Text = ""
        tbDesiredProd.Text = ""

        ' Rebuilt after the clears so that Test and Production now exclude the training and the
        ' new cross-validation names.
        fillComboBoxes()
        cmbXV.Text = dataSetName

        interfaceLoading = False
    End Sub

    ''' <summary>
    ''' Same pattern again. Only Production, the one role whose list depends on the testing choice,
    ''' is reset.
    ''' </summary>
    Private Sub cmbTest_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTest.TextChanged

        'Exit if the controls are being loaded
        If interfaceLoading Then Exit Sub

        interfaceLoading = True ' Set flag to avoid recursive calling

        ' Set up variables to be used...
        Dim rowCount As Integer, colCount As Integer, dataSetName As String
        Dim columnDefinitions As DataTable, ctr As Integer

        dataSetName = cmbTest.Text

        ' Check if the dataset exists
        If masterDataset.tables.IndexOf(cmbTest.Text) = -1 Then
            ' Lowered before the early exit for the same reason as in the other handlers.
            interfaceLoading = False
            Exit Sub
        End If


        ' Set up file properties
        tbRowsTst.Text = masterDataset.tables(cmbTest.Text).rows.count
        tbColsTst.Text = masterDataset.tables(cmbTest.Text).columns.count

        ' Also specifiy the number of inputs, outputs
        Dim ret() As DataRow, inputCount As Integer, desiredCount As Integer, colType As String
        columnDefinitions = masterDataset.tables("NSDatasetsColdef")
        ret = columnDefinitions.Select("DatasetName='" & _
                                    escapeFilterValue(cmbTest.Text) & "'")

        inputCount = 0
        desiredCount = 0
        For ctr = 0 To ret.Length - 1
            colType = ret(ctr)("colType").ToString

            Select Case colType.ToLower
                Case "input", "input(symbolic)"
                    inputCount += 1
                Case "desired", "desired(symbolic)"
                    desiredCount += 1
            End Select

        Next

        tbInputsTst.Text = inputCount
        tbDesiredTst.Text = desiredCount


        cmbProduction.Text = ""

        tbRowsProd.Text = ""
        tbColsProd.Text = ""
        tbInputsProd.Text = ""
        tbDesiredProd.Text = ""

        ' Rebuilt so Production now excludes the training, cross-validation and new testing names.
        fillComboBoxes()
        cmbTest.Text = dataSetName

        interfaceLoading = False
    End Sub

    ''' <summary>
    ''' Hooked to SelectedIndexChanged rather than TextChanged, so the counts update only when an
    ''' item is picked from the list, not while a name is typed. No role follows production, so no
    ''' other combo is cleared.
    ''' </summary>
    Private Sub cmbProduction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProduction.SelectedIndexChanged

        'Exit if the controls are being loaded
        If interfaceLoading Then Exit Sub

        interfaceLoading = True ' Set flag to avoid recursive calling

        ' Set up variables to be used...
        Dim rowCount As Integer, colCount As Integer, dataSetName As String
        Dim columnDefinitions As DataTable, ctr As Integer

        dataSetName = cmbProduction.Text

        ' Check if the dataset exists
        If masterDataset.tables.IndexOf(cmbProduction.Text) = -1 Then
            ' Lowered before the early exit for the same reason as in the other handlers.
            interfaceLoading = False
            Exit Sub
        End If


        ' Set up file properties
        tbRowsProd.Text = masterDataset.tables(cmbProduction.Text).rows.count
        tbColsProd.Text = masterDataset.tables(cmbProduction.Text).columns.count

        ' Also specifiy the number of inputs, outputs
        Dim ret() As DataRow, inputCount As Integer, desiredCount As Integer, colType As String
        columnDefinitions = masterDataset.tables("NSDatasetsColdef")
        ret = columnDefinitions.Select("DatasetName='" & _
                                    escapeFilterValue(cmbProduction.Text) & "'")

        inputCount = 0
        desiredCount = 0
        For ctr = 0 To ret.Length - 1
            colType = ret(ctr)("colType").ToString

            Select Case colType.ToLower
                Case "input", "input(symbolic)"
                    inputCount += 1
                Case "desired", "desired(symbolic)"
                    desiredCount += 1
            End Select

        Next

        tbInputsProd.Text = inputCount
        tbDesiredProd.Text = desiredCount

        ' No list is filtered by the production name, but the rebuild still refreshes every list
        ' from the current texts.
        fillComboBoxes()
        cmbProduction.Text = dataSetName

        interfaceLoading = False
    End Sub

    ''' <summary>
    ''' Closes without saving, tagging or touching the breadboard; only the owning form is
    ''' repainted.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        fProject.Refresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builder path: the external builder is run before the breadboard is configured.
    ''' </summary>
    Private Sub cmdLaunchNB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLaunchNB.Click

        initSetUp(True)
    End Sub

    ''' <summary>
    ''' Validates the four chosen datasets, saves the project and its datasets, then hands over to
    ''' setUpNN. launchNB True runs the external builder first; False only loads data into the
    ''' breadboard. Problems with training data, and any schema mismatch between training and
    ''' another role, stop the whole run. A missing or inconsistently defined non-training dataset
    ''' is only dropped, by blanking its name, and the run goes on.
    ''' </summary>
    Public Sub initSetUp(ByVal launchNB As Boolean)

        Dim dataSetInfoTable As DataTable, columnDefinitions As DataTable
        dataSetInfoTable = masterDataset.tables("NSDatasetsInfo")
        columnDefinitions = masterDataset.tables("NSDatasetsColdef")

        ' Check if the train dataset specified can be located
        Dim trainDatasetName As String

        ' The form is hidden before the checks, and the wait window covers the checks and saves
        ' that follow.
        Me.Hide()
        fProject.fWait.Show()
        fProject.fWait.Refresh()
        fShowData.Refresh()


        trainDatasetName = Me.cmbTrain.Text
        ' The training role is mandatory, so a name that is not a loaded table stops the run here.
        If masterDataset.tables.IndexOf(trainDatasetName) = -1 Then
            MsgBox("Cannot find training dataset")
            fProject.fWait.Hide()
            Exit Sub
        End If

        ' Check if the column definitions are available and consistent in the project file with those in the actual dataset
        If dataSetInfoTable.Select("DatasetName='" & _
            escapeFilterValue(trainDatasetName) & "'").Length <> 1 Then

            ' Exactly one NSDatasetsInfo row must carry this name; setUpNN later reads that row at
            ' index zero without checking again.
            MsgBox("Error: The table definitions available in the project definition file is inconsistent. " & _
                "Project file might be corrupted.")
            fProject.fWait.Hide()
            Exit Sub
        End If

        If columnDefinitions.Select("DatasetName='" & _
            escapeFilterValue(trainDatasetName) & "'").Length <> _
            masterDataset.tables(trainDatasetName).columns.count Then

            ' The definition table must hold one row per actual column. The positional comparisons
            ' below and the per-column tagging in setUpNN both rely on that count.
            MsgBox("Error: The column definitions available in the project definition file are insufficient. " & _
                "Project file might be corrupted.")
            fProject.fWait.Hide()
            Exit Sub
        End If

        ' Check if the crossvalidation dataset can be located
        Dim xvDatasetName As String, ctr As Integer
        xvDatasetName = Me.cmbXV.Text
        ' An empty name means the role is unused, and all of its checks are skipped.
        If xvDatasetName <> "" Then
            If masterDataset.tables.IndexOf(xvDatasetName) = -1 Then
                MsgBox("Cannot find cross validation dataset. " & _
                    "Data Manager will ignore cross validation settings and proceed.")
                ' Blanking the name is how a role is dropped. Every later check, and setUpNN,
                ' treat an empty name as no dataset.
                xvDatasetName = ""
            End If
        End If

        If xvDatasetName <> "" Then

            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset
            If dataSetInfoTable.Select("DatasetName='" & _
                escapeFilterValue(xvDatasetName) & "'").Length <> 1 Then

                MsgBox("Error: The table definitions available in the project definition file is inconsistent. " & _
                    "Project file might be corrupted. Data Manager will ignore the cross validation settings and proceed.")
                ' Cleared here, so the column-definition check below is skipped by its guard.
                xvDatasetName = ""
            End If

            If xvDatasetName <> "" Then

                If columnDefinitions.Select("DatasetName='" & _
                    escapeFilterValue(xvDatasetName) & "'").Length <> _
                    masterDataset.tables(xvDatasetName).columns.count Then

                    MsgBox("Error: The column definitions available in the project definition file are insufficient. " & _
                        "Project file might be corrupted. Data Manager will ignore the cross validation settings and proceed.")
                    xvDatasetName = ""
                End If

                ' Check to make sure that training and crossvalidation datasets have the same 
                ' column schema
                If xvDatasetName <> "" Then
                    ' Unlike a missing dataset, a column-count mismatch with training is fatal and
                    ' ends the whole run.
                    If masterDataset.tables(trainDatasetName).columns.count <> _
                        masterDataset.tables(xvDatasetName).columns.count Then

                        MsgBox("Training and cross validation datasets must have the same column schema" & _
                            " (number of columns, column names and column types).")
                        fProject.fWait.Hide()
                        Exit Sub

                    End If

                    ' Definitions are compared by position: the nth training row against the nth
                    ' cross-validation row, name and type each ignoring case. The same columns
                    ' listed in a different order therefore fail. Example: Age/Input,
                    ' Income/Desired against age/input, Income/desired passes.
                    Dim trainDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(trainDatasetName) & "'")
                    Dim xvDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(xvDatasetName) & "'")

                    If trainDefs.Length <> xvDefs.Length Then

                        MsgBox("Training and cross validation datasets must have the same column schema" & _
                            " (number of columns, column names and column types).")
                        fProject.fWait.Hide()
                        Exit Sub
                    Else
                        For ctr = 0 To trainDefs.Length - 1
                            If trainDefs(ctr)("colName").ToString.ToLower <> _
                                xvDefs(ctr)("colName").ToString.ToLower Then

                                MsgBox("Training and cross validation datasets must have the same column schema" & _
                                    " (number of columns, column names and column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                            If trainDefs(ctr)("colType").ToString.ToLower <> _
                                xvDefs(ctr)("colType").ToString.ToLower Then

                                MsgBox("Training and cross validation datasets must have the same column schema" & _
                                    " (number of columns, column names and column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                        Next
                    End If
                End If
            End If
        End If

        ' Check if the testing dataset can be located
        Dim testDatasetName As String
        testDatasetName = Me.cmbTest.Text
        ' Testing follows the same sequence as cross-validation: the table must exist, have one
        ' info row and a full set of column definitions, then match the training schema.
        If testDatasetName <> "" Then
            If masterDataset.tables.IndexOf(testDatasetName) = -1 Then
                MsgBox("Cannot find testing dataset. " & _
                    "Data Manager will ignore testing settings and proceed.")
                testDatasetName = ""
            End If
        End If


        If testDatasetName <> "" Then

            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset
            If dataSetInfoTable.Select("DatasetName='" & _
                escapeFilterValue(testDatasetName) & "'").Length <> 1 Then

                MsgBox("Error: The table definitions available in the project definition file is inconsistent. " & _
                    "Project file might be corrupted. Data Manager will ignore the testing settings and proceed.")
                ' Cleared so the checks below are skipped and setUpNN sees no testing dataset.
                testDatasetName = ""
            End If

            If testDatasetName <> "" Then


                If columnDefinitions.Select("DatasetName='" & _
                    escapeFilterValue(testDatasetName) & "'").Length <> _
                    masterDataset.tables(testDatasetName).columns.count Then

                    MsgBox("Error: The column definitions available in the project definition file are insufficient. " & _
                        "Project file might be corrupted. Data Manager will ignore the testing settings and proceed.")
                    testDatasetName = ""
                End If

                ' Check to make sure that training and test datasets have the same 
                ' column schema
                If testDatasetName <> "" Then
                    If masterDataset.tables(trainDatasetName).columns.count <> _
                        masterDataset.tables(testDatasetName).columns.count Then

                        MsgBox("Training and Testing datasets must have the same column schema" & _
                            " (number of columns, column names and column types).")
                        fProject.fWait.Hide()
                        Exit Sub

                    End If

                    ' Positional name and type comparison, exactly as for cross-validation.
                    Dim trainDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(trainDatasetName) & "'")
                    Dim testDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(testDatasetName) & "'")

                    If trainDefs.Length <> testDefs.Length Then

                        MsgBox("Training and Testing datasets must have the same column schema" & _
                            " (number of columns, column names and column types).")
                        fProject.fWait.Hide()
                        Exit Sub
                    Else
                        For ctr = 0 To trainDefs.Length - 1
                            If trainDefs(ctr)("colName").ToString.ToLower <> _
                                testDefs(ctr)("colName").ToString.ToLower Then

                                MsgBox("Training and Testing datasets must have the same column schema" & _
                                    " (number of columns, column names and column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                            If trainDefs(ctr)("colType").ToString.ToLower <> _
                                testDefs(ctr)("colType").ToString.ToLower Then

                                MsgBox("Training and Testing datasets must have the same column schema" & _
                                    " (number of columns, column names and column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                        Next
                    End If
                End If
            End If
        End If

        ' Check if the Production could be located
        Dim prodDatasetName As String
        prodDatasetName = Me.cmbProduction.Text
        ' An empty production name skips every production check.
        If prodDatasetName <> "" Then
            If masterDataset.tables.IndexOf(prodDatasetName) = -1 Then
                MsgBox("Cannot find production dataset. " & _
                    "Data Manager will ignore production settings and proceed.")
                prodDatasetName = ""
            End If
        End If

        If prodDatasetName <> "" Then

            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset
            If dataSetInfoTable.Select("DatasetName='" & _
                escapeFilterValue(prodDatasetName) & "'").Length <> 1 Then

                MsgBox("Error: The table definitions available in the project definition file is inconsistent. " & _
                    "Project file might be corrupted. Data Manager will ignore the production settings and proceed.")
                prodDatasetName = ""
            End If

            If prodDatasetName <> "" Then

                If columnDefinitions.Select("DatasetName='" & _
                    escapeFilterValue(prodDatasetName) & "'").Length <> _
                    masterDataset.tables(prodDatasetName).columns.count Then

                    MsgBox("Error: The column definitions available in the project definition file are insufficient. " & _
                        "Project file might be corrupted. Data Manager will ignore the production settings and proceed.")
                    prodDatasetName = ""
                End If

                ' Check to make sure that training and production datasets have the same INPUT
                ' column schema
                If prodDatasetName <> "" Then
                    ' Only input columns are compared, because production data need not carry
                    ' desired columns. LIKE 'Input*' takes both Input and Input(Symbolic); whether
                    ' other casings match follows the DataTable's case-sensitivity setting.
                    ' Example: training Input, Desired, Input against production Input, Input
                    ' compares two rows on each side.
                    Dim trainDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(trainDatasetName) & "' AND colType LIKE 'Input*'")
                    Dim prodDefs() As DataRow = columnDefinitions.Select("DatasetName='" & _
                        escapeFilterValue(prodDatasetName) & "' AND colType LIKE 'Input*'")

                    If trainDefs.Length <> prodDefs.Length Then

                        MsgBox("Training and Production datasets must have the same column schema" & _
                            " (number of Input columns, Input column names and Input column types).")
                        fProject.fWait.Hide()
                        Exit Sub
                    Else
                        For ctr = 0 To trainDefs.Length - 1
                            If trainDefs(ctr)("colName").ToString.ToLower <> _
                                prodDefs(ctr)("colName").ToString.ToLower Then

                                MsgBox("Training and Production datasets must have the same column schema" & _
                                    " (number of Input columns, Input column names and Input column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                            If trainDefs(ctr)("colType").ToString.ToLower <> _
                                prodDefs(ctr)("colType").ToString.ToLower Then

                                MsgBox("Training and Production datasets must have the same column schema" & _
                                    " (number of Input columns, Input column names and Input column types).")
                                fProject.fWait.Hide()
                                Exit Sub
                            End If

                        Next
                    End If
                End If
            End If
        End If
        ' The wait window is hidden before the host calls and saves, which may show their own
        ' messages.
        fProject.fWait.Hide()

        ' On the plain load path only, every dataset currently held by inputFile and, if present,
        ' desiredFile is removed before saving, so the breadboard starts empty.
        If Not launchNB Then
            Dim nsApp As Object, curBB As Object, bIsInputFileOnBreadboard As Boolean
            Dim bIsDesiredFileOnBreadboard As Boolean, curDataSet As String, curFileName As String
            Dim noOfInputDataSets As Integer, noOfDesiredDataSet As Integer, ctr2 As Integer
            Dim inputFileName As String, desiredFileName As String, tempDir As String, inputDatasetName As String, desireddatasetname As String

            nsApp = CreateObject("CaldeNex.Application")

            If nsApp Is Nothing Then
                MsgBox("Could not find an active instance of CaldeNex", MsgBoxStyle.Critical, _
                    fProject.messageBoxTitle)
                Exit Sub
            End If

            ' activeBreadboard is read from the late-bound host object; without one there is
            ' nothing to load into.
            curBB = nsApp.activeBreadboard

            If curBB Is Nothing Then
                MsgBox("Could not find an active breadboard", MsgBoxStyle.Critical, _
                    fProject.messageBoxTitle)
                Exit Sub
            End If

            bIsInputFileOnBreadboard = curBB.onBreadboard("inputFile")
            bIsDesiredFileOnBreadboard = curBB.onBreadboard("desiredFile")

            ' send takes a command string for a breadboard component, and its result is used
            ' directly as the dataset count.
            noOfInputDataSets = curBB.send("inputFile. dataSetCount()")

            ' Delete all the datasets that were on the breadboard
            For ctr = noOfInputDataSets - 1 To 0 Step -1
                ' Indices run from the last dataset down to zero so that removing one never shifts
                ' the index of a dataset still to be read. Example: with three datasets, indices
                ' 2, 1 and 0 are read and removed in that order.
                inputDatasetName = curBB.send("inputFile. dataSetNameAt(" & CStr(ctr) & ")")
                curBB.send("inputFile. removeFilesForDataSet(""" & inputDatasetName & """)")
            Next

            If bIsDesiredFileOnBreadboard = True Then
                ' desiredFile is cleared only when it is on the breadboard, since the command
                ' would have no component to go to otherwise.
                noOfDesiredDataSet = curBB.send("desiredFile. dataSetCount()")

                For ctr = noOfDesiredDataSet - 1 To 0 Step -1
                    desireddatasetname = curBB.send("desiredFile. dataSetNameAt(" & CStr(ctr) & ")")
                    curBB.send("desiredFile. removeFilesForDataSet(""" & desireddatasetname & """)")
                Next

            End If


        End If


        ' Do not call any procedures from this point till saveAll as saveAll as 
        ' will detroy any cached recordet on this machine

        ' First save all the datasets
        If fProject.saveAll() Then
            ' saveAll returns True on failure, with the reason in lastError, and nothing further
            ' runs in that case.
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        Else
            ' Saving needs a project file to exist; an unsaved project stops the run here with the
            ' form still hidden from the start of initSetUp.
            If Not fProject.projIsSaved Then
                'Project is not saved yet

                MsgBox("Project is not saved. You have to save the project to proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
                Exit Sub
            End If

            ' Save all datasets after saving the project file
            Dim dataRows() As DataRow, projExpPath As String

            ' Datasets whose DBLocation ends in .csv, in any case, are skipped. Every other
            ' dataset is written through saveDataset, which also signals failure by returning
            ' True. The first failure stops the run before the project file is saved.
            For ctr = 0 To dataSetInfoTable.Rows.Count - 1
                If System.IO.Path.GetExtension( _
                    dataSetInfoTable.Rows(ctr)("DBLocation").ToString.ToLower) <> ".csv" Then

                    ' Save any non-csv file
                    If fProject.saveDataset(dataSetInfoTable.Rows(ctr)("DatasetName"), True) Then
                        MsgBox(lastError, MsgBoxStyle.Critical, _
                            fProject.messageBoxTitle)
                        Exit Sub
                    End If
                End If
            Next

            ' MUST call saveProject before calling demo code
            fProject.saveProject()

            ' ensuring that the file has atleast 1 desired column if neural builder is invoked.


            If launchNB Then

                ' On the builder path, training needs at least one desired or desired(symbolic)
                ' column. The check comes after the saves, so they stay in effect when it stops
                ' the run, and the form is shown again so the user can change the setup.
                Dim desiredCount As Integer = 0
                Dim dataSetCol() As DataRow
                dataSetCol = columnDefinitions.Select("DatasetName='" & _
                                        escapeFilterValue(trainDatasetName) & "'")

                For ctr = 0 To dataSetCol.Length - 1
                    Select Case dataSetCol(ctr)("colType").ToString.ToLower
                        Case "desired", "desired(symbolic)"
                            desiredCount = desiredCount + 1

                    End Select

                Next
                If desiredCount = 0 Then
                    MsgBox("There are no desired output columns in the training dataset. You need to have at least one desired output to build a neural network using the Neural Builder", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, fProject.messageBoxTitle)
                    fProject.fWait.Hide()
                    Me.Show()
                    Me.Refresh()

                    Exit Sub
                End If

            End If
            ' Set up other components into the breadboard
            setUpNN(launchNB, trainDatasetName, xvDatasetName, testDatasetName, prodDatasetName)


            ' The form closes whether or not setUpNN stopped early, since setUpNN reports its own
            ' problems by message box and returns nothing.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Re-checks each non-training dataset's presence and input and desired counts against
    ''' training, and writes each accepted dataset's role into DatasetTag in NSDatasetsInfo. It can
    ''' then run the builder, and afterwards adds each accepted dataset's file to the breadboard
    ''' with per-column tags. Empty names switch a role off, and count mismatches here only drop a
    ''' role with a message, never stop the run.
    ''' </summary>
    Private Sub setUpNN(ByVal launchNB As Boolean, ByVal trainDatasetName As String, _
        Optional ByVal xvDatasetName As String = "", _
        Optional ByVal testDatasetName As String = "", _
        Optional ByVal prodDatasetName As String = "")

        ' Check to see if the datasets are really defined and valid
        Dim datasetsDT As DataTable
        datasetsDT = masterDataset.tables("NSDatasetsInfo")
        Dim coldefDT As DataTable
        coldefDT = masterDataset.tables("NSDatasetsColdef")

        Dim bhasTestDataset As Boolean
        Dim bhasXVDataset As Boolean
        Dim bHasProdDataset As Boolean
        Dim sql As String, ctr As Integer

        ' Get the number of inputs and outputs
        Dim inputCount As Integer = 0
        Dim desiredCount As Integer = 0
        Dim datasetRows() As DataRow, colIdx As Integer


        ' These training counts are the reference for every other role and are passed to the
        ' builder as /i and /o.
        datasetRows = coldefDT.Select("DatasetName='" & _
              escapeFilterValue(trainDatasetName) & "'")

        For ctr = 0 To datasetRows.Length - 1
            Select Case datasetRows(ctr)("colType").ToString.ToLower
                Case "input", "input(symbolic)"
                    inputCount = inputCount + 1
                Case "desired", "desired(symbolic)"
                    desiredCount = desiredCount + 1
            End Select
        Next

        datasetRows = datasetsDT.Select("DatasetName='" & _
                                        escapeFilterValue(trainDatasetName) & "'")

        Dim trainFullName As String
        ' Index zero is reliable only because initSetUp required exactly one info row for the
        ' training name. Only training goes through GetFullPath, which resolves a relative
        ' DBLocation against the current directory; the other roles pass DBLocation unchanged.
        trainFullName = datasetRows(0)("DBLocation").ToString
        trainFullName = System.IO.Path.GetFullPath(trainFullName)
        ' AcceptChanges right after the tag write commits it as the row's original value, so the
        ' row does not show as modified in change tracking. The project is flagged unsaved further
        ' down instead.
        datasetRows(0)("DatasetTag") = "Train"
        datasetRows(0).AcceptChanges()

        ' Converted from the numRows column to Integer and passed to the builder as /t.
        Dim trainRows As Integer = datasetRows(0)("numRows")

        ' Continue with testing the xv, test and production datasets

        Dim xvRows As Integer = 0
        Dim xvInputCount As Integer = 0
        Dim xvDesiredCount As Integer = 0

        ' A role is kept only if its name is non-empty and still names a loaded table. The count
        ' check below can drop it again.
        If xvDatasetName = "" Then
            bhasXVDataset = False
        ElseIf masterDataset.tables.IndexOf(xvDatasetName) = -1 Then
            MsgBox("Cannot find cross validation dataset. Data Manager will skip cross validation settings and proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
            bhasXVDataset = False
        Else
            bhasXVDataset = True
        End If

        If bhasXVDataset Then
            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset
            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(xvDatasetName) & "'")
            For ctr = 0 To datasetRows.Length - 1
                Select Case datasetRows(ctr)("colType").ToString.ToLower
                    Case "input", "input(symbolic)"
                        xvInputCount += 1
                    Case "desired", "desired(symbolic)"
                        xvDesiredCount += 1
                End Select
            Next

            ' Only the counts are compared here, since names and order were already checked in
            ' initSetUp. Example: training with 3 inputs and 1 desired against cross-validation
            ' with 3 inputs and 0 desired drops cross-validation.
            If inputCount <> xvInputCount Or desiredCount <> xvDesiredCount Then

                MsgBox("Number of inputs and outputs do not match between the training and crossvalidation file. Data Manager will skip cross validation settings and proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
                bhasXVDataset = False

            End If
        End If

        Dim xvFullName As String

        ' Only an accepted dataset gets its tag and path. When the role is dropped, xvRows stays
        ' 0, which the builder receives as /c 0.
        If bhasXVDataset Then
            datasetRows = datasetsDT.Select("DatasetName='" & _
                    escapeFilterValue(xvDatasetName) & "'")

            xvFullName = datasetRows(0)("DBLocation").ToString
            xvRows = datasetRows(0)("numRows")
            datasetRows(0)("DatasetTag") = "CrossVal"
            datasetRows(0).AcceptChanges()
        End If

        ' Continue with testing the test and production datasets
        Dim testRows As Integer = 0
        Dim testInputCount As Integer = 0
        Dim testDesiredCount As Integer = 0

        If testDatasetName = "" Then
            bhasTestDataset = False
        ElseIf masterDataset.tables.IndexOf(testDatasetName) = -1 Then
            MsgBox("Cannot find testing dataset. Data Manager will skip testing settings and proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
            bhasTestDataset = False
        Else
            bhasTestDataset = True
        End If

        If bhasTestDataset Then
            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset

            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(testDatasetName) & "'")
            For ctr = 0 To datasetRows.Length - 1
                Select Case datasetRows(ctr)("colType").ToString.ToLower
                    Case "input", "input(symbolic)"
                        testInputCount += 1
                    Case "desired", "desired(symbolic)"
                        testDesiredCount += 1
                End Select
            Next

            ' Same count rule as for cross-validation; a mismatch only drops testing.
            If inputCount <> testInputCount Or desiredCount <> testDesiredCount Then

                MsgBox("Number of inputs and outputs do not match between the training and testing file. Data Manager will skip testing settings and proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
                bhasTestDataset = False

            End If
        End If
        Dim testSourceFullName As String

        ' Only an accepted testing dataset is tagged, and its path and row count are read from the
        ' same info row.
        If bhasTestDataset Then
            datasetRows = datasetsDT.Select("DatasetName='" & _
                escapeFilterValue(testDatasetName) & "'")

            testSourceFullName = datasetRows(0)("DBLocation").ToString
            testRows = datasetRows(0)("numRows")
            datasetRows(0)("DatasetTag") = "Test"
            datasetRows(0).AcceptChanges()
        End If

        ' Continue with testing the production dataset
        Dim prodRows As Integer = 0
        Dim prodInputCount As Integer = 0
        Dim prodDesiredCount As Integer = 0
        If prodDatasetName = "" Then
            bHasProdDataset = False
        ElseIf masterDataset.tables.IndexOf(prodDatasetName) = -1 Then
            MsgBox("Cannot find production dataset. Data Manager will skip production settings and proceed.", MsgBoxStyle.Information, fProject.messageBoxTitle)
            bHasProdDataset = False
        Else
            bHasProdDataset = True
        End If

        If bHasProdDataset Then
            ' Check if the column definitions are available and consistent
            ' with those in the actual dataset

            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(prodDatasetName) & "'")
            For ctr = 0 To datasetRows.Length - 1
                Select Case datasetRows(ctr)("colType").ToString.ToLower
                    Case "input", "input(symbolic)"
                        prodInputCount += 1
                    Case "desired", "desired(symbolic)"
                        prodDesiredCount += 1
                End Select
            Next
            ' Desired columns in production are only reported. They are tagged 0 on inputFile
            ' below, and production is never added to desiredFile.
            If prodDesiredCount > 0 Then
                MsgBox("The production dataset has columns tagged as outputs. Data Manager will ignore these settings and continue", MsgBoxStyle.Information, fProject.messageBoxTitle)
            End If
            ' Unlike the other roles, only the input count must match training for production.
            If inputCount <> prodInputCount Then


                MsgBox("Number of inputs do not match between the training and production datasets. Data Manager will ignore production settings and continue", MsgBoxStyle.Critical, fProject.messageBoxTitle)
                bHasProdDataset = False

            End If
        End If

        Dim prodFullName As String

        ' Only an accepted production dataset is tagged and gets a path for the breadboard.
        If bHasProdDataset Then
            datasetRows = datasetsDT.Select("DatasetName='" & _
                escapeFilterValue(prodDatasetName) & "'")

            prodFullName = datasetRows(0)("DBLocation").ToString
            prodRows = datasetRows(0)("numRows")
            datasetRows(0)("DatasetTag") = "Production"
            datasetRows(0).AcceptChanges()
        End If
        ' Role tags were written above, so the project is flagged as having unsaved changes.
        fProject.projIsSaved = False

        ' Launch the neural item builder
        Dim neuralBuilderPath As String, bbDefaultPath As Boolean, projPath As String, nbRetVal As Integer
        Dim param As String, ind As Integer
        ' The builder runs only on the builder path, before any breadboard setup below.
        If launchNB Then
            fProject.Refresh()
            neuralBuilderPath = ""
            param = Application.ExecutablePath

            ' InStr is 1-based and case-insensitive here, so ind - 1 is the length of everything
            ' before the match, trailing separator included; a slash counts as a backslash. Example:
            ' "D:\NS\Wizards\DataManager\DataManager.exe" gives ind = 15, the prefix is
            ' "D:\NS\Wizards\", and the result is "D:\NS\Wizards\NeuralBuilder\NeuralBuilder.exe".
            ind = InStr(param.Replace("/"c, "\"c), "DataManager\DataManager.exe", CompareMethod.Text)
            If ind <> 0 Then
                ' The prefix still ends in a separator, so Path.Combine joins it to the folder and
                ' file names without doubling it.
                neuralBuilderPath = IO.Path.Combine(param.Substring(0, ind - 1), "NeuralBuilder", "NeuralBuilder.exe")
            Else
                ' A fixed install location is used when the running executable is not found at the
                ' expected place relative to the builder.
                neuralBuilderPath = "C:\Program Files\CaldeNex 4\Wizards\NeuralBuilder\NeuralBuilder.exe"
            End If


            ' A missing builder stops setUpNN before the host is touched, but the role tags
            ' written above remain.
            If Not IO.File.Exists(neuralBuilderPath) Then
                MsgBox("Cannot find Neural Builder in its default location.", MsgBoxStyle.Critical, fProject.messageBoxTitle)
                Exit Sub
            End If

            ' Example: 4 inputs, 1 desired, 500 training rows and no cross-validation give the
            ' builder path followed by /g /f /i 4 /o 1 /t 500 /c 0.
            param = neuralBuilderPath & " /g /f /i " & inputCount & " /o " & desiredCount & " /t " & trainRows & " /c " & xvRows

            ' Wait is True, so this thread blocks until the builder exits, and the breadboard
            ' setup below sees whatever the builder left.
            nbRetVal = Shell(param, AppWinStyle.NormalFocus, True)
        End If

        ' Check if the breadboard has all components to be set.
        Dim curSession, curBB As Object

        ' Get the running instance of CaldeNex
        curSession = CreateObject("CaldeNex.Application")

        ' Without a host object there is no breadboard to configure, so setUpNN returns with only
        ' the tags written.
        If curSession Is Nothing Then
            MsgBox("Could not find an active instance of CaldeNex", MsgBoxStyle.Critical, _
                fProject.messageBoxTitle)
            Exit Sub
        End If

        Dim bIsInputFileOnBreadboard As Boolean, curDataSet As String, curFileName As String
        Dim bIsDesiredFileOnBreadboard As Boolean
        Dim noOfInputDataSets As Integer, ctr2 As Integer, inputFileName As String
        Dim noOfDesiredDataSet As Integer, desiredFileName As String, tempDir As String

        curBB = curSession.activeBreadboard

        ' AndAlso guards the expiry check, so a missing breadboard reaches the message below
        ' instead of failing on the member call.
        If Not curBB Is Nothing AndAlso curBB.programExpired = True Then
            MsgBox("The evaluation period has expired. Please visit www.softwarevendor.example to place an order.", MsgBoxStyle.Information, "DataManager")
            Exit Sub
        End If

        If curBB Is Nothing Then
            MsgBox("Could not find an active breadboard", MsgBoxStyle.Critical, _
                fProject.messageBoxTitle)
            Exit Sub
        End If

        ' The load button is enabled now that a breadboard is known to exist.
        cmdLoadData.Enabled = True

        bIsInputFileOnBreadboard = curBB.onBreadboard("inputFile")
        bIsDesiredFileOnBreadboard = curBB.onBreadboard("desiredFile")

        ' inputFile is always required. desiredFile is required only when training has desired
        ' columns, and the check below enforces that.
        If Not bIsInputFileOnBreadboard Then
            MsgBox("Cannot find the inputFile component on breadboard", _
                MsgBoxStyle.Critical, fProject.messageBoxTitle)
            Exit Sub
        End If

        If desiredCount > 0 And Not bIsDesiredFileOnBreadboard Then
            MsgBox("Cannot find the desiredFile component on breadboard.", MsgBoxStyle.Critical, _
                fProject.messageBoxTitle)
            Exit Sub
        End If

        ' First get rid of all files that were added if any
        ' for the current datasets
        ' Datasets that were previously on the breadboard have already been taken care of

        If Not launchNB Then
            ' On the load path this repeats the clearing done in initSetUp. On the builder path
            ' the breadboard is left as the builder left it, and the files below are added to it.
            noOfInputDataSets = curBB.send("inputFile. dataSetCount()")

            ' Delete all the datasets that were on the breadboard
            For ctr = noOfInputDataSets - 1 To 0 Step -1
                ' Indices run downward for the same reason as in initSetUp: a removal never shifts
                ' an index still to be read.
                curDataSet = curBB.send("inputFile. dataSetNameAt(" & CStr(ctr) & ")")
                curBB.send("inputFile. removeFilesForDataSet(""" & curDataSet & """)")
            Next

            If bIsDesiredFileOnBreadboard = True Then
                noOfDesiredDataSet = curBB.send("desiredFile. dataSetCount()")

                For ctr = noOfDesiredDataSet - 1 To 0 Step -1
                    curDataSet = curBB.send("desiredFile. dataSetNameAt(" & CStr(ctr) & ")")
                    curBB.send("desiredFile. removeFilesForDataSet(""" & curDataSet & """)")
                Next
            End If
        End If

        ' Start setting up the dataset properties but beginCustomizeOfActiveFile
        ' Set up the training dataset
        curBB.send("inputFile. addFile ( """ & trainFullName & """,FALSE )")
        ' The ActiveFile commands act on the file just added. The dataset name, the begin and end
        ' customise calls and the column tags must therefore follow addFile in this order, before
        ' any other file is added.
        curBB.send("inputFile. setDataSetForActiveFile ( ""Training"" )")
        curBB.send("inputFile. beginCustomizeOfActiveFile (  )")

        ' Get column definitions
        datasetRows = coldefDT.Select("DatasetName='" & _
                escapeFilterValue(trainDatasetName) & "'")

        ' Each call tags one column, colIdx to colIdx, so coldef rows are assumed to be in the file's
        ' column order. The tag follows colType: 1 for "input", 2 for "input(symbolic)", 0 for
        ' every other type.
        For colIdx = 0 To datasetRows.Length - 1

            ' Each call tags one column, from colIdx to colIdx. Example: types Input,
            ' Input(Symbolic), Desired and Skip give inputFile tags 1, 2, 0 and 0.
            Select Case datasetRows(colIdx)("colType").ToString.ToLower
                Case "input"
                    curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                        CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                Case "input(symbolic)"
                    curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                        CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                Case Else
                    curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                        CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
            End Select

        Next

        ' Customisation is closed before matchPEsWithColumns, and that pair is sent after every
        ' file set up here.
        curBB.send("inputFile. endCustomizeOfActiveFile ( FALSE )")
        curBB.send("inputFile. matchPEsWithColumns ( )")
        ' The same training file is added a second time, to desiredFile, with complementary tags.
        ' For the example above the desiredFile tags are 0, 0, 1 and 0, so each column feeds at
        ' most one component.
        If desiredCount > 0 And bIsDesiredFileOnBreadboard Then
            curBB.send("desiredFile. addFile ( """ & trainFullName & """,FALSE )")
            curBB.send("desiredFile. setDataSetForActiveFile ( ""Training"" )")
            curBB.send("desiredFile. beginCustomizeOfActiveFile (  )")

            For colIdx = 0 To datasetRows.Length - 1

                Select Case datasetRows(colIdx)("colType").ToString.ToLower
                    Case "desired"
                        curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                    Case "desired(symbolic)"
                        curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                    Case Else
                        curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                End Select

            Next

            curBB.send("desiredFile. endCustomizeOfActiveFile ( FALSE )")
            curBB.send("desiredFile. matchPEsWithColumns ( )")
        End If

        ' Set up the cross validation dataset
        If bhasXVDataset Then
            ' Cross-validation uses the same add, name, customise, tag, end and match sequence,
            ' under the dataset name Cross Validation.
            curBB.send("inputFile. addFile ( """ & xvFullName & """,FALSE )")
            curBB.send("inputFile. setDataSetForActiveFile ( ""Cross Validation"" )")
            curBB.send("inputFile. beginCustomizeOfActiveFile (  )")

            ' datasetRows now holds the cross-validation definitions, and the desiredFile loop
            ' below reuses them.
            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(xvDatasetName) & "'")

            For colIdx = 0 To datasetRows.Length - 1

                Select Case datasetRows(colIdx)("colType").ToString.ToLower
                    Case "input"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                    Case "input(symbolic)"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                    Case Else
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                End Select

            Next

            curBB.send("inputFile. endCustomizeOfActiveFile ( FALSE )")
            curBB.send("inputFile. matchPEsWithColumns ( )")

            ' The cross-validation file goes on desiredFile only when it has desired columns and
            ' that component exists.
            If xvDesiredCount > 0 And bIsDesiredFileOnBreadboard Then
                curBB.send("desiredFile. addFile ( """ & xvFullName & """,FALSE )")
                curBB.send("desiredFile. setDataSetForActiveFile ( ""Cross Validation"" )")
                curBB.send("desiredFile. beginCustomizeOfActiveFile (  )")

                For colIdx = 0 To datasetRows.Length - 1

                    Select Case datasetRows(colIdx)("colType").ToString.ToLower
                        Case "desired"
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                        Case "desired(symbolic)"
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                        Case Else
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                    End Select

                Next

                curBB.send("desiredFile. endCustomizeOfActiveFile ( FALSE )")
                curBB.send("desiredFile. matchPEsWithColumns ( )")
            End If
        End If

        ' Set up the test dataset
        If bhasTestDataset Then
            ' Testing repeats the same sequence under the dataset name Testing.
            curBB.send("inputFile. addFile ( """ & testSourceFullName & """,FALSE )")
            curBB.send("inputFile. setDataSetForActiveFile ( ""Testing"" )")
            curBB.send("inputFile. beginCustomizeOfActiveFile (  )")

            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(testDatasetName) & "'")

            For colIdx = 0 To datasetRows.Length - 1

                Select Case datasetRows(colIdx)("colType").ToString.ToLower
                    Case "input"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                    Case "input(symbolic)"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                    Case Else
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                End Select

            Next

            curBB.send("inputFile. endCustomizeOfActiveFile ( FALSE )")
            curBB.send("inputFile. matchPEsWithColumns ( )")

            ' As with cross-validation, the testing file is added to desiredFile only when it has
            ' desired columns and the component exists.
            If testDesiredCount > 0 And bIsDesiredFileOnBreadboard Then
                curBB.send("desiredFile. addFile ( """ & testSourceFullName & """,FALSE )")
                curBB.send("desiredFile. setDataSetForActiveFile ( ""Testing"" )")
                curBB.send("desiredFile. beginCustomizeOfActiveFile (  )")

                For colIdx = 0 To datasetRows.Length - 1

                    Select Case datasetRows(colIdx)("colType").ToString.ToLower
                        Case "desired"
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                        Case "desired(symbolic)"
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                        Case Else
                            curBB.send("desiredFile. setColumnTagForActiveFile ( " & _
                                CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                    End Select

                Next

                curBB.send("desiredFile. endCustomizeOfActiveFile ( FALSE )")
                curBB.send("desiredFile. matchPEsWithColumns ( )")
            End If
        End If

        ' Set up the production dataset
        If bHasProdDataset Then
            ' Production goes only on inputFile, so any desired columns it has are tagged 0 and
            ' never used as targets.
            curBB.send("inputFile. addFile ( """ & prodFullName & """,FALSE )")
            curBB.send("inputFile. setDataSetForActiveFile ( ""Production"" )")
            curBB.send("inputFile. beginCustomizeOfActiveFile (  )")

            datasetRows = coldefDT.Select("DatasetName='" & _
                    escapeFilterValue(prodDatasetName) & "'")

            For colIdx = 0 To datasetRows.Length - 1

                Select Case datasetRows(colIdx)("colType").ToString.ToLower
                    Case "input"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",1 )")
                    Case "input(symbolic)"
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",2 )")
                    Case Else
                        curBB.send("inputFile. setColumnTagForActiveFile ( " & _
                            CStr(colIdx) & "," & CStr(colIdx) & ",0 )")
                End Select

            Next

            curBB.send("inputFile. endCustomizeOfActiveFile ( FALSE )")
            curBB.send("inputFile. matchPEsWithColumns ( )")

        End If
    End Sub

    ''' <summary>
    ''' Load path: validates, saves and configures the breadboard without running the builder.
    ''' </summary>
    Private Sub cmdLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadData.Click

        initSetUp(False)


    End Sub
#End Region

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim helpFilePath As String
        ' The help file is looked up next to the running executable, and Process.Start opens it
        ' with whatever viewer the system has registered for its extension.
        helpFilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(helpFilePath)

    End Sub
End Class
