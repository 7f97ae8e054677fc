''' <summary>
''' Dialog that adds a moving-average column, with a user-chosen window, for one column of a table
''' in masterDataset. The caller must first call setUpControlsOnForm, which checks the table and
''' column, stores them in sourceDataset and colIndex, then shows the form. OK passes those fields
''' and the window to addMovingAverageColumn, reloads the fShowData grid, selects the new last
''' column and marks fProject unsaved. The interfaceLoading flag stops the window text box's
''' validation from running during setup or while it is rewriting its own text.
''' </summary>
Public Class frmMovingAverage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public WithEvents fShowData As frmShowData
    Public WithEvents fProject As frmProject
    Public interfaceLoading As Boolean = True
    Public colIndex As Integer = -1
    Public sourceDataset As String = ""

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Hide()

        ' create a new column with the chosen moving average
        If (addMovingAverageColumn(colIndex, CInt(tbWindow.Text), Me.sourceDataset) <> 0) Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        End If

        ' re-populate the grid with the new column
        If fShowData.populateMasterGrid(chosenDatasourceName, Not (fShowData.showTags), fShowData._rowsToFill) <> 0 Then
            MsgBox("Could not populate the grid with the new column", MsgBoxStyle.Critical, fProject.messageBoxTitle)
        Else
            ' if successful, select new column
            interfaceLoading = True
            ' The new column is taken to be the last one, so rows 1 through the last row of that
            ' column are selected.
            With fShowData.grdfMasterGrid
                Dim newColumnRange As C1.Win.C1FlexGrid.CellRange
                newColumnRange.c1 = .Cols.Count - 1
                newColumnRange.c2 = .Cols.Count - 1
                newColumnRange.r1 = 1
                newColumnRange.r2 = .Rows.Count - 1
                .Select(newColumnRange, True)
            End With
            interfaceLoading = False
            fProject.Refresh()
            fProject.projIsSaved = False
            ' The trailing asterisk in the title marks the project as unsaved.
            fProject.Text = fProject.messageBoxTitle & " - [" & fProject.projName & "*]"
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Public Function setUpControlsOnForm(ByVal datasetName As String, ByVal colIndexToProcess As Integer) As Integer
        interfaceLoading = True

        ' check that dataset exists
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find " & datasetName)
            Me.Close()
            Return -1
        End If

        ' check that the column index is within boundaries
        If colIndexToProcess < 0 Or colIndexToProcess > masterDataset.Tables(datasetName).Columns.Count - 1 Then
            logError("Column index is outside the column collection of the dataset")
            Me.Close()
            Return -1
        End If

        sourceDataset = datasetName
        colIndex = colIndexToProcess

        ' On success no explicit Return runs, so the function returns 0, the Integer default.
        interfaceLoading = False
        Me.BringToFront()
        Me.Show()
    End Function

    Private Sub tbWindow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbWindow.LostFocus
        If Not interfaceLoading Then
            interfaceLoading = True

            ' validate entry
            Try
                ' The CInt round trip normalises the text, so "2.6" becomes "3". Text that cannot
                ' convert throws and falls back to "3".
                tbWindow.Text = CStr(CInt(tbWindow.Text))
                ' The window must be between 1 and Rows.Count - 1, so with 10 rows 9 is the
                ' largest allowed. Out-of-range values reset to "1".
                If CInt(tbWindow.Text) < 1 Or CInt(tbWindow.Text) > masterDataset.Tables(sourceDataset).Rows.Count - 1 Then
                    tbWindow.Text = "1"
                End If
            Catch ex As Exception
                tbWindow.Text = "3"
            End Try

            interfaceLoading = False
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim myPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(myPath)
    End Sub
End Class
