' Gauge-to-data mappings of a gauge window (DocumentSession), saved with the workspace.
Namespace Globals
    Public Enum gType
        LinearGauge
        CircularGauge
        StateIndicator
        NumericIndicator
    End Enum
    <Serializable()> Public Structure GaugeDataItem
        Public GaugeType As gType
        Public GaugeName As String
        Public GaugePointerName As String
        Public DataItem As String
        Public DataKey As String
        Public Min As Double
        Public Max As Double
    End Structure
End Namespace
