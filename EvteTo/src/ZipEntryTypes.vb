' Types the copied zip classes (event arguments, filters, ciphers) name: only the members they use.
Imports System.ComponentModel

Friend Enum EntryType
    Void = 3
    [Integer] = 4
    [String] = 5
    Pointer = 6
    Buffer = 7
    [Error] = 23
End Enum

Friend Class EntityBase
    Inherits EventArgs
    Private _name As String, _type As EntryType, _count As Integer, _entry As FileEntry, _done As Long, _total As Long

    Friend Sub New()
    End Sub

    Friend Sub New(ByVal name As String, ByVal type As EntryType)
        _name = name
        _type = type
    End Sub

    Friend Sub SetName(ByVal name As String)
        _name = name
    End Sub

    Friend Sub SetEntryType(ByVal type As EntryType)
        _type = type
    End Sub

    Friend Sub SetCount(ByVal count As Integer)
        _count = count
    End Sub

    Friend Sub SetEntry(ByVal entry As FileEntry)
        _entry = entry
    End Sub

    Friend Function GetEntry() As FileEntry
        Return _entry
    End Function

    Friend Sub SetDone(ByVal done As Long)
        _done = done
    End Sub

    Friend Sub SetTotal(ByVal total As Long)
        _total = total
    End Sub
End Class

Friend Class FileEntry
    Friend FileName As String, Attributes As IO.FileAttributes, ArchiveStream As IO.Stream, EncryptionHeader As Byte(), Crc As Integer, BitField As Short, DosTime As Integer

    Friend Function GetFileName() As String
        Return FileName
    End Function

    Friend Function GetAttributes() As IO.FileAttributes
        Return Attributes
    End Function

    ' Reads the 12-byte encryption header that precedes an encrypted entry's data.
    Friend Shared Sub ReadEncryptionHeader(ByVal s As IO.Stream, ByVal buffer As Byte())
        If s.Read(buffer, 0, buffer.Length) <> buffer.Length Then Throw New IO.EndOfStreamException()
    End Sub
End Class

Friend MustInherit Class FileFilterBase
    Friend MustOverride Function IsMatchPath(ByVal filename As String) As Boolean
    Friend MustOverride Function IsMatchFileInfo(ByVal entry As FileEntry) As Boolean
End Class

Friend Module EnumFormatter
    Friend Function GetEnumDescription(ByVal value As [Enum]) As String
        Dim d As DescriptionAttribute = CType(Attribute.GetCustomAttribute(value.GetType().GetField(value.ToString()), GetType(DescriptionAttribute)), DescriptionAttribute)
        Return If(d Is Nothing, value.ToString(), d.Description)
    End Function
End Module

Friend Module TextEncoder
    Friend Function GetCp437Bytes(ByVal text As String) As Byte()
        Return System.Text.Encoding.GetEncoding(437).GetBytes(text)
    End Function
End Module

Friend Enum TransformDirection
    Encrypt
    Decrypt
End Enum

Friend Class CryptoException
    Inherits Exception

    Friend Sub New()
    End Sub

    Friend Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Friend Class InvalidHeaderException
    Inherits Exception

    Friend Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Namespace Global.Ionic
    Friend Enum ComparisonOperator
        <Description("=")> EqualTo = 4
    End Enum
End Namespace
