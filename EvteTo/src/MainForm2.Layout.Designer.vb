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
        Me.ButtonSlot42 = New System.Windows.Forms.Button()
        Me.SearchBox = New System.Windows.Forms.TextBox()
        Me.InputBox = New System.Windows.Forms.TextBox()
        Me.OptionCheckBox56 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox55 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox57 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox58 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox59 = New System.Windows.Forms.CheckBox()
        Me.ExportCheckBox = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox60 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSlot12 = New System.Windows.Forms.CheckBox()
        Me.FilterBox = New System.Windows.Forms.TextBox()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.ActionButton05 = New System.Windows.Forms.Button()
        Me.ComboBoxSlot11 = New System.Windows.Forms.ComboBox()
        Me.RadioButtonSlot8 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSlot50 = New System.Windows.Forms.RadioButton()
        Me.CheckBoxSlot38 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSlot15 = New System.Windows.Forms.CheckBox()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.PrimaryRadio = New System.Windows.Forms.RadioButton()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.AltRadio = New System.Windows.Forms.RadioButton()
        Me.ListBoxSlot40 = New System.Windows.Forms.ListBox()
        Me.LabelSlot52 = New System.Windows.Forms.Label()
        Me.TextBoxSlot41 = New System.Windows.Forms.TextBox()
        Me.LabelSlot51 = New System.Windows.Forms.Label()
        Me.MainMenuSlot43 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuCommand15 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot62 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot66 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry29 = New System.Windows.Forms.MenuItem()
        Me.MenuNode01 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot63 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand21 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand42 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry13 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot13 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot17 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry14 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot14 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand46 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry03 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand04 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand47 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot60 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot19 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand26 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot68 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry36 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot18 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot33 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot59 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry17 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot67 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot61 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry37 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand27 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand40 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry32 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry16 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand35 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand49 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry04 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand39 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand37 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand38 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry05 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry02 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot37 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand48 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand45 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand50 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand51 = New System.Windows.Forms.MenuItem()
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
        Me.MenuCommand16 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot58 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand17 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand18 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand19 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry28 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry26 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot9 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot10 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry18 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry22 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot20 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand24 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand28 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand06 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand07 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand08 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand09 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand10 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand11 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand12 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand13 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand14 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry34 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry30 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry33 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand29 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot27 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot29 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand30 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot30 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot34 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry35 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry09 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry31 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry21 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry23 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot7 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry10 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand36 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand23 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry06 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry07 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand31 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand32 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand33 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand34 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry25 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry38 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot32 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot5 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot6 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSlot4 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand22 = New System.Windows.Forms.MenuItem()
        Me.MenuNode03 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry12 = New System.Windows.Forms.MenuItem()
        Me.MenuEntry01 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand54 = New System.Windows.Forms.MenuItem()
        Me.MenuCommand41 = New System.Windows.Forms.MenuItem()
        Me.ButtonSlot45 = New System.Windows.Forms.Button()
        Me.ButtonSlot46 = New System.Windows.Forms.Button()
        Me.LabelSlot44 = New System.Windows.Forms.Label()
        Me.LabelSlot47 = New System.Windows.Forms.Label()
        Me.LabelSlot48 = New System.Windows.Forms.Label()
        Me.ComboBoxSlot49 = New System.Windows.Forms.ComboBox()
        Me.TextBoxSlot53 = New System.Windows.Forms.TextBox()
        Me.TextBoxSlot54 = New System.Windows.Forms.TextBox()
        Me.LabelSlot55 = New System.Windows.Forms.Label()
        Me.LabelSlot56 = New System.Windows.Forms.Label()
        Me.CheckBoxSlot57 = New System.Windows.Forms.CheckBox()
        Me.TextBoxSlot64 = New System.Windows.Forms.TextBox()
        Me.InputBox02 = New System.Windows.Forms.TextBox()
        Me.ActionButton03 = New System.Windows.Forms.Button()
        Me.RowContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StripEntry01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripEntry02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripEntry03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSlot21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSlot22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorSlot23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSlot24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSlot25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripEntry04 = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.CheckBoxSlot16 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSlot31 = New System.Windows.Forms.CheckBox()
        Me.TextBoxSlot35 = New System.Windows.Forms.TextBox()
        Me.ButtonSlot36 = New System.Windows.Forms.Button()
        Me.DisplayOptions = New MainForm2.OptionsState()
        Me.PictureBoxSlot65 = New System.Windows.Forms.PictureBox()
        Me.LabelSlot39 = New System.Windows.Forms.Label()
        Me.OptionsGroup.SuspendLayout()
        Me.RowContextMenu.SuspendLayout()
        Me.MainStatusBar.SuspendLayout()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SecondaryStatusBar.SuspendLayout()
        CType(Me.PictureBoxSlot65, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonSlot42
        '
        Me.ButtonSlot42.Location = New System.Drawing.Point(224, 12)
        Me.ButtonSlot42.Name = StringTable.GetString(-1388884551)
        Me.ButtonSlot42.Size = New System.Drawing.Size(126, 47)
        Me.ButtonSlot42.TabIndex = 0
        Me.ButtonSlot42.Text = StringTable.GetString(-1388891821)
        Me.HelpTip.SetToolTip(Me.ButtonSlot42, StringTable.GetString(-1388884646))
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
        'OptionCheckBox56
        '
        Me.OptionCheckBox56.Location = New System.Drawing.Point(91, 93)
        Me.OptionCheckBox56.Name = StringTable.GetString(-1388884746)
        Me.OptionCheckBox56.Size = New System.Drawing.Size(120, 18)
        Me.OptionCheckBox56.TabIndex = 8
        Me.OptionCheckBox56.Text = StringTable.GetString(-1388884743)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox56, StringTable.GetString(-1388884847))
        Me.OptionCheckBox56.UseCompatibleTextRendering = True
        '
        'OptionCheckBox55
        '
        Me.OptionCheckBox55.Location = New System.Drawing.Point(91, 111)
        Me.OptionCheckBox55.Name = StringTable.GetString(-1388884830)
        Me.OptionCheckBox55.Size = New System.Drawing.Size(123, 18)
        Me.OptionCheckBox55.TabIndex = 7
        Me.OptionCheckBox55.Text = StringTable.GetString(-1388884908)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox55, StringTable.GetString(-1388884918))
        '
        'OptionCheckBox57
        '
        Me.OptionCheckBox57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionCheckBox57.Location = New System.Drawing.Point(6, 93)
        Me.OptionCheckBox57.Name = StringTable.GetString(-1388884930)
        Me.OptionCheckBox57.Size = New System.Drawing.Size(94, 18)
        Me.OptionCheckBox57.TabIndex = 9
        Me.OptionCheckBox57.Text = StringTable.GetString(-1388884959)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox57, StringTable.GetString(-1388884001))
        '
        'OptionCheckBox58
        '
        Me.OptionCheckBox58.Location = New System.Drawing.Point(6, 111)
        Me.OptionCheckBox58.Name = StringTable.GetString(-1388883985)
        Me.OptionCheckBox58.Size = New System.Drawing.Size(80, 18)
        Me.OptionCheckBox58.TabIndex = 10
        Me.OptionCheckBox58.Text = StringTable.GetString(-1388884080)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox58, StringTable.GetString(-1388884082))
        '
        'OptionCheckBox59
        '
        Me.OptionCheckBox59.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.OptionCheckBox59.Location = New System.Drawing.Point(464, 19)
        Me.OptionCheckBox59.Name = StringTable.GetString(-1388884262)
        Me.OptionCheckBox59.Size = New System.Drawing.Size(66, 18)
        Me.OptionCheckBox59.TabIndex = 12
        Me.OptionCheckBox59.Text = StringTable.GetString(-1388884278)
        Me.HelpTip.SetToolTip(Me.OptionCheckBox59, StringTable.GetString(-1388884225))
        Me.OptionCheckBox59.Visible = False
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
        'CheckBoxSlot12
        '
        Me.CheckBoxSlot12.Location = New System.Drawing.Point(91, 129)
        Me.CheckBoxSlot12.Name = StringTable.GetString(-1388858941)
        Me.CheckBoxSlot12.Size = New System.Drawing.Size(118, 18)
        Me.CheckBoxSlot12.TabIndex = 17
        Me.CheckBoxSlot12.Text = StringTable.GetString(-1388858892)
        Me.HelpTip.SetToolTip(Me.CheckBoxSlot12, StringTable.GetString(-1388858897))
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
        'ActionButton05
        '
        Me.ActionButton05.Location = New System.Drawing.Point(224, 60)
        Me.ActionButton05.Name = StringTable.GetString(-1388859129)
        Me.ActionButton05.Size = New System.Drawing.Size(126, 50)
        Me.ActionButton05.TabIndex = 1
        Me.ActionButton05.Tag = StringTable.GetString(-1388889634)
        Me.ActionButton05.Text = StringTable.GetString(-1388859080)
        Me.HelpTip.SetToolTip(Me.ActionButton05, StringTable.GetString(-1388859168))
        '
        'ComboBoxSlot11
        '
        Me.ComboBoxSlot11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxSlot11.Items.AddRange(New Object() {"", StringTable.GetString(-1388859227), StringTable.GetString(-1388859274), StringTable.GetString(-1388859364), StringTable.GetString(-1388859347), StringTable.GetString(-1388858374), StringTable.GetString(-1388858484), StringTable.GetString(-1388858531), StringTable.GetString(-1388858515), StringTable.GetString(-1388858563)})
        Me.ComboBoxSlot11.Location = New System.Drawing.Point(511, 460)
        Me.ComboBoxSlot11.MaxDropDownItems = 50
        Me.ComboBoxSlot11.Name = StringTable.GetString(-1388858664)
        Me.ComboBoxSlot11.Size = New System.Drawing.Size(234, 21)
        Me.ComboBoxSlot11.TabIndex = 66
        Me.HelpTip.SetToolTip(Me.ComboBoxSlot11, StringTable.GetString(-1388858675))
        '
        'RadioButtonSlot8
        '
        Me.RadioButtonSlot8.Location = New System.Drawing.Point(6, 52)
        Me.RadioButtonSlot8.Name = StringTable.GetString(-1388858784)
        Me.RadioButtonSlot8.Size = New System.Drawing.Size(188, 22)
        Me.RadioButtonSlot8.TabIndex = 16
        Me.RadioButtonSlot8.Text = StringTable.GetString(-1388858861)
        Me.HelpTip.SetToolTip(Me.RadioButtonSlot8, StringTable.GetString(-1388858817))
        '
        'RadioButtonSlot50
        '
        Me.RadioButtonSlot50.Location = New System.Drawing.Point(6, 33)
        Me.RadioButtonSlot50.Name = StringTable.GetString(-1388857886)
        Me.RadioButtonSlot50.Size = New System.Drawing.Size(195, 24)
        Me.RadioButtonSlot50.TabIndex = 2
        Me.RadioButtonSlot50.TabStop = True
        Me.RadioButtonSlot50.Text = StringTable.GetString(-1388857964)
        Me.HelpTip.SetToolTip(Me.RadioButtonSlot50, StringTable.GetString(-1388857935))
        '
        'CheckBoxSlot38
        '
        Me.CheckBoxSlot38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBoxSlot38.Location = New System.Drawing.Point(6, 147)
        Me.CheckBoxSlot38.Name = StringTable.GetString(-1388858087)
        Me.CheckBoxSlot38.Size = New System.Drawing.Size(54, 18)
        Me.CheckBoxSlot38.TabIndex = 19
        Me.CheckBoxSlot38.Text = StringTable.GetString(-1388858101)
        Me.HelpTip.SetToolTip(Me.CheckBoxSlot38, StringTable.GetString(-1388884396))
        Me.CheckBoxSlot38.Visible = False
        '
        'CheckBoxSlot15
        '
        Me.CheckBoxSlot15.Location = New System.Drawing.Point(91, 146)
        Me.CheckBoxSlot15.Name = StringTable.GetString(-1388858050)
        Me.CheckBoxSlot15.Size = New System.Drawing.Size(119, 21)
        Me.CheckBoxSlot15.TabIndex = 18
        Me.CheckBoxSlot15.Text = StringTable.GetString(-1388858066)
        Me.CheckBoxSlot15.Visible = False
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
        Me.OptionsGroup.Controls.Add(Me.CheckBoxSlot38)
        Me.OptionsGroup.Controls.Add(Me.CheckBoxSlot12)
        Me.OptionsGroup.Controls.Add(Me.ExportCheckBox)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox55)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox60)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox56)
        Me.OptionsGroup.Controls.Add(Me.SearchBox)
        Me.OptionsGroup.Controls.Add(Me.InputBox)
        Me.OptionsGroup.Controls.Add(Me.HintLabel)
        Me.OptionsGroup.Controls.Add(Me.TitleLabel)
        Me.OptionsGroup.Controls.Add(Me.RadioButtonSlot8)
        Me.OptionsGroup.Controls.Add(Me.AltRadio)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox58)
        Me.OptionsGroup.Controls.Add(Me.OptionCheckBox57)
        Me.OptionsGroup.Controls.Add(Me.RadioButtonSlot50)
        Me.OptionsGroup.Controls.Add(Me.CheckBoxSlot15)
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
        'ListBoxSlot40
        '
        Me.ListBoxSlot40.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxSlot40.Location = New System.Drawing.Point(413, 141)
        Me.ListBoxSlot40.Name = StringTable.GetString(-1388858291)
        Me.ListBoxSlot40.Size = New System.Drawing.Size(42, 17)
        Me.ListBoxSlot40.TabIndex = 9
        Me.ListBoxSlot40.Visible = False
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
        'TextBoxSlot41
        '
        Me.TextBoxSlot41.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSlot41.Location = New System.Drawing.Point(512, 153)
        Me.TextBoxSlot41.Multiline = True
        Me.TextBoxSlot41.Name = StringTable.GetString(-1388883303)
        Me.TextBoxSlot41.Size = New System.Drawing.Size(233, 136)
        Me.TextBoxSlot41.TabIndex = 10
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
        'MainMenuSlot43
        '
        Me.MainMenuSlot43.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand15, Me.MenuCommand21, Me.MenuCommand48, Me.MenuNode02, Me.MenuCommand16, Me.MenuItemSlot9, Me.MenuEntry18, Me.MenuCommand24, Me.MenuCommand23, Me.MenuEntry38, Me.MenuCommand22})
        '
        'MenuCommand15
        '
        Me.MenuCommand15.Index = 0
        Me.MenuCommand15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot62, Me.MenuItemSlot66, Me.MenuEntry29, Me.MenuNode01, Me.MenuItemSlot63})
        Me.MenuCommand15.Text = StringTable.GetString(-1388887210)
        '
        'MenuItemSlot62
        '
        Me.MenuItemSlot62.Index = 0
        Me.MenuItemSlot62.Text = StringTable.GetString(-1388858333)
        '
        'MenuItemSlot66
        '
        Me.MenuItemSlot66.Index = 1
        Me.MenuItemSlot66.Text = StringTable.GetString(-1388857396)
        '
        'MenuEntry29
        '
        Me.MenuEntry29.Index = 2
        Me.MenuEntry29.Text = StringTable.GetString(-1388857368)
        '
        'MenuNode01
        '
        Me.MenuNode01.Index = 3
        Me.MenuNode01.Text = StringTable.GetString(-1388889366)
        '
        'MenuItemSlot63
        '
        Me.MenuItemSlot63.Index = 4
        Me.MenuItemSlot63.Text = StringTable.GetString(-1388857423)
        '
        'MenuCommand21
        '
        Me.MenuCommand21.Index = 1
        Me.MenuCommand21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand42, Me.MenuEntry13, Me.MenuEntry14, Me.MenuCommand46, Me.MenuEntry03, Me.MenuCommand04, Me.MenuCommand47, Me.MenuItemSlot60, Me.MenuItemSlot19, Me.MenuCommand26, Me.MenuItemSlot68, Me.MenuEntry36, Me.MenuItemSlot18, Me.MenuItemSlot33, Me.MenuItemSlot59, Me.MenuEntry17, Me.MenuItemSlot67, Me.MenuItemSlot61, Me.MenuEntry37, Me.MenuCommand27, Me.MenuCommand40, Me.MenuEntry32, Me.MenuEntry16, Me.MenuCommand35, Me.MenuCommand49, Me.MenuEntry04, Me.MenuCommand39, Me.MenuCommand37, Me.MenuCommand38, Me.MenuEntry05, Me.MenuEntry02, Me.MenuItemSlot37})
        Me.MenuCommand21.Text = StringTable.GetString(-1388857435)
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
        'MenuEntry03
        '
        Me.MenuEntry03.Index = 4
        Me.MenuEntry03.Text = StringTable.GetString(-1388857846)
        Me.MenuEntry03.Visible = False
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
        'MenuEntry36
        '
        Me.MenuEntry36.Index = 11
        Me.MenuEntry36.Text = StringTable.GetString(-1388857040)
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
        'MenuItemSlot59
        '
        Me.MenuItemSlot59.Checked = True
        Me.MenuItemSlot59.Index = 14
        Me.MenuItemSlot59.Text = StringTable.GetString(-1388887821)
        '
        'MenuEntry17
        '
        Me.MenuEntry17.Index = 15
        Me.MenuEntry17.Text = StringTable.GetString(-1388857157)
        Me.MenuEntry17.Visible = False
        '
        'MenuItemSlot67
        '
        Me.MenuItemSlot67.Checked = True
        Me.MenuItemSlot67.Index = 16
        Me.MenuItemSlot67.Text = StringTable.GetString(-1388887829)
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
        'MenuCommand40
        '
        Me.MenuCommand40.Checked = True
        Me.MenuCommand40.Index = 20
        Me.MenuCommand40.Text = StringTable.GetString(-1388857340)
        '
        'MenuEntry32
        '
        Me.MenuEntry32.Checked = True
        Me.MenuEntry32.Index = 21
        Me.MenuEntry32.Text = StringTable.GetString(-1388857305)
        '
        'MenuEntry16
        '
        Me.MenuEntry16.Index = 22
        Me.MenuEntry16.Text = StringTable.GetString(-1388856382)
        Me.MenuEntry16.Visible = False
        '
        'MenuCommand35
        '
        Me.MenuCommand35.Index = 23
        Me.MenuCommand35.Text = StringTable.GetString(-1388856328)
        '
        'MenuCommand49
        '
        Me.MenuCommand49.Index = 24
        Me.MenuCommand49.Text = StringTable.GetString(-1388856441)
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
        'MenuCommand37
        '
        Me.MenuCommand37.Index = 27
        Me.MenuCommand37.Text = StringTable.GetString(-1388856499)
        '
        'MenuCommand38
        '
        Me.MenuCommand38.Checked = True
        Me.MenuCommand38.Index = 28
        Me.MenuCommand38.Text = StringTable.GetString(-1388856472)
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
        'MenuCommand48
        '
        Me.MenuCommand48.Index = 2
        Me.MenuCommand48.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand45, Me.MenuCommand50, Me.MenuCommand51})
        Me.MenuCommand48.Text = StringTable.GetString(-1388856647)
        '
        'MenuCommand45
        '
        Me.MenuCommand45.Index = 0
        Me.MenuCommand45.Text = StringTable.GetString(-1388856661)
        '
        'MenuCommand50
        '
        Me.MenuCommand50.Index = 1
        Me.MenuCommand50.Text = StringTable.GetString(-1388889366)
        '
        'MenuCommand51
        '
        Me.MenuCommand51.Index = 2
        Me.MenuCommand51.Text = StringTable.GetString(-1388856764)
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
        'MenuCommand16
        '
        Me.MenuCommand16.Index = 4
        Me.MenuCommand16.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot58, Me.MenuCommand17, Me.MenuCommand18, Me.MenuCommand19, Me.MenuEntry28, Me.MenuEntry26})
        Me.MenuCommand16.Text = StringTable.GetString(-1388856290)
        '
        'MenuItemSlot58
        '
        Me.MenuItemSlot58.Index = 0
        Me.MenuItemSlot58.Text = StringTable.GetString(-1388856265)
        '
        'MenuCommand17
        '
        Me.MenuCommand17.Index = 1
        Me.MenuCommand17.Text = StringTable.GetString(-1388887622)
        '
        'MenuCommand18
        '
        Me.MenuCommand18.Index = 2
        Me.MenuCommand18.Text = StringTable.GetString(-1388887719)
        '
        'MenuCommand19
        '
        Me.MenuCommand19.Index = 3
        Me.MenuCommand19.Text = StringTable.GetString(-1388887706)
        '
        'MenuEntry28
        '
        Me.MenuEntry28.Index = 4
        Me.MenuEntry28.Text = StringTable.GetString(-1388889366)
        '
        'MenuEntry26
        '
        Me.MenuEntry26.Index = 5
        Me.MenuEntry26.Text = StringTable.GetString(-1388855337)
        '
        'MenuItemSlot9
        '
        Me.MenuItemSlot9.Index = 5
        Me.MenuItemSlot9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot10})
        Me.MenuItemSlot9.Text = StringTable.GetString(-1388855301)
        '
        'MenuItemSlot10
        '
        Me.MenuItemSlot10.Index = 0
        Me.MenuItemSlot10.Text = StringTable.GetString(-1388855402)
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
        'MenuCommand24
        '
        Me.MenuCommand24.Index = 7
        Me.MenuCommand24.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand28, Me.MenuEntry34, Me.MenuEntry30, Me.MenuEntry33, Me.MenuCommand29, Me.MenuItemSlot27, Me.MenuItemSlot29, Me.MenuCommand30, Me.MenuItemSlot30, Me.MenuItemSlot34, Me.MenuEntry35, Me.MenuEntry09, Me.MenuEntry31, Me.MenuEntry21, Me.MenuEntry23, Me.MenuItemSlot7, Me.MenuEntry10, Me.MenuCommand36})
        Me.MenuCommand24.Text = StringTable.GetString(-1388855537)
        '
        'MenuCommand28
        '
        Me.MenuCommand28.Index = 0
        Me.MenuCommand28.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCommand06, Me.MenuCommand07, Me.MenuCommand08, Me.MenuCommand09, Me.MenuCommand10, Me.MenuCommand11, Me.MenuCommand12, Me.MenuCommand13, Me.MenuCommand14})
        Me.MenuCommand28.Text = StringTable.GetString(-1388855495)
        '
        'MenuCommand06
        '
        Me.MenuCommand06.Checked = True
        Me.MenuCommand06.Index = 0
        Me.MenuCommand06.RadioCheck = True
        Me.MenuCommand06.Text = StringTable.GetString(-1388855614)
        '
        'MenuCommand07
        '
        Me.MenuCommand07.Index = 1
        Me.MenuCommand07.RadioCheck = True
        Me.MenuCommand07.Text = StringTable.GetString(-1388855566)
        '
        'MenuCommand08
        '
        Me.MenuCommand08.Index = 2
        Me.MenuCommand08.RadioCheck = True
        Me.MenuCommand08.Text = StringTable.GetString(-1388855582)
        '
        'MenuCommand09
        '
        Me.MenuCommand09.Index = 3
        Me.MenuCommand09.RadioCheck = True
        Me.MenuCommand09.Text = StringTable.GetString(-1388855662)
        '
        'MenuCommand10
        '
        Me.MenuCommand10.Index = 4
        Me.MenuCommand10.RadioCheck = True
        Me.MenuCommand10.Text = StringTable.GetString(-1388855678)
        '
        'MenuCommand11
        '
        Me.MenuCommand11.Index = 5
        Me.MenuCommand11.RadioCheck = True
        Me.MenuCommand11.Text = StringTable.GetString(-1388855630)
        '
        'MenuCommand12
        '
        Me.MenuCommand12.Index = 6
        Me.MenuCommand12.RadioCheck = True
        Me.MenuCommand12.Text = StringTable.GetString(-1388855646)
        '
        'MenuCommand13
        '
        Me.MenuCommand13.Index = 7
        Me.MenuCommand13.RadioCheck = True
        Me.MenuCommand13.Text = StringTable.GetString(-1388855726)
        '
        'MenuCommand14
        '
        Me.MenuCommand14.Index = 8
        Me.MenuCommand14.RadioCheck = True
        Me.MenuCommand14.Text = StringTable.GetString(-1388855742)
        '
        'MenuEntry34
        '
        Me.MenuEntry34.Index = 1
        Me.MenuEntry34.Text = StringTable.GetString(-1388889366)
        '
        'MenuEntry30
        '
        Me.MenuEntry30.Index = 2
        Me.MenuEntry30.RadioCheck = True
        Me.MenuEntry30.Text = StringTable.GetString(-1388855694)
        '
        'MenuEntry33
        '
        Me.MenuEntry33.Index = 3
        Me.MenuEntry33.RadioCheck = True
        Me.MenuEntry33.Text = StringTable.GetString(-1388863024)
        '
        'MenuCommand29
        '
        Me.MenuCommand29.Index = 4
        Me.MenuCommand29.RadioCheck = True
        Me.MenuCommand29.Text = StringTable.GetString(-1388863094)
        '
        'MenuItemSlot27
        '
        Me.MenuItemSlot27.Index = 5
        Me.MenuItemSlot27.RadioCheck = True
        Me.MenuItemSlot27.Text = StringTable.GetString(-1388863112)
        '
        'MenuItemSlot29
        '
        Me.MenuItemSlot29.Index = 6
        Me.MenuItemSlot29.RadioCheck = True
        Me.MenuItemSlot29.Text = StringTable.GetString(-1388863268)
        '
        'MenuCommand30
        '
        Me.MenuCommand30.Index = 7
        Me.MenuCommand30.RadioCheck = True
        Me.MenuCommand30.Text = StringTable.GetString(-1388863300)
        '
        'MenuItemSlot30
        '
        Me.MenuItemSlot30.Index = 8
        Me.MenuItemSlot30.RadioCheck = True
        Me.MenuItemSlot30.Text = StringTable.GetString(-1388863457)
        '
        'MenuItemSlot34
        '
        Me.MenuItemSlot34.Index = 9
        Me.MenuItemSlot34.RadioCheck = True
        Me.MenuItemSlot34.Text = StringTable.GetString(-1388862494)
        '
        'MenuEntry35
        '
        Me.MenuEntry35.Index = 10
        Me.MenuEntry35.Text = StringTable.GetString(-1388889366)
        Me.MenuEntry35.Visible = False
        '
        'MenuEntry09
        '
        Me.MenuEntry09.Index = 11
        Me.MenuEntry09.Text = StringTable.GetString(-1388862583)
        Me.MenuEntry09.Visible = False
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
        'MenuEntry10
        '
        Me.MenuEntry10.Index = 16
        Me.MenuEntry10.Text = StringTable.GetString(-1388862749)
        Me.MenuEntry10.Visible = False
        '
        'MenuCommand36
        '
        Me.MenuCommand36.Index = 17
        Me.MenuCommand36.Text = StringTable.GetString(-1388862793)
        '
        'MenuCommand23
        '
        Me.MenuCommand23.Index = 8
        Me.MenuCommand23.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEntry06, Me.MenuEntry07, Me.MenuCommand31, Me.MenuCommand32, Me.MenuCommand33, Me.MenuCommand34, Me.MenuEntry25})
        Me.MenuCommand23.Text = StringTable.GetString(-1388862910)
        '
        'MenuEntry06
        '
        Me.MenuEntry06.Index = 0
        Me.MenuEntry06.Text = StringTable.GetString(-1388862862)
        '
        'MenuEntry07
        '
        Me.MenuEntry07.Index = 1
        Me.MenuEntry07.Text = StringTable.GetString(-1388889366)
        '
        'MenuCommand31
        '
        Me.MenuCommand31.Index = 2
        Me.MenuCommand31.Text = StringTable.GetString(-1388862974)
        '
        'MenuCommand32
        '
        Me.MenuCommand32.Index = 3
        Me.MenuCommand32.Text = StringTable.GetString(-1388857368)
        '
        'MenuCommand33
        '
        Me.MenuCommand33.Index = 4
        Me.MenuCommand33.Text = StringTable.GetString(-1388862935)
        '
        'MenuCommand34
        '
        Me.MenuCommand34.Index = 5
        Me.MenuCommand34.Text = StringTable.GetString(-1388861967)
        '
        'MenuEntry25
        '
        Me.MenuEntry25.Index = 6
        Me.MenuEntry25.Text = StringTable.GetString(-1388862055)
        '
        'MenuEntry38
        '
        Me.MenuEntry38.Index = 9
        Me.MenuEntry38.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSlot1, Me.MenuItemSlot32, Me.MenuItemSlot5, Me.MenuItemSlot2, Me.MenuItemSlot3, Me.MenuItemSlot6, Me.MenuItemSlot4})
        Me.MenuEntry38.Text = StringTable.GetString(-1388886704)
        '
        'MenuItemSlot1
        '
        Me.MenuItemSlot1.Index = 0
        Me.MenuItemSlot1.Text = StringTable.GetString(-1388862022)
        '
        'MenuItemSlot32
        '
        Me.MenuItemSlot32.Index = 1
        Me.MenuItemSlot32.Text = StringTable.GetString(-1388862123)
        '
        'MenuItemSlot5
        '
        Me.MenuItemSlot5.Index = 2
        Me.MenuItemSlot5.Text = StringTable.GetString(-1388862131)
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
        'MenuCommand22
        '
        Me.MenuCommand22.Index = 10
        Me.MenuCommand22.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuNode03, Me.MenuEntry12, Me.MenuEntry01, Me.MenuCommand54})
        Me.MenuCommand22.Text = StringTable.GetString(-1388862167)
        Me.MenuCommand22.Visible = False
        '
        'MenuNode03
        '
        Me.MenuNode03.Index = 0
        Me.MenuNode03.Text = StringTable.GetString(-1388862247)
        '
        'MenuEntry12
        '
        Me.MenuEntry12.Enabled = False
        Me.MenuEntry12.Index = 1
        Me.MenuEntry12.Text = StringTable.GetString(-1388862239)
        '
        'MenuEntry01
        '
        Me.MenuEntry01.Enabled = False
        Me.MenuEntry01.Index = 2
        Me.MenuEntry01.Text = StringTable.GetString(-1388862400)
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
        'LabelSlot47
        '
        Me.LabelSlot47.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot47.Location = New System.Drawing.Point(510, 292)
        Me.LabelSlot47.Name = StringTable.GetString(-1388883842)
        Me.LabelSlot47.Size = New System.Drawing.Size(233, 14)
        Me.LabelSlot47.TabIndex = 49
        Me.LabelSlot47.Text = StringTable.GetString(-1388861529)
        '
        'LabelSlot48
        '
        Me.LabelSlot48.Location = New System.Drawing.Point(223, 117)
        Me.LabelSlot48.Name = StringTable.GetString(-1388890018)
        Me.LabelSlot48.Size = New System.Drawing.Size(86, 14)
        Me.LabelSlot48.TabIndex = 50
        Me.LabelSlot48.Text = StringTable.GetString(-1388861631)
        '
        'ComboBoxSlot49
        '
        Me.ComboBoxSlot49.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxSlot49.ItemHeight = 13
        Me.ComboBoxSlot49.Items.AddRange(New Object() {StringTable.GetString(-1388861572), StringTable.GetString(-1388861598), StringTable.GetString(-1388861592), StringTable.GetString(-1388861666), StringTable.GetString(-1388861692), StringTable.GetString(-1388861686), StringTable.GetString(-1388861634), StringTable.GetString(-1388861659)})
        Me.ComboBoxSlot49.Location = New System.Drawing.Point(283, 114)
        Me.ComboBoxSlot49.MaxDropDownItems = 50
        Me.ComboBoxSlot49.Name = StringTable.GetString(-1388882761)
        Me.ComboBoxSlot49.Size = New System.Drawing.Size(135, 21)
        Me.ComboBoxSlot49.TabIndex = 2
        '
        'TextBoxSlot53
        '
        Me.TextBoxSlot53.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSlot53.Location = New System.Drawing.Point(96, 484)
        Me.TextBoxSlot53.Name = StringTable.GetString(-1388861655)
        Me.TextBoxSlot53.Size = New System.Drawing.Size(24, 21)
        Me.TextBoxSlot53.TabIndex = 6
        Me.TextBoxSlot53.Visible = False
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
        'TextBoxSlot64
        '
        Me.TextBoxSlot64.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSlot64.Font = New System.Drawing.Font(StringTable.GetString(-1388861774), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSlot64.Location = New System.Drawing.Point(513, 309)
        Me.TextBoxSlot64.Multiline = True
        Me.TextBoxSlot64.Name = StringTable.GetString(-1388861785)
        Me.TextBoxSlot64.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxSlot64.Size = New System.Drawing.Size(233, 132)
        Me.TextBoxSlot64.TabIndex = 11
        '
        'InputBox02
        '
        Me.InputBox02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InputBox02.Location = New System.Drawing.Point(6, 485)
        Me.InputBox02.Name = StringTable.GetString(-1388861871)
        Me.InputBox02.Size = New System.Drawing.Size(373, 21)
        Me.InputBox02.TabIndex = 4
        '
        'ActionButton03
        '
        Me.ActionButton03.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActionButton03.Location = New System.Drawing.Point(384, 484)
        Me.ActionButton03.Name = StringTable.GetString(-1388861874)
        Me.ActionButton03.Size = New System.Drawing.Size(122, 24)
        Me.ActionButton03.TabIndex = 5
        Me.ActionButton03.Text = StringTable.GetString(-1388861831)
        '
        'RowContextMenu
        '
        Me.RowContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripEntry01, Me.StripEntry02, Me.StripEntry03})
        Me.RowContextMenu.Name = StringTable.GetString(-1388861926)
        Me.RowContextMenu.Size = New System.Drawing.Size(446, 70)
        '
        'StripEntry01
        '
        Me.StripEntry01.Name = StringTable.GetString(-1388861889)
        Me.StripEntry01.Size = New System.Drawing.Size(445, 22)
        Me.StripEntry01.Text = StringTable.GetString(-1388860973)
        '
        'StripEntry02
        '
        Me.StripEntry02.Name = StringTable.GetString(-1388861052)
        Me.StripEntry02.Size = New System.Drawing.Size(445, 22)
        Me.StripEntry02.Text = StringTable.GetString(-1388861018)
        '
        'StripEntry03
        '
        Me.StripEntry03.Name = StringTable.GetString(-1388861068)
        Me.StripEntry03.Size = New System.Drawing.Size(445, 22)
        Me.StripEntry03.Text = StringTable.GetString(-1388861164)
        '
        'ToolStripMenuItemSlot21
        '
        Me.ToolStripMenuItemSlot21.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSlot22, Me.ToolStripSeparatorSlot23, Me.ToolStripMenuItemSlot24, Me.ToolStripMenuItemSlot25})
        Me.ToolStripMenuItemSlot21.Name = StringTable.GetString(-1388861137)
        Me.ToolStripMenuItemSlot21.Size = New System.Drawing.Size(396, 22)
        Me.ToolStripMenuItemSlot21.Text = StringTable.GetString(-1388861240)
        '
        'ToolStripMenuItemSlot22
        '
        Me.ToolStripMenuItemSlot22.Name = StringTable.GetString(-1388861211)
        Me.ToolStripMenuItemSlot22.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemSlot22.Text = StringTable.GetString(-1388861312)
        '
        'ToolStripSeparatorSlot23
        '
        Me.ToolStripSeparatorSlot23.Name = StringTable.GetString(-1388861249)
        Me.ToolStripSeparatorSlot23.Size = New System.Drawing.Size(136, 6)
        '
        'ToolStripMenuItemSlot24
        '
        Me.ToolStripMenuItemSlot24.Name = StringTable.GetString(-1388861356)
        Me.ToolStripMenuItemSlot24.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemSlot24.Text = StringTable.GetString(-1388861326)
        '
        'ToolStripMenuItemSlot25
        '
        Me.ToolStripMenuItemSlot25.Name = StringTable.GetString(-1388861343)
        Me.ToolStripMenuItemSlot25.Size = New System.Drawing.Size(139, 22)
        Me.ToolStripMenuItemSlot25.Text = StringTable.GetString(-1388861425)
        '
        'StripEntry04
        '
        Me.StripEntry04.Name = StringTable.GetString(-1388887381)
        Me.StripEntry04.Size = New System.Drawing.Size(396, 22)
        Me.StripEntry04.Text = StringTable.GetString(-1388861379)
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
        'CheckBoxSlot16
        '
        Me.CheckBoxSlot16.AutoSize = True
        Me.CheckBoxSlot16.Location = New System.Drawing.Point(225, 156)
        Me.CheckBoxSlot16.Name = StringTable.GetString(-1388860768)
        Me.CheckBoxSlot16.Size = New System.Drawing.Size(159, 17)
        Me.CheckBoxSlot16.TabIndex = 68
        Me.CheckBoxSlot16.Text = StringTable.GetString(-1388860859)
        Me.CheckBoxSlot16.UseVisualStyleBackColor = True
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
        'PictureBoxSlot65
        '
        Me.PictureBoxSlot65.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSlot65.Image = CType(resources.GetObject(StringTable.GetString(-1388882375)), System.Drawing.Image)
        Me.PictureBoxSlot65.Location = New System.Drawing.Point(356, 15)
        Me.PictureBoxSlot65.Name = StringTable.GetString(-1388881455)
        Me.PictureBoxSlot65.Size = New System.Drawing.Size(399, 94)
        Me.PictureBoxSlot65.TabIndex = 57
        Me.PictureBoxSlot65.TabStop = False
        '
        'LabelSlot39
        '
        Me.LabelSlot39.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSlot39.Location = New System.Drawing.Point(-3, 494)
        Me.LabelSlot39.Name = StringTable.GetString(-1388889953)
        Me.LabelSlot39.Size = New System.Drawing.Size(22, 18)
        Me.LabelSlot39.TabIndex = 72
        Me.LabelSlot39.Text = StringTable.GetString(-1388859910)
        '
        'MainForm2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(755, 534)
        Me.Controls.Add(Me.LabelSlot52)
        Me.Controls.Add(Me.LabelSlot51)
        Me.Controls.Add(Me.ButtonSlot36)
        Me.Controls.Add(Me.InputBox02)
        Me.Controls.Add(Me.LabelSlot39)
        Me.Controls.Add(Me.TextBoxSlot35)
        Me.Controls.Add(Me.DisplayOptions)
        Me.Controls.Add(Me.CheckBoxSlot31)
        Me.Controls.Add(Me.ComboBoxSlot49)
        Me.Controls.Add(Me.MainStatusBar)
        Me.Controls.Add(Me.OptionCheckBox59)
        Me.Controls.Add(Me.ButtonSlot42)
        Me.Controls.Add(Me.PrimaryRadio)
        Me.Controls.Add(Me.ResultGrid)
        Me.Controls.Add(Me.ActionButton05)
        Me.Controls.Add(Me.TextBoxSlot41)
        Me.Controls.Add(Me.PictureBoxSlot65)
        Me.Controls.Add(Me.TextBoxSlot64)
        Me.Controls.Add(Me.LabelSlot47)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.SecondaryStatusBar)
        Me.Controls.Add(Me.LabelSlot44)
        Me.Controls.Add(Me.TextBoxSlot54)
        Me.Controls.Add(Me.LabelSlot55)
        Me.Controls.Add(Me.ComboBoxSlot11)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.ActionButton03)
        Me.Controls.Add(Me.TextBoxSlot53)
        Me.Controls.Add(Me.CheckBoxSlot57)
        Me.Controls.Add(Me.LabelSlot56)
        Me.Controls.Add(Me.ButtonSlot45)
        Me.Controls.Add(Me.ButtonSlot46)
        Me.Controls.Add(Me.LabelSlot26)
        Me.Controls.Add(Me.LabelSlot48)
        Me.Controls.Add(Me.CheckBoxSlot16)
        Me.Controls.Add(Me.CountLabel)
        Me.Controls.Add(Me.ListBoxSlot40)
        Me.Controls.Add(Me.FilterBox)
        Me.Font = New System.Drawing.Font(StringTable.GetString(-1388861774), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject(StringTable.GetString(-1388889248)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenuSlot43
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
        CType(Me.PictureBoxSlot65, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
