<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupDatasets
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbTrain As System.Windows.Forms.ComboBox
    Friend WithEvents cmbXV As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTest As System.Windows.Forms.ComboBox
    Friend WithEvents cmdLaunchNB As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblRowsTr As System.Windows.Forms.Label
    Friend WithEvents lblColsTr As System.Windows.Forms.Label
    Friend WithEvents tbColsTr As System.Windows.Forms.TextBox
    Friend WithEvents tbRowsTr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDesiredTr As System.Windows.Forms.TextBox
    Friend WithEvents tbInputsTr As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbColsXV As System.Windows.Forms.TextBox
    Friend WithEvents tbDesiredXV As System.Windows.Forms.TextBox
    Friend WithEvents tbInputsXV As System.Windows.Forms.TextBox
    Friend WithEvents tbRowsXV As System.Windows.Forms.TextBox
    Friend WithEvents tbDesiredTst As System.Windows.Forms.TextBox
    Friend WithEvents tbInputsTst As System.Windows.Forms.TextBox
    Friend WithEvents tbRowsTst As System.Windows.Forms.TextBox
    Friend WithEvents tbColsTst As System.Windows.Forms.TextBox
    Friend WithEvents cmdLoadData As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbDesiredProd As System.Windows.Forms.TextBox
    Friend WithEvents tbInputsProd As System.Windows.Forms.TextBox
    Friend WithEvents tbRowsProd As System.Windows.Forms.TextBox
    Friend WithEvents tbColsProd As System.Windows.Forms.TextBox
    Friend WithEvents cmbProduction As System.Windows.Forms.ComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetupDatasets))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbDesiredTr = New System.Windows.Forms.TextBox
        Me.tbInputsTr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbRowsTr = New System.Windows.Forms.TextBox
        Me.tbColsTr = New System.Windows.Forms.TextBox
        Me.lblColsTr = New System.Windows.Forms.Label
        Me.lblRowsTr = New System.Windows.Forms.Label
        Me.cmbTrain = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbDesiredXV = New System.Windows.Forms.TextBox
        Me.tbInputsXV = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbRowsXV = New System.Windows.Forms.TextBox
        Me.tbColsXV = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbXV = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbDesiredTst = New System.Windows.Forms.TextBox
        Me.tbInputsTst = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.tbRowsTst = New System.Windows.Forms.TextBox
        Me.tbColsTst = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmbTest = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdLaunchNB = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdLoadData = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.tbDesiredProd = New System.Windows.Forms.TextBox
        Me.tbInputsProd = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.tbRowsProd = New System.Windows.Forms.TextBox
        Me.tbColsProd = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmbProduction = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.tbDesiredTr)
        Me.GroupBox1.Controls.Add(Me.tbInputsTr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.tbRowsTr)
        Me.GroupBox1.Controls.Add(Me.tbColsTr)
        Me.GroupBox1.Controls.Add(Me.lblColsTr)
        Me.GroupBox1.Controls.Add(Me.lblRowsTr)
        Me.GroupBox1.Controls.Add(Me.cmbTrain)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 122)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Training"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "(Outputs)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbDesiredTr
        '
        Me.tbDesiredTr.Location = New System.Drawing.Point(280, 84)
        Me.tbDesiredTr.Name = "tbDesiredTr"
        Me.tbDesiredTr.ReadOnly = True
        Me.tbDesiredTr.Size = New System.Drawing.Size(40, 20)
        Me.tbDesiredTr.TabIndex = 9
        Me.tbDesiredTr.Text = ""
        '
        'tbInputsTr
        '
        Me.tbInputsTr.Location = New System.Drawing.Point(280, 58)
        Me.tbInputsTr.Name = "tbInputsTr"
        Me.tbInputsTr.ReadOnly = True
        Me.tbInputsTr.Size = New System.Drawing.Size(40, 20)
        Me.tbInputsTr.TabIndex = 8
        Me.tbInputsTr.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(168, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Number of Inputs :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(168, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Number of Desired:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbRowsTr
        '
        Me.tbRowsTr.Location = New System.Drawing.Point(120, 84)
        Me.tbRowsTr.Name = "tbRowsTr"
        Me.tbRowsTr.ReadOnly = True
        Me.tbRowsTr.Size = New System.Drawing.Size(40, 20)
        Me.tbRowsTr.TabIndex = 5
        Me.tbRowsTr.Text = ""
        '
        'tbColsTr
        '
        Me.tbColsTr.Location = New System.Drawing.Point(120, 58)
        Me.tbColsTr.Name = "tbColsTr"
        Me.tbColsTr.ReadOnly = True
        Me.tbColsTr.Size = New System.Drawing.Size(40, 20)
        Me.tbColsTr.TabIndex = 4
        Me.tbColsTr.Text = ""
        '
        'lblColsTr
        '
        Me.lblColsTr.Location = New System.Drawing.Point(8, 60)
        Me.lblColsTr.Name = "lblColsTr"
        Me.lblColsTr.Size = New System.Drawing.Size(112, 16)
        Me.lblColsTr.TabIndex = 3
        Me.lblColsTr.Text = "Number of Columns :"
        Me.lblColsTr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRowsTr
        '
        Me.lblRowsTr.Location = New System.Drawing.Point(8, 86)
        Me.lblRowsTr.Name = "lblRowsTr"
        Me.lblRowsTr.Size = New System.Drawing.Size(112, 16)
        Me.lblRowsTr.TabIndex = 2
        Me.lblRowsTr.Text = "Number of Rows :"
        Me.lblRowsTr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTrain
        '
        Me.cmbTrain.Location = New System.Drawing.Point(8, 32)
        Me.cmbTrain.Name = "cmbTrain"
        Me.cmbTrain.Size = New System.Drawing.Size(312, 21)
        Me.cmbTrain.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select the dataset to be used for training"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.tbDesiredXV)
        Me.GroupBox2.Controls.Add(Me.tbInputsXV)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.tbRowsXV)
        Me.GroupBox2.Controls.Add(Me.tbColsXV)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cmbXV)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(342, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(328, 122)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cross Validation"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(192, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "(Outputs)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbDesiredXV
        '
        Me.tbDesiredXV.Location = New System.Drawing.Point(280, 82)
        Me.tbDesiredXV.Name = "tbDesiredXV"
        Me.tbDesiredXV.ReadOnly = True
        Me.tbDesiredXV.Size = New System.Drawing.Size(40, 20)
        Me.tbDesiredXV.TabIndex = 18
        Me.tbDesiredXV.Text = ""
        '
        'tbInputsXV
        '
        Me.tbInputsXV.Location = New System.Drawing.Point(280, 58)
        Me.tbInputsXV.Name = "tbInputsXV"
        Me.tbInputsXV.ReadOnly = True
        Me.tbInputsXV.Size = New System.Drawing.Size(40, 20)
        Me.tbInputsXV.TabIndex = 17
        Me.tbInputsXV.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(168, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Number of Inputs :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(168, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 16)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Number of Desired:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbRowsXV
        '
        Me.tbRowsXV.Location = New System.Drawing.Point(120, 82)
        Me.tbRowsXV.Name = "tbRowsXV"
        Me.tbRowsXV.ReadOnly = True
        Me.tbRowsXV.Size = New System.Drawing.Size(40, 20)
        Me.tbRowsXV.TabIndex = 14
        Me.tbRowsXV.Text = ""
        '
        'tbColsXV
        '
        Me.tbColsXV.Location = New System.Drawing.Point(120, 58)
        Me.tbColsXV.Name = "tbColsXV"
        Me.tbColsXV.ReadOnly = True
        Me.tbColsXV.Size = New System.Drawing.Size(40, 20)
        Me.tbColsXV.TabIndex = 13
        Me.tbColsXV.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Number of Columns :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 16)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Number of Rows :"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbXV
        '
        Me.cmbXV.Location = New System.Drawing.Point(8, 32)
        Me.cmbXV.Name = "cmbXV"
        Me.cmbXV.Size = New System.Drawing.Size(312, 21)
        Me.cmbXV.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(304, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select the dataset to be used for cross-validation"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.tbDesiredTst)
        Me.GroupBox3.Controls.Add(Me.tbInputsTst)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.tbRowsTst)
        Me.GroupBox3.Controls.Add(Me.tbColsTst)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.cmbTest)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(328, 122)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Testing"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(192, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 16)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "(Outputs)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbDesiredTst
        '
        Me.tbDesiredTst.Location = New System.Drawing.Point(280, 82)
        Me.tbDesiredTst.Name = "tbDesiredTst"
        Me.tbDesiredTst.ReadOnly = True
        Me.tbDesiredTst.Size = New System.Drawing.Size(40, 20)
        Me.tbDesiredTst.TabIndex = 27
        Me.tbDesiredTst.Text = ""
        '
        'tbInputsTst
        '
        Me.tbInputsTst.Location = New System.Drawing.Point(280, 58)
        Me.tbInputsTst.Name = "tbInputsTst"
        Me.tbInputsTst.ReadOnly = True
        Me.tbInputsTst.Size = New System.Drawing.Size(40, 20)
        Me.tbInputsTst.TabIndex = 26
        Me.tbInputsTst.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(168, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Number of Inputs :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(168, 84)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 16)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Number of Desired:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbRowsTst
        '
        Me.tbRowsTst.Location = New System.Drawing.Point(120, 82)
        Me.tbRowsTst.Name = "tbRowsTst"
        Me.tbRowsTst.ReadOnly = True
        Me.tbRowsTst.Size = New System.Drawing.Size(40, 20)
        Me.tbRowsTst.TabIndex = 23
        Me.tbRowsTst.Text = ""
        '
        'tbColsTst
        '
        Me.tbColsTst.Location = New System.Drawing.Point(120, 58)
        Me.tbColsTst.Name = "tbColsTst"
        Me.tbColsTst.ReadOnly = True
        Me.tbColsTst.Size = New System.Drawing.Size(40, 20)
        Me.tbColsTst.TabIndex = 22
        Me.tbColsTst.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Number of Columns :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 84)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 16)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Number of Rows :"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTest
        '
        Me.cmbTest.Location = New System.Drawing.Point(8, 32)
        Me.cmbTest.Name = "cmbTest"
        Me.cmbTest.Size = New System.Drawing.Size(312, 21)
        Me.cmbTest.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Select the dataset to be used for testing"
        '
        'cmdLaunchNB
        '
        Me.cmdLaunchNB.Location = New System.Drawing.Point(16, 264)
        Me.cmdLaunchNB.Name = "cmdLaunchNB"
        Me.cmdLaunchNB.Size = New System.Drawing.Size(170, 40)
        Me.cmdLaunchNB.TabIndex = 3
        Me.cmdLaunchNB.Text = "Launch Neural Builder"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(416, 264)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(96, 40)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdLoadData
        '
        Me.cmdLoadData.Location = New System.Drawing.Point(216, 264)
        Me.cmdLoadData.Name = "cmdLoadData"
        Me.cmdLoadData.Size = New System.Drawing.Size(170, 40)
        Me.cmdLoadData.TabIndex = 5
        Me.cmdLoadData.Text = "Load Data Into Breadboard"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.tbDesiredProd)
        Me.GroupBox4.Controls.Add(Me.tbInputsProd)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.tbRowsProd)
        Me.GroupBox4.Controls.Add(Me.tbColsProd)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.cmbProduction)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Location = New System.Drawing.Point(342, 136)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(328, 122)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Production"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(192, 100)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 16)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "(Outputs)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label17.Visible = False
        '
        'tbDesiredProd
        '
        Me.tbDesiredProd.Location = New System.Drawing.Point(280, 82)
        Me.tbDesiredProd.Name = "tbDesiredProd"
        Me.tbDesiredProd.ReadOnly = True
        Me.tbDesiredProd.Size = New System.Drawing.Size(40, 20)
        Me.tbDesiredProd.TabIndex = 27
        Me.tbDesiredProd.Text = ""
        Me.tbDesiredProd.Visible = False
        '
        'tbInputsProd
        '
        Me.tbInputsProd.Location = New System.Drawing.Point(280, 58)
        Me.tbInputsProd.Name = "tbInputsProd"
        Me.tbInputsProd.ReadOnly = True
        Me.tbInputsProd.Size = New System.Drawing.Size(40, 20)
        Me.tbInputsProd.TabIndex = 26
        Me.tbInputsProd.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(168, 60)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 16)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Number of Inputs :"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(168, 84)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(112, 16)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "Number of Desired:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label19.Visible = False
        '
        'tbRowsProd
        '
        Me.tbRowsProd.Location = New System.Drawing.Point(120, 82)
        Me.tbRowsProd.Name = "tbRowsProd"
        Me.tbRowsProd.ReadOnly = True
        Me.tbRowsProd.Size = New System.Drawing.Size(40, 20)
        Me.tbRowsProd.TabIndex = 23
        Me.tbRowsProd.Text = ""
        '
        'tbColsProd
        '
        Me.tbColsProd.Location = New System.Drawing.Point(120, 58)
        Me.tbColsProd.Name = "tbColsProd"
        Me.tbColsProd.ReadOnly = True
        Me.tbColsProd.Size = New System.Drawing.Size(40, 20)
        Me.tbColsProd.TabIndex = 22
        Me.tbColsProd.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 16)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "Number of Columns :"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 84)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 16)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Number of Rows :"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbProduction
        '
        Me.cmbProduction.Location = New System.Drawing.Point(8, 32)
        Me.cmbProduction.Name = "cmbProduction"
        Me.cmbProduction.Size = New System.Drawing.Size(312, 21)
        Me.cmbProduction.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(304, 16)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Select the dataset to be used for production"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(592, 264)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 40)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'frmSetupDatasets
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(676, 312)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cmdLoadData)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdLaunchNB)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupDatasets"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup Datasets"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
