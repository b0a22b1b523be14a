' Stand-in for the hidden string table (not in the first commit): a lookup returns "S" and the number's digits, decoding nothing.
Friend NotInheritable Class StringTable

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
