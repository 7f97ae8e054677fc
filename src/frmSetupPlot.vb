' Lets the user pick plottable columns of a dataset in mdleDataAccess.masterDataset, plus a row
' range or a streaming window, and passes them to fShowData.customPlot. setUpControlsOnForm must
' run first, because it sets sourceDataset, which every other handler uses to reach the table, and
' it fills lbColumns and the text boxes. The interfaceLoading flag stops the auto-Y and Y-limit
' handlers from reacting while code changes controls. Streaming hides this form and gives
' frmStreamToolbar references to it and to fShowData, and fProject keeps that toolbar as fStream.
Option Strict Off
Option Explicit On

Public Class frmSetupPlot
    Inherits System.Windows.Forms.Form

    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData
    Public WithEvents fStreamToolbar As frmStreamToolbar
    ''' <summary>
    ''' Starts True so the guarded handlers ignore events raised before setUpControlsOnForm
    ''' finishes. The failure paths in that method close the form with it still True.
    ''' </summary>
    Public interfaceLoading As Boolean = True

    Public sourceDataset As String = ""
    ''' <summary>
    ''' Table column positions of the selected list items, rebuilt by each plot or stream click. A
    ''' list position can differ from a table position because skipped columns are not listed.
    ''' </summary>
    Public colIndexes() As Integer = New Integer() {0}

    'Called when we need to initialize our controls before we show the form
    'Generates a list of legal columns and populates our control with the dataset value sent
    Public Sub setUpControlsOnForm(ByVal datasetName As String, Optional ByVal columnName As String = "", Optional ByVal stream As Boolean = False)

        ' We are initializing the interface (loading), so don't call CheckedChanged events

        interfaceLoading = True

        ' The wait form is hidden again on every exit path below.
        fProject.fWait.Show()

        'Check for the parameter
        If (mdleDataAccess.masterDataset.Tables.IndexOf(datasetName) = -1) Then
            MsgBox("Cannot initialize form. Cannnot find " & datasetName)
            fProject.fWait.Hide()
            Me.Close()
        Else
            Dim currentViewTable As DataTable
            Dim colDefinitionsTable As DataTable
            Dim colIndex As Integer
            Dim foundRows() As DataRow

            sourceDataset = datasetName
            currentViewTable = mdleDataAccess.masterDataset.Tables(sourceDataset)
            colDefinitionsTable = mdleDataAccess.masterDataset.Tables("NSDatasetsColdef")
            lbColumns.Items.Clear()

            For colIndex = 0 To currentViewTable.Columns.Count - 1
                ' Single quotes are doubled so names containing an apostrophe still form a valid
                ' Select expression. A column with no definition row is not listed.
                foundRows = colDefinitionsTable.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(currentViewTable.Columns(colIndex).ColumnName, "'", "''") & "'")
                If foundRows.Length > 0 Then
                    ' Both tests use the lowercased type. "Skip" in any case is dropped. Any type
                    ' containing "symbolic", such as "Symbolic-Text", is also dropped. A type like
                    ' "skipped" is kept, because only an exact "skip" matches.
                    If Not (foundRows(0).Item("colType").ToString.ToLower = "skip") And (InStr(foundRows(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0) Then
                        lbColumns.Items.Add(currentViewTable.Columns(colIndex).ColumnName)
                    End If
                End If
            Next
            ' Exit Sub is needed because Close does not stop this method, and the code below reads
            ' item 0 of the list.
            If lbColumns.Items.Count < 1 Then
                MsgBox("Cannot plot " & datasetName & ". It has no numeric column that is not skipped.")
                fProject.fWait.Hide()
                Me.Close()
                Exit Sub
            End If

            'If requested column name is a blank string, the interface was called from within
            ' not from the columns menu of the data grid, so reselect the first column
            If columnName = "" Then
                columnName = lbColumns.Items.Item(0).ToString
            Else
                'If the passed column name is not in the list of acceptable columns, reselect the first
                'from the list
                If lbColumns.Items.IndexOf(columnName) = -1 Then
                    columnName = lbColumns.Items.Item(0).ToString
                End If
            End If

            ' A requested name that is not in the list was already replaced by the first item
            ' above, so IndexOf here always finds a match.
            lbColumns.SelectedIndex = lbColumns.Items.IndexOf(columnName)

            ' Option Strict Off lets integers be assigned to Text. The default range is rows 1 to
            ' 50, capped at the row count, so a 30-row table gets end row 30 and window 30.
            tbStartRow.Text = 1
            tbEndRow.Text = 50
            If currentViewTable.Rows.Count < 50 Then
                tbEndRow.Text = currentViewTable.Rows.Count
            End If
            tbWindow.Text = tbEndRow.Text
            tbStartFrom.Text = "1"

            lblEndRowCondition.Text = "<= " & currentViewTable.Rows.Count
            lblWindowCondition.Text = "<= " & currentViewTable.Rows.Count

            ' Restores the Y limits and auto state left by the previous plot in fShowData.
            If (fShowData.plotAutoY = False) Then
                cbAuto.CheckState = CheckState.Unchecked
                tbMInY.Text = fShowData.plotMinY
                tbMaxY.Text = fShowData.plotMaxY
                tbMInY.Enabled = True
                tbMaxY.Enabled = True
            Else
                cbAuto.CheckState = CheckState.Checked
                tbMInY.Enabled = False
                tbMaxY.Enabled = False
            End If

            fProject.fWait.Hide()

            Me.Show()

            interfaceLoading = False
        End If
    End Sub

    Private Sub cmdShowPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowPlot.Click

        interfaceLoading = True

        Dim startR As Integer
        Dim endR As Integer
        Dim minY As Double
        Dim maxY As Double

        Dim colIndex As Integer
        ' Relies on the LostFocus handlers having turned both boxes into integer text.
        startR = CInt(tbStartRow.Text)
        endR = CInt(tbEndRow.Text)

        ' -1 for both limits is what customPlot is given for automatic Y. Equal limits such as 5
        ' and 5, reversed limits, or text CDbl cannot read all fall back to it.
        minY = -1
        maxY = -1
        Try
            minY = CDbl(tbMInY.Text)
            maxY = CDbl(tbMaxY.Text)
            'If user entered a valid value for min and max Y make sure that they are different
            'Otherwise, default to auto
            fShowData.plotAutoY = False
            If Not minY < maxY Then
                minY = -1
                maxY = -1
                fShowData.plotAutoY = True
            End If
        Catch ex As Exception
            minY = -1
            maxY = -1
            fShowData.plotAutoY = True
        End Try

        fShowData.plotMinX = startR
        fShowData.plotMaxX = endR
        ' The stored limits are rounded to integers, so 2.5 becomes 2 and 3.5 becomes 4. minY and
        ' maxY keep their fractions for the call below.
        fShowData.plotMinY = CInt(minY)
        fShowData.plotMaxY = CInt(maxY)
        ' The stored auto flag ends up matching the checkbox, whatever the validation above
        ' decided.
        fShowData.plotAutoY = cbAuto.Checked
        ' With auto checked, the typed limits are kept for later but not drawn.
        If cbAuto.Checked Then
            minY = -1
            maxY = -1
        End If

        ' With no selection, ReDim to -1 gives an empty array.
        ReDim colIndexes(lbColumns.SelectedIndices.Count - 1)

        'Store the current column indexes for further checking
        For colIndex = 0 To lbColumns.SelectedIndices.Count - 1
            ' Items are column names, so IndexOf by name maps each one back to its position in the
            ' table.
            colIndexes(colIndex) = mdleDataAccess.masterDataset.Tables(sourceDataset).Columns.IndexOf(lbColumns.SelectedItems.Item(colIndex))
        Next

        ' A nonzero return means failure, and the text to show is in mdleErrorHandling.lastError.
        If fShowData.customPlot(sourceDataset, colIndexes, startR, endR, minY, maxY) <> 0 Then
            MsgBox(mdleErrorHandling.lastError)
        End If

        ' Force a repaint to store the data cursor info
        fShowData.crtMaster.Refresh()
        interfaceLoading = False

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        fProject.Refresh()
        Me.Close()
    End Sub

    Private Sub cmdStartStreaming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartStreaming.Click

        'Start a stream from a specified start row to last row
        'with a given window

        interfaceLoading = True

        Dim startRow As Integer
        Dim endRow As Integer
        Dim colIndex As Integer

        startRow = CInt(tbStartFrom.Text)

        ' The window counts rows inclusively. Starting at row 10 with a window of 20 gives an end
        ' row of 29.
        endRow = startRow + CInt(tbWindow.Text) - 1

        ReDim colIndexes(lbColumns.SelectedIndices.Count - 1)

        'Store the current column indexes for further checking
        For colIndex = 0 To lbColumns.SelectedIndices.Count - 1
            colIndexes(colIndex) = mdleDataAccess.masterDataset.Tables(sourceDataset).Columns.IndexOf(lbColumns.SelectedItems.Item(colIndex))
        Next

        ' -1, -1 asks for automatic Y scaling while streaming.
        If fShowData.customPlot(sourceDataset, colIndexes, startRow, endRow, -1, -1) <> 0 Then
            MsgBox(mdleErrorHandling.lastError)
            interfaceLoading = False
        Else
            'Refresh the plot to make the cursor info in its proper place

            fShowData.crtMaster.Refresh()

            Me.Hide()
            ' A closed toolbar form is disposed, so it is recreated in that case as well as when
            ' none exists yet.
            If fStreamToolbar Is Nothing Then
                fStreamToolbar = New frmStreamToolbar
            Else
                If fStreamToolbar.IsDisposed Then
                    fStreamToolbar = New frmStreamToolbar
                End If
            End If

            fStreamToolbar.fSetupPlot = Me
            fStreamToolbar.fShowData = fShowData

            fProject.fStream = fStreamToolbar

            'Enables the stream if it was stoped before
            fShowData.exitstream = False

            fStreamToolbar.Show()
            fShowData.Refresh()
            fStreamToolbar.Refresh()

            ' Passes the table's row count, the last row the stream should reach.
            fShowData.moveWindow(mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count)
            interfaceLoading = False

        End If

    End Sub

    Private Sub tbStartRow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbStartRow.LostFocus
        Try
            ' Rewriting the text normalizes it, so "7.6" becomes 8. The value is capped at the row
            ' count, and the end row is raised to match if it falls below. Non-numeric text in
            ' either box lands in the Catch and resets the start to 1.
            tbStartRow.Text = CInt(tbStartRow.Text)
            If CInt(tbStartRow.Text) > mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count Then
                tbStartRow.Text = mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count
            End If
            If CInt(tbStartRow.Text) > CInt(tbEndRow.Text) Then
                tbEndRow.Text = tbStartRow.Text
            End If
        Catch ex As Exception
            tbStartRow.Text = 1
        End Try

    End Sub

    Private Sub tbEndRow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbEndRow.LostFocus
        Try
            tbEndRow.Text = CInt(tbEndRow.Text)
            If CInt(tbEndRow.Text) > mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count Then
                tbEndRow.Text = mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count
            End If
        Catch ex As Exception
            ' The fallback is not capped at the row count.
            tbEndRow.Text = CInt(tbStartRow.Text) + 10
        End Try
        ' An end below the start is reset to the full row count. For example, start 40 with 12
        ' typed gives the last row.
        If CInt(tbEndRow.Text) < CInt(tbStartRow.Text) Then
            tbEndRow.Text = mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count
        End If
    End Sub
    Private Sub tbWindow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbWindow.LostFocus
        Try
            tbWindow.Text = CInt(tbWindow.Text)
            ' The window may not go past the table's end. With 100 rows and a start of 30, the
            ' largest window is 70.
            If CInt(tbWindow.Text) > mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count - CInt(tbStartFrom.Text) Then
                tbWindow.Text = mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count - CInt(tbStartFrom.Text)
            End If
        Catch ex As Exception
            ' On bad input the window becomes a tenth of the rows. 105 rows gives 10.5, which CInt
            ' rounds to 10.
            tbWindow.Text = CInt((mdleDataAccess.masterDataset.Tables(sourceDataset).Rows.Count) / 10)
        End Try
    End Sub

    Private Sub cbAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAuto.CheckedChanged

        ' Raising the flag keeps any events triggered by these changes from re-entering.
        If Not interfaceLoading Then

            interfaceLoading = True
            tbMInY.Enabled = Not cbAuto.Checked
            tbMaxY.Enabled = Not cbAuto.Checked
            If Not cbAuto.Checked Then
                ' Unchecking refills the boxes with the limits last stored in fShowData.
                tbMInY.Text = fShowData.plotMinY
                tbMaxY.Text = fShowData.plotMaxY
            End If

            interfaceLoading = False

        End If

    End Sub

    Private Sub tbMInY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMInY.LostFocus

        If Not interfaceLoading Then

            Try
                ' Unreadable text is cleared. An empty box then fails CDbl in cmdShowPlot_Click,
                ' which falls back to automatic Y.
                tbMInY.Text = CDbl(tbMInY.Text)
            Catch ex As Exception
                tbMInY.Text = ""
            End Try

        End If

    End Sub

    Private Sub tbMaxY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMaxY.LostFocus

        If Not interfaceLoading Then

            Try
                tbMaxY.Text = CDbl(tbMaxY.Text)
            Catch ex As Exception
                tbMaxY.Text = ""
            End Try

        End If

    End Sub

    Private Sub frmSetupPlot_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' Redraws both forms after this one moves over the plot.
        fShowData.Refresh()
        Me.Refresh()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Dim sFileName As String
        'Get the Path of this Application
        sFileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(sFileName)

    End Sub
End Class
