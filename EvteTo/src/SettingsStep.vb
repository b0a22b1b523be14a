Public NotInheritable Class SettingsStep : Inherits ArchiveTask

    Public Sub New()
        _engine.SetMode(ArchiveEngine.EngineMode.SingleView)
        Try
            If SystemUtilities.CurrentTimer.txtInitCode.Text.Length > 0 Then
                _engine.SetAddress(CUInt(StringTable.egs(-1388889550) & SystemUtilities.CurrentTimer.txtInitCode.Text))
            End If
        Catch ex As Exception
            ' Error al cargar
        End Try
    End Sub

    Public Overrides Function GetTaskName() As String
        Return StringTable.egs(-1388892746)
    End Function

    Public Overrides Function GetSupportedExtensions() As System.Collections.Generic.List(Of String)
        Dim extensions As New Generic.List(Of String)
        extensions.Add(StringTable.egs(-1388893256))
        extensions.Add(StringTable.egs(-1388893501))
        Return extensions
    End Function

End Class
