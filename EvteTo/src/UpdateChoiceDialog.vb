' Asks what to do with an available update: update now, later, or skip this version.
Partial Friend NotInheritable Class UpdateChoiceDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The choice as UpdateManager compares it; closing the window counts as "later".
    Friend Function GetChoice() As String
        Select Case DialogResult
            Case DialogResult.OK
                Return StringTable.egs(-1389006301)
            Case DialogResult.Ignore
                Return StringTable.egs(-1388859867)
            Case Else
                Return StringTable.egs(-1389005702)
        End Select
    End Function
End Class
