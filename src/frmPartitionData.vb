' A form that splits rows off a table in masterDataset into a new child table, either as a
' contiguous block of 1-based row numbers or as a random number of rows. Callers must set fProject
' and fShowData, then call initializeAndSetupForm, which records parentDatasetName, prepares the
' controls and shows the form. The shared interfaceloading flag is a re-entrancy guard: every
' handler exits while it is set, and each handler sets it around its own edits so that changing a
' textbox or checkbox in code does not fire another handler. The LostFocus handlers clamp and sync
' the inputs, cmdPartition_Click checks them again and calls createDataset, and afterwards the
' grid in fShowData is refilled and the project is marked unsaved.
Option Strict On
Option Explicit On

Imports ObbeMex.mdleDataAccess
Imports System.Data
Imports System.IO

Partial Public Class frmPartitionData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both forms are used without a null check in cmdPartition_Click, so the caller must assign
    ''' them before the user can click Partition.
    ''' </summary>
    Public fProject As frmProject
    Public fShowData As frmShowData
    ''' <summary>
    ''' Stays empty until initializeAndSetupForm runs, and every handler looks up its table in
    ''' masterDataset.Tables by this name.
    ''' </summary>
    Public parentDatasetName As String = ""

    ''' <summary>
    ''' Starts True so that events raised while the designer and setupControlsonForm fill the
    ''' controls are ignored, including a Partition click.
    ''' </summary>
    Public interfaceloading As Boolean = True

    ''' <summary>
    ''' Returns -1 without showing the form when the table is missing; otherwise it reaches End
    ''' Function with no Return, so it yields the Integer default of 0.
    ''' </summary>
    Public Function initializeAndSetupForm(ByVal parentDataset As String, Optional ByVal partitionType As NS_PARTITIONDB_TYPES = NS_PARTITIONDB_TYPES.ContiguousBlock) As Integer
        If masterDataset.Tables.IndexOf(parentDataset) = -1 Then
            logError("Cannot find " & parentDataset)
            Return -1
        End If
        Dim childLabel As String = suggestTableName(parentDataset & "_child1")
        tbChildDatasetLabel.Text = childLabel
        parentDatasetName = parentDataset
        Me.setupControlsonForm(parentDataset, partitionType)
        lblParentDatasetName.Text = "Parent Dataset Label: " & parentDataset
        lblNumberOfRowsParent.Text = "Number of Rows in parent dataset: " & CStr(masterDataset.Tables(parentDataset).Rows.Count)
        Me.Show()
        Me.BringToFront()
        ' Cleared only after every control is filled, so the handlers start reacting only to user
        ' edits.
        Me.interfaceloading = False
    End Function

    Private Sub setupControlsonForm(ByVal parentDataset As String, ByVal partitionType As NS_PARTITIONDB_TYPES)
        Dim pTable As DataTable = masterDataset.Tables(parentDataset)

        ' These labels are range hints; for a 10-row parent they read "> 0" and "< 10".
        lblStartCondition.Text = "> 0"
        lblEndCondition.Text = "< " & CStr(pTable.Rows.Count)

        ' Both random types check ckbPercent, which enables both the percent box and the row-count
        ' box; an unknown type leaves the controls as they were.
        Select Case partitionType
            Case NS_PARTITIONDB_TYPES.ContiguousBlock
                ckbCTG.Checked = True
                ckbPercent.Checked = False
                Me.tbPercent.Enabled = False
                Me.tbNumberOfRows.Enabled = False
                Me.tbStartRow.Enabled = True
                Me.tbEndRow.Enabled = True
            Case NS_PARTITIONDB_TYPES.RandomSelection_ByNumberOfRows, NS_PARTITIONDB_TYPES.RandomSelection_ByPercentage
                ckbCTG.Checked = False
                ckbPercent.Checked = True
                Me.tbPercent.Enabled = True
                Me.tbNumberOfRows.Enabled = True
                Me.tbStartRow.Enabled = False
                Me.tbEndRow.Enabled = False
            Case Else
                MsgBox("Incorrect partition type")
        End Select


    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdPartition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPartition.Click
        If Me.interfaceloading Then Exit Sub

        Dim partitionType As NS_PARTITIONDB_TYPES = NS_PARTITIONDB_TYPES.ContiguousBlock
        Dim params() As Object

        Dim pTable As DataTable = masterDataset.Tables(Me.parentDatasetName)
        ' Select Case True runs the first branch whose checkbox is checked.
        Select Case True
            Case Me.ckbCTG.Checked
                If IsNumeric(Me.tbEndRow.Text) = True Then
                    If CInt(Me.tbEndRow.Text) > pTable.Rows.Count Then
                        MsgBox("End Row cannot be greater than the total number of rows in the parent dataset")
                        Exit Sub
                    End If
                Else
                    MsgBox("End Row must be a numeric value.")
                    Exit Sub
                End If
                If IsNumeric(Me.tbStartRow.Text) = True Then
                    If CInt(Me.tbStartRow.Text) > CInt(Me.tbEndRow.Text) Then
                        MsgBox("End Row has to be greater than or equal to start row")
                        Exit Sub
                    End If
                Else
                    MsgBox("Start Row must be a numeric value.")
                    Exit Sub
                End If
                ' As in tbEndRow_LostFocus, the block may not take every parent row.
                If (CInt(Me.tbEndRow.Text) - CInt(Me.tbStartRow.Text) + 1) > (pTable.Rows.Count - 1) Then
                    MsgBox("Cannot move all the rows from the parent dataset to the child dataset. Parent will become empty.")
                    Exit Sub
                End If
                ' The user types 1-based row numbers, but the values passed to createDataset are
                ' 0-based: with 10 parent rows, start 3 and end 9 become (2, 8), seven rows, which
                ' leaves three in the parent.
                ReDim params(1)
                params(0) = CInt(Me.tbStartRow.Text) - 1
                params(1) = CInt(Me.tbEndRow.Text) - 1
                partitionType = NS_PARTITIONDB_TYPES.ContiguousBlock

            Case Me.ckbPercent.Checked
                If IsNumeric(Me.tbNumberOfRows.Text) = True Then
                    ' At least one row must stay in the parent, so with 10 rows the most allowed
                    ' is 9. Only the row count is passed, as RandomSelection_ByNumberOfRows; the
                    ' percent box matters only because tbPercent_LostFocus rewrites this count.
                    If CInt(Me.tbNumberOfRows.Text) > (pTable.Rows.Count - 1) Then
                        MsgBox("Total number of rows cannot be greater than or equal to total number of rows in the parent dataset")
                        Exit Sub
                    End If
                    ReDim params(0)
                    params(0) = CInt(Me.tbNumberOfRows.Text)
                    partitionType = NS_PARTITIONDB_TYPES.RandomSelection_ByNumberOfRows
                Else
                    MsgBox("Number of Rows must be a numeric value.")
                    Exit Sub
                End If

        End Select

        'everything is in order... let us start the partitioning
        Me.Hide()
        ' The partition runs synchronously inside this handler, so the form is hidden and the
        ' other forms are repainted before createDataset starts, and the wait form becomes visible
        ' during the work.
        fProject.Refresh()
        fShowData.Refresh()
        fProject.fWait.Show()
        fProject.fWait.Refresh()

        Dim errorcode As Integer = createDataset(tbChildDatasetLabel.Text, Me.parentDatasetName, partitionType, params, "", False)
        If errorcode <> 0 Then
            MsgBox(lastError)
        Else
            ' Only a successful partition switches chosenDatasourceName to the child; after a
            ' failure the grid below is refilled with the table that was already chosen.
            chosenDatasourceName = tbChildDatasetLabel.Text
        End If
        ' The project is marked unsaved and an asterisk is added to the title whatever the error
        ' code.
        fProject.projIsSaved = False
        fProject.Text = fProject.messageBoxTitle & " - [" & fProject.projName & "*]"

        errorcode = fShowData.populateMasterGrid(chosenDatasourceName, Not fShowData.showTags, fShowData._rowsToFill)
        If errorcode <> 0 Then
            MsgBox(lastError)
        End If
        fProject.fWait.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the start row within 1 to row count. A value above the count moves both start and end
    ''' to the last row: with 10 rows, typing 15 gives start 10 and end 10. Text that is not a
    ''' number becomes "1".
    ''' </summary>
    Private Sub tbStartRow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbStartRow.LostFocus
        If Me.interfaceloading = True Then Exit Sub
        Me.interfaceloading = True
        Dim startrow As Integer
        Try
            startrow = CInt(Me.tbStartRow.Text)
            If startrow < 1 Then
                Me.tbStartRow.Text = "1"
            End If
            If startrow > masterDataset.Tables(Me.parentDatasetName).Rows.Count Then
                Me.tbStartRow.Text = masterDataset.Tables(Me.parentDatasetName).Rows.Count.ToString
                Me.tbEndRow.Text = masterDataset.Tables(Me.parentDatasetName).Rows.Count.ToString
            End If
        Catch ex As Exception
            Me.tbStartRow.Text = "1"
        End Try
        Me.interfaceloading = False
    End Sub

    Private Sub tbEndRow_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbEndRow.LostFocus
        If Me.interfaceloading = True Then Exit Sub
        Me.interfaceloading = True
        Dim endrow As Integer
        Try
            ' The first two checks compare the typed value, not text already corrected above: with
            ' start 4 and end 2, end becomes 4.
            endrow = CInt(Me.tbEndRow.Text)
            If endrow < CInt(Me.tbStartRow.Text) Then
                Me.tbEndRow.Text = CStr(CInt(Me.tbStartRow.Text))
            End If
            If endrow > masterDataset.Tables(Me.parentDatasetName).Rows.Count Then
                Me.tbEndRow.Text = masterDataset.Tables(Me.parentDatasetName).Rows.Count.ToString
            End If
            ' Then the block may not take the whole parent: with 10 rows, start 1 and end 10 is 10
            ' rows, which is more than 9, so end becomes 9.
            If (CInt(Me.tbEndRow.Text) - CInt(Me.tbStartRow.Text) + 1) > (masterDataset.Tables(Me.parentDatasetName).Rows.Count - 1) Then
                Me.tbEndRow.Text = (masterDataset.Tables(Me.parentDatasetName).Rows.Count - 1).ToString
                MsgBox("Cannot move all the rows from the parent dataset to the child dataset. Parent will become empty.")
            End If
        Catch ex As Exception
            ' Any conversion failure, in either box, copies the start text into end.
            Me.tbEndRow.Text = Me.tbStartRow.Text
        End Try
        Me.interfaceloading = False
    End Sub

    ''' <summary>
    ''' Maps the checkbox state back to a partition type and reruns setupControlsonForm with the
    ''' flag set, so the checkbox writes inside it do not fire the CheckedChanged handlers again.
    ''' </summary>
    Private Sub setupControlsAfterToggle()
        Dim partitionType As NS_PARTITIONDB_TYPES
        If Me.ckbCTG.Checked = True Then
            partitionType = NS_PARTITIONDB_TYPES.ContiguousBlock
        ElseIf Me.ckbPercent.Checked = True Then
            partitionType = NS_PARTITIONDB_TYPES.RandomSelection_ByNumberOfRows
        Else
            MsgBox("Error:Please close the panel and open again.")
        End If

        Me.interfaceloading = True
        Me.setupControlsonForm(Me.parentDatasetName, partitionType)
        Me.interfaceloading = False

    End Sub

    ''' <summary>
    ''' The two checkboxes act as an exclusive pair: checking or unchecking one sets the other to
    ''' the opposite state, and the flag stops the other handler from reversing the change.
    ''' </summary>
    Private Sub ckbCTG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbCTG.CheckedChanged
        If Me.interfaceloading Then Exit Sub
        Me.interfaceloading = True
        Me.ckbPercent.Checked = Not Me.ckbCTG.Checked
        Me.setupControlsAfterToggle()
        Me.interfaceloading = False
    End Sub

    Private Sub ckbPercent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbPercent.CheckedChanged
        If Me.interfaceloading Then Exit Sub
        Me.interfaceloading = True
        Me.ckbCTG.Checked = Not Me.ckbPercent.Checked
        Me.setupControlsAfterToggle()
        Me.interfaceloading = False
    End Sub

    ''' <summary>
    ''' Clamps the count to between 1 and row count minus 1, and text that is not a number becomes
    ''' 20% of the rows. The percent box is then recomputed from the count: with 50 rows, typing 60
    ''' gives 49 and 98, and typing "abc" gives 10 and 20.
    ''' </summary>
    Private Sub tbNumberOfRows_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNumberOfRows.LostFocus
        If Me.interfaceloading = True Then Exit Sub
        Me.interfaceloading = True
        Dim numberOfRows As Integer

        Try
            numberOfRows = CInt(Me.tbNumberOfRows.Text)
            If numberOfRows > (masterDataset.Tables(Me.parentDatasetName).Rows.Count - 1) Then
                Me.tbNumberOfRows.Text = (masterDataset.Tables(Me.parentDatasetName).Rows.Count - 1).ToString
            End If
            If numberOfRows < 1 Then
                Me.tbNumberOfRows.Text = "1"
            End If
        Catch ex As Exception
            Me.tbNumberOfRows.Text = (0.2 * masterDataset.Tables(Me.parentDatasetName).Rows.Count).ToString
        End Try
        Me.tbPercent.Text = (100 * (CDbl(Me.tbNumberOfRows.Text) / masterDataset.Tables(Me.parentDatasetName).Rows.Count)).ToString
        Me.interfaceloading = False
    End Sub


    ''' <summary>
    ''' A percent outside 0 to 100 becomes 20. A percent that selects less than one row becomes the
    ''' percent of exactly one row: with 10 rows, 5% gives 0.5 row, so it becomes 10%. The count is
    ''' then recomputed with CInt, which rounds halves to even, so 35% of 10 rows gives 4.
    ''' </summary>
    Private Sub tbPercent_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPercent.LostFocus
        If Me.interfaceloading = True Then Exit Sub
        Me.interfaceloading = True

        Dim percent As Double
        Try
            percent = CDbl(Me.tbPercent.Text)
            If percent > 100 Or percent < 0 Then
                Me.tbPercent.Text = "20"
            End If
            ' This test uses the typed percent even when it was just reset to 20.
            If percent * 0.01 * masterDataset.Tables(Me.parentDatasetName).Rows.Count < 1 Then
                Me.tbPercent.Text = (100 * (1 / masterDataset.Tables(Me.parentDatasetName).Rows.Count)).ToString
            End If

        Catch ex As Exception
            Me.tbPercent.Text = "20"
        End Try
        Me.tbNumberOfRows.Text = CInt(CDbl(Me.tbPercent.Text) * 0.01 * masterDataset.Tables(Me.parentDatasetName).Rows.Count).ToString
        Me.interfaceloading = False
    End Sub


    ''' <summary>
    ''' Runs on every keystroke, but only the exact text "100" is rejected. Setting the flag first
    ''' stops the reset to "20" from entering this handler again.
    ''' </summary>
    Private Sub tbPercent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPercent.TextChanged
        If Me.interfaceloading = True Then Exit Sub
        Me.interfaceloading = True
        If Me.tbPercent.Text = "100" Then
            MsgBox("Cannot move 100% of rows from one dataset to another")
            Me.tbPercent.Text = "20"
        End If

        Me.interfaceloading = False
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The help file is expected in the same folder as the executable, and its path is passed
        ' straight to Process.Start.
        Dim helpfile As String = Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "DataManager.chm")
        System.Diagnostics.Process.Start(helpfile)
    End Sub


End Class
