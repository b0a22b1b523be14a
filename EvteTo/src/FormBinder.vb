' Connects the main window's controls to their handlers (nested, so it reaches MainForm2's Private handlers).
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Private _formBinder As FormBinder
    Private _slotText As String

    Friend NotInheritable Class FormBinder
        Friend Sub New(ByVal f As MainForm2)
            AddHandler f.ButtonSlot42.Click, AddressOf f.OnScanClick
            AddHandler f.ActionButton05.Click, AddressOf f.OnLoadClick
            AddHandler f.ActionButton03.Click, AddressOf f.AddEntryFromInput
            AddHandler f.InputBox02.KeyDown, AddressOf f.OnInputKeyDown
            AddHandler f.TextBoxSlot53.TextChanged, AddressOf f.ValidateInput
            AddHandler f.ComboBoxSlot11.SelectionChangeCommitted, AddressOf f.HandleSelectionChanged
            AddHandler f.ComboBoxSlot49.SelectedIndexChanged, AddressOf f.OnRefreshTick2
            For Each box As CheckBox In New CheckBox() {f.OptionCheckBox56, f.OptionCheckBox55, f.CheckBoxSlot38, f.OptionCheckBox57, f.OptionCheckBox59, f.OptionCheckBox58, f.ExportCheckBox, f.CheckBoxSlot12, f.CheckBoxSlot15}
                AddHandler box.CheckedChanged, AddressOf f.OnProtocolCheckChanged
            Next
            For Each radio As RadioButton In New RadioButton() {f.RadioButtonSlot50, f.RadioButtonSlot8, f.AltRadio, f.PrimaryRadio}
                AddHandler radio.CheckedChanged, AddressOf f.OnRadioChecked
            Next
            AddHandler f.RowContextMenu.Opening, AddressOf f.UpdateRowMenuState
            AddHandler f.StripEntry01.Click, AddressOf f.OnEditSelectedRowClick
            AddHandler f.StripEntry02.Click, AddressOf f.OnStepUpClick
            AddHandler f.StripEntry03.Click, AddressOf f.OnStepDownClick
            AddHandler f.StripEntry04.Click, AddressOf f.OnSelectAllClick
            ' File, options, charts and window menus.
            AddHandler f.MenuItemSlot62.Click, AddressOf f.OnOpenClick
            AddHandler f.MenuItemSlot66.Click, AddressOf f.OnSaveMenuClick
            AddHandler f.MenuEntry29.Click, AddressOf f.OnSaveClick
            AddHandler f.MenuItemSlot63.Click, AddressOf f.HandleExitRequested
            AddHandler f.MenuEntry36.Click, AddressOf f.OnToggleDebugModeClick
            AddHandler f.MenuItemSlot18.Click, AddressOf f.OnToggleDebugTraceClick
            AddHandler f.MenuCommand35.Click, AddressOf f.OnToggleCheckClick
            AddHandler f.MenuEntry04.Click, AddressOf f.OnToggleSettingClick
            AddHandler f.MenuCommand37.Click, AddressOf f.OnPrimaryModeClick
            AddHandler f.MenuCommand38.Click, AddressOf f.OnSecondaryModeClick
            AddHandler f.MenuCommand45.Click, AddressOf f.OnNewWindowClick
            AddHandler f.MenuCommand51.Click, AddressOf f.OnOpenSecondaryClick
            AddHandler f.MenuItemSlot58.Click, AddressOf f.ShowAllWindows
            AddHandler f.MenuCommand17.Click, AddressOf f.HideAllWindows
            AddHandler f.MenuCommand18.Click, AddressOf f.OnToggleWindowsClick
            AddHandler f.MenuCommand19.Click, AddressOf f.OnToggleSecondaryClick
            AddHandler f.MenuEntry26.Click, AddressOf f.OnMinimizeClick
            AddHandler f.MenuItemSlot10.Click, AddressOf f.OnStopClick
            ' Interface menu: serial ports, adapter modes, debug flag.
            AddHandler f.MenuCommand28.Popup, AddressOf f.OnRefreshPortsMenu
            For Each item As MenuItem In f.MenuCommand28.MenuItems
                AddHandler item.Click, AddressOf f.OnSortMenuClick
            Next
            For Each item As MenuItem In New MenuItem() {f.MenuEntry30, f.MenuCommand29, f.MenuItemSlot27, f.MenuItemSlot29, f.MenuCommand30, f.MenuItemSlot30, f.MenuItemSlot34, f.MenuEntry09, f.MenuCommand36}
                AddHandler item.Click, AddressOf f.OnPrimaryMenuClick
            Next
            AddHandler f.MenuEntry31.Click, AddressOf f.OnColumnsModeClick
            AddHandler f.MenuEntry10.Click, AddressOf f.OnToggleFlagClick
            ' Tools, help and the hidden device-logging menu.
            AddHandler f.MenuEntry06.Click, AddressOf f.OnOpenOptionsClick
            AddHandler f.MenuCommand31.Click, AddressOf f.OnShowLogClick
            AddHandler f.MenuCommand32.Click, AddressOf f.OnOpenFileClick
            AddHandler f.MenuCommand33.Click, AddressOf f.OnOpenGridEditorClick
            AddHandler f.MenuCommand34.Click, AddressOf f.OnNewRowClick
            AddHandler f.MenuEntry25.Click, AddressOf f.OnTogglePanelClick
            AddHandler f.MenuItemSlot1.Click, AddressOf f.OnOpenWebsiteClick
            AddHandler f.MenuItemSlot32.Click, AddressOf f.OnShowVersionClick
            AddHandler f.MenuItemSlot5.Click, AddressOf f.OnShowInfoClick
            AddHandler f.MenuEntry12.Click, AddressOf f.OnEnableLoggingClick
            AddHandler f.MenuEntry01.Click, AddressOf f.OnDisableLoggingClick
        End Sub
    End Class
End Class
