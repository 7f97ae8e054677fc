' A dialog that replaces blank or user-chosen values in one column of a table in masterDataset
' with a random, interpolated, averaged, nearest or typed value. setUpForm must run first: it
' records the table name, lists the columns that have definition rows in NSDatasetsColdef and are
' not typed "skip", sets default choices and shows the form. While code changes controls,
' interfaceLoading is raised so the TextChanged and LostFocus handlers ignore those changes.
' colType, read from the chosen column's definition, decides whether the text boxes must hold
' numbers. cmdOK_Click passes the choices to fillBlanksInDataTable, may repopulate the grid on
' fShowData, and marks the project unsaved.
Option Strict Off
Option Explicit On

Imports System.IO

#Region "Class"

Public Class frmCleanData

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    Public WithEvents fProject As frmProject
	Public WithEvents fShowData As frmShowData
    ''' <summary>
    ''' Starts True so handlers fired before setUpForm finishes do nothing; each handler also sets
    ''' it while changing controls itself, so its own assignments do not re-enter a handler.
    ''' </summary>
    Public interfaceLoading As Boolean = True

	Public datasetToClean As String = ""
    ''' <summary>
    ''' Compared case-insensitively: "input" and "desired" make both text boxes accept only numbers;
    ''' a column with no definition row gets "Input".
    ''' </summary>
    Public colType As String
    ''' <summary>
    ''' When False, cmdOK_Click fills the table but does not repopulate fShowData's grid.
    ''' </summary>
    Public refreshGrid As Boolean = True

	''' <summary>
	''' If the table is missing, only a message is shown, the form stays hidden and interfaceLoading
	''' stays True.
	''' </summary>
	Public Sub setUpForm(ByVal datasetName As String, Optional ByVal colName As String = "", Optional ByVal refreshGridAfterChanges As Boolean = True)
		interfaceLoading = True

        Dim foundRows() As DataRow
        Dim clDataTable As DataTable = masterDataset.Tables("NSDatasetsColdef")

		If masterDataset.Tables.IndexOf(datasetName) = -1 Then
			MsgBox("Cannot find " & datasetName)
		Else
			datasetToClean = datasetName
			refreshGrid = refreshGridAfterChanges

			Dim dtToClean As DataTable
			dtToClean = masterDataset.Tables(datasetName)
			' An empty or unknown colName falls back to the first column; for example, "" becomes
			' Columns(0).ColumnName.
			If dtToClean.Columns.IndexOf(colName) = -1 Or colName = "" Then colName = dtToClean.Columns(0).ColumnName

			' Single quotes are doubled so a name containing ' still forms a valid Select filter.
			foundRows = clDataTable.Select("DatasetName='" & datasetToClean.Replace("'", "''") & "' AND colName='" & colName.Replace("'", "''") & "'")
			' A column whose colType is "skip" (any case) cannot be preselected, so the first
			' column is chosen instead.
			If foundRows.Length > 0 AndAlso foundRows(0).Item("colType").ToString.ToLower = "skip" Then
				colName = dtToClean.Columns(0).ColumnName
			End If

            For i As Integer = 0 To dtToClean.Columns.Count - 1
                foundRows = clDataTable.Select("DatasetName='" & datasetToClean.Replace("'", "''") & "' AND colName='" & dtToClean.Columns(i).ColumnName.Replace("'", "''") & "'")

                ' A column with no definition row is left out of the list.
                If foundRows.Length < 1 Then Continue For
                If foundRows(0).Item("colType").ToString.ToLower <> "skip" Then
                    cmbChooseColumn.Items.Add(dtToClean.Columns(i).ColumnName)
                End If
            Next

            cmbFindWhat.Items.Add("Blank Cells")
            cmbFindWhat.Items.Add("User Defined Value")

            cmbReplaceWith.Items.Add("Random Value")
            cmbReplaceWith.Items.Add("Interpolated Value")
            cmbReplaceWith.Items.Add("Column Average")
            cmbReplaceWith.Items.Add("Closest Value In Column")
            cmbReplaceWith.Items.Add("User Defined Value")

            tbFindText.Enabled = False
            tbReplaceText.Enabled = False

            ' These assignments run while interfaceLoading is True, so the TextChanged handlers do
            ' not fire their logic and both text boxes stay disabled as set above.
            cmbChooseColumn.Text = colName
            cmbFindWhat.Text = "Blank Cells"
            cmbReplaceWith.Text = "Random Value"

            ' Reads colType again because colName may have been replaced above. A column with no
            ' definition row is treated as numeric "Input", as in cmbChooseColumn_TextChanged.
            foundRows = clDataTable.Select("DatasetName='" & datasetToClean.Replace("'", "''") & "' AND colName='" & colName.Replace("'", "''") & "'")
            colType = "Input"
            If foundRows.Length > 0 Then colType = foundRows(0).Item("colType").ToString

            Me.Show()
            Me.BringToFront()

			' Cleared only after the form is shown, so user edits from here on are handled.
			interfaceLoading = False
		End If


	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		Dim colIDX As Integer
		Dim colName As String

		Dim fillOption As NS_FILLBLANKS
		Dim fillValue As Object
		Dim valToFind As Object

		' "Blank Cells" searches for the empty string, the same value used when the user confirms
		' a blank search below.
		Select Case cmbFindWhat.Text.ToLower
			Case "blank cells"
				valToFind = ""
			Case "user defined value"
				valToFind = tbFindText.Text
				If tbFindText.Text = "" Then
					' Answering No cancels the whole operation with the form left open and nothing
					' changed.
					If MsgBox("Do you want to search for blank cells?", MsgBoxStyle.YesNo, fProject.messageBoxTitle) <> MsgBoxResult.Yes Then Exit Sub
					valToFind = ""
				End If
		End Select

		colName = cmbChooseColumn.Text
        colIDX = masterDataset.Tables(datasetToClean).Columns.IndexOf(colName)

		' Read whatever the option; only the user-defined option rejects an empty value.
		fillValue = tbReplaceText.Text
		Select Case cmbReplaceWith.Text.ToLower
			Case "random value"
				fillOption = NS_FILLBLANKS.RandomValue
			Case "interpolated value"
				fillOption = NS_FILLBLANKS.Interpolation
			Case "column average"
				fillOption = NS_FILLBLANKS.ColumnAverage
			Case "closest value in column"
				fillOption = NS_FILLBLANKS.ClosestValueInColumn
			Case "user defined value"
				fillOption = NS_FILLBLANKS.UserDefinedValue
				If fillValue = "" Then
					MsgBox("Cannot fill cells with blank values.")
					Exit Sub
				End If
        End Select

        ' The dialog is hidden and the other forms repainted before the fill runs, so the dialog
        ' is not visible while the table is changed.
        Me.Hide()
        fProject.Refresh()
        fShowData.Refresh()
        ' A nonzero result means failure, and lastError holds the message to show; processing
        ' continues either way.
        If fillBlanksInDataTable(valToFind, colIDX, fillOption, fillValue, datasetToClean) <> 0 Then
            MsgBox(lastError)
        End If
        If refreshGrid Then
            ' Reuses fShowData's current tag setting and row count so the grid is rebuilt as it
            ' was shown.
            If fShowData.populateMasterGrid(datasetToClean, Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError)
            End If
        End If

        ' The project is marked unsaved and an asterisk added to the title even if the fill
        ' reported an error.
        fProject.projIsSaved = False
        fProject.Text = fProject.messageBoxTitle & " - [" & fProject.projName & "*]"

        Me.Close()

    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' A typed name that is not a column is replaced by the first column; that assignment runs
    ''' under interfaceLoading, so this handler does not run twice.
    ''' </summary>
    Private Sub cmbChooseColumn_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbChooseColumn.TextChanged
        If interfaceLoading Then Exit Sub
        interfaceLoading = True

        Dim foundRows() As DataRow
        Dim dtToClean As DataTable = masterDataset.Tables(datasetToClean)

        If dtToClean.Columns.IndexOf(cmbChooseColumn.Text) = -1 Then
            cmbChooseColumn.Text = dtToClean.Columns(0).ColumnName
        End If

        Dim clDataTable As DataTable = masterDataset.Tables("NSDatasetsColDef")
        foundRows = clDataTable.Select("DatasetName='" & datasetToClean.Replace("'", "''") & "' AND colName='" & cmbChooseColumn.Text.Replace("'", "''") & "'")

        If foundRows.Length > 0 Then
            ' Keeps colType in step with the chosen column so the LostFocus checks use its type.
            colType = foundRows(0)("colType").ToString
        Else
            colType = "Input"
        End If


        interfaceLoading = False

    End Sub


    ''' <summary>
    ''' For numeric columns the text must convert with CDbl: "12.5" passes, while "abc" or an empty
    ''' box is cleared with a warning.
    ''' </summary>
    Private Sub tbFindText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFindText.LostFocus

        If interfaceLoading Then Exit Sub
        interfaceLoading = True

        Select Case colType.ToLower
            Case "input", "desired"
                Dim numVal As Double
                Try
                    numVal = CDbl(tbFindText.Text)
                Catch ex As Exception
                    tbFindText.Text = ""
                    MsgBox("Column has numeric data. Cannot search for strings in a numeric data column")
                    ' Exit Sub skips the reset at the end, so the flag must be cleared here or
                    ' every later handler would return at once.
                    interfaceLoading = False
                    Exit Sub
                End Try
            Case Else
        End Select

        interfaceLoading = False

    End Sub

    ''' <summary>
    ''' Same numeric check as tbFindText_LostFocus, applied to the replacement value.
    ''' </summary>
    Private Sub tbReplaceText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbReplaceText.LostFocus

        If interfaceLoading Then Exit Sub
        interfaceLoading = True


        Select Case colType.ToLower
            Case "input", "desired"
                Dim numVal As Double
                Try
                    numVal = CDbl(tbReplaceText.Text)
                Catch ex As Exception
                    tbReplaceText.Text = ""
                    MsgBox("Column has numeric data. Cannot insert strings in a numeric data column")
                    interfaceLoading = False
                    Exit Sub
                End Try
            Case Else
        End Select

        interfaceLoading = False

    End Sub

    Private Sub cmbReplaceWith_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReplaceWith.TextChanged
        If interfaceLoading Then Exit Sub
        interfaceLoading = True

        Select Case cmbReplaceWith.Text.ToLower
            ' The computed fill options need no typed value, so the text box is disabled for them.
            Case "random value", "interpolated value", "column average", "closest value in column"
                tbReplaceText.Enabled = False

            Case "user defined value"
                tbReplaceText.Enabled = True

            Case Else
                ' Unrecognized text is reset; because the flag is set, this change does not
                ' re-enter the handler.
                cmbReplaceWith.Text = "Random Value"
        End Select

        interfaceLoading = False

    End Sub


    Private Sub cmbFindWhat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFindWhat.TextChanged
        If interfaceLoading Then Exit Sub
        interfaceLoading = True

        Select Case cmbFindWhat.Text.ToLower
            Case "blank cells"
                tbFindText.Enabled = False

            Case "user defined value"
                tbFindText.Enabled = True

            Case Else
                ' The reset text is lower case, which still matches because cmdOK_Click compares
                ' lower-cased text.
                cmbFindWhat.Text = "blank cells"
        End Select

        interfaceLoading = False

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim strHelpFilePath As String
        ' The help file is expected in the same folder as the executable; Process.Start opens it
        ' with the program the system links to .chm files.
        strHelpFilePath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        Process.Start(strHelpFilePath)
    End Sub
End Class

#End Region
