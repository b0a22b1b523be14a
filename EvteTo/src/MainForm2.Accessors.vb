' The main window's accessors: one per control the code reaches.
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Friend Function GetActionButton03() As Button
        Return ActionButton03
    End Function
    Friend Function GetAltRadio() As RadioButton
        Return AltRadio
    End Function
    Friend Function GetButtonSlot36() As Button
        Return ButtonSlot36
    End Function
    Friend Function GetButtonSlot42() As Button
        Return ButtonSlot42
    End Function
    Friend Function GetButtonSlot45() As Button
        Return ButtonSlot45
    End Function
    Friend Function GetButtonSlot46() As Button
        Return ButtonSlot46
    End Function
    Friend Function GetCheckBoxSlot12() As CheckBox
        Return CheckBoxSlot12
    End Function
    Friend Function GetCheckBoxSlot15() As CheckBox
        Return CheckBoxSlot15
    End Function
    Friend Function GetCheckBoxSlot16() As CheckBox
        Return CheckBoxSlot16
    End Function
    Friend Function GetCheckBoxSlot57() As CheckBox
        Return CheckBoxSlot57
    End Function
    Friend Function GetComboBoxSlot11() As ComboBox
        Return ComboBoxSlot11
    End Function
    Friend Function GetComboBoxSlot49() As ComboBox
        Return ComboBoxSlot49
    End Function
    Friend Function GetDisplayOptions() As OptionsState
        Return DisplayOptions
    End Function
    Friend Function GetExportCheckBox() As CheckBox
        Return ExportCheckBox
    End Function
    Friend Function GetInputBox() As TextBox
        Return InputBox
    End Function
    Friend Function GetInputBox02() As TextBox
        Return InputBox02
    End Function
    Friend Function GetLabelSlot47() As Label
        Return LabelSlot47
    End Function
    Friend Function GetListBoxSlot40() As ListBox
        Return ListBoxSlot40
    End Function
    Friend Function GetMainMenuSlot43() As MainMenu
        Return MainMenuSlot43
    End Function
    Friend Function GetMenuCommand06() As MenuItem
        Return MenuCommand06
    End Function
    Friend Function GetMenuCommand07() As MenuItem
        Return MenuCommand07
    End Function
    Friend Function GetMenuCommand08() As MenuItem
        Return MenuCommand08
    End Function
    Friend Function GetMenuCommand09() As MenuItem
        Return MenuCommand09
    End Function
    Friend Function GetMenuCommand10() As MenuItem
        Return MenuCommand10
    End Function
    Friend Function GetMenuCommand11() As MenuItem
        Return MenuCommand11
    End Function
    Friend Function GetMenuCommand12() As MenuItem
        Return MenuCommand12
    End Function
    Friend Function GetMenuCommand13() As MenuItem
        Return MenuCommand13
    End Function
    Friend Function GetMenuCommand14() As MenuItem
        Return MenuCommand14
    End Function
    Friend Function GetMenuCommand29() As MenuItem
        Return MenuCommand29
    End Function
    Friend Function GetMenuCommand30() As MenuItem
        Return MenuCommand30
    End Function
    Friend Function GetMenuCommand35() As MenuItem
        Return MenuCommand35
    End Function
    Friend Function GetMenuCommand36() As MenuItem
        Return MenuCommand36
    End Function
    Friend Function GetMenuCommand37() As MenuItem
        Return MenuCommand37
    End Function
    Friend Function GetMenuCommand38() As MenuItem
        Return MenuCommand38
    End Function
    Friend Function GetMenuCommand40() As MenuItem
        Return MenuCommand40
    End Function
    Friend Function GetMenuCommand49() As MenuItem
        Return MenuCommand49
    End Function
    Friend Function GetMenuEntry04() As MenuItem
        Return MenuEntry04
    End Function
    Friend Function GetMenuEntry09() As MenuItem
        Return MenuEntry09
    End Function
    Friend Function GetMenuEntry10() As MenuItem
        Return MenuEntry10
    End Function
    Friend Function GetMenuEntry16() As MenuItem
        Return MenuEntry16
    End Function
    Friend Function GetMenuEntry30() As MenuItem
        Return MenuEntry30
    End Function
    Friend Function GetMenuEntry31() As MenuItem
        Return MenuEntry31
    End Function
    Friend Function GetMenuEntry32() As MenuItem
        Return MenuEntry32
    End Function
    Friend Function GetMenuEntry36() As MenuItem
        Return MenuEntry36
    End Function
    Friend Function GetMenuItemSlot18() As MenuItem
        Return MenuItemSlot18
    End Function
    Friend Function GetMenuItemSlot27() As MenuItem
        Return MenuItemSlot27
    End Function
    Friend Function GetMenuItemSlot29() As MenuItem
        Return MenuItemSlot29
    End Function
    Friend Function GetMenuItemSlot30() As MenuItem
        Return MenuItemSlot30
    End Function
    Friend Function GetMenuItemSlot34() As MenuItem
        Return MenuItemSlot34
    End Function
    Friend Function GetMenuItemSlot59() As MenuItem
        Return MenuItemSlot59
    End Function
    Friend Function GetMenuItemSlot67() As MenuItem
        Return MenuItemSlot67
    End Function
    Friend Function GetMenuItemSlot68() As MenuItem
        Return MenuItemSlot68
    End Function
    Friend Function GetOptionCheckBox56() As CheckBox
        Return OptionCheckBox56
    End Function
    Friend Function GetOptionCheckBox57() As CheckBox
        Return OptionCheckBox57
    End Function
    Friend Function GetOptionCheckBox58() As CheckBox
        Return OptionCheckBox58
    End Function
    Friend Function GetOptionCheckBox59() As CheckBox
        Return OptionCheckBox59
    End Function
    Friend Function GetPrimaryRadio() As RadioButton
        Return PrimaryRadio
    End Function
    Friend Function GetRadioButtonSlot50() As RadioButton
        Return RadioButtonSlot50
    End Function
    Friend Function GetRadioButtonSlot8() As RadioButton
        Return RadioButtonSlot8
    End Function
    Friend Function GetRefreshTimer() As Timer
        Return RefreshTimer
    End Function
    Friend Function GetStatusText() As ToolStripStatusLabel
        Return StatusText
    End Function
    Friend Function GetStripEntry02() As ToolStripMenuItem
        Return StripEntry02
    End Function
    Friend Function GetStripEntry03() As ToolStripMenuItem
        Return StripEntry03
    End Function
    Friend Function GetStripEntry04() As ToolStripMenuItem
        Return StripEntry04
    End Function
    Friend Function GetTextBoxSlot53() As TextBox
        Return TextBoxSlot53
    End Function
    Friend Function GetTextBoxSlot54() As TextBox
        Return TextBoxSlot54
    End Function
    Friend Function GetTextBoxSlot64() As TextBox
        Return TextBoxSlot64
    End Function
    Friend Function GetToolStripMenuItemSlot21() As ToolStripMenuItem
        Return ToolStripMenuItemSlot21
    End Function
    Friend Function GetToolStripMenuItemSlot22() As ToolStripMenuItem
        Return ToolStripMenuItemSlot22
    End Function
    Friend Function GetToolStripMenuItemSlot24() As ToolStripMenuItem
        Return ToolStripMenuItemSlot24
    End Function
    Friend Function GetToolStripMenuItemSlot25() As ToolStripMenuItem
        Return ToolStripMenuItemSlot25
    End Function
    Friend Function GetPlaybackButton() As Button
        Return ActionButton05
    End Function
    Friend Function GetDsmCheckBox() As CheckBox
        Return OptionCheckBox55
    End Function
    Friend Function GetObdiCheckBox() As CheckBox
        Return CheckBoxSlot38
    End Function
    Friend Function GetTimeoutBox() As TextBox
        Return SearchBox
    End Function
    Friend Function GetStreamTextBox() As TextBox
        Return TextBoxSlot41
    End Function
    Friend Function GetStopButton() As Button
        Return RunButton
    End Function
    Friend Function GetStatusLabel() As Label
        Return LabelSlot39
    End Function
    Friend Function GetProgressItem() As ToolStripProgressBar
        Return StatusProgress
    End Function
    Friend Function GetProgressLabel() As Label
        Return LabelSlot44
    End Function
    Friend Function GetProtocolImageButton() As PictureBox
        Return PictureBoxSlot65
    End Function
    Friend Function GetExtraOption1() As CheckBox
        Return CheckBoxSlot31
    End Function
    Friend Function GetExtraOption2() As CheckBox
        Return OptionCheckBox60
    End Function
    Friend Function GetInfoPanel() As DataGridView
        Return ResultGrid
    End Function
    Friend Function GetGraphPanel() As TextBox
        Return TextBoxSlot35
    End Function
    Friend Function GetLogNameBox() As TextBox
        Return FilterBox
    End Function
    Friend Function GetDirectModeMenuItem() As MenuItem
        Return MenuEntry03
    End Function
    Friend Function GetBypassMenuItem() As MenuItem
        Return MenuCommand04
    End Function
    Friend Function GetForceFastCheck() As MenuItem
        Return MenuCommand47
    End Function

End Class
