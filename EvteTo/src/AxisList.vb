' Axis breakpoints of a map grid; IndexOfNearest gives the index of the breakpoint nearest a value.
Friend NotInheritable Class AxisList
    Inherits List(Of Integer)

    Public Function IndexOfNearest(ByVal value As Integer) As Integer
        Dim best As Integer = 0
        For i As Integer = 1 To Count - 1
            If Math.Abs(Me(i) - value) < Math.Abs(Me(best) - value) Then best = i
        Next
        Return best
    End Function
End Class
