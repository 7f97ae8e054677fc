Option Strict On
Option Explicit On

Partial Public Class frmPartitionData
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxCtgBlock As System.Windows.Forms.GroupBox
    Friend WithEvents tbStartRow As System.Windows.Forms.TextBox
    Friend WithEvents tbEndRow As System.Windows.Forms.TextBox
    Friend WithEvents lblStartRow As System.Windows.Forms.Label
    Friend WithEvents lblEndRow As System.Windows.Forms.Label
    Friend WithEvents lblStartCondition As System.Windows.Forms.Label
    Friend WithEvents lblEndCondition As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblfirst1 As System.Windows.Forms.Label
    Friend WithEvents tbPercent As System.Windows.Forms.TextBox
    Friend WithEvents lblSecond1 As System.Windows.Forms.Label
    Friend WithEvents lblSecond2 As System.Windows.Forms.Label
    Friend WithEvents tbNumberOfRows As System.Windows.Forms.TextBox
    Friend WithEvents lblfirst2 As System.Windows.Forms.Label
    Friend WithEvents lblOR As System.Windows.Forms.Label
    Friend WithEvents cmdPartition As System.Windows.Forms.Button
    Friend WithEvents lblParentDatasetName As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfRowsParent As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbChildDatasetLabel As System.Windows.Forms.TextBox
    Friend WithEvents ckbCTG As System.Windows.Forms.CheckBox
    Friend WithEvents ckbPercent As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbxCtgBlock = New System.Windows.Forms.GroupBox
        Me.lblEndCondition = New System.Windows.Forms.Label
        Me.lblStartCondition = New System.Windows.Forms.Label
        Me.lblEndRow = New System.Windows.Forms.Label
        Me.lblStartRow = New System.Windows.Forms.Label
        Me.tbEndRow = New System.Windows.Forms.TextBox
        Me.tbStartRow = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblParentDatasetName = New System.Windows.Forms.Label
        Me.ckbCTG = New System.Windows.Forms.CheckBox
        Me.ckbPercent = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblOR = New System.Windows.Forms.Label
        Me.lblSecond2 = New System.Windows.Forms.Label
        Me.tbNumberOfRows = New System.Windows.Forms.TextBox
        Me.lblfirst2 = New System.Windows.Forms.Label
        Me.lblSecond1 = New System.Windows.Forms.Label
        Me.tbPercent = New System.Windows.Forms.TextBox
        Me.lblfirst1 = New System.Windows.Forms.Label
        Me.lblNumberOfRowsParent = New System.Windows.Forms.Label
        Me.cmdPartition = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbChildDatasetLabel = New System.Windows.Forms.TextBox
        Me.btnHelp = New System.Windows.Forms.Button
        Me.gbxCtgBlock.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxCtgBlock
        '
        Me.gbxCtgBlock.Controls.Add(Me.lblEndCondition)
        Me.gbxCtgBlock.Controls.Add(Me.lblStartCondition)
        Me.gbxCtgBlock.Controls.Add(Me.lblEndRow)
        Me.gbxCtgBlock.Controls.Add(Me.lblStartRow)
        Me.gbxCtgBlock.Controls.Add(Me.tbEndRow)
        Me.gbxCtgBlock.Controls.Add(Me.tbStartRow)
        Me.gbxCtgBlock.Location = New System.Drawing.Point(40, 136)
        Me.gbxCtgBlock.Name = "gbxCtgBlock"
        Me.gbxCtgBlock.Size = New System.Drawing.Size(320, 104)
        Me.gbxCtgBlock.TabIndex = 0
        Me.gbxCtgBlock.TabStop = False
        Me.gbxCtgBlock.Text = "By Contiguous Block"
        '
        'lblEndCondition
        '
        Me.lblEndCondition.Location = New System.Drawing.Point(224, 72)
        Me.lblEndCondition.Name = "lblEndCondition"
        Me.lblEndCondition.Size = New System.Drawing.Size(72, 16)
        Me.lblEndCondition.TabIndex = 5
        Me.lblEndCondition.Text = "< LastRow"
        Me.lblEndCondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartCondition
        '
        Me.lblStartCondition.Location = New System.Drawing.Point(72, 72)
        Me.lblStartCondition.Name = "lblStartCondition"
        Me.lblStartCondition.Size = New System.Drawing.Size(64, 16)
        Me.lblStartCondition.TabIndex = 4
        Me.lblStartCondition.Text = ">0"
        Me.lblStartCondition.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEndRow
        '
        Me.lblEndRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndRow.Location = New System.Drawing.Point(152, 43)
        Me.lblEndRow.Name = "lblEndRow"
        Me.lblEndRow.Size = New System.Drawing.Size(74, 16)
        Me.lblEndRow.TabIndex = 3
        Me.lblEndRow.Text = "to End Row"
        '
        'lblStartRow
        '
        Me.lblStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartRow.Location = New System.Drawing.Point(8, 43)
        Me.lblStartRow.Name = "lblStartRow"
        Me.lblStartRow.Size = New System.Drawing.Size(64, 16)
        Me.lblStartRow.TabIndex = 2
        Me.lblStartRow.Text = "Start Row"
        '
        'tbEndRow
        '
        Me.tbEndRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEndRow.Location = New System.Drawing.Point(230, 40)
        Me.tbEndRow.Name = "tbEndRow"
        Me.tbEndRow.Size = New System.Drawing.Size(64, 22)
        Me.tbEndRow.TabIndex = 3
        Me.tbEndRow.Text = ""
        '
        'tbStartRow
        '
        Me.tbStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbStartRow.Location = New System.Drawing.Point(72, 40)
        Me.tbStartRow.Name = "tbStartRow"
        Me.tbStartRow.Size = New System.Drawing.Size(64, 22)
        Me.tbStartRow.TabIndex = 2
        Me.tbStartRow.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Partition Dataset"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblParentDatasetName
        '
        Me.lblParentDatasetName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParentDatasetName.Location = New System.Drawing.Point(40, 48)
        Me.lblParentDatasetName.Name = "lblParentDatasetName"
        Me.lblParentDatasetName.Size = New System.Drawing.Size(312, 16)
        Me.lblParentDatasetName.TabIndex = 2
        Me.lblParentDatasetName.Text = "Parent Dataset Label:"
        '
        'ckbCTG
        '
        Me.ckbCTG.Location = New System.Drawing.Point(16, 136)
        Me.ckbCTG.Name = "ckbCTG"
        Me.ckbCTG.Size = New System.Drawing.Size(16, 24)
        Me.ckbCTG.TabIndex = 1
        '
        'ckbPercent
        '
        Me.ckbPercent.Location = New System.Drawing.Point(16, 248)
        Me.ckbPercent.Name = "ckbPercent"
        Me.ckbPercent.Size = New System.Drawing.Size(16, 24)
        Me.ckbPercent.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblOR)
        Me.GroupBox2.Controls.Add(Me.lblSecond2)
        Me.GroupBox2.Controls.Add(Me.tbNumberOfRows)
        Me.GroupBox2.Controls.Add(Me.lblfirst2)
        Me.GroupBox2.Controls.Add(Me.lblSecond1)
        Me.GroupBox2.Controls.Add(Me.tbPercent)
        Me.GroupBox2.Controls.Add(Me.lblfirst1)
        Me.GroupBox2.Location = New System.Drawing.Point(40, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 136)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "By Percentage"
        '
        'lblOR
        '
        Me.lblOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOR.Location = New System.Drawing.Point(128, 72)
        Me.lblOR.Name = "lblOR"
        Me.lblOR.Size = New System.Drawing.Size(76, 16)
        Me.lblOR.TabIndex = 9
        Me.lblOR.Text = "OR"
        Me.lblOR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSecond2
        '
        Me.lblSecond2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond2.Location = New System.Drawing.Point(208, 96)
        Me.lblSecond2.Name = "lblSecond2"
        Me.lblSecond2.Size = New System.Drawing.Size(76, 16)
        Me.lblSecond2.TabIndex = 8
        Me.lblSecond2.Text = "rows"
        '
        'tbNumberOfRows
        '
        Me.tbNumberOfRows.Enabled = False
        Me.tbNumberOfRows.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbNumberOfRows.Location = New System.Drawing.Point(136, 93)
        Me.tbNumberOfRows.Name = "tbNumberOfRows"
        Me.tbNumberOfRows.Size = New System.Drawing.Size(64, 22)
        Me.tbNumberOfRows.TabIndex = 6
        Me.tbNumberOfRows.Text = ""
        '
        'lblfirst2
        '
        Me.lblfirst2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfirst2.Location = New System.Drawing.Point(16, 96)
        Me.lblfirst2.Name = "lblfirst2"
        Me.lblfirst2.Size = New System.Drawing.Size(120, 16)
        Me.lblfirst2.TabIndex = 6
        Me.lblfirst2.Text = "Randomly choose"
        '
        'lblSecond1
        '
        Me.lblSecond1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond1.Location = New System.Drawing.Point(208, 40)
        Me.lblSecond1.Name = "lblSecond1"
        Me.lblSecond1.Size = New System.Drawing.Size(76, 16)
        Me.lblSecond1.TabIndex = 5
        Me.lblSecond1.Text = "% of rows"
        '
        'tbPercent
        '
        Me.tbPercent.Enabled = False
        Me.tbPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPercent.Location = New System.Drawing.Point(136, 37)
        Me.tbPercent.Name = "tbPercent"
        Me.tbPercent.Size = New System.Drawing.Size(64, 22)
        Me.tbPercent.TabIndex = 5
        Me.tbPercent.Text = ""
        '
        'lblfirst1
        '
        Me.lblfirst1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfirst1.Location = New System.Drawing.Point(16, 40)
        Me.lblfirst1.Name = "lblfirst1"
        Me.lblfirst1.Size = New System.Drawing.Size(120, 16)
        Me.lblfirst1.TabIndex = 3
        Me.lblfirst1.Text = "Randomly choose"
        '
        'lblNumberOfRowsParent
        '
        Me.lblNumberOfRowsParent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfRowsParent.Location = New System.Drawing.Point(40, 68)
        Me.lblNumberOfRowsParent.Name = "lblNumberOfRowsParent"
        Me.lblNumberOfRowsParent.Size = New System.Drawing.Size(312, 16)
        Me.lblNumberOfRowsParent.TabIndex = 6
        Me.lblNumberOfRowsParent.Text = "Number of Rows in parent dataset:"
        '
        'cmdPartition
        '
        Me.cmdPartition.Location = New System.Drawing.Point(64, 400)
        Me.cmdPartition.Name = "cmdPartition"
        Me.cmdPartition.Size = New System.Drawing.Size(80, 32)
        Me.cmdPartition.TabIndex = 7
        Me.cmdPartition.Text = "Partition"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(192, 400)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 32)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(40, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Child Dataset Label:"
        '
        'tbChildDatasetLabel
        '
        Me.tbChildDatasetLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbChildDatasetLabel.Location = New System.Drawing.Point(168, 93)
        Me.tbChildDatasetLabel.Name = "tbChildDatasetLabel"
        Me.tbChildDatasetLabel.Size = New System.Drawing.Size(192, 22)
        Me.tbChildDatasetLabel.TabIndex = 0
        Me.tbChildDatasetLabel.Text = ""
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(312, 400)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 32)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        '
        'frmPartitionData
        '
        Me.AcceptButton = Me.cmdPartition
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(378, 448)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.tbChildDatasetLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPartition)
        Me.Controls.Add(Me.lblNumberOfRowsParent)
        Me.Controls.Add(Me.ckbPercent)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ckbCTG)
        Me.Controls.Add(Me.lblParentDatasetName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gbxCtgBlock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPartitionData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Partition Data"
        Me.TopMost = True
        Me.gbxCtgBlock.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
