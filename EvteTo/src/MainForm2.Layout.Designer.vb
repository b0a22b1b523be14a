Partial NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm2))
        Me.HelpTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ScanButton = New System.Windows.Forms.Button()
        Me.SearchBox = New System.Windows.Forms.TextBox()
        Me.InputBox = New System.Windows.Forms.TextBox()
        Me.MutiiProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.DsmProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.ObdiiProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.SsmProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.NissanProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox60 = New System.Windows.Forms.CheckBox()
        Me.CanProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.FilterBox = New System.Windows.Forms.TextBox()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.LoadPlaybackButton = New System.Windows.Forms.Button()
        Me.TroubleCodeEcuComboBox = New System.Windows.Forms.ComboBox()
        Me.PassThruRadioButton = New System.Windows.Forms.RadioButton()
        Me.UsbDirectRadioButton = New System.Windows.Forms.RadioButton()
        Me.ObdiProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.ChryslerProtocolCheckBox = New System.Windows.Forms.CheckBox()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.PrimaryRadio = New System.Windows.Forms.RadioButton()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.AltRadio = New System.Windows.Forms.RadioButton()
        Me.AlarmListBox = New System.Windows.Forms.ListBox()
        Me.LabelSlot52 = New System.Windows.Forms.Label()
        Me.ReadRateTextBox = New System.Windows.Forms.TextBox()
        Me.LabelSlot51 = New System.Windows.Forms.Label()
        Me.AppMainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMenuItem = New System.Windows.Forms.MenuItem()
        Me.OpenSessionMenuItem = New System.Windows.Forms.MenuItem()
        Me.SaveSessionMenuItem = New System.Windows.Forms.MenuItem()
        Me.SaveSessionAsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuNode01 = New System.Windows.Forms.MenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem()
        Me.ScanOptionsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuCommand42 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry13 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot13 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot17 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry14 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot14 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand46 = New System.Windows.Forms.MenuItem()
        Me.InlineScanMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuCommand04 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand47 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot60 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot19 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand26 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot68 = New System.Windows.Forms.MenuItem()
        Me.RawDataLogMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot18 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot33 = New System.Windows.Forms.MenuItem()
        Me.LogToFileMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry17 = New System.Windows.Forms.MenuItem()
        Me.LiveGridValuesMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot61 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry37 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand27 = New System.Windows.Forms.MenuItem()
        Me.AutoReconnectMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry32 = New System.Windows.Forms.MenuItem()
        Me.BaudFallbackMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuCommand35 = New System.Windows.Forms.MenuItem()
        Me.PlaySoundsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry04 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand39 = New System.Windows.Forms.MenuItem()
        Me.AdvancedModeMenuItem = New System.Windows.Forms.MenuItem()
        Me.StandardModeMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry05 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry02 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot37 = New System.Windows.Forms.MenuItem()
        Me.ChartsMenuItem = New System.Windows.Forms.MenuItem()
        Me.NewLiveChartMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuCommand50 = New System.Windows.Forms.MenuItem()
        Me.LogChartMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuNode02 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot28 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot69 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand43 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry24 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry27 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry15 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand52 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry08 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry11 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry19 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry20 = New System.Windows.Forms.MenuItem()
        Me.WindowMenuItem = New System.Windows.Forms.MenuItem()
        Me.ShowGaugeWindowsMenuItem = New System.Windows.Forms.MenuItem()
        Me.HideGaugeWindowsMenuItem = New System.Windows.Forms.MenuItem()
        Me.ToggleGaugeWindowsMenuItem = New System.Windows.Forms.MenuItem()
        Me.ToggleChartWindowsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry28 = New System.Windows.Forms.MenuItem()
        Me.MinimizeMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot9 = New System.Windows.Forms.MenuItem()
        Me.LiveDataWindowMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry18 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry22 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot20 = New System.Windows.Forms.MenuItem()
        Me.InterfaceMenuItem = New System.Windows.Forms.MenuItem()
        Me.SerialPortsMenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice1MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice2MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice3MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice4MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice5MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice6MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice7MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice8MenuItem = New System.Windows.Forms.MenuItem()
        Me.PortChoice9MenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry34 = New System.Windows.Forms.MenuItem()
        Me.StatusFrameParserMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry33 = New System.Windows.Forms.MenuItem()
        Me.TextStream9600MenuItem = New System.Windows.Forms.MenuItem()
        Me.TextStream19200MenuItem = New System.Windows.Forms.MenuItem()
        Me.TextStream115200MenuItem = New System.Windows.Forms.MenuItem()
        Me.MultiFrameMenuItem = New System.Windows.Forms.MenuItem()
        Me.ExtendedFrameMenuItem = New System.Windows.Forms.MenuItem()
        Me.LegacyFrameMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry35 = New System.Windows.Forms.MenuItem()
        Me.NoSerialParserMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry31 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry21 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry23 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot7 = New System.Windows.Forms.MenuItem()
        Me.VerboseLoggingMenuItem = New System.Windows.Forms.MenuItem()
        Me.SerialMonitorMenuItem = New System.Windows.Forms.MenuItem()
        Me.ToolsMenuItem = New System.Windows.Forms.MenuItem()
        Me.OptionsMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuEntry07 = New System.Windows.Forms.MenuItem()
        Me.ToolWindowMenuItem = New System.Windows.Forms.MenuItem()
        Me.OpenDataChartMenuItem = New System.Windows.Forms.MenuItem()
        Me.XmlGridEditorMenuItem = New System.Windows.Forms.MenuItem()
        Me.NewRowMenuItem = New System.Windows.Forms.MenuItem()
        Me.GraphPanelMenuItem = New System.Windows.Forms.MenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem()
        Me.WebsiteMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot32 = New System.Windows.Forms.MenuItem()
        Me.VideoWorkspaceMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot6 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot4 = New System.Windows.Forms.MenuItem()
        Me.RtsLineMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuNode03 = New System.Windows.Forms.MenuItem()
        Me.RtsOnMenuItem = New System.Windows.Forms.MenuItem()
        Me.RtsOffMenuItem = New System.Windows.Forms.MenuItem()
        Me.MenuCommand54 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand41 = New System.Windows.Forms.MenuItem()
        Me.ButtonSlot45 = New System.Windows.Forms.Button()
        Me.ButtonSlot46 = New System.Windows.Forms.Button()
        Me.LabelSlot44 = New System.Windows.Forms.Label()
        Me.StatusCaptionLabel = New System.Windows.Forms.Label()
        Me.LabelSlot48 = New System.Windows.Forms.Label()
        Me.EcuComboBox = New System.Windows.Forms.ComboBox()
        Me.HexRequestTextBox = New System.Windows.Forms.TextBox()
        Me.TextBoxSlot54 = New System.Windows.Forms.TextBox()
        Me.LabelSlot55 = New System.Windows.Forms.Label()
        Me.LabelSlot56 = New System.Windows.Forms.Label()
        Me.CheckBoxSlot57 = New System.Windows.Forms.CheckBox()
        Me.TroubleCodeTextBox = New System.Windows.Forms.TextBox()
        Me.MessageTextBox = New System.Windows.Forms.TextBox()
        Me.SendMessageButton = New System.Windows.Forms.Button()
        Me.RowContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditRowMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveRowUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveRowDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfilesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultProfileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfileListSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSlot24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteProfileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllRowsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.MainStatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ResultGrid = New System.Windows.Forms.DataGridView()
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ActionColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.SecondaryStatusBar = New System.Windows.Forms.StatusStrip()
        Me.SecondaryProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SecondaryStatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TertiaryStatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LabelSlot26 = New System.Windows.Forms.Label()
        Me.CustomOrderCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSlot31 = New System.Windows.Forms.CheckBox()
        Me.TextBoxSlot35 = New System.Windows.Forms.TextBox()
        Me.ButtonSlot36 = New System.Windows.Forms.Button()
        Me.DisplayOptions = New MainForm2.OptionsState()
        Me.ProtocolPictureBox = New System.Windows.Forms.PictureBox()
        Me.StatusColorLabel = New System.Windows.Forms.Label()
        Me.OptionsGroup.SuspendLayout()
        Me.RowContextMenu.SuspendLayout()
        Me.MainStatusBar.SuspendLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SecondaryStatusBar.SuspendLayout()
        CType(Me.ProtocolPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ScanButton
        '
        Me.ScanButton.Location = New System.Drawing.Point(224, 12)
        Me.ScanButton.Name = StringTable.GetString(-1388884551)
        Me.ScanButton.Size = New System.Drawing.Size(126, 47)
        Me.ScanButton.TabIndex = 0
        Me.ScanButton.Text = StringTable.GetString(-1388891821)
        Me.HelpTip.SetToolTip(Me.ScanButton, StringTable.GetString(-1388884646))
        '
        'SearchBox
        '
        Me.SearchBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchBox.Location = New System.Drawing.Point(163, 13)
        Me.SearchBox.Name = StringTable.GetString(-1388884629)
        Me.SearchBox.Size = New System.Drawing.Size(31, 21)
        Me.SearchBox.TabIndex = 3
        Me.SearchBox.Text = StringTable.GetString(-1388884712)
        Me.HelpTip.SetToolTip(Me.SearchBox, StringTable.GetString(-1388884721))
        '
        'InputBox
        '
        Me.InputBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InputBox.Location = New System.Drawing.Point(59, 14)
        Me.InputBox.Name = StringTable.GetString(-1388884704)
        Me.InputBox.Size = New System.Drawing.Size(41, 21)
        Me.InputBox.TabIndex = 4
        Me.HelpTip.SetToolTip(Me.InputBox, StringTable.GetString(-1388884770))
        '
        'MutiiProtocolCheckBox
        '
        Me.MutiiProtocolCheckBox.Location = New System.Drawing.Point(91, 93)
        Me.MutiiProtocolCheckBox.Name = StringTable.GetString(-1388884746)
        Me.MutiiProtocolCheckBox.Size = New System.Drawing.Size(120, 18)
        Me.MutiiProtocolCheckBox.TabIndex = 8
        Me.MutiiProtocolCheckBox.Text = StringTable.GetString(-1388884743)
        Me.HelpTip.SetToolTip(Me.MutiiProtocolCheckBox, StringTable.GetString(-1388884847))
        Me.MutiiProtocolCheckBox.UseCompatibleTextRendering = True
        '
        'DsmProtocolCheckBox
        '
        Me.DsmProtocolCheckBox.Location = New System.Drawing.Point(91, 111)
        Me.DsmProtocolCheckBox.Name = StringTable.GetString(-1388884830)
        Me.DsmProtocolCheckBox.Size = New System.Drawing.Size(123, 18)
        Me.DsmProtocolCheckBox.TabIndex = 7
        Me.DsmProtocolCheckBox.Text = StringTable.GetString(-1388884908)
        Me.HelpTip.SetToolTip(Me.DsmProtocolCheckBox, StringTable.GetString(-1388884918))
        '
        'ObdiiProtocolCheckBox
        '
        Me.ObdiiProtocolCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObdiiProtocolCheckBox.Location = New System.Drawing.Point(6, 93)
        Me.ObdiiProtocolCheckBox.Name = StringTable.GetString(-1388884930)
        Me.ObdiiProtocolCheckBox.Size = New System.Drawing.Size(94, 18)
        Me.ObdiiProtocolCheckBox.TabIndex = 9
        Me.ObdiiProtocolCheckBox.Text = StringTable.GetString(-1388884959)
        Me.HelpTip.SetToolTip(Me.ObdiiProtocolCheckBox, StringTable.GetString(-1388884001))
        '
        'SsmProtocolCheckBox
        '
        Me.SsmProtocolCheckBox.Location = New System.Drawing.Point(6, 111)
        Me.SsmProtocolCheckBox.Name = StringTable.GetString(-1388883985)
        Me.SsmProtocolCheckBox.Size = New System.Drawing.Size(80, 18)
        Me.SsmProtocolCheckBox.TabIndex = 10
        Me.SsmProtocolCheckBox.Text = StringTable.GetString(-1388884080)
        Me.HelpTip.SetToolTip(Me.SsmProtocolCheckBox, StringTable.GetString(-1388884082))
        '
        'NissanProtocolCheckBox
        '
        Me.NissanProtocolCheckBox.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.NissanProtocolCheckBox.Location = New System.Drawing.Point(464, 19)
        Me.NissanProtocolCheckBox.Name = StringTable.GetString(-1388884262)
        Me.NissanProtocolCheckBox.Size = New System.Drawing.Size(66, 18)
        Me.NissanProtocolCheckBox.TabIndex = 12
        Me.NissanProtocolCheckBox.Text = StringTable.GetString(-1388884278)
        Me.HelpTip.SetToolTip(Me.NissanProtocolCheckBox, StringTable.GetString(-1388884225))
        Me.NissanProtocolCheckBox.Visible = False
        '
        'ExportCheckBox
        '
        Me.ExportCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportCheckBox.Location = New System.Drawing.Point(6, 129)
        Me.ExportCheckBox.Name = StringTable.GetString(-1388884300)
        Me.ExportCheckBox.Size = New System.Drawing.Size(84, 18)
        Me.ExportCheckBox.TabIndex = 13
        Me.ExportCheckBox.Text = StringTable.GetString(-1388884316)
        Me.HelpTip.SetToolTip(Me.ExportCheckBox, StringTable.GetString(-1388884396))
        Me.ExportCheckBox.Visible = False
        '
        'OptionCheckBox60
        '
        Me.OptionCheckBox60.Location = New System.Drawing.Point(6, 165)
        Me.OptionCheckBox60.Name = StringTable.GetString(-1388884360)
        Me.OptionCheckBox60.Size = New System.Drawing.Size(205, 18)
        Me.OptionCheckBox60.TabIndex = 15
        Me.OptionCheckBox60.Text = StringTable.GetString(-1388884371)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox60, StringTable.GetString(-1388884426))
        Me.OptionCheckBox60.UseCompatibleTextRendering = True
        '
        'CanProtocolCheckBox
        '
        Me.CanProtocolCheckBox.Location = New System.Drawing.Point(91, 129)
        Me.CanProtocolCheckBox.Name = StringTable.GetString(-1388858941)
        Me.CanProtocolCheckBox.Size = New System.Drawing.Size(118, 18)
        Me.CanProtocolCheckBox.TabIndex = 17
        Me.CanProtocolCheckBox.Text = StringTable.GetString(-1388858892)
        Me.HelpTip.SetToolTip(Me.CanProtocolCheckBox, StringTable.GetString(-1388858897))
        '
        'FilterBox
        '
        Me.FilterBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterBox.Location = New System.Drawing.Point(468, 136)
        Me.FilterBox.Name = StringTable.GetString(-1388858984)
        Me.FilterBox.Size = New System.Drawing.Size(32, 21)
        Me.FilterBox.TabIndex = 64
        Me.FilterBox.Text = StringTable.GetString(-1388858959)
        Me.HelpTip.SetToolTip(Me.FilterBox, StringTable.GetString(-1388858969))
        '
        'CountLabel
        '
        Me.CountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Location = New System.Drawing.Point(420, 120)
        Me.CountLabel.Name = StringTable.GetString(-1388859018)
        Me.CountLabel.Size = New System.Drawing.Size(85, 13)
        Me.CountLabel.TabIndex = 65
        Me.CountLabel.Text = StringTable.GetString(-1388859025)
        Me.HelpTip.SetToolTip(Me.CountLabel, StringTable.GetString(-1388858969))
        '
        'LoadPlaybackButton
        '
        Me.LoadPlaybackButton.Location = New System.Drawing.Point(224, 60)
        Me.LoadPlaybackButton.Name = StringTable.GetString(-1388859129)
        Me.LoadPlaybackButton.Size = New System.Drawing.Size(126, 50)
        Me.LoadPlaybackButton.TabIndex = 1
        Me.LoadPlaybackButton.Tag = StringTable.GetString(-1388889634)
        Me.LoadPlaybackButton.Text = StringTable.GetString(-1388859080)
        Me.HelpTip.SetToolTip(Me.LoadPlaybackButton, StringTable.GetString(-1388859168))
        '
        'TroubleCodeEcuComboBox
        '
        Me.TroubleCodeEcuComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TroubleCodeEcuComboBox.Items.AddRange(New Object() {"", StringTable.GetString(-1388859227), StringTable.GetString(-1388859274), StringTable.GetString(-1388859364), StringTable.GetString(-1388859347), StringTable.GetString(-1388858374), StringTable.GetString(-1388858484), StringTable.GetString(-1388858531), StringTable.GetString(-1388858515), StringTable.GetString(-1388858563)})
        Me.TroubleCodeEcuComboBox.Location = New System.Drawing.Point(511, 460)
        Me.TroubleCodeEcuComboBox.MaxDropDownItems = 50
        Me.TroubleCodeEcuComboBox.Name = StringTable.GetString(-1388858664)
        Me.TroubleCodeEcuComboBox.Size = New System.Drawing.Size(234, 21)
        Me.TroubleCodeEcuComboBox.TabIndex = 66
        Me.HelpTip.SetToolTip(Me.TroubleCodeEcuComboBox, StringTable.GetString(-1388858675))
        '
        'PassThruRadioButton
        '
        Me.PassThruRadioButton.Location = New System.Drawing.Point(6, 52)
        Me.PassThruRadioButton.Name = StringTable.GetString(-1388858784)
        Me.PassThruRadioButton.Size = New System.Drawing.Size(188, 22)
        Me.PassThruRadioButton.TabIndex = 16
        Me.PassThruRadioButton.Text = StringTable.GetString(-1388858861)
        Me.HelpTip.SetToolTip(Me.PassThruRadioButton, StringTable.GetString(-1388858817))
        '
        'UsbDirectRadioButton
        '
        Me.UsbDirectRadioButton.Location = New System.Drawing.Point(6, 33)
        Me.UsbDirectRadioButton.Name = StringTable.GetString(-1388857886)
        Me.UsbDirectRadioButton.Size = New System.Drawing.Size(195, 24)
        Me.UsbDirectRadioButton.TabIndex = 2
        Me.UsbDirectRadioButton.TabStop = True
        Me.UsbDirectRadioButton.Text = StringTable.GetString(-1388857964)
        Me.HelpTip.SetToolTip(Me.UsbDirectRadioButton, StringTable.GetString(-1388857935))
        '
        'ObdiProtocolCheckBox
        '
        Me.ObdiProtocolCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ObdiProtocolCheckBox.Location = New System.Drawing.Point(6, 147)
        Me.ObdiProtocolCheckBox.Name = StringTable.GetString(-1388858087)
        Me.ObdiProtocolCheckBox.Size = New System.Drawing.Size(54, 18)
        Me.ObdiProtocolCheckBox.TabIndex = 19
        Me.ObdiProtocolCheckBox.Text = StringTable.GetString(-1388858101)
        Me.HelpTip.SetToolTip(Me.ObdiProtocolCheckBox, StringTable.GetString(-1388884396))
        Me.ObdiProtocolCheckBox.Visible = False
        '
        'ChryslerProtocolCheckBox
        '
        Me.ChryslerProtocolCheckBox.Location = New System.Drawing.Point(91, 146)
        Me.ChryslerProtocolCheckBox.Name = StringTable.GetString(-1388858050)
        Me.ChryslerProtocolCheckBox.Size = New System.Drawing.Size(119, 21)
        Me.ChryslerProtocolCheckBox.TabIndex = 18
        Me.ChryslerProtocolCheckBox.Text = StringTable.GetString(-1388858066)
        Me.ChryslerProtocolCheckBox.Visible = False
        '
        'HintLabel
        '
        Me.HintLabel.Location = New System.Drawing.Point(101, 17)
        Me.HintLabel.Name = StringTable.GetString(-1388889156)
        Me.HintLabel.Size = New System.Drawing.Size(87, 14)
        Me.HintLabel.TabIndex = 5
        Me.HintLabel.Text = StringTable.GetString(-1388858170)
        '
        'TitleLabel
        '
        Me.TitleLabel.Location = New System.Drawing.Point(6, 17)
        Me.TitleLabel.Name = StringTable.GetString(-1388889922)
        Me.TitleLabel.Size = New System.Drawing.Size(58, 14)
        Me.TitleLabel.TabIndex = 6
        Me.TitleLabel.Text = StringTable.GetString(-1388858124)
        '
        'PrimaryRadio
        '
        Me.PrimaryRadio.Enabled = False
        Me.PrimaryRadio.Location = New System.Drawing.Point(356, 21)
        Me.PrimaryRadio.Name = StringTable.GetString(-1388858137)
        Me.PrimaryRadio.Size = New System.Drawing.Size(118, 19)
        Me.PrimaryRadio.TabIndex = 0
        Me.PrimaryRadio.Text = StringTable.GetString(-1388858220)
        Me.PrimaryRadio.Visible = False
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.ObdiProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.CanProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.ExportCheckBox)
        Me.OptionsGroup.Controls.Add(Me.DsmProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox60)
        Me.OptionsGroup.Controls.Add(Me.MutiiProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.SearchBox)
        Me.OptionsGroup.Controls.Add(Me.InputBox)
        Me.OptionsGroup.Controls.Add(Me.HintLabel)
        Me.OptionsGroup.Controls.Add(Me.TitleLabel)
        Me.OptionsGroup.Controls.Add(Me.PassThruRadioButton)
        Me.OptionsGroup.Controls.Add(Me.AltRadio)
        Me.OptionsGroup.Controls.Add(Me.SsmProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.ObdiiProtocolCheckBox)
        Me.OptionsGroup.Controls.Add(Me.UsbDirectRadioButton)
        Me.OptionsGroup.Controls.Add(Me.ChryslerProtocolCheckBox)
        Me.OptionsGroup.Location = New System.Drawing.Point(6, 4)
        Me.OptionsGroup.Name = StringTable.GetString(-1388901004)
        Me.OptionsGroup.Size = New System.Drawing.Size(215, 190)
        Me.OptionsGroup.TabIndex = 3
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = StringTable.GetString(-1388858233)
        '
        'AltRadio
        '
        Me.AltRadio.Location = New System.Drawing.Point(6, 72)
        Me.AltRadio.Name = StringTable.GetString(-1388858203)
        Me.AltRadio.Size = New System.Drawing.Size(190, 18)
        Me.AltRadio.TabIndex = 14
        Me.AltRadio.Text = StringTable.GetString(-1388858282)
        Me.AltRadio.Visible = False
        '
        'AlarmListBox
        '
        Me.AlarmListBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlarmListBox.Location = New System.Drawing.Point(413, 141)
        Me.AlarmListBox.Name = StringTable.GetString(-1388858291)
        Me.AlarmListBox.Size = New System.Drawing.Size(42, 17)
        Me.AlarmListBox.TabIndex = 9
        Me.AlarmListBox.Visible = False
        '
        'LabelSlot52
        '
        Me.LabelSlot52.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot52.Location = New System.Drawing.Point(508, 121)
        Me.LabelSlot52.Name = StringTable.GetString(-1388858255)
        Me.LabelSlot52.Size = New System.Drawing.Size(246, 17)
        Me.LabelSlot52.TabIndex = 17
        Me.LabelSlot52.Text = StringTable.GetString(-1388858261)
        '
        'ReadRateTextBox
        '
        Me.ReadRateTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReadRateTextBox.Location = New System.Drawing.Point(512, 153)
        Me.ReadRateTextBox.Multiline = True
        Me.ReadRateTextBox.Name = StringTable.GetString(-1388883303)
        Me.ReadRateTextBox.Size = New System.Drawing.Size(233, 136)
        Me.ReadRateTextBox.TabIndex = 10
        '
        'LabelSlot51
        '
        Me.LabelSlot51.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot51.Location = New System.Drawing.Point(508, 137)
        Me.LabelSlot51.Name = StringTable.GetString(-1388858364)
        Me.LabelSlot51.Size = New System.Drawing.Size(246, 14)
        Me.LabelSlot51.TabIndex = 35
        Me.LabelSlot51.Text = StringTable.GetString(-1388858318)
        '
        'AppMainMenu
        '
        Me.AppMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenuItem, Me.ScanOptionsMenuItem, Me.ChartsMenuItem, Me.MenuNode02, Me.WindowMenuItem, Me.MenuItemSlot9, Me.MenuEntry18, Me.InterfaceMenuItem, Me.ToolsMenuItem, Me.HelpMenuItem, Me.RtsLineMenuItem})
        '
        'FileMenuItem
        '
        Me.FileMenuItem.Index = 0
        Me.FileMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.OpenSessionMenuItem, Me.SaveSessionMenuItem, Me.SaveSessionAsMenuItem, Me.MenuNode01, Me.ExitMenuItem})
        Me.FileMenuItem.Text = StringTable.GetString(-1388887210)
        '
        'OpenSessionMenuItem
        '
        Me.OpenSessionMenuItem.Index = 0
        Me.OpenSessionMenuItem.Text = StringTable.GetString(-1388858333)
        '
        'SaveSessionMenuItem
        '
        Me.SaveSessionMenuItem.Index = 1
        Me.SaveSessionMenuItem.Text = StringTable.GetString(-1388857396)
        '
        'SaveSessionAsMenuItem
        '
        Me.SaveSessionAsMenuItem.Index = 2
        Me.SaveSessionAsMenuItem.Text = StringTable.GetString(-1388857368)
        '
        'MenuNode01
        '
        Me.MenuNode01.Index = 3
        Me.MenuNode01.Text = StringTable.GetString(-1388889366)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Index = 4
        Me.ExitMenuItem.Text = StringTable.GetString(-1388857423)
        '
        'ScanOptionsMenuItem
        '
        Me.ScanOptionsMenuItem.Index = 1
        Me.ScanOptionsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand42, Me.MenuEntry13, Me.MenuEntry14, Me.MenuCommand46, Me.InlineScanMenuItem, Me.MenuCommand04, Me.MenuCommand47, Me.MenuItemSlot60, Me.MenuItemSlot19, Me.MenuCommand26, Me.MenuItemSlot68, Me.RawDataLogMenuItem, Me.MenuItemSlot18, Me.MenuItemSlot33, Me.LogToFileMenuItem, Me.MenuEntry17, Me.LiveGridValuesMenuItem, Me.MenuItemSlot61, Me.MenuEntry37, Me.MenuCommand27, Me.AutoReconnectMenuItem, Me.MenuEntry32, Me.BaudFallbackMenuItem, Me.MenuCommand35, Me.PlaySoundsMenuItem, Me.MenuEntry04, Me.MenuCommand39, Me.AdvancedModeMenuItem, Me.StandardModeMenuItem, Me.MenuEntry05, Me.MenuEntry02, Me.MenuItemSlot37})
        Me.ScanOptionsMenuItem.Text = StringTable.GetString(-1388857435)
        '
        'MenuCommand42
        '
        Me.MenuCommand42.Index = 0
        Me.MenuCommand42.Text = StringTable.GetString(-1388857516)
        '
        'MenuEntry13
        '
        Me.MenuEntry13.Index = 1
        Me.MenuEntry13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot13, Me.MenuItemSlot17})
        Me.MenuEntry13.Text = StringTable.GetString(-1388857523)
        '
        'MenuItemSlot13
        '
        Me.MenuItemSlot13.Index = 0
        Me.MenuItemSlot13.Text = StringTable.GetString(-1388857499)
        '
        'MenuItemSlot17
        '
        Me.MenuItemSlot17.Index = 1
        Me.MenuItemSlot17.Text = StringTable.GetString(-1388857648)
        '
        'MenuEntry14
        '
        Me.MenuEntry14.Index = 2
        Me.MenuEntry14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot14})
        Me.MenuEntry14.Text = StringTable.GetString(-1388857693)
        '
        'MenuItemSlot14
        '
        Me.MenuItemSlot14.Index = 0
        Me.MenuItemSlot14.Text = StringTable.GetString(-1388857765)
        '
        'MenuCommand46
        '
        Me.MenuCommand46.Index = 3
        Me.MenuCommand46.Text = StringTable.GetString(-1388889366)
        '
        'InlineScanMenuItem
        '
        Me.InlineScanMenuItem.Index = 4
        Me.InlineScanMenuItem.Text = StringTable.GetString(-1388857846)
        Me.InlineScanMenuItem.Visible = False
        '
        'MenuCommand04
        '
        Me.MenuCommand04.Index = 5
        Me.MenuCommand04.Text = StringTable.GetString(-1388856891)
        Me.MenuCommand04.Visible = False
        '
        'MenuCommand47
        '
        Me.MenuCommand47.Index = 6
        Me.MenuCommand47.Text = StringTable.GetString(-1388856939)
        Me.MenuCommand47.Visible = False
        '
        'MenuItemSlot60
        '
        Me.MenuItemSlot60.Index = 7
        Me.MenuItemSlot60.Text = StringTable.GetString(-1388856910)
        '
        'MenuItemSlot19
        '
        Me.MenuItemSlot19.Index = 8
        Me.MenuItemSlot19.Text = StringTable.GetString(-1388856986)
        '
        'MenuCommand26
        '
        Me.MenuCommand26.Index = 9
        Me.MenuCommand26.Text = StringTable.GetString(-1388889366)
        '
        'MenuItemSlot68
        '
        Me.MenuItemSlot68.Checked = True
        Me.MenuItemSlot68.Index = 10
        Me.MenuItemSlot68.Text = StringTable.GetString(-1388857061)
        Me.MenuItemSlot68.Visible = False
        '
        'RawDataLogMenuItem
        '
        Me.RawDataLogMenuItem.Index = 11
        Me.RawDataLogMenuItem.Text = StringTable.GetString(-1388857040)
        '
        'MenuItemSlot18
        '
        Me.MenuItemSlot18.Index = 12
        Me.MenuItemSlot18.Text = StringTable.GetString(-1388857211)
        '
        'MenuItemSlot33
        '
        Me.MenuItemSlot33.Index = 13
        Me.MenuItemSlot33.Text = StringTable.GetString(-1388889366)
        '
        'LogToFileMenuItem
        '
        Me.LogToFileMenuItem.Checked = True
        Me.LogToFileMenuItem.Index = 14
        Me.LogToFileMenuItem.Text = StringTable.GetString(-1388887821)
        '
        'MenuEntry17
        '
        Me.MenuEntry17.Index = 15
        Me.MenuEntry17.Text = StringTable.GetString(-1388857157)
        Me.MenuEntry17.Visible = False
        '
        'LiveGridValuesMenuItem
        '
        Me.LiveGridValuesMenuItem.Checked = True
        Me.LiveGridValuesMenuItem.Index = 16
        Me.LiveGridValuesMenuItem.Text = StringTable.GetString(-1388887829)
        '
        'MenuItemSlot61
        '
        Me.MenuItemSlot61.Checked = True
        Me.MenuItemSlot61.Index = 17
        Me.MenuItemSlot61.Text = StringTable.GetString(-1388857267)
        Me.MenuItemSlot61.Visible = False
        '
        'MenuEntry37
        '
        Me.MenuEntry37.Index = 18
        Me.MenuEntry37.Text = StringTable.GetString(-1388857245)
        '
        'MenuCommand27
        '
        Me.MenuCommand27.Index = 19
        Me.MenuCommand27.Text = StringTable.GetString(-1388889366)
        '
        'AutoReconnectMenuItem
        '
        Me.AutoReconnectMenuItem.Checked = True
        Me.AutoReconnectMenuItem.Index = 20
        Me.AutoReconnectMenuItem.Text = StringTable.GetString(-1388857340)
        '
        'MenuEntry32
        '
        Me.MenuEntry32.Checked = True
        Me.MenuEntry32.Index = 21
        Me.MenuEntry32.Text = StringTable.GetString(-1388857305)
        '
        'BaudFallbackMenuItem
        '
        Me.BaudFallbackMenuItem.Index = 22
        Me.BaudFallbackMenuItem.Text = StringTable.GetString(-1388856382)
        Me.BaudFallbackMenuItem.Visible = False
        '
        'MenuCommand35
        '
        Me.MenuCommand35.Index = 23
        Me.MenuCommand35.Text = StringTable.GetString(-1388856328)
        '
        'PlaySoundsMenuItem
        '
        Me.PlaySoundsMenuItem.Index = 24
        Me.PlaySoundsMenuItem.Text = StringTable.GetString(-1388856441)
        '
        'MenuEntry04
        '
        Me.MenuEntry04.Index = 25
        Me.MenuEntry04.Text = StringTable.GetString(-1388856415)
        '
        'MenuCommand39
        '
        Me.MenuCommand39.Index = 26
        Me.MenuCommand39.Text = StringTable.GetString(-1388889366)
        '
        'AdvancedModeMenuItem
        '
        Me.AdvancedModeMenuItem.Index = 27
        Me.AdvancedModeMenuItem.Text = StringTable.GetString(-1388856499)
        '
        'StandardModeMenuItem
        '
        Me.StandardModeMenuItem.Checked = True
        Me.StandardModeMenuItem.Index = 28
        Me.StandardModeMenuItem.Text = StringTable.GetString(-1388856472)
        '
        'MenuEntry05
        '
        Me.MenuEntry05.Index = 29
        Me.MenuEntry05.Text = StringTable.GetString(-1388889366)
        '
        'MenuEntry02
        '
        Me.MenuEntry02.Index = 30
        Me.MenuEntry02.Text = StringTable.GetString(-1388856528)
        '
        'MenuItemSlot37
        '
        Me.MenuItemSlot37.Index = 31
        Me.MenuItemSlot37.Text = StringTable.GetString(-1388856627)
        Me.MenuItemSlot37.Visible = False
        '
        'ChartsMenuItem
        '
        Me.ChartsMenuItem.Index = 2
        Me.ChartsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.NewLiveChartMenuItem, Me.MenuCommand50, Me.LogChartMenuItem})
        Me.ChartsMenuItem.Text = StringTable.GetString(-1388856647)
        '
        'NewLiveChartMenuItem
        '
        Me.NewLiveChartMenuItem.Index = 0
        Me.NewLiveChartMenuItem.Text = StringTable.GetString(-1388856661)
        '
        'MenuCommand50
        '
        Me.MenuCommand50.Index = 1
        Me.MenuCommand50.Text = StringTable.GetString(-1388889366)
        '
        'LogChartMenuItem
        '
        Me.LogChartMenuItem.Index = 2
        Me.LogChartMenuItem.Text = StringTable.GetString(-1388856764)
        '
        'MenuNode02
        '
        Me.MenuNode02.Index = 3
        Me.MenuNode02.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot28, Me.MenuItemSlot69, Me.MenuCommand43, Me.MenuEntry24, Me.MenuEntry27, Me.MenuEntry15, Me.MenuCommand52, Me.MenuEntry08, Me.MenuEntry11, Me.MenuEntry19, Me.MenuEntry20})
        Me.MenuNode02.Text = StringTable.GetString(-1388856736)
        '
        'MenuItemSlot28
        '
        Me.MenuItemSlot28.Index = 0
        Me.MenuItemSlot28.Text = StringTable.GetString(-1388856825)
        '
        'MenuItemSlot69
        '
        Me.MenuItemSlot69.Index = 1
        Me.MenuItemSlot69.Text = StringTable.GetString(-1388855814)
        Me.MenuItemSlot69.Visible = False
        '
        'MenuCommand43
        '
        Me.MenuCommand43.Index = 2
        Me.MenuCommand43.Text = StringTable.GetString(-1388855897)
        Me.MenuCommand43.Visible = False
        '
        'MenuEntry24
        '
        Me.MenuEntry24.Enabled = False
        Me.MenuEntry24.Index = 3
        Me.MenuEntry24.Text = StringTable.GetString(-1388889366)
        Me.MenuEntry24.Visible = False
        '
        'MenuEntry27
        '
        Me.MenuEntry27.Index = 4
        Me.MenuEntry27.Text = StringTable.GetString(-1388855999)
        Me.MenuEntry27.Visible = False
        '
        'MenuEntry15
        '
        Me.MenuEntry15.Index = 5
        Me.MenuEntry15.Text = StringTable.GetString(-1388889366)
        Me.MenuEntry15.Visible = False
        '
        'MenuCommand52
        '
        Me.MenuCommand52.Index = 6
        Me.MenuCommand52.Text = StringTable.GetString(-1388856043)
        Me.MenuCommand52.Visible = False
        '
        'MenuEntry08
        '
        Me.MenuEntry08.Enabled = False
        Me.MenuEntry08.Index = 7
        Me.MenuEntry08.Text = StringTable.GetString(-1388856004)
        Me.MenuEntry08.Visible = False
        '
        'MenuEntry11
        '
        Me.MenuEntry11.Enabled = False
        Me.MenuEntry11.Index = 8
        Me.MenuEntry11.Text = StringTable.GetString(-1388856066)
        Me.MenuEntry11.Visible = False
        '
        'MenuEntry19
        '
        Me.MenuEntry19.Enabled = False
        Me.MenuEntry19.Index = 9
        Me.MenuEntry19.Text = StringTable.GetString(-1388856083)
        Me.MenuEntry19.Visible = False
        '
        'MenuEntry20
        '
        Me.MenuEntry20.Enabled = False
        Me.MenuEntry20.Index = 10
        Me.MenuEntry20.Text = StringTable.GetString(-1388856153)
        Me.MenuEntry20.Visible = False
        '
        'WindowMenuItem
        '
        Me.WindowMenuItem.Index = 4
        Me.WindowMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ShowGaugeWindowsMenuItem, Me.HideGaugeWindowsMenuItem, Me.ToggleGaugeWindowsMenuItem, Me.ToggleChartWindowsMenuItem, Me.MenuEntry28, Me.MinimizeMenuItem})
        Me.WindowMenuItem.Text = StringTable.GetString(-1388856290)
        '
        'ShowGaugeWindowsMenuItem
        '
        Me.ShowGaugeWindowsMenuItem.Index = 0
        Me.ShowGaugeWindowsMenuItem.Text = StringTable.GetString(-1388856265)
        '
        'HideGaugeWindowsMenuItem
        '
        Me.HideGaugeWindowsMenuItem.Index = 1
        Me.HideGaugeWindowsMenuItem.Text = StringTable.GetString(-1388887622)
        '
        'ToggleGaugeWindowsMenuItem
        '
        Me.ToggleGaugeWindowsMenuItem.Index = 2
        Me.ToggleGaugeWindowsMenuItem.Text = StringTable.GetString(-1388887719)
        '
        'ToggleChartWindowsMenuItem
        '
        Me.ToggleChartWindowsMenuItem.Index = 3
        Me.ToggleChartWindowsMenuItem.Text = StringTable.GetString(-1388887706)
        '
        'MenuEntry28
        '
        Me.MenuEntry28.Index = 4
        Me.MenuEntry28.Text = StringTable.GetString(-1388889366)
        '
        'MinimizeMenuItem
        '
        Me.MinimizeMenuItem.Index = 5
        Me.MinimizeMenuItem.Text = StringTable.GetString(-1388855337)
        '
        'MenuItemSlot9
        '
        Me.MenuItemSlot9.Index = 5
        Me.MenuItemSlot9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.LiveDataWindowMenuItem})
        Me.MenuItemSlot9.Text = StringTable.GetString(-1388855301)
        '
        'LiveDataWindowMenuItem
        '
        Me.LiveDataWindowMenuItem.Index = 0
        Me.LiveDataWindowMenuItem.Text = StringTable.GetString(-1388855402)
        '
        'MenuEntry18
        '
        Me.MenuEntry18.Index = 6
        Me.MenuEntry18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEntry22, Me.MenuItemSlot20})
        Me.MenuEntry18.Text = StringTable.GetString(-1388855374)
        '
        'MenuEntry22
        '
        Me.MenuEntry22.Index = 0
        Me.MenuEntry22.Text = StringTable.GetString(-1388855378)
        '
        'MenuItemSlot20
        '
        Me.MenuItemSlot20.Index = 1
        Me.MenuItemSlot20.Text = StringTable.GetString(-1388855432)
        Me.MenuItemSlot20.Visible = False
        '
        'InterfaceMenuItem
        '
        Me.InterfaceMenuItem.Index = 7
        Me.InterfaceMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.SerialPortsMenuItem, Me.MenuEntry34, Me.StatusFrameParserMenuItem, Me.MenuEntry33, Me.TextStream9600MenuItem, Me.TextStream19200MenuItem, Me.TextStream115200MenuItem, Me.MultiFrameMenuItem, Me.ExtendedFrameMenuItem, Me.LegacyFrameMenuItem, Me.MenuEntry35, Me.NoSerialParserMenuItem, Me.MenuEntry31, Me.MenuEntry21, Me.MenuEntry23, Me.MenuItemSlot7, Me.VerboseLoggingMenuItem, Me.SerialMonitorMenuItem})
        Me.InterfaceMenuItem.Text = StringTable.GetString(-1388855537)
        '
        'SerialPortsMenuItem
        '
        Me.SerialPortsMenuItem.Index = 0
        Me.SerialPortsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.PortChoice1MenuItem, Me.PortChoice2MenuItem, Me.PortChoice3MenuItem, Me.PortChoice4MenuItem, Me.PortChoice5MenuItem, Me.PortChoice6MenuItem, Me.PortChoice7MenuItem, Me.PortChoice8MenuItem, Me.PortChoice9MenuItem})
        Me.SerialPortsMenuItem.Text = StringTable.GetString(-1388855495)
        '
        'PortChoice1MenuItem
        '
        Me.PortChoice1MenuItem.Checked = True
        Me.PortChoice1MenuItem.Index = 0
        Me.PortChoice1MenuItem.RadioCheck = True
        Me.PortChoice1MenuItem.Text = StringTable.GetString(-1388855614)
        '
        'PortChoice2MenuItem
        '
        Me.PortChoice2MenuItem.Index = 1
        Me.PortChoice2MenuItem.RadioCheck = True
        Me.PortChoice2MenuItem.Text = StringTable.GetString(-1388855566)
        '
        'PortChoice3MenuItem
        '
        Me.PortChoice3MenuItem.Index = 2
        Me.PortChoice3MenuItem.RadioCheck = True
        Me.PortChoice3MenuItem.Text = StringTable.GetString(-1388855582)
        '
        'PortChoice4MenuItem
        '
        Me.PortChoice4MenuItem.Index = 3
        Me.PortChoice4MenuItem.RadioCheck = True
        Me.PortChoice4MenuItem.Text = StringTable.GetString(-1388855662)
        '
        'PortChoice5MenuItem
        '
        Me.PortChoice5MenuItem.Index = 4
        Me.PortChoice5MenuItem.RadioCheck = True
        Me.PortChoice5MenuItem.Text = StringTable.GetString(-1388855678)
        '
        'PortChoice6MenuItem
        '
        Me.PortChoice6MenuItem.Index = 5
        Me.PortChoice6MenuItem.RadioCheck = True
        Me.PortChoice6MenuItem.Text = StringTable.GetString(-1388855630)
        '
        'PortChoice7MenuItem
        '
        Me.PortChoice7MenuItem.Index = 6
        Me.PortChoice7MenuItem.RadioCheck = True
        Me.PortChoice7MenuItem.Text = StringTable.GetString(-1388855646)
        '
        'PortChoice8MenuItem
        '
        Me.PortChoice8MenuItem.Index = 7
        Me.PortChoice8MenuItem.RadioCheck = True
        Me.PortChoice8MenuItem.Text = StringTable.GetString(-1388855726)
        '
        'PortChoice9MenuItem
        '
        Me.PortChoice9MenuItem.Index = 8
        Me.PortChoice9MenuItem.RadioCheck = True
        Me.PortChoice9MenuItem.Text = StringTable.GetString(-1388855742)
        '
        'MenuEntry34
        '
        Me.MenuEntry34.Index = 1
        Me.MenuEntry34.Text = StringTable.GetString(-1388889366)
        '
        'StatusFrameParserMenuItem
        '
        Me.StatusFrameParserMenuItem.Index = 2
        Me.StatusFrameParserMenuItem.RadioCheck = True
        Me.StatusFrameParserMenuItem.Text = StringTable.GetString(-1388855694)
        '
        'MenuEntry33
        '
        Me.MenuEntry33.Index = 3
        Me.MenuEntry33.RadioCheck = True
        Me.MenuEntry33.Text = StringTable.GetString(-1388863024)
        '
        'TextStream9600MenuItem
        '
        Me.TextStream9600MenuItem.Index = 4
        Me.TextStream9600MenuItem.RadioCheck = True
        Me.TextStream9600MenuItem.Text = StringTable.GetString(-1388863094)
        '
        'TextStream19200MenuItem
        '
        Me.TextStream19200MenuItem.Index = 5
        Me.TextStream19200MenuItem.RadioCheck = True
        Me.TextStream19200MenuItem.Text = StringTable.GetString(-1388863112)
        '
        'TextStream115200MenuItem
        '
        Me.TextStream115200MenuItem.Index = 6
        Me.TextStream115200MenuItem.RadioCheck = True
        Me.TextStream115200MenuItem.Text = StringTable.GetString(-1388863268)
        '
        'MultiFrameMenuItem
        '
        Me.MultiFrameMenuItem.Index = 7
        Me.MultiFrameMenuItem.RadioCheck = True
        Me.MultiFrameMenuItem.Text = StringTable.GetString(-1388863300)
        '
        'ExtendedFrameMenuItem
        '
        Me.ExtendedFrameMenuItem.Index = 8
        Me.ExtendedFrameMenuItem.RadioCheck = True
        Me.ExtendedFrameMenuItem.Text = StringTable.GetString(-1388863457)
        '
        'LegacyFrameMenuItem
        '
        Me.LegacyFrameMenuItem.Index = 9
        Me.LegacyFrameMenuItem.RadioCheck = True
        Me.LegacyFrameMenuItem.Text = StringTable.GetString(-1388862494)
        '
        'MenuEntry35
        '
        Me.MenuEntry35.Index = 10
        Me.MenuEntry35.Text = StringTable.GetString(-1388889366)
        Me.MenuEntry35.Visible = False
        '
        'NoSerialParserMenuItem
        '
        Me.NoSerialParserMenuItem.Index = 11
        Me.NoSerialParserMenuItem.Text = StringTable.GetString(-1388862583)
        Me.NoSerialParserMenuItem.Visible = False
        '
        'MenuEntry31
        '
        Me.MenuEntry31.Index = 12
        Me.MenuEntry31.Text = StringTable.GetString(-1388862618)
        Me.MenuEntry31.Visible = False
        '
        'MenuEntry21
        '
        Me.MenuEntry21.Enabled = False
        Me.MenuEntry21.Index = 13
        Me.MenuEntry21.Text = StringTable.GetString(-1388889366)
        '
        'MenuEntry23
        '
        Me.MenuEntry23.Index = 14
        Me.MenuEntry23.Text = StringTable.GetString(-1388862711)
        '
        'MenuItemSlot7
        '
        Me.MenuItemSlot7.Index = 15
        Me.MenuItemSlot7.Text = StringTable.GetString(-1388862784)
        '
        'VerboseLoggingMenuItem
        '
        Me.VerboseLoggingMenuItem.Index = 16
        Me.VerboseLoggingMenuItem.Text = StringTable.GetString(-1388862749)
        Me.VerboseLoggingMenuItem.Visible = False
        '
        'SerialMonitorMenuItem
        '
        Me.SerialMonitorMenuItem.Index = 17
        Me.SerialMonitorMenuItem.Text = StringTable.GetString(-1388862793)
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.Index = 8
        Me.ToolsMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.OptionsMenuItem, Me.MenuEntry07, Me.ToolWindowMenuItem, Me.OpenDataChartMenuItem, Me.XmlGridEditorMenuItem, Me.NewRowMenuItem, Me.GraphPanelMenuItem})
        Me.ToolsMenuItem.Text = StringTable.GetString(-1388862910)
        '
        'OptionsMenuItem
        '
        Me.OptionsMenuItem.Index = 0
        Me.OptionsMenuItem.Text = StringTable.GetString(-1388862862)
        '
        'MenuEntry07
        '
        Me.MenuEntry07.Index = 1
        Me.MenuEntry07.Text = StringTable.GetString(-1388889366)
        '
        'ToolWindowMenuItem
        '
        Me.ToolWindowMenuItem.Index = 2
        Me.ToolWindowMenuItem.Text = StringTable.GetString(-1388862974)
        '
        'OpenDataChartMenuItem
        '
        Me.OpenDataChartMenuItem.Index = 3
        Me.OpenDataChartMenuItem.Text = StringTable.GetString(-1388857368)
        '
        'XmlGridEditorMenuItem
        '
        Me.XmlGridEditorMenuItem.Index = 4
        Me.XmlGridEditorMenuItem.Text = StringTable.GetString(-1388862935)
        '
        'NewRowMenuItem
        '
        Me.NewRowMenuItem.Index = 5
        Me.NewRowMenuItem.Text = StringTable.GetString(-1388861967)
        '
        'GraphPanelMenuItem
        '
        Me.GraphPanelMenuItem.Index = 6
        Me.GraphPanelMenuItem.Text = StringTable.GetString(-1388862055)
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Index = 9
        Me.HelpMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.WebsiteMenuItem, Me.MenuItemSlot32, Me.VideoWorkspaceMenuItem, Me.MenuItemSlot2, Me.MenuItemSlot3, Me.MenuItemSlot6, Me.MenuItemSlot4})
        Me.HelpMenuItem.Text = StringTable.GetString(-1388886704)
        '
        'WebsiteMenuItem
        '
        Me.WebsiteMenuItem.Index = 0
        Me.WebsiteMenuItem.Text = StringTable.GetString(-1388862022)
        '
        'MenuItemSlot32
        '
        Me.MenuItemSlot32.Index = 1
        Me.MenuItemSlot32.Text = StringTable.GetString(-1388862123)
        '
        'VideoWorkspaceMenuItem
        '
        Me.VideoWorkspaceMenuItem.Index = 2
        Me.VideoWorkspaceMenuItem.Text = StringTable.GetString(-1388862131)
        '
        'MenuItemSlot2
        '
        Me.MenuItemSlot2.Index = 3
        Me.MenuItemSlot2.Text = StringTable.GetString(-1388862106)
        Me.MenuItemSlot2.Visible = False
        '
        'MenuItemSlot3
        '
        Me.MenuItemSlot3.Index = 4
        Me.MenuItemSlot3.Text = StringTable.GetString(-1388862178)
        Me.MenuItemSlot3.Visible = False
        '
        'MenuItemSlot6
        '
        Me.MenuItemSlot6.Index = 5
        Me.MenuItemSlot6.Text = StringTable.GetString(-1388862159)
        Me.MenuItemSlot6.Visible = False
        '
        'MenuItemSlot4
        '
        Me.MenuItemSlot4.Index = 6
        Me.MenuItemSlot4.Text = StringTable.GetString(-1388889366)
        Me.MenuItemSlot4.Visible = False
        '
        'RtsLineMenuItem
        '
        Me.RtsLineMenuItem.Index = 10
        Me.RtsLineMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuNode03, Me.RtsOnMenuItem, Me.RtsOffMenuItem, Me.MenuCommand54})
        Me.RtsLineMenuItem.Text = StringTable.GetString(-1388862167)
        Me.RtsLineMenuItem.Visible = False
        '
        'MenuNode03
        '
        Me.MenuNode03.Index = 0
        Me.MenuNode03.Text = StringTable.GetString(-1388862247)
        '
        'RtsOnMenuItem
        '
        Me.RtsOnMenuItem.Enabled = False
        Me.RtsOnMenuItem.Index = 1
        Me.RtsOnMenuItem.Text = StringTable.GetString(-1388862239)
        '
        'RtsOffMenuItem
        '
        Me.RtsOffMenuItem.Enabled = False
        Me.RtsOffMenuItem.Index = 2
        Me.RtsOffMenuItem.Text = StringTable.GetString(-1388862400)
        '
        'MenuCommand54
        '
        Me.MenuCommand54.Enabled = False
        Me.MenuCommand54.Index = 3
        Me.MenuCommand54.Text = StringTable.GetString(-1388862433)
        '
        'MenuCommand41
        '
        Me.MenuCommand41.Index = -1
        Me.MenuCommand41.Text = ""
        '
        'ButtonSlot45
        '
        Me.ButtonSlot45.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSlot45.Location = New System.Drawing.Point(511, 483)
        Me.ButtonSlot45.Name = StringTable.GetString(-1388862432)
        Me.ButtonSlot45.Size = New System.Drawing.Size(78, 26)
        Me.ButtonSlot45.TabIndex = 12
        Me.ButtonSlot45.Text = StringTable.GetString(-1388861476)
        '
        'ButtonSlot46
        '
        Me.ButtonSlot46.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSlot46.Location = New System.Drawing.Point(590, 483)
        Me.ButtonSlot46.Name = StringTable.GetString(-1388861496)
        Me.ButtonSlot46.Size = New System.Drawing.Size(77, 26)
        Me.ButtonSlot46.TabIndex = 13
        Me.ButtonSlot46.Text = StringTable.GetString(-1388861466)
        '
        'LabelSlot44
        '
        Me.LabelSlot44.Location = New System.Drawing.Point(224, 179)
        Me.LabelSlot44.Name = StringTable.GetString(-1388903130)
        Me.LabelSlot44.Size = New System.Drawing.Size(208, 15)
        Me.LabelSlot44.TabIndex = 47
        Me.LabelSlot44.Text = StringTable.GetString(-1388861548)
        '
        'StatusCaptionLabel
        '
        Me.StatusCaptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusCaptionLabel.Location = New System.Drawing.Point(510, 292)
        Me.StatusCaptionLabel.Name = StringTable.GetString(-1388883842)
        Me.StatusCaptionLabel.Size = New System.Drawing.Size(233, 14)
        Me.StatusCaptionLabel.TabIndex = 49
        Me.StatusCaptionLabel.Text = StringTable.GetString(-1388861529)
        '
        'LabelSlot48
        '
        Me.LabelSlot48.Location = New System.Drawing.Point(223, 117)
        Me.LabelSlot48.Name = StringTable.GetString(-1388890018)
        Me.LabelSlot48.Size = New System.Drawing.Size(86, 14)
        Me.LabelSlot48.TabIndex = 50
        Me.LabelSlot48.Text = StringTable.GetString(-1388861631)
        '
        'EcuComboBox
        '
        Me.EcuComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcuComboBox.ItemHeight = 13
        Me.EcuComboBox.Items.AddRange(New Object() {StringTable.GetString(-1388861572), StringTable.GetString(-1388861598), StringTable.GetString(-1388861592), StringTable.GetString(-1388861666), StringTable.GetString(-1388861692), StringTable.GetString(-1388861686), StringTable.GetString(-1388861634), StringTable.GetString(-1388861659)})
        Me.EcuComboBox.Location = New System.Drawing.Point(283, 114)
        Me.EcuComboBox.MaxDropDownItems = 50
        Me.EcuComboBox.Name = StringTable.GetString(-1388882761)
        Me.EcuComboBox.Size = New System.Drawing.Size(135, 21)
        Me.EcuComboBox.TabIndex = 2
        '
        'HexRequestTextBox
        '
        Me.HexRequestTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HexRequestTextBox.Location = New System.Drawing.Point(96, 484)
        Me.HexRequestTextBox.Name = StringTable.GetString(-1388861655)
        Me.HexRequestTextBox.Size = New System.Drawing.Size(24, 21)
        Me.HexRequestTextBox.TabIndex = 6
        Me.HexRequestTextBox.Visible = False
        '
        'TextBoxSlot54
        '
        Me.TextBoxSlot54.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSlot54.Location = New System.Drawing.Point(240, 484)
        Me.TextBoxSlot54.Name = StringTable.GetString(-1388861754)
        Me.TextBoxSlot54.Size = New System.Drawing.Size(33, 21)
        Me.TextBoxSlot54.TabIndex = 7
        Me.TextBoxSlot54.Visible = False
        '
        'LabelSlot55
        '
        Me.LabelSlot55.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot55.Location = New System.Drawing.Point(183, 488)
        Me.LabelSlot55.Name = StringTable.GetString(-1388873815)
        Me.LabelSlot55.Size = New System.Drawing.Size(59, 19)
        Me.LabelSlot55.TabIndex = 54
        Me.LabelSlot55.Text = StringTable.GetString(-1388861708)
        Me.LabelSlot55.Visible = False
        '
        'LabelSlot56
        '
        Me.LabelSlot56.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot56.Location = New System.Drawing.Point(25, 488)
        Me.LabelSlot56.Name = StringTable.GetString(-1388872945)
        Me.LabelSlot56.Size = New System.Drawing.Size(81, 18)
        Me.LabelSlot56.TabIndex = 55
        Me.LabelSlot56.Text = StringTable.GetString(-1388861724)
        Me.LabelSlot56.Visible = False
        '
        'CheckBoxSlot57
        '
        Me.CheckBoxSlot57.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxSlot57.Location = New System.Drawing.Point(123, 483)
        Me.CheckBoxSlot57.Name = StringTable.GetString(-1388861793)
        Me.CheckBoxSlot57.Size = New System.Drawing.Size(71, 18)
        Me.CheckBoxSlot57.TabIndex = 8
        Me.CheckBoxSlot57.Text = StringTable.GetString(-1388861823)
        Me.CheckBoxSlot57.Visible = False
        '
        'TroubleCodeTextBox
        '
        Me.TroubleCodeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TroubleCodeTextBox.Font = New System.Drawing.Font(StringTable.GetString(-1388861774), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TroubleCodeTextBox.Location = New System.Drawing.Point(513, 309)
        Me.TroubleCodeTextBox.Multiline = True
        Me.TroubleCodeTextBox.Name = StringTable.GetString(-1388861785)
        Me.TroubleCodeTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TroubleCodeTextBox.Size = New System.Drawing.Size(233, 132)
        Me.TroubleCodeTextBox.TabIndex = 11
        '
        'MessageTextBox
        '
        Me.MessageTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MessageTextBox.Location = New System.Drawing.Point(6, 485)
        Me.MessageTextBox.Name = StringTable.GetString(-1388861871)
        Me.MessageTextBox.Size = New System.Drawing.Size(373, 21)
        Me.MessageTextBox.TabIndex = 4
        '
        'SendMessageButton
        '
        Me.SendMessageButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SendMessageButton.Location = New System.Drawing.Point(384, 484)
        Me.SendMessageButton.Name = StringTable.GetString(-1388861874)
        Me.SendMessageButton.Size = New System.Drawing.Size(122, 24)
        Me.SendMessageButton.TabIndex = 5
        Me.SendMessageButton.Text = StringTable.GetString(-1388861831)
        '
        'RowContextMenu
        '
        Me.RowContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditRowMenuItem, Me.MoveRowUpMenuItem, Me.MoveRowDownMenuItem})
        Me.RowContextMenu.Name = StringTable.GetString(-1388861926)
        Me.RowContextMenu.Size = New System.Drawing.Size(446, 70)
        '
        'EditRowMenuItem
        '
        Me.EditRowMenuItem.Name = StringTable.GetString(-1388861889)
        Me.EditRowMenuItem.Size = New System.Drawing.Size(445, 22)
        Me.EditRowMenuItem.Text = StringTable.GetString(-1388860973)
        '
        'MoveRowUpMenuItem
        '
        Me.MoveRowUpMenuItem.Name = StringTable.GetString(-1388861052)
        Me.MoveRowUpMenuItem.Size = New System.Drawing.Size(445, 22)
        Me.MoveRowUpMenuItem.Text = StringTable.GetString(-1388861018)
        '
        'MoveRowDownMenuItem
        '
        Me.MoveRowDownMenuItem.Name = StringTable.GetString(-1388861068)
        Me.MoveRowDownMenuItem.Size = New System.Drawing.Size(445, 22)
        Me.MoveRowDownMenuItem.Text = StringTable.GetString(-1388861164)
        '
        'ProfilesMenuItem
        '
        Me.ProfilesMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefaultProfileMenuItem, Me.ProfileListSeparator, Me.ToolStripMenuItemSlot24, Me.DeleteProfileMenuItem})
        Me.ProfilesMenuItem.Name = StringTable.GetString(-1388861137)
        Me.ProfilesMenuItem.Size = New System.Drawing.Size(396, 22)
        Me.ProfilesMenuItem.Text = StringTable.GetString(-1388861240)
        '
        'DefaultProfileMenuItem
        '
        Me.DefaultProfileMenuItem.Name = StringTable.GetString(-1388861211)
        Me.DefaultProfileMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.DefaultProfileMenuItem.Text = StringTable.GetString(-1388861312)
        '
        'ProfileListSeparator
        '
        Me.ProfileListSeparator.Name = StringTable.GetString(-1388861249)
        Me.ProfileListSeparator.Size = New System.Drawing.Size(136, 6)
        '
        'ToolStripMenuItemSlot24
        '
        Me.ToolStripMenuItemSlot24.Name = StringTable.GetString(-1388861356)
        Me.ToolStripMenuItemSlot24.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemSlot24.Text = StringTable.GetString(-1388861326)
        '
        'DeleteProfileMenuItem
        '
        Me.DeleteProfileMenuItem.Name = StringTable.GetString(-1388861343)
        Me.DeleteProfileMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.DeleteProfileMenuItem.Text = StringTable.GetString(-1388861425)
        '
        'SelectAllRowsMenuItem
        '
        Me.SelectAllRowsMenuItem.Name = StringTable.GetString(-1388887381)
        Me.SelectAllRowsMenuItem.Size = New System.Drawing.Size(396, 22)
        Me.SelectAllRowsMenuItem.Text = StringTable.GetString(-1388861379)
        '
        'RunButton
        '
        Me.RunButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunButton.Location = New System.Drawing.Point(668, 483)
        Me.RunButton.Name = StringTable.GetString(-1388860464)
        Me.RunButton.Size = New System.Drawing.Size(77, 26)
        Me.RunButton.TabIndex = 58
        Me.RunButton.Text = StringTable.GetString(-1388860465)
        '
        'MainStatusBar
        '
        Me.MainStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusProgress, Me.StatusText})
        Me.MainStatusBar.Location = New System.Drawing.Point(0, 512)
        Me.MainStatusBar.Name = StringTable.GetString(-1388860420)
        Me.MainStatusBar.Size = New System.Drawing.Size(755, 22)
        Me.MainStatusBar.TabIndex = 61
        Me.MainStatusBar.Text = StringTable.GetString(-1388860420)
        '
        'StatusProgress
        '
        Me.StatusProgress.Name = StringTable.GetString(-1388860437)
        Me.StatusProgress.Size = New System.Drawing.Size(100, 16)
        Me.StatusProgress.Visible = False
        '
        'StatusText
        '
        Me.StatusText.Name = StringTable.GetString(-1388860519)
        Me.StatusText.Size = New System.Drawing.Size(740, 17)
        Me.StatusText.Spring = True
        Me.StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ResultGrid
        '
        Me.ResultGrid.AllowUserToAddRows = False
        Me.ResultGrid.AllowUserToDeleteRows = False
        Me.ResultGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCellsExceptHeader
        Me.ResultGrid.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ResultGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KeyColumn, Me.ActionColumn})
        Me.ResultGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ResultGrid.Location = New System.Drawing.Point(513, 309)
        Me.ResultGrid.MultiSelect = False
        Me.ResultGrid.Name = StringTable.GetString(-1388860492)
        Me.ResultGrid.ReadOnly = True
        Me.ResultGrid.RowHeadersVisible = False
        Me.ResultGrid.RowTemplate.Height = 24
        Me.ResultGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ResultGrid.Size = New System.Drawing.Size(233, 132)
        Me.ResultGrid.TabIndex = 62
        '
        'KeyColumn
        '
        Me.KeyColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.KeyColumn.FillWeight = 70.0!
        Me.KeyColumn.HeaderText = StringTable.GetString(-1388860510)
        Me.KeyColumn.MinimumWidth = 50
        Me.KeyColumn.Name = StringTable.GetString(-1388860510)
        Me.KeyColumn.ReadOnly = True
        Me.KeyColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KeyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ActionColumn
        '
        Me.ActionColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ActionColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.ActionColumn.FillWeight = 30.0!
        Me.ActionColumn.HeaderText = StringTable.GetString(-1388860587)
        Me.ActionColumn.MinimumWidth = 30
        Me.ActionColumn.Name = StringTable.GetString(-1388860604)
        Me.ActionColumn.ReadOnly = True
        Me.ActionColumn.Text = StringTable.GetString(-1388860554)
        Me.ActionColumn.UseColumnTextForButtonValue = True
        '
        'SecondaryStatusBar
        '
        Me.SecondaryStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SecondaryProgress, Me.SecondaryStatusText, Me.TertiaryStatusText})
        Me.SecondaryStatusBar.Location = New System.Drawing.Point(0, 415)
        Me.SecondaryStatusBar.Name = StringTable.GetString(-1388860551)
        Me.SecondaryStatusBar.Size = New System.Drawing.Size(800, 22)
        Me.SecondaryStatusBar.TabIndex = 63
        Me.SecondaryStatusBar.Text = StringTable.GetString(-1388860652)
        Me.SecondaryStatusBar.Visible = False
        '
        'SecondaryProgress
        '
        Me.SecondaryProgress.Name = StringTable.GetString(-1388860660)
        Me.SecondaryProgress.Size = New System.Drawing.Size(100, 16)
        '
        'SecondaryStatusText
        '
        Me.SecondaryStatusText.Name = StringTable.GetString(-1388860639)
        Me.SecondaryStatusText.Size = New System.Drawing.Size(341, 17)
        Me.SecondaryStatusText.Spring = True
        Me.SecondaryStatusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TertiaryStatusText
        '
        Me.TertiaryStatusText.Name = StringTable.GetString(-1388860732)
        Me.TertiaryStatusText.Size = New System.Drawing.Size(341, 17)
        Me.TertiaryStatusText.Spring = True
        Me.TertiaryStatusText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSlot26
        '
        Me.LabelSlot26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot26.Location = New System.Drawing.Point(512, 444)
        Me.LabelSlot26.Name = StringTable.GetString(-1388860677)
        Me.LabelSlot26.Size = New System.Drawing.Size(242, 19)
        Me.LabelSlot26.TabIndex = 67
        Me.LabelSlot26.Text = StringTable.GetString(-1388860779)
        '
        'CustomOrderCheckBox
        '
        Me.CustomOrderCheckBox.AutoSize = True
        Me.CustomOrderCheckBox.Location = New System.Drawing.Point(225, 156)
        Me.CustomOrderCheckBox.Name = StringTable.GetString(-1388860768)
        Me.CustomOrderCheckBox.Size = New System.Drawing.Size(159, 17)
        Me.CustomOrderCheckBox.TabIndex = 68
        Me.CustomOrderCheckBox.Text = StringTable.GetString(-1388860859)
        Me.CustomOrderCheckBox.UseVisualStyleBackColor = True
        '
        'CheckBoxSlot31
        '
        Me.CheckBoxSlot31.AutoSize = True
        Me.CheckBoxSlot31.Location = New System.Drawing.Point(225, 137)
        Me.CheckBoxSlot31.Name = StringTable.GetString(-1388860829)
        Me.CheckBoxSlot31.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxSlot31.TabIndex = 69
        Me.CheckBoxSlot31.Text = StringTable.GetString(-1388860911)
        Me.CheckBoxSlot31.UseVisualStyleBackColor = True
        '
        'TextBoxSlot35
        '
        Me.TextBoxSlot35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSlot35.Font = New System.Drawing.Font(StringTable.GetString(-1388861774), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSlot35.Location = New System.Drawing.Point(513, 309)
        Me.TextBoxSlot35.Multiline = True
        Me.TextBoxSlot35.Name = StringTable.GetString(-1388860919)
        Me.TextBoxSlot35.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxSlot35.Size = New System.Drawing.Size(233, 132)
        Me.TextBoxSlot35.TabIndex = 70
        Me.TextBoxSlot35.Visible = False
        '
        'ButtonSlot36
        '
        Me.ButtonSlot36.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSlot36.Location = New System.Drawing.Point(425, 160)
        Me.ButtonSlot36.Name = StringTable.GetString(-1388860872)
        Me.ButtonSlot36.Size = New System.Drawing.Size(81, 35)
        Me.ButtonSlot36.TabIndex = 71
        Me.ButtonSlot36.Text = StringTable.GetString(-1388859941)
        Me.ButtonSlot36.UseVisualStyleBackColor = True
        '
        'DisplayOptions
        '
        Me.DisplayOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisplayOptions.BackgroundImage = Resources2.GetBitmap05()
        Me.DisplayOptions.ColumnsCount = 5
        Me.DisplayOptions.ContextMenuStrip = Me.RowContextMenu
        Me.DisplayOptions.EnableSort = True
        Me.DisplayOptions.Location = New System.Drawing.Point(8, 196)
        Me.DisplayOptions.Name = StringTable.GetString(-1388872296)
        Me.DisplayOptions.OptimizeMode = SourceGrid.CellOptimizeMode.ForRows
        Me.DisplayOptions.SelectionMode = SourceGrid.GridSelectionMode.Row
        Me.DisplayOptions.Size = New System.Drawing.Size(498, 283)
        Me.DisplayOptions.TabIndex = 3
        Me.DisplayOptions.TabStop = True
        Me.DisplayOptions.ToolTipText = ""
        '
        'ProtocolPictureBox
        '
        Me.ProtocolPictureBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProtocolPictureBox.Image = CType(resources.GetObject(StringTable.GetString(-1388882375)), System.Drawing.Image)
        Me.ProtocolPictureBox.Location = New System.Drawing.Point(356, 15)
        Me.ProtocolPictureBox.Name = StringTable.GetString(-1388881455)
        Me.ProtocolPictureBox.Size = New System.Drawing.Size(399, 94)
        Me.ProtocolPictureBox.TabIndex = 57
        Me.ProtocolPictureBox.TabStop = False
        '
        'StatusColorLabel
        '
        Me.StatusColorLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusColorLabel.Location = New System.Drawing.Point(-3, 494)
        Me.StatusColorLabel.Name = StringTable.GetString(-1388889953)
        Me.StatusColorLabel.Size = New System.Drawing.Size(22, 18)
        Me.StatusColorLabel.TabIndex = 72
        Me.StatusColorLabel.Text = StringTable.GetString(-1388859910)
        '
        'MainForm2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(755, 534)
        Me.Controls.Add(Me.LabelSlot52)
        Me.Controls.Add(Me.LabelSlot51)
        Me.Controls.Add(Me.ButtonSlot36)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.StatusColorLabel)
        Me.Controls.Add(Me.TextBoxSlot35)
        Me.Controls.Add(Me.DisplayOptions)
        Me.Controls.Add(Me.CheckBoxSlot31)
        Me.Controls.Add(Me.EcuComboBox)
        Me.Controls.Add(Me.MainStatusBar)
        Me.Controls.Add(Me.NissanProtocolCheckBox)
        Me.Controls.Add(Me.ScanButton)
        Me.Controls.Add(Me.PrimaryRadio)
        Me.Controls.Add(Me.ResultGrid)
        Me.Controls.Add(Me.LoadPlaybackButton)
        Me.Controls.Add(Me.ReadRateTextBox)
        Me.Controls.Add(Me.ProtocolPictureBox)
        Me.Controls.Add(Me.TroubleCodeTextBox)
        Me.Controls.Add(Me.StatusCaptionLabel)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.SecondaryStatusBar)
        Me.Controls.Add(Me.LabelSlot44)
        Me.Controls.Add(Me.TextBoxSlot54)
        Me.Controls.Add(Me.LabelSlot55)
        Me.Controls.Add(Me.TroubleCodeEcuComboBox)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.SendMessageButton)
        Me.Controls.Add(Me.HexRequestTextBox)
        Me.Controls.Add(Me.CheckBoxSlot57)
        Me.Controls.Add(Me.LabelSlot56)
        Me.Controls.Add(Me.ButtonSlot45)
        Me.Controls.Add(Me.ButtonSlot46)
        Me.Controls.Add(Me.LabelSlot26)
        Me.Controls.Add(Me.LabelSlot48)
        Me.Controls.Add(Me.CustomOrderCheckBox)
        Me.Controls.Add(Me.CountLabel)
        Me.Controls.Add(Me.AlarmListBox)
        Me.Controls.Add(Me.FilterBox)
        Me.Font = New System.Drawing.Font(StringTable.GetString(-1388861774), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject(StringTable.GetString(-1388889248)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.AppMainMenu
        Me.Name = StringTable.GetString(-1388859936)
        Me.Tag = ""
        Me.Text = StringTable.GetString(-1388860014)
        Me.OptionsGroup.ResumeLayout(False)
        Me.OptionsGroup.PerformLayout()
        Me.RowContextMenu.ResumeLayout(False)
        Me.MainStatusBar.ResumeLayout(False)
        Me.MainStatusBar.PerformLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SecondaryStatusBar.ResumeLayout(False)
        Me.SecondaryStatusBar.PerformLayout()
        CType(Me.ProtocolPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
