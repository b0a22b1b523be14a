''' <summary>
''' Gives one factory per EntryType for building EntityBase values. Each factory passes a location
''' string and its type to the private constructor, then fills in only the base fields that type
''' uses. Integer sets a count. String sets a count and a FileEntry. Buffer sets a FileEntry plus
''' done and total Long values. Void and Pointer set nothing beyond the location.
''' </summary>
Friend NotInheritable Class TypedValue
    Inherits EntityBase

    Friend Sub New()
    End Sub

    Private Sub New(ByVal loc As String, ByVal type As EntryType)
        MyBase.New(loc, type)
    End Sub

    Friend Shared Function CreateIndexed(ByVal loc As String, ByVal init As Integer) As TypedValue
        Dim err As TypedValue = New TypedValue(loc, EntryType.Integer)
        err.SetCount(init)
        Return err
    End Function

    Friend Shared Function CreateTyped(ByVal loc As String, ByVal init As FileEntry, ByVal len As Integer) As TypedValue
        Dim ok As TypedValue = New TypedValue(loc, EntryType.String)
        ok.SetCount(len)
        ok.SetEntry(init)
        Return ok
    End Function

    Friend Shared Function CreateSimple(ByVal loc As String) As TypedValue
        Return New TypedValue(loc, EntryType.Void)
    End Function

    Friend Shared Function CreateRanged(ByVal loc As String, ByVal init As FileEntry, ByVal len1 As Long, ByVal len2 As Long) As TypedValue
        Dim ok As TypedValue = New TypedValue(loc, EntryType.Buffer)
        ok.SetEntry(init)
        ok.SetDone(len1)
        ok.SetTotal(len2)
        Return ok
    End Function

    Friend Shared Function CreateNamed(ByVal loc As String) As TypedValue
        Return New TypedValue(loc, EntryType.Pointer)
    End Function
End Class
