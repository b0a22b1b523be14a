' Markers and column names of SettingsStore's text and XML formats: "section:item=value", ";" comments.
Friend Module Conf
    Friend ReadOnly app_path As String = Application.StartupPath
    Friend Const conf_section_start As String = ":"
    Friend Const conf_section_end As String = "="
    Friend Const conf_kommentar As String = ";"
    Friend Const dt_col1 As String = "item"
    Friend Const dt_col2 As String = "value"
End Module
