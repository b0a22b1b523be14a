' One map-grid cell: raw byte, shown value, logged samples and the settings tied to it.
Friend NotInheritable Class Cell2
    Public RawByte As Byte
    Public IsSelected As Boolean
    Public IsEnabled As Boolean = True
    Public Samples As New List(Of Double)
    Public Bounds As Rectangle
    Public NeedsSort As Boolean
    Public LabelText As String = String.Empty
    Public Owner As HeatGridControl
    Private value As Single
    Private ReadOnly settings As New List(Of SettingBag)

    Public Function GetValue() As Double
        Return value
    End Function

    Public Sub SetValue(ByVal v As Single)
        value = v
    End Sub

    ' Records a logged sample; the grid's timer sorts the list later.
    Public Sub AddSample(ByVal v As Double)
        Samples.Add(v)
        NeedsSort = True
    End Sub

    Public Function GetSampleMinimum() As Double
        Return If(Samples.Count = 0, 0, Samples.Min())
    End Function

    Public Function GetSampleCount() As Double
        Return Samples.Count
    End Function

    Public Function GetSampleMaximum() As Double
        Return If(Samples.Count = 0, 0, Samples.Max())
    End Function

    Public Function GetSampleAverage() As Double
        Return If(Samples.Count = 0, 0, Samples.Average())
    End Function

    Public Function GetSettings() As List(Of SettingBag)
        Return settings
    End Function

    Public Function HasSetting(ByVal s As SettingBag) As Boolean
        Return IsEnabled AndAlso settings.Contains(s)
    End Function
End Class
