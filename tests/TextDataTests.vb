''' <summary>
''' These tests cover text import and export on the shared masterDataset. convertTextFileToDataSet
''' names the table after the file name without its dot (sales.csv becomes salescsv), records it in
''' NSDatasetsInfo, adds one NSDatasetsColDef row for each of its columns and sets
''' chosenDatasourceName, returning 0 or -1. createTextFileFromDataset writes a table back either
''' directly or through the Jet text driver with a schema.ini beside the file. The last tests cover
''' the path helpers and suggestTableName.
''' </summary>
Public Class TextDataTests
    <Fact>
    Public Sub ImportsCommaSeparatedFileWithHeader()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "sales.csv")
        File.WriteAllText(f, "Price,Qty,Region" & vbLf & "1.5,3,north" & vbLf & "2.5,4,south" & vbLf)

        Assert.Equal(0, convertTextFileToDataSet(f, New Char() {","c}))

        Dim dt As DataTable = masterDataset.Tables("salescsv")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Qty", dt.Columns(1).ColumnName)
        Assert.Equal(2.5, CDbl(dt.Rows(1)("Price")))
        Assert.Equal("salescsv", chosenDatasourceName)
        Assert.Single(masterDataset.Tables("NSDatasetsInfo").Select("DatasetName='salescsv'"))
        Assert.Equal(3, masterDataset.Tables("NSDatasetsColDef").Select("DatasetName='salescsv'").Length)
    End Sub

    <Fact>
    Public Sub ImportDialogDetectsTabAndNoHeader()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "readings.txt")
        File.WriteAllText(f, "1" & vbTab & "2.5" & vbTab & "3" & vbLf & "4" & vbTab & "5" & vbTab & "6" & vbLf)
        Dim header As Boolean = True

        ' As frmTextFileFormatting asks for it: comma offered, detection on.
        Assert.Equal(0, convertTextFileToDataSet(f, New Char() {","c}, header, 0, -1, -1, False, False, "tempDS", False, False, True, True))

        Assert.Equal(New Char() {ControlChars.Tab}, delimiter)
        Assert.False(header)
        Assert.Equal(2, masterDataset.Tables("tempDS").Rows.Count)
        Assert.Equal(3, masterDataset.Tables("tempDS").Columns.Count)
    End Sub

    <Fact>
    Public Sub ImportDialogRefusesAFileWithNoDelimiterFound()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "one.csv")
        File.WriteAllText(f, "A" & vbLf & "1" & vbLf & "2" & vbLf)

        ' With only one column no delimiter is found, so the import returns -1 and sets that
        ' message.
        Assert.Equal(-1, convertTextFileToDataSet(f, New Char() {","c}, True, 0, 20, -1, False, False, "tempDS", False, False, True, True))
        Assert.Equal("Data file is either inconsistently delimited or has no data", mdleErrorHandling.lastError)
    End Sub

    <Fact>
    Public Sub OldTextDriverReaderFailsWhenItsFileIsMissing()
        NewProject()
        ' The older driver-based reader returns -1 when its file is absent.
        Assert.Equal(-1, readTextFilesUsingISAM())
    End Sub

    <Fact>
    Public Sub ImportTakesNumericFirstRowAsData()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "nums.csv")
        File.WriteAllText(f, "1.5,-2,3" & vbLf & "4,5,6" & vbLf)
        Dim header As Boolean = True

        ' "1.5,-2,3" is all numeric, so it is kept as data: two rows result, header becomes False,
        ' and the info row records that no column names are present.
        Assert.Equal(0, convertTextFileToDataSet(f, New Char() {","c}, header))

        Assert.False(header)
        Assert.Equal(2, masterDataset.Tables("numscsv").Rows.Count)
        Assert.Equal(-2.0, CDbl(masterDataset.Tables("numscsv").Rows(0)(1)))
        Assert.False(CBool(masterDataset.Tables("NSDatasetsInfo").Rows(0)("columnNamesArePresent")))
    End Sub

    <Fact>
    Public Sub ImportLeavesBlankNumericCellEmpty()
        NewProject()
        Dim f As String = Path.Combine(TempDir(), "gaps.csv")
        File.WriteAllText(f, "A,B" & vbLf & "1,2" & vbLf & "3," & vbLf)

        Assert.Equal(0, convertTextFileToDataSet(f, New Char() {","c}))

        Assert.Equal(2, masterDataset.Tables("gapscsv").Rows.Count)
        ' The empty cell after "3," becomes DBNull, not zero.
        Assert.True(IsDBNull(masterDataset.Tables("gapscsv").Rows(1)("B")))
    End Sub

    <Fact>
    Public Sub ImportOfMissingFileFails()
        NewProject()
        Assert.Equal(-1, convertTextFileToDataSet(Path.Combine(TempDir(), "none.csv"), New Char() {","c}))
        ' A missing file returns -1 before any info row is added.
        Assert.Empty(masterDataset.Tables("NSDatasetsInfo").Rows)
    End Sub

    <Fact>
    Public Sub SavedCsvReadsBackEqual()
        NewProject()
        Dim f As String = CopyOfData("sales.csv")
        convertTextFileToDataSet(f, New Char() {","c})
        Dim out As String = Path.Combine(TempDir(), "copy.csv")

        ' False selects the direct writer. Reading the output back as copycsv must give the same
        ' rows.
        Assert.Equal(0, createTextFileFromDataset(False, out, "salescsv"))

        Assert.Equal(0, convertTextFileToDataSet(out, New Char() {","c}))
        AssertSameRows(masterDataset.Tables("salescsv"), masterDataset.Tables("copycsv"))
    End Sub

    <Fact>
    Public Sub JetTextSaveWritesEveryRowWithSchemaIni()
        NewProject()
        convertTextFileToDataSet(CopyOfData("sales.csv"), New Char() {","c})
        Dim out As String = Path.Combine(TempDir(), "out.csv")

        ' True selects the Jet text writer, which also writes schema.ini with a section named
        ' after the output file.
        Assert.Equal(0, createTextFileFromDataset(True, out, "salescsv"))

        Assert.Equal(4, File.ReadAllLines(out).Length)
        Assert.Contains("[out.csv]", File.ReadAllText(Path.Combine(Path.GetDirectoryName(out), "schema.ini")))
        Assert.Equal(0, convertTextFileToDataSet(out, New Char() {","c}))
        AssertSameRows(masterDataset.Tables("salescsv"), masterDataset.Tables("outcsv"))
    End Sub

    <Fact>
    Public Sub JetTextSaveFailsWhenTheRowsCannotBeWritten()
        NewProject()
        convertTextFileToDataSet(CopyOfData("sales.csv"), New Char() {","c})
        masterDataset.Tables("salescsv").Columns.Add("Day", GetType(DateTime))
        ' The added DateTime value makes the Jet write fail, so the save returns -1.
        masterDataset.Tables("salescsv").Rows(0)("Day") = #1/2/2026#

        Assert.Equal(-1, createTextFileFromDataset(True, Path.Combine(TempDir(), "out.csv"), "salescsv"))
    End Sub

    <Fact>
    Public Sub SaveRefusesUnknownDatasetAndExistingFile()
        NewProject()
        Dim out As String = Path.Combine(TempDir(), "x.csv")
        ' An unknown table name fails on both writers.
        Assert.Equal(-1, createTextFileFromDataset(False, out, "nosuch"))
        Assert.Equal(-1, createTextFileFromDataset(True, out, "nosuch"))

        convertTextFileToDataSet(CopyOfData("sales.csv"), New Char() {","c})
        File.WriteAllText(out, "keep")
        ' When the target file already exists, the save returns -1 and the file is left untouched.
        Assert.Equal(-1, createTextFileFromDataset(False, out, "salescsv", ","c, False))
        Assert.Equal("keep", File.ReadAllText(out))
    End Sub

    <Fact>
    Public Sub FileNameAndFolderSplitOnEitherSeparator()
        Assert.Equal("sales.csv", extractFileName("/home/u/data/sales.csv", False))
        ' The folder comes back without its trailing separator, whether it uses "/" or "\".
        Assert.Equal("/home/u/data", extractFilePath("/home/u/data/sales.csv", False))
        Assert.Equal("C:\data", extractFilePath("C:\data\a.xls", False))
    End Sub

    <Fact>
    Public Sub SuggestTableNameNumbersTakenAndEmptyNames()
        NewProject()
        masterDataset.Tables.Add("sales")
        masterDataset.Tables.Add("sales1")
        masterDataset.Tables.Add("data10")

        ' sales and sales1 are taken, so sales2 is suggested. data10 gains a digit to become
        ' data101 rather than being incremented, and an empty name gives "1".
        Assert.Equal("sales2", suggestTableName("sales"))
        Assert.Equal("data101", suggestTableName("data10"))
        Assert.Equal("1", suggestTableName(""))
    End Sub
End Class
