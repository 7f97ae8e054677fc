''' <summary>
''' Dialog of frmProject.renameDataset. fProject and fShowData must be assigned before
''' setUpControlsOnForm runs.
''' </summary>
Public Class frmRenameDataset

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData
    Public originalName As String = ""

    ''' <summary>
    ''' Refuses a name that is not a table in masterDataset. It keeps the name in originalName
    ''' because txtNewName is editable and holds the proposed name by the time cmdOK runs. The
    ''' dialog is shown without being modal.
    ''' </summary>
    Public Function setUpControlsOnForm(ByVal datasetName As String) As Integer
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset " & datasetName)
            Return -1
        End If
        originalName = datasetName
        Label1.Text = "New name of " & datasetName & ":"
        txtNewName.Text = datasetName
        Me.Show()
        Return 0
    End Function

    ''' <summary>
    ''' A refused name keeps the dialog open with the reason.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The rename has to succeed before the grid is refilled, because the refill looks the
        ' dataset up under the new name.
        If fProject.renameDataset(originalName, txtNewName.Text) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
            Exit Sub
        End If
        ' Passing Not showTags keeps the grid in the view the user had, bound or tag view.
        ' _rowsToFill keeps the same row cap.
        If fShowData.populateMasterGrid(txtNewName.Text, Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        End If
        fProject.showHideDatasetMenuItems(True)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
