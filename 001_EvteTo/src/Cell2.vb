' One map-grid cell: raw byte, shown value, logged samples and the settings tied to it.
Friend NotInheritable Class Cell2
    Public ayn As Byte
    Public aym As Boolean
    Public ays As Boolean = True
    Public ayk As New List(Of Double)
    Public ayp As Rectangle
    Public ayl As Boolean
    Public ayo As String = String.Empty
    Public ayv As HeatGridControl
    Private value As Single
    Private ReadOnly settings As New List(Of SettingBag)

    Public Function ayy() As Double
        Return value
    End Function

    Public Sub aza(ByVal v As Single)
        value = v
    End Sub

    ' Records a logged sample; the grid's timer sorts the list later.
    Public Sub ayz(ByVal v As Double)
        ayk.Add(v)
        ayl = True
    End Sub

    Public Function azd() As Double
        Return If(ayk.Count = 0, 0, ayk.Min())
    End Function

    Public Function azc() As Double
        Return ayk.Count
    End Function

    Public Function azb() As Double
        Return If(ayk.Count = 0, 0, ayk.Max())
    End Function

    Public Function azf() As Double
        Return If(ayk.Count = 0, 0, ayk.Average())
    End Function

    Public Function ayx() As List(Of SettingBag)
        Return settings
    End Function

    Public Function azh(ByVal s As SettingBag) As Boolean
        Return ays AndAlso settings.Contains(s)
    End Function
End Class
