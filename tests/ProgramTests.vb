Imports System.Reflection

''' <summary>
''' The main window's jobs, tried through its menus as a user does.
''' </summary>
Public Class ProgramTests
    ''' <summary>
    ''' A fresh start shows an empty grid, the first library button and the model-building button
    ''' disabled until data exists, and no message box during start-up.
    ''' </summary>
    <Fact>
    Public Sub StartsWithEmptyGridAndLibrary()
        Using p As New RunningProgram
            Assert.True(p.Main.fShowData.gridEmpty)
            Assert.False(p.Main.fLibrary.cmd0.Enabled)
            Assert.False(p.Main.btnBuildNN.Enabled)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CsvFileIsPreviewedThenShownInGridDatasetListAndLibrary()
        Using p As New RunningProgram
            ' The queued path is read by the watcher timer, which types it into the open-file
            ' dialog that the menu click raises and presses its open button.
            p.Files.Enqueue(p.WriteCsv("sales.csv"))
            p.Main.mnuOpenDataFile.PerformClick()
            Dim preview As frmTextFileFormatting = p.Main.fTxtFormat
            ' Row 1 of the preview grid holds one detected type per column: Price (1.5, 2.5, 4, 3)
            ' reads Numeric in column 1, and Region (north, south, east) reads Symbolic in column
            ' 3.
            Assert.Equal("Numeric", preview.grdfJimmy(1, 1))
            Assert.Equal("Symbolic", preview.grdfJimmy(1, 3))
            ' The comma delimiter and the header row are both detected from the file's content
            ' before OK is pressed.
            Assert.True(preview.cbComma.Checked)
            Assert.True(preview.cbFirstRowFieldNames.Checked)

            ' OK names the imported table after the file's stem plus "_Parent", so sales.csv
            ' becomes sales_Parent, and binds the grid straight to that DataTable.
            preview.cmdOK.PerformClick()
            Dim grid = p.Main.fShowData.grdfMasterGrid
            Assert.Same(masterDataset.Tables("sales_Parent"), grid.DataSource)
            ' Grid column 0 and row 0 are headers. Cols(2) is therefore Qty, and cell (2,1) is the
            ' second data row's Price, 2.5.
            Assert.Equal("Qty", grid.Cols(2).Caption)
            Assert.Equal(2.5, CDbl(grid(2, 1)))
            ' The new table is added to the dataset combo and takes the first library button, and
            ' its arrival enables model building.
            Assert.True(p.Main.fShowData.cmbDatasets.Items.Contains("sales_Parent"))
            Assert.Equal("sales_Parent", p.Main.fLibrary.cmd0.Text)
            Assert.True(p.Main.btnBuildNN.Enabled)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SecondFileReplacesTheMasterUnlessMultipleFilesAreAllowed()
        Using p As New RunningProgram
            ' With allowMultipleDataFiles left False, a second import asks before replacing the
            ' master. Answer = Yes accepts, and a_Parent is removed from masterDataset.
            p.ImportCsv(p.WriteCsv("a.csv"))
            p.Answer = DialogResult.Yes
            p.ImportCsv(p.WriteCsv("b.csv"))
            Assert.StartsWith("Importing a new data file will clear the master database (a_Parent)", p.Messages.Single())
            Assert.Equal(-1, masterDataset.Tables.IndexOf("a_Parent"))

            ' With multiple files allowed, no further message appears. NSDatasetsInfo then holds
            ' two rows, b and c, and c takes the second library button.
            p.Main.allowMultipleDataFiles = True
            p.ImportCsv(p.WriteCsv("c.csv"))
            Assert.Single(p.Messages)
            Assert.Equal(2, masterDataset.Tables("NSDatasetsInfo").Rows.Count)
            Assert.Equal("c_Parent", p.Main.fLibrary.cmd1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AccessTableAndExcelSheetAreChosenFromTheirLists()
        Using p As New RunningProgram
            p.Main.allowMultipleDataFiles = True
            ' An Access file with two tables opens the chooser listing both. The chosen table
            ' keeps its source name, with no "_Parent" suffix.
            p.Files.Enqueue(CopyOfData("two_tables.mdb"))
            p.Main.mnuOpenDataFile.PerformClick()
            Assert.Equal(New Object() {"Sales", "Staff"}, p.Main.fChoose.cbSelect.Items.Cast(Of Object)().ToArray())
            p.Main.fChoose.cbSelect.Text = "Staff"
            p.Main.fChoose.cmdOK.PerformClick()
            Assert.Same(masterDataset.Tables("Staff"), p.Main.fShowData.grdfMasterGrid.DataSource)

            p.Files.Enqueue(CopyOfData("two_sheets.xls"))
            p.Main.mnuOpenDataFile.PerformClick()
            ' For a workbook the chooser's label switches to worksheet wording. The picked sheet
            ' again becomes a table of the same name.
            Assert.Equal("Choose the worksheet from which data is to be imported:", p.Main.fChoose.Label1.Text)
            p.Main.fChoose.cbSelect.Text = "Prices"
            p.Main.fChoose.cmdOK.PerformClick()
            Assert.Same(masterDataset.Tables("Prices"), p.Main.fShowData.grdfMasterGrid.DataSource)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ChooserListsTheTablesAndWorksheetsOfTheFileItOpens()
        Using p As New RunningProgram
            Dim chooser As New frmChooseDatasource With {.fProject = p.Main}
            ' openDBandGetDatasources returns 0 on success, and each call refills cbSelect: the
            ' Sales/Staff list is replaced by Sheet1/Prices rather than added to.
            Assert.Equal(0, chooser.openDBandGetDatasources(CopyOfData("two_tables.mdb"), NSDBTypes.Access))
            Assert.Equal(New Object() {"Sales", "Staff"}, chooser.cbSelect.Items.Cast(Of Object)().ToArray())
            Assert.Equal(0, chooser.openDBandGetDatasources(CopyOfData("two_sheets.xls"), NSDBTypes.Excel))
            Assert.Equal(New Object() {"Sheet1", "Prices"}, chooser.cbSelect.Items.Cast(Of Object)().ToArray())
            ' The wait window shown while the source opens must be hidden again afterwards.
            Assert.False(p.Main.fWait.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordDatabaseAsksForItsPassword()
        Using p As New RunningProgram
            ' The watcher types this password into frmAskPassword and presses OK. A non-null
            ' fAskPwd shows the prompt was built, and the import then goes on to the table
            ' chooser.
            p.Password = "secret"
            p.Files.Enqueue(CopyOfData("password.mdb"))
            p.Main.mnuOpenDataFile.PerformClick()
            Assert.NotNull(p.Main.fAskPwd)
            p.Main.fChoose.cbSelect.Text = "Readings"
            p.Main.fChoose.cmdOK.PerformClick()
            Assert.Equal(2, masterDataset.Tables("Readings").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordEndsTheImportBeforeTheTableList()
        Using p As New RunningProgram
            ' A rejected password gives exactly one message, never creates the chooser (fChoose
            ' stays Nothing), and still hides the wait window.
            p.Password = "wrong"
            p.Files.Enqueue(CopyOfData("password.mdb"))
            p.Main.mnuOpenDataFile.PerformClick()
            Assert.Single(p.Messages)
            Assert.Null(p.Main.fChoose)
            Assert.False(p.Main.fWait.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LibraryButtonsSwitchTheShownDataset()
        Using p As New RunningProgram
            p.Main.allowMultipleDataFiles = True
            p.ImportCsv(p.WriteCsv("a.csv"))
            p.ImportCsv(p.WriteCsv("b.csv"))
            ' b was shown last, so pressing the first button must switch both the module-level
            ' chosenDatasourceName and the grid binding back to a_Parent.
            p.Main.fLibrary.cmd0.PerformClick()
            Assert.Equal("a_Parent", chosenDatasourceName)
            Assert.Same(masterDataset.Tables("a_Parent"), p.Main.fShowData.grdfMasterGrid.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub TagViewShowsCappedRowsAndKeepsATagChange()
        Using p As New RunningProgram
            Dim f As String = Path.Combine(TempDir(), "long.csv")
            ' The file has a header and 150 rows, "1,2" through "150,300".
            File.WriteAllText(f, "A,B" & vbLf & String.Join(vbLf, Enumerable.Range(1, 150).Select(Function(i) i & "," & i * 2)) & vbLf)
            p.ImportCsv(f)
            Dim grid = p.Main.fShowData.grdfMasterGrid
            ' OnPopup is protected, so it is raised through reflection. The popup handler is what
            ' makes Show Tags visible once data is loaded.
            GetType(MenuItem).GetMethod("OnPopup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Main.mnuDataGrid, {EventArgs.Empty})
            Assert.True(p.Main.mnuShowTags.Visible)
            ' The tag view unbinds the grid and fills the cells itself. Row 1 holds each column's
            ' tag, "input" for column B by default.
            p.Main.mnuShowTags.PerformClick()
            Assert.Null(grid.DataSource)
            Assert.Equal("input", grid(1, 2))
            ' Only part of the data is shown: 102 rows are 100 data rows plus two leading rows.
            ' After Set to All there are 152 rows, 150 plus the same two.
            Assert.Equal(102, grid.Rows.Count)
            p.Main.mnuGridSettoAll.PerformClick()
            Assert.Equal(152, grid.Rows.Count)

            ' Selecting cell (1,2), column B's tag cell, and raising the protected OnClick brings
            ' up the tag combo over it.
            grid.Select(New C1.Win.C1FlexGrid.CellRange With {.r1 = 1, .c1 = 2, .r2 = 1, .c2 = 2}, False)
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
            Dim tag As ComboBox = p.Main.fShowData.cmbInputOrDesired
            Assert.True(tag.Visible)
            tag.SelectedItem = "Desired"
            ' Setting SelectedItem from code does not raise SelectionChangeCommitted, so it is
            ' raised by reflection. The commit writes the tag into NSDatasetsColDef and marks the
            ' project unsaved.
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tag, {EventArgs.Empty})
            Assert.Equal("Desired", masterDataset.Tables("NSDatasetsColDef").Select("colName='B'")(0)("colType"))
            Assert.False(p.Main.projIsSaved)

            ' Toggling the tag view off rebinds the grid to the original table.
            p.Main.mnuShowTags.PerformClick()
            Assert.Same(masterDataset.Tables("long_Parent"), grid.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub DatasetAndProjectAreSavedClosedAndOpenedAgain()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            Dim saved As String = Path.Combine(TempDir(), "saved.csv")
            p.Files.Enqueue(saved)
            p.Main.mnuSaveDatasetAs.PerformClick()
            ' Five lines are the header plus the four rows WriteCsv writes.
            Assert.Equal(5, File.ReadAllLines(saved).Length)

            Dim project As String = Path.Combine(TempDir(), "proj.xml")
            p.Files.Enqueue(project)
            p.Main.mnuSaveProject.PerformClick()
            Assert.True(File.Exists(project))
            ' The window title takes the project's file stem, here proj.
            Assert.Equal("CaldeNex Data Manager - [proj]", p.Main.Text)

            ' Closing removes the imported table. Reopening must restore its four rows from the
            ' saved project and select sales_Parent in the combo.
            p.Main.mnuCloseProject.PerformClick()
            Assert.True(p.Main.fShowData.gridEmpty)
            Assert.Equal(-1, masterDataset.Tables.IndexOf("sales_Parent"))

            p.Files.Enqueue(project)
            p.Main.mnuOpenProject.PerformClick()
            Assert.Equal(4, CType(p.Main.fShowData.grdfMasterGrid.DataSource, DataTable).Rows.Count)
            Assert.Equal("sales_Parent", p.Main.fShowData.cmbDatasets.Text)
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectSavedToAMissingFolderStaysUnsaved()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' The parent folder does not exist, so the save fails with one message, and the title
            ' keeps the "*" that marks unsaved changes.
            p.Files.Enqueue(Path.Combine(TempDir(), "none", "proj.xml"))
            p.Main.mnuSaveProjectAs.PerformClick()
            Assert.Single(p.Messages)
            Assert.EndsWith("*]", p.Main.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavingADatasetWithoutItsDefinitionRowEndsWithItsMessage()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' The info row of the only dataset is removed, so saving that dataset cannot find its
            ' definition and stops with that sole message.
            masterDataset.Tables("NSDatasetsInfo").Rows.RemoveAt(0)
            p.Main.mnuSaveDataset.PerformClick()
            Assert.Equal({"Cannot find the table in the project definition file"}, p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FileThatIsNotAProjectLeavesAnEmptyUsableProject()
        Using p As New RunningProgram
            Dim bad As String = Path.Combine(TempDir(), "notes.xml")
            ' Plain text in place of project XML gives one message. The wait window is hidden and
            ' the project falls back to the default name with no location.
            File.WriteAllText(bad, "shopping list")
            p.Files.Enqueue(bad)
            p.Main.mnuOpenProject.PerformClick()
            Assert.Single(p.Messages)
            Assert.False(p.Main.fWait.Visible)
            Assert.Equal({"Data Project 1", ""}, {p.Main.projName, p.Main.projLocation})

            ' After the failed open the project must still accept a normal import.
            p.ImportCsv(p.WriteCsv("sales.csv"))
            Assert.Same(masterDataset.Tables("sales_Parent"), p.Main.fShowData.grdfMasterGrid.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub ShippedSettingsAreReadBothWays()
        Using p As New RunningProgram
            Dim shipped As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(RunningProgram.ExePath), "dmconfig.txt"))
            Dim flipped As String = Path.Combine(TempDir(), "dmconfig.txt")
            ' Using x as a placeholder swaps every true and false without the second Replace
            ' undoing the first, and delim=, becomes delim=t.
            File.WriteAllText(flipped, shipped.Replace("true", "x").Replace("false", "true").Replace("x", "false").Replace("delim=,", "delim=t"))
            Assert.Equal(0, p.Main.readConfigFile(flipped))
            ' The flipped file must read back as True, True, False, False, and the "t" delimiter
            ' as a tab character.
            Assert.Equal({True, True, False, False}, {p.Main.allowMultipleDataFiles, p.Main.useISAM, p.Main.showSplashScreen, p.Main.autoplot})
            Assert.Equal(ControlChars.Tab, p.Main.defaultdelim)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAllAsksForEachUnsavedDatasetThenSavesTheProject()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            p.Main.mnuSaveAll.PerformClick()
            Dim dialog As frmSaveAll = Application.OpenForms.OfType(Of frmSaveAll)().Single()
            ' The Save All dialog lists each dataset with its state, with two spaces before "Not
            ' Saved".
            Assert.Contains("sales_Parent  Not Saved", dialog.lblSaveText.Text)

            Dim dataset As String = Path.Combine(TempDir(), "all.csv")
            Dim project As String = Path.Combine(TempDir(), "all.xml")
            p.Files.Enqueue(dataset)
            p.Files.Enqueue(project)
            ' The two queued paths are consumed in order: first the dataset's save dialog, then
            ' the project's.
            dialog.cmdOK.PerformClick()
            Assert.True(File.Exists(dataset))
            Assert.True(File.Exists(project))
            ' After saving through the dialog, the dataset's saved flag in NSDatasetsInfo is True.
            Assert.True(CBool(masterDataset.Tables("NSDatasetsInfo").Rows(0)("saved")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveProjectAsksOnceForEachUnsavedDatasetAroundADeletion()
        Using p As New RunningProgram
            p.Main.allowMultipleDataFiles = True
            For Each name As String In {"a", "b", "c", "d"}
                p.ImportCsv(p.WriteCsv(name & ".csv"))
            Next
            Dim info As DataTable = masterDataset.Tables("NSDatasetsInfo")
            info.Rows(2)("saved") = True
            ' A DBNull saved flag counts as unsaved, so d is asked about. c, flagged True, is
            ' skipped.
            info.Rows(3)("saved") = DBNull.Value
            ' a: not saved, then deleted; b and d: not saved, deletion declined.
            For Each answer As DialogResult In {DialogResult.No, DialogResult.Yes}
                ' Queued answers are used first: No then Yes. Every later message box gets the
                ' default Answer, No.
                p.Answers.Enqueue(answer)
            Next
            p.Files.Enqueue(Path.Combine(TempDir(), "proj.xml"))
            p.Main.mnuSaveProject.PerformClick()
            ' For a, No declines saving and Yes confirms the deletion. For b and d, both questions
            ' get the default No.
            Assert.Equal({"a", "b", "d"}.SelectMany(Function(n) {n & "_Parent is not saved. Do you want to save it now?", "Do you really want to delete " & n & "_Parent?"}), p.Messages)
            ' The project dialog was answered, giving proj in the title, but the trailing "*"
            ' shows the project still counts as changed.
            Assert.Equal("CaldeNex Data Manager - [proj*]", p.Main.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnsavedChangesArePromptedForOnNewProjectAndExit()
        Using p As New RunningProgram
            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' The default No declines saving the changes, and New Project still clears the grid.
            p.Main.mnuNewProject.PerformClick()
            Assert.Equal("Do you want to save the changes you made to Data Project 1?", p.Messages.Single())
            Assert.True(p.Main.fShowData.gridEmpty)

            p.ImportCsv(p.WriteCsv("sales.csv"))
            ' Exit asks the same question again, making two messages in all, and the main form is
            ' disposed.
            p.Main.mnuExit.PerformClick()
            Assert.Equal(2, p.Messages.Count)
            Assert.True(p.Main.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub PlotSettingsPlotColumnsAndStreamToTheLastRow()
        Using p As New RunningProgram
            Dim f As String = Path.Combine(TempDir(), "long.csv")
            ' The file has 80 rows, "1,2" through "80,160".
            File.WriteAllText(f, "A,B" & vbLf & String.Join(vbLf, Enumerable.Range(1, 80).Select(Function(i) i & "," & i * 2)) & vbLf)
            p.ImportCsv(f)
            p.Main.mnuPlotSettings.PerformClick()
            Dim plot As frmSetupPlot = p.Main.fSetupPlot
            ' Selecting list entry 1 and showing the plot gives two series, with an x range ending
            ' at 50 before streaming.
            plot.lbColumns.SetSelected(1, True)
            plot.cmdShowPlot.PerformClick()
            Dim series = p.Main.fShowData.crtMaster.ChartGroups(0).ChartData.SeriesList
            Assert.Equal(2, series.items.Count)
            Assert.Equal(50, p.Main.fShowData.plotMaxX)

            ' With a sleep time of 0, streaming runs through to the last row without pausing.
            p.Main.fShowData.sleeptime = 0
            plot.cmdStartStreaming.PerformClick()
            ' Streaming ends on row 80 with a window starting at 31, which is 50 points (31..80),
            ' the same width as the first plot.
            Assert.Equal(80, p.Main.fShowData.plotMaxX)
            Assert.Equal(31, p.Main.fShowData.plotMinX)
            Assert.NotNull(p.Main.fStream)
        End Using
    End Sub

    <Fact>
    Public Sub AdminPanelAppearsAfterAKeyPressOnceDataIsLoaded()
        Using p As New RunningProgram
            ' OnKeyPress is protected, so it is invoked through reflection. Before any data is
            ' loaded, a key press leaves the admin menu hidden.
            Dim keyPress As MethodInfo = GetType(Form).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
            keyPress.Invoke(p.Main, {New KeyPressEventArgs("a"c)})
            Assert.False(p.Main.mnuAdmin.Visible)

            p.ImportCsv(p.WriteCsv("sales.csv"))
            keyPress.Invoke(p.Main, {New KeyPressEventArgs("a"c)})
            Assert.True(p.Main.mnuAdmin.Visible)
            ' The admin window's grid binds straight to NSDatasetsInfo.
            p.Main.mnuAdmin.PerformClick()
            Assert.Same(masterDataset.Tables("NSDatasetsInfo"), p.Main.fAdmin.grdfAdmin.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub HelpShowsAboutBoxAndOpensTheShippedHelpFile()
        Using p As New RunningProgram
            p.Main.mnuAboutDM.PerformClick()
            ' About shows the splash screen, and its OK button disposes it.
            Assert.True(p.Main.fSplashScreen.Visible)
            p.Main.fSplashScreen.cmdOK.PerformClick()
            Assert.True(p.Main.fSplashScreen.IsDisposed)

            ' The help file lies beside the program, and the system's opener is handed it; the
            ' opener itself may refuse here, with no desktop to open it in.
            Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(RunningProgram.ExePath), "DataManager.chm")))
            Dim refused As Exception = Record.Exception(Sub() p.Main.mnuHelpDoc.PerformClick())
            ' A failure raised anywhere other than the launch still fails the test, because its
            ' stack trace lacks Process.Start.
            If refused IsNot Nothing Then Assert.Contains("Process.Start", refused.StackTrace)
        End Using
    End Sub
End Class
