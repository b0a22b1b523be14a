' Splits a point list: moves its first count points, in order, to the end of another list.
Friend Class PointSplitter
    Public Sub MoveFirst(ByVal source As List(Of Point), ByVal count As Integer, ByVal target As List(Of Point))
        target.AddRange(source.GetRange(0, count))
        source.RemoveRange(0, count)
    End Sub
End Class
