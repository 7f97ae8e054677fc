' Lets the user preview a delimited text file, pick its delimiters, header row, lines to skip and
' column types, and then import it as a new named dataset. setUpControlsOnForm must run first. It
' parses the file into a temporary table, sets the checkboxes from that parse, and fills the grid.
' Each option control then calls updateDelimiters, which reparses the file and refills the grid
' through populateGrid. cmdOK_Click turns the grid's type row into column definitions, renames the
' temporary table and loads it. The interfaceLoading flag stops the combo handlers from reacting
' to changes the code makes itself.
Option Strict Off
Imports System.IO
Imports C1.Win.C1FlexGrid

Public Class frmTextFileFormatting
   Inherits System.Windows.Forms.Form

   Public Sub New()
      MyBase.New()
      InitializeComponent()
   End Sub

   Public WithEvents fShowData As frmShowData
   Public WithEvents fProject As frmProject
   ''' <summary>
   ''' Delimiter set used for every parse. It starts as a comma, setUpControlsOnForm overwrites it,
   ''' and updateDelimiters rebuilds it from the checkboxes.
   ''' </summary>
   Public delimiter() As Char = {","C}
   ''' <summary>
   ''' Passed to each parse and stored as IsMaster in the project info written by cmdOK_Click.
   ''' </summary>
   Public setAsMaster As Boolean = True
   ''' <summary>
   ''' Reentrancy guard: showCombo and cmbInputOrDesired_TextChanged do nothing while it is True. It
   ''' stays True during setup and while the code itself sets the combo text.
   ''' </summary>
   Public interfaceLoading As Boolean = True
   ''' <summary>
   ''' Row count handed to the parser and to populateGrid. cbViewEntireFile sets it to -1, meaning
   ''' the whole file.
   ''' </summary>
   Public numberOfRowsToRead As Integer = 20
   Public filelocation As String = ""
   Public setChosenDatasourceName As Boolean = True
   Public numRowsToSkip As Integer = 0
   ''' <summary>
   ''' Name of the temporary table holding the parsed preview. cmdOK_Click renames it to the user's
   ''' label, and cmdCancel_Click clears it.
   ''' </summary>
   Private tempDSName As String = ""
   ''' <summary>
   ''' Per-column types. They hold "Numeric"/"Symbolic" while previewing and are rebuilt as
   ''' "input"/"input(symbolic)" in cmdOK_Click.
   ''' </summary>
   Private tempColTypes() As String
   ''' <summary>
   ''' Set False once populateGrid has filled the grid. Until then the type-combo handlers ignore
   ''' clicks and text changes.
   ''' </summary>
   Public gridEmpty As Boolean = True
   ''' <summary>
   ''' Returns 0 when the form is ready and shown. It returns -1 and closes the form if the file is
   ''' missing, fails to parse, or yields no rows.
   ''' </summary>
   Public Function setUpControlsOnForm(ByVal filepath As String) As Integer

      Dim i As Integer
      Dim tempBool As Boolean
      interfaceLoading = True
      If Not File.Exists(filepath) Then
         logError("Cannot find file: " + filepath)
         Me.Close()
         Return -1
      End If

      tempDSName = suggestTableName("tempDS")
      fProject.fWait.Show()
      fProject.fWait.BringToFront()
      fProject.fWait.Refresh()

      Dim firstRowHasNames As Boolean = True

      ' firstRowHasNames goes in as True; its value after the call sets the field-names checkbox.
      If convertTextFileToDataSet(filepath, delimiter, firstRowHasNames, numRowsToSkip, numberOfRowsToRead, -1, False, False, tempDSName, False, False, True, True) <> 0 Then
         fProject.fWait.Hide()
         Me.Close()
         Return -1
      End If
      ' Reads back the module-level delimiter after the parse, and the checkboxes below are set
      ' from it.
      delimiter = mdleDataAccess.delimiter

      'Check for empty table 
      If masterDataset.Tables(tempDSName).Rows.Count = 0 Then
         logError("Data file has no data. Please select another data file")
         fProject.fWait.Hide()
         Me.Close()
         Return -1
      End If


      ' Set up CAPTIONS OF GRID
      ReDim tempColTypes(masterDataset.Tables(tempDSName).Columns.Count - 1)
      ' A nonzero return from isColumnNumeric or a False flag both give "Symbolic". Only a zero
      ' return with the flag set gives "Numeric".
      For i = 0 To tempColTypes.Length - 1
         If isColumnNumeric(tempDSName, i, tempBool, 100) <> 0 Then
            tempColTypes(i) = "Symbolic"
         Else
            If tempBool Then
               tempColTypes(i) = "Numeric"
            Else
               tempColTypes(i) = "Symbolic"
            End If
         End If
      Next
      filelocation = filepath
      ' Long paths are shortened for the label. For an 80-character path it shows the first 10
      ' characters, "..." and the last 50, for 63 characters in all.
      If filelocation.Length > 60 Then
         lblFileLocation.Text = Strings.Left(filelocation, 10) & "..." & Strings.Right(filelocation, 50)
      Else
         lblFileLocation.Text = filelocation
      End If

      ' set up dataset label
      txtDatasetLabel.Text = suggestTableName(System.IO.Path.GetFileNameWithoutExtension(filelocation) & "_Parent")

      ' First set up initial state of Delimiters
      cbComma.Checked = False
      cbSemicolon.Checked = False
      cbSpace.Checked = False
      cbTab.Checked = False
      cbOther.Checked = False
      ' Each known delimiter ticks its checkbox. Any other character leaves every box, including
      ' cbOther, unticked.
      For i = 0 To delimiter.Length - 1
         Select Case delimiter(i)

            Case Chr(44)
               cbComma.Checked = True
            Case ControlChars.Tab
               cbTab.Checked = True
            Case Chr(32)
               cbSpace.Checked = True
            Case Chr(59)
               cbSemicolon.Checked = True
         End Select
      Next
      cbFirstRowFieldNames.Checked = firstRowHasNames
      ' If this value differs from the current one, ValueChanged fires here and reparses the file
      ' during setup, with the delimiters and header flag the boxes above now show.
      nudLinesToSkip.Value = numRowsToSkip

      '--------------------------------------------
      ' Create the combobox for symbolic or numeric
      Me.grdfJimmy.Controls.Add(Me.cmbInputOrDesired)
      ' The combo is a child of the grid and is sized to the type-row cell (row 1, column 1). Row
      ' 1 is made as tall as the combo so it covers the cell exactly.
      cmbInputOrDesired.Left = grdfJimmy.Cols(1).Left
      cmbInputOrDesired.Top = grdfJimmy.Rows(1).Top
      grdfJimmy.Rows(1).Height = cmbInputOrDesired.Height
      cmbInputOrDesired.Width = grdfJimmy.GetCellRect(1, 1, False).Width
      cmbInputOrDesired.Visible = False
      'combobox for symbolic/numeric column
      cmbInputOrDesired.Items.Add("Numeric")
      cmbInputOrDesired.Items.Add("Symbolic")
      ' Select mode of grid
      grdfJimmy.SelectionMode = SelectionModeEnum.Default

      grdfJimmy.Item(1, 1) = ""

      ' Populate Grid
      populateGrid(0, tempDSName)

      fProject.fWait.Hide()
      fShowData.Refresh()
      Me.Show()
      ' Cleared only after the grid is filled, so the combo handlers ignore everything triggered
      ' during setup.
      interfaceLoading = False
      Return 0
   End Function
   ''' <summary>
   ''' Rebuilds the grid from a table. Row 0 holds the column captions, row 1 the type of each
   ''' column, and rows 2 onward the data. Column 0 holds 1-based row numbers. Without "view entire
   ''' file" the count is capped at 100. A positive rowsToFill lowers it further, and -1 shows every
   ''' row. For a 250-row table that gives 100 rows, 20 with rowsToFill = 20, or 250 with -1.
   ''' rowsToFill = 0 keeps the 100 cap.
   ''' </summary>
   Public Function populateGrid(Optional ByVal rowsToFill As Integer = 0, Optional ByVal tableName As String = "") As Integer

      Dim i As Integer
      Dim j As Integer
      Dim totRows As Integer
      Dim totCols As Integer
      If tableName = "" Then
         tableName = tempDSName
      End If

      totRows = masterDataset.Tables(tableName).Rows.Count
      If cbViewEntireFile.Checked = False Then
         If totRows > 100 Then
            totRows = 100
         End If
      End If
      If rowsToFill <> 0 Then
         Select Case rowsToFill
            Case -1
               totRows = masterDataset.Tables(tableName).Rows.Count
            Case Is >= 0
               If totRows > rowsToFill Then
                  totRows = rowsToFill
               End If
         End Select
      End If
      totCols = masterDataset.Tables(tableName).Columns.Count
      ' erase the grid

      With Me.grdfJimmy
         .DataSource = Nothing 'breaks the link to the source, so that the user can edit the grid
         .Cols.Count = 1
         ' Two extra rows hold the type row (row 1) and the fixed caption row (row 0) above the
         ' data.
         .Rows.Count = totRows + 2

         ' reset symbolic or numeric
         Dim tempBool As Boolean
         ReDim tempColTypes(totCols - 1)
         For i = 0 To totCols - 1
            If isColumnNumeric(tableName, i, tempBool, 100) <> 0 Then
               tempColTypes(i) = "Symbolic"
            Else
               If tempBool Then
                  tempColTypes(i) = "Numeric"
               Else
                  tempColTypes(i) = "Symbolic"
               End If
            End If
         Next
         ' Grid column i shows table column i - 1, because grid column 0 carries the row numbers.
         For i = 1 To totCols
            .Cols.Add()
            .Cols(i).DataType = System.Type.GetType("System.String")

            .Cols(i).Caption = masterDataset.Tables(tableName).Columns(i - 1).ColumnName
            .Item(1, i) = tempColTypes(i - 1)
         Next
         'populate the alphanumeric datagrid
         For i = 0 To totRows - 1
            .Item(i + 2, 0) = i + 1
            For j = 0 To totCols - 1
               .Item(i + 2, j + 1) = masterDataset.Tables(tableName).Rows(i).Item(j).ToString
            Next
         Next
      End With
      gridEmpty = False

      Return 0
   End Function

   ''' <summary>
   ''' Rebuilds the delimiter array in a fixed order: comma, tab, semicolon, space, other. With
   ''' comma and space ticked it becomes {",", " "}. It then reparses the file into the temporary
   ''' table and refills the grid. With no box ticked it returns 0 at once, without reparsing, and
   ''' the previous preview stays.
   ''' </summary>
   Public Function updateDelimiters() As Integer

      Dim i As Integer = 0
      ReDim delimiter(-1)

      If cbComma.Checked Then
         ReDim Preserve delimiter(i)
         delimiter(i) = ","
         i = i + 1
      End If
      If cbTab.Checked Then
         ReDim Preserve delimiter(i)
         delimiter(i) = ControlChars.Tab
         i = i + 1
      End If
      If cbSemicolon.Checked Then
         ReDim Preserve delimiter(i)
         delimiter(i) = ";"
         i = i + 1
      End If
      If cbSpace.Checked Then
         ReDim Preserve delimiter(i)
         delimiter(i) = Chr(32)
         i = i + 1
      End If
      If cbOther.Checked Then
         ReDim Preserve delimiter(i)
         ' Converting a string to Char takes its first character, so only one "other" delimiter is
         ' used.
         delimiter(i) = CType(txtOther.Text, Char)
         i = i + 1
      End If

      If delimiter.Length < 1 Then
         Return 0
      End If

      clearDataTable("")
      Dim numRows As Integer
      If cbViewEntireFile.Checked = False Then
         numRows = 100
      Else
         numRows = -1
      End If
      fProject.fWait.Show()
      fProject.fWait.BringToFront()
      fProject.fWait.Refresh()

      ' The header flag and skip count come straight from the controls, so every option change is
      ' reflected in the reparse.
      clearDataTable(tempDSName)
      ' now set up the directions variable for the summary table
      If convertTextFileToDataSet(filelocation, delimiter, cbFirstRowFieldNames.Checked, nudLinesToSkip.Value, numberOfRowsToRead, -1, True, False, tempDSName, False, setAsMaster, True, False) <> 0 Then
         MsgBox("Error while trying to process data from file." & vbLf & lastError)
         fProject.fWait.Hide()
         Me.Refresh()
         Return -1
      End If

      ' numberOfRowsToRead is 20 or -1 here, so the grid shows the first 20 rows or the whole
      ' table.
      If populateGrid(numberOfRowsToRead, tempDSName) <> 0 Then
         MsgBox("Error while populating grid.")
         ' Assigning to the function name sets the result (-1) without leaving. On success the
         ' function ends with its default of 0.
         updateDelimiters = -1
      End If
      fProject.fWait.Hide()
      Me.Refresh()
   End Function

   ''' <summary>
   ''' Every option control below calls the same routine, so any change triggers a full reparse and
   ''' grid refresh.
   ''' </summary>
   Private Sub txtOther_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOther.TextChanged
      updateDelimiters()
   End Sub

   Private Sub nudLinesToSkip_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudLinesToSkip.ValueChanged
      updateDelimiters()
   End Sub

   Private Sub cbSemicolon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSemicolon.Click
      updateDelimiters()
   End Sub

   ''' <summary>
   ''' Sets the row count before reparsing, so the new parse and grid use 20 rows or the whole file.
   ''' </summary>
   Private Sub cbViewEntireFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbViewEntireFile.Click
      If cbViewEntireFile.Checked = False Then
         numberOfRowsToRead = 20
      Else
         numberOfRowsToRead = -1
      End If
      updateDelimiters()
   End Sub

   Private Sub cbSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSpace.Click
      updateDelimiters()
   End Sub

   Private Sub cbTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTab.Click
      updateDelimiters()
   End Sub

   Private Sub cbComma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComma.Click
      updateDelimiters()
   End Sub

   Private Sub cbFirstRowFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFirstRowFieldNames.Click
      updateDelimiters()
   End Sub

    ''' <summary>
    ''' Imports the previewed data. It checks the delimiters and that the name is unused, records
    ''' the dataset info, and records column definitions from the grid's type row. It then renames
    ''' the temporary table, loads it and refreshes the master grid. Each failing step shows a
    ''' message, clears interfaceLoading and stops.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

      Dim i As Integer
      interfaceLoading = True
      ' Check to make sure that there are delimiters specified
      If delimiter.Length < 1 Then
         MsgBox("Select at least one delimiter and then click OK")
         interfaceLoading = False
      Else
         ' dataset label
         txtDatasetLabel.Text = suggestTableName(txtDatasetLabel.Text)
         Dim newDatasetName As String = Me.txtDatasetLabel.Text
         If masterDataset.Tables.IndexOf(newDatasetName) <> -1 Then
            MsgBox("A dataset with that name exists already. Change the dataset label and click OK.")
            interfaceLoading = False
            Return

         End If

         ' final check: never used delimiters should be the one st in the first table
         Dim tempDT As DataTable = masterDataset.Tables(tempDSName)
         Dim infoFieldNames() As String = New String() {"DatasetName", "IsMaster", "DBLocation", "numColumns", "saved", "columnNamesArePresent", "numRowsToSkip"}
         ' infoValues holds the values for the names in infoFieldNames, position by position, and
         ' both grow together in the loop. With comma and tab this adds delimiter1 = "," and
         ' delimiter2 = tab.
         Dim infoValues() As Object = New Object() {tempDSName, setAsMaster, filelocation, tempDT.Columns.Count, True, cbFirstRowFieldNames.Checked, CInt(nudLinesToSkip.Value)}
         ' Adds one "delimiterN" field per delimiter, numbered from 1, alongside the fixed fields.
         For i = 0 To delimiter.Length - 1
            ReDim Preserve infoFieldNames(infoFieldNames.Length)
            infoFieldNames(infoFieldNames.Length - 1) = "delimiter" & CStr(i + 1)
            ReDim Preserve infoValues(infoValues.Length)
            infoValues(infoValues.Length - 1) = delimiter(i)
         Next

         ReDim tempColTypes(tempDT.Columns.Count - 1)
         Dim r As Integer
         Dim str As String
         ' Reads the type row of the grid, which is row 1, column r + 1, and turns each value into
         ' the column-type words stored in the column definitions.
         For r = 0 To tempDT.Columns.Count - 1
            str = Me.grdfJimmy.Item(1, r + 1).ToString.ToLower
            If str = "numeric" Then
               tempColTypes(r) = "input"
            ElseIf str = "symbolic" Then
               tempColTypes(r) = "input(symbolic)"
            Else
               tempColTypes(r) = "input(symbolic)" ' if this happens, we have a serious programming bug
            End If
         Next
         If updateProjectInfoTable(infoValues, infoFieldNames, True) <> 0 Then
            MsgBox("Error: Cannot import data. Close this panel and try again.")
            interfaceLoading = False
            Exit Sub
         End If


         ' Update NSDatasetsColDef
         If masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1 Then
            createDatasetColumnInfoTable("")
         End If

         If addRecordsToColDefTable(tempDT, tempColTypes, False, Nothing) <> 0 Then
            MsgBox("Error: Cannot import data. Close this panel and try again.")
            interfaceLoading = False
            Exit Sub
         End If

         ' rename current datasource
         If fProject.renameDataset(tempDSName, newDatasetName) <> 0 Then
            MsgBox("Error: Cannot import data. Close this panel and try again.")
            interfaceLoading = False
            Exit Sub
         End If


         ' Now Load the dataset
         Dim datasetsInfoDT As DataTable = masterDataset.Tables("NSDatasetsInfo")
         ' Apostrophes are doubled for the DataTable filter syntax, so a name like O'Brien becomes
         ' 'O''Brien'. The info was recorded under tempDSName but is looked up under the new name,
         ' so the lookup finds a row only if the rename carried it over.
         Dim datasetsInfodrs() As DataRow = datasetsInfoDT.Select("DatasetName='" & newDatasetName.Replace("'", "''") & "'")
         If datasetsInfodrs.Length < 1 Then
            MsgBox("Error: Cannot import data. Close this panel and try again.")
            interfaceLoading = False
            Exit Sub
         End If
         Me.Hide()
         fProject.fWait.Show()
         fProject.fWait.Refresh()
         fShowData.Refresh()

         If loadDataset(datasetsInfodrs(0), newDatasetName, True, Nothing) <> 0 Then
            MsgBox("Error: Cannot import data. Close this panel and try again.")
            interfaceLoading = False
            fProject.fWait.Hide()
            fShowData.Refresh()
            Me.Close()
            Exit Sub

         End If
         ' Update Current Project Info Grid
         infoValues = New Object() {newDatasetName, masterDataset.Tables(newDatasetName).Rows.Count, False}
         infoFieldNames = New String() {"DatasetName", "numRows", "saved"}
         If updateProjectInfoTable(infoValues, infoFieldNames, False) <> 0 Then
            interfaceLoading = False
            fProject.fWait.Hide()
            fShowData.Refresh()
            Me.Close()
            Exit Sub
         End If


         ' populate the master grid

         chosenDatasourceName = newDatasetName
         ' The temporary table is cleared only after the rename and load have finished.
         clearDataTable(tempDSName)
         If fShowData.populateMasterGrid("", Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
         End If
         interfaceLoading = False
         fProject.fWait.Hide()
         fShowData.Refresh()
         fProject.projIsSaved = False
         fProject.showHideDatasetMenuItems(True)
         Me.Close()

      End If

    End Sub

   ''' <summary>
   ''' Shows the type combo over a cell only when exactly one cell in the type row (row 1) is
   ''' selected, outside column 0. Any other selection hides it. Setting interfaceLoading first
   ''' makes the TextChanged event raised by setting the combo text below be ignored.
   ''' </summary>
   Sub showCombo()

      If gridEmpty = True Or interfaceLoading = True Then
         Exit Sub
      End If

      interfaceLoading = True

      Dim oldCol1, oldCol2, oldRow1, oldRow2 As Integer
      oldCol1 = grdfJimmy.Selection.c1
      oldCol2 = grdfJimmy.Selection.c2
      oldRow1 = grdfJimmy.Selection.r1
      oldRow2 = grdfJimmy.Selection.r2

      If grdfJimmy.RowSel = 1 And oldRow1 = oldRow2 And grdfJimmy.ColSel > 0 And oldCol1 = oldCol2 Then
         Try
            ' Show it
            cmbInputOrDesired.Left = grdfJimmy.GetCellRect(1, grdfJimmy.ColSel, True).Left
            cmbInputOrDesired.Top = grdfJimmy.GetCellRect(1, grdfJimmy.ColSel, True).Top
            cmbInputOrDesired.Width = grdfJimmy.GetCellRect(1, grdfJimmy.ColSel, True).Width
            cmbInputOrDesired.Text = grdfJimmy.Item(1, oldCol1).ToString
            cmbInputOrDesired.Visible = True
         Catch ex As Exception
            MsgBox(ex.ToString)
            Return
         End Try
      Else
         cmbInputOrDesired.Visible = False
      End If
      interfaceLoading = False
   End Sub

   ''' <summary>
   ''' Discards the preview table and closes the form, then disables every save menu item on the
   ''' project form.
   ''' </summary>
   Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
      clearDataTable(tempDSName)
      Me.Close()
      fShowData.Refresh()
      fProject.Activate()
      fProject.mnuSaveAll.Enabled = False
      fProject.mnuSaveDataset.Enabled = False
      fProject.mnuSaveDatasetAs.Enabled = False
      fProject.mnuSaveProject.Enabled = False
      fProject.mnuSaveProjectAs.Enabled = False

   End Sub


   ''' <summary>
   ''' The combo is placed by cell pixel position, so it is hidden on scroll rather than left over
   ''' the wrong cell.
   ''' </summary>
   Private Sub grdfJimmy_BeforeScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdfJimmy.BeforeScroll
      cmbInputOrDesired.Visible = False
   End Sub

   Private Sub grdfJimmy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdfJimmy.Click
      showCombo()
   End Sub

   ''' <summary>
   ''' Applies the type the user picks in the combo to the selected column's type-row cell.
   ''' Switching to Numeric is refused unless isColumnNumeric reports the column as numeric.
   ''' Switching to Symbolic asks for confirmation when the column looks numeric. Choosing the type
   ''' the cell already has skips the checks.
   ''' </summary>
   Private Sub cmbInputOrDesired_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInputOrDesired.TextChanged

      Dim tempBool As Boolean
      Dim oldCol1, oldCol2, oldRow1, oldRow2 As Integer
      oldCol1 = grdfJimmy.Selection.c1
      oldCol2 = grdfJimmy.Selection.c2
      oldRow1 = grdfJimmy.Selection.r1
      oldRow2 = grdfJimmy.Selection.r2

      ' The selection is read before this guard, but nothing below runs while the grid is empty or
      ' the code itself is changing the combo.
      If gridEmpty = True Or interfaceLoading = True Then
         Exit Sub
      End If

      interfaceLoading = True

      Dim tempDT As DataTable = masterDataset.Tables(tempDSName)

      ' check first that we can actually change what the user is currently pointing at
      Dim currentText As String = (grdfJimmy.Item(1, grdfJimmy.ColSel).ToString.ToLower)

      Dim currentChoice As String = cmbInputOrDesired.Text.ToLower

      Select Case currentChoice

         Case "numeric"
            If currentText = "numeric" Then
               GoTo UpdateCurrentChoice
            ElseIf currentText = "symbolic" Then
               'check if a specific column can be converted to an numeric column, and if the column is converted, then all entries must be numeric
               If isColumnNumeric(tempDSName, oldCol1 - 1, tempBool, 100) <> 0 Then
                  MsgBox(lastError)
                  cmbInputOrDesired.Visible = False
                  interfaceLoading = False
                  Return
               Else
                  If Not tempBool Then
                     MsgBox("The column contains symbolic or string data. Cannot convert a symbolic column into a numeric column")
                     cmbInputOrDesired.Visible = False
                     interfaceLoading = False
                     Return
                  End If
               End If
            End If

         Case "symbolic"
            If currentText = "symbolic" Then
               GoTo UpdateCurrentChoice
            ElseIf currentText = "numeric" Then
               'check if a specific column can be converted to an symbolic column and warn the user if the column is numeric
               If isColumnNumeric(tempDSName, oldCol1 - 1, tempBool, 100) <> 0 Then
                  MsgBox(lastError)
                  cmbInputOrDesired.Visible = False
                  interfaceLoading = False
                  Return
               Else
                  If tempBool = True Then
                     Dim tempResult As MsgBoxResult = MsgBox("This column seems to contains numeric data. Do you really want to tag this this column as symbolic?", MsgBoxStyle.YesNo, "Data Manager")
                     ' Either Yes or Ok lets the change go ahead. Any other answer leaves the cell
                     ' as it was.
                     If tempResult <> MsgBoxResult.Yes And tempResult <> MsgBoxResult.Ok Then
                        cmbInputOrDesired.Visible = False
                        interfaceLoading = False
                        Return
                     End If
                  End If
               End If
            End If
         Case Else
            MsgBox("Unknown data type")
            cmbInputOrDesired.Visible = False
            interfaceLoading = False
            Return
      End Select

' Reached by the GoTo, or by falling through a Case that passed its checks. It writes the combo
' text into the selected type cell.
UpdateCurrentChoice:
      grdfJimmy.Item(1, grdfJimmy.ColSel) = cmbInputOrDesired.Text
      cmbInputOrDesired.Visible = False
      interfaceLoading = False

   End Sub

   ''' <summary>
   ''' Colours each grid column by the colType stored for it in NSDatasetsColDef, matched on dataset
   ''' name and column name. A type not listed leaves the column's colour unchanged. It returns -1
   ''' if the dataset, the definition table, or any column's definition is missing.
   ''' </summary>
   Public Function setStyleforMasterGrid(ByVal datasourceName As String) As Integer

      Dim colType As String
      Dim colDefRows() As DataRow
      Dim datasetTable As DataTable
      Dim colDefTable As DataTable
      Dim i As Integer

      If masterDataset.Tables.IndexOf(datasourceName) = -1 Then
         logError("Cannot find dataset of name " & datasourceName)
         Return -1
      Else
         datasetTable = masterDataset.Tables(datasourceName)
      End If

      If masterDataset.Tables.IndexOf("NSDatasetsColDef") = -1 Then
         logError("Cannot find NSDatasetsColdef")
         Return -1
      Else
         colDefTable = masterDataset.Tables("NSDatasetsColDef")
      End If

      ' Grid column i matches table column i - 1, with column 0 reserved for row numbers.
      For i = 1 To datasetTable.Columns.Count
         colDefRows = colDefTable.Select("DatasetName = '" & datasourceName.Replace("'", "''") & "' AND colName='" & datasetTable.Columns(i - 1).ColumnName.Replace("'", "''") & "'")

         If colDefRows.Length < 1 Then
            logError("Cannot find any column definition for column number " & i + 1 & " for the dataset " & datasourceName)
            Return -1
         End If

         colType = colDefRows(0).Item("colType").ToString
         Select Case colType.ToLower
            Case Is = "input"
               grdfJimmy.Cols(i).Style.BackColor = Color.Ivory
            Case Is = "desired"
               grdfJimmy.Cols(i).Style.BackColor = Color.Tan
            Case Is = "input(symbolic)"
               grdfJimmy.Cols(i).Style.BackColor = Color.Khaki
            Case Is = "desired(symbolic)"
               grdfJimmy.Cols(i).Style.BackColor = Color.DarkKhaki
            Case Is = "skip"
               grdfJimmy.Cols(i).Style.BackColor = Color.Silver
         End Select
      Next
   End Function

   Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
      ' show the help file
      Dim HelpPath As String = System.IO.Path.Combine( _
                System.IO.Path.GetDirectoryName(Application.ExecutablePath), _
                "DataManager.chm")
      ' Process.Start opens the help file with the program the system associates with it, looking
      ' for it beside the executable.
      Process.Start(HelpPath)

   End Sub
End Class
