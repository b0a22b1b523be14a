''' <summary>
'''   Abfrage mit Name, Kategorie, Beschreibung, Priorität und Position
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class Query

    Public Name As String
    Public Category As String
    Public Description As String
    Public Priority As Integer
    Public Position As Integer

    ''' <summary>
    ''' Copies each argument into the matching public field; the ByRef parameters are only read, so
    ''' the caller's variables stay unchanged.
    ''' </summary>
    Public Sub New(ByRef queryName As String, ByRef queryCategory As String, ByRef queryDescription As String, ByVal queryPriority As Integer, ByRef queryPosition As Integer)
        Me.Name = queryName
        Me.Category = queryCategory
        Me.Description = queryDescription
        Me.Priority = queryPriority
        Me.Position = queryPosition
    End Sub

End Class
