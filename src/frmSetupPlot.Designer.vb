<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupPlot
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbColumns = New System.Windows.Forms.ListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cbAuto = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.tbMaxY = New System.Windows.Forms.TextBox
        Me.tbMInY = New System.Windows.Forms.TextBox
        Me.lblEndRowCondition = New System.Windows.Forms.Label
        Me.lblStartRowCondition = New System.Windows.Forms.Label
        Me.cmdShowPlot = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbEndRow = New System.Windows.Forms.TextBox
        Me.tbStartRow = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblStartFromcondition = New System.Windows.Forms.Label
        Me.lblWindowCondition = New System.Windows.Forms.Label
        Me.cmdStartStreaming = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbStartFrom = New System.Windows.Forms.TextBox
        Me.tbWindow = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbColumns)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 424)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Choose Columns"
        '
        'lbColumns
        '
        Me.lbColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbColumns.Location = New System.Drawing.Point(3, 16)
        Me.lbColumns.Name = "lbColumns"
        Me.lbColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbColumns.Size = New System.Drawing.Size(170, 394)
        Me.lbColumns.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.lblEndRowCondition)
        Me.GroupBox2.Controls.Add(Me.lblStartRowCondition)
        Me.GroupBox2.Controls.Add(Me.cmdShowPlot)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.tbEndRow)
        Me.GroupBox2.Controls.Add(Me.tbStartRow)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(192, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(312, 216)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Static Plot"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbAuto)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.tbMaxY)
        Me.GroupBox4.Controls.Add(Me.tbMInY)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(280, 48)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Y-axis scaling"
        '
        'cbAuto
        '
        Me.cbAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto.Location = New System.Drawing.Point(16, 18)
        Me.cbAuto.Name = "cbAuto"
        Me.cbAuto.Size = New System.Drawing.Size(56, 22)
        Me.cbAuto.TabIndex = 9
        Me.cbAuto.Text = "Auto"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(184, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 22)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "maxY"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(96, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 22)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "minY"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbMaxY
        '
        Me.tbMaxY.Enabled = False
        Me.tbMaxY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMaxY.Location = New System.Drawing.Point(224, 16)
        Me.tbMaxY.Name = "tbMaxY"
        Me.tbMaxY.Size = New System.Drawing.Size(40, 22)
        Me.tbMaxY.TabIndex = 6
        Me.tbMaxY.Text = ""
        '
        'tbMInY
        '
        Me.tbMInY.Enabled = False
        Me.tbMInY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMInY.Location = New System.Drawing.Point(136, 16)
        Me.tbMInY.Name = "tbMInY"
        Me.tbMInY.Size = New System.Drawing.Size(40, 22)
        Me.tbMInY.TabIndex = 5
        Me.tbMInY.Text = ""
        '
        'lblEndRowCondition
        '
        Me.lblEndRowCondition.Location = New System.Drawing.Point(228, 96)
        Me.lblEndRowCondition.Name = "lblEndRowCondition"
        Me.lblEndRowCondition.Size = New System.Drawing.Size(64, 16)
        Me.lblEndRowCondition.TabIndex = 7
        Me.lblEndRowCondition.Text = "<= LastRow"
        Me.lblEndRowCondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartRowCondition
        '
        Me.lblStartRowCondition.Location = New System.Drawing.Point(88, 96)
        Me.lblStartRowCondition.Name = "lblStartRowCondition"
        Me.lblStartRowCondition.Size = New System.Drawing.Size(48, 16)
        Me.lblStartRowCondition.TabIndex = 6
        Me.lblStartRowCondition.Text = ">= 1"
        Me.lblStartRowCondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdShowPlot
        '
        Me.cmdShowPlot.Location = New System.Drawing.Point(16, 176)
        Me.cmdShowPlot.Name = "cmdShowPlot"
        Me.cmdShowPlot.Size = New System.Drawing.Size(280, 32)
        Me.cmdShowPlot.TabIndex = 5
        Me.cmdShowPlot.Text = "Show Plot"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(152, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "to End row"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Start row"
        '
        'tbEndRow
        '
        Me.tbEndRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEndRow.Location = New System.Drawing.Point(224, 64)
        Me.tbEndRow.Name = "tbEndRow"
        Me.tbEndRow.Size = New System.Drawing.Size(72, 22)
        Me.tbEndRow.TabIndex = 2
        Me.tbEndRow.Text = ""
        '
        'tbStartRow
        '
        Me.tbStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbStartRow.Location = New System.Drawing.Point(74, 64)
        Me.tbStartRow.Name = "tbStartRow"
        Me.tbStartRow.Size = New System.Drawing.Size(72, 22)
        Me.tbStartRow.TabIndex = 1
        Me.tbStartRow.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Setus up a static time series plot to show data points from start row to end row"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblStartFromcondition)
        Me.GroupBox3.Controls.Add(Me.lblWindowCondition)
        Me.GroupBox3.Controls.Add(Me.cmdStartStreaming)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.tbStartFrom)
        Me.GroupBox3.Controls.Add(Me.tbWindow)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(192, 232)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(312, 160)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Stream"
        '
        'lblStartFromcondition
        '
        Me.lblStartFromcondition.Location = New System.Drawing.Point(232, 96)
        Me.lblStartFromcondition.Name = "lblStartFromcondition"
        Me.lblStartFromcondition.Size = New System.Drawing.Size(64, 16)
        Me.lblStartFromcondition.TabIndex = 9
        Me.lblStartFromcondition.Text = ">= 1"
        Me.lblStartFromcondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWindowCondition
        '
        Me.lblWindowCondition.Location = New System.Drawing.Point(66, 96)
        Me.lblWindowCondition.Name = "lblWindowCondition"
        Me.lblWindowCondition.Size = New System.Drawing.Size(88, 16)
        Me.lblWindowCondition.TabIndex = 8
        Me.lblWindowCondition.Text = "<= Num of Rows"
        Me.lblWindowCondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdStartStreaming
        '
        Me.cmdStartStreaming.Location = New System.Drawing.Point(16, 120)
        Me.cmdStartStreaming.Name = "cmdStartStreaming"
        Me.cmdStartStreaming.Size = New System.Drawing.Size(280, 32)
        Me.cmdStartStreaming.TabIndex = 5
        Me.cmdStartStreaming.Text = "Start Streaming"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(152, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Start From"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Window"
        '
        'tbStartFrom
        '
        Me.tbStartFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbStartFrom.Location = New System.Drawing.Point(224, 64)
        Me.tbStartFrom.Name = "tbStartFrom"
        Me.tbStartFrom.Size = New System.Drawing.Size(72, 22)
        Me.tbStartFrom.TabIndex = 2
        Me.tbStartFrom.Text = ""
        '
        'tbWindow
        '
        Me.tbWindow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWindow.Location = New System.Drawing.Point(74, 64)
        Me.tbWindow.Name = "tbWindow"
        Me.tbWindow.Size = New System.Drawing.Size(72, 22)
        Me.tbWindow.TabIndex = 1
        Me.tbWindow.Text = ""
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(288, 32)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Sets up a stream that starts from a specified row and streams until the last row " & _
        "is reached"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(328, 400)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(96, 32)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(440, 400)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 32)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'frmSetupPlot
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 440)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupPlot"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup Plotting"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbColumns As System.Windows.Forms.ListBox
    Friend WithEvents tbStartRow As System.Windows.Forms.TextBox
    Friend WithEvents tbEndRow As System.Windows.Forms.TextBox
    Friend WithEvents tbWindow As System.Windows.Forms.TextBox
    Friend WithEvents tbStartFrom As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdShowPlot As System.Windows.Forms.Button
    Friend WithEvents cmdStartStreaming As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbMaxY As System.Windows.Forms.TextBox
    Friend WithEvents tbMInY As System.Windows.Forms.TextBox
    Friend WithEvents cbAuto As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents lblEndRowCondition As System.Windows.Forms.Label
    Friend WithEvents lblStartRowCondition As System.Windows.Forms.Label
    Friend WithEvents lblStartFromcondition As System.Windows.Forms.Label
    Friend WithEvents lblWindowCondition As System.Windows.Forms.Label
End Class
