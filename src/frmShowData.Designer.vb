<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowData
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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDatasets As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataSetName As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveDataset As System.Windows.Forms.Button
    Friend WithEvents btnSaveAllDatasets As System.Windows.Forms.Button
    Friend WithEvents splitMain As System.Windows.Forms.Splitter
    Friend WithEvents grdfMasterGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents crtMaster As C1.Win.C1Chart.C1Chart
    Friend WithEvents cmbInputOrDesired As System.Windows.Forms.ComboBox
    Friend WithEvents cmnuPreProcess As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCorrelation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSummaryStats As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDatasetSummary As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCleanData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMovingAverage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShift As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTransforms As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDifference As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPercentDifference As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSymbolTranslation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManageColumns As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScatterPlot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPartitionData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPartitionBatch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSample As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRandomizeRows As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRenameDataset As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteDataset As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbDatasets = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDataSetName = New System.Windows.Forms.TextBox
        Me.btnSaveDataset = New System.Windows.Forms.Button
        Me.btnSaveAllDatasets = New System.Windows.Forms.Button
        Me.splitMain = New System.Windows.Forms.Splitter
        Me.grdfMasterGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.crtMaster = New C1.Win.C1Chart.C1Chart
        Me.cmbInputOrDesired = New System.Windows.Forms.ComboBox
        Me.cmnuPreProcess = New System.Windows.Forms.ContextMenu
        Me.mnuCorrelation = New System.Windows.Forms.MenuItem
        Me.mnuSummaryStats = New System.Windows.Forms.MenuItem
        Me.mnuDatasetSummary = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuCleanData = New System.Windows.Forms.MenuItem
        Me.mnuMovingAverage = New System.Windows.Forms.MenuItem
        Me.mnuShift = New System.Windows.Forms.MenuItem
        Me.mnuTransforms = New System.Windows.Forms.MenuItem
        Me.mnuDifference = New System.Windows.Forms.MenuItem
        Me.mnuPercentDifference = New System.Windows.Forms.MenuItem
        Me.mnuSymbolTranslation = New System.Windows.Forms.MenuItem
        Me.mnuManageColumns = New System.Windows.Forms.MenuItem
        Me.mnuSep2 = New System.Windows.Forms.MenuItem
        Me.mnuPlot = New System.Windows.Forms.MenuItem
        Me.mnuScatterPlot = New System.Windows.Forms.MenuItem
        Me.mnuSep3 = New System.Windows.Forms.MenuItem
        Me.mnuPartitionData = New System.Windows.Forms.MenuItem
        Me.mnuPartitionBatch = New System.Windows.Forms.MenuItem
        Me.mnuSample = New System.Windows.Forms.MenuItem
        Me.mnuRandomizeRows = New System.Windows.Forms.MenuItem
        Me.mnuSep4 = New System.Windows.Forms.MenuItem
        Me.mnuRenameDataset = New System.Windows.Forms.MenuItem
        Me.mnuDeleteDataset = New System.Windows.Forms.MenuItem
        Me.pnlTop.SuspendLayout()
        CType(Me.grdfMasterGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.crtMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnSaveAllDatasets)
        Me.pnlTop.Controls.Add(Me.btnSaveDataset)
        Me.pnlTop.Controls.Add(Me.txtDataSetName)
        Me.pnlTop.Controls.Add(Me.Label2)
        Me.pnlTop.Controls.Add(Me.cmbDatasets)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(640, 32)
        Me.pnlTop.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Dataset:"
        '
        'cmbDatasets
        '
        Me.cmbDatasets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatasets.Location = New System.Drawing.Point(64, 5)
        Me.cmbDatasets.Name = "cmbDatasets"
        Me.cmbDatasets.Size = New System.Drawing.Size(160, 21)
        Me.cmbDatasets.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(232, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Label:"
        '
        'txtDataSetName
        '
        Me.txtDataSetName.Location = New System.Drawing.Point(272, 5)
        Me.txtDataSetName.Name = "txtDataSetName"
        Me.txtDataSetName.ReadOnly = True
        Me.txtDataSetName.Size = New System.Drawing.Size(160, 20)
        Me.txtDataSetName.TabIndex = 3
        '
        'btnSaveDataset
        '
        Me.btnSaveDataset.Location = New System.Drawing.Point(440, 4)
        Me.btnSaveDataset.Name = "btnSaveDataset"
        Me.btnSaveDataset.Size = New System.Drawing.Size(88, 23)
        Me.btnSaveDataset.TabIndex = 4
        Me.btnSaveDataset.Text = "Save Dataset"
        '
        'btnSaveAllDatasets
        '
        Me.btnSaveAllDatasets.Location = New System.Drawing.Point(536, 4)
        Me.btnSaveAllDatasets.Name = "btnSaveAllDatasets"
        Me.btnSaveAllDatasets.Size = New System.Drawing.Size(88, 23)
        Me.btnSaveAllDatasets.TabIndex = 5
        Me.btnSaveAllDatasets.Text = "Save All"
        '
        'crtMaster
        '
        Me.crtMaster.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.crtMaster.Location = New System.Drawing.Point(0, 296)
        Me.crtMaster.Name = "crtMaster"
        Me.crtMaster.Size = New System.Drawing.Size(640, 184)
        Me.crtMaster.TabIndex = 3
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitMain.Location = New System.Drawing.Point(0, 292)
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Size = New System.Drawing.Size(640, 4)
        Me.splitMain.TabIndex = 2
        Me.splitMain.TabStop = False
        '
        'grdfMasterGrid
        '
        Me.grdfMasterGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdfMasterGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdfMasterGrid.BackColor = System.Drawing.SystemColors.Window
        Me.grdfMasterGrid.ContextMenu = Me.cmnuPreProcess
        Me.grdfMasterGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdfMasterGrid.Location = New System.Drawing.Point(0, 32)
        Me.grdfMasterGrid.Name = "grdfMasterGrid"
        Me.grdfMasterGrid.Size = New System.Drawing.Size(640, 260)
        Me.grdfMasterGrid.TabIndex = 1
        '
        'cmbInputOrDesired
        '
        Me.cmbInputOrDesired.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInputOrDesired.Location = New System.Drawing.Point(0, 0)
        Me.cmbInputOrDesired.Name = "cmbInputOrDesired"
        Me.cmbInputOrDesired.Size = New System.Drawing.Size(121, 21)
        Me.cmbInputOrDesired.TabIndex = 4
        Me.cmbInputOrDesired.Visible = False
        '
        'cmnuPreProcess
        '
        Me.cmnuPreProcess.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCorrelation, Me.mnuSummaryStats, Me.mnuDatasetSummary, Me.mnuSep1, Me.mnuCleanData, Me.mnuMovingAverage, Me.mnuShift, Me.mnuTransforms, Me.mnuDifference, Me.mnuPercentDifference, Me.mnuSymbolTranslation, Me.mnuManageColumns, Me.mnuSep2, Me.mnuPlot, Me.mnuScatterPlot, Me.mnuSep3, Me.mnuPartitionData, Me.mnuPartitionBatch, Me.mnuSample, Me.mnuRandomizeRows, Me.mnuSep4, Me.mnuRenameDataset, Me.mnuDeleteDataset})
        '
        'mnuCorrelation
        '
        Me.mnuCorrelation.Index = 0
        Me.mnuCorrelation.Text = "Correlation..."
        '
        'mnuSummaryStats
        '
        Me.mnuSummaryStats.Index = 1
        Me.mnuSummaryStats.Text = "Summary Statistics..."
        '
        'mnuDatasetSummary
        '
        Me.mnuDatasetSummary.Index = 2
        Me.mnuDatasetSummary.Text = "Dataset Summary..."
        '
        'mnuSep1
        '
        Me.mnuSep1.Index = 3
        Me.mnuSep1.Text = "-"
        '
        'mnuCleanData
        '
        Me.mnuCleanData.Index = 4
        Me.mnuCleanData.Text = "Clean Data..."
        '
        'mnuMovingAverage
        '
        Me.mnuMovingAverage.Index = 5
        Me.mnuMovingAverage.Text = "Moving Average..."
        '
        'mnuShift
        '
        Me.mnuShift.Index = 6
        Me.mnuShift.Text = "Shift..."
        '
        'mnuTransforms
        '
        Me.mnuTransforms.Index = 7
        Me.mnuTransforms.Text = "Transforms..."
        '
        'mnuDifference
        '
        Me.mnuDifference.Index = 8
        Me.mnuDifference.Text = "Difference"
        '
        'mnuPercentDifference
        '
        Me.mnuPercentDifference.Index = 9
        Me.mnuPercentDifference.Text = "Percent Difference"
        '
        'mnuSymbolTranslation
        '
        Me.mnuSymbolTranslation.Index = 10
        Me.mnuSymbolTranslation.Text = "Symbol Translation"
        '
        'mnuManageColumns
        '
        Me.mnuManageColumns.Index = 11
        Me.mnuManageColumns.Text = "Manage Columns..."
        '
        'mnuSep2
        '
        Me.mnuSep2.Index = 12
        Me.mnuSep2.Text = "-"
        '
        'mnuPlot
        '
        Me.mnuPlot.Index = 13
        Me.mnuPlot.Text = "Plot..."
        '
        'mnuScatterPlot
        '
        Me.mnuScatterPlot.Index = 14
        Me.mnuScatterPlot.Text = "Scatter Plot..."
        '
        'mnuSep3
        '
        Me.mnuSep3.Index = 15
        Me.mnuSep3.Text = "-"
        '
        'mnuPartitionData
        '
        Me.mnuPartitionData.Index = 16
        Me.mnuPartitionData.Text = "Partition..."
        '
        'mnuPartitionBatch
        '
        Me.mnuPartitionBatch.Index = 17
        Me.mnuPartitionBatch.Text = "Batch Partition..."
        '
        'mnuSample
        '
        Me.mnuSample.Index = 18
        Me.mnuSample.Text = "Sample..."
        '
        'mnuRandomizeRows
        '
        Me.mnuRandomizeRows.Index = 19
        Me.mnuRandomizeRows.Text = "Randomize Rows"
        '
        'mnuSep4
        '
        Me.mnuSep4.Index = 20
        Me.mnuSep4.Text = "-"
        '
        'mnuRenameDataset
        '
        Me.mnuRenameDataset.Index = 21
        Me.mnuRenameDataset.Text = "Rename Dataset..."
        '
        'mnuDeleteDataset
        '
        Me.mnuDeleteDataset.Index = 22
        Me.mnuDeleteDataset.Text = "Delete Dataset"
        '
        'frmShowData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.grdfMasterGrid)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.crtMaster)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmShowData"
        Me.Text = "Data"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdfMasterGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.crtMaster, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
