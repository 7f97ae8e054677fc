' Toolbar that controls streamed plotting on fShowData: Stop, and disposing the toolbar, set
' exitstream, while Play clears it and calls moveWindow with the row count of the MasterDataset
' table that fSetupPlot.sourceDataset names. Up and Down trade delay against step size. Both
' fShowData and fSetupPlot must be set before any button is used.
Option Strict Off
Option Explicit On 
Partial Public Class frmStreamToolbar

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public WithEvents fShowData As frmShowData
    Public WithEvents fSetupPlot As frmSetupPlot


#Region " Event Handlers for stream control form "

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdStop.Click
        fShowData.exitstream = True
    End Sub


    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdUp.Click
        ' Up shortens the delay and widens the step: sleeptime 300 and increment 50 become 200 and
        ' 60, and sleeptime never goes below 0.
        fShowData.sleeptime -= 100
        fShowData.plotWindowIncrement += 10

        If fShowData.sleeptime < 0 Then
            fShowData.sleeptime = 0
        End If
        If fShowData.plotWindowIncrement < 0 Then
            fShowData.plotWindowIncrement = 10
        End If
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdDown.Click
        fShowData.sleeptime += 100
        ' Down does the reverse; an increment pushed below zero resets to 10, so 5 becomes -5 and
        ' then 10.
        fShowData.plotWindowIncrement -= 10

        If fShowData.sleeptime < 0 Then
            fShowData.sleeptime = 0
        End If
        If fShowData.plotWindowIncrement < 0 Then
            fShowData.plotWindowIncrement = 10
        End If
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdPlay.Click
        fShowData.exitstream = False
        fShowData.moveWindow(mdleDataAccess.MasterDataset.Tables(fSetupPlot.sourceDataset).Rows.Count)
    End Sub

    Private Sub frmStreamToolbar_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Disposed
        fShowData.exitstream = True
    End Sub

#End Region


End Class
