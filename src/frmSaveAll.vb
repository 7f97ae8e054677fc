' Shows a summary of what is saved before a save-all, and runs the save if the user confirms. On
' load it builds lblSaveText from fProject's save flag, then adds one line per row of
' masterDataset's NSDatasetsInfo table. OK hands off to fProject.saveAll, and Cancel closes
' without saving. fProject must be assigned before the form loads, because Load reads it.
Option Strict Off
Option Explicit On 

Partial Public Class frmSaveAll

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public fProject As frmProject
    Public fShowData As frmShowData

    Private Sub frmSaveAll_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nsDatasetTable As DataTable
        Dim saveText As String
        Dim i As Integer
        Dim datasetSaved As Boolean = False

        saveText = ""
        ' A nonzero result means the definition tables failed the check, so Load stops and the
        ' label gets no summary.
        If checkForProjectDefTables() <> 0 Then
            MsgBox("Project definition files might be corrupt. Cannot save project")
            Exit Sub
        End If

        nsDatasetTable = masterDataset.Tables("NSDatasetsInfo")


        ' Now add the project. It should not be
        ' necessary for the save flag to be in
        ' the project definition file.

        If fProject.projIsSaved Then
            lblSaveText.Text &= vbLf & fProject.projName & "  Saved" & vbLf

        Else
            lblSaveText.Text &= vbLf & fProject.projName & "  Not Saved" & vbLf

        End If

        lblSaveText.Text &= vbLf & "Datasets :"

        ' Add the datasets.

        For i = 0 To nsDatasetTable.Rows.Count - 1
            ' A "saved" value that is not a Boolean, such as DBNull, is reported as not saved
            ' rather than failing the cast.
            If nsDatasetTable.Rows(i).Item("saved").GetType Is Type.GetType("System.Boolean") Then
                datasetSaved = CType(nsDatasetTable.Rows(i).Item("saved"), Boolean)

            Else
                datasetSaved = False

            End If

            If Not datasetSaved Then
                lblSaveText.Text = lblSaveText.Text & vbLf & nsDatasetTable.Rows(i).Item("DatasetName").ToString & "  Not Saved"

            Else
                lblSaveText.Text = lblSaveText.Text & vbLf & nsDatasetTable.Rows(i).Item("DatasetName").ToString & "  Saved"

            End If

        Next

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The dialog is hidden before the save starts, and a nonzero result from saveAll shows the
        ' shared lastError text.
        Me.Hide()
        If fProject.saveAll() <> 0 Then MsgBox(lastError)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
