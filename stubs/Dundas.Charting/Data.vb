' Stand-in for Dundas.Charting.WinControl series and data points that the project needs because no registry serves it.
Imports System.Data
Namespace Dundas.Charting.WinControl
    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0}
        Friend Property AxisLabel As String = ""
        Friend Property IsEmpty As Boolean
    End Class

    Public Class PointStyle
        Public Property Color As Color = Color.Empty
    End Class

    Public Class DataPointCollection
        Inherits System.Collections.ObjectModel.Collection(Of DataPoint)
        Private ReadOnly _owner As Series
        Friend Sub New(owner As Series)
            _owner = owner
        End Sub
        ' A non-numeric X (e.g. an "mm:ss" string) places the point by arrival order and labels it.
        Private Sub SetX(p As DataPoint, x As Object)
            If TypeOf x Is Date Then
                p.XValue = CDate(x).ToOADate()
            ElseIf x Is Nothing OrElse IsDBNull(x) OrElse (TypeOf x Is String AndAlso Not IsNumeric(x)) Then
                p.XValue = Count + 1
                If x IsNot Nothing AndAlso Not IsDBNull(x) Then p.AxisLabel = CStr(x)
            Else
                p.XValue = CDbl(x)
            End If
        End Sub
        Public Function AddXY(x As Object, y As Object) As Integer
            Dim p As New DataPoint
            SetX(p, x)
            If y Is Nothing OrElse IsDBNull(y) Then p.IsEmpty = True Else p.YValues(0) = CDbl(y)
            Add(p)
            Return Count - 1
        End Function
        Public Sub DataBind(dataSource As Object, xField As String, yFields As String, otherFields As String)
            Clear()
            Dim ys As String() = yFields.Split(","c)
            For Each item As Object In DirectCast(dataSource, IEnumerable)
                Dim p As New DataPoint With {.YValues = New Double(ys.Length - 1) {}}
                SetX(p, Field(item, xField))
                For i As Integer = 0 To ys.Length - 1
                    Dim v As Object = Field(item, ys(i).Trim())
                    If v Is Nothing OrElse IsDBNull(v) Then p.IsEmpty = True Else p.YValues(i) = CDbl(v)
                Next
                Add(p)
            Next
        End Sub
        Private Shared Function Field(item As Object, name As String) As Object
            If String.IsNullOrEmpty(name) Then Return Nothing
            If TypeOf item Is DataRowView Then Return DirectCast(item, DataRowView)(name)
            Return DirectCast(item, DataRow)(name)
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As DataPoint)
            MyBase.SetItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : _owner.Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : _owner.Changed()
        End Sub
    End Class

    Public Class Series
        Friend Owner As Chart
        Private ReadOnly _attrs As New Dictionary(Of String, String)
        Private _enabled As Boolean = True
        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
        Public Sub New(name As String)
            Me.New()
            Me.Name = name
        End Sub
        Public ReadOnly Property Points As DataPointCollection
        Public ReadOnly Property EmptyPointStyle As New PointStyle
        Public Property Name As String = ""
        Public Property Type As SeriesChartType
        Public Property ChartArea As String = "Default"
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property XValueType As ChartValueTypes
        Public Property YValueType As ChartValueTypes
        Public Property XAxisType As AxisType
        Public Property YAxisType As AxisType
        Public Property ShowInLegend As Boolean = True
        Public Property LegendText As String = ""
        Public Property ShowLabelAsValue As Boolean
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Changed()
            End Set
        End Property
        Default Public Property Item(name As String) As String
            Get
                Dim v As String = Nothing
                Return If(_attrs.TryGetValue(name, v), v, "")
            End Get
            Set(value As String)
                _attrs(name) = value
            End Set
        End Property
        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Changed()
        End Sub

        Friend Sub Draw(g As Graphics, ir As RectangleF, ax As Axis, ay As Axis, col As Color)
            If Type = SeriesChartType.Column Then
                Dim r As Double() = ay.Range(), xr As Double() = ax.Range(), n As Integer = 0
                For Each p As DataPoint In Points
                    If p.XValue >= xr(0) AndAlso p.XValue <= xr(1) Then n += 1
                Next
                Dim w As Single = Math.Max(2, ir.Width / Math.Max(1, n) * 0.6F)
                Dim bas As Single = ay.ToPixel(Math.Max(r(0), Math.Min(0, r(1))), ir)
                Using br As New SolidBrush(col)
                    For Each p As DataPoint In Points
                        If p.IsEmpty Then Continue For
                        Dim x As Single = ax.ToPixel(p.XValue, ir), y As Single = ay.ToPixel(p.YValues(0), ir)
                        g.FillRectangle(br, x - w / 2, Math.Min(y, bas), w, Math.Abs(bas - y))
                    Next
                End Using
                Return
            End If
            Dim seg As New List(Of PointF), last As PointF? = Nothing, gap As Boolean = False
            Using pn As Pen = Axis.MakePen(col, BorderWidth, BorderStyle), ep As New Pen(EmptyPointStyle.Color, BorderWidth)
                For i As Integer = 0 To Points.Count
                    Dim p As DataPoint = If(i < Points.Count, Points(i), Nothing)
                    If p IsNot Nothing AndAlso Not p.IsEmpty Then
                        Dim pt As New PointF(ax.ToPixel(p.XValue, ir), ay.ToPixel(p.YValues(0), ir))
                        If gap AndAlso last.HasValue AndAlso Not EmptyPointStyle.Color.IsEmpty Then g.DrawLine(ep, last.Value, pt)
                        seg.Add(pt) : last = pt : gap = False
                        Continue For
                    End If
                    If seg.Count >= 2 Then
                        If Type = SeriesChartType.Spline Then g.DrawCurve(pn, seg.ToArray(), 0.5F) Else g.DrawLines(pn, seg.ToArray())
                    End If
                    seg.Clear() : gap = True
                Next
            End Using
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Series)
        Private ReadOnly _owner As Chart
        Friend Sub New(owner As Chart)
            _owner = owner
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                For Each s As Series In Me
                    If s.Name = name Then Return s
                Next
                Throw New ArgumentException("Series not found: " & name)
            End Get
        End Property
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series(name)
            Add(s)
            Return s
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Owner = _owner : MyBase.InsertItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As Series)
            item.Owner = _owner : MyBase.SetItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : _owner.Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : _owner.Changed()
        End Sub
    End Class
End Namespace
