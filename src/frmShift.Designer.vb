<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShift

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

    Friend WithEvents grpShiftOpt As System.Windows.Forms.GroupBox
    Friend WithEvents grpShiftDir As System.Windows.Forms.GroupBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents txtNumShiftRows As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents radUp As System.Windows.Forms.RadioButton
    Friend WithEvents radDown As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpShiftOpt = New System.Windows.Forms.GroupBox
        Me.grpShiftDir = New System.Windows.Forms.GroupBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.txtNumShiftRows = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.radUp = New System.Windows.Forms.RadioButton
        Me.radDown = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpShiftOpt.SuspendLayout()
        Me.grpShiftDir.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpShiftOpt
        '
        Me.grpShiftOpt.Controls.Add(Me.Label1)
        Me.grpShiftOpt.Controls.Add(Me.txtNumShiftRows)
        Me.grpShiftOpt.Controls.Add(Me.lblAmount)
        Me.grpShiftOpt.Controls.Add(Me.grpShiftDir)
        Me.grpShiftOpt.Location = New System.Drawing.Point(16, 16)
        Me.grpShiftOpt.Name = "grpShiftOpt"
        Me.grpShiftOpt.Size = New System.Drawing.Size(248, 136)
        Me.grpShiftOpt.TabIndex = 0
        Me.grpShiftOpt.TabStop = False
        Me.grpShiftOpt.Text = "Shift Options"
        '
        'grpShiftDir
        '
        Me.grpShiftDir.Controls.Add(Me.radDown)
        Me.grpShiftDir.Controls.Add(Me.radUp)
        Me.grpShiftDir.Location = New System.Drawing.Point(16, 24)
        Me.grpShiftDir.Name = "grpShiftDir"
        Me.grpShiftDir.Size = New System.Drawing.Size(216, 64)
        Me.grpShiftDir.TabIndex = 0
        Me.grpShiftDir.TabStop = False
        Me.grpShiftDir.Text = "Shift Direction"
        '
        'lblAmount
        '
        Me.lblAmount.Location = New System.Drawing.Point(16, 104)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(72, 24)
        Me.lblAmount.TabIndex = 1
        Me.lblAmount.Text = "Shift Amount:"
        '
        'txtNumShiftRows
        '
        Me.txtNumShiftRows.Location = New System.Drawing.Point(104, 104)
        Me.txtNumShiftRows.Name = "txtNumShiftRows"
        Me.txtNumShiftRows.Size = New System.Drawing.Size(72, 20)
        Me.txtNumShiftRows.TabIndex = 2
        Me.txtNumShiftRows.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(192, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "row(s)"
        '
        'radUp
        '
        Me.radUp.Location = New System.Drawing.Point(24, 24)
        Me.radUp.Name = "radUp"
        Me.radUp.Size = New System.Drawing.Size(72, 24)
        Me.radUp.TabIndex = 0
        Me.radUp.Text = "Up"
        '
        'radDown
        '
        Me.radDown.Location = New System.Drawing.Point(120, 24)
        Me.radDown.Name = "radDown"
        Me.radDown.Size = New System.Drawing.Size(80, 24)
        Me.radDown.TabIndex = 1
        Me.radDown.Text = "Down"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(16, 160)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(104, 160)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(200, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmShift
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(280, 198)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpShiftOpt)
        Me.Name = "frmShift"
        Me.Text = "Shift"
        Me.grpShiftOpt.ResumeLayout(False)
        Me.grpShiftDir.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
