' The digest the licence gate compares a key with: MD5 of the UTF-8 user name as upper-case hex.
Friend Module Hasher
    Friend Function ComputeHash(ByVal value As String) As String
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Dim sb As New Text.StringBuilder()
            For Each b As Byte In md5.ComputeHash(Text.Encoding.UTF8.GetBytes(value))
                sb.Append(b.ToString("X2"))
            Next
            Return sb.ToString()
        End Using
    End Function
End Module
