Partial Public Class frmShowProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pbar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgressMessage As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pbar1 = New System.Windows.Forms.ProgressBar
        Me.lblProgressMessage = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'pbar1
        '
        Me.pbar1.Location = New System.Drawing.Point(8, 32)
        Me.pbar1.Name = "pbar1"
        Me.pbar1.Size = New System.Drawing.Size(272, 16)
        Me.pbar1.Step = 1
        Me.pbar1.TabIndex = 0
        '
        'lblProgressMessage
        '
        Me.lblProgressMessage.Location = New System.Drawing.Point(16, 8)
        Me.lblProgressMessage.Name = "lblProgressMessage"
        Me.lblProgressMessage.Size = New System.Drawing.Size(264, 16)
        Me.lblProgressMessage.TabIndex = 1
        Me.lblProgressMessage.Text = "Processing request... Please wait."
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(111, 56)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 32)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'frmShowProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 96)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblProgressMessage)
        Me.Controls.Add(Me.pbar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress..."
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
