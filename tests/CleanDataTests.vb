''' <summary>
''' Clean Data from the grid menu, on the blank cells of a numeric column.
''' </summary>
Public Class CleanDataTests
    ''' <summary>
    ''' Runs a Clean Data job the way a user would: it selects the column, opens the dialog from the
    ''' grid menu, picks the replacement method and text, and presses OK.
    ''' </summary>
    Private Sub Clean(ByVal p As RunningProgram, ByVal column As Integer, ByVal replaceWith As String, Optional ByVal replaceText As String = "")
        SelectColumns(p, column)
        p.Main.fShowData.mnuCleanData.PerformClick()
        p.Main.fCleanData.cmbReplaceWith.Text = replaceWith
        p.Main.fCleanData.tbReplaceText.Text = replaceText
        p.Main.fCleanData.cmdOK.PerformClick()
    End Sub

    <Fact>
    Public Sub ColumnAverageFillsTheBlanksOfTheDatasetBeingCleaned()
        Using p As New RunningProgram
            ImportText(p, "a", "Price,Qty|1,7|,8|5,9|")
            SelectColumns(p, 1)
            p.Main.fShowData.mnuCleanData.PerformClick()
            p.Main.fCleanData.cmbReplaceWith.Text = "Column Average"
            ' Dataset b is imported while the dialog is still open and also has a Price column
            ' (30, 40). OK must still fill a's blank from a's own values, giving 3.
            p.Main.allowMultipleDataFiles = True
            ImportText(p, "b", "Size,Price|10,30|20,40|")
            p.Main.fCleanData.cmdOK.PerformClick()

            ' The mean leaves the blank row out: (1 + 5) / 2.
            Assert.Equal(New Object() {1.0, 3.0, 5.0}, Values("a_Parent", "Price"))
            Assert.Equal("3", p.Main.fShowData.grdfMasterGrid(2, 1).ToString())
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnWithoutADefinitionRowOpensTheDialogAndEndsAtTheCleansMessage()
        Using p As New RunningProgram
            ImportText(p, "gaps", "V,W|1,7|,8|5,9|")
            ' The column's definition row is removed, so the clean stops with the corruption
            ' message and leaves the blank as DBNull.
            masterDataset.Tables("NSDatasetsColDef").Select("colName='V'")(0).Delete()
            Clean(p, 1, "Column Average")

            Assert.Equal("Cannot find column definition. Project might be corrupted.", p.Messages(0))
            Assert.True(IsDBNull(Values("gaps_Parent", "V")(1)))
        End Using
    End Sub

    <Fact>
    Public Sub InterpolationSpreadsTheGapOverARunOfBlanks()
        Using p As New RunningProgram
            ImportText(p, "gaps", "Day,V|1,10|2,|3,|4,|5,20|")
            Clean(p, 2, "Interpolated Value")

            ' The blank run lies between 10 and 20 across four steps, so each row adds (20 - 10) /
            ' 4 = 2.5.
            Assert.Equal(New Object() {10.0, 12.5, 15.0, 17.5, 20.0}, Values("gaps_Parent", "V"))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ClosestValueTakesTheNearerNeighbour()
        Using p As New RunningProgram
            ImportText(p, "gaps", "Day,V|1,|2,4|3,|4,|5,10|")
            Clean(p, 2, "Closest Value In Column")

            Assert.Equal(New Object() {4.0, 4.0, 4.0, 4.0, 10.0}, Values("gaps_Parent", "V"))
            Assert.Empty(p.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UserDefinedValueMustBeANumberInANumericColumn()
        Using p As New RunningProgram
            ImportText(p, "gaps", "Day,V|1,10|2,|")
            Clean(p, 2, "User Defined Value")
            Clean(p, 2, "User Defined Value", "none")

            ' An empty replacement text and a non-numeric one ("none") are both refused, in that
            ' order, and the blank stays DBNull.
            Assert.Equal({"Cannot fill cells with blank values.", "Cannot fill string values in numeric columns"}, p.Messages)
            Assert.True(IsDBNull(Values("gaps_Parent", "V")(1)))
        End Using
    End Sub

    <Fact>
    Public Sub FailedCleanKeepsTheColumnsOfEarlierJobs()
        Using p As New RunningProgram
            ImportText(p, "gaps", "V,Region|,a|2,b|4,a|")
            SelectColumns(p, 2)
            ' A symbol translation runs first. The interpolation then fails on V's leading blank,
            ' which has no row before it, and the indicator columns from that earlier job must
            ' stay in place.
            p.Main.fShowData.mnuSymbolTranslation.PerformClick()
            Clean(p, 1, "Interpolated Value")

            Assert.Contains("There is no row at position -1", p.Messages.Single())
            Assert.Equal(New Object() {1, 0, 1}, Values("gaps_Parent", "Region_a"))
        End Using
    End Sub
End Class
