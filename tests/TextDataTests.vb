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
End Class
