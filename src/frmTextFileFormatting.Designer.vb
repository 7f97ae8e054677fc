<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextFileFormatting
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

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbViewEntireFile As System.Windows.Forms.CheckBox
    Friend WithEvents cbFirstRowFieldNames As System.Windows.Forms.CheckBox
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
    Friend WithEvents cbOther As System.Windows.Forms.CheckBox
    Friend WithEvents cbSemicolon As System.Windows.Forms.CheckBox
    Friend WithEvents cbTab As System.Windows.Forms.CheckBox
    Friend WithEvents cbComma As System.Windows.Forms.CheckBox
    Friend WithEvents nudLinesToSkip As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFileLocation As System.Windows.Forms.Label
    Friend WithEvents cbSpace As System.Windows.Forms.CheckBox
    Friend WithEvents grdfJimmy As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmbInputOrDesired As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDatasetLabel As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblFileLocation = New System.Windows.Forms.Label
        Me.cbViewEntireFile = New System.Windows.Forms.CheckBox
        Me.cbFirstRowFieldNames = New System.Windows.Forms.CheckBox
        Me.nudLinesToSkip = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtOther = New System.Windows.Forms.TextBox
        Me.cbOther = New System.Windows.Forms.CheckBox
        Me.cbSemicolon = New System.Windows.Forms.CheckBox
        Me.cbTab = New System.Windows.Forms.CheckBox
        Me.cbSpace = New System.Windows.Forms.CheckBox
        Me.cbComma = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmbInputOrDesired = New System.Windows.Forms.ComboBox
        Me.grdfJimmy = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.txtDatasetLabel = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        CType(Me.nudLinesToSkip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdfJimmy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFileLocation
        '
        Me.lblFileLocation.Location = New System.Drawing.Point(16, 8)
        Me.lblFileLocation.Name = "lblFileLocation"
        Me.lblFileLocation.Size = New System.Drawing.Size(416, 16)
        Me.lblFileLocation.TabIndex = 0
        '
        'cbViewEntireFile
        '
        Me.cbViewEntireFile.Location = New System.Drawing.Point(24, 219)
        Me.cbViewEntireFile.Name = "cbViewEntireFile"
        Me.cbViewEntireFile.Size = New System.Drawing.Size(104, 16)
        Me.cbViewEntireFile.TabIndex = 2
        Me.cbViewEntireFile.Text = "View Entire File"
        '
        'cbFirstRowFieldNames
        '
        Me.cbFirstRowFieldNames.Checked = True
        Me.cbFirstRowFieldNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFirstRowFieldNames.Location = New System.Drawing.Point(24, 240)
        Me.cbFirstRowFieldNames.Name = "cbFirstRowFieldNames"
        Me.cbFirstRowFieldNames.Size = New System.Drawing.Size(192, 16)
        Me.cbFirstRowFieldNames.TabIndex = 4
        Me.cbFirstRowFieldNames.Text = "First Row Contains Field Names"
        '
        'nudLinesToSkip
        '
        Me.nudLinesToSkip.Location = New System.Drawing.Point(104, 262)
        Me.nudLinesToSkip.Name = "nudLinesToSkip"
        Me.nudLinesToSkip.Size = New System.Drawing.Size(48, 20)
        Me.nudLinesToSkip.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 264)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Lines to Skip"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtOther)
        Me.GroupBox1.Controls.Add(Me.cbOther)
        Me.GroupBox1.Controls.Add(Me.cbSemicolon)
        Me.GroupBox1.Controls.Add(Me.cbTab)
        Me.GroupBox1.Controls.Add(Me.cbSpace)
        Me.GroupBox1.Controls.Add(Me.cbComma)
        Me.GroupBox1.Location = New System.Drawing.Point(224, 176)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 96)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delimiters"
        '
        'txtOther
        '
        Me.txtOther.Location = New System.Drawing.Point(136, 46)
        Me.txtOther.MaxLength = 1
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(24, 20)
        Me.txtOther.TabIndex = 5
        Me.txtOther.Text = ""
        '
        'cbOther
        '
        Me.cbOther.Location = New System.Drawing.Point(80, 48)
        Me.cbOther.Name = "cbOther"
        Me.cbOther.Size = New System.Drawing.Size(56, 16)
        Me.cbOther.TabIndex = 4
        Me.cbOther.Text = "Other"
        '
        'cbSemicolon
        '
        Me.cbSemicolon.Location = New System.Drawing.Point(80, 24)
        Me.cbSemicolon.Name = "cbSemicolon"
        Me.cbSemicolon.Size = New System.Drawing.Size(80, 16)
        Me.cbSemicolon.TabIndex = 3
        Me.cbSemicolon.Text = "Semicolon"
        '
        'cbTab
        '
        Me.cbTab.Location = New System.Drawing.Point(8, 48)
        Me.cbTab.Name = "cbTab"
        Me.cbTab.Size = New System.Drawing.Size(72, 16)
        Me.cbTab.TabIndex = 2
        Me.cbTab.Text = "Tab"
        '
        'cbSpace
        '
        Me.cbSpace.Location = New System.Drawing.Point(8, 72)
        Me.cbSpace.Name = "cbSpace"
        Me.cbSpace.Size = New System.Drawing.Size(72, 16)
        Me.cbSpace.TabIndex = 1
        Me.cbSpace.Text = "Space"
        '
        'cbComma
        '
        Me.cbComma.Checked = True
        Me.cbComma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbComma.Location = New System.Drawing.Point(8, 24)
        Me.cbComma.Name = "cbComma"
        Me.cbComma.Size = New System.Drawing.Size(72, 16)
        Me.cbComma.TabIndex = 0
        Me.cbComma.Text = "Comma"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(224, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(312, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        '
        'cmbInputOrDesired
        '
        Me.cmbInputOrDesired.Location = New System.Drawing.Point(0, 0)
        Me.cmbInputOrDesired.Name = "cmbInputOrDesired"
        Me.cmbInputOrDesired.Size = New System.Drawing.Size(121, 21)
        Me.cmbInputOrDesired.TabIndex = 3
        Me.cmbInputOrDesired.Visible = False
        '
        'grdfJimmy
        '
        Me.grdfJimmy.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdfJimmy.AllowEditing = False
        Me.grdfJimmy.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdfJimmy.BackColor = System.Drawing.SystemColors.Window
        Me.grdfJimmy.ColumnInfo = "10,1,0,0,0,85,Columns:0{Width:28;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{TextAlign:RightCen" & _
        "ter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Te" & _
        "xtAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "6{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "7{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "8{TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "9{Text" & _
        "Align:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdfJimmy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdfJimmy.Location = New System.Drawing.Point(16, 32)
        Me.grdfJimmy.Name = "grdfJimmy"
        Me.grdfJimmy.Size = New System.Drawing.Size(416, 136)
        Me.grdfJimmy.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "High" & _
        "light{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "F" & _
        "rozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Gran" & _
        "dTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
        "tal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
        "ubtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
        "ubtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdfJimmy.TabIndex = 1
        '
        'txtDatasetLabel
        '
        Me.txtDatasetLabel.Location = New System.Drawing.Point(24, 192)
        Me.txtDatasetLabel.Name = "txtDatasetLabel"
        Me.txtDatasetLabel.Size = New System.Drawing.Size(152, 20)
        Me.txtDatasetLabel.TabIndex = 10
        Me.txtDatasetLabel.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Dataset Label:"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(392, 288)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 24)
        Me.btnHelp.TabIndex = 12
        Me.btnHelp.Text = "Help"
        '
        'frmTextFileFormatting
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 328)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDatasetLabel)
        Me.Controls.Add(Me.grdfJimmy)
        Me.Controls.Add(Me.cbFirstRowFieldNames)
        Me.Controls.Add(Me.cmbInputOrDesired)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nudLinesToSkip)
        Me.Controls.Add(Me.cbViewEntireFile)
        Me.Controls.Add(Me.lblFileLocation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTextFileFormatting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Text File Format"
        Me.TopMost = True
        CType(Me.nudLinesToSkip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.grdfJimmy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
