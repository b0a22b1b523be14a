Partial Friend NotInheritable Class MainForm2
    Inherits Form

    Friend WithEvents MenuCommand01 As MenuItem
    Friend WithEvents MessageTextBox As TextBox
    Friend WithEvents SendMessageButton As Button
    Friend WithEvents MenuCommand04 As MenuItem
    Friend WithEvents LoadPlaybackButton As Button
    Friend WithEvents PortChoice1MenuItem As MenuItem
    Friend WithEvents PortChoice2MenuItem As MenuItem
    Friend WithEvents PortChoice3MenuItem As MenuItem
    Friend WithEvents PortChoice4MenuItem As MenuItem
    Friend WithEvents PortChoice5MenuItem As MenuItem
    Friend WithEvents PortChoice6MenuItem As MenuItem
    Friend WithEvents PortChoice7MenuItem As MenuItem
    Friend WithEvents PortChoice8MenuItem As MenuItem
    Friend WithEvents PortChoice9MenuItem As MenuItem
    Friend WithEvents FileMenuItem As MenuItem
    Friend WithEvents WindowMenuItem As MenuItem
    Friend WithEvents HideGaugeWindowsMenuItem As MenuItem
    Friend WithEvents ToggleGaugeWindowsMenuItem As MenuItem
    Friend WithEvents ToggleChartWindowsMenuItem As MenuItem
    Friend WithEvents MenuCommand20 As MenuItem
    Friend WithEvents ScanOptionsMenuItem As MenuItem
    Friend WithEvents RtsLineMenuItem As MenuItem
    Friend WithEvents ToolsMenuItem As MenuItem
    Friend WithEvents InterfaceMenuItem As MenuItem
    Friend WithEvents MenuCommand25 As MenuItem
    Friend WithEvents MenuCommand26 As MenuItem
    Friend WithEvents MenuCommand27 As MenuItem
    Friend WithEvents SerialPortsMenuItem As MenuItem
    Friend WithEvents TextStream9600MenuItem As MenuItem
    Friend WithEvents MultiFrameMenuItem As MenuItem
    Friend WithEvents ToolWindowMenuItem As MenuItem
    Friend WithEvents OpenDataChartMenuItem As MenuItem
    Friend WithEvents XmlGridEditorMenuItem As MenuItem
    Friend WithEvents NewRowMenuItem As MenuItem
    Friend WithEvents MenuCommand35 As MenuItem
    Friend WithEvents SerialMonitorMenuItem As MenuItem
    Friend WithEvents AdvancedModeMenuItem As MenuItem
    Friend WithEvents StandardModeMenuItem As MenuItem
    Friend WithEvents MenuCommand39 As MenuItem
    Friend WithEvents AutoReconnectMenuItem As MenuItem
    Friend WithEvents MenuCommand41 As MenuItem
    Friend WithEvents MenuCommand42 As MenuItem
    Friend WithEvents MenuCommand43 As MenuItem
    Friend WithEvents DisplayOptions As OptionsState
    Friend WithEvents NewLiveChartMenuItem As MenuItem
    Friend WithEvents MenuCommand46 As MenuItem
    Friend WithEvents MenuCommand47 As MenuItem
    Friend WithEvents ChartsMenuItem As MenuItem
    Friend WithEvents PlaySoundsMenuItem As MenuItem
    Friend WithEvents MenuCommand50 As MenuItem
    Friend WithEvents LogChartMenuItem As MenuItem
    Friend WithEvents MenuCommand52 As MenuItem
    Friend WithEvents MenuCommand53 As MenuItem
    Friend WithEvents MenuCommand54 As MenuItem
    Friend WithEvents DsmProtocolCheckBox As CheckBox
    Friend WithEvents MutiiProtocolCheckBox As CheckBox
    Friend WithEvents ObdiiProtocolCheckBox As CheckBox
    Friend WithEvents SsmProtocolCheckBox As CheckBox
    Friend WithEvents NissanProtocolCheckBox As CheckBox
    Friend WithEvents OptionCheckBox60 As CheckBox
    Friend WithEvents MenuNode01 As MenuItem
    Friend WithEvents MenuNode02 As MenuItem
    Friend WithEvents MenuNode03 As MenuItem
    Private components As System.ComponentModel.IContainer

    Friend Class OptionsState
        Inherits SourceGrid.Grid
    End Class
End Class
