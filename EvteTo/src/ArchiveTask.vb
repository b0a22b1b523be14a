' Base of the uncalled task classes SettingsStep and DefaultConfigProvider, and the engine they set up.
Public MustInherit Class ArchiveTask

    Protected _engine As New ArchiveEngine()

    Public MustOverride Function GetTaskName() As String

    Public MustOverride Function GetSupportedExtensions() As List(Of String)

End Class

Public NotInheritable Class ArchiveEngine

    Public Enum EngineMode
        SingleView = 1
    End Enum

    Private _mode As EngineMode
    Private _address As UInteger

    Public Sub SetMode(ByVal mode As EngineMode)
        _mode = mode
    End Sub

    Public Sub SetAddress(ByVal address As UInteger)
        _address = address
    End Sub

End Class
