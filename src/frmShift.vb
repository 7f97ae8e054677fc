Partial Public Class frmShift

    'Instance variables to the form's properties
    Public WithEvents fShowData As frmShowData
    Public WithEvents fProject As frmProject
    Public interfaceLoading As Boolean      'Determines if the UI is loading
    Public colIndex As Integer              'variable holds the column index to be processed (shifted)
    Public sourceDataset As String          'variable holds name of dataset to be processed (shifted)

    'Set default values for some of the classes instance variables
    Public Sub New()
        MyBase.New()

        interfaceLoading = True
        ' -1 means no column has been set until setUpControlsOnForm succeeds.
        colIndex = -1
        sourceDataset = ""

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'The OK button has been pressed.
    'Validate your input and attempt to shift the column
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim shiftDir As Long
        Dim shiftAmount As Long

        'Validate shift amount
        If Not VerifyShiftAmount(txtNumShiftRows.Text) Then Exit Sub
        shiftAmount = CLng(txtNumShiftRows.Text)

        'Find out what direction was selected
        If radUp.Checked = True Then
            ' 1 means up and 2 means down in the code passed to addShiftedColumn.
            shiftDir = 1
        Else
            ' Down is used whenever Up is not checked, including when neither button is checked.
            shiftDir = 2
        End If

        ' The dialog is hidden, not closed, so the grid refresh and selection below can still use
        ' this form's fields.
        Me.Hide()
        'Try to shift the column
        If addShiftedColumn(colIndex, shiftAmount, shiftDir, sourceDataset) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
            'Do not "Exit Sub" here.  This will match the behavior of the Shift function in Diesel
            'This allows columns to be appended to a dataset.
        End If

        'Repopulate the grid so the new columns can be seen
        If fShowData.populateMasterGrid(chosenDatasourceName, Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
            MsgBox("Could not populate the grid with the new column", MsgBoxStyle.Critical, fProject.messageBoxTitle)
            Me.Close()
            Exit Sub
        End If


        'Setup the appropriate columns in the grid as selected
        interfaceLoading = True

        Dim theColsToSelect As C1.Win.C1FlexGrid.CellRange
        ' After the grid is repopulated, the new column is expected to be the last one. Row 0 is
        ' skipped.
        theColsToSelect.c1 = fShowData.grdfMasterGrid.Cols.Count - 1
        theColsToSelect.c2 = fShowData.grdfMasterGrid.Cols.Count - 1
        theColsToSelect.r1 = 1
        theColsToSelect.r2 = fShowData.grdfMasterGrid.Rows.Count - 1

        fShowData.grdfMasterGrid.Select(theColsToSelect, True)
        interfaceLoading = False

        'Set an asterisk to the forms title to indicate that 
        'the project has unsaved changes
        fProject.Refresh()
        ' The project is marked unsaved even if the shift failed, because the grid was still
        ' reloaded.
        fProject.projIsSaved = False
        fProject.Text = fProject.messageBoxTitle & " - [" & fProject.projName & "*]"

        Me.Close()

    End Sub

    Public Function VerifyShiftAmount(ByVal ShiftAmount) As Boolean

        VerifyShiftAmount = False

        'Check to insure Shift different is numeric
        If Not IsNumeric(ShiftAmount) Then
            MsgBox("Shift Amount must be numeric.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        'check to insure shift amount is positive
        If ShiftAmount <= 0 Then
            MsgBox("Shift Amount must be a positive integer value.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        'check to insure shift amount is an integer
        If Not IsInteger(ShiftAmount) Then
            MsgBox("Shift Amount must be an integer value.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        VerifyShiftAmount = True

    End Function

    Public Function IsInteger(ByVal aValue) As Boolean

        ' Any conversion error, such as overflow, makes the result False.
        On Error GoTo NotInteger

        Dim anInteger As Long
        anInteger = CType(aValue, Long)

        ' For example, "2.5" becomes 2 as a Long, leaves 0.5 and is rejected. "3.0" leaves 0 and
        ' is accepted.
        If (CType(aValue, Double) - anInteger) <> 0 Then GoTo NotInteger

        IsInteger = True
        Exit Function

NotInteger:
        IsInteger = False
        Exit Function

    End Function

    'Allows the Shift form to be used by a parent form by setting up this form's controls
    'to work with the datasetName passed and the column index indicated
    Public Function setUpControlsOnForm(ByVal datasetName As String, ByVal colIndexToProcess As Integer) As Integer

        interfaceLoading = True

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find " & datasetName)
            Me.Close()
            Return -1
        End If

        If colIndexToProcess < 0 Or colIndexToProcess > masterDataset.Tables(datasetName).Columns.Count - 1 Then
            logError("Column index is outside the column collection of the dataset")
            Me.Close()
            Return -1
        End If

        'Set up instance variables to hold important information for this form
        sourceDataset = datasetName
        colIndex = colIndexToProcess

        interfaceLoading = False

        ' On success the function falls through and returns 0. Failures return -1.
        Me.BringToFront()
        Me.Show()

    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Dim theHelpFilename As String

        'Help file is located in the same directory as the app
        theHelpFilename = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        Process.Start(theHelpFilename)

    End Sub

End Class
