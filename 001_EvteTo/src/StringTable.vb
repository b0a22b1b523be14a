' Stand-in for the program's hidden string table. The real table is not part of the first commit
' and its strings stay hidden: each lookup returns a placeholder, "S" followed by the number's
' digits without the sign, so that equal numbers give equal text and different numbers different
' text, and the text is a valid XML name, file name and identifier. It decodes nothing.
Friend NotInheritable Class StringTable

    Private Sub New()
    End Sub

    Public Shared Function egs(ByVal id As Integer) As String
        Return "S" & Math.Abs(CLng(id)).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function GetString(ByVal id As Integer) As String
        Return egs(id)
    End Function

    Public Shared Function GetText(ByVal id As Integer) As String
        Return egs(id)
    End Function

End Class
