' Stand-in for Dundas.Charting.WinControl chart areas and axes that the project needs because no registry serves it.
Imports System.Drawing.Drawing2D
Namespace Dundas.Charting.WinControl
    Public Class AxisDataView
        Private ReadOnly _axis As Axis
        Private ReadOnly _history As New Stack(Of Double())
        Friend Sub New(axis As Axis)
            _axis = axis
        End Sub
        Public Property Zoomable As Boolean = True
        Public Property SizeType As DateTimeIntervalType
        Public Property Position As Double = Double.NaN
        Friend Property Size As Double = Double.NaN
        Public ReadOnly Property IsZoomed As Boolean
            Get
                Return Not Double.IsNaN(Position) AndAlso Not Double.IsNaN(Size)
            End Get
        End Property
        Public Function GetViewMinimum() As Double
            Return If(IsZoomed, Position, Double.NaN)
        End Function
        Public Function GetViewMaximum() As Double
            Return If(IsZoomed, Position + Size, Double.NaN)
        End Function
        Public Sub Zoom(a As Double, b As Double)
            _history.Push({Position, Size})
            Position = Math.Min(a, b) : Size = Math.Abs(b - a)
            _axis.Changed()
        End Sub
        Public Sub ZoomReset(levels As Integer)
            For i As Integer = 1 To levels
                If _history.Count = 0 Then Exit For
                Dim v As Double() = _history.Pop()
                Position = v(0) : Size = v(1)
            Next
            _axis.Changed()
        End Sub
        Public Sub Scroll(type As ScrollType)
            If Not IsZoomed Then Return
            Dim lo As Double = _axis.Minimum, hi As Double = _axis.Maximum
            Select Case type
                Case ScrollType.SmallIncrement : Position += Size / 10
                Case ScrollType.SmallDecrement : Position -= Size / 10
                Case ScrollType.LargeIncrement : Position += Size
                Case ScrollType.LargeDecrement : Position -= Size
                Case ScrollType.First : Position = lo
                Case ScrollType.Last : Position = hi - Size
            End Select
            Position = Math.Max(lo, Math.Min(Position, hi - Size))
            _axis.Changed()
        End Sub
    End Class

    Public Class Axis
        Friend ReadOnly Area As ChartArea, IsX As Boolean, IsSecondary As Boolean
        Private _min As Double = Double.NaN, _max As Double = Double.NaN, _round As Boolean
        Friend Sub New(area As ChartArea, isX As Boolean, isSecondary As Boolean)
            Me.Area = area : Me.IsX = isX : Me.IsSecondary = isSecondary
            View = New AxisDataView(Me)
            StartFromZero = Not isX
            MajorGrid.LineColor = Color.Silver : MinorGrid.LineColor = Color.Gainsboro
            MinorGrid.Enabled = False : MinorTickMark.Enabled = False
        End Sub
        Public ReadOnly Property View As AxisDataView
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property MinorTickMark As New TickMark
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Public ReadOnly Property ScaleBreakStyle As New AxisScaleBreakStyle
        Public ReadOnly Property StripLines As New StripLinesCollection
        Public Property StartFromZero As Boolean
        Public Property Title As String = ""
        Public Property TitleColor As Color = Color.Black
        Public Property TitleFont As Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Public Property LabelsAutoFit As Boolean = True
        Public Property LabelsAutoFitStyle As LabelsAutoFitStyle
        Public Property InterlacedColor As Color
        Public Property LineColor As Color = Color.Black
        Public Property LineWidth As Integer = 1
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType

        Public Property Minimum As Double
            Get
                Return If(Double.IsNaN(_min), AutoRange()(0), _min)
            End Get
            Set(value As Double)
                _min = value : Changed()
            End Set
        End Property
        Public Property Maximum As Double
            Get
                Return If(Double.IsNaN(_max), AutoRange()(1), _max)
            End Get
            Set(value As Double)
                _max = value : Changed()
            End Set
        End Property
        Public Sub RoundAxisValues()
            _round = True : Changed()
        End Sub

        Friend Sub Changed()
            If Area.Owner IsNot Nothing Then Area.Owner.Changed()
        End Sub
        Friend Function Uses(s As Series) As Boolean
            Return (If(IsX, s.XAxisType, s.YAxisType) = AxisType.Secondary) = IsSecondary
        End Function
        Friend ReadOnly Property InUse As Boolean
            Get
                If Not IsSecondary Then Return True
                For Each s As Series In Area.SeriesList()
                    If Uses(s) Then Return True
                Next
                Return False
            End Get
        End Property
        Private Function AutoRange() As Double()
            Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
            For Each s As Series In Area.SeriesList()
                If Not Uses(s) Then Continue For
                For i As Integer = 0 To s.Points.Count - 1
                    Dim p As DataPoint = s.Points(i)
                    If Not IsX AndAlso p.IsEmpty Then Continue For
                    Dim v As Double = If(IsX, p.XValue, p.YValues(0))
                    lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                Next
            Next
            If lo > hi Then lo = 0 : hi = 100
            If StartFromZero Then lo = Math.Min(lo, 0) : hi = Math.Max(hi, 0)
            If Not Double.IsNaN(_min) Then lo = _min
            If Not Double.IsNaN(_max) Then hi = _max
            If hi <= lo Then hi = lo + 1
            If Not IsX OrElse _round Then
                Dim st As Double = NiceStep(hi - lo)
                lo = Math.Floor(lo / st) * st : hi = Math.Ceiling(hi / st) * st
            End If
            Return {lo, hi}
        End Function
        Friend Shared Function NiceStep(range As Double) As Double
            Dim raw As Double = range / 5, mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim f As Double = raw / mag
            Return mag * If(f <= 1, 1, If(f <= 2, 2, If(f <= 5, 5, 10)))
        End Function

        ' The visible range: the view when zoomed, otherwise Minimum..Maximum.
        Private _frozen As Double()
        Friend Sub Freeze(hold As Boolean)
            _frozen = Nothing
            If hold Then _frozen = Range()
        End Sub
        Friend Function Range() As Double()
            If _frozen IsNot Nothing Then Return _frozen
            Dim lo As Double = If(View.IsZoomed, View.Position, Minimum)
            Dim hi As Double = If(View.IsZoomed, View.Position + View.Size, Maximum)
            If hi <= lo Then hi = lo + 1
            Return {lo, hi}
        End Function
        Friend Function ToPixel(v As Double, ir As RectangleF) As Single
            Dim r As Double() = Range()
            Dim f As Double = Math.Max(-1000, Math.Min(1000, (v - r(0)) / (r(1) - r(0))))
            Return CSng(If(IsX, ir.Left + f * ir.Width, ir.Bottom - f * ir.Height))
        End Function
        Friend Function FromPixel(p As Single, ir As RectangleF) As Double
            Dim r As Double() = Range()
            Dim f As Double = If(IsX, (p - ir.Left) / ir.Width, (ir.Bottom - p) / ir.Height)
            Return r(0) + f * (r(1) - r(0))
        End Function
        Private Function Ticks(interval As Double, offset As Double) As List(Of Double)
            Dim r As Double() = Range(), list As New List(Of Double)
            If interval <= 0 OrElse (r(1) - r(0)) / interval > 200 Then interval = NiceStep(r(1) - r(0))
            Dim v As Double = Math.Ceiling((r(0) - offset) / interval - 0.000001) * interval + offset
            While v <= r(1) + interval * 0.000001
                list.Add(v) : v += interval
            End While
            Return list
        End Function
        Private Function StepOf(g As Grid) As Double
            Return If(g.Interval > 0, g.Interval, Interval)
        End Function

        Private Function Line(ir As RectangleF, v As Double) As PointF()
            Dim p As Single = ToPixel(v, ir)
            Return If(IsX, {New PointF(p, ir.Top), New PointF(p, ir.Bottom)}, {New PointF(ir.Left, p), New PointF(ir.Right, p)})
        End Function
        Friend Shared Function MakePen(c As Color, width As Single, style As ChartDashStyle) As Pen
            Dim pn As New Pen(c, width)
            Select Case style
                Case ChartDashStyle.Dash : pn.DashStyle = DashStyle.Dash
                Case ChartDashStyle.DashDotDot : pn.DashStyle = DashStyle.DashDotDot
                Case ChartDashStyle.Dot : pn.DashStyle = DashStyle.Dot
            End Select
            Return pn
        End Function

        ' Strip lines and grid lines, drawn under the series.
        Friend Sub DrawBack(g As Graphics, ir As RectangleF)
            Dim r As Double() = Range()
            For Each st As StripLine In StripLines
                If st.Interval <= 0 Then Continue For
                Dim v As Double = Math.Floor((r(0) - st.IntervalOffset) / st.Interval) * st.Interval + st.IntervalOffset
                Using br As New SolidBrush(st.BackColor)
                    While v <= r(1)
                        Dim a As Single = ToPixel(v, ir), b As Single = ToPixel(v + st.StripWidth, ir)
                        Dim rc As RectangleF = If(IsX, RectangleF.FromLTRB(Math.Min(a, b), ir.Top, Math.Max(a, b), ir.Bottom), RectangleF.FromLTRB(ir.Left, Math.Min(a, b), ir.Right, Math.Max(a, b)))
                        rc.Intersect(ir) : g.FillRectangle(br, rc)
                        v += st.Interval
                    End While
                End Using
            Next
            For Each gr As Grid In {MinorGrid, MajorGrid}
                If Not gr.Enabled OrElse gr.LineStyle = ChartDashStyle.NotSet Then Continue For
                Dim stp As Double = StepOf(gr)
                If gr Is MinorGrid AndAlso stp <= 0 Then stp = NiceStep(r(1) - r(0)) / 5
                Using pn As Pen = MakePen(gr.LineColor, 1, gr.LineStyle)
                    For Each v As Double In Ticks(stp, gr.IntervalOffset)
                        Dim pts As PointF() = Line(ir, v) : g.DrawLine(pn, pts(0), pts(1))
                    Next
                End Using
            Next
        End Sub

        ' Axis line, tick marks, labels and title, drawn over the series.
        Friend Sub DrawFront(g As Graphics, ir As RectangleF)
            Dim r As Double() = Range()
            Dim edge As Single = If(IsX, If(IsSecondary, ir.Top, ir.Bottom), If(IsSecondary, ir.Right, ir.Left))
            Dim dir As Integer = If(IsSecondary, -1, 1)
            If LineWidth > 0 Then
                Using pn As New Pen(LineColor, LineWidth)
                    If IsX Then g.DrawLine(pn, ir.Left, edge, ir.Right, edge) Else g.DrawLine(pn, edge, ir.Top, edge, ir.Bottom)
                End Using
            End If
            If MajorTickMark.Enabled AndAlso MajorTickMark.LineStyle <> ChartDashStyle.NotSet Then
                Using pn As Pen = MakePen(MajorTickMark.LineColor, 1, ChartDashStyle.Solid)
                    For Each v As Double In Ticks(StepOf(MajorTickMark), MajorTickMark.IntervalOffset)
                        Dim p As Single = ToPixel(v, ir)
                        If IsX Then g.DrawLine(pn, p, edge, p, edge + 4 * dir) Else g.DrawLine(pn, edge, p, edge - 4 * dir, p)
                    Next
                End Using
            End If
            Dim extent As Single = 6
            If LabelStyle.Enabled Then
                Dim labels As Dictionary(Of Double, String) = Nothing, dates As Boolean = False
                If IsX Then
                    labels = New Dictionary(Of Double, String)
                    For Each s As Series In Area.SeriesList()
                        If Not Uses(s) Then Continue For
                        dates = dates Or s.XValueType = ChartValueTypes.DateTime
                        For Each p As DataPoint In s.Points
                            If p.AxisLabel <> "" Then labels(p.XValue) = p.AxisLabel
                        Next
                    Next
                End If
                Dim interval As Double = If(LabelStyle.Interval > 0, LabelStyle.Interval, Interval)
                Using br As New SolidBrush(LabelStyle.FontColor)
                    For Each v As Double In Ticks(interval, LabelStyle.IntervalOffset)
                        If Not LabelStyle.ShowEndLabels AndAlso (Math.Abs(v - r(0)) < 0.000001 OrElse Math.Abs(v - r(1)) < 0.000001) Then Continue For
                        Dim t As String = LabelText(v, labels, dates)
                        If t = "" Then Continue For
                        Dim sz As SizeF = g.MeasureString(t, LabelStyle.Font), p As Single = ToPixel(v, ir)
                        Dim st As Drawing2D.GraphicsState = g.Save()
                        If IsX Then
                            g.TranslateTransform(p, edge + 5 * dir)
                            If LabelStyle.FontAngle <> 0 Then
                                g.RotateTransform(LabelStyle.FontAngle) : g.DrawString(t, LabelStyle.Font, br, 0, -sz.Height / 2) : extent = Math.Max(extent, sz.Width + 6)
                            Else
                                g.DrawString(t, LabelStyle.Font, br, -sz.Width / 2, If(IsSecondary, -sz.Height, 0)) : extent = Math.Max(extent, sz.Height + 6)
                            End If
                        Else
                            g.DrawString(t, LabelStyle.Font, br, If(IsSecondary, edge + 5, edge - 5 - sz.Width), p - sz.Height / 2)
                            extent = Math.Max(extent, sz.Width + 6)
                        End If
                        g.Restore(st)
                    Next
                End Using
            End If
            If Title <> "" Then
                Dim sz As SizeF = g.MeasureString(Title, TitleFont)
                Using br As New SolidBrush(TitleColor)
                    If IsX Then
                        g.DrawString(Title, TitleFont, br, ir.Left + (ir.Width - sz.Width) / 2, If(IsSecondary, edge - extent - sz.Height, edge + extent))
                    Else
                        Dim st As Drawing2D.GraphicsState = g.Save()
                        g.TranslateTransform(If(IsSecondary, edge + extent + sz.Height, edge - extent - sz.Height), ir.Top + ir.Height / 2)
                        g.RotateTransform(If(IsSecondary, 90, -90))
                        g.DrawString(Title, TitleFont, br, -sz.Width / 2, 0)
                        g.Restore(st)
                    End If
                End Using
            End If
        End Sub
        Private Function LabelText(v As Double, labels As Dictionary(Of Double, String), dates As Boolean) As String
            Dim t As String = Nothing
            If labels IsNot Nothing AndAlso labels.Count > 0 Then Return If(labels.TryGetValue(v, t), t, "")
            Try
                If LabelStyle.Format <> "" Then
                    t = If(dates, DateTime.FromOADate(v).ToString(LabelStyle.Format), v.ToString(LabelStyle.Format))
                    If t.IndexOfAny("0123456789".ToCharArray()) >= 0 Then Return t
                End If
            Catch ex As Exception
            End Try
            Return v.ToString("G6")
        End Function
    End Class

    Public Class ChartArea
        Friend Owner As Chart
        Friend Inner As RectangleF
        Public Sub New()
            AxisX = New Axis(Me, True, False) : AxisY = New Axis(Me, False, False)
            AxisX2 = New Axis(Me, True, True) : AxisY2 = New Axis(Me, False, True)
        End Sub
        Public Property Name As String = "Default"
        Public Property BackColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property AlignOrientation As AreaAlignOrientation
        Public ReadOnly Property Position As New ElementPosition
        Public ReadOnly Property InnerPlotPosition As New ElementPosition
        Public ReadOnly Property CursorX As New AreaCursor
        Public ReadOnly Property CursorY As New AreaCursor
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisX2 As Axis
        Public ReadOnly Property AxisY2 As Axis
        Public Sub ReCalc()
            If Owner IsNot Nothing Then Owner.Changed()
        End Sub
        Friend Sub Attach(c As Chart)
            Owner = c : Position.Owner = c : InnerPlotPosition.Owner = c : CursorX.Owner = c : CursorY.Owner = c
        End Sub
        Friend Function SeriesList() As List(Of Series)
            Dim list As New List(Of Series)
            If Owner Is Nothing Then Return list
            For Each s As Series In Owner.Series
                If s.Enabled AndAlso Owner.AreaOf(s) Is Me Then list.Add(s)
            Next
            Return list
        End Function

        ' Fixes the axes' visible ranges while many points are converted to pixels.
        Friend Sub Freeze(hold As Boolean)
            For Each a As Axis In {AxisX, AxisY, AxisX2, AxisY2}
                a.Freeze(hold)
            Next
        End Sub
        Friend Sub Draw(g As Graphics, ar As RectangleF)
            Freeze(True)
            Try
                DrawArea(g, ar)
            Finally
                Freeze(False)
            End Try
        End Sub
        Private Sub DrawArea(g As Graphics, ar As RectangleF)
            Dim ir As RectangleF
            If InnerPlotPosition.Auto Then
                Dim l As Single = If(AxisY.LabelStyle.Enabled, 50, 10) + If(AxisY.Title <> "", 18, 0)
                Dim rt As Single = If(AxisY2.InUse, If(AxisY2.LabelStyle.Enabled, 50, 10) + If(AxisY2.Title <> "", 18, 0), 15)
                Dim b As Single = If(AxisX.LabelStyle.Enabled, If(AxisX.LabelStyle.FontAngle <> 0, 55, 22), 8) + If(AxisX.Title <> "", 18, 0)
                ir = New RectangleF(ar.X + l, ar.Y + 10, Math.Max(1, ar.Width - l - rt), Math.Max(1, ar.Height - 10 - b))
                InnerPlotPosition.SetComputed(New RectangleF((ir.X - ar.X) * 100 / ar.Width, (ir.Y - ar.Y) * 100 / ar.Height, ir.Width * 100 / ar.Width, ir.Height * 100 / ar.Height))
            Else
                ir = InnerPlotPosition.Resolve(ar)
            End If
            Inner = ir
            If ir.Width < 2 OrElse ir.Height < 2 Then Return
            Using br As New SolidBrush(BackColor) : g.FillRectangle(br, ir) : End Using
            Dim axes As Axis() = {AxisX, AxisY, AxisX2, AxisY2}
            For Each a As Axis In axes
                If a.InUse Then a.DrawBack(g, ir)
            Next
            Dim clip As Region = g.Clip
            g.SetClip(ir)
            For Each s As Series In SeriesList()
                s.Draw(g, ir, If(s.XAxisType = AxisType.Secondary, AxisX2, AxisX), If(s.YAxisType = AxisType.Secondary, AxisY2, AxisY), Owner.SeriesColor(s))
            Next
            For Each c As AreaCursor In {CursorX, CursorY}
                If c.LineStyle = ChartDashStyle.NotSet OrElse Double.IsNaN(c.Position) Then Continue For
                Dim ax As Axis = If(c Is CursorX, AxisX, AxisY), r As Double() = ax.Range()
                If c.Position < r(0) OrElse c.Position > r(1) Then Continue For
                Dim p As Single = ax.ToPixel(c.Position, ir)
                Using pn As Pen = Axis.MakePen(Color.Red, 1, c.LineStyle)
                    If c Is CursorX Then g.DrawLine(pn, p, ir.Top, p, ir.Bottom) Else g.DrawLine(pn, ir.Left, p, ir.Right, p)
                End Using
            Next
            g.Clip = clip
            If Not BorderColor.IsEmpty Then
                Using pn As New Pen(BorderColor) : g.DrawRectangle(pn, ir.X, ir.Y, ir.Width, ir.Height) : End Using
            End If
            For Each a As Axis In axes
                If a.InUse Then a.DrawFront(g, ir)
            Next
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits System.Collections.ObjectModel.Collection(Of ChartArea)
        Private ReadOnly _owner As Chart
        Friend Sub New(owner As Chart)
            _owner = owner
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As ChartArea
            Get
                For Each a As ChartArea In Me
                    If a.Name = name Then Return a
                Next
                Throw New ArgumentException("Chart area not found: " & name)
            End Get
        End Property
        Public Overloads Function Add(name As String) As ChartArea
            Dim a As New ChartArea With {.Name = name}
            Add(a)
            Return a
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As ChartArea)
            item.Attach(_owner) : MyBase.InsertItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As ChartArea)
            item.Attach(_owner) : MyBase.SetItem(index, item) : _owner.Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : _owner.Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : _owner.Changed()
        End Sub
    End Class
End Namespace
