''' <summary>
''' Wraps CollectionBase's inner list so that only SampleRecord values go in and out. Every member
''' passes its call straight to List, so the base class's rules apply: index checks, Nothing items
''' and duplicates. GetItem casts each stored element back to SampleRecord.
''' </summary>
<System.Reflection.DefaultMember("Item")>
Public NotInheritable Class ItemCollection
    Inherits CollectionBase

    Public Sub New()
    End Sub

    Public Function GetItem(ByVal index As Integer) As SampleRecord
        Return CType(List(index), SampleRecord)
    End Function

    Public Sub SetItem(ByVal index As Integer, ByVal value As SampleRecord)
        List(index) = value
    End Sub

    Public Function Add(ByVal value As SampleRecord) As Integer
        Return List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As SampleRecord) As Integer
        Return List.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As SampleRecord)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As SampleRecord)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As SampleRecord) As Boolean
        Return List.Contains(value)
    End Function
End Class
