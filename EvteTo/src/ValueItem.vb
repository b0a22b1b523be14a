''' <summary>
''' Wraps a named EntityBase entry with a type code, an optional FileEntry and either a text value
''' or a start and end pair. Shared factories build each variant: the named, tagged and scoped ones
''' fill an empty instance through setters, the string and raw ones pass name and type to the base
''' constructor, and the range one stores its bounds through SetDone and SetTotal. Only _position
''' and _textValue live here, read back by GetPosition and GetTextValue.
''' </summary>
Friend NotInheritable Class ValueItem
    Inherits EntityBase
    Private _position As Integer
    Private _textValue As String

    ''' <summary>
    ''' A true isNamed gives type 17 and false gives 18, the same codes that CreateNamed and
    ''' CreateTagged use. Only this constructor sets _position.
    ''' </summary>
    Friend Sub New(ByVal name As String, ByVal isNamed As Boolean, ByVal id As Integer, ByVal position As Integer, ByVal entry As FileEntry, ByVal textValue As String)
        MyBase.New(name, CType(If(isNamed, 17, 18), EntryType))
        ' The id goes to the base class through SetCount, not into a field here.
        SetCount(id)
        SetEntry(entry)
        Me._position = position
        Me._textValue = textValue
    End Sub

    Friend Sub New(ByVal name As String, ByVal type As EntryType)
        ' Leaves _position at 0 and _textValue as Nothing until a factory sets the text.
        MyBase.New(name, type)
    End Sub

    Friend Sub New()
    End Sub

    Friend Shared Function CreateNamed(ByVal name As String, ByVal entry As FileEntry, ByVal textValue As String) As ValueItem
        ' The parameterless constructor passes no name or type to the base, so the setters below
        ' fill them in; position stays 0.
        Dim item As New ValueItem()
        item.SetName(name)
        item.SetEntryType(CType(17, EntryType))
        item.SetEntry(entry)
        item._textValue = textValue
        Return item
    End Function

    ''' <summary>
    ''' The factories pick these types: 17 named, 18 tagged, 19 scoped, 20 range, 21 string and 22
    ''' raw.
    ''' </summary>
    Friend Shared Function CreateScoped(ByVal name As String, ByVal entry As FileEntry, ByVal textValue As String) As ValueItem
        Dim item As New ValueItem()
        item.SetName(name)
        item.SetEntryType(CType(19, EntryType))
        item.SetEntry(entry)
        item._textValue = textValue
        Return item
    End Function

    Friend Shared Function CreateTagged(ByVal name As String, ByVal entry As FileEntry, ByVal textValue As String) As ValueItem
        Dim item As New ValueItem()
        item.SetName(name)
        item.SetEntryType(CType(18, EntryType))
        item.SetEntry(entry)
        item._textValue = textValue
        Return item
    End Function

    Friend Shared Function CreateString(ByVal name As String, ByVal textValue As String) As ValueItem
        ' No entry is set for string and raw items, and position stays 0.
        Dim item As New ValueItem(name, CType(21, EntryType))
        item._textValue = textValue
        Return item
    End Function

    Friend Shared Function CreateRaw(ByVal name As String, ByVal textValue As String) As ValueItem
        Dim item As New ValueItem(name, CType(22, EntryType))
        item._textValue = textValue
        Return item
    End Function

    ''' <summary>
    ''' A range item stores no text, so GetTextValue returns Nothing and GetPosition returns 0.
    ''' </summary>
    Friend Shared Function CreateRange(ByVal name As String, ByVal entry As FileEntry, ByVal startValue As Long, ByVal endValue As Long) As ValueItem
        Dim item As New ValueItem(name, CType(20, EntryType))
        item.SetName(name)
        item.SetEntry(entry)
        item.SetDone(startValue)
        item.SetTotal(endValue)
        Return item
    End Function

    Public Function GetPosition() As Integer
        Return Me._position
    End Function

    Public Function GetTextValue() As String
        Return Me._textValue
    End Function
End Class
