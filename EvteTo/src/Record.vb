''' <summary>
'''   Datensatz mit Schlüssel, Wert, Art und Freigabe
''' </summary>
''' <remarks></remarks>
Public Structure Record

    ''' <summary>
    ''' This is a value type: changing a copy taken from a collection leaves the stored element
    ''' unchanged.
    ''' </summary>
    Public Key As Integer
    Public Value As Integer
    Public Kind As Byte
    Public IsEnabled As Boolean

    Public Sub New(ByVal recordKey As Integer, ByVal recordValue As Integer, ByVal recordKind As Byte, ByVal enabled As Boolean)
        Me.Key = recordKey
        Me.Value = recordValue
        Me.Kind = recordKind
        Me.IsEnabled = enabled
    End Sub

End Structure
