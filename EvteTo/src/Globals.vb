Namespace Globals
    Friend Structure ChartDataItem
        Public SeriesName As String
        Public DataItem As String
        Public DataKey As String
        Public Min As Double
        Public Max As Double
    End Structure
End Namespace
