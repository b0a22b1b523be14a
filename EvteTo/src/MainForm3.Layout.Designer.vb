Partial Class MainForm3
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer

    Friend WithEvents TxtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TxtChars As System.Windows.Forms.TextBox
    Friend WithEvents CmdCustom As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents GrpResponse As System.Windows.Forms.GroupBox
    Friend WithEvents TxtCommandsToKeep As System.Windows.Forms.TextBox
    Friend WithEvents CmdClear As System.Windows.Forms.Button
    Friend WithEvents ChkSaveToLogFile As System.Windows.Forms.CheckBox
    Friend WithEvents LbHex As System.Windows.Forms.ListBox
    Friend WithEvents GrpRealTimeTester As System.Windows.Forms.GroupBox
    Friend WithEvents CmdSet As System.Windows.Forms.Button
    Friend WithEvents CmdE6 As System.Windows.Forms.Button
    Friend WithEvents CmdE3 As System.Windows.Forms.Button
    Friend WithEvents CmdE2 As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TxtE2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents TxtE4 As System.Windows.Forms.TextBox
    Friend WithEvents CmdE4 As System.Windows.Forms.Button
    Friend WithEvents CmdE1 As System.Windows.Forms.Button
    Friend WithEvents CmdE0 As System.Windows.Forms.Button
    Friend WithEvents LblRamAddress As System.Windows.Forms.Label
    Friend WithEvents TxtE1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtE0 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSerial As System.Windows.Forms.TextBox
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents TxtReadInputBufferMilliSec As System.Windows.Forms.TextBox
    Friend WithEvents TxtIntermessageDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ChkCancel As System.Windows.Forms.CheckBox
    Friend WithEvents TxtTestBaudRate As System.Windows.Forms.TextBox
    Friend WithEvents TxtNote As System.Windows.Forms.TextBox
    Friend WithEvents CmdAddNote As System.Windows.Forms.Button
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents TxtInitAddress As System.Windows.Forms.TextBox
    Friend WithEvents CmdSendInit5BaudCommand As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Button122 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ChkTrail2nd As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button222 As System.Windows.Forms.Button
    Friend WithEvents Button232 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button72 As System.Windows.Forms.Button
    Friend WithEvents TxtResponder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm3))
        Me.TxtNotes = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TxtChars = New System.Windows.Forms.TextBox()
        Me.CmdCustom = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.GrpResponse = New System.Windows.Forms.GroupBox()
        Me.TxtCommandsToKeep = New System.Windows.Forms.TextBox()
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.ChkSaveToLogFile = New System.Windows.Forms.CheckBox()
        Me.LbHex = New System.Windows.Forms.ListBox()
        Me.GrpRealTimeTester = New System.Windows.Forms.GroupBox()
        Me.CmdSet = New System.Windows.Forms.Button()
        Me.CmdE6 = New System.Windows.Forms.Button()
        Me.CmdE3 = New System.Windows.Forms.Button()
        Me.CmdE2 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TxtE2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtE4 = New System.Windows.Forms.TextBox()
        Me.CmdE4 = New System.Windows.Forms.Button()
        Me.CmdE1 = New System.Windows.Forms.Button()
        Me.CmdE0 = New System.Windows.Forms.Button()
        Me.LblRamAddress = New System.Windows.Forms.Label()
        Me.TxtE1 = New System.Windows.Forms.TextBox()
        Me.TxtE0 = New System.Windows.Forms.TextBox()
        Me.TxtSerial = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.TxtReadInputBufferMilliSec = New System.Windows.Forms.TextBox()
        Me.TxtIntermessageDelay = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ChkCancel = New System.Windows.Forms.CheckBox()
        Me.TxtTestBaudRate = New System.Windows.Forms.TextBox()
        Me.TxtNote = New System.Windows.Forms.TextBox()
        Me.CmdAddNote = New System.Windows.Forms.Button()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.TxtInitAddress = New System.Windows.Forms.TextBox()
        Me.CmdSendInit5BaudCommand = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button122 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.ChkTrail2nd = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button222 = New System.Windows.Forms.Button()
        Me.Button232 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button72 = New System.Windows.Forms.Button()
        Me.TxtResponder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GrpResponse.SuspendLayout()
        Me.GrpRealTimeTester.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtNotes
        '
        Me.TxtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNotes.Enabled = False
        Me.TxtNotes.Location = New System.Drawing.Point(285, 47)
        Me.TxtNotes.Multiline = True
        Me.TxtNotes.Name = StringTable.egs(-1388860919)
        Me.TxtNotes.Size = New System.Drawing.Size(0, 137)
        Me.TxtNotes.TabIndex = 14
        Me.TxtNotes.Text = resources.GetString(StringTable.egs(-1389029965))
        Me.TxtNotes.Visible = False
        '
        'Label42
        '
        Me.Label42.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label42.Location = New System.Drawing.Point(3, 300)
        Me.Label42.Name = StringTable.egs(-1388889922)
        Me.Label42.Size = New System.Drawing.Size(149, 16)
        Me.Label42.TabIndex = 15
        Me.Label42.Text = StringTable.egs(-1389029969)
        '
        'TxtChars
        '
        Me.TxtChars.Location = New System.Drawing.Point(358, 24)
        Me.TxtChars.Name = StringTable.egs(-1389030070)
        Me.TxtChars.Size = New System.Drawing.Size(135, 22)
        Me.TxtChars.TabIndex = 21
        Me.TxtChars.Text = StringTable.egs(-1389030019)
        Me.TxtChars.Visible = False
        '
        'CmdCustom
        '
        Me.CmdCustom.Location = New System.Drawing.Point(5, 60)
        Me.CmdCustom.Name = StringTable.egs(-1389030127)
        Me.CmdCustom.Size = New System.Drawing.Size(139, 25)
        Me.CmdCustom.TabIndex = 22
        Me.CmdCustom.Text = StringTable.egs(-1389030143)
        Me.ToolTip1.SetToolTip(Me.CmdCustom, StringTable.egs(-1389030105))
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(203, 21)
        Me.Button1.Name = StringTable.egs(-1388903447)
        Me.Button1.Size = New System.Drawing.Size(149, 26)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = StringTable.egs(-1389030192)
        '
        'CmdClose
        '
        Me.CmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClose.Location = New System.Drawing.Point(785, 581)
        Me.CmdClose.Name = StringTable.egs(-1389030197)
        Me.CmdClose.Size = New System.Drawing.Size(167, 28)
        Me.CmdClose.TabIndex = 27
        Me.CmdClose.Text = StringTable.egs(-1389030150)
        Me.CmdClose.UseVisualStyleBackColor = True
        '
        'GrpResponse
        '
        Me.GrpResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpResponse.Controls.Add(Me.TxtCommandsToKeep)
        Me.GrpResponse.Controls.Add(Me.CmdClear)
        Me.GrpResponse.Controls.Add(Me.ChkSaveToLogFile)
        Me.GrpResponse.Controls.Add(Me.LbHex)
        Me.GrpResponse.Location = New System.Drawing.Point(785, 414)
        Me.GrpResponse.Name = StringTable.egs(-1389030250)
        Me.GrpResponse.Size = New System.Drawing.Size(167, 163)
        Me.GrpResponse.TabIndex = 28
        Me.GrpResponse.TabStop = False
        Me.GrpResponse.Text = StringTable.egs(-1389030268)
        '
        'TxtCommandsToKeep
        '
        Me.TxtCommandsToKeep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCommandsToKeep.Location = New System.Drawing.Point(4, 38)
        Me.TxtCommandsToKeep.Multiline = True
        Me.TxtCommandsToKeep.Name = StringTable.egs(-1389030213)
        Me.TxtCommandsToKeep.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtCommandsToKeep.Size = New System.Drawing.Size(157, 68)
        Me.TxtCommandsToKeep.TabIndex = 31
        Me.TxtCommandsToKeep.Text = StringTable.egs(-1389030317)
        '
        'CmdClear
        '
        Me.CmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdClear.Location = New System.Drawing.Point(5, 130)
        Me.CmdClear.Name = StringTable.egs(-1389030380)
        Me.CmdClear.Size = New System.Drawing.Size(154, 26)
        Me.CmdClear.TabIndex = 30
        Me.CmdClear.Text = StringTable.egs(-1389030393)
        Me.CmdClear.UseVisualStyleBackColor = True
        '
        'ChkSaveToLogFile
        '
        Me.ChkSaveToLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkSaveToLogFile.AutoSize = True
        Me.ChkSaveToLogFile.Checked = True
        Me.ChkSaveToLogFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSaveToLogFile.Location = New System.Drawing.Point(-2, 109)
        Me.ChkSaveToLogFile.Name = StringTable.egs(-1389030364)
        Me.ChkSaveToLogFile.Size = New System.Drawing.Size(129, 17)
        Me.ChkSaveToLogFile.TabIndex = 29
        Me.ChkSaveToLogFile.Text = StringTable.egs(-1389029409)
        Me.ChkSaveToLogFile.UseVisualStyleBackColor = True
        '
        'LbHex
        '
        Me.LbHex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbHex.Location = New System.Drawing.Point(4, 21)
        Me.LbHex.Name = StringTable.egs(-1388858291)
        Me.LbHex.Size = New System.Drawing.Size(157, 17)
        Me.LbHex.TabIndex = 26
        '
        'GrpRealTimeTester
        '
        Me.GrpRealTimeTester.Controls.Add(Me.CmdSet)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE6)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE3)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE2)
        Me.GrpRealTimeTester.Controls.Add(Me.Label32)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtE2)
        Me.GrpRealTimeTester.Controls.Add(Me.Label2)
        Me.GrpRealTimeTester.Controls.Add(Me.Button18)
        Me.GrpRealTimeTester.Controls.Add(Me.Label12)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtE4)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE4)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE1)
        Me.GrpRealTimeTester.Controls.Add(Me.CmdE0)
        Me.GrpRealTimeTester.Controls.Add(Me.LblRamAddress)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtE1)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtE0)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtNotes)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtChars)
        Me.GrpRealTimeTester.Controls.Add(Me.TxtSerial)
        Me.GrpRealTimeTester.Controls.Add(Me.Button1)
        Me.GrpRealTimeTester.Controls.Add(Me.Button22)
        Me.GrpRealTimeTester.Controls.Add(Me.CheckBox12)
        Me.GrpRealTimeTester.Location = New System.Drawing.Point(248, 102)
        Me.GrpRealTimeTester.Name = StringTable.egs(-1389029389)
        Me.GrpRealTimeTester.Size = New System.Drawing.Size(146, 212)
        Me.GrpRealTimeTester.TabIndex = 29
        Me.GrpRealTimeTester.TabStop = False
        Me.GrpRealTimeTester.Text = StringTable.egs(-1389029397)
        '
        'CmdSet
        '
        Me.CmdSet.Enabled = False
        Me.CmdSet.Location = New System.Drawing.Point(7, 119)
        Me.CmdSet.Name = StringTable.egs(-1389029450)
        Me.CmdSet.Size = New System.Drawing.Size(460, 25)
        Me.CmdSet.TabIndex = 33
        Me.CmdSet.Text = StringTable.egs(-1389029445)
        '
        'CmdE6
        '
        Me.CmdE6.Enabled = False
        Me.CmdE6.Location = New System.Drawing.Point(206, 147)
        Me.CmdE6.Name = StringTable.egs(-1389029606)
        Me.CmdE6.Size = New System.Drawing.Size(182, 25)
        Me.CmdE6.TabIndex = 32
        Me.CmdE6.Text = StringTable.egs(-1389029618)
        '
        'CmdE3
        '
        Me.CmdE3.Enabled = False
        Me.CmdE3.Location = New System.Drawing.Point(206, 114)
        Me.CmdE3.Name = StringTable.egs(-1389029588)
        Me.CmdE3.Size = New System.Drawing.Size(182, 26)
        Me.CmdE3.TabIndex = 31
        Me.CmdE3.Text = StringTable.egs(-1389029680)
        '
        'CmdE2
        '
        Me.CmdE2.Enabled = False
        Me.CmdE2.Location = New System.Drawing.Point(206, 82)
        Me.CmdE2.Name = StringTable.egs(-1389029642)
        Me.CmdE2.Size = New System.Drawing.Size(182, 25)
        Me.CmdE2.TabIndex = 30
        Me.CmdE2.Text = StringTable.egs(-1389029638)
        '
        'Label32
        '
        Me.Label32.Enabled = False
        Me.Label32.Location = New System.Drawing.Point(10, 62)
        Me.Label32.Name = StringTable.egs(-1388889953)
        Me.Label32.Size = New System.Drawing.Size(77, 21)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = StringTable.egs(-1389029729)
        '
        'TxtE2
        '
        Me.TxtE2.Enabled = False
        Me.TxtE2.Location = New System.Drawing.Point(96, 62)
        Me.TxtE2.Name = StringTable.egs(-1389029749)
        Me.TxtE2.Size = New System.Drawing.Size(78, 22)
        Me.TxtE2.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(175, 230)
        Me.Label2.Name = StringTable.egs(-1388903130)
        Me.Label2.Size = New System.Drawing.Size(172, 17)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = StringTable.egs(-1389029697)
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(222, -13)
        Me.Button18.Name = StringTable.egs(-1388883341)
        Me.Button18.Size = New System.Drawing.Size(94, 27)
        Me.Button18.TabIndex = 58
        Me.Button18.Text = StringTable.egs(-1389029794)
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Enabled = False
        Me.Label12.Location = New System.Drawing.Point(176, 201)
        Me.Label12.Name = StringTable.egs(-1388889156)
        Me.Label12.Size = New System.Drawing.Size(171, 29)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = StringTable.egs(-1389029812)
        '
        'TxtE4
        '
        Me.TxtE4.Enabled = False
        Me.TxtE4.Location = New System.Drawing.Point(96, 182)
        Me.TxtE4.Name = StringTable.egs(-1389029777)
        Me.TxtE4.Size = New System.Drawing.Size(77, 22)
        Me.TxtE4.TabIndex = 25
        '
        'CmdE4
        '
        Me.CmdE4.Enabled = False
        Me.CmdE4.Location = New System.Drawing.Point(5, 182)
        Me.CmdE4.Name = StringTable.egs(-1389029869)
        Me.CmdE4.Size = New System.Drawing.Size(81, 24)
        Me.CmdE4.TabIndex = 24
        Me.CmdE4.Text = StringTable.egs(-1389029881)
        '
        'CmdE1
        '
        Me.CmdE1.Enabled = False
        Me.CmdE1.Location = New System.Drawing.Point(6, 150)
        Me.CmdE1.Name = StringTable.egs(-1389029833)
        Me.CmdE1.Size = New System.Drawing.Size(81, 24)
        Me.CmdE1.TabIndex = 23
        Me.CmdE1.Text = StringTable.egs(-1389029829)
        '
        'CmdE0
        '
        Me.CmdE0.Enabled = False
        Me.CmdE0.Location = New System.Drawing.Point(206, 50)
        Me.CmdE0.Name = StringTable.egs(-1389029845)
        Me.CmdE0.Size = New System.Drawing.Size(182, 25)
        Me.CmdE0.TabIndex = 22
        Me.CmdE0.Text = StringTable.egs(-1389028897)
        '
        'LblRamAddress
        '
        Me.LblRamAddress.Enabled = False
        Me.LblRamAddress.Location = New System.Drawing.Point(10, 29)
        Me.LblRamAddress.Name = StringTable.egs(-1389028880)
        Me.LblRamAddress.Size = New System.Drawing.Size(79, 18)
        Me.LblRamAddress.TabIndex = 21
        Me.LblRamAddress.Text = StringTable.egs(-1389028884)
        '
        'TxtE1
        '
        Me.TxtE1.Enabled = False
        Me.TxtE1.Location = New System.Drawing.Point(90, 153)
        Me.TxtE1.Name = StringTable.egs(-1389028965)
        Me.TxtE1.Size = New System.Drawing.Size(77, 22)
        Me.TxtE1.TabIndex = 20
        '
        'TxtE0
        '
        Me.TxtE0.Enabled = False
        Me.TxtE0.Location = New System.Drawing.Point(96, 25)
        Me.TxtE0.Name = StringTable.egs(-1389028977)
        Me.TxtE0.Size = New System.Drawing.Size(101, 22)
        Me.TxtE0.TabIndex = 19
        '
        'TxtSerial
        '
        Me.TxtSerial.Location = New System.Drawing.Point(96, 92)
        Me.TxtSerial.Name = StringTable.egs(-1389028941)
        Me.TxtSerial.Size = New System.Drawing.Size(100, 22)
        Me.TxtSerial.TabIndex = 36
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(7, 87)
        Me.Button22.Name = StringTable.egs(-1388903525)
        Me.Button22.Size = New System.Drawing.Size(75, 26)
        Me.Button22.TabIndex = 35
        Me.Button22.Text = StringTable.egs(-1388903525)
        Me.Button22.UseVisualStyleBackColor = True
        Me.Button22.Visible = False
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(-100, 2)
        Me.CheckBox12.Name = StringTable.egs(-1388874828)
        Me.CheckBox12.Size = New System.Drawing.Size(239, 17)
        Me.CheckBox12.TabIndex = 34
        Me.CheckBox12.Text = StringTable.egs(-1389028957)
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'TxtReadInputBufferMilliSec
        '
        Me.TxtReadInputBufferMilliSec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtReadInputBufferMilliSec.Location = New System.Drawing.Point(807, 29)
        Me.TxtReadInputBufferMilliSec.Name = StringTable.egs(-1389029005)
        Me.TxtReadInputBufferMilliSec.Size = New System.Drawing.Size(36, 22)
        Me.TxtReadInputBufferMilliSec.TabIndex = 30
        Me.TxtReadInputBufferMilliSec.Text = StringTable.egs(-1388874460)
        '
        'TxtIntermessageDelay
        '
        Me.TxtIntermessageDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtIntermessageDelay.Location = New System.Drawing.Point(807, 4)
        Me.TxtIntermessageDelay.Name = StringTable.egs(-1389029104)
        Me.TxtIntermessageDelay.Size = New System.Drawing.Size(36, 22)
        Me.TxtIntermessageDelay.TabIndex = 31
        Me.TxtIntermessageDelay.Text = StringTable.egs(-1389029065)
        '
        'Label62
        '
        Me.Label62.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(675, 34)
        Me.Label62.Name = StringTable.egs(-1388873411)
        Me.Label62.Size = New System.Drawing.Size(137, 13)
        Me.Label62.TabIndex = 32
        Me.Label62.Text = StringTable.egs(-1389029060)
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(672, 7)
        Me.Label7.Name = StringTable.egs(-1388873815)
        Me.Label7.Size = New System.Drawing.Size(129, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = StringTable.egs(-1389029153)
        '
        'ChkCancel
        '
        Me.ChkCancel.AutoSize = True
        Me.ChkCancel.Location = New System.Drawing.Point(151, 62)
        Me.ChkCancel.Name = StringTable.egs(-1389029135)
        Me.ChkCancel.Size = New System.Drawing.Size(60, 17)
        Me.ChkCancel.TabIndex = 37
        Me.ChkCancel.Text = StringTable.egs(-1388889740)
        Me.ChkCancel.UseVisualStyleBackColor = True
        '
        'TxtTestBaudRate
        '
        Me.TxtTestBaudRate.Location = New System.Drawing.Point(55, 37)
        Me.TxtTestBaudRate.Name = StringTable.egs(-1389029151)
        Me.TxtTestBaudRate.Size = New System.Drawing.Size(52, 22)
        Me.TxtTestBaudRate.TabIndex = 31
        Me.TxtTestBaudRate.Text = StringTable.egs(-1388865717)
        '
        'TxtNote
        '
        Me.TxtNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtNote.Location = New System.Drawing.Point(5, 315)
        Me.TxtNote.Name = StringTable.egs(-1388880333)
        Me.TxtNote.Size = New System.Drawing.Size(238, 22)
        Me.TxtNote.TabIndex = 38
        '
        'CmdAddNote
        '
        Me.CmdAddNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdAddNote.Location = New System.Drawing.Point(304, 313)
        Me.CmdAddNote.Name = StringTable.egs(-1388887598)
        Me.CmdAddNote.Size = New System.Drawing.Size(74, 24)
        Me.CmdAddNote.TabIndex = 39
        Me.CmdAddNote.Text = StringTable.egs(-1389029221)
        Me.CmdAddNote.UseVisualStyleBackColor = True
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(3, 39)
        Me.Label82.Name = StringTable.egs(-1388872945)
        Me.Label82.Size = New System.Drawing.Size(57, 13)
        Me.Label82.TabIndex = 40
        Me.Label82.Text = StringTable.egs(-1389029238)
        '
        'TxtInitAddress
        '
        Me.TxtInitAddress.Location = New System.Drawing.Point(1, 7)
        Me.TxtInitAddress.Name = StringTable.egs(-1389029190)
        Me.TxtInitAddress.Size = New System.Drawing.Size(88, 22)
        Me.TxtInitAddress.TabIndex = 41
        Me.TxtInitAddress.Tag = StringTable.egs(-1389029289)
        '
        'CmdSendInit5BaudCommand
        '
        Me.CmdSendInit5BaudCommand.Location = New System.Drawing.Point(95, 3)
        Me.CmdSendInit5BaudCommand.Name = StringTable.egs(-1389029297)
        Me.CmdSendInit5BaudCommand.Size = New System.Drawing.Size(201, 29)
        Me.CmdSendInit5BaudCommand.TabIndex = 42
        Me.CmdSendInit5BaudCommand.Text = StringTable.egs(-1389029279)
        Me.CmdSendInit5BaudCommand.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Button29)
        Me.GroupBox1.Controls.Add(Me.Button30)
        Me.GroupBox1.Controls.Add(Me.Button31)
        Me.GroupBox1.Controls.Add(Me.Button32)
        Me.GroupBox1.Controls.Add(Me.TextBox21)
        Me.GroupBox1.Controls.Add(Me.TextBox22)
        Me.GroupBox1.Controls.Add(Me.TextBox23)
        Me.GroupBox1.Controls.Add(Me.TextBox24)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Button122)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 341)
        Me.GroupBox1.Name = StringTable.egs(-1388901004)
        Me.GroupBox1.Size = New System.Drawing.Size(344, 266)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = StringTable.egs(-1389029322)
        '
        'Button29
        '
        Me.Button29.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button29.Location = New System.Drawing.Point(229, 240)
        Me.Button29.Name = StringTable.egs(-1389029344)
        Me.Button29.Size = New System.Drawing.Size(74, 24)
        Me.Button29.TabIndex = 99
        Me.Button29.Text = StringTable.egs(-1389028385)
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button30.Location = New System.Drawing.Point(229, 215)
        Me.Button30.Name = StringTable.egs(-1389028414)
        Me.Button30.Size = New System.Drawing.Size(74, 24)
        Me.Button30.TabIndex = 98
        Me.Button30.Text = StringTable.egs(-1389028385)
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button31.Location = New System.Drawing.Point(229, 188)
        Me.Button31.Name = StringTable.egs(-1389028367)
        Me.Button31.Size = New System.Drawing.Size(74, 24)
        Me.Button31.TabIndex = 97
        Me.Button31.Text = StringTable.egs(-1389028385)
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button32.Location = New System.Drawing.Point(229, 161)
        Me.Button32.Name = StringTable.egs(-1389028372)
        Me.Button32.Size = New System.Drawing.Size(74, 24)
        Me.Button32.TabIndex = 96
        Me.Button32.Text = StringTable.egs(-1389028385)
        Me.Button32.UseVisualStyleBackColor = True
        '
        'TextBox21
        '
        Me.TextBox21.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox21.Location = New System.Drawing.Point(24, 239)
        Me.TextBox21.Multiline = True
        Me.TextBox21.Name = StringTable.egs(-1389028453)
        Me.TextBox21.Size = New System.Drawing.Size(202, 24)
        Me.TextBox21.TabIndex = 95
        Me.TextBox21.Text = StringTable.egs(-1389028427)
        '
        'TextBox22
        '
        Me.TextBox22.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox22.Location = New System.Drawing.Point(24, 213)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = StringTable.egs(-1389028517)
        Me.TextBox22.Size = New System.Drawing.Size(202, 24)
        Me.TextBox22.TabIndex = 94
        Me.TextBox22.Text = StringTable.egs(-1389028491)
        '
        'TextBox23
        '
        Me.TextBox23.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox23.Location = New System.Drawing.Point(23, 187)
        Me.TextBox23.Multiline = True
        Me.TextBox23.Name = StringTable.egs(-1389028581)
        Me.TextBox23.Size = New System.Drawing.Size(203, 24)
        Me.TextBox23.TabIndex = 93
        Me.TextBox23.Text = StringTable.egs(-1389028555)
        '
        'TextBox24
        '
        Me.TextBox24.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox24.Location = New System.Drawing.Point(22, 159)
        Me.TextBox24.Multiline = True
        Me.TextBox24.Name = StringTable.egs(-1389028645)
        Me.TextBox24.Size = New System.Drawing.Size(203, 24)
        Me.TextBox24.TabIndex = 92
        Me.TextBox24.Text = StringTable.egs(-1389028619)
        '
        'Button5
        '
        Me.Button5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button5.Location = New System.Drawing.Point(229, 132)
        Me.Button5.Name = StringTable.egs(-1389028709)
        Me.Button5.Size = New System.Drawing.Size(74, 24)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = StringTable.egs(-1389028385)
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox6.Location = New System.Drawing.Point(22, 132)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = StringTable.egs(-1389028682)
        Me.TextBox6.Size = New System.Drawing.Size(203, 24)
        Me.TextBox6.TabIndex = 8
        Me.TextBox6.Text = StringTable.egs(-1389028704)
        '
        'Button122
        '
        Me.Button122.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button122.Location = New System.Drawing.Point(229, 105)
        Me.Button122.Name = StringTable.egs(-1389028788)
        Me.Button122.Size = New System.Drawing.Size(74, 24)
        Me.Button122.TabIndex = 7
        Me.Button122.Text = StringTable.egs(-1389028385)
        Me.Button122.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button2.Location = New System.Drawing.Point(229, 76)
        Me.Button2.Name = StringTable.egs(-1389028741)
        Me.Button2.Size = New System.Drawing.Size(74, 24)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = StringTable.egs(-1389028385)
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox1.Location = New System.Drawing.Point(22, 104)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = StringTable.egs(-1389028842)
        Me.TextBox1.Size = New System.Drawing.Size(203, 24)
        Me.TextBox1.TabIndex = 5
        Me.TextBox1.Text = StringTable.egs(-1389028864)
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox2.Location = New System.Drawing.Point(22, 76)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = StringTable.egs(-1389027882)
        Me.TextBox2.Size = New System.Drawing.Size(203, 24)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = StringTable.egs(-1389027904)
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox3.Location = New System.Drawing.Point(22, 45)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = StringTable.egs(-1389027946)
        Me.TextBox3.Size = New System.Drawing.Size(203, 24)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = StringTable.egs(-1389027968)
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.Location = New System.Drawing.Point(229, 46)
        Me.Button3.Name = StringTable.egs(-1389028010)
        Me.Button3.Size = New System.Drawing.Size(74, 24)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = StringTable.egs(-1389028385)
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button4.Location = New System.Drawing.Point(229, 15)
        Me.Button4.Name = StringTable.egs(-1389028027)
        Me.Button4.Size = New System.Drawing.Size(74, 24)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = StringTable.egs(-1389028385)
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox4.Location = New System.Drawing.Point(22, 15)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = StringTable.egs(-1389027984)
        Me.TextBox4.Size = New System.Drawing.Size(203, 24)
        Me.TextBox4.TabIndex = 0
        Me.TextBox4.Text = StringTable.egs(-1389027990)
        '
        'ChkTrail2nd
        '
        Me.ChkTrail2nd.AutoSize = True
        Me.ChkTrail2nd.Location = New System.Drawing.Point(183, 113)
        Me.ChkTrail2nd.Name = StringTable.egs(-1389028048)
        Me.ChkTrail2nd.Size = New System.Drawing.Size(194, 17)
        Me.ChkTrail2nd.TabIndex = 100
        Me.ChkTrail2nd.Text = StringTable.egs(-1389028050)
        Me.ChkTrail2nd.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 120)
        Me.Label6.Name = StringTable.egs(-1389026015)
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 91
        Me.Label6.Text = StringTable.egs(-1389028151)
        '
        'TextBox5
        '
        Me.TextBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox5.Location = New System.Drawing.Point(6, 136)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = StringTable.egs(-1389028128)
        Me.TextBox5.Size = New System.Drawing.Size(360, 114)
        Me.TextBox5.TabIndex = 9
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(791, 225)
        Me.CheckBox1.Name = StringTable.egs(-1389028208)
        Me.CheckBox1.Size = New System.Drawing.Size(79, 17)
        Me.CheckBox1.TabIndex = 44
        Me.CheckBox1.Text = StringTable.egs(-1389028212)
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox7
        '
        Me.TextBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox7.Location = New System.Drawing.Point(795, 58)
        Me.TextBox7.Name = StringTable.egs(-1389028163)
        Me.TextBox7.Size = New System.Drawing.Size(36, 22)
        Me.TextBox7.TabIndex = 45
        Me.TextBox7.Text = StringTable.egs(-1389028266)
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(699, 169)
        Me.Button6.Name = StringTable.egs(-1389028260)
        Me.Button6.Size = New System.Drawing.Size(80, 25)
        Me.Button6.TabIndex = 46
        Me.Button6.Text = StringTable.egs(-1389028278)
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(699, 138)
        Me.Button7.Name = StringTable.egs(-1389028228)
        Me.Button7.Size = New System.Drawing.Size(80, 24)
        Me.Button7.TabIndex = 47
        Me.Button7.Text = StringTable.egs(-1389028244)
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Location = New System.Drawing.Point(695, 226)
        Me.Button8.Name = StringTable.egs(-1389028322)
        Me.Button8.Size = New System.Drawing.Size(79, 24)
        Me.Button8.TabIndex = 48
        Me.Button8.Text = StringTable.egs(-1389028340)
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.Location = New System.Drawing.Point(695, 257)
        Me.Button9.Name = StringTable.egs(-1389028290)
        Me.Button9.Size = New System.Drawing.Size(80, 24)
        Me.Button9.TabIndex = 49
        Me.Button9.Text = StringTable.egs(-1389028306)
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.Location = New System.Drawing.Point(793, 254)
        Me.Button10.Name = StringTable.egs(-1389027376)
        Me.Button10.Size = New System.Drawing.Size(94, 26)
        Me.Button10.TabIndex = 50
        Me.Button10.Text = StringTable.egs(-1389027387)
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.Location = New System.Drawing.Point(848, 88)
        Me.Button11.Name = StringTable.egs(-1388883518)
        Me.Button11.Size = New System.Drawing.Size(104, 26)
        Me.Button11.TabIndex = 51
        Me.Button11.Text = StringTable.egs(-1389027330)
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button12.Location = New System.Drawing.Point(790, 151)
        Me.Button12.Name = StringTable.egs(-1389027348)
        Me.Button12.Size = New System.Drawing.Size(80, 24)
        Me.Button12.TabIndex = 52
        Me.Button12.Text = StringTable.egs(-1389027430)
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button13.Location = New System.Drawing.Point(873, 151)
        Me.Button13.Name = StringTable.egs(-1389027447)
        Me.Button13.Size = New System.Drawing.Size(80, 24)
        Me.Button13.TabIndex = 53
        Me.Button13.Text = StringTable.egs(-1389027417)
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button14.Location = New System.Drawing.Point(790, 120)
        Me.Button14.Name = StringTable.egs(-1389027501)
        Me.Button14.Size = New System.Drawing.Size(80, 24)
        Me.Button14.TabIndex = 54
        Me.Button14.Text = StringTable.egs(-1389027519)
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button15.Location = New System.Drawing.Point(873, 120)
        Me.Button15.Name = StringTable.egs(-1389027471)
        Me.Button15.Size = New System.Drawing.Size(80, 24)
        Me.Button15.TabIndex = 55
        Me.Button15.Text = StringTable.egs(-1389027476)
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button16.Location = New System.Drawing.Point(793, 287)
        Me.Button16.Name = StringTable.egs(-1389027555)
        Me.Button16.Size = New System.Drawing.Size(94, 27)
        Me.Button16.TabIndex = 56
        Me.Button16.Text = StringTable.egs(-1389027530)
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button17.Location = New System.Drawing.Point(793, 318)
        Me.Button17.Name = StringTable.egs(-1388883370)
        Me.Button17.Size = New System.Drawing.Size(94, 27)
        Me.Button17.TabIndex = 57
        Me.Button17.Text = StringTable.egs(-1389027548)
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button19.Location = New System.Drawing.Point(247, 311)
        Me.Button19.Name = StringTable.egs(-1389027630)
        Me.Button19.Size = New System.Drawing.Size(54, 26)
        Me.Button19.TabIndex = 60
        Me.Button19.Text = StringTable.egs(-1389027644)
        Me.Button19.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(114, 39)
        Me.CheckBox2.Name = StringTable.egs(-1389027639)
        Me.CheckBox2.Size = New System.Drawing.Size(44, 17)
        Me.CheckBox2.TabIndex = 61
        Me.CheckBox2.Text = StringTable.egs(-1389027590)
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(239, 77)
        Me.TextBox8.Name = StringTable.egs(-1389027616)
        Me.TextBox8.Size = New System.Drawing.Size(126, 22)
        Me.TextBox8.TabIndex = 62
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(171, 85)
        Me.Label1.Name = StringTable.egs(-1388873404)
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = StringTable.egs(-1389027682)
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(6, 97)
        Me.CheckBox3.Name = StringTable.egs(-1389027699)
        Me.CheckBox3.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox3.TabIndex = 64
        Me.CheckBox3.Text = StringTable.egs(-1389027652)
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(127, 97)
        Me.CheckBox4.Name = StringTable.egs(-1389027667)
        Me.CheckBox4.Size = New System.Drawing.Size(37, 17)
        Me.CheckBox4.TabIndex = 65
        Me.CheckBox4.Text = StringTable.egs(-1389027759)
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(85, 97)
        Me.CheckBox5.Name = StringTable.egs(-1389027770)
        Me.CheckBox5.Size = New System.Drawing.Size(40, 17)
        Me.CheckBox5.TabIndex = 66
        Me.CheckBox5.Text = StringTable.egs(-1389027766)
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.Location = New System.Drawing.Point(400, 6)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = StringTable.egs(-1388883303)
        Me.TextBox9.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox9.Size = New System.Drawing.Size(264, 335)
        Me.TextBox9.TabIndex = 68
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(726, 61)
        Me.Label22.Name = StringTable.egs(-1388873827)
        Me.Label22.Size = New System.Drawing.Size(67, 13)
        Me.Label22.TabIndex = 69
        Me.Label22.Text = StringTable.egs(-1389027725)
        '
        'Button20
        '
        Me.Button20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button20.Location = New System.Drawing.Point(848, 59)
        Me.Button20.Name = StringTable.egs(-1389027743)
        Me.Button20.Size = New System.Drawing.Size(104, 28)
        Me.Button20.TabIndex = 70
        Me.Button20.Text = StringTable.egs(-1389027811)
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button21.Location = New System.Drawing.Point(848, 30)
        Me.Button21.Name = StringTable.egs(-1389027829)
        Me.Button21.Size = New System.Drawing.Size(104, 28)
        Me.Button21.TabIndex = 71
        Me.Button21.Text = StringTable.egs(-1389027806)
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button222
        '
        Me.Button222.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button222.Location = New System.Drawing.Point(767, 85)
        Me.Button222.Name = StringTable.egs(-1389035041)
        Me.Button222.Size = New System.Drawing.Size(75, 27)
        Me.Button222.TabIndex = 72
        Me.Button222.Text = StringTable.egs(-1389035059)
        Me.Button222.UseVisualStyleBackColor = True
        '
        'Button232
        '
        Me.Button232.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button232.Location = New System.Drawing.Point(693, 80)
        Me.Button232.Name = StringTable.egs(-1389035011)
        Me.Button232.Size = New System.Drawing.Size(75, 26)
        Me.Button232.TabIndex = 73
        Me.Button232.Text = StringTable.egs(-1389035026)
        Me.Button232.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button24.Location = New System.Drawing.Point(793, 352)
        Me.Button24.Name = StringTable.egs(-1389035110)
        Me.Button24.Size = New System.Drawing.Size(94, 26)
        Me.Button24.TabIndex = 74
        Me.Button24.Text = StringTable.egs(-1389035110)
        Me.Button24.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(790, 385)
        Me.ComboBox1.Name = StringTable.egs(-1388903281)
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox1.TabIndex = 75
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(218, 60)
        Me.Label3.Name = StringTable.egs(-1388874731)
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = StringTable.egs(-1389035127)
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(298, 34)
        Me.RadioButton1.Name = StringTable.egs(-1388857886)
        Me.RadioButton1.Size = New System.Drawing.Size(71, 17)
        Me.RadioButton1.TabIndex = 78
        Me.RadioButton1.Text = StringTable.egs(-1389035100)
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(298, 56)
        Me.RadioButton2.Name = StringTable.egs(-1389035177)
        Me.RadioButton2.Size = New System.Drawing.Size(93, 17)
        Me.RadioButton2.TabIndex = 79
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = StringTable.egs(-1389035198)
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(208, 37)
        Me.CheckBox6.Name = StringTable.egs(-1389035151)
        Me.CheckBox6.Size = New System.Drawing.Size(92, 17)
        Me.CheckBox6.TabIndex = 80
        Me.CheckBox6.Text = StringTable.egs(-1389035159)
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(303, 7)
        Me.TextBox10.Name = StringTable.egs(-1389035259)
        Me.TextBox10.Size = New System.Drawing.Size(38, 22)
        Me.TextBox10.TabIndex = 76
        Me.TextBox10.Text = StringTable.egs(-1389035215)
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(208, 57)
        Me.CheckBox7.Name = StringTable.egs(-1389035228)
        Me.CheckBox7.Size = New System.Drawing.Size(90, 17)
        Me.CheckBox7.TabIndex = 81
        Me.CheckBox7.Text = StringTable.egs(-1389035303)
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button25.Location = New System.Drawing.Point(873, 383)
        Me.Button25.Name = StringTable.egs(-1389035276)
        Me.Button25.Size = New System.Drawing.Size(75, 26)
        Me.Button25.TabIndex = 82
        Me.Button25.Text = StringTable.egs(-1389035291)
        Me.Button25.UseVisualStyleBackColor = True
        '
        'TextBox11
        '
        Me.TextBox11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox11.Location = New System.Drawing.Point(893, 248)
        Me.TextBox11.Name = StringTable.egs(-1389035372)
        Me.TextBox11.Size = New System.Drawing.Size(59, 22)
        Me.TextBox11.TabIndex = 83
        Me.TextBox11.Text = StringTable.egs(-1388891850)
        '
        'TextBox12
        '
        Me.TextBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox12.Location = New System.Drawing.Point(893, 272)
        Me.TextBox12.Name = StringTable.egs(-1389035386)
        Me.TextBox12.Size = New System.Drawing.Size(59, 22)
        Me.TextBox12.TabIndex = 84
        Me.TextBox12.Text = StringTable.egs(-1388891850)
        '
        'TextBox13
        '
        Me.TextBox13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox13.Location = New System.Drawing.Point(893, 296)
        Me.TextBox13.Name = StringTable.egs(-1389035384)
        Me.TextBox13.Size = New System.Drawing.Size(59, 22)
        Me.TextBox13.TabIndex = 85
        Me.TextBox13.Text = StringTable.egs(-1388891850)
        '
        'TextBox14
        '
        Me.TextBox14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox14.Location = New System.Drawing.Point(893, 322)
        Me.TextBox14.Name = StringTable.egs(-1389035334)
        Me.TextBox14.Size = New System.Drawing.Size(59, 22)
        Me.TextBox14.TabIndex = 86
        Me.TextBox14.Text = StringTable.egs(-1388891850)
        '
        'TextBox15
        '
        Me.TextBox15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox15.Location = New System.Drawing.Point(893, 347)
        Me.TextBox15.Name = StringTable.egs(-1389035348)
        Me.TextBox15.Size = New System.Drawing.Size(59, 22)
        Me.TextBox15.TabIndex = 87
        Me.TextBox15.Text = StringTable.egs(-1388891850)
        '
        'Button26
        '
        Me.Button26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button26.Location = New System.Drawing.Point(848, 1)
        Me.Button26.Name = StringTable.egs(-1389035426)
        Me.Button26.Size = New System.Drawing.Size(104, 28)
        Me.Button26.TabIndex = 88
        Me.Button26.Text = StringTable.egs(-1389035445)
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(690, 111)
        Me.Label4.Name = StringTable.egs(-1388874658)
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 89
        Me.Label4.Text = StringTable.egs(-1389035417)
        '
        'Label52
        '
        Me.Label52.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(690, 194)
        Me.Label52.Name = StringTable.egs(-1388874451)
        Me.Label52.Size = New System.Drawing.Size(133, 13)
        Me.Label52.TabIndex = 90
        Me.Label52.Text = StringTable.egs(-1389035498)
        '
        'Button27
        '
        Me.Button27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button27.Location = New System.Drawing.Point(670, 52)
        Me.Button27.Name = StringTable.egs(-1389035466)
        Me.Button27.Size = New System.Drawing.Size(58, 27)
        Me.Button27.TabIndex = 91
        Me.Button27.Text = StringTable.egs(-1389035463)
        Me.Button27.UseVisualStyleBackColor = True
        '
        'TextBox16
        '
        Me.TextBox16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox16.Location = New System.Drawing.Point(722, 299)
        Me.TextBox16.Name = StringTable.egs(-1389035475)
        Me.TextBox16.Size = New System.Drawing.Size(26, 22)
        Me.TextBox16.TabIndex = 92
        Me.TextBox16.Tag = ""
        Me.TextBox16.Text = StringTable.egs(-1388873836)
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label72
        '
        Me.Label72.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(684, 305)
        Me.Label72.Name = StringTable.egs(-1389024564)
        Me.Label72.Size = New System.Drawing.Size(41, 13)
        Me.Label72.TabIndex = 93
        Me.Label72.Text = StringTable.egs(-1389034532)
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(749, 303)
        Me.Label8.Name = StringTable.egs(-1389024295)
        Me.Label8.Size = New System.Drawing.Size(18, 13)
        Me.Label8.TabIndex = 94
        Me.Label8.Text = StringTable.egs(-1389034546)
        '
        'TextBox17
        '
        Me.TextBox17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox17.Location = New System.Drawing.Point(763, 299)
        Me.TextBox17.Name = StringTable.egs(-1389034505)
        Me.TextBox17.Size = New System.Drawing.Size(27, 22)
        Me.TextBox17.TabIndex = 95
        Me.TextBox17.Tag = ""
        Me.TextBox17.Text = StringTable.egs(-1388863842)
        Me.TextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button28
        '
        Me.Button28.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button28.Location = New System.Drawing.Point(689, 352)
        Me.Button28.Name = StringTable.egs(-1389034504)
        Me.Button28.Size = New System.Drawing.Size(98, 24)
        Me.Button28.TabIndex = 96
        Me.Button28.Text = StringTable.egs(-1389034601)
        Me.Button28.UseVisualStyleBackColor = True
        '
        'TextBox18
        '
        Me.TextBox18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox18.Location = New System.Drawing.Point(5, 252)
        Me.TextBox18.Multiline = True
        Me.TextBox18.Name = StringTable.egs(-1389034620)
        Me.TextBox18.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox18.Size = New System.Drawing.Size(361, 47)
        Me.TextBox18.TabIndex = 97
        Me.TextBox18.Text = StringTable.egs(-1389034571)
        '
        'TextBox19
        '
        Me.TextBox19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox19.Location = New System.Drawing.Point(729, 325)
        Me.TextBox19.Name = StringTable.egs(-1389034591)
        Me.TextBox19.Size = New System.Drawing.Size(22, 22)
        Me.TextBox19.TabIndex = 98
        Me.TextBox19.Tag = ""
        Me.TextBox19.Text = StringTable.egs(-1388874037)
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(684, 330)
        Me.Label9.Name = StringTable.egs(-1389025171)
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 99
        Me.Label9.Text = StringTable.egs(-1389034662)
        '
        'TextBox20
        '
        Me.TextBox20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox20.Location = New System.Drawing.Point(763, 325)
        Me.TextBox20.Name = StringTable.egs(-1389034678)
        Me.TextBox20.Size = New System.Drawing.Size(26, 22)
        Me.TextBox20.TabIndex = 100
        Me.TextBox20.Tag = ""
        Me.TextBox20.Text = StringTable.egs(-1389034651)
        Me.TextBox20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(751, 330)
        Me.Label10.Name = StringTable.egs(-1389025827)
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 101
        Me.Label10.Text = StringTable.egs(-1389034646)
        '
        'Button33
        '
        Me.Button33.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button33.Location = New System.Drawing.Point(796, 183)
        Me.Button33.Name = StringTable.egs(-1389034733)
        Me.Button33.Size = New System.Drawing.Size(128, 27)
        Me.Button33.TabIndex = 102
        Me.Button33.Text = StringTable.egs(-1389034698)
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button34.Location = New System.Drawing.Point(793, 212)
        Me.Button34.Name = StringTable.egs(-1389034707)
        Me.Button34.Size = New System.Drawing.Size(128, 27)
        Me.Button34.TabIndex = 103
        Me.Button34.Text = StringTable.egs(-1389034792)
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button72
        '
        Me.Button72.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button72.Location = New System.Drawing.Point(793, 246)
        Me.Button72.Name = StringTable.egs(-1389034807)
        Me.Button72.Size = New System.Drawing.Size(153, 26)
        Me.Button72.TabIndex = 104
        Me.Button72.Text = StringTable.egs(-1389034757)
        Me.Button72.UseVisualStyleBackColor = True
        '
        'TxtResponder
        '
        Me.TxtResponder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtResponder.Location = New System.Drawing.Point(354, 370)
        Me.TxtResponder.Multiline = True
        Me.TxtResponder.Name = StringTable.egs(-1389034856)
        Me.TxtResponder.Size = New System.Drawing.Size(310, 235)
        Me.TxtResponder.TabIndex = 105
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(352, 350)
        Me.Label5.Name = StringTable.egs(-1388890018)
        Me.Label5.Size = New System.Drawing.Size(312, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = StringTable.egs(-1389034825)
        '
        'MainForm3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(955, 612)
        Me.Controls.Add(Me.TxtResponder)
        Me.Controls.Add(Me.ChkTrail2nd)
        Me.Controls.Add(Me.Button72)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label72)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Label52)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button26)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button232)
        Me.Controls.Add(Me.Button222)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdSendInit5BaudCommand)
        Me.Controls.Add(Me.TxtInitAddress)
        Me.Controls.Add(Me.TxtTestBaudRate)
        Me.Controls.Add(Me.Label82)
        Me.Controls.Add(Me.CmdAddNote)
        Me.Controls.Add(Me.TxtNote)
        Me.Controls.Add(Me.ChkCancel)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtIntermessageDelay)
        Me.Controls.Add(Me.TxtReadInputBufferMilliSec)
        Me.Controls.Add(Me.GrpRealTimeTester)
        Me.Controls.Add(Me.GrpResponse)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmdCustom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label62)
        Me.Icon = CType(resources.GetObject(StringTable.egs(-1388889248)), System.Drawing.Icon)
        Me.Name = StringTable.egs(-1389034932)
        Me.Text = StringTable.egs(-1389034908)
        Me.GrpResponse.ResumeLayout(False)
        Me.GrpResponse.PerformLayout()
        Me.GrpRealTimeTester.ResumeLayout(False)
        Me.GrpRealTimeTester.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
