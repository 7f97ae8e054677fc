Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComputedColumns
  Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmComputedColumns))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.Label4 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.cmdApplyOnExisting = New System.Windows.Forms.Button
    Me.cmdAddAsNew = New System.Windows.Forms.Button
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.cmbColumns = New System.Windows.Forms.ComboBox
    Me.cmbTransforms = New System.Windows.Forms.ComboBox
    Me.cmdClose = New System.Windows.Forms.Button
    Me.btnHelp = New System.Windows.Forms.Button
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.cmdApplyOnExisting)
    Me.GroupBox1.Controls.Add(Me.cmdAddAsNew)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.cmbColumns)
    Me.GroupBox1.Controls.Add(Me.cmbTransforms)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(368, 136)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Apply a transform to a column."
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(152, 24)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(184, 23)
    Me.Label4.TabIndex = 7
    Me.Label4.Text = "Columns"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(24, 24)
    Me.Label3.Name = "Label3"
    Me.Label3.TabIndex = 6
    Me.Label3.Text = "Transformations"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'cmdApplyOnExisting
    '
    Me.cmdApplyOnExisting.Location = New System.Drawing.Point(188, 88)
    Me.cmdApplyOnExisting.Name = "cmdApplyOnExisting"
    Me.cmdApplyOnExisting.Size = New System.Drawing.Size(152, 32)
    Me.cmdApplyOnExisting.TabIndex = 5
    Me.cmdApplyOnExisting.Text = "Apply on Existing Column"
    '
    'cmdAddAsNew
    '
    Me.cmdAddAsNew.Location = New System.Drawing.Point(28, 88)
    Me.cmdAddAsNew.Name = "cmdAddAsNew"
    Me.cmdAddAsNew.Size = New System.Drawing.Size(152, 32)
    Me.cmdAddAsNew.TabIndex = 4
    Me.cmdAddAsNew.Text = "Add as New Column"
    '
    'Label2
    '
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(336, 40)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(16, 32)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = ")"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(128, 40)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(16, 32)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "("
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmbColumns
    '
    Me.cmbColumns.Location = New System.Drawing.Point(152, 48)
    Me.cmbColumns.Name = "cmbColumns"
    Me.cmbColumns.Size = New System.Drawing.Size(184, 21)
    Me.cmbColumns.TabIndex = 1
    '
    'cmbTransforms
    '
    Me.cmbTransforms.Items.AddRange(New Object() {"Negate", "Absolute", "Exponential", "LogE", "Log10", "Sin", "Cos", "Tan", "Sigmoid", "Tanh", "LinearSigmoid", "LinearTanh"})
    Me.cmbTransforms.Location = New System.Drawing.Point(24, 48)
    Me.cmbTransforms.Name = "cmbTransforms"
    Me.cmbTransforms.Size = New System.Drawing.Size(104, 21)
    Me.cmbTransforms.TabIndex = 0
    Me.cmbTransforms.Text = "Negate"
    '
    'cmdClose
    '
    Me.cmdClose.Location = New System.Drawing.Point(148, 152)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(88, 32)
    Me.cmdClose.TabIndex = 5
    Me.cmdClose.Text = "Close"
    '
    'btnHelp
    '
    Me.btnHelp.Location = New System.Drawing.Point(328, 152)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(48, 32)
    Me.btnHelp.TabIndex = 11
    Me.btnHelp.Text = "Help"
    '
    'frmComputedColumns
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(384, 198)
    Me.Controls.Add(Me.btnHelp)
    Me.Controls.Add(Me.cmdClose)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmComputedColumns"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Apply Transforms to Columns"
    Me.TopMost = True
    Me.GroupBox1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Private components As System.ComponentModel.IContainer
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents cmdAddAsNew As System.Windows.Forms.Button
  Friend WithEvents cmdApplyOnExisting As System.Windows.Forms.Button
  Friend WithEvents cmbTransforms As System.Windows.Forms.ComboBox
  Friend WithEvents cmbColumns As System.Windows.Forms.ComboBox
  Friend WithEvents cmdClose As System.Windows.Forms.Button
  Friend WithEvents btnHelp As System.Windows.Forms.Button
#End Region

End Class
