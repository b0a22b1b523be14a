' The main window's accessors: one per control the code reaches.
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Friend Function GetSendMessageButton() As Button
        Return SendMessageButton
    End Function
    Friend Function GetAltRadio() As RadioButton
        Return AltRadio
    End Function
    Friend Function GetButtonSlot36() As Button
        Return ButtonSlot36
    End Function
    Friend Function GetScanButton() As Button
        Return ScanButton
    End Function
    Friend Function GetButtonSlot45() As Button
        Return ButtonSlot45
    End Function
    Friend Function GetButtonSlot46() As Button
        Return ButtonSlot46
    End Function
    Friend Function GetCanProtocolCheckBox() As CheckBox
        Return CanProtocolCheckBox
    End Function
    Friend Function GetChryslerProtocolCheckBox() As CheckBox
        Return ChryslerProtocolCheckBox
    End Function
    Friend Function GetCustomOrderCheckBox() As CheckBox
        Return CustomOrderCheckBox
    End Function
    Friend Function GetCheckBoxSlot57() As CheckBox
        Return CheckBoxSlot57
    End Function
    Friend Function GetTroubleCodeEcuComboBox() As ComboBox
        Return TroubleCodeEcuComboBox
    End Function
    Friend Function GetEcuComboBox() As ComboBox
        Return EcuComboBox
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
    Friend Function GetMessageTextBox() As TextBox
        Return MessageTextBox
    End Function
    Friend Function GetStatusCaptionLabel() As Label
        Return StatusCaptionLabel
    End Function
    Friend Function GetAlarmListBox() As ListBox
        Return AlarmListBox
    End Function
    Friend Function GetAppMainMenu() As MainMenu
        Return AppMainMenu
    End Function
    Friend Function GetPortChoice1MenuItem() As MenuItem
        Return PortChoice1MenuItem
    End Function
    Friend Function GetPortChoice2MenuItem() As MenuItem
        Return PortChoice2MenuItem
    End Function
    Friend Function GetPortChoice3MenuItem() As MenuItem
        Return PortChoice3MenuItem
    End Function
    Friend Function GetPortChoice4MenuItem() As MenuItem
        Return PortChoice4MenuItem
    End Function
    Friend Function GetPortChoice5MenuItem() As MenuItem
        Return PortChoice5MenuItem
    End Function
    Friend Function GetPortChoice6MenuItem() As MenuItem
        Return PortChoice6MenuItem
    End Function
    Friend Function GetPortChoice7MenuItem() As MenuItem
        Return PortChoice7MenuItem
    End Function
    Friend Function GetPortChoice8MenuItem() As MenuItem
        Return PortChoice8MenuItem
    End Function
    Friend Function GetPortChoice9MenuItem() As MenuItem
        Return PortChoice9MenuItem
    End Function
    Friend Function GetTextStream9600MenuItem() As MenuItem
        Return TextStream9600MenuItem
    End Function
    Friend Function GetMultiFrameMenuItem() As MenuItem
        Return MultiFrameMenuItem
    End Function
    Friend Function GetMenuCommand35() As MenuItem
        Return MenuCommand35
    End Function
    Friend Function GetSerialMonitorMenuItem() As MenuItem
        Return SerialMonitorMenuItem
    End Function
    Friend Function GetAdvancedModeMenuItem() As MenuItem
        Return AdvancedModeMenuItem
    End Function
    Friend Function GetStandardModeMenuItem() As MenuItem
        Return StandardModeMenuItem
    End Function
    Friend Function GetAutoReconnectMenuItem() As MenuItem
        Return AutoReconnectMenuItem
    End Function
    Friend Function GetPlaySoundsMenuItem() As MenuItem
        Return PlaySoundsMenuItem
    End Function
    Friend Function GetMenuEntry04() As MenuItem
        Return MenuEntry04
    End Function
    Friend Function GetNoSerialParserMenuItem() As MenuItem
        Return NoSerialParserMenuItem
    End Function
    Friend Function GetVerboseLoggingMenuItem() As MenuItem
        Return VerboseLoggingMenuItem
    End Function
    Friend Function GetBaudFallbackMenuItem() As MenuItem
        Return BaudFallbackMenuItem
    End Function
    Friend Function GetStatusFrameParserMenuItem() As MenuItem
        Return StatusFrameParserMenuItem
    End Function
    Friend Function GetMenuEntry31() As MenuItem
        Return MenuEntry31
    End Function
    Friend Function GetMenuEntry32() As MenuItem
        Return MenuEntry32
    End Function
    Friend Function GetRawDataLogMenuItem() As MenuItem
        Return RawDataLogMenuItem
    End Function
    Friend Function GetMenuItemSlot18() As MenuItem
        Return MenuItemSlot18
    End Function
    Friend Function GetTextStream19200MenuItem() As MenuItem
        Return TextStream19200MenuItem
    End Function
    Friend Function GetTextStream115200MenuItem() As MenuItem
        Return TextStream115200MenuItem
    End Function
    Friend Function GetExtendedFrameMenuItem() As MenuItem
        Return ExtendedFrameMenuItem
    End Function
    Friend Function GetLegacyFrameMenuItem() As MenuItem
        Return LegacyFrameMenuItem
    End Function
    Friend Function GetLogToFileMenuItem() As MenuItem
        Return LogToFileMenuItem
    End Function
    Friend Function GetLiveGridValuesMenuItem() As MenuItem
        Return LiveGridValuesMenuItem
    End Function
    Friend Function GetMenuItemSlot68() As MenuItem
        Return MenuItemSlot68
    End Function
    Friend Function GetMutiiProtocolCheckBox() As CheckBox
        Return MutiiProtocolCheckBox
    End Function
    Friend Function GetObdiiProtocolCheckBox() As CheckBox
        Return ObdiiProtocolCheckBox
    End Function
    Friend Function GetSsmProtocolCheckBox() As CheckBox
        Return SsmProtocolCheckBox
    End Function
    Friend Function GetNissanProtocolCheckBox() As CheckBox
        Return NissanProtocolCheckBox
    End Function
    Friend Function GetPrimaryRadio() As RadioButton
        Return PrimaryRadio
    End Function
    Friend Function GetUsbDirectRadioButton() As RadioButton
        Return UsbDirectRadioButton
    End Function
    Friend Function GetPassThruRadioButton() As RadioButton
        Return PassThruRadioButton
    End Function
    Friend Function GetRefreshTimer() As Timer
        Return RefreshTimer
    End Function
    Friend Function GetStatusText() As ToolStripStatusLabel
        Return StatusText
    End Function
    Friend Function GetMoveRowUpMenuItem() As ToolStripMenuItem
        Return MoveRowUpMenuItem
    End Function
    Friend Function GetMoveRowDownMenuItem() As ToolStripMenuItem
        Return MoveRowDownMenuItem
    End Function
    Friend Function GetSelectAllRowsMenuItem() As ToolStripMenuItem
        Return SelectAllRowsMenuItem
    End Function
    Friend Function GetHexRequestTextBox() As TextBox
        Return HexRequestTextBox
    End Function
    Friend Function GetTextBoxSlot54() As TextBox
        Return TextBoxSlot54
    End Function
    Friend Function GetTroubleCodeTextBox() As TextBox
        Return TroubleCodeTextBox
    End Function
    Friend Function GetProfilesMenuItem() As ToolStripMenuItem
        Return ProfilesMenuItem
    End Function
    Friend Function GetDefaultProfileMenuItem() As ToolStripMenuItem
        Return DefaultProfileMenuItem
    End Function
    Friend Function GetToolStripMenuItemSlot24() As ToolStripMenuItem
        Return ToolStripMenuItemSlot24
    End Function
    Friend Function GetDeleteProfileMenuItem() As ToolStripMenuItem
        Return DeleteProfileMenuItem
    End Function
    Friend Function GetPlaybackButton() As Button
        Return LoadPlaybackButton
    End Function
    Friend Function GetDsmCheckBox() As CheckBox
        Return DsmProtocolCheckBox
    End Function
    Friend Function GetObdiCheckBox() As CheckBox
        Return ObdiProtocolCheckBox
    End Function
    Friend Function GetTimeoutBox() As TextBox
        Return SearchBox
    End Function
    Friend Function GetStreamTextBox() As TextBox
        Return ReadRateTextBox
    End Function
    Friend Function GetStopButton() As Button
        Return RunButton
    End Function
    Friend Function GetStatusLabel() As Label
        Return StatusColorLabel
    End Function
    Friend Function GetProgressItem() As ToolStripProgressBar
        Return StatusProgress
    End Function
    Friend Function GetProgressLabel() As Label
        Return LabelSlot44
    End Function
    Friend Function GetProtocolImageButton() As PictureBox
        Return ProtocolPictureBox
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
        Return InlineScanMenuItem
    End Function
    Friend Function GetBypassMenuItem() As MenuItem
        Return MenuCommand04
    End Function
    Friend Function GetForceFastCheck() As MenuItem
        Return MenuCommand47
    End Function

End Class
