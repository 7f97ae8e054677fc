Partial Class frmCorrelation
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents crtJimmy As C1.Win.C1Chart.C1Chart
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbColumns As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbColumns As System.Windows.Forms.ListBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCorrelation))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbColumns = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbColumns = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.crtJimmy = New C1.Win.C1Chart.C1Chart
        Me.btnHelp = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.crtJimmy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbColumns)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbColumns)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 478)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Choose a Column"
        '
        'lbColumns
        '
        Me.lbColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbColumns.HorizontalExtent = 100
        Me.lbColumns.HorizontalScrollbar = True
        Me.lbColumns.Location = New System.Drawing.Point(3, 120)
        Me.lbColumns.Name = "lbColumns"
        Me.lbColumns.Size = New System.Drawing.Size(178, 355)
        Me.lbColumns.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(3, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(178, 27)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Correlation - Column Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbColumns
        '
        Me.cmbColumns.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbColumns.Location = New System.Drawing.Point(3, 72)
        Me.cmbColumns.Name = "cmbColumns"
        Me.cmbColumns.Size = New System.Drawing.Size(178, 21)
        Me.cmbColumns.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 48)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Choose a column and see how it is correlated with other numeric columns in this d" & _
        "ataset"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 8)
        Me.Label1.TabIndex = 8
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(184, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(416, 5)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'crtJimmy
        '
        Me.crtJimmy.DataSource = Nothing
        Me.crtJimmy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crtJimmy.Location = New System.Drawing.Point(184, 5)
        Me.crtJimmy.Name = "crtJimmy"
        Me.crtJimmy.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""""><StyleCollection><NamedStyle Name=""PlotArea"" ParentName=""Area""><StyleData>GradientStyle=None;Border=None,ControlText,1;BackColor2=;BackColor=Control;Opaque=True;HatchStyle=None;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Legend"" ParentName=""Legend.default""><StyleData>Font=Microsoft Sans Serif, 8.25pt;GradientStyle=None;ForeColor=ControlText;Border=None,Black,1;HatchStyle=None;Opaque=True;BackColor2=;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Footer"" ParentName=""Control""><StyleData>Font=Microsoft Sans Serif, 8.25pt;GradientStyle=None;ForeColor=ControlText;Border=None,Black,1;HatchStyle=None;Opaque=True;BackColor2=;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Area"" ParentName=""Area.default""><StyleData>Font=Microsoft Sans Serif, 8.25pt;GradientStyle=None;ForeColor=ControlText;Border=None,Black,1;HatchStyle=None;Opaque=True;BackColor2=;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Control"" ParentName=""Control.default""><StyleData>Font=Microsoft Sans Serif, 8.25pt;GradientStyle=None;ForeColor=ControlText;Border=None,Black,1;HatchStyle=None;Opaque=True;BackColor2=;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""AxisX"" ParentName=""Area""><StyleData>Font=Microsoft Sans Serif, 8.25pt;AlignVert=Bottom;Rotation=Rotate0;ForeColor=ControlText;Border=None,Transparent,1;AlignHorz=Center;Opaque=False;BackColor=Transparent;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""AxisY"" ParentName=""Area""><StyleData>Font=Microsoft Sans Serif, 8.25pt;AlignVert=Center;Rotation=Rotate270;ForeColor=ControlText;Border=None,Transparent,1;AlignHorz=Near;Opaque=False;BackColor=Transparent;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""LabelStyleDefault"" ParentName=""LabelStyleDefault.default""><StyleData /></NamedStyle><NamedStyle Name=""Legend.default"" ParentName=""Control""><StyleData>Border=None,Black,1;Wrap=False;AlignVert=Top;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""LabelStyleDefault.default"" ParentName=""Control""><StyleData>Border=None,Black,1;BackColor=Transparent;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Header"" ParentName=""Control""><StyleData>Font=Microsoft Sans Serif, 8.25pt;GradientStyle=None;ForeColor=ControlText;Border=None,Black,1;HatchStyle=None;Opaque=True;BackColor2=;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Control.default"" ParentName=""""><StyleData>ForeColor=ControlText;Border=None,Black,1;BackColor=Control;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""AxisY2"" ParentName=""Area""><StyleData>Rotation=Rotate90;Border=None,Transparent,1;AlignHorz=Far;BackColor=Transparent;AlignVert=Center;</StyleData></NamedStyle>" & _
        "<NamedStyle Name=""Area.default"" ParentName=""Control""><StyleData>Border=None,Black,1;AlignVert=Top;</StyleData></NamedStyle></StyleCollection>" & _
        "<ChartGroupsCollection><ChartGroup><DataSerializer Hole=""3.4028234663852886E+38"" DefaultSet=""True"" /><Name>Group1</Name><Stacked>True</Stacked><ChartType>Bar</ChartType><Pie>OtherOffset=0,Start=0</Pie><Bar>ClusterOverlap=0,ClusterWidth=50</Bar>" & _
        "<HiLoData>FillFalling=True,FillTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True</HiLoData><Bubble>EncodingMethod=Diameter,MaximumSize=20,MinimumSize=5</Bubble><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar>" & _
        "<Radar>Degrees=True,Filled=False,Start=0</Radar><Use3D>False</Use3D><Visible>True</Visible><ShowOutline>True</ShowOutline></ChartGroup>" & _
        "<ChartGroup><DataSerializer Hole=""3.4028234663852886E+38"" /><Name>Group2</Name><Stacked>False</Stacked><ChartType>XYPlot</ChartType><Pie>OtherOffset=0,Start=0</Pie><Bar>ClusterOverlap=0,ClusterWidth=50</Bar>" & _
        "<HiLoData>FillFalling=True,FillTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True</HiLoData><Bubble>EncodingMethod=Diameter,MaximumSize=20,MinimumSize=5</Bubble><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar>" & _
        "<Radar>Degrees=True,Filled=False,Start=0</Radar><Visible>True</Visible><ShowOutline>True</ShowOutline></ChartGroup></ChartGroupsCollection>" & _
        "<Header Compass=""North"" Visible=""False""><Text>Correlation Analysis</Text></Header><Footer Compass=""South"" Visible=""False""><Text>Footer text</Text></Footer><Legend Compass=""East"" Visible=""False""><Text /></Legend><ChartArea />" & _
        "<Axes><Axis Max=""6.025"" Min=""3.975"" UnitMajor=""0.5"" UnitMinor=""0.25"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" _onTop=""-1"" Compass=""South"" _Origin=""0"" _AutoOrigin=""False""><Text />" & _
        "<GridMajor Spacing=""0.1"" AutoSpace=""False"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" Color=""LightGray"" Pattern=""Dash"" /></Axis>" & _
        "<Axis Max=""1"" Min=""-1"" UnitMajor=""0.1"" UnitMinor=""0.05"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""False"" AutoMin=""False"" _onTop=""-1"" Compass=""West""><Text>Correlation</Text>" & _
        "<GridMajor Visible=""True"" AutoSpace=""True"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor Visible=""True"" AutoSpace=""True"" Color=""LightGray"" Pattern=""Dash"" /></Axis>" & _
        "<Axis Max=""0"" Min=""0"" UnitMajor=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True"" AutoMax=""True"" AutoMin=""True"" _onTop=""0"" Compass=""East""><Text />" & _
        "<GridMajor AutoSpace=""True"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" Color=""LightGray"" Pattern=""Dash"" /></Axis></Axes></Chart2DPropBag>"
        Me.crtJimmy.Size = New System.Drawing.Size(416, 473)
        Me.crtJimmy.TabIndex = 5
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(560, 8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(38, 24)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'frmCorrelation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 478)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.crtJimmy)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmCorrelation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Correlation Analysis"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.crtJimmy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
