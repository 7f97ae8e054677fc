Partial Class frmAdmin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdInfo As System.Windows.Forms.Button
    Friend WithEvents cmdColdef As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents grdfAdmin As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAdmin))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grdfAdmin = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.cmdColdef = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.grdfAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.grdfAdmin)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(480, 334)
        Me.Panel1.TabIndex = 0
        '
        'grdfAdmin
        '
        Me.grdfAdmin.BackColor = System.Drawing.SystemColors.Window
        Me.grdfAdmin.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdfAdmin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdfAdmin.Location = New System.Drawing.Point(0, 0)
        Me.grdfAdmin.Name = "grdfAdmin"
        Me.grdfAdmin.Size = New System.Drawing.Size(480, 334)
        Me.grdfAdmin.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdfAdmin.TabIndex = 0
        '
        'cmdInfo
        '
        Me.cmdInfo.Location = New System.Drawing.Point(488, 24)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(96, 32)
        Me.cmdInfo.TabIndex = 1
        Me.cmdInfo.Text = "View Dataset Definitions"
        '
        'cmdColdef
        '
        Me.cmdColdef.Location = New System.Drawing.Point(488, 64)
        Me.cmdColdef.Name = "cmdColdef"
        Me.cmdColdef.Size = New System.Drawing.Size(96, 32)
        Me.cmdColdef.TabIndex = 2
        Me.cmdColdef.Text = "View Column Definitions"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(488, 280)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(96, 32)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'frmAdmin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 334)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdColdef)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Admin"
        Me.Panel1.ResumeLayout(False)
        CType(Me.grdfAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
