' Stand-in for Dundas.Charting.WinControl (charting control) that the project needs because no registry serves it.
Namespace Dundas.Charting.WinControl
    Public Enum DateTimeIntervalType
        Auto
        Number
        Seconds
    End Enum
    Public Enum ChartColorPalette
        Berry
        Chocolate
        Dundas
        BrightPastel
        EarthTones
        Excel
        Fire
        GrayScale
        Light
        Pastel
        SeaGreen
    End Enum
    Public Enum ChartValueTypes
        [Double]
        DateTime
        Int
    End Enum
    Public Enum ChartDashStyle
        NotSet
        Dash
        DashDotDot
        Dot
        Solid
    End Enum
    Public Enum SeriesChartType
        FastLine
        Spline
        Column
    End Enum
    Public Enum AxisType
        Primary
        Secondary
    End Enum
    Public Enum ScrollType
        SmallIncrement
        SmallDecrement
        LargeIncrement
        LargeDecrement
        First
        Last
    End Enum
    Public Enum LegendDocking
        Top
    End Enum
    Public Enum BorderSkinStyle
        None
        Emboss
    End Enum
    Public Enum IntervalAutoMode
        FixedCount
        VariableCount
    End Enum
    <Flags> Public Enum AreaAlignOrientation
        Vertical = 1
        Horizontal = 2
    End Enum
    <Flags> Public Enum LabelsAutoFitStyle
        IncreaseFont = 1
        DecreaseFont = 2
        WordWrap = 4
    End Enum
    Public Enum ChartElementType
        None
        DataPoint
    End Enum
    Public Enum ChartImageFormat
        Bmp
    End Enum
End Namespace
Namespace Dundas.Charting.WinControl
    Public Class ElementPosition
        Friend Owner As Chart
        Private _x, _y As Single, _w, _h As Single
        Private _auto As Boolean = True
        Public Sub New()
            _w = 100 : _h = 100
        End Sub
        Public Property Auto As Boolean
            Get
                Return _auto
            End Get
            Set(value As Boolean)
                _auto = value : Changed()
            End Set
        End Property
        Public Property X As Single
            Get
                Return _x
            End Get
            Set(value As Single)
                _x = value : _auto = False : Changed()
            End Set
        End Property
        Public Property Y As Single
            Get
                Return _y
            End Get
            Set(value As Single)
                _y = value : _auto = False : Changed()
            End Set
        End Property
        Public Property Width As Single
            Get
                Return _w
            End Get
            Set(value As Single)
                _w = value : _auto = False : Changed()
            End Set
        End Property
        Public Property Height As Single
            Get
                Return _h
            End Get
            Set(value As Single)
                _h = value : _auto = False : Changed()
            End Set
        End Property
        Public Function ToRectangleF() As RectangleF
            Return New RectangleF(_x, _y, _w, _h)
        End Function
        Public Sub FromRectangleF(r As RectangleF)
            _x = r.X : _y = r.Y : _w = r.Width : _h = r.Height : _auto = False : Changed()
        End Sub
        ' Auto positions keep the percentages last laid out, so ToRectangleF reports them.
        Friend Sub SetComputed(r As RectangleF)
            _x = r.X : _y = r.Y : _w = r.Width : _h = r.Height
        End Sub
        Friend Function Resolve(outer As RectangleF) As RectangleF
            Return New RectangleF(outer.X + outer.Width * _x / 100, outer.Y + outer.Height * _y / 100, outer.Width * _w / 100, outer.Height * _h / 100)
        End Function
        Private Sub Changed()
            If Owner IsNot Nothing Then Owner.Changed()
        End Sub
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property LineStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class TickMark
        Inherits Grid
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
        Public Property Format As String = ""
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property Font As Font = New Font("Microsoft Sans Serif", 8)
        Public Property FontColor As Color = Color.Black
        Public Property FontAngle As Integer
        Public Property ShowEndLabels As Boolean = True
        Public Property OffsetLabels As Boolean
    End Class

    Public Class AxisScrollBar
        Public Property BackColor As Color
        Public Property ButtonColor As Color
        Public Property LineColor As Color
        Public Property PositionInside As Boolean
    End Class

    Public Class AxisScaleBreakStyle
        Public Property Enabled As Boolean
        Public Property LineColor As Color
    End Class

    Public Class StripLine
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property StripWidth As Double
        Public Property StripWidthType As DateTimeIntervalType
        Public Property BackColor As Color
    End Class

    Public Class StripLinesCollection
        Inherits System.Collections.ObjectModel.Collection(Of StripLine)
    End Class

    Public Class AreaCursor
        Friend Owner As Chart
        Private _pos As Double = Double.NaN
        Public Property UserEnabled As Boolean
        Public Property UserSelection As Boolean
        Public Property LineStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property IntervalType As DateTimeIntervalType
        Public Property Position As Double
            Get
                Return _pos
            End Get
            Set(value As Double)
                _pos = value
                If Owner IsNot Nothing Then Owner.Changed()
            End Set
        End Property
    End Class

    Public Class Legend
        Public Property Name As String = "Default"
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property BackColor As Color = Color.White
        Public Property BorderColor As Color = Color.Empty
        Public Property Docking As LegendDocking
        Public Property ShadowOffset As Integer
        Public Property TextWrapThreshold As Integer
    End Class

    Public Class LegendCollection
        Inherits System.Collections.ObjectModel.Collection(Of Legend)
    End Class

    Public Class BorderSkin
        Public Property SkinStyle As BorderSkinStyle
        Public Property FrameBackColor As Color = Color.Gray
        Public Property FrameBackGradientEndColor As Color = Color.LightGray
        Public Property PageColor As Color = SystemColors.Control
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

    Public Class ToolTipEventArgs
        Inherits EventArgs
        Public Property HitTestResult As HitTestResult
        Public Property Text As String = ""
    End Class

    Public Class ViewEventArgs
        Inherits EventArgs
    End Class
End Namespace
