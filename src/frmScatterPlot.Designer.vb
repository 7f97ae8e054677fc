Partial Public Class frmScatterPlot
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbColumns As System.Windows.Forms.ListBox
    Friend WithEvents cmdPlot As System.Windows.Forms.Button
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbColumns = New System.Windows.Forms.ListBox
        Me.cmdPlot = New System.Windows.Forms.Button
        Me.CmdClose = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbColumns)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 352)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Choose Two Columns"
        '
        'lbColumns
        '
        Me.lbColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbColumns.Location = New System.Drawing.Point(3, 16)
        Me.lbColumns.Name = "lbColumns"
        Me.lbColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbColumns.Size = New System.Drawing.Size(242, 329)
        Me.lbColumns.TabIndex = 0
        '
        'cmdPlot
        '
        Me.cmdPlot.Location = New System.Drawing.Point(28, 368)
        Me.cmdPlot.Name = "cmdPlot"
        Me.cmdPlot.Size = New System.Drawing.Size(76, 32)
        Me.cmdPlot.TabIndex = 2
        Me.cmdPlot.Text = "Plot"
        '
        'CmdClose
        '
        Me.CmdClose.Location = New System.Drawing.Point(120, 368)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(68, 32)
        Me.CmdClose.TabIndex = 3
        Me.CmdClose.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(208, 368)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 32)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'frmScatterPlot
        '
        Me.AcceptButton = Me.cmdPlot
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 414)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.cmdPlot)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScatterPlot"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XY Scatter Plot"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
