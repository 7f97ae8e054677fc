' Shows the progress of a long job in a progress bar and label that other code drives through
' three handlers: StartProcessingEventHandler shows the form at 2% with "Analyzing request...",
' StatusEventHandler updates the bar and label, and FinishedEventHandler sets the bar to 100,
' keeps or replaces the last message and hides the form. Each handler does nothing unless both
' handleEvents and handleProgressFormEvents are true. Cancel only sets abortProcessing, and
' closing the form hides it unless fProject.closeEverything is set.
Option Strict On
Option Explicit On 
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class frmShowProgress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public WithEvents fShowData As frmShowData
    Public WithEvents fProject As frmProject

    Public Sub StatusEventHandler(ByVal percentOfJobDone As Double, _
                                ByVal message As String)
        If Not (handleEvents And handleProgressFormEvents) Then
            Return
        End If

        'Display status using form.
        If (percentOfJobDone > 100) Then percentOfJobDone = 100
        If (percentOfJobDone < 0) Then percentOfJobDone = 0
        ' The last message is kept so FinishedEventHandler can check it for "Error".
        percentdone = percentOfJobDone
        progressMessage = message
        ' The value is clamped first, so 150 shows as 100 and -5 as 0; with an empty message, 42.6
        ' rounds to "43% done".
        pbar1.Value = CInt(percentOfJobDone)
        If progressMessage <> "" Then
            lblProgressMessage.Text = progressMessage
        Else
            lblProgressMessage.Text = CStr(CInt(percentOfJobDone)) _
                & "% done"
        End If
        Me.Refresh()
        ' Pumping messages here lets a Cancel click be handled while the caller is busy.
        Application.DoEvents()
    End Sub

    Public Sub FinishedEventHandler()
        If Not (handleEvents And handleProgressFormEvents) Then
            Return
        End If
        'Close progress form when the Finished event is raised.
        pbar1.Value = 100
        ' A last message containing "Error" in any case stays shown; any other message ends as
        ' "Done".
        If InStr(progressMessage, "Error", CompareMethod.Text) = 0 Then
            lblProgressMessage.Text = "Done"
        Else
            lblProgressMessage.Text = progressMessage
        End If
        percentdone = 0
        progressMessage = ""
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdCancel.Click
        abortProcessing = True
    End Sub

    Private Sub frmShowProgress_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) _
    Handles MyBase.Closing
        ' Unless the whole application is closing, the close is cancelled and the form only
        ' hidden, so it can be shown again later.
        If (Not (fProject.closeEverything)) Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Public Sub StartProcessingEventHandler()
        If Not (handleEvents And handleProgressFormEvents) Then
            Return
        End If
        Me.Show()
        Me.BringToFront()
        pbar1.Value = 2
        lblProgressMessage.Text = "Analyzing request..."
        Me.Refresh()
    End Sub
End Class
