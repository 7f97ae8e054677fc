''' <summary>
''' File > Open Data File on text files, through the formatting preview as a user sets it.
''' </summary>
Public Class ImportDialogTests
    ''' <summary>
    ''' Writes the text unchanged and queues its path for the file dialog. It then opens the file
    ''' through File &gt; Open Data File and returns the formatting preview the program shows.
    ''' </summary>
    Private Function OpenInPreview(ByVal p As RunningProgram, ByVal name As String, ByVal text As String) As frmTextFileFormatting
        Dim f As String = Path.Combine(TempDir(), name)
        File.WriteAllText(f, text)
        p.Files.Enqueue(f)
        p.Main.mnuOpenDataFile.PerformClick()
        Return p.Main.fTxtFormat
    End Function

    <Fact>
    Public Sub UntickedHeaderAndLinesToSkipReachTheDatasetAndTheReopenedProject()
        Using p As New RunningProgram
            ' Two title lines come before twelve three-field rows, and the preview proposes
            ' skipping those two lines.
            Dim preview = OpenInPreview(p, "stores.csv", "Store survey" & vbLf & "May 2026" & vbLf & String.Concat(Enumerable.Range(1, 12).Select(Function(i) "north," & i & ",3" & vbLf)))
            Assert.Equal(2D, preview.nudLinesToSkip.Value)
            preview.cbFirstRowFieldNames.Checked = False
            preview.updateDelimiters()
            preview.cmdOK.PerformClick()
            ' With the header unticked, all twelve lines are data, and the first cell is north
            ' rather than a column name.
            Assert.Equal(12, masterDataset.Tables("stores_Parent").Rows.Count)
            Assert.Equal("north", masterDataset.Tables("stores_Parent").Rows(0)(0))

            ' Reopened from the file as it is, then from the file Save Dataset As writes.
            Dim project As String = Path.Combine(TempDir(), "stores.xml")
            p.Files.Enqueue(project)
            ' The first pass saves and reopens the project while it still points at stores.csv.
            ' The second pass first writes saved.csv through Save Dataset As. Both passes reopen
            ' all twelve rows.
            For Each saved As String In {"", Path.Combine(TempDir(), "saved.csv")}
                If saved <> "" Then p.Files.Enqueue(saved) : p.Main.mnuSaveDatasetAs.PerformClick()
                p.Main.mnuSaveProject.PerformClick()
                p.Main.mnuCloseProject.PerformClick()
                p.Files.Enqueue(project)
                p.Main.mnuOpenProject.PerformClick()
                Assert.Equal(12, masterDataset.Tables("stores_Parent").Rows.Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EmptyFileEndsWithTheNoDataMessage()
        Using p As New RunningProgram
            Dim preview = OpenInPreview(p, "empty.csv", "")
            ' An empty file ends at this message, with the preview and the wait form hidden.
            Assert.Equal({"Data file has no data. Please select another data file"}, p.Messages)
            Assert.False(preview.Visible)
            Assert.False(p.Main.fWait.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SingleLineFileEndsWithTheInconsistentDelimitersMessage()
        Using p As New RunningProgram
            ' A single header line is refused with the delimiter message, and the preview is
            ' hidden.
            Dim preview = OpenInPreview(p, "header.csv", "Price,Qty,Region" & vbLf)
            Assert.Equal({"Data file is either inconsistently delimited or has no data"}, p.Messages)
            Assert.False(preview.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OkWithNoDelimiterTickedAsksForOne()
        Using p As New RunningProgram
            Dim preview = OpenInPreview(p, "sales.csv", "Price,Qty" & vbLf & "1,2" & vbLf)
            ' Unticking the only detected delimiter makes OK refuse, and no dataset is created.
            preview.cbComma.Checked = False
            preview.updateDelimiters()
            preview.cmdOK.PerformClick()
            Assert.Equal({"Select at least one delimiter and then click OK"}, p.Messages)
            Assert.Equal(-1, masterDataset.Tables.IndexOf("sales_Parent"))
        End Using
    End Sub

    <Fact>
    Public Sub DetectedLinesToSkipKeepTheDetectedDelimiterInThePreview()
        Using p As New RunningProgram
            ' One title line comes before space-separated rows. The preview skips that line, ticks
            ' space instead of comma and takes A, B and C as captions.
            Dim preview = OpenInPreview(p, "station.txt", "Station readings" & vbLf & "A B C" & vbLf & "1 2 3" & vbLf & "4 5 6" & vbLf)
            Assert.Equal(1D, preview.nudLinesToSkip.Value)
            Assert.True(preview.cbSpace.Checked)
            Assert.False(preview.cbComma.Checked)
            Assert.Equal({"A", "B", "C"}, Enumerable.Range(1, preview.grdfJimmy.Cols.Count - 1).Select(Function(c) preview.grdfJimmy.Cols(c).Caption))
        End Using
    End Sub
End Class
