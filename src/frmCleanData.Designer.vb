Option Strict Off
Option Explicit On

Partial Public Class frmCleanData
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmbChooseColumn As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFindWhat As System.Windows.Forms.ComboBox
    Friend WithEvents tbFindText As System.Windows.Forms.TextBox
    Friend WithEvents cmbReplaceWith As System.Windows.Forms.ComboBox
    Friend WithEvents tbReplaceText As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbChooseColumn = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbFindText = New System.Windows.Forms.TextBox()
        Me.cmbFindWhat = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.tbReplaceText = New System.Windows.Forms.TextBox()
        Me.cmbReplaceWith = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbChooseColumn)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 56)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columns"
        '
        'cmbChooseColumn
        '
        Me.cmbChooseColumn.Location = New System.Drawing.Point(24, 24)
        Me.cmbChooseColumn.Name = "cmbChooseColumn"
        Me.cmbChooseColumn.Size = New System.Drawing.Size(168, 21)
        Me.cmbChooseColumn.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbFindText)
        Me.GroupBox2.Controls.Add(Me.cmbFindWhat)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 56)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Find"
        '
        'tbFindText
        '
        Me.tbFindText.Location = New System.Drawing.Point(184, 24)
        Me.tbFindText.Name = "tbFindText"
        Me.tbFindText.Size = New System.Drawing.Size(104, 20)
        Me.tbFindText.TabIndex = 5
        Me.tbFindText.Text = ""
        '
        'cmbFindWhat
        '
        Me.cmbFindWhat.Location = New System.Drawing.Point(24, 24)
        Me.cmbFindWhat.Name = "cmbFindWhat"
        Me.cmbFindWhat.Size = New System.Drawing.Size(144, 21)
        Me.cmbFindWhat.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tbReplaceText)
        Me.GroupBox3.Controls.Add(Me.cmbReplaceWith)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 64)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Replace with"
        '
        'tbReplaceText
        '
        Me.tbReplaceText.Location = New System.Drawing.Point(184, 24)
        Me.tbReplaceText.Name = "tbReplaceText"
        Me.tbReplaceText.Size = New System.Drawing.Size(104, 20)
        Me.tbReplaceText.TabIndex = 6
        Me.tbReplaceText.Text = ""
        '
        'cmbReplaceWith
        '
        Me.cmbReplaceWith.Location = New System.Drawing.Point(24, 24)
        Me.cmbReplaceWith.Name = "cmbReplaceWith"
        Me.cmbReplaceWith.Size = New System.Drawing.Size(144, 21)
        Me.cmbReplaceWith.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(16, 224)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(136, 224)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(248, 224)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 24)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'frmCleanData
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(322, 264)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCleanData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clean Data"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
