' Range display: a horizontal bar over [total minimum, total maximum] whose filled part and handles mark the range.
Friend NotInheritable Class RangeBar
    Inherits Control

    Public Enum FillDirection
        Horizontal
    End Enum

    Public Enum FillMode
        Range
    End Enum

    Private borderWidth As Integer = 1, drawBorder As Boolean = True, handleHeight As Integer = 18, handleWidth As Integer = 10
    Private innerMargin As Integer = 4, innerColor As Color = Color.LightGreen
    Private totalMin As Single = 0, totalMax As Single = 1, rangeMin As Single = 0, rangeMax As Single = 1

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub SetBorderWidth(ByVal v As Integer)
        borderWidth = v
    End Sub

    Public Sub SetDrawBorder(ByVal v As Boolean)
        drawBorder = v
    End Sub

    Public Sub SetHandleHeight(ByVal v As Integer)
        handleHeight = v
    End Sub

    Public Sub SetHandleWidth(ByVal v As Integer)
        handleWidth = v
    End Sub

    Public Sub SetInnerMargin(ByVal v As Integer)
        innerMargin = v
    End Sub

    Public Sub SetInnerColor(ByVal v As Color)
        innerColor = v
    End Sub

    Public Sub SetOrientation(ByVal v As FillDirection)
    End Sub

    Public Sub SetRangeMode(ByVal v As FillMode)
    End Sub

    Public Sub SetTotalMinimum(ByVal v As Single)
        totalMin = v
        Invalidate()
    End Sub

    Public Sub SetTotalMaximum(ByVal v As Single)
        totalMax = v
        Invalidate()
    End Sub

    Public Function GetRangeMinimum() As Single
        Return rangeMin
    End Function

    Public Function GetRangeMaximum() As Single
        Return rangeMax
    End Function

    ' Sets the range maximum (never below the minimum), widening the total span when needed; NaN (no view yet) is ignored.
    Public Sub SetRangeMaximum(ByVal v As Single)
        If Single.IsNaN(v) Then Return
        rangeMax = Math.Max(v, rangeMin)
        totalMax = Math.Max(totalMax, rangeMax)
        Invalidate()
    End Sub

    Public Sub SetRangeMinimum(ByVal v As Single)
        If Single.IsNaN(v) Then Return
        rangeMin = Math.Min(v, rangeMax)
        totalMin = Math.Min(totalMin, rangeMin)
        Invalidate()
    End Sub

    Private Function ToPixel(ByVal v As Single) As Integer
        If totalMax = totalMin Then Return innerMargin
        Return innerMargin + CInt((v - totalMin) / (totalMax - totalMin) * Math.Max(1, Width - 2 * innerMargin - handleWidth))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim a As Integer = ToPixel(rangeMin), b As Integer = ToPixel(rangeMax) + handleWidth
        Dim h As Integer = Math.Min(handleHeight, Height), top As Integer = (Height - h) \ 2
        Using fill As New SolidBrush(innerColor)
            e.Graphics.FillRectangle(fill, a, top, b - a, h)
        End Using
        e.Graphics.FillRectangle(Brushes.Gray, a, top, handleWidth, h)
        e.Graphics.FillRectangle(Brushes.Gray, b - handleWidth, top, handleWidth, h)
        If drawBorder AndAlso borderWidth > 0 Then
            Using p As New Pen(ForeColor, borderWidth)
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End If
    End Sub
End Class
