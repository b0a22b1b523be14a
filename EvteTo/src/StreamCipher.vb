''' <summary>
''' Traditional password-based stream cipher for encrypted entries.
''' The 12-byte encryption header is checked when an entry is opened.
''' </summary>
Friend NotInheritable Class StreamCipher

  Private Sub New() 
    ' Instances are created through the factory methods only.
  End Sub 

  ''' <summary>
  ''' Create an instance to be used for encryption.  
  ''' </summary>
  ''' <param name="key">The Encryption Password to use</param>
  Public Shared Function Create(ByVal key As String) As StreamCipher
    Dim c As New StreamCipher
    If key Is Nothing Then 
      Throw New CryptoException("key")
    End If 
    
    c.ApplyPassword(key)
    Return c 
  End Function

  ''' <summary>
  ''' Create an instance to be used for decryption and check the entry's encryption header.  
  ''' </summary>
  ''' <param name="key">The Encryption Password to use</param>
  Public Shared Function OpenEncrypted(ByVal key As String, ByVal r As FileEntry) As StreamCipher
    Dim stream As System.IO.Stream = r.ArchiveStream

    r.EncryptionHeader = New Byte(11) {}
    Dim eh As Byte() = r.EncryptionHeader

    Dim c As New StreamCipher
    If key Is Nothing Then 
      Throw New CryptoException("key")
    End If

    c.ApplyPassword(key)
    FileEntry.ReadEncryptionHeader(stream, eh)

    Dim decryptedHeader As Byte() = c.Decrypt(eh, eh.Length)
    ' The last byte of the decrypted header verifies the password.
    If decryptedHeader(11) <> CByte((((r.Crc >> 24) And &HFF))) Then 
      If ((r.BitField And &H8) <> &H8) Then 
        Throw New CryptoException("Bad password")
      Else 
        If decryptedHeader(11) <> CByte(((r.DosTime >> 8) And &HFF)) Then 
          Throw New CryptoException("Bad password")
        End If 
      End If 
    End If

    Return c
  End Function

  Public Function Decrypt(ByVal cipher As Byte(), ByVal length As Integer) As Byte() 
    If cipher Is Nothing Then 
      Throw New ArgumentNullException("cipherText")
    End If 
    If length > cipher.Length Then 
      Throw New ArgumentOutOfRangeException("length", "length is too large")
    End If 

    Dim plain As Byte() = New Byte(length - 1) {}
    For i As Integer = 0 To length - 1
      Dim cipherByte As Byte = CByte((cipher(i) Xor DecryptByte()))
      UpdateKeys(cipherByte)
      plain(i) = cipherByte
    Next 
    Return plain
  End Function

  Public Function Encrypt(ByVal plain As Byte(), ByVal length As Integer) As Byte() 
    If plain Is Nothing Then 
      Throw New ArgumentNullException("plain")
    End If 

    If length > plain.Length Then 
      Throw New ArgumentOutOfRangeException("length", "length is too large")
    End If 

    Dim cipher As Byte() = New Byte(length - 1) {}

    For i As Integer = 0 To length - 1
      Dim plainByte As Byte = plain(i)
      cipher(i) = CByte((plain(i) Xor DecryptByte()))
      UpdateKeys(plainByte)
    Next 
    Return cipher
  End Function

  Public Sub ApplyPassword(ByVal passphrase As String)
    Dim p As Byte() = TextEncoder.GetCp437Bytes(passphrase)

    For i As Integer = 0 To passphrase.Length - 1
      UpdateKeys(p(i))
    Next 
  End Sub

  ' Mix in a byte into the key. This is basically a CRC-32 computation.
  Private Sub UpdateKeys(ByVal byteValue As Byte)
    _keys(0) = ToUnsigned(_crc.StepCrc(ToSigned(_keys(0)), byteValue))
    _keys(1) = CUInt((CULng(_keys(1)) + (_keys(0) And &HFFUI)) And &HFFFFFFFFUL)
    _keys(1) = CUInt((CULng(_keys(1)) * &H8088405UL + 1UL) And &HFFFFFFFFUL)
    _keys(2) = ToUnsigned(_crc.StepCrc(ToSigned(_keys(2)), CByte(_keys(1) >> 24)))
  End Sub

  ' Get the next key byte.
  Private Function DecryptByte() As Byte
    Dim temp As UShort = CUShort((_keys(2) And &HFFFFUI) Or 2UI)
    Return CByte(((CLng(temp) * (temp Xor 1)) >> 8) And &HFF)
  End Function

  ' Reinterpret the bits of a key value as a signed value.
  Private Shared Function ToSigned(ByVal value As UInteger) As Integer
    Return BitConverter.ToInt32(BitConverter.GetBytes(value), 0)
  End Function

  ' Reinterpret the bits of a signed value as a key value.
  Private Shared Function ToUnsigned(ByVal value As Integer) As UInteger
    Return BitConverter.ToUInt32(BitConverter.GetBytes(value), 0)
  End Function

  Private _keys As UInteger() = New UInteger() {&H12345678UI, &H23456789UI, &H34567890UI}
  Private _crc As Crc32 = New Crc32()
End Class
