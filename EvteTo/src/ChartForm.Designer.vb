Partial Friend NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim chartArea1 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea
        Dim chartArea2 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea
        Dim legend1 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChartForm))
        Me.SetChartContextMenu(New System.Windows.Forms.ContextMenu)
        Me.SetZoomOutMenuItem(New System.Windows.Forms.MenuItem)
        Me.SetHorizontalZoomMenuItem(New System.Windows.Forms.MenuItem)
        Me.SetCalcPowerTorqueMenuItem(New System.Windows.Forms.MenuItem)
        Me.SetSaveAsImageMenuItem(New System.Windows.Forms.MenuItem)
        Me.SetDataItemsPanel(New System.Windows.Forms.Panel)
        Me.SetResultTabs(New System.Windows.Forms.TabControl)
        Me.SetResultTab(New System.Windows.Forms.TabPage)
        Me.SetFavouritesTwoCombo(New System.Windows.Forms.ComboBox)
        Me.SetLogTwoList(New System.Windows.Forms.ListView)
        Me.SetSampleTab(New System.Windows.Forms.TabPage)
        Me.SetRunGroup(New System.Windows.Forms.GroupBox)
        Me.SetMaxSamplesBox(New System.Windows.Forms.TextBox)
        Me.SetMaxSamplesCaption(New System.Windows.Forms.Label)
        Me.SetLogOneCaption(New System.Windows.Forms.Label)
        Me.SetTargetIncrementBox(New System.Windows.Forms.TextBox)
        Me.SetTargetIncrementCaption(New System.Windows.Forms.Label)
        Me.SetTargetEndBox(New System.Windows.Forms.TextBox)
        Me.SetTargetStartCaption(New System.Windows.Forms.Label)
        Me.SetTargetStartBox(New System.Windows.Forms.TextBox)
        Me.SetPowerLabel(New System.Windows.Forms.Label)
        Me.SetTpsMinBox(New System.Windows.Forms.TextBox)
        Me.SetTpsMinCaption(New System.Windows.Forms.Label)
        Me.SetLineTensionCaption(New System.Windows.Forms.Label)
        Me.SetTargetCaption(New System.Windows.Forms.Label)
        Me.SetLineTensionBox(New System.Windows.Forms.TextBox)
        Me.SetPeakTorqueTwoLabel(New System.Windows.Forms.Label)
        Me.SetPeakPowerTwoLabel(New System.Windows.Forms.Label)
        Me.SetSmoothingCombo(New System.Windows.Forms.ComboBox)
        Me.SetCalcPowerButton(New System.Windows.Forms.Button)
        Me.SetSmoothingCaption(New System.Windows.Forms.Label)
        Me.SetCalcTorqueButton(New System.Windows.Forms.Button)
        Me.SetTorqueCaption(New System.Windows.Forms.Label)
        Me.SetGearCaption(New System.Windows.Forms.Label)
        Me.SetPowerRpmCombo(New System.Windows.Forms.ComboBox)
        Me.SetPowerRpmCaption(New System.Windows.Forms.Label)
        Me.SetDisplayTorqueCheck(New System.Windows.Forms.CheckBox)
        Me.SetDisplayPowerCheck(New System.Windows.Forms.CheckBox)
        Me.SetPeakPowerLabel(New System.Windows.Forms.Label)
        Me.SetGearSelector(New System.Windows.Forms.ComboBox)
        Me.SetGearCaptionLabel(New System.Windows.Forms.Label)
        Me.SetPeakTorqueLabel(New System.Windows.Forms.Label)
        Me.SetDisplayLogDataCheck(New System.Windows.Forms.CheckBox)
        Me.SetStepTwoLabel(New System.Windows.Forms.Label)
        Me.SetRunsCombo(New System.Windows.Forms.ComboBox)
        Me.SetMainTabs(New System.Windows.Forms.TabControl)
        Me.SetMainTab(New System.Windows.Forms.TabPage)
        Me.SetLogOneList(New System.Windows.Forms.ListView)
        Me.SetFavouritesOneCombo(New System.Windows.Forms.ComboBox)
        Me.SetChart(New Dundas.Charting.WinControl.Chart)
        Me.SetMainSplitter(New System.Windows.Forms.Splitter)
        Me.SetLeftPanel(New System.Windows.Forms.Panel)
        Me.SetCrossTabButton(New System.Windows.Forms.Button)
        Me.SetLogTwoLabel(New System.Windows.Forms.Label)
        Me.SetMapTracerButton(New System.Windows.Forms.Button)
        Me.SetSyncCheck(New System.Windows.Forms.CheckBox)
        Me.SetZoomOutButton(New System.Windows.Forms.Button)
        Me.SetChartTemplateCombo(New System.Windows.Forms.ComboBox)
        Me.SetChartTemplateCaption(New System.Windows.Forms.Label)
        Me.SetLogOneLabel(New System.Windows.Forms.Label)
        Me.SetLoadLogOneButton(New System.Windows.Forms.Button)
        Me.SetRangeBarOne(New RangeBar)
        Me.SetLoadLogTwoButton(New System.Windows.Forms.Button)
        Me.SetRangeBarTwo(New RangeBar)
        Me.SetToolTip2(New System.Windows.Forms.ToolTip(Me._components))
        Me.GetDataItemsPanel().SuspendLayout()
        Me.GetResultTabs().SuspendLayout()
        Me.GetResultTab().SuspendLayout()
        Me.GetSampleTab().SuspendLayout()
        Me.GetRunGroup().SuspendLayout()
        Me.GetMainTabs().SuspendLayout()
        Me.GetMainTab().SuspendLayout()
        CType(Me.GetChart(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetLeftPanel().SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartContextMenu
        '
        Me.GetChartContextMenu().MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.GetZoomOutMenuItem(), Me.GetHorizontalZoomMenuItem(), Me.GetCalcPowerTorqueMenuItem(), Me.GetSaveAsImageMenuItem()})
        '
        'ZoomOutMenuItem
        '
        Me.GetZoomOutMenuItem().Index = 0
        Me.GetZoomOutMenuItem().Text = StringTable.GetString(-1388875062)
        '
        'HorizontalZoomMenuItem
        '
        Me.GetHorizontalZoomMenuItem().Index = 1
        Me.GetHorizontalZoomMenuItem().Text = StringTable.GetString(-1388875011)
        '
        'CalcPowerTorqueMenuItem
        '
        Me.GetCalcPowerTorqueMenuItem().Index = 2
        Me.GetCalcPowerTorqueMenuItem().Text = StringTable.GetString(-1388875107)
        '
        'SaveAsImageMenuItem
        '
        Me.GetSaveAsImageMenuItem().Index = 3
        Me.GetSaveAsImageMenuItem().Text = StringTable.GetString(-1388875074)
        '
        'DataItemsPanel
        '
        Me.GetDataItemsPanel().Controls.Add(Me.GetResultTabs())
        Me.GetDataItemsPanel().Controls.Add(Me.GetMainTabs())
        Me.GetDataItemsPanel().Dock = System.Windows.Forms.DockStyle.Left
        Me.GetDataItemsPanel().Location = New System.Drawing.Point(0, 0)
        Me.GetDataItemsPanel().Name = StringTable.GetString(-1388875180)
        Me.GetDataItemsPanel().Size = New System.Drawing.Size(152, 806)
        Me.GetDataItemsPanel().TabIndex = 8
        '
        'ResultTabs
        '
        Me.GetResultTabs().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetResultTabs().Controls.Add(Me.GetResultTab())
        Me.GetResultTabs().Controls.Add(Me.GetSampleTab())
        Me.GetResultTabs().Location = New System.Drawing.Point(2, 449)
        Me.GetResultTabs().Name = StringTable.GetString(-1388875197)
        Me.GetResultTabs().SelectedIndex = 0
        Me.GetResultTabs().Size = New System.Drawing.Size(152, 357)
        Me.GetResultTabs().TabIndex = 6
        Me.GetResultTabs().Visible = False
        '
        'ResultTab
        '
        Me.GetResultTab().Controls.Add(Me.GetFavouritesTwoCombo())
        Me.GetResultTab().Controls.Add(Me.GetLogTwoList())
        Me.GetResultTab().Location = New System.Drawing.Point(4, 22)
        Me.GetResultTab().Name = StringTable.GetString(-1388875151)
        Me.GetResultTab().Size = New System.Drawing.Size(144, 331)
        Me.GetResultTab().TabIndex = 1
        Me.GetResultTab().Text = StringTable.GetString(-1388875168)
        '
        'FavouritesTwoCombo
        '
        Me.GetFavouritesTwoCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetFavouritesTwoCombo().Items.AddRange(New Object() {StringTable.GetString(-1388875243), StringTable.GetString(-1388875264), StringTable.GetString(-1388875201), StringTable.GetString(-1388875222), StringTable.GetString(-1388874279), StringTable.GetString(-1388874252), StringTable.GetString(-1388874269), StringTable.GetString(-1388874338), StringTable.GetString(-1388874355), StringTable.GetString(-1388874312)})
        Me.GetFavouritesTwoCombo().Location = New System.Drawing.Point(0, 0)
        Me.GetFavouritesTwoCombo().MaxDropDownItems = 10
        Me.GetFavouritesTwoCombo().Name = StringTable.GetString(-1388874412)
        Me.GetFavouritesTwoCombo().Size = New System.Drawing.Size(141, 21)
        Me.GetFavouritesTwoCombo().TabIndex = 9
        '
        'LogTwoList
        '
        Me.GetLogTwoList().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLogTwoList().CheckBoxes = True
        Me.GetLogTwoList().Location = New System.Drawing.Point(0, 28)
        Me.GetLogTwoList().Name = StringTable.GetString(-1388874431)
        Me.GetLogTwoList().Size = New System.Drawing.Size(142, 424)
        Me.GetLogTwoList().TabIndex = 8
        Me.GetLogTwoList().UseCompatibleStateImageBehavior = False
        '
        'SampleTab
        '
        Me.GetSampleTab().Controls.Add(Me.GetRunGroup())
        Me.GetSampleTab().Location = New System.Drawing.Point(4, 22)
        Me.GetSampleTab().Name = StringTable.GetString(-1388874383)
        Me.GetSampleTab().Size = New System.Drawing.Size(144, 331)
        Me.GetSampleTab().TabIndex = 2
        Me.GetSampleTab().Text = StringTable.GetString(-1388874400)
        '
        'RunGroup
        '
        Me.GetRunGroup().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetRunGroup().Controls.Add(Me.GetMaxSamplesBox())
        Me.GetRunGroup().Controls.Add(Me.GetMaxSamplesCaption())
        Me.GetRunGroup().Controls.Add(Me.GetLogOneCaption())
        Me.GetRunGroup().Controls.Add(Me.GetTargetIncrementBox())
        Me.GetRunGroup().Controls.Add(Me.GetTargetIncrementCaption())
        Me.GetRunGroup().Controls.Add(Me.GetTargetEndBox())
        Me.GetRunGroup().Controls.Add(Me.GetTargetStartCaption())
        Me.GetRunGroup().Controls.Add(Me.GetTargetStartBox())
        Me.GetRunGroup().Controls.Add(Me.GetPowerLabel())
        Me.GetRunGroup().Controls.Add(Me.GetTpsMinBox())
        Me.GetRunGroup().Controls.Add(Me.GetTpsMinCaption())
        Me.GetRunGroup().Controls.Add(Me.GetLineTensionCaption())
        Me.GetRunGroup().Controls.Add(Me.GetTargetCaption())
        Me.GetRunGroup().Controls.Add(Me.GetLineTensionBox())
        Me.GetRunGroup().Controls.Add(Me.GetPeakTorqueTwoLabel())
        Me.GetRunGroup().Controls.Add(Me.GetPeakPowerTwoLabel())
        Me.GetRunGroup().Controls.Add(Me.GetSmoothingCombo())
        Me.GetRunGroup().Controls.Add(Me.GetCalcPowerButton())
        Me.GetRunGroup().Controls.Add(Me.GetSmoothingCaption())
        Me.GetRunGroup().Controls.Add(Me.GetCalcTorqueButton())
        Me.GetRunGroup().Controls.Add(Me.GetTorqueCaption())
        Me.GetRunGroup().Controls.Add(Me.GetGearCaption())
        Me.GetRunGroup().Controls.Add(Me.GetPowerRpmCombo())
        Me.GetRunGroup().Controls.Add(Me.GetPowerRpmCaption())
        Me.GetRunGroup().Controls.Add(Me.GetDisplayTorqueCheck())
        Me.GetRunGroup().Controls.Add(Me.GetDisplayPowerCheck())
        Me.GetRunGroup().Controls.Add(Me.GetPeakPowerLabel())
        Me.GetRunGroup().Controls.Add(Me.GetGearSelector())
        Me.GetRunGroup().Controls.Add(Me.GetGearCaptionLabel())
        Me.GetRunGroup().Controls.Add(Me.GetPeakTorqueLabel())
        Me.GetRunGroup().Controls.Add(Me.GetDisplayLogDataCheck())
        Me.GetRunGroup().Controls.Add(Me.GetStepTwoLabel())
        Me.GetRunGroup().Controls.Add(Me.GetRunsCombo())
        Me.GetRunGroup().Location = New System.Drawing.Point(3, 6)
        Me.GetRunGroup().Name = StringTable.GetString(-1388901004)
        Me.GetRunGroup().Size = New System.Drawing.Size(138, 354)
        Me.GetRunGroup().TabIndex = 47
        Me.GetRunGroup().TabStop = False
        Me.GetRunGroup().Text = StringTable.GetString(-1388874476)
        '
        'MaxSamplesBox
        '
        Me.GetMaxSamplesBox().Location = New System.Drawing.Point(99, 707)
        Me.GetMaxSamplesBox().Name = StringTable.GetString(-1388874482)
        Me.GetMaxSamplesBox().Size = New System.Drawing.Size(33, 22)
        Me.GetMaxSamplesBox().TabIndex = 87
        Me.GetMaxSamplesBox().Text = StringTable.GetString(-1388874460)
        '
        'MaxSamplesCaption
        '
        Me.GetMaxSamplesCaption().AutoSize = True
        Me.GetMaxSamplesCaption().Location = New System.Drawing.Point(4, 712)
        Me.GetMaxSamplesCaption().Name = StringTable.GetString(-1388874451)
        Me.GetMaxSamplesCaption().Size = New System.Drawing.Size(96, 13)
        Me.GetMaxSamplesCaption().TabIndex = 86
        Me.GetMaxSamplesCaption().Text = StringTable.GetString(-1388874529)
        '
        'LogOneCaption
        '
        Me.GetLogOneCaption().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GetLogOneCaption().Location = New System.Drawing.Point(3, 757)
        Me.GetLogOneCaption().Name = StringTable.GetString(-1388889156)
        Me.GetLogOneCaption().Size = New System.Drawing.Size(131, 0)
        Me.GetLogOneCaption().TabIndex = 67
        Me.GetLogOneCaption().Text = StringTable.GetString(-1388874506)
        '
        'TargetIncrementBox
        '
        Me.GetTargetIncrementBox().Location = New System.Drawing.Point(99, 682)
        Me.GetTargetIncrementBox().Name = StringTable.GetString(-1388874576)
        Me.GetTargetIncrementBox().Size = New System.Drawing.Size(33, 22)
        Me.GetTargetIncrementBox().TabIndex = 85
        Me.GetTargetIncrementBox().Text = StringTable.GetString(-1388874583)
        '
        'TargetIncrementCaption
        '
        Me.GetTargetIncrementCaption().AutoSize = True
        Me.GetTargetIncrementCaption().Location = New System.Drawing.Point(4, 687)
        Me.GetTargetIncrementCaption().Name = StringTable.GetString(-1388874658)
        Me.GetTargetIncrementCaption().Size = New System.Drawing.Size(87, 13)
        Me.GetTargetIncrementCaption().TabIndex = 84
        Me.GetTargetIncrementCaption().Text = StringTable.GetString(-1388874688)
        '
        'TargetEndBox
        '
        Me.GetTargetEndBox().Location = New System.Drawing.Point(99, 657)
        Me.GetTargetEndBox().Name = StringTable.GetString(-1388874627)
        Me.GetTargetEndBox().Size = New System.Drawing.Size(33, 22)
        Me.GetTargetEndBox().TabIndex = 83
        Me.GetTargetEndBox().Text = StringTable.GetString(-1388874460)
        '
        'TargetStartCaption
        '
        Me.GetTargetStartCaption().AutoSize = True
        Me.GetTargetStartCaption().Location = New System.Drawing.Point(4, 661)
        Me.GetTargetStartCaption().Name = StringTable.GetString(-1388874731)
        Me.GetTargetStartCaption().Size = New System.Drawing.Size(102, 13)
        Me.GetTargetStartCaption().TabIndex = 82
        Me.GetTargetStartCaption().Text = StringTable.GetString(-1388874745)
        '
        'TargetStartBox
        '
        Me.GetTargetStartBox().Location = New System.Drawing.Point(99, 631)
        Me.GetTargetStartBox().Name = StringTable.GetString(-1388874689)
        Me.GetTargetStartBox().Size = New System.Drawing.Size(33, 22)
        Me.GetTargetStartBox().TabIndex = 81
        Me.GetTargetStartBox().Text = StringTable.GetString(-1388874712)
        '
        'PowerLabel
        '
        Me.GetPowerLabel().AutoSize = True
        Me.GetPowerLabel().Location = New System.Drawing.Point(4, 636)
        Me.GetPowerLabel().Name = StringTable.GetString(-1388873761)
        Me.GetPowerLabel().Size = New System.Drawing.Size(92, 13)
        Me.GetPowerLabel().TabIndex = 80
        Me.GetPowerLabel().Text = StringTable.GetString(-1388873778)
        '
        'TpsMinBox
        '
        Me.GetTpsMinBox().Location = New System.Drawing.Point(99, 606)
        Me.GetTpsMinBox().Name = StringTable.GetString(-1388873735)
        Me.GetTpsMinBox().Size = New System.Drawing.Size(33, 22)
        Me.GetTpsMinBox().TabIndex = 79
        Me.GetTpsMinBox().Text = StringTable.GetString(-1388873836)
        '
        'TpsMinCaption
        '
        Me.GetTpsMinCaption().AutoSize = True
        Me.GetTpsMinCaption().Location = New System.Drawing.Point(4, 610)
        Me.GetTpsMinCaption().Name = StringTable.GetString(-1388873827)
        Me.GetTpsMinCaption().Size = New System.Drawing.Size(88, 13)
        Me.GetTpsMinCaption().TabIndex = 78
        Me.GetTpsMinCaption().Text = StringTable.GetString(-1388873841)
        '
        'LineTensionCaption
        '
        Me.GetLineTensionCaption().AutoSize = True
        Me.GetLineTensionCaption().Font = New System.Drawing.Font(StringTable.GetString(-1388873818), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetLineTensionCaption().Location = New System.Drawing.Point(2, 561)
        Me.GetLineTensionCaption().Name = StringTable.GetString(-1388873815)
        Me.GetLineTensionCaption().Size = New System.Drawing.Size(120, 13)
        Me.GetLineTensionCaption().TabIndex = 77
        Me.GetLineTensionCaption().Text = StringTable.GetString(-1388873894)
        '
        'TargetCaption
        '
        Me.GetTargetCaption().AutoSize = True
        Me.GetTargetCaption().Location = New System.Drawing.Point(4, 585)
        Me.GetTargetCaption().Name = StringTable.GetString(-1388890018)
        Me.GetTargetCaption().Size = New System.Drawing.Size(85, 13)
        Me.GetTargetCaption().TabIndex = 76
        Me.GetTargetCaption().Text = StringTable.GetString(-1388873871)
        '
        'LineTensionBox
        '
        Me.GetLineTensionBox().Location = New System.Drawing.Point(99, 580)
        Me.GetLineTensionBox().Name = StringTable.GetString(-1388873877)
        Me.GetLineTensionBox().Size = New System.Drawing.Size(33, 22)
        Me.GetLineTensionBox().TabIndex = 75
        Me.GetLineTensionBox().Text = StringTable.GetString(-1388873980)
        '
        'PeakTorqueTwoLabel
        '
        Me.GetPeakTorqueTwoLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPeakTorqueTwoLabel().Location = New System.Drawing.Point(4, 456)
        Me.GetPeakTorqueTwoLabel().Name = StringTable.GetString(-1388873974)
        Me.GetPeakTorqueTwoLabel().Size = New System.Drawing.Size(130, 34)
        Me.GetPeakTorqueTwoLabel().TabIndex = 74
        '
        'PeakPowerTwoLabel
        '
        Me.GetPeakPowerTwoLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPeakPowerTwoLabel().Location = New System.Drawing.Point(4, 340)
        Me.GetPeakPowerTwoLabel().Name = StringTable.GetString(-1388873945)
        Me.GetPeakPowerTwoLabel().Size = New System.Drawing.Size(130, 35)
        Me.GetPeakPowerTwoLabel().TabIndex = 73
        '
        'SmoothingCombo
        '
        Me.GetSmoothingCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetSmoothingCombo().Items.AddRange(New Object() {StringTable.GetString(-1388891898), StringTable.GetString(-1388874029), StringTable.GetString(-1388874021), StringTable.GetString(-1388874045), StringTable.GetString(-1388874037), StringTable.GetString(-1388873997), StringTable.GetString(-1388873989), StringTable.GetString(-1388874013), StringTable.GetString(-1388874005), StringTable.GetString(-1388874460), StringTable.GetString(-1388874093), StringTable.GetString(-1388874088), StringTable.GetString(-1388874111), StringTable.GetString(-1388874058), StringTable.GetString(-1388874049), StringTable.GetString(-1388874076), StringTable.GetString(-1388874067), StringTable.GetString(-1388874158), StringTable.GetString(-1388874149), StringTable.GetString(-1388874176), StringTable.GetString(-1388874167), StringTable.GetString(-1388874114), StringTable.GetString(-1388874137), StringTable.GetString(-1388874132), StringTable.GetString(-1388874583), StringTable.GetString(-1388874219), StringTable.GetString(-1388874214), StringTable.GetString(-1388874237), StringTable.GetString(-1388874232), StringTable.GetString(-1388874191), StringTable.GetString(-1388874202), StringTable.GetString(-1388874193), StringTable.GetString(-1388873260), StringTable.GetString(-1388873251), StringTable.GetString(-1388873278), StringTable.GetString(-1388873269), StringTable.GetString(-1388873232), StringTable.GetString(-1388873223), StringTable.GetString(-1388873234), StringTable.GetString(-1388873321)})
        Me.GetSmoothingCombo().Location = New System.Drawing.Point(69, 213)
        Me.GetSmoothingCombo().Name = StringTable.GetString(-1388873316)
        Me.GetSmoothingCombo().Size = New System.Drawing.Size(65, 21)
        Me.GetSmoothingCombo().TabIndex = 66
        '
        'CalcPowerButton
        '
        Me.GetCalcPowerButton().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetCalcPowerButton().Location = New System.Drawing.Point(4, 242)
        Me.GetCalcPowerButton().Name = StringTable.GetString(-1388873291)
        Me.GetCalcPowerButton().Size = New System.Drawing.Size(133, 29)
        Me.GetCalcPowerButton().TabIndex = 55
        Me.GetCalcPowerButton().Text = StringTable.GetString(-1388873312)
        '
        'SmoothingCaption
        '
        Me.GetSmoothingCaption().Location = New System.Drawing.Point(6, 218)
        Me.GetSmoothingCaption().Name = StringTable.GetString(-1388873404)
        Me.GetSmoothingCaption().Size = New System.Drawing.Size(80, 17)
        Me.GetSmoothingCaption().TabIndex = 72
        Me.GetSmoothingCaption().Text = StringTable.GetString(-1388873399)
        '
        'CalcTorqueButton
        '
        Me.GetCalcTorqueButton().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetCalcTorqueButton().Location = New System.Drawing.Point(4, 157)
        Me.GetCalcTorqueButton().Name = StringTable.GetString(-1388873370)
        Me.GetCalcTorqueButton().Size = New System.Drawing.Size(131, 29)
        Me.GetCalcTorqueButton().TabIndex = 63
        Me.GetCalcTorqueButton().Text = StringTable.GetString(-1388873445)
        '
        'TorqueCaption
        '
        Me.GetTorqueCaption().Location = New System.Drawing.Point(5, 194)
        Me.GetTorqueCaption().Name = StringTable.GetString(-1388873411)
        Me.GetTorqueCaption().Size = New System.Drawing.Size(129, 17)
        Me.GetTorqueCaption().TabIndex = 71
        Me.GetTorqueCaption().Text = StringTable.GetString(-1388873426)
        '
        'GearCaption
        '
        Me.GetGearCaption().Location = New System.Drawing.Point(5, 136)
        Me.GetGearCaption().Name = StringTable.GetString(-1388889922)
        Me.GetGearCaption().Size = New System.Drawing.Size(129, 17)
        Me.GetGearCaption().TabIndex = 70
        Me.GetGearCaption().Text = StringTable.GetString(-1388873535)
        '
        'PowerRpmCombo
        '
        Me.GetPowerRpmCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPowerRpmCombo().Location = New System.Drawing.Point(3, 52)
        Me.GetPowerRpmCombo().MaxDropDownItems = 30
        Me.GetPowerRpmCombo().Name = StringTable.GetString(-1388873500)
        Me.GetPowerRpmCombo().Size = New System.Drawing.Size(133, 21)
        Me.GetPowerRpmCombo().TabIndex = 69
        '
        'PowerRpmCaption
        '
        Me.GetPowerRpmCaption().Location = New System.Drawing.Point(3, 20)
        Me.GetPowerRpmCaption().Name = StringTable.GetString(-1388889953)
        Me.GetPowerRpmCaption().Size = New System.Drawing.Size(124, 40)
        Me.GetPowerRpmCaption().TabIndex = 68
        Me.GetPowerRpmCaption().Text = StringTable.GetString(-1388873582)
        '
        'DisplayTorqueCheck
        '
        Me.GetDisplayTorqueCheck().Checked = True
        Me.GetDisplayTorqueCheck().CheckState = System.Windows.Forms.CheckState.Checked
        Me.GetDisplayTorqueCheck().Location = New System.Drawing.Point(4, 380)
        Me.GetDisplayTorqueCheck().Name = StringTable.GetString(-1388873554)
        Me.GetDisplayTorqueCheck().Size = New System.Drawing.Size(128, 19)
        Me.GetDisplayTorqueCheck().TabIndex = 61
        Me.GetDisplayTorqueCheck().Text = StringTable.GetString(-1388873639)
        Me.GetToolTip().SetToolTip(Me.GetDisplayTorqueCheck(), StringTable.GetString(-1388873603))
        '
        'DisplayPowerCheck
        '
        Me.GetDisplayPowerCheck().Checked = True
        Me.GetDisplayPowerCheck().CheckState = System.Windows.Forms.CheckState.Checked
        Me.GetDisplayPowerCheck().Location = New System.Drawing.Point(4, 273)
        Me.GetDisplayPowerCheck().Name = StringTable.GetString(-1388873726)
        Me.GetDisplayPowerCheck().Size = New System.Drawing.Size(130, 20)
        Me.GetDisplayPowerCheck().TabIndex = 60
        Me.GetDisplayPowerCheck().Text = StringTable.GetString(-1388873668)
        Me.GetToolTip().SetToolTip(Me.GetDisplayPowerCheck(), StringTable.GetString(-1388872750))
        '
        'PeakPowerLabel
        '
        Me.GetPeakPowerLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPeakPowerLabel().Location = New System.Drawing.Point(4, 293)
        Me.GetPeakPowerLabel().Name = StringTable.GetString(-1388872710)
        Me.GetPeakPowerLabel().Size = New System.Drawing.Size(130, 35)
        Me.GetPeakPowerLabel().TabIndex = 56
        '
        'GearSelector
        '
        Me.GetGearSelector().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetGearSelector().Items.AddRange(New Object() {StringTable.GetString(-1388872727), StringTable.GetString(-1388891898), StringTable.GetString(-1388874029), StringTable.GetString(-1388874021), StringTable.GetString(-1388874045), StringTable.GetString(-1388874037), StringTable.GetString(-1388873997)})
        Me.GetGearSelector().Location = New System.Drawing.Point(4, 104)
        Me.GetGearSelector().Name = StringTable.GetString(-1388872826)
        Me.GetGearSelector().Size = New System.Drawing.Size(131, 21)
        Me.GetGearSelector().TabIndex = 59
        Me.GetToolTip().SetToolTip(Me.GetGearSelector(), StringTable.GetString(-1388872824))
        '
        'GearCaptionLabel
        '
        Me.GetGearCaptionLabel().Location = New System.Drawing.Point(3, 85)
        Me.GetGearCaptionLabel().Name = StringTable.GetString(-1388872945)
        Me.GetGearCaptionLabel().Size = New System.Drawing.Size(129, 53)
        Me.GetGearCaptionLabel().TabIndex = 58
        Me.GetGearCaptionLabel().Text = StringTable.GetString(-1388872912)
        '
        'PeakTorqueLabel
        '
        Me.GetPeakTorqueLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPeakTorqueLabel().Location = New System.Drawing.Point(4, 400)
        Me.GetPeakTorqueLabel().Name = StringTable.GetString(-1388873005)
        Me.GetPeakTorqueLabel().Size = New System.Drawing.Size(128, 42)
        Me.GetPeakTorqueLabel().TabIndex = 57
        '
        'DisplayLogDataCheck
        '
        Me.GetDisplayLogDataCheck().Checked = True
        Me.GetDisplayLogDataCheck().CheckState = System.Windows.Forms.CheckState.Checked
        Me.GetDisplayLogDataCheck().Location = New System.Drawing.Point(4, 526)
        Me.GetDisplayLogDataCheck().Name = StringTable.GetString(-1388873009)
        Me.GetDisplayLogDataCheck().Size = New System.Drawing.Size(130, 22)
        Me.GetDisplayLogDataCheck().TabIndex = 62
        Me.GetDisplayLogDataCheck().Text = StringTable.GetString(-1388872985)
        Me.GetToolTip().SetToolTip(Me.GetDisplayLogDataCheck(), StringTable.GetString(-1388873058))
        '
        'StepTwoLabel
        '
        Me.GetStepTwoLabel().Location = New System.Drawing.Point(54, 85)
        Me.GetStepTwoLabel().Name = StringTable.GetString(-1388873056)
        Me.GetStepTwoLabel().Size = New System.Drawing.Size(53, 29)
        Me.GetStepTwoLabel().TabIndex = 51
        Me.GetStepTwoLabel().Text = StringTable.GetString(-1388873133)
        Me.GetStepTwoLabel().Visible = False
        '
        'RunsCombo
        '
        Me.GetRunsCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetRunsCombo().Location = New System.Drawing.Point(93, 82)
        Me.GetRunsCombo().MaxDropDownItems = 30
        Me.GetRunsCombo().Name = StringTable.GetString(-1388872227)
        Me.GetRunsCombo().Size = New System.Drawing.Size(39, 21)
        Me.GetRunsCombo().TabIndex = 50
        Me.GetRunsCombo().Visible = False
        '
        'MainTabs
        '
        Me.GetMainTabs().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetMainTabs().Controls.Add(Me.GetMainTab())
        Me.GetMainTabs().Location = New System.Drawing.Point(2, 3)
        Me.GetMainTabs().Name = StringTable.GetString(-1388872241)
        Me.GetMainTabs().SelectedIndex = 0
        Me.GetMainTabs().Size = New System.Drawing.Size(152, 799)
        Me.GetMainTabs().TabIndex = 9
        '
        'MainTab
        '
        Me.GetMainTab().Controls.Add(Me.GetLogOneList())
        Me.GetMainTab().Controls.Add(Me.GetFavouritesOneCombo())
        Me.GetMainTab().Location = New System.Drawing.Point(4, 22)
        Me.GetMainTab().Name = StringTable.GetString(-1388872195)
        Me.GetMainTab().Size = New System.Drawing.Size(144, 773)
        Me.GetMainTab().TabIndex = 1
        Me.GetMainTab().Text = StringTable.GetString(-1388872212)
        '
        'LogOneList
        '
        Me.GetLogOneList().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLogOneList().CheckBoxes = True
        Me.GetLogOneList().Location = New System.Drawing.Point(0, 24)
        Me.GetLogOneList().Name = StringTable.GetString(-1388872296)
        Me.GetLogOneList().Size = New System.Drawing.Size(142, 749)
        Me.GetLogOneList().TabIndex = 9
        Me.GetLogOneList().UseCompatibleStateImageBehavior = False
        '
        'FavouritesOneCombo
        '
        Me.GetFavouritesOneCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetFavouritesOneCombo().Items.AddRange(New Object() {StringTable.GetString(-1388875243), StringTable.GetString(-1388875264), StringTable.GetString(-1388875201), StringTable.GetString(-1388875222), StringTable.GetString(-1388874279), StringTable.GetString(-1388874252), StringTable.GetString(-1388874269), StringTable.GetString(-1388874338), StringTable.GetString(-1388874355), StringTable.GetString(-1388874312)})
        Me.GetFavouritesOneCombo().Location = New System.Drawing.Point(0, 0)
        Me.GetFavouritesOneCombo().MaxDropDownItems = 10
        Me.GetFavouritesOneCombo().Name = StringTable.GetString(-1388872312)
        Me.GetFavouritesOneCombo().Size = New System.Drawing.Size(146, 21)
        Me.GetFavouritesOneCombo().TabIndex = 8
        '
        'Chart
        '
        Me.GetChart().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetChart().BackColor = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GetChart().BorderLineColor = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GetChart().BorderSkin.FrameBackColor = System.Drawing.Color.SteelBlue
        Me.GetChart().BorderSkin.FrameBackGradientEndColor = System.Drawing.Color.LightBlue
        Me.GetChart().BorderSkin.PageColor = System.Drawing.SystemColors.Control
        Me.GetChart().BorderSkin.SkinStyle = Dundas.Charting.WinControl.BorderSkinStyle.Emboss
        chartArea1.AxisX.LabelStyle.Format = StringTable.GetString(-1388891850)
        chartArea1.AxisX.LabelStyle.Interval = 0
        chartArea1.AxisX.LabelStyle.IntervalOffset = 0
        chartArea1.AxisX.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX.MajorGrid.Interval = 0
        chartArea1.AxisX.MajorGrid.IntervalOffset = 0
        chartArea1.AxisX.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX.MajorTickMark.Interval = 0
        chartArea1.AxisX.MajorTickMark.IntervalOffset = 0
        chartArea1.AxisX.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.LabelStyle.Interval = 0
        chartArea1.AxisX2.LabelStyle.IntervalOffset = 0
        chartArea1.AxisX2.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.MajorGrid.Interval = 0
        chartArea1.AxisX2.MajorGrid.IntervalOffset = 0
        chartArea1.AxisX2.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.MajorTickMark.Interval = 0
        chartArea1.AxisX2.MajorTickMark.IntervalOffset = 0
        chartArea1.AxisX2.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisX2.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.LabelStyle.Interval = 0
        chartArea1.AxisY.LabelStyle.IntervalOffset = 0
        chartArea1.AxisY.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.MajorGrid.Interval = 0
        chartArea1.AxisY.MajorGrid.IntervalOffset = 0
        chartArea1.AxisY.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.MajorTickMark.Interval = 0
        chartArea1.AxisY.MajorTickMark.IntervalOffset = 0
        chartArea1.AxisY.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.LabelStyle.Interval = 0
        chartArea1.AxisY2.LabelStyle.IntervalOffset = 0
        chartArea1.AxisY2.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.MajorGrid.Interval = 0
        chartArea1.AxisY2.MajorGrid.IntervalOffset = 0
        chartArea1.AxisY2.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.MajorTickMark.Interval = 0
        chartArea1.AxisY2.MajorTickMark.IntervalOffset = 0
        chartArea1.AxisY2.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.AxisY2.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea1.BackColor = System.Drawing.Color.Transparent
        chartArea1.BorderColor = System.Drawing.Color.Empty
        chartArea1.CursorX.UserEnabled = True
        chartArea1.CursorX.UserSelection = True
        chartArea1.Name = StringTable.GetString(-1388902494)
        chartArea1.Position.Auto = False
        chartArea1.Position.Height = 91.60985!
        chartArea1.Position.Width = 96.19731!
        chartArea1.Position.X = 0.121076!
        chartArea1.Position.Y = 8.390152!
        chartArea2.AlignOrientation = CType((Dundas.Charting.WinControl.AreaAlignOrientation.Horizontal Or Dundas.Charting.WinControl.AreaAlignOrientation.Vertical), Dundas.Charting.WinControl.AreaAlignOrientation)
        chartArea2.AxisX.InterlacedColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.LabelStyle.FontColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.LabelStyle.Format = StringTable.GetString(-1388891850)
        chartArea2.AxisX.LabelStyle.Interval = 0
        chartArea2.AxisX.LabelStyle.IntervalOffset = 0
        chartArea2.AxisX.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.LabelStyle.ShowEndLabels = False
        chartArea2.AxisX.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.MajorGrid.Interval = 0
        chartArea2.AxisX.MajorGrid.IntervalOffset = 0
        chartArea2.AxisX.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.MajorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.MajorTickMark.Interval = 0
        chartArea2.AxisX.MajorTickMark.IntervalOffset = 0
        chartArea2.AxisX.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX.MajorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.MinorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.MinorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.ScaleBreakStyle.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.ScrollBar.BackColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.ScrollBar.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX.TitleColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.InterlacedColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.LabelStyle.FontColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.LabelStyle.Interval = 0
        chartArea2.AxisX2.LabelStyle.IntervalOffset = 0
        chartArea2.AxisX2.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.MajorGrid.Interval = 0
        chartArea2.AxisX2.MajorGrid.IntervalOffset = 0
        chartArea2.AxisX2.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.MajorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.MajorTickMark.Interval = 0
        chartArea2.AxisX2.MajorTickMark.IntervalOffset = 0
        chartArea2.AxisX2.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisX2.MajorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.MinorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.MinorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.ScaleBreakStyle.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.ScrollBar.BackColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.ScrollBar.ButtonColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.ScrollBar.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisX2.TitleColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.InterlacedColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.LabelStyle.FontColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.LabelStyle.Interval = 0
        chartArea2.AxisY.LabelStyle.IntervalOffset = 0
        chartArea2.AxisY.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.MajorGrid.Interval = 0
        chartArea2.AxisY.MajorGrid.IntervalOffset = 0
        chartArea2.AxisY.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.MajorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.MajorTickMark.Interval = 0
        chartArea2.AxisY.MajorTickMark.IntervalOffset = 0
        chartArea2.AxisY.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY.MajorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.MinorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.MinorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.ScaleBreakStyle.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.ScrollBar.BackColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.ScrollBar.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY.TitleColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.InterlacedColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.LabelStyle.FontColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.LabelStyle.Interval = 0
        chartArea2.AxisY2.LabelStyle.IntervalOffset = 0
        chartArea2.AxisY2.LabelStyle.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.LabelStyle.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.MajorGrid.Interval = 0
        chartArea2.AxisY2.MajorGrid.IntervalOffset = 0
        chartArea2.AxisY2.MajorGrid.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.MajorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.MajorTickMark.Interval = 0
        chartArea2.AxisY2.MajorTickMark.IntervalOffset = 0
        chartArea2.AxisY2.MajorTickMark.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Auto
        chartArea2.AxisY2.MajorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.MinorGrid.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.MinorTickMark.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.ScaleBreakStyle.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.ScrollBar.BackColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.ScrollBar.ButtonColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.ScrollBar.LineColor = System.Drawing.Color.Transparent
        chartArea2.AxisY2.TitleColor = System.Drawing.Color.Transparent
        chartArea2.BackColor = System.Drawing.Color.Transparent
        chartArea2.BorderColor = System.Drawing.Color.Empty
        chartArea2.CursorX.UserEnabled = True
        chartArea2.CursorX.UserSelection = True
        chartArea2.Name = StringTable.GetString(-1388875065)
        chartArea2.Position.Auto = False
        chartArea2.Position.Height = 91.60985!
        chartArea2.Position.Width = 96.19731!
        chartArea2.Position.X = 0.121076!
        chartArea2.Position.Y = 8.390152!
        Me.GetChart().ChartAreas.Add(chartArea1)
        Me.GetChart().ChartAreas.Add(chartArea2)
        Me.GetChart().ContextMenu = Me.GetChartContextMenu()
        legend1.Alignment = System.Drawing.StringAlignment.Far
        legend1.BackColor = System.Drawing.Color.Lavender
        legend1.BorderColor = System.Drawing.Color.Gray
        legend1.Docking = Dundas.Charting.WinControl.LegendDocking.Top
        legend1.Name = StringTable.GetString(-1388902494)
        legend1.ShadowOffset = 2
        legend1.TextWrapThreshold = 0
        Me.GetChart().Legends.Add(legend1)
        Me.GetChart().Location = New System.Drawing.Point(0, 0)
        Me.GetChart().Name = StringTable.GetString(-1388872283)
        Me.GetChart().Palette = Dundas.Charting.WinControl.ChartColorPalette.Berry
        Me.GetChart().Size = New System.Drawing.Size(670, 703)
        Me.GetChart().TabIndex = 10
        '
        'MainSplitter
        '
        Me.GetMainSplitter().Location = New System.Drawing.Point(152, 0)
        Me.GetMainSplitter().Name = StringTable.GetString(-1388872362)
        Me.GetMainSplitter().Size = New System.Drawing.Size(3, 806)
        Me.GetMainSplitter().TabIndex = 11
        Me.GetMainSplitter().TabStop = False
        '
        'LeftPanel
        '
        Me.GetLeftPanel().Controls.Add(Me.GetCrossTabButton())
        Me.GetLeftPanel().Controls.Add(Me.GetLogTwoLabel())
        Me.GetLeftPanel().Controls.Add(Me.GetMapTracerButton())
        Me.GetLeftPanel().Controls.Add(Me.GetSyncCheck())
        Me.GetLeftPanel().Controls.Add(Me.GetZoomOutButton())
        Me.GetLeftPanel().Controls.Add(Me.GetChartTemplateCombo())
        Me.GetLeftPanel().Controls.Add(Me.GetChartTemplateCaption())
        Me.GetLeftPanel().Controls.Add(Me.GetLogOneLabel())
        Me.GetLeftPanel().Controls.Add(Me.GetLoadLogOneButton())
        Me.GetLeftPanel().Controls.Add(Me.GetRangeBarOne())
        Me.GetLeftPanel().Controls.Add(Me.GetLoadLogTwoButton())
        Me.GetLeftPanel().Controls.Add(Me.GetChart())
        Me.GetLeftPanel().Controls.Add(Me.GetRangeBarTwo())
        Me.GetLeftPanel().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetLeftPanel().Location = New System.Drawing.Point(155, 0)
        Me.GetLeftPanel().Name = StringTable.GetString(-1388872378)
        Me.GetLeftPanel().Size = New System.Drawing.Size(665, 806)
        Me.GetLeftPanel().TabIndex = 12
        '
        'CrossTabButton
        '
        Me.GetCrossTabButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetCrossTabButton().Location = New System.Drawing.Point(497, 772)
        Me.GetCrossTabButton().Name = StringTable.GetString(-1388872373)
        Me.GetCrossTabButton().Size = New System.Drawing.Size(78, 28)
        Me.GetCrossTabButton().TabIndex = 38
        Me.GetCrossTabButton().Text = StringTable.GetString(-1388872348)
        Me.GetToolTip().SetToolTip(Me.GetCrossTabButton(), StringTable.GetString(-1388872343))
        Me.GetCrossTabButton().UseVisualStyleBackColor = True
        Me.GetCrossTabButton().Visible = False
        '
        'LogTwoLabel
        '
        Me.GetLogTwoLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLogTwoLabel().Location = New System.Drawing.Point(5, 733)
        Me.GetLogTwoLabel().Name = StringTable.GetString(-1388872490)
        Me.GetLogTwoLabel().Size = New System.Drawing.Size(654, 31)
        Me.GetLogTwoLabel().TabIndex = 37
        Me.GetLogTwoLabel().TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.GetLogTwoLabel().Visible = False
        '
        'MapTracerButton
        '
        Me.GetMapTracerButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetMapTracerButton().Location = New System.Drawing.Point(245, 772)
        Me.GetMapTracerButton().Name = StringTable.GetString(-1388872488)
        Me.GetMapTracerButton().Size = New System.Drawing.Size(78, 28)
        Me.GetMapTracerButton().TabIndex = 36
        Me.GetMapTracerButton().Text = StringTable.GetString(-1388872457)
        Me.GetToolTip().SetToolTip(Me.GetMapTracerButton(), StringTable.GetString(-1388872476))
        Me.GetMapTracerButton().UseVisualStyleBackColor = True
        Me.GetMapTracerButton().Visible = False
        '
        'SyncCheck
        '
        Me.GetSyncCheck().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GetSyncCheck().Checked = True
        Me.GetSyncCheck().CheckState = System.Windows.Forms.CheckState.Checked
        Me.GetSyncCheck().Location = New System.Drawing.Point(8, 776)
        Me.GetSyncCheck().Name = StringTable.GetString(-1388872519)
        Me.GetSyncCheck().Size = New System.Drawing.Size(157, 22)
        Me.GetSyncCheck().TabIndex = 13
        Me.GetSyncCheck().Text = StringTable.GetString(-1388872533)
        Me.GetToolTip().SetToolTip(Me.GetSyncCheck(), StringTable.GetString(-1388872533))
        Me.GetSyncCheck().Visible = False
        '
        'ZoomOutButton
        '
        Me.GetZoomOutButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetZoomOutButton().Location = New System.Drawing.Point(581, 772)
        Me.GetZoomOutButton().Name = StringTable.GetString(-1388872629)
        Me.GetZoomOutButton().Size = New System.Drawing.Size(78, 28)
        Me.GetZoomOutButton().TabIndex = 35
        Me.GetZoomOutButton().Text = StringTable.GetString(-1388875062)
        Me.GetZoomOutButton().Visible = False
        '
        'ChartTemplateCombo
        '
        Me.GetChartTemplateCombo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetChartTemplateCombo().Location = New System.Drawing.Point(136, 14)
        Me.GetChartTemplateCombo().Name = StringTable.GetString(-1388872584)
        Me.GetChartTemplateCombo().Size = New System.Drawing.Size(34, 21)
        Me.GetChartTemplateCombo().TabIndex = 34
        Me.GetChartTemplateCombo().Visible = False
        '
        'ChartTemplateCaption
        '
        Me.GetChartTemplateCaption().Location = New System.Drawing.Point(34, 17)
        Me.GetChartTemplateCaption().Name = StringTable.GetString(-1388903130)
        Me.GetChartTemplateCaption().Size = New System.Drawing.Size(96, 19)
        Me.GetChartTemplateCaption().TabIndex = 33
        Me.GetChartTemplateCaption().Text = StringTable.GetString(-1388872685)
        Me.GetChartTemplateCaption().Visible = False
        '
        'LogOneLabel
        '
        Me.GetLogOneLabel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLogOneLabel().Location = New System.Drawing.Point(5, 733)
        Me.GetLogOneLabel().Name = StringTable.GetString(-1388872691)
        Me.GetLogOneLabel().Size = New System.Drawing.Size(654, 36)
        Me.GetLogOneLabel().TabIndex = 32
        Me.GetLogOneLabel().TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LoadLogOneButton
        '
        Me.GetLoadLogOneButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLoadLogOneButton().Location = New System.Drawing.Point(329, 772)
        Me.GetLoadLogOneButton().Name = StringTable.GetString(-1388872641)
        Me.GetLoadLogOneButton().Size = New System.Drawing.Size(78, 28)
        Me.GetLoadLogOneButton().TabIndex = 31
        Me.GetLoadLogOneButton().Text = StringTable.GetString(-1388872659)
        Me.GetLoadLogOneButton().Visible = False
        '
        'RangeBarOne
        '
        Me.GetRangeBarOne().Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetRangeBarOne().AutoSize = True
        Me.GetRangeBarOne().SetBorderWidth(0)
        Me.GetRangeBarOne().SetDrawBorder(False)
        Me.GetRangeBarOne().SetHandleHeight(18)
        Me.GetRangeBarOne().SetHandleWidth(24)
        Me.GetRangeBarOne().SetInnerMargin(4)
        Me.GetRangeBarOne().SetInnerColor(System.Drawing.Color.LightGreen)
        Me.GetRangeBarOne().Location = New System.Drawing.Point(8, 704)
        Me.GetRangeBarOne().Name = StringTable.GetString(-1388871717)
        Me.GetRangeBarOne().SetOrientation(RangeBar.FillDirection.Horizontal)
        Me.GetRangeBarOne().SetRangeMaximum(1.0!)
        Me.GetRangeBarOne().SetRangeMinimum(0.0!)
        Me.GetRangeBarOne().SetRangeMode(RangeBar.FillMode.Range)
        Me.GetRangeBarOne().Size = New System.Drawing.Size(653, 30)
        Me.GetRangeBarOne().TabIndex = 30
        Me.GetRangeBarOne().SetTotalMaximum(1.0!)
        Me.GetRangeBarOne().SetTotalMinimum(0.0!)
        '
        'LoadLogTwoButton
        '
        Me.GetLoadLogTwoButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLoadLogTwoButton().Location = New System.Drawing.Point(413, 772)
        Me.GetLoadLogTwoButton().Name = StringTable.GetString(-1388871733)
        Me.GetLoadLogTwoButton().Size = New System.Drawing.Size(78, 28)
        Me.GetLoadLogTwoButton().TabIndex = 25
        Me.GetLoadLogTwoButton().Text = StringTable.GetString(-1388871687)
        Me.GetLoadLogTwoButton().Visible = False
        '
        'RangeBarTwo
        '
        Me.GetRangeBarTwo().Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetRangeBarTwo().SetBorderWidth(0)
        Me.GetRangeBarTwo().SetDrawBorder(False)
        Me.GetRangeBarTwo().SetHandleHeight(18)
        Me.GetRangeBarTwo().SetHandleWidth(24)
        Me.GetRangeBarTwo().SetInnerMargin(4)
        Me.GetRangeBarTwo().SetInnerColor(System.Drawing.Color.LightGreen)
        Me.GetRangeBarTwo().Location = New System.Drawing.Point(8, 710)
        Me.GetRangeBarTwo().Name = StringTable.GetString(-1388871785)
        Me.GetRangeBarTwo().SetOrientation(RangeBar.FillDirection.Horizontal)
        Me.GetRangeBarTwo().SetRangeMaximum(1.0!)
        Me.GetRangeBarTwo().SetRangeMinimum(0.0!)
        Me.GetRangeBarTwo().SetRangeMode(RangeBar.FillMode.Range)
        Me.GetRangeBarTwo().Size = New System.Drawing.Size(653, 27)
        Me.GetRangeBarTwo().TabIndex = 30
        Me.GetRangeBarTwo().SetTotalMaximum(1.0!)
        Me.GetRangeBarTwo().SetTotalMinimum(0.0!)
        Me.GetRangeBarTwo().Visible = False
        '
        'ToolTip
        '
        Me.GetToolTip().AutoPopDelay = 5000
        Me.GetToolTip().InitialDelay = 100
        Me.GetToolTip().ReshowDelay = 100
        '
        'ChartForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(820, 806)
        Me.Controls.Add(Me.GetLeftPanel())
        Me.Controls.Add(Me.GetMainSplitter())
        Me.Controls.Add(Me.GetDataItemsPanel())
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject(StringTable.GetString(-1388889248)), System.Drawing.Icon)
        Me.Name = StringTable.GetString(-1388871801)
        Me.Text = StringTable.GetString(-1388871754)
        Me.GetDataItemsPanel().ResumeLayout(False)
        Me.GetResultTabs().ResumeLayout(False)
        Me.GetResultTab().ResumeLayout(False)
        Me.GetSampleTab().ResumeLayout(False)
        Me.GetRunGroup().ResumeLayout(False)
        Me.GetRunGroup().PerformLayout()
        Me.GetMainTabs().ResumeLayout(False)
        Me.GetMainTab().ResumeLayout(False)
        CType(Me.GetChart(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetLeftPanel().ResumeLayout(False)
        Me.GetLeftPanel().PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
