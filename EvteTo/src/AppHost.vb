' Reaches the program's main window and its shared windows from code that has no reference to them.
Friend NotInheritable Class AppHost

    Private Shared ReadOnly _current As New AppHost
    Private _valueEditor As ValueEditForm
    Friend Shared ReadOnly Forms As New FormSet

    Friend Shared Function GetCurrent() As AppHost
        Return _current
    End Function

    Friend Function GetMainForm() As MainForm2
        Return ScanUtilities.ActiveConfig
    End Function

    ' One value editor serves every caller, so its last DialogResult can be read after the edit.
    Friend Function GetValueEditor() As ValueEditForm
        If _valueEditor Is Nothing Then _valueEditor = New ValueEditForm
        Return _valueEditor
    End Function

    Friend NotInheritable Class FormSet
        Friend ReadOnly LogWindow As New LogWindowLink
    End Class

    ' The data logger's start/stop control as the alarms see it: the main window's scan button.
    Friend NotInheritable Class LogWindowLink
        Friend ReadOnly tsbStatus As New StatusText

        Friend Sub tsbStartDataLogger_Click()
            Dim main As MainForm2 = ScanUtilities.ActiveConfig
            If main.InvokeRequired Then main.Invoke(New MethodInvoker(AddressOf main.ToggleScan)) Else main.ToggleScan()
        End Sub
    End Class

    Friend NotInheritable Class StatusText
        Friend ReadOnly Property Text As String
            Get
                Return If(ScanUtilities.ActiveConfig.IsStartLabel(), "Running", "Stopped")
            End Get
        End Property
    End Class
End Class
