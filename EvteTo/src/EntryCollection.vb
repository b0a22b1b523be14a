''' <summary>
''' Typed wrapper over CollectionBase holding ExpressionSettings. Its lookups scan the list in order
''' and return the first match or Nothing.
''' </summary>
<System.Reflection.DefaultMember("Item")> _
Friend NotInheritable Class EntryCollection
    Inherits System.Collections.CollectionBase

    Public Function GetAt(ByVal index As Integer) As ExpressionSettings
        Return CType(List(index), ExpressionSettings)
    End Function

    Public Sub SetAt(ByVal index As Integer, ByVal value As ExpressionSettings)
        List(index) = value
    End Sub

    ''' <summary>
    ''' Matches on ElementName, exactly as FindByKey does.
    ''' </summary>
    Public Function FindByName(ByVal name As String) As ExpressionSettings
        For Each item As ExpressionSettings In List
            If item.ElementName = name Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces only the first entry with that name; if none matches, nothing is added.
    ''' </summary>
    Public Sub UpdateByName(ByVal name As String, ByVal value As ExpressionSettings)
        For Each item As ExpressionSettings In List
            If item.ElementName = name Then
                ' Returning right after the replacement keeps the For Each from stepping an
                ' enumerator over a list it has just changed.
                List(List.IndexOf(item)) = value
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Matches on the Index property, not the list position.
    ''' </summary>
    Public Function FindById(ByVal id As Integer) As ExpressionSettings
        For Each item As ExpressionSettings In List
            If item.Index = id Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Public Function FindByKey(ByVal key As String) As ExpressionSettings
        For Each item As ExpressionSettings In List
            If item.ElementName = key Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the list position of the new item.
    ''' </summary>
    Public Function Add(ByVal item As ExpressionSettings) As Integer
        Return List.Add(item)
    End Function

    Public Function IndexOf(ByVal item As ExpressionSettings) As Integer
        Return List.IndexOf(item)
    End Function

    Public Sub InsertAt(ByVal index As Integer, ByVal item As ExpressionSettings)
        List.Insert(index, item)
    End Sub

    Public Sub Remove(ByVal item As ExpressionSettings)
        List.Remove(item)
    End Sub

    Public Function Contains(ByVal item As ExpressionSettings) As Boolean
        Return List.Contains(item)
    End Function
End Class
