' A saved item's visibility and position in a named profile.
Friend Structure PageSlot
    Public ReadOnly Property IsVisible As Boolean
    Public ReadOnly Property Position As Integer
    Public Sub New(ByVal visible As Boolean, ByVal pos As Integer)
        IsVisible = visible
        Position = pos
    End Sub
End Structure
