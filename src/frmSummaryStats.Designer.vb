<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSummaryStats
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents lblColumnName As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents grdfSummary As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmbColumns As System.Windows.Forms.ComboBox
	Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblColumnName = New System.Windows.Forms.Label()
        Me.cmbColumns = New System.Windows.Forms.ComboBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.grdfSummary = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.grdfSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblColumnName)
        Me.GroupBox1.Controls.Add(Me.cmbColumns)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 56)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columns"
        '
        'lblColumnName
        '
        Me.lblColumnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnName.Location = New System.Drawing.Point(8, 26)
        Me.lblColumnName.Name = "lblColumnName"
        Me.lblColumnName.Size = New System.Drawing.Size(64, 16)
        Me.lblColumnName.TabIndex = 1
        Me.lblColumnName.Text = "Columns"
        '
        'cmbColumns
        '
        Me.cmbColumns.Location = New System.Drawing.Point(72, 24)
        Me.cmbColumns.Name = "cmbColumns"
        Me.cmbColumns.Size = New System.Drawing.Size(240, 21)
        Me.cmbColumns.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.grdfSummary)
        Me.pnlMain.Location = New System.Drawing.Point(8, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(320, 208)
        Me.pnlMain.TabIndex = 1
        '
        'grdfSummary
        '
        Me.grdfSummary.BackColor = System.Drawing.SystemColors.Window
        Me.grdfSummary.ColumnInfo = "3,1,0,0,0,85,Columns:0{Width:17;}" & vbTab & "1{Width:113;}" & vbTab & "2{Width:109;}" & vbTab
        Me.grdfSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdfSummary.ExtendLastCol = True
        Me.grdfSummary.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdfSummary.Location = New System.Drawing.Point(0, 0)
        Me.grdfSummary.Name = "grdfSummary"
        Me.grdfSummary.Rows.Count = 13
        Me.grdfSummary.Size = New System.Drawing.Size(320, 208)
        Me.grdfSummary.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
        "Frozen{BackColor:Beige;}" & vbTab & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdfSummary.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(80, 288)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 28)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(192, 288)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 28)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "Help"
        '
        'frmSummaryStats
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(338, 328)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSummaryStats"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary Stats"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.grdfSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
