' Derives an encryption key, initialization vector and two-byte password verifier from a password
' and salt with PBKDF2 (Rfc2898DeriveBytes). Create starts a container with a random salt, while
' Open reads the salt and stored verifier from a stream and rejects a wrong password by comparing
' verifiers. Keys are derived on first request and cached until SetPassword clears them.
' ExpectedHeader must be set before ValidateHeader is called.
Imports System.IO
Imports System.Security.Cryptography

Friend NotInheritable Class CryptoContainer
    Friend Salt As Byte()
    Friend FileVerifier As Byte()
    Friend Verifier As Byte()
    Friend KeySize As Integer
    Private initVector As Byte()
    Private header As Byte()
    Private key As Byte()
    Private storedVerifierValue As Short
    Private computedVerifierValue As Short
    Private passwordText As String
    Private keysGenerated As Boolean
    Public ExpectedHeader As Byte()
    ''' <summary>
    ''' Iteration count for the derivation; changing it changes every derived key and verifier, so
    ''' streams written before would no longer open.
    ''' </summary>
    Private iterations As Integer = 1000

    Private Sub New(ByVal password As String, ByVal keyBits As Integer)
        passwordText = password
        KeySize = keyBits
    End Sub

    Public Shared Function Create(ByVal password As String, ByVal keyBits As Integer) As CryptoContainer
        Dim container As New CryptoContainer(password, keyBits)
        ' Salt is half the key length in bytes: 256 key bits give 32 key bytes and a 16-byte salt.
        Dim saltLength As Integer = container.GetKeyLength() \ 2
        container.Salt = New Byte(saltLength - 1) {}
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(container.Salt)
        End Using
        Return container
    End Function

    Public Shared Function Open(ByVal password As String, ByVal keyBits As Integer, ByVal stream As Stream) As CryptoContainer
        Dim container As New CryptoContainer(password, keyBits)
        Dim saltLength As Integer = container.GetKeyLength() \ 2
        container.Salt = New Byte(saltLength - 1) {}
        container.FileVerifier = New Byte(1) {}
        ' Stream layout expected here: salt first, then two verifier bytes, so the stream must
        ' already be positioned at the salt.
        stream.Read(container.Salt, 0, container.Salt.Length)
        stream.Read(container.FileVerifier, 0, container.FileVerifier.Length)
        container.storedVerifierValue = BitConverter.ToInt16(container.FileVerifier, 0)
        ' A null password skips the check, so the container can be opened and the password
        ' supplied later through SetPassword.
        If password IsNot Nothing Then
            container.computedVerifierValue = BitConverter.ToInt16(container.GetVerifier(), 0)
            If container.computedVerifierValue <> container.storedVerifierValue Then
                Throw New CryptoException("Invalid password.")
            End If
        End If
        Return container
    End Function

    Public Function GetVerifier() As Byte()
        If Not keysGenerated Then
            GenerateKeys()
        End If
        Return Verifier
    End Function

    Public Function GetSalt() As Byte()
        Return Salt
    End Function

    Private Function GetKeyLength() As Integer
        Return KeySize \ 8
    End Function

    Public Function GetHeaderSize() As Integer
        ' Salt bytes plus the ten-byte header plus the two-byte verifier: 256 key bits give 16 +
        ' 10 + 2 = 28 bytes.
        Return GetKeyLength() \ 2 + 10 + 2
    End Function

    Public Sub SetPassword(ByVal password As String)
        passwordText = password
        ' Clearing the flag makes the next key request rederive from the new password instead of
        ' returning keys from the old one.
        keysGenerated = False
        If passwordText IsNot Nothing Then
            computedVerifierValue = BitConverter.ToInt16(GetVerifier(), 0)
            If computedVerifierValue <> storedVerifierValue Then
                Throw New CryptoException()
            End If
        End If
    End Sub

    Private Function GetPassword() As String
        Return passwordText
    End Function

    Private Sub GenerateKeys()
        Dim deriveBytes As New Rfc2898DeriveBytes(passwordText, GetSalt(), iterations)
        ' Key, IV and verifier come from one derivation stream in this fixed order, so reordering
        ' these calls changes every output and breaks verification of existing streams.
        key = deriveBytes.GetBytes(GetKeyLength())
        initVector = deriveBytes.GetBytes(GetKeyLength())
        Verifier = deriveBytes.GetBytes(2)
        keysGenerated = True
    End Sub

    Public Function GetKey() As Byte()
        If Not keysGenerated Then
            GenerateKeys()
        End If
        Return key
    End Function

    Public Function GetInitializationVector() As Byte()
        If Not keysGenerated Then
            GenerateKeys()
        End If
        Return initVector
    End Function

    Public Sub ValidateHeader(ByVal stream As Stream)
        Dim invalid As Boolean = False
        header = New Byte(9) {}
        stream.Read(header, 0, header.Length)
        ' The header read is always ten bytes, so an ExpectedHeader of any other length is
        ' rejected before the byte comparison.
        If header.Length <> ExpectedHeader.Length Then
            invalid = True
        End If
        If Not invalid Then
            For i As Integer = 0 To header.Length - 1
                If header(i) <> ExpectedHeader(i) Then
                    invalid = True
                End If
            Next
        End If
        If invalid Then
            Throw New InvalidHeaderException("Invalid file header.")
        End If
    End Sub
End Class
