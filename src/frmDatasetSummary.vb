Public Class frmDatasetSummary
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    Public WithEvents fProject As frmProject

    Public interfaceLoading As Boolean = True

    ''' <summary>
    ''' Returns -1 on failure and 0 on success, because the result is never set on the success path.
    ''' Callers test for a non-zero result.
    ''' </summary>
    Public Function setUpControlsOnForm(ByVal datasetName As String, Optional ByVal display As Boolean = True) As Integer

        Dim i As Integer
        Dim datasetsInfoTable As DataTable
        ' Set before cmbDatasets.Text is changed, so the TextChanged handler does not reload the
        ' grid while the form is being filled.
        interfaceLoading = True

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset")
            setUpControlsOnForm = -1
            Exit Function
        Else
            'Next, let's make sure the datasets combo box is selected to be the name of the dataset clicked on, in the form that is requesting the summary for this dataset.
            cmbDatasets.Text = datasetName

            'Next, let's populate the Dropdowns with Dataset Names by grabbing them from the masterDataset.
            datasetsInfoTable = masterDataset.Tables("NSDatasetsInfo")

            For i = 0 To datasetsInfoTable.Rows.Count - 1
                Me.cmbDatasets.Items.Add(datasetsInfoTable.Rows(i)("DatasetName"))
            Next

            'Finally, let's set up the properties of the dataset
            cmbDatasets.Text = datasetName

            ' Row 0 is the fixed header. Rows 1 to 11 hold the eleven fields written by
            ' getDatasetInfo.
            grdfTimmy.Rows.Count = 12

            ' With display False the grid is left unfilled, but the form is still shown.
            If display = True Then
                If Me.getDatasetInfo(datasetName) <> 0 Then
                    setUpControlsOnForm = -1
                    Exit Function
                End If
            End If


            Me.Show()
            Me.BringToFront()

            ' Cleared only on this path. After either -1 exit, later drop-down changes are
            ' ignored.
            interfaceLoading = False
        End If

    End Function

    Public Function getDatasetInfo(ByVal datasetName As String, Optional ByVal display As Boolean = True) As Integer

        Dim row As DataRow()
        Dim datasetsInfoTable As DataTable

        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset")
            getDatasetInfo = -1
            Exit Function
        Else
            cmbDatasets.Text = datasetName

            grdfTimmy.Rows.Count = 12

            datasetsInfoTable = masterDataset.Tables("NSDatasetsInfo")

            If display = True Then

                grdfTimmy.SetData(1, 1, "Dataset Label")
                grdfTimmy.SetData(2, 1, "Number of Columns")
                grdfTimmy.SetData(3, 1, "Number of Rows")
                grdfTimmy.SetData(4, 1, "Source Location")
                grdfTimmy.SetData(5, 1, "Child Of")
                grdfTimmy.SetData(6, 1, "Delimiter 1")
                grdfTimmy.SetData(7, 1, "Delimiter 2")
                grdfTimmy.SetData(8, 1, "Delimiter 3")
                grdfTimmy.SetData(9, 1, "Delimiter 4")
                grdfTimmy.SetData(10, 1, "Delimiter 5")
                grdfTimmy.SetData(11, 1, "Saved")

                ' Doubling single quotes keeps the name a valid Select literal, so O'Brien becomes
                ' 'O''Brien'.
                row = datasetsInfoTable.Select("DatasetName='" & datasetName.Replace("'", "''") & "'")


                ' The table exists in masterDataset but has no row in NSDatasetsInfo.
                If row.Length < 1 Then
                    logError("Cannot find dataset definition in project definition file")
                    getDatasetInfo = -1
                    Exit Function
                End If

                ' Column 1 holds the labels and column 2 the values. Column 0 is the fixed column.
                grdfTimmy.SetData(1, 2, row(0)("DatasetName"))
                grdfTimmy.SetData(2, 2, row(0)("numColumns"))
                grdfTimmy.SetData(3, 2, row(0)("numRows"))
                grdfTimmy.SetData(4, 2, row(0)("DBLocation"))
                grdfTimmy.SetData(5, 2, row(0)("ChildOf"))
                grdfTimmy.SetData(6, 2, row(0)("delimiter1"))
                grdfTimmy.SetData(7, 2, row(0)("delimiter2"))
                grdfTimmy.SetData(8, 2, row(0)("delimiter3"))
                grdfTimmy.SetData(9, 2, row(0)("delimiter4"))
                grdfTimmy.SetData(10, 2, row(0)("delimiter5"))
                grdfTimmy.SetData(11, 2, row(0)("saved"))


            End If
        End If

    End Function


    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        ' fProject must be assigned before Close is clicked.
        Me.fProject.Refresh()
        Me.Close()

    End Sub

    Private Sub cmbDatasets_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDatasets.TextChanged

        'Here, if the user selects a new Dropdown, then we're going to set the properties of the DS associated.

        If interfaceLoading = True Then
            Exit Sub
        End If

        ' Typed text that names no dataset reaches here and shows the logged error.
        If Me.getDatasetInfo(cmbDatasets.Text) <> 0 Then
            MsgBox(lastError)
        End If

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Dim sFilePath As String

        ' Set the filepath to where the help(.chm) file is. 
        ' Keep it simple: put it in your program's(DataManager.exe) folder
        sFilePath = System.IO.Path.Combine( _
           System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), _
           "DataManager.chm")

        ' Now, open(show) the help file with the default program associated with 
        ' kind of file.
        System.Diagnostics.Process.Start(sFilePath)

    End Sub
End Class
