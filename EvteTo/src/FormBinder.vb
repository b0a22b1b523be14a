' Connects the main window's controls to their handlers (nested, so it reaches MainForm2's Private handlers).
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Private _formBinder As FormBinder
    Private _slotText As String

    Friend NotInheritable Class FormBinder
        Friend Sub New(ByVal f As MainForm2)
            AddHandler f.ScanButton.Click, AddressOf f.OnScanClick
            AddHandler f.LoadPlaybackButton.Click, AddressOf f.OnLoadClick
            AddHandler f.SendMessageButton.Click, AddressOf f.AddEntryFromInput
            AddHandler f.MessageTextBox.KeyDown, AddressOf f.OnInputKeyDown
            AddHandler f.HexRequestTextBox.TextChanged, AddressOf f.ValidateInput
            AddHandler f.TroubleCodeEcuComboBox.SelectionChangeCommitted, AddressOf f.HandleSelectionChanged
            AddHandler f.EcuComboBox.SelectedIndexChanged, AddressOf f.OnRefreshTick2
            For Each box As CheckBox In New CheckBox() {f.MutiiProtocolCheckBox, f.DsmProtocolCheckBox, f.ObdiProtocolCheckBox, f.ObdiiProtocolCheckBox, f.NissanProtocolCheckBox, f.SsmProtocolCheckBox, f.ExportCheckBox, f.CanProtocolCheckBox, f.ChryslerProtocolCheckBox}
                AddHandler box.CheckedChanged, AddressOf f.OnProtocolCheckChanged
            Next
            For Each radio As RadioButton In New RadioButton() {f.UsbDirectRadioButton, f.PassThruRadioButton, f.AltRadio, f.PrimaryRadio}
                AddHandler radio.CheckedChanged, AddressOf f.OnRadioChecked
            Next
            AddHandler f.RowContextMenu.Opening, AddressOf f.UpdateRowMenuState
            AddHandler f.EditRowMenuItem.Click, AddressOf f.OnEditSelectedRowClick
            AddHandler f.MoveRowUpMenuItem.Click, AddressOf f.OnStepUpClick
            AddHandler f.MoveRowDownMenuItem.Click, AddressOf f.OnStepDownClick
            AddHandler f.SelectAllRowsMenuItem.Click, AddressOf f.OnSelectAllClick
            ' File, options, charts and window menus.
            AddHandler f.OpenSessionMenuItem.Click, AddressOf f.OnOpenClick
            AddHandler f.SaveSessionMenuItem.Click, AddressOf f.OnSaveMenuClick
            AddHandler f.SaveSessionAsMenuItem.Click, AddressOf f.OnSaveClick
            AddHandler f.ExitMenuItem.Click, AddressOf f.HandleExitRequested
            AddHandler f.RawDataLogMenuItem.Click, AddressOf f.OnToggleDebugModeClick
            AddHandler f.MenuItemSlot18.Click, AddressOf f.OnToggleDebugTraceClick
            AddHandler f.MenuCommand35.Click, AddressOf f.OnToggleCheckClick
            AddHandler f.MenuEntry04.Click, AddressOf f.OnToggleSettingClick
            AddHandler f.AdvancedModeMenuItem.Click, AddressOf f.OnPrimaryModeClick
            AddHandler f.StandardModeMenuItem.Click, AddressOf f.OnSecondaryModeClick
            AddHandler f.NewLiveChartMenuItem.Click, AddressOf f.OnNewWindowClick
            AddHandler f.LogChartMenuItem.Click, AddressOf f.OnOpenSecondaryClick
            AddHandler f.ShowGaugeWindowsMenuItem.Click, AddressOf f.ShowAllWindows
            AddHandler f.HideGaugeWindowsMenuItem.Click, AddressOf f.HideAllWindows
            AddHandler f.ToggleGaugeWindowsMenuItem.Click, AddressOf f.OnToggleWindowsClick
            AddHandler f.ToggleChartWindowsMenuItem.Click, AddressOf f.OnToggleSecondaryClick
            AddHandler f.MinimizeMenuItem.Click, AddressOf f.OnMinimizeClick
            AddHandler f.LiveDataWindowMenuItem.Click, AddressOf f.OnStopClick
            ' Interface menu: serial ports, adapter modes, debug flag.
            AddHandler f.SerialPortsMenuItem.Popup, AddressOf f.OnRefreshPortsMenu
            For Each item As MenuItem In f.SerialPortsMenuItem.MenuItems
                AddHandler item.Click, AddressOf f.OnSortMenuClick
            Next
            For Each item As MenuItem In New MenuItem() {f.StatusFrameParserMenuItem, f.TextStream9600MenuItem, f.TextStream19200MenuItem, f.TextStream115200MenuItem, f.MultiFrameMenuItem, f.ExtendedFrameMenuItem, f.LegacyFrameMenuItem, f.NoSerialParserMenuItem, f.SerialMonitorMenuItem}
                AddHandler item.Click, AddressOf f.OnPrimaryMenuClick
            Next
            AddHandler f.MenuEntry31.Click, AddressOf f.OnColumnsModeClick
            AddHandler f.VerboseLoggingMenuItem.Click, AddressOf f.OnToggleFlagClick
            ' Tools, help and the hidden device-logging menu.
            AddHandler f.OptionsMenuItem.Click, AddressOf f.OnOpenOptionsClick
            AddHandler f.ToolWindowMenuItem.Click, AddressOf f.OnShowLogClick
            AddHandler f.OpenDataChartMenuItem.Click, AddressOf f.OnOpenFileClick
            AddHandler f.XmlGridEditorMenuItem.Click, AddressOf f.OnOpenGridEditorClick
            AddHandler f.NewRowMenuItem.Click, AddressOf f.OnNewRowClick
            AddHandler f.GraphPanelMenuItem.Click, AddressOf f.OnTogglePanelClick
            AddHandler f.WebsiteMenuItem.Click, AddressOf f.OnOpenWebsiteClick
            AddHandler f.MenuItemSlot32.Click, AddressOf f.OnShowVersionClick
            AddHandler f.VideoWorkspaceMenuItem.Click, AddressOf f.OnShowInfoClick
            AddHandler f.RtsOnMenuItem.Click, AddressOf f.OnEnableLoggingClick
            AddHandler f.RtsOffMenuItem.Click, AddressOf f.OnDisableLoggingClick
        End Sub
    End Class
End Class
