' Lets the user pick a non-skipped, non-symbolic column of one table in masterDataset and apply a
' transform chosen by name, either as a new column or on the existing one. setUpControlsOnForm
' must run first, because it sets datasetName and fills the column list that every later step
' reads. addComputedColumn maps the transform text to NS_TRANSFORMS and hands the work to the
' data-access module. It then rebuilds and selects the column in fShowData's grid and marks
' fProject unsaved, so both form references must be assigned before a button is clicked.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Public Class frmComputedColumns
  Inherits System.Windows.Forms.Form

  Public datasetName As String = ""
  ''' <summary>
  ''' Raised while the form fills its controls and while addComputedColumn changes the grid
  ''' selection in code.
  ''' </summary>
  Public interfaceLoading As Boolean = True
  Public WithEvents fShowData As frmShowData
  Public WithEvents fProject As frmProject


  ''' <summary>
  ''' Returns -1 when no column qualifies. On success, and also when the table is missing, the
  ''' function ends without a Return and so yields 0.
  ''' </summary>
  Public Function setUpControlsOnForm(ByVal sourceDataset As String, ByVal columnName As String) As Integer

    interfaceLoading = True
    datasetName = sourceDataset

    If masterDataset.Tables.IndexOf(datasetName) = -1 Then
      MsgBox("Cannot initialize form. Cannot find " & datasetName)
      Me.Close()
      Exit Function
    End If

    populateComboBoxWithColumnNames()
    If cmbColumns.Items.Count < 1 Then
      logError("Transforms need at least one numeric column that is not skipped.")
      Me.Close()
      Return -1
    End If

    ' An empty or unlisted column name falls back to the first listed column.
    If columnName = "" Then
      columnName = cmbColumns.Items.Item(0).ToString
    Else
      If Me.cmbColumns.Items.IndexOf(columnName) = -1 Then
        columnName = cmbColumns.Items.Item(0).ToString
      End If
    End If
    cmbColumns.Text = columnName

    interfaceLoading = False
    Me.Show()
    Me.BringToFront()
  End Function

  Public Sub populateComboBoxWithColumnNames()
    Dim selectedDef() As DataRow
    Dim dt As DataTable = masterDataset.Tables(datasetName)
    Dim dtColDef As DataTable = masterDataset.Tables("NSDatasetsColdef")
    Dim i As Integer

    cmbColumns.Items.Clear()

    For i = 0 To dt.Columns.Count - 1
      ' Single quotes are doubled so that a name such as a'b becomes a''b and stays a valid string
      ' literal in the Select filter.
      selectedDef = dtColDef.Select("DatasetName='" & Replace(datasetName, "'", "''") & "' AND colName='" & Replace(dt.Columns(i).ColumnName, "'", "''") & "'")
      ' A column with no definition row in NSDatasetsColdef is never offered.
      If selectedDef.Length > 0 Then
        ' Skip skipped columns and symbolic columns
        If selectedDef(0).Item("colType").ToString.ToLower <> "skip" And _
          InStr(selectedDef(0).Item("colType").ToString.ToLower, "symbolic", CompareMethod.Text) = 0 Then
          cmbColumns.Items.Add(dt.Columns(i).ColumnName)
        End If
      End If
    Next
  End Sub

  Public Sub addComputedColumn(ByVal addAsNew As Boolean)
    Dim columnRange As CellRange

    If masterDataset.Tables(datasetName).Columns.IndexOf(cmbColumns.Text) = -1 Then
      MsgBox("Cannot find column in column collection of the dataset.", MsgBoxStyle.Critical, fProject.messageBoxTitle)
      Exit Sub
    End If

    Dim transform As NS_TRANSFORMS

    ' The comparison is lowercase, so the combo text may use any letter case. Text that matches no
    ' case aborts before any data changes.
    Select Case cmbTransforms.Text.ToLower
      Case "negate" : transform = NS_TRANSFORMS.Negate
      Case "absolute" : transform = NS_TRANSFORMS.Absolute
      Case "exponential" : transform = NS_TRANSFORMS.Exponential
      Case "loge" : transform = NS_TRANSFORMS.LogE
      Case "log10" : transform = NS_TRANSFORMS.Log10
      Case "sin" : transform = NS_TRANSFORMS.Sin
      Case "cos" : transform = NS_TRANSFORMS.Cos
      Case "tan" : transform = NS_TRANSFORMS.Tan
      Case "sigmoid" : transform = NS_TRANSFORMS.Sigmoid
      Case "tanh" : transform = NS_TRANSFORMS.Tanh
      Case "linearsigmoid" : transform = NS_TRANSFORMS.LinearSigmoid
      Case "lineartanh" : transform = NS_TRANSFORMS.LinearTanh
      Case Else
        MsgBox("Unknown transformation", MsgBoxStyle.Critical, fProject.messageBoxTitle)
        Exit Sub
    End Select

    ' A True result means failure, and lastError is shown. The grid refresh below still runs
    ' either way.
    If mdleDataAccess.addComputedColumn(transform, masterDataset.Tables(datasetName).Columns.IndexOf(cmbColumns.Text), _
      addAsNew, datasetName) Then
      MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
    End If

    fShowData.populateMasterGrid(datasetName, Not fShowData.showTags, fShowData._rowsToFill)

    interfaceLoading = True

    ' The grid column is the table column index plus one, and rows start at 1. For table column 2,
    ' grid column 3 is selected from row 1 to Rows.Count - 1.
    columnRange.c1 = masterDataset.Tables(datasetName).Columns.IndexOf(cmbColumns.Text) + 1
    columnRange.c2 = masterDataset.Tables(datasetName).Columns.IndexOf(cmbColumns.Text) + 1
    columnRange.r1 = 1
    columnRange.r2 = fShowData.grdfMasterGrid.Rows.Count - 1
    fShowData.grdfMasterGrid.Select(columnRange, True)

    interfaceLoading = False

    ' Refilled because adding as new can create a column that now belongs in the list.
    populateComboBoxWithColumnNames()

    fProject.Refresh()
    fProject.projIsSaved = False

  End Sub

  Private Sub cmdAddAsNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddAsNew.Click
    addComputedColumn(True)
  End Sub

  Private Sub cmdApplyOnExisting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyOnExisting.Click
    addComputedColumn(False)
  End Sub

  Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
    fProject.showHideDatasetMenuItems(True)
    Me.Close()
  End Sub

  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Dim helpFile As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName _
      (System.Windows.Forms.Application.ExecutablePath), "DataManager.chm")
    ' Starts the help file next to the executable with the program the system associates with it.
    System.Diagnostics.Process.Start(helpFile)
  End Sub
End Class
