Partial Class VehicleSettingsForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optMetric As System.Windows.Forms.RadioButton
    Friend WithEvents optImperial As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVehicleWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtContentsWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtTyreDiameter As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitTyreDiameter As System.Windows.Forms.Label
    Friend WithEvents lblUnitContentsWeight As System.Windows.Forms.Label
    Friend WithEvents lblUnitVehicleWeight As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtGearRatio1 As System.Windows.Forms.TextBox
    Friend WithEvents txtGearRatio2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGearRatio3 As System.Windows.Forms.TextBox
    Friend WithEvents txtGearRatio4 As System.Windows.Forms.TextBox
    Friend WithEvents txtGearRatio5 As System.Windows.Forms.TextBox
    Friend WithEvents txtGearRatio6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtGearRatioFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFrontalArea As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitFrontalArea As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtDragCoEfficient As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUnitTemperature As System.Windows.Forms.Label
    Friend WithEvents txtTemperature As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblUnitAtmosphericPressure As System.Windows.Forms.Label
    Friend WithEvents txtAtmosphericPressure As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPreset As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents chkExcludeDragHorsePower As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseSAECorrection As System.Windows.Forms.CheckBox
    Friend WithEvents cboDynoType As System.Windows.Forms.ComboBox
    Friend WithEvents txtCorrectionFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VehicleSettingsForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtDragCoEfficient = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblUnitFrontalArea = New System.Windows.Forms.Label()
        Me.txtFrontalArea = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtGearRatioFinal = New System.Windows.Forms.TextBox()
        Me.txtGearRatio6 = New System.Windows.Forms.TextBox()
        Me.txtGearRatio5 = New System.Windows.Forms.TextBox()
        Me.txtGearRatio4 = New System.Windows.Forms.TextBox()
        Me.txtGearRatio3 = New System.Windows.Forms.TextBox()
        Me.txtGearRatio2 = New System.Windows.Forms.TextBox()
        Me.txtGearRatio1 = New System.Windows.Forms.TextBox()
        Me.lblUnitVehicleWeight = New System.Windows.Forms.Label()
        Me.lblUnitContentsWeight = New System.Windows.Forms.Label()
        Me.lblUnitTyreDiameter = New System.Windows.Forms.Label()
        Me.txtTyreDiameter = New System.Windows.Forms.TextBox()
        Me.txtContentsWeight = New System.Windows.Forms.TextBox()
        Me.txtVehicleWeight = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optImperial = New System.Windows.Forms.RadioButton()
        Me.optMetric = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtTemperature = New System.Windows.Forms.TextBox()
        Me.txtAtmosphericPressure = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkUseSAECorrection = New System.Windows.Forms.CheckBox()
        Me.lblUnitTemperature = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblUnitAtmosphericPressure = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPreset = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.chkExcludeDragHorsePower = New System.Windows.Forms.CheckBox()
        Me.cboDynoType = New System.Windows.Forms.ComboBox()
        Me.txtCorrectionFactor = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.txtDragCoEfficient)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblUnitFrontalArea)
        Me.GroupBox1.Controls.Add(Me.txtFrontalArea)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txtGearRatioFinal)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio6)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio5)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio4)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio3)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio2)
        Me.GroupBox1.Controls.Add(Me.txtGearRatio1)
        Me.GroupBox1.Controls.Add(Me.lblUnitVehicleWeight)
        Me.GroupBox1.Controls.Add(Me.lblUnitContentsWeight)
        Me.GroupBox1.Controls.Add(Me.lblUnitTyreDiameter)
        Me.GroupBox1.Controls.Add(Me.txtTyreDiameter)
        Me.GroupBox1.Controls.Add(Me.txtContentsWeight)
        Me.GroupBox1.Controls.Add(Me.txtVehicleWeight)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 86)
        Me.GroupBox1.Name = StringTable.egs(-1388901004)
        Me.GroupBox1.Size = New System.Drawing.Size(425, 222)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = StringTable.egs(-1389026802)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(213, 193)
        Me.Label19.Name = StringTable.egs(-1389026782)
        Me.Label19.Size = New System.Drawing.Size(60, 17)
        Me.Label19.TabIndex = 41
        Me.Label19.Text = StringTable.egs(-1389025836)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(292, 20)
        Me.Label18.Name = StringTable.egs(-1389025827)
        Me.Label18.Size = New System.Drawing.Size(132, 14)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = StringTable.egs(-1389025841)
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(329, 37)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = StringTable.egs(-1388903539)
        Me.TextBox1.Size = New System.Drawing.Size(95, 160)
        Me.TextBox1.TabIndex = 39
        Me.TextBox1.Text = StringTable.egs(-1389025810)
        '
        'txtDragCoEfficient
        '
        Me.txtDragCoEfficient.Location = New System.Drawing.Point(169, 188)
        Me.txtDragCoEfficient.Name = StringTable.egs(-1389025975)
        Me.txtDragCoEfficient.Size = New System.Drawing.Size(40, 22)
        Me.txtDragCoEfficient.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.txtDragCoEfficient, StringTable.egs(-1389025938))
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(14, 190)
        Me.Label14.Name = StringTable.egs(-1389026015)
        Me.Label14.Size = New System.Drawing.Size(157, 19)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = StringTable.egs(-1389026093)
        '
        'lblUnitFrontalArea
        '
        Me.lblUnitFrontalArea.Location = New System.Drawing.Point(212, 171)
        Me.lblUnitFrontalArea.Name = StringTable.egs(-1389026049)
        Me.lblUnitFrontalArea.Size = New System.Drawing.Size(60, 17)
        Me.lblUnitFrontalArea.TabIndex = 36
        Me.lblUnitFrontalArea.Text = "m²"
        '
        'txtFrontalArea
        '
        Me.txtFrontalArea.Location = New System.Drawing.Point(169, 164)
        Me.txtFrontalArea.Name = StringTable.egs(-1389026149)
        Me.txtFrontalArea.Size = New System.Drawing.Size(40, 22)
        Me.txtFrontalArea.TabIndex = 35
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(14, 166)
        Me.Label13.Name = StringTable.egs(-1388874451)
        Me.Label13.Size = New System.Drawing.Size(126, 19)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = StringTable.egs(-1389026124)
        '
        'txtGearRatioFinal
        '
        Me.txtGearRatioFinal.Location = New System.Drawing.Point(248, 134)
        Me.txtGearRatioFinal.Name = StringTable.egs(-1389026217)
        Me.txtGearRatioFinal.Size = New System.Drawing.Size(39, 22)
        Me.txtGearRatioFinal.TabIndex = 26
        '
        'txtGearRatio6
        '
        Me.txtGearRatio6.Enabled = False
        Me.txtGearRatio6.Location = New System.Drawing.Point(209, 134)
        Me.txtGearRatio6.Name = StringTable.egs(-1389026225)
        Me.txtGearRatio6.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio6.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.txtGearRatio6, StringTable.egs(-1389026181))
        '
        'txtGearRatio5
        '
        Me.txtGearRatio5.Enabled = False
        Me.txtGearRatio5.Location = New System.Drawing.Point(170, 134)
        Me.txtGearRatio5.Name = StringTable.egs(-1389026294)
        Me.txtGearRatio5.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio5.TabIndex = 24
        '
        'txtGearRatio4
        '
        Me.txtGearRatio4.Enabled = False
        Me.txtGearRatio4.Location = New System.Drawing.Point(131, 134)
        Me.txtGearRatio4.Name = StringTable.egs(-1389026266)
        Me.txtGearRatio4.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio4.TabIndex = 23
        '
        'txtGearRatio3
        '
        Me.txtGearRatio3.Location = New System.Drawing.Point(92, 134)
        Me.txtGearRatio3.Name = StringTable.egs(-1389025326)
        Me.txtGearRatio3.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio3.TabIndex = 22
        '
        'txtGearRatio2
        '
        Me.txtGearRatio2.Enabled = False
        Me.txtGearRatio2.Location = New System.Drawing.Point(53, 134)
        Me.txtGearRatio2.Name = StringTable.egs(-1389025330)
        Me.txtGearRatio2.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio2.TabIndex = 21
        '
        'txtGearRatio1
        '
        Me.txtGearRatio1.Enabled = False
        Me.txtGearRatio1.Location = New System.Drawing.Point(14, 134)
        Me.txtGearRatio1.Name = StringTable.egs(-1389025286)
        Me.txtGearRatio1.Size = New System.Drawing.Size(36, 22)
        Me.txtGearRatio1.TabIndex = 20
        '
        'lblUnitVehicleWeight
        '
        Me.lblUnitVehicleWeight.Location = New System.Drawing.Point(185, 28)
        Me.lblUnitVehicleWeight.Name = StringTable.egs(-1389025386)
        Me.lblUnitVehicleWeight.Size = New System.Drawing.Size(25, 17)
        Me.lblUnitVehicleWeight.TabIndex = 18
        Me.lblUnitVehicleWeight.Text = "Kg"
        '
        'lblUnitContentsWeight
        '
        Me.lblUnitContentsWeight.Location = New System.Drawing.Point(185, 54)
        Me.lblUnitContentsWeight.Name = StringTable.egs(-1389025358)
        Me.lblUnitContentsWeight.Size = New System.Drawing.Size(25, 18)
        Me.lblUnitContentsWeight.TabIndex = 17
        Me.lblUnitContentsWeight.Text = "Kg"
        '
        'lblUnitTyreDiameter
        '
        Me.lblUnitTyreDiameter.Location = New System.Drawing.Point(185, 81)
        Me.lblUnitTyreDiameter.Name = StringTable.egs(-1389025450)
        Me.lblUnitTyreDiameter.Size = New System.Drawing.Size(25, 17)
        Me.lblUnitTyreDiameter.TabIndex = 16
        Me.lblUnitTyreDiameter.Text = "mm."
        '
        'txtTyreDiameter
        '
        Me.txtTyreDiameter.Location = New System.Drawing.Point(142, 74)
        Me.txtTyreDiameter.Name = StringTable.egs(-1389025419)
        Me.txtTyreDiameter.Size = New System.Drawing.Size(40, 22)
        Me.txtTyreDiameter.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtTyreDiameter, StringTable.egs(-1389025425))
        '
        'txtContentsWeight
        '
        Me.txtContentsWeight.Location = New System.Drawing.Point(142, 48)
        Me.txtContentsWeight.Name = StringTable.egs(-1389025488)
        Me.txtContentsWeight.Size = New System.Drawing.Size(40, 22)
        Me.txtContentsWeight.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.txtContentsWeight, StringTable.egs(-1389025496))
        '
        'txtVehicleWeight
        '
        Me.txtVehicleWeight.Location = New System.Drawing.Point(142, 23)
        Me.txtVehicleWeight.Name = StringTable.egs(-1389025658)
        Me.txtVehicleWeight.Size = New System.Drawing.Size(40, 22)
        Me.txtVehicleWeight.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtVehicleWeight, StringTable.egs(-1389025615))
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(14, 75)
        Me.Label4.Name = StringTable.egs(-1388889922)
        Me.Label4.Size = New System.Drawing.Size(83, 18)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = StringTable.egs(-1389025744)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 50)
        Me.Label3.Name = StringTable.egs(-1388889953)
        Me.Label3.Size = New System.Drawing.Size(132, 18)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = StringTable.egs(-1389025747)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 24)
        Me.Label2.Name = StringTable.egs(-1388903130)
        Me.Label2.Size = New System.Drawing.Size(131, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = StringTable.egs(-1389024817)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(248, 106)
        Me.Label12.Name = StringTable.egs(-1388874658)
        Me.Label12.Size = New System.Drawing.Size(74, 35)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = StringTable.egs(-1389024799)
        '
        'Label11
        '
        Me.Label11.Enabled = False
        Me.Label11.Location = New System.Drawing.Point(211, 115)
        Me.Label11.Name = StringTable.egs(-1388874731)
        Me.Label11.Size = New System.Drawing.Size(32, 19)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = StringTable.egs(-1389024872)
        '
        'Label10
        '
        Me.Label10.Enabled = False
        Me.Label10.Location = New System.Drawing.Point(172, 115)
        Me.Label10.Name = StringTable.egs(-1388873827)
        Me.Label10.Size = New System.Drawing.Size(32, 19)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = StringTable.egs(-1389024882)
        '
        'Label9
        '
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(133, 115)
        Me.Label9.Name = StringTable.egs(-1388873404)
        Me.Label9.Size = New System.Drawing.Size(32, 19)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = StringTable.egs(-1389024844)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(94, 115)
        Me.Label8.Name = StringTable.egs(-1388872945)
        Me.Label8.Size = New System.Drawing.Size(32, 19)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = StringTable.egs(-1389024838)
        '
        'Label7
        '
        Me.Label7.Enabled = False
        Me.Label7.Location = New System.Drawing.Point(55, 115)
        Me.Label7.Name = StringTable.egs(-1388873815)
        Me.Label7.Size = New System.Drawing.Size(32, 19)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = StringTable.egs(-1389024864)
        '
        'Label6
        '
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(16, 115)
        Me.Label6.Name = StringTable.egs(-1388873411)
        Me.Label6.Size = New System.Drawing.Size(32, 19)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = StringTable.egs(-1389024938)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(14, 99)
        Me.Label5.Name = StringTable.egs(-1388890018)
        Me.Label5.Size = New System.Drawing.Size(83, 19)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = StringTable.egs(-1389024932)
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox2.Controls.Add(Me.optImperial)
        Me.GroupBox2.Controls.Add(Me.optMetric)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 7)
        Me.GroupBox2.Name = StringTable.egs(-1388900404)
        Me.GroupBox2.Size = New System.Drawing.Size(427, 45)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = StringTable.egs(-1388881810)
        '
        'optImperial
        '
        Me.optImperial.Location = New System.Drawing.Point(227, 16)
        Me.optImperial.Name = StringTable.egs(-1389024949)
        Me.optImperial.Size = New System.Drawing.Size(183, 21)
        Me.optImperial.TabIndex = 2
        Me.optImperial.Text = StringTable.egs(-1389024903)
        '
        'optMetric
        '
        Me.optMetric.Checked = True
        Me.optMetric.Location = New System.Drawing.Point(23, 16)
        Me.optMetric.Name = StringTable.egs(-1389024999)
        Me.optMetric.Size = New System.Drawing.Size(198, 21)
        Me.optMetric.TabIndex = 1
        Me.optMetric.TabStop = True
        Me.optMetric.Text = StringTable.egs(-1389025015)
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 50
        '
        'txtTemperature
        '
        Me.txtTemperature.Location = New System.Drawing.Point(154, 73)
        Me.txtTemperature.Name = StringTable.egs(-1389025067)
        Me.txtTemperature.Size = New System.Drawing.Size(51, 22)
        Me.txtTemperature.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.txtTemperature, StringTable.egs(-1389025938))
        '
        'txtAtmosphericPressure
        '
        Me.txtAtmosphericPressure.Location = New System.Drawing.Point(154, 45)
        Me.txtAtmosphericPressure.Name = StringTable.egs(-1389025074)
        Me.txtAtmosphericPressure.Size = New System.Drawing.Size(51, 22)
        Me.txtAtmosphericPressure.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.txtAtmosphericPressure, StringTable.egs(-1389025938))
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox3.Controls.Add(Me.chkUseSAECorrection)
        Me.GroupBox3.Controls.Add(Me.lblUnitTemperature)
        Me.GroupBox3.Controls.Add(Me.txtTemperature)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.lblUnitAtmosphericPressure)
        Me.GroupBox3.Controls.Add(Me.txtAtmosphericPressure)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 346)
        Me.GroupBox3.Name = StringTable.egs(-1388875298)
        Me.GroupBox3.Size = New System.Drawing.Size(425, 105)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = StringTable.egs(-1389025053)
        '
        'chkUseSAECorrection
        '
        Me.chkUseSAECorrection.AutoSize = True
        Me.chkUseSAECorrection.Location = New System.Drawing.Point(15, 22)
        Me.chkUseSAECorrection.Name = StringTable.egs(-1389025151)
        Me.chkUseSAECorrection.Size = New System.Drawing.Size(189, 17)
        Me.chkUseSAECorrection.TabIndex = 21
        Me.chkUseSAECorrection.Text = StringTable.egs(-1389025113)
        Me.chkUseSAECorrection.UseVisualStyleBackColor = True
        '
        'lblUnitTemperature
        '
        Me.lblUnitTemperature.Location = New System.Drawing.Point(211, 79)
        Me.lblUnitTemperature.Name = StringTable.egs(-1389025213)
        Me.lblUnitTemperature.Size = New System.Drawing.Size(60, 18)
        Me.lblUnitTemperature.TabIndex = 54
        Me.lblUnitTemperature.Text = "°C"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(11, 76)
        Me.Label17.Name = StringTable.egs(-1389025171)
        Me.Label17.Size = New System.Drawing.Size(121, 19)
        Me.Label17.TabIndex = 52
        Me.Label17.Text = StringTable.egs(-1389025249)
        '
        'lblUnitAtmosphericPressure
        '
        Me.lblUnitAtmosphericPressure.Location = New System.Drawing.Point(211, 49)
        Me.lblUnitAtmosphericPressure.Name = StringTable.egs(-1389025230)
        Me.lblUnitAtmosphericPressure.Size = New System.Drawing.Size(60, 18)
        Me.lblUnitAtmosphericPressure.TabIndex = 51
        Me.lblUnitAtmosphericPressure.Text = "kPa"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(11, 48)
        Me.Label16.Name = StringTable.egs(-1389024295)
        Me.Label16.Size = New System.Drawing.Size(121, 20)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = StringTable.egs(-1389024309)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 63)
        Me.Label1.Name = StringTable.egs(-1388889156)
        Me.Label1.Size = New System.Drawing.Size(113, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = StringTable.egs(-1389024273)
        '
        'cboPreset
        '
        Me.cboPreset.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.cboPreset.Location = New System.Drawing.Point(118, 59)
        Me.cboPreset.Name = StringTable.egs(-1389024382)
        Me.cboPreset.Size = New System.Drawing.Size(311, 21)
        Me.cboPreset.TabIndex = 11
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdCancel.Location = New System.Drawing.Point(253, 495)
        Me.cmdCancel.Name = StringTable.egs(-1388903403)
        Me.cmdCancel.Size = New System.Drawing.Size(87, 28)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = StringTable.egs(-1388875516)
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdOK.Location = New System.Drawing.Point(160, 495)
        Me.cmdOK.Name = StringTable.egs(-1388903772)
        Me.cmdOK.Size = New System.Drawing.Size(87, 28)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = StringTable.egs(-1388875490)
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdApply.Location = New System.Drawing.Point(346, 495)
        Me.cmdApply.Name = StringTable.egs(-1389024334)
        Me.cmdApply.Size = New System.Drawing.Size(87, 28)
        Me.cmdApply.TabIndex = 19
        Me.cmdApply.Text = StringTable.egs(-1389024347)
        '
        'chkExcludeDragHorsePower
        '
        Me.chkExcludeDragHorsePower.AutoSize = True
        Me.chkExcludeDragHorsePower.Location = New System.Drawing.Point(7, 320)
        Me.chkExcludeDragHorsePower.Name = StringTable.egs(-1389024426)
        Me.chkExcludeDragHorsePower.Size = New System.Drawing.Size(421, 17)
        Me.chkExcludeDragHorsePower.TabIndex = 20
        Me.chkExcludeDragHorsePower.Text = StringTable.egs(-1389024439)
        Me.chkExcludeDragHorsePower.UseVisualStyleBackColor = True
        '
        'cboDynoType
        '
        Me.cboDynoType.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.cboDynoType.FormattingEnabled = True
        Me.cboDynoType.Location = New System.Drawing.Point(308, 462)
        Me.cboDynoType.Name = StringTable.egs(-1389024456)
        Me.cboDynoType.Size = New System.Drawing.Size(118, 21)
        Me.cboDynoType.TabIndex = 58
        '
        'txtCorrectionFactor
        '
        Me.txtCorrectionFactor.Location = New System.Drawing.Point(245, 461)
        Me.txtCorrectionFactor.Name = StringTable.egs(-1389024554)
        Me.txtCorrectionFactor.Size = New System.Drawing.Size(51, 22)
        Me.txtCorrectionFactor.TabIndex = 57
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 465)
        Me.Label15.Name = StringTable.egs(-1389024564)
        Me.Label15.Size = New System.Drawing.Size(241, 18)
        Me.Label15.TabIndex = 56
        Me.Label15.Text = StringTable.egs(-1389024514)
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label20.Location = New System.Drawing.Point(3, 496)
        Me.Label20.Name = StringTable.egs(-1389024625)
        Me.Label20.Size = New System.Drawing.Size(136, 27)
        Me.Label20.TabIndex = 59
        Me.Label20.Text = StringTable.egs(-1388895021)
        Me.Label20.Visible = False
        '
        'VehicleSettingsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(440, 533)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cboDynoType)
        Me.Controls.Add(Me.txtCorrectionFactor)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.chkExcludeDragHorsePower)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboPreset)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(StringTable.egs(-1388889248)), System.Drawing.Icon)
        Me.Name = StringTable.egs(-1389024591)
        Me.Text = StringTable.egs(-1389024600)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
