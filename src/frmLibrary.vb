' Builds a toolbar of up to seven buttons, cmd0 through cmd6, from the rows of the NSDatasetsInfo
' table in masterDataset. Each button is labelled with a shortened dataset name and shows the full
' name as its tooltip. Clicking a button passes its row index to dataLibraryHandler, which puts
' that row's name into fShowData's dataset combo box and calls showDataset. Buttons are refreshed
' only by setUpControlsOnForm, so it must run again whenever the table's rows change, and
' fShowData must be assigned before any button is clicked.
Imports System.IO

Public Class frmLibrary
    Inherits System.Windows.Forms.Form
    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData

    Public Function setUpControlsOnForm() As Integer
        'set up tool bar based on datasets
        Dim i As Integer
        Dim dtblDatasetsInfo As DataTable = masterDataset.Tables("NSDatasetsInfo")

        ' Hide all seven buttons first so that buttons shown for a longer earlier table disappear
        ' once rows have been removed.
        cmd0.Visible = False
        cmd1.Visible = False
        cmd2.Visible = False
        cmd3.Visible = False
        cmd4.Visible = False
        cmd5.visible = False
        cmd6.visible = False

        ' With no rows, cmd0 still appears as a blank, disabled placeholder, so the toolbar never
        ' looks empty.
        If dtblDatasetsInfo.Rows.Count < 1 Then
            ' nothing in the dataset info table
            'add data empty
            cmd0.Visible = True
            cmd0.Text = ""
            cmd0.Enabled = False
            'for empty tool tip shows empty
            ToolTip1.SetToolTip(cmd0, "Empty")
        End If

        'if in the dataset info table then reading 
        If dtblDatasetsInfo.Rows.Count > 0 Then
            ' Row i maps to button cmdi, and rows past index 6 get no button. cmd0 is re-enabled
            ' here because the empty case disables it, while the Enabled property of cmd1 to cmd6
            ' is never changed in this method.
            cmd0.Text = getShortenedName(dtblDatasetsInfo.Rows(0).Item("DatasetName").ToString)
            cmd0.Visible = True 'set it visible
            cmd0.Enabled = True 'set it enabled 
            ToolTip1.SetToolTip(cmd0, dtblDatasetsInfo.Rows(0).Item("DatasetName").ToString)

            ' Each nested check reveals the next button only if the table has another row. For
            ' example, 3 rows show cmd0, cmd1 and cmd2, and the other buttons stay hidden from the
            ' reset above.
            If dtblDatasetsInfo.Rows.Count > 1 Then
                cmd1.Text = getShortenedName(dtblDatasetsInfo.Rows(1).Item("DatasetName").ToString)
                cmd1.Visible = True
                ToolTip1.SetToolTip(cmd1, dtblDatasetsInfo.Rows(1).Item("DatasetName").ToString)
                If dtblDatasetsInfo.Rows.Count > 2 Then
                    cmd2.Text = getShortenedName(dtblDatasetsInfo.Rows(2).Item("DatasetName").ToString)
                    cmd2.Visible = True
                    ToolTip1.SetToolTip(cmd2, dtblDatasetsInfo.Rows(2).Item("DatasetName").ToString)
                    If dtblDatasetsInfo.Rows.Count > 3 Then
                        cmd3.Text = getShortenedName(dtblDatasetsInfo.Rows(3).Item("DatasetName").ToString)
                        cmd3.Visible = True
                        ToolTip1.SetToolTip(cmd3, dtblDatasetsInfo.Rows(3).Item("DatasetName").ToString)
                        If dtblDatasetsInfo.Rows.Count > 4 Then
                            cmd4.Text = getShortenedName(dtblDatasetsInfo.Rows(4).Item("DatasetName").ToString)
                            cmd4.Visible = True
                            ToolTip1.SetToolTip(cmd4, dtblDatasetsInfo.Rows(4).Item("DatasetName").ToString)
                            If dtblDatasetsInfo.Rows.Count > 5 Then
                                cmd5.Text = getShortenedName(dtblDatasetsInfo.Rows(5).Item("DatasetName").ToString)
                                cmd5.Visible = True
                                ToolTip1.SetToolTip(cmd5, dtblDatasetsInfo.Rows(5).Item("DatasetName").ToString)
                                If dtblDatasetsInfo.Rows.Count > 6 Then
                                    cmd6.Text = getShortenedName(dtblDatasetsInfo.Rows(6).Item("DatasetName").ToString)
                                    cmd6.Visible = True
                                    ToolTip1.SetToolTip(cmd6, dtblDatasetsInfo.Rows(6).Item("DatasetName").ToString)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    Private Function getShortenedName(ByVal name As String) As String
        ' Names under 20 characters are kept as they are. Longer names become their first 19
        ' characters plus "...", so a 25-character name is shown as 22 characters.
        If name.Length < 20 Then
            Return name
        End If

        Return Strings.Left(name, 19) & "..."
    End Function

    Public Sub dataLibraryHandler(ByVal buttonID As Integer)
        Dim dtblDatasetsInfo As DataTable = masterDataset.Tables("NSDatasetsInfo")
        ' When the index has no matching row, the selection is left unchanged. showDataset still
        ' runs, so it shows whatever name is already in the combo box.
        If dtblDatasetsInfo.Rows.Count > buttonID Then fShowData.cmbDatasets.Text = dtblDatasetsInfo.Rows(buttonID).Item("DatasetName").ToString
        fShowData.showDataset()
    End Sub

    ''' <summary>
    ''' Each click handler passes its button's fixed index, which matches the row order used by
    ''' setUpControlsOnForm.
    ''' </summary>
    Private Sub cmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd0.Click
        dataLibraryHandler(0)
    End Sub

    Private Sub cmdChild1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd1.Click
        dataLibraryHandler(1)

    End Sub

    Private Sub cmdChild2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd2.Click
        dataLibraryHandler(2)

    End Sub

    Private Sub cmdChild3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd3.Click
        dataLibraryHandler(3)

    End Sub

    Private Sub cmdChild4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd4.Click
        dataLibraryHandler(4)
    End Sub

    Private Sub cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd5.Click
        dataLibraryHandler(5)
    End Sub

    Private Sub cmd6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd6.Click
        dataLibraryHandler(6)
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The help file is expected in the same folder as the executable, and Process.Start opens
        ' it with the program associated with that file type.
        Dim helpPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "DataManager.chm")
        Process.Start(helpPath)
    End Sub

End Class
