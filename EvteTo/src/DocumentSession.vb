Imports System.IO
Imports Dundas.Gauges.WinControl
Imports EvteTo.Globals

' A gauge window: a .gauge template whose pointers and indicators follow logged values.
Partial Friend NotInheritable Class DocumentSession

    Friend GaugeData As New ArrayList
    Friend ScaleFactor As Double
    Private ReadOnly _fileName As String
    Private _modified As Boolean
    Private _shown As Boolean
    Private _lastPaint As Date = Date.MinValue

    Public Sub New(ByVal fileName As String, ByVal top As Integer, ByVal left As Integer, ByVal height As Integer, ByVal width As Integer, ByVal refreshRate As Double)
        InitializeComponent()
        _fileName = fileName
        ScaleFactor = refreshRate
        GaugeContainer1.Serializer.Load(fileName)
        Text = Path.GetFileNameWithoutExtension(fileName)
        Me.Top = top
        Me.Left = left
        ClientSize = New Size(width, height)
    End Sub

    Public Sub New(ByVal fileName As String, ByVal top As Integer, ByVal left As Integer, ByVal height As Integer, ByVal width As Integer, ByVal refreshRate As Double, ByVal lines As ArrayList, ByVal caption As String, ByVal status As String, ByVal owner As MainForm2)
        Me.New(fileName, top, left, height, width, refreshRate)
        GaugeData = lines
        Text = caption
        WindowState = CType([Enum].Parse(GetType(FormWindowState), status), FormWindowState)
        Me.Owner = owner
    End Sub

    Friend ReadOnly Property Caption As String
        Get
            Return Text
        End Get
    End Property

    Friend ReadOnly Property Status As FormWindowState
        Get
            Return WindowState
        End Get
    End Property

    Friend Function GetChartControl() As GaugeContainer
        Return GaugeContainer1
    End Function

    Friend Function GetFileName() As String
        Return _fileName
    End Function

    Friend Function IsModified() As Boolean
        Return _modified
    End Function

    Friend Sub SetModified(ByVal value As Boolean)
        _modified = value
    End Sub

    ' Each mapped gauge takes its scale from its data item's range.
    Private Sub DocumentSession_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each item As GaugeDataItem In GaugeData
            If item.Max <= item.Min Then Continue For
            If item.GaugeType = gType.LinearGauge Then
                GaugeContainer1.LinearGauges(item.GaugeName).Scales(0).Minimum = item.Min
                GaugeContainer1.LinearGauges(item.GaugeName).Scales(0).Maximum = item.Max
            ElseIf item.GaugeType = gType.CircularGauge Then
                GaugeContainer1.CircularGauges(item.GaugeName).Scales(0).Minimum = item.Min
                GaugeContainer1.CircularGauges(item.GaugeName).Scales(0).Maximum = item.Max
            End If
        Next
    End Sub

    ' Sets every mapped pointer or indicator from the record; repaints at most once per refresh interval (tens of ms).
    Friend Sub UpdateRow(ByVal row As DataRow)
        For Each item As GaugeDataItem In GaugeData
            If Not row.Table.Columns.Contains(item.DataKey) OrElse IsDBNull(row(item.DataKey)) Then Continue For
            Dim v As Double = CDbl(row(item.DataKey))
            Select Case item.GaugeType
                Case gType.LinearGauge
                    GaugeContainer1.LinearGauges(item.GaugeName).Pointers(item.GaugePointerName).Value = v
                Case gType.CircularGauge
                    GaugeContainer1.CircularGauges(item.GaugeName).Pointers(item.GaugePointerName).Value = v
                Case gType.StateIndicator
                    GaugeContainer1.StateIndicators(item.GaugeName).Value = v
                Case gType.NumericIndicator
                    GaugeContainer1.NumericIndicators(item.GaugeName).Value = v
            End Select
        Next
        If (Date.Now - _lastPaint).TotalMilliseconds >= ScaleFactor * 10 Then
            _lastPaint = Date.Now
            GaugeContainer1.Invalidate()
        End If
    End Sub

    Private Sub DocumentSession_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        _shown = True
    End Sub

    Private Sub DocumentSession_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move, Me.Resize
        If _shown Then _modified = True
    End Sub

    Private Sub DocumentSession_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ScanUtilities.OpenSessions.Remove(Me)
    End Sub
End Class
