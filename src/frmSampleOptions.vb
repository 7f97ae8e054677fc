''' <summary>
''' Options of addSampleTable: a new dataset of every Nth row of the shown one. fProject and
''' fShowData must be assigned before setUpControlsOnForm runs.
''' </summary>
Public Class frmSampleOptions

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents fProject As frmProject
    Public WithEvents fShowData As frmShowData
    Public sourceDataset As String = ""

    ''' <summary>
    ''' Refuses a name that is not a table in masterDataset. It keeps the source in sourceDataset
    ''' for cmdOK. The proposed label is the source name with "_Sample" appended, passed through
    ''' suggestTableName.
    ''' </summary>
    Public Function setUpControlsOnForm(ByVal datasetName As String) As Integer
        If masterDataset.Tables.IndexOf(datasetName) = -1 Then
            logError("Cannot find dataset " & datasetName)
            Return -1
        End If
        sourceDataset = datasetName
        txtDatasetLabel.Text = suggestTableName(datasetName & "_Sample")
        Me.Show()
        Return 0
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A step of 0 would never end the sampling loop.
        If Not IsNumeric(txtSampleEvery.Text) OrElse CDbl(txtSampleEvery.Text) < 1 OrElse CDbl(txtSampleEvery.Text) <> Int(CDbl(txtSampleEvery.Text)) Then
            ' Reached for text such as "abc", "0" or "2.5". "2.5" fails because Int gives 2, which
            ' differs from 2.5. "3" passes because CDbl and Int both give 3.
            MsgBox("N must be a whole number of at least 1.", MsgBoxStyle.Exclamation, fProject.messageBoxTitle)
            Exit Sub
        End If
        ' The dialog is hidden while addSampleTable runs. Close at the end disposes it on both the
        ' failure path and the success path.
        Me.Hide()
        If addSampleTable(CInt(txtSampleEvery.Text), sourceDataset, txtDatasetLabel.Text, True) <> 0 Then
            MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
        Else
            ' The project is marked unsaved only when the sample table was added.
            fProject.projIsSaved = False
            ' Refills the grid with whatever chosenDatasourceName names after the job, in the
            ' user's current view mode and with the current row cap.
            If fShowData.populateMasterGrid(chosenDatasourceName, Not fShowData.showTags, fShowData._rowsToFill) <> 0 Then
                MsgBox(lastError, MsgBoxStyle.Critical, fProject.messageBoxTitle)
            End If
            fProject.showHideDatasetMenuItems(True)
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
