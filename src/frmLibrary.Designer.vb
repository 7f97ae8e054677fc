Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLibrary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmd0 As System.Windows.Forms.Button
    Friend WithEvents cmd1 As System.Windows.Forms.Button
    Friend WithEvents cmd2 As System.Windows.Forms.Button
    Friend WithEvents cmd3 As System.Windows.Forms.Button
    Friend WithEvents cmd4 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLibrary))
        Me.cmd0 = New System.Windows.Forms.Button()
        Me.cmd1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmd2 = New System.Windows.Forms.Button()
        Me.cmd3 = New System.Windows.Forms.Button()
        Me.cmd4 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmd5 = New System.Windows.Forms.Button()
        Me.cmd6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmd0
        '
        Me.cmd0.AccessibleDescription = ""
        Me.cmd0.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolTip
        Me.cmd0.BackColor = System.Drawing.Color.Transparent
        Me.cmd0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd0.Image = CType(resources.GetObject("cmd0.Image"), System.Drawing.Image)
        Me.cmd0.Location = New System.Drawing.Point(48, 8)
        Me.cmd0.Name = "cmd0"
        Me.cmd0.Size = New System.Drawing.Size(60, 63)
        Me.cmd0.TabIndex = 0
        Me.cmd0.Tag = ""
        Me.cmd0.Text = "DataSet1"
        '
        'cmd1
        '
        Me.cmd1.BackColor = System.Drawing.Color.Transparent
        Me.cmd1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd1.Image = CType(resources.GetObject("cmd1.Image"), System.Drawing.Image)
        Me.cmd1.Location = New System.Drawing.Point(116, 8)
        Me.cmd1.Name = "cmd1"
        Me.cmd1.Size = New System.Drawing.Size(60, 63)
        Me.cmd1.TabIndex = 1
        Me.cmd1.Text = "DataSet 1"
        Me.cmd1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 63)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'cmd2
        '
        Me.cmd2.BackColor = System.Drawing.Color.Transparent
        Me.cmd2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd2.Image = CType(resources.GetObject("cmd2.Image"), System.Drawing.Image)
        Me.cmd2.Location = New System.Drawing.Point(184, 8)
        Me.cmd2.Name = "cmd2"
        Me.cmd2.Size = New System.Drawing.Size(60, 63)
        Me.cmd2.TabIndex = 3
        Me.cmd2.Text = "DataSet 1"
        Me.cmd2.Visible = False
        '
        'cmd3
        '
        Me.cmd3.BackColor = System.Drawing.Color.Transparent
        Me.cmd3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd3.Image = CType(resources.GetObject("cmd3.Image"), System.Drawing.Image)
        Me.cmd3.Location = New System.Drawing.Point(252, 8)
        Me.cmd3.Name = "cmd3"
        Me.cmd3.Size = New System.Drawing.Size(60, 63)
        Me.cmd3.TabIndex = 4
        Me.cmd3.Text = "DataSet 1"
        Me.cmd3.Visible = False
        '
        'cmd4
        '
        Me.cmd4.BackColor = System.Drawing.Color.Transparent
        Me.cmd4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd4.Image = CType(resources.GetObject("cmd4.Image"), System.Drawing.Image)
        Me.cmd4.Location = New System.Drawing.Point(320, 8)
        Me.cmd4.Name = "cmd4"
        Me.cmd4.Size = New System.Drawing.Size(60, 63)
        Me.cmd4.TabIndex = 5
        Me.cmd4.Text = "DataSet 1"
        Me.cmd4.Visible = False
        '
        'cmd5
        '
        Me.cmd5.BackColor = System.Drawing.Color.Transparent
        Me.cmd5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd5.Image = CType(resources.GetObject("cmd5.Image"), System.Drawing.Image)
        Me.cmd5.Location = New System.Drawing.Point(388, 8)
        Me.cmd5.Name = "cmd5"
        Me.cmd5.Size = New System.Drawing.Size(60, 63)
        Me.cmd5.TabIndex = 6
        Me.cmd5.Text = "DataSet 1"
        Me.cmd5.Visible = False
        '
        'cmd6
        '
        Me.cmd6.BackColor = System.Drawing.Color.Transparent
        Me.cmd6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd6.Image = CType(resources.GetObject("cmd6.Image"), System.Drawing.Image)
        Me.cmd6.Location = New System.Drawing.Point(456, 8)
        Me.cmd6.Name = "cmd6"
        Me.cmd6.Size = New System.Drawing.Size(60, 63)
        Me.cmd6.TabIndex = 7
        Me.cmd6.Text = "DataSet 1"
        Me.cmd6.Visible = False
        '
        'frmLibrary
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(592, 80)
        Me.Controls.Add(Me.cmd6)
        Me.Controls.Add(Me.cmd5)
        Me.Controls.Add(Me.cmd4)
        Me.Controls.Add(Me.cmd3)
        Me.Controls.Add(Me.cmd2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmd1)
        Me.Controls.Add(Me.cmd0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLibrary"
        Me.Text = "Datasets Library"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmd5 As System.Windows.Forms.Button
    Friend WithEvents cmd6 As System.Windows.Forms.Button
End Class
