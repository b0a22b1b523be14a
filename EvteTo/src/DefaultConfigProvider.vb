''' <summary>
''' An archive task that sets its inherited engine to mode value 3 when constructed and reports a
''' fixed task name and exactly one supported extension.
''' </summary>
Public NotInheritable Class DefaultConfigProvider
    Inherits ArchiveTask

    Public Sub New()
        _engine.SetMode(CType(3, ArchiveEngine.EngineMode))
    End Sub

    Public Overrides Function GetTaskName() As String
        Return StringTable.egs(-1388898214)
    End Function

    Public Overrides Function GetSupportedExtensions() As System.Collections.Generic.List(Of String)
        Dim sectionKeys As New List(Of String)

        sectionKeys.Add(StringTable.egs(-1388893501))
        Return sectionKeys

    End Function

End Class
