<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProject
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

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDataGrid As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents imageListTopMenu As System.Windows.Forms.ImageList
    Friend WithEvents panelLeft As System.Windows.Forms.Panel
    Friend WithEvents imageListLeftMenu As System.Windows.Forms.ImageList
    Friend WithEvents splitterLeftVer1 As System.Windows.Forms.Splitter
    Friend WithEvents panelTopLibrary As System.Windows.Forms.Panel
    Friend WithEvents splitterTopHor1 As System.Windows.Forms.Splitter
    Friend WithEvents panelCenterBack As System.Windows.Forms.Panel
    Friend WithEvents panelCenterFront As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridSettoAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenDataFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveDataset As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveDatasetAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProjectAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents tlbrProject As System.Windows.Forms.ToolBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuGridSetto100 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewProject As System.Windows.Forms.MenuItem
    Friend WithEvents btnSaveProjectAs As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnNewProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnOpenProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSaveProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuShowTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlotSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAboutDM As System.Windows.Forms.MenuItem
    Friend WithEvents OutlookBarCategory1 As OutlookBar.OutlookBarCategory
    Friend WithEvents btnBuildNN As OutlookBar.OutlookBarButton
    Friend WithEvents outlookBarLeft As OutlookBar.OutlookBar
    Friend WithEvents btnManageData As OutlookBar.OutlookBarButton
    Friend WithEvents mnuAdmin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpDoc As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProject))
        Me.mnuMainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuNewProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenDataFile = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuSaveDataset = New System.Windows.Forms.MenuItem
        Me.mnuSaveDatasetAs = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuSaveProject = New System.Windows.Forms.MenuItem
        Me.mnuSaveProjectAs = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuSaveAll = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuCloseProject = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuDataGrid = New System.Windows.Forms.MenuItem
        Me.mnuShowTags = New System.Windows.Forms.MenuItem
        Me.mnuGridSetto100 = New System.Windows.Forms.MenuItem
        Me.mnuGridSettoAll = New System.Windows.Forms.MenuItem
        Me.mnuPlotSettings = New System.Windows.Forms.MenuItem
        Me.mnuAdmin = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuAboutDM = New System.Windows.Forms.MenuItem
        Me.mnuHelpDoc = New System.Windows.Forms.MenuItem
        Me.tlbrProject = New System.Windows.Forms.ToolBar
        Me.btnNewProject = New System.Windows.Forms.ToolBarButton
        Me.btnOpenProject = New System.Windows.Forms.ToolBarButton
        Me.btnSaveProject = New System.Windows.Forms.ToolBarButton
        Me.btnSaveProjectAs = New System.Windows.Forms.ToolBarButton
        Me.imageListTopMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.panelLeft = New System.Windows.Forms.Panel
        Me.outlookBarLeft = New OutlookBar.OutlookBar
        Me.OutlookBarCategory1 = New OutlookBar.OutlookBarCategory
        Me.btnManageData = New OutlookBar.OutlookBarButton
        Me.btnBuildNN = New OutlookBar.OutlookBarButton
        Me.imageListLeftMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.splitterLeftVer1 = New System.Windows.Forms.Splitter
        Me.panelCenterBack = New System.Windows.Forms.Panel
        Me.panelCenterFront = New System.Windows.Forms.Panel
        Me.splitterTopHor1 = New System.Windows.Forms.Splitter
        Me.panelTopLibrary = New System.Windows.Forms.Panel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.panelLeft.SuspendLayout()
        Me.panelCenterBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMainMenu
        '
        Me.mnuMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuDataGrid, Me.MenuItem12})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewProject, Me.mnuOpenProject, Me.mnuOpenDataFile, Me.MenuItem4, Me.mnuSaveDataset, Me.mnuSaveDatasetAs, Me.MenuItem18, Me.mnuSaveProject, Me.mnuSaveProjectAs, Me.MenuItem8, Me.mnuSaveAll, Me.MenuItem5, Me.mnuCloseProject, Me.mnuExit})
        Me.MenuItem1.Text = "File"
        '
        'mnuNewProject
        '
        Me.mnuNewProject.Index = 0
        Me.mnuNewProject.Text = "New Project"
        '
        'mnuOpenProject
        '
        Me.mnuOpenProject.Index = 1
        Me.mnuOpenProject.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpenProject.Text = "Open Project..."
        '
        'mnuOpenDataFile
        '
        Me.mnuOpenDataFile.Index = 2
        Me.mnuOpenDataFile.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftO
        Me.mnuOpenDataFile.Text = "Open Data File..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'mnuSaveDataset
        '
        Me.mnuSaveDataset.Index = 4
        Me.mnuSaveDataset.Text = "Save Dataset"
        '
        'mnuSaveDatasetAs
        '
        Me.mnuSaveDatasetAs.Index = 5
        Me.mnuSaveDatasetAs.Text = "Save Dataset As..."
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 6
        Me.MenuItem18.Text = "-"
        '
        'mnuSaveProject
        '
        Me.mnuSaveProject.Index = 7
        Me.mnuSaveProject.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSaveProject.Text = "Save Project"
        '
        'mnuSaveProjectAs
        '
        Me.mnuSaveProjectAs.Index = 8
        Me.mnuSaveProjectAs.Text = "Save Project As..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 9
        Me.MenuItem8.Text = "-"
        '
        'mnuSaveAll
        '
        Me.mnuSaveAll.Index = 10
        Me.mnuSaveAll.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuSaveAll.Text = "Save All..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 11
        Me.MenuItem5.Text = "-"
        '
        'mnuCloseProject
        '
        Me.mnuCloseProject.Index = 12
        Me.mnuCloseProject.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.mnuCloseProject.Text = "Close Project"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 13
        Me.mnuExit.Text = "Exit"
        '
        'mnuDataGrid
        '
        Me.mnuDataGrid.Index = 1
        Me.mnuDataGrid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowTags, Me.mnuGridSetto100, Me.mnuGridSettoAll, Me.mnuPlotSettings, Me.mnuAdmin})
        Me.mnuDataGrid.Text = "View"
        '
        'mnuShowTags
        '
        Me.mnuShowTags.Index = 0
        Me.mnuShowTags.Text = "Show/Hide Column Tags"
        Me.mnuShowTags.Visible = False
        '
        'mnuGridSetto100
        '
        Me.mnuGridSetto100.Index = 1
        Me.mnuGridSetto100.Text = "Show first 100 Rows"
        '
        'mnuGridSettoAll
        '
        Me.mnuGridSettoAll.Index = 2
        Me.mnuGridSettoAll.Text = "Show all Rows"
        '
        'mnuPlotSettings
        '
        Me.mnuPlotSettings.Index = 3
        Me.mnuPlotSettings.Text = "Plot Settings..."
        '
        'mnuAdmin
        '
        Me.mnuAdmin.Index = 4
        Me.mnuAdmin.Text = "Admin Panel"
        Me.mnuAdmin.Visible = False
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 2
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAboutDM, Me.mnuHelpDoc})
        Me.MenuItem12.Text = "Help"
        '
        'mnuAboutDM
        '
        Me.mnuAboutDM.Index = 0
        Me.mnuAboutDM.Text = "About CaldeNex Data Manager"
        '
        'mnuHelpDoc
        '
        Me.mnuHelpDoc.Index = 1
        Me.mnuHelpDoc.Text = "Help Documentation"
        '
        'tlbrProject
        '
        Me.tlbrProject.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tlbrProject.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnNewProject, Me.btnOpenProject, Me.btnSaveProject, Me.btnSaveProjectAs})
        Me.tlbrProject.DropDownArrows = True
        Me.tlbrProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlbrProject.ImageList = Me.imageListTopMenu
        Me.tlbrProject.Location = New System.Drawing.Point(0, 0)
        Me.tlbrProject.Name = "tlbrProject"
        Me.tlbrProject.ShowToolTips = True
        Me.tlbrProject.Size = New System.Drawing.Size(632, 41)
        Me.tlbrProject.TabIndex = 1
        '
        'btnNewProject
        '
        Me.btnNewProject.ImageIndex = 0
        Me.btnNewProject.Text = "New Project"
        Me.btnNewProject.ToolTipText = "New Project"
        '
        'btnOpenProject
        '
        Me.btnOpenProject.ImageIndex = 1
        Me.btnOpenProject.Text = "Open Project"
        Me.btnOpenProject.ToolTipText = "Open Project"
        '
        'btnSaveProject
        '
        Me.btnSaveProject.ImageIndex = 2
        Me.btnSaveProject.Text = "Save Project"
        Me.btnSaveProject.ToolTipText = "Save Project"
        '
        'btnSaveProjectAs
        '
        Me.btnSaveProjectAs.ImageIndex = 3
        Me.btnSaveProjectAs.Text = "Save Project as..."
        Me.btnSaveProjectAs.ToolTipText = "Save Project As..."
        Me.btnSaveProjectAs.Visible = False
        '
        'imageListTopMenu
        '
        Me.imageListTopMenu.ImageSize = New System.Drawing.Size(16, 16)
        Me.imageListTopMenu.ImageStream = CType(resources.GetObject("imageListTopMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListTopMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'panelLeft
        '
        Me.panelLeft.Controls.Add(Me.outlookBarLeft)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 41)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(136, 405)
        Me.panelLeft.TabIndex = 0
        '
        'outlookBarLeft
        '
        Me.outlookBarLeft.BackColor = System.Drawing.SystemColors.ControlDark
        Me.outlookBarLeft.Categories.Add(Me.OutlookBarCategory1)
        Me.outlookBarLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outlookBarLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.outlookBarLeft.ImageList = Me.imageListLeftMenu
        Me.outlookBarLeft.Location = New System.Drawing.Point(0, 0)
        Me.outlookBarLeft.Name = "outlookBarLeft"
        Me.outlookBarLeft.SelectedCategory = Me.OutlookBarCategory1
        Me.outlookBarLeft.Size = New System.Drawing.Size(136, 405)
        Me.outlookBarLeft.TabIndex = 2
        '
        'OutlookBarCategory1
        '
        Me.OutlookBarCategory1.Buttons.Add(Me.btnManageData)
        Me.OutlookBarCategory1.Buttons.Add(Me.btnBuildNN)
        Me.OutlookBarCategory1.HighlightType = OutlookBar.ButtonHighlightType.Full
        Me.OutlookBarCategory1.Text = "Import/Manage Data"
        '
        'btnManageData
        '
        Me.btnManageData.ImageIndex = 3
        Me.btnManageData.Tag = Nothing
        Me.btnManageData.Text = "Manage Data"
        '
        'btnBuildNN
        '
        Me.btnBuildNN.ImageIndex = 2
        Me.btnBuildNN.Tag = Nothing
        Me.btnBuildNN.Text = "Build Neural Models"
        '
        'imageListLeftMenu
        '
        Me.imageListLeftMenu.ImageSize = New System.Drawing.Size(60, 55)
        Me.imageListLeftMenu.ImageStream = CType(resources.GetObject("imageListLeftMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListLeftMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'splitterLeftVer1
        '
        Me.splitterLeftVer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitterLeftVer1.Location = New System.Drawing.Point(136, 41)
        Me.splitterLeftVer1.Name = "splitterLeftVer1"
        Me.splitterLeftVer1.Size = New System.Drawing.Size(7, 405)
        Me.splitterLeftVer1.TabIndex = 2
        Me.splitterLeftVer1.TabStop = False
        '
        'panelCenterBack
        '
        Me.panelCenterBack.Controls.Add(Me.panelCenterFront)
        Me.panelCenterBack.Controls.Add(Me.splitterTopHor1)
        Me.panelCenterBack.Controls.Add(Me.panelTopLibrary)
        Me.panelCenterBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCenterBack.Location = New System.Drawing.Point(143, 41)
        Me.panelCenterBack.Name = "panelCenterBack"
        Me.panelCenterBack.Size = New System.Drawing.Size(489, 405)
        Me.panelCenterBack.TabIndex = 3
        '
        'panelCenterFront
        '
        Me.panelCenterFront.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCenterFront.Location = New System.Drawing.Point(0, 87)
        Me.panelCenterFront.Name = "panelCenterFront"
        Me.panelCenterFront.Size = New System.Drawing.Size(489, 318)
        Me.panelCenterFront.TabIndex = 2
        '
        'splitterTopHor1
        '
        Me.splitterTopHor1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splitterTopHor1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.splitterTopHor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitterTopHor1.Location = New System.Drawing.Point(0, 80)
        Me.splitterTopHor1.Name = "splitterTopHor1"
        Me.splitterTopHor1.Size = New System.Drawing.Size(489, 7)
        Me.splitterTopHor1.TabIndex = 1
        Me.splitterTopHor1.TabStop = False
        '
        'panelTopLibrary
        '
        Me.panelTopLibrary.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTopLibrary.Location = New System.Drawing.Point(0, 0)
        Me.panelTopLibrary.Name = "panelTopLibrary"
        Me.panelTopLibrary.Size = New System.Drawing.Size(489, 80)
        Me.panelTopLibrary.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "xml"
        Me.OpenFileDialog1.DereferenceLinks = False
        Me.OpenFileDialog1.FilterIndex = 2
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "xml"
        Me.SaveFileDialog1.FilterIndex = 2
        Me.SaveFileDialog1.Title = "Save"
        '
        'frmProject
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.panelCenterBack)
        Me.Controls.Add(Me.splitterLeftVer1)
        Me.Controls.Add(Me.panelLeft)
        Me.Controls.Add(Me.tlbrProject)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mnuMainMenu
        Me.Name = "frmProject"
        Me.Text = "CaldeNex Data Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.panelLeft.ResumeLayout(False)
        Me.panelCenterBack.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
