Partial Class frmPartitionDataMultiple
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grdfPartition As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdCreateAll As System.Windows.Forms.Button
    Friend WithEvents cmdSummary As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmbDatasets As System.Windows.Forms.ComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents cmnuPreProcess As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDeleteDataset As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPartitionDataMultiple))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdSummary = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbDatasets = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grdfPartition = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdCreateAll = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.cmnuPreProcess = New System.Windows.Forms.ContextMenu()
        Me.mnuDeleteDataset = New System.Windows.Forms.MenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grdfPartition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSummary)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbDatasets)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(392, 72)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Partition from"
        '
        'cmdSummary
        '
        Me.cmdSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSummary.Location = New System.Drawing.Point(240, 39)
        Me.cmdSummary.Name = "cmdSummary"
        Me.cmdSummary.Size = New System.Drawing.Size(144, 23)
        Me.cmdSummary.TabIndex = 0
        Me.cmdSummary.Text = "View Dataset Summary"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(386, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "   Select the dataset from which child datasets are to be partitioned"
        '
        'cmbDatasets
        '
        Me.cmbDatasets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDatasets.Location = New System.Drawing.Point(16, 40)
        Me.cmbDatasets.Name = "cmbDatasets"
        Me.cmbDatasets.Size = New System.Drawing.Size(216, 21)
        Me.cmbDatasets.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.grdfPartition)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(392, 208)
        Me.Panel1.TabIndex = 1
        '
        'grdfPartition
        '
        Me.grdfPartition.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdfPartition.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdfPartition.BackColor = System.Drawing.SystemColors.Window
        Me.grdfPartition.ColumnInfo = "4,1,0,0,0,90,Columns:0{Width:19;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:138;Caption:""Dataset Label"";DataType:System.String;TextAlign:LeftCente" & _
        "r;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:100;Caption:""Percent of Data"";DataType:System.Double;TextAlign:RightCenter;" & _
        "}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Caption:""Number of Rows"";DataType:System.Int32;TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdfPartition.ContextMenu = Me.cmnuPreProcess
        Me.grdfPartition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdfPartition.ExtendLastCol = True
        Me.grdfPartition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdfPartition.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdfPartition.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdfPartition.Location = New System.Drawing.Point(0, 0)
        Me.grdfPartition.Name = "grdfPartition"
        Me.grdfPartition.Rows.Count = 3
        Me.grdfPartition.Size = New System.Drawing.Size(392, 208)
        Me.grdfPartition.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdfPartition.TabIndex = 1
        '
        'cmdCreateAll
        '
        Me.cmdCreateAll.Location = New System.Drawing.Point(24, 296)
        Me.cmdCreateAll.Name = "cmdCreateAll"
        Me.cmdCreateAll.Size = New System.Drawing.Size(144, 32)
        Me.cmdCreateAll.TabIndex = 2
        Me.cmdCreateAll.Text = "Create All Datasets"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(192, 296)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 32)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(312, 296)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(48, 32)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'cmnuPreProcess
        '
        Me.cmnuPreProcess.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeleteDataset})
        '
        'mnuDeleteDataset
        '
        Me.mnuDeleteDataset.Index = 0
        Me.mnuDeleteDataset.Text = "Delete Dataset"
        '
        'frmPartitionDataMultiple
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 342)
        Me.ContextMenu = Me.cmnuPreProcess
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCreateAll)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPartitionDataMultiple"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Partition Data"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grdfPartition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
