Option Strict Off
Option Explicit On

Friend NotInheritable Class SliderControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler Me.KeyPress, AddressOf SliderControl_KeyPress
        AddHandler Me.Resize, AddressOf SliderControl_Resize
        AddHandler Me.SizeChanged, AddressOf SliderControl_SizeChanged
        AddHandler Me.MouseUp, AddressOf Slider_MouseUp
        AddHandler Me.Leave, AddressOf SliderControl_Leave
        AddHandler Me.MouseMove, AddressOf Slider_MouseMove
        AddHandler Me.MouseDown, AddressOf Slider_MouseDown
        SetUpSlider()
    End Sub

    ' Color for drawing the region between sliders
    Private regionColor As Color = Color.LightGreen

    ' Border color of the control (default to control color)
    Private borderColor As Color = Color.FromKnownColor(KnownColor.Control)

    ' Fill color of the control (default to control Light Light color)
    Private fillColor As Color = Color.FromKnownColor(KnownColor.ControlLightLight)

    ' Fill color for the sliders, tick marks, and text (default to control dark dark color)
    Private sliderColor As Color = Color.FromKnownColor(KnownColor.ControlDarkDark)

    ' Value to increment the slider on the appropriate keystroke
    Private smallStep As Integer = 1

    ' Current x-pixel location of the left slider
    Private selMin As Integer = 0

    ' Current x-pixel location of the right slider
    Private selMax As Integer = 0

    ' Polygon defining the left slider
    Private selMinPolygon(4) As Point

    ' Polygon defining the right slider
    Private selMaxPolygon(4) As Point

    ' Value indicating whether the left slider is being tracked
    Private selMinTracking As Boolean = False

    ' Value indicating whether the right slider is being tracked
    Private selMaxTracking As Boolean = False

    ' Left pixel boundary for the sliders
    Private minDragPosition As Integer

    ' Right pixel boundary for the sliders
    Private maxDragPosition As Integer

    ' Percentage of the control width to use for the slider polygon width
    Private sliderWidthPercent As Integer = 8

    ' Width of the slider polygon
    Private sliderWidth As Integer = 8

    ' Height of the slider polygon
    Private trackerHeight As Integer = 15

    ' Height of the tick marks
    Private verticalLineHeight As Integer = 4

    ' The minimum value of the slider
    Private sliderMin As Double = 0

    ' The maximum value of the slider
    Private sliderMax As Double = 10

    ' Current value of the left slider
    Private selectionStart As Double = 3

    ' Current value of the right slider
    Private selectionEnd As Double = 5

    Private ActiveSlider As SliderThumb = SliderThumb.Neither

    Public Event ValueCommitted As SliderEventHandler
    Public Event ValueChanging As SliderEventHandler

    Private WithEvents SliderTooltip As New ToolTip()

    Private Enum SliderThumb

        ' None of the sliders have been initiated
        Neither

        ' The head slider has been selected
        Head

        ' The tail slider has been selected
        Tail
    End Enum

    Public Function GetLowerValue() As Double
        Return Me.selectionEnd
    End Function

    Public Sub SetLowerValue(ByVal locale As Double)
        selectionEnd = locale
        UpdateSelectionRects()
        Invalidate(True)
    End Sub

    Public Function GetUpperValue() As Double
        Return Me.selectionStart
    End Function

    Public Sub SetUpperValue(ByVal locale As Double)
        selectionStart = locale
        UpdateSelectionRects()
        Invalidate(True)
    End Sub

    Public Function GetMaximum() As Double
        Return Me.sliderMax
    End Function

    Public Sub SetMaximum(ByVal value As Double)
        sliderMax = value
        If selectionEnd > sliderMax Then _
            selectionEnd = sliderMax
        If selectionStart > sliderMax Then selectionStart = sliderMax
        UpdateSelectionRects()
        Invalidate(True)
    End Sub

    Public Function GetMinimum() As Double
        Return Me.sliderMin
    End Function

    Public Sub SetMinimum(ByVal value As Double)
        sliderMin = value
        If Me.selectionStart < sliderMin Then _
            Me.selectionStart = sliderMin
        If Me.selectionEnd < sliderMin Then Me.selectionEnd = sliderMin
        UpdateSelectionRects()
        Invalidate(True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim h As Integer = Me.Height
        Dim w As Integer = Me.Width

        Dim lightPen As New Pen(borderColor)
        Dim lightLightPen As New Pen(fillColor)
        Dim darkDarkPen As New Pen(sliderColor)
        Dim lightLightBrush As New SolidBrush(fillColor)
        Dim darkDarkBrush As New SolidBrush(sliderColor)
        Dim lightBrush As New SolidBrush(borderColor)

        Dim deltaX As Double, numTicks As Integer

        ' draw the seek bar
        DrawBevelRoundRect(e.Graphics, Me.Text, 0, 0, Width, Me.Height)


        ' draw the tick marks
        ' calculate the maximum number of division marks that would be needed to
        ' visually indicate the seek value increments

        ' First calculate the left-most tick location
        minDragPosition = sliderWidth + 1

        ' Calculate the right-most tick location
        maxDragPosition = w - sliderWidth - 1

        Dim vOffset As Integer = 0

        numTicks = CInt(sliderMax - sliderMin)

        ' Top of the tick marks
        Dim tickTop As Integer = Me.Height - verticalLineHeight

        ' calculate the x-pixel increment from one tick to the next (as a double,
        ' so round-off error doesn't prevent the lines from drawing correctly)
        If numTicks > 1 Then
            deltaX = (maxDragPosition - minDragPosition) / numTicks
            Dim num As Integer
            For num = 0 To numTicks
                Dim x As Integer = CInt(System.Math.Truncate(Math.Round(num * deltaX)))
                e.Graphics.DrawLine(lightLightPen, sliderWidth + 1 + x, tickTop, sliderWidth + 1 + x, tickTop + verticalLineHeight)
            Next
        End If


        ' fix up slider values, so the controls can't pass by each other if the
        ' processor never sees the mouse exactly on one or the other.  Instead,
        ' the last-modified slider will push the other one around the screen.

        If selMin < minDragPosition Then
            ' Make sure the minimum didn't change
            selMin = minDragPosition
        End If

        If selMin > maxDragPosition Then
            ' Make sure the minimum didn't change
            selMin = maxDragPosition
        End If

        If selMax > maxDragPosition Then
            selMax = maxDragPosition
        End If

        If selMax < minDragPosition Then
            selMax = minDragPosition
        End If

        ' Calculate the selection bounds based on the slider values
        UpdateSelectionRects()

        ' draw the left slider
        selMinPolygon(0).X = selMin - sliderWidth
        selMinPolygon(0).Y = vOffset + trackerHeight \ 3
        selMinPolygon(1).X = selMin
        selMinPolygon(1).Y = vOffset
        selMinPolygon(2).X = selMin
        selMinPolygon(2).Y = vOffset + trackerHeight
        selMinPolygon(3).X = selMin - sliderWidth
        selMinPolygon(3).Y = vOffset + 2 * trackerHeight \ 3
        selMinPolygon(4).X = selMin - sliderWidth
        selMinPolygon(4).Y = vOffset
        e.Graphics.FillPolygon(lightBrush, selMinPolygon)
        e.Graphics.DrawLine(darkDarkPen, selMinPolygon(3).X - 1, selMinPolygon(3).Y, selMinPolygon(1).X - 1, selMinPolygon(2).Y)
        e.Graphics.DrawLine(lightLightPen, selMinPolygon(0).X - 1, selMinPolygon(0).Y, selMinPolygon(0).X - 1, selMinPolygon(3).Y)
        e.Graphics.DrawLine(lightLightPen, selMinPolygon(0).X - 1, selMinPolygon(0).Y, selMinPolygon(1).X - 1, selMinPolygon(1).Y)

        If selMin < selMax Then
            e.Graphics.DrawLine(darkDarkPen, selMinPolygon(1).X, selMinPolygon(1).Y + 1, selMinPolygon(1).X, selMinPolygon(2).Y)
        End If

        If ActiveSlider = SliderThumb.Head Then
            e.Graphics.DrawLine(lightLightPen, selMin - sliderWidth \ 2 - 1, vOffset + trackerHeight \ 3, selMin - sliderWidth \ 2 - 1, vOffset + 2 * trackerHeight \ 3)
            e.Graphics.DrawLine(darkDarkPen, selMin - sliderWidth \ 2, vOffset + trackerHeight \ 3, selMin - sliderWidth \ 2, vOffset + 2 * trackerHeight \ 3)
        End If

        ' draw the right slider
        selMaxPolygon(0).X = selMax + sliderWidth
        selMaxPolygon(0).Y = vOffset + trackerHeight \ 3
        selMaxPolygon(1).X = selMax
        selMaxPolygon(1).Y = vOffset
        selMaxPolygon(2).X = selMax
        selMaxPolygon(2).Y = vOffset + trackerHeight
        selMaxPolygon(3).X = selMax + sliderWidth
        selMaxPolygon(3).Y = vOffset + 2 * trackerHeight \ 3
        selMaxPolygon(4).X = selMax + sliderWidth
        selMaxPolygon(4).Y = vOffset
        e.Graphics.FillPolygon(lightBrush, selMaxPolygon)
        If selMin < selMax Then
            e.Graphics.DrawLine(lightLightPen, selMaxPolygon(1).X - 1, selMaxPolygon(1).Y + 1, selMaxPolygon(2).X - 1, selMaxPolygon(2).Y)
        End If
        e.Graphics.DrawLine(darkDarkPen, selMaxPolygon(2).X, selMaxPolygon(2).Y, selMaxPolygon(3).X, selMaxPolygon(3).Y)
        e.Graphics.DrawLine(darkDarkPen, selMaxPolygon(0).X, selMaxPolygon(0).Y, selMaxPolygon(1).X, selMaxPolygon(1).Y)
        e.Graphics.DrawLine(darkDarkPen, selMaxPolygon(0).X, selMaxPolygon(0).Y + 1, selMaxPolygon(3).X, selMaxPolygon(3).Y)

        If ActiveSlider = SliderThumb.Tail Then
            e.Graphics.DrawLine(lightLightPen, selMax + sliderWidth \ 2 - 1, vOffset + trackerHeight \ 3, selMax + sliderWidth \ 2 - 1, vOffset + 2 * trackerHeight \ 3)
            e.Graphics.DrawLine(darkDarkPen, selMax + sliderWidth \ 2, vOffset + trackerHeight \ 3, selMax + sliderWidth \ 2, vOffset + 2 * trackerHeight \ 3)
        End If

        ' Draw the thumb value while the left slider is being dragged
        If selMinTracking Then
            Dim valueFont As New Font("Arial", sliderWidth)
            Dim brush As New SolidBrush(sliderColor)
            Dim drawFormat As New StringFormat

            ' Center the text in the middle
            drawFormat.Alignment = StringAlignment.Center
            drawFormat.LineAlignment = StringAlignment.Near

            e.Graphics.DrawString(selectionStart.ToString, valueFont, brush, selMin, tickTop + verticalLineHeight, drawFormat)
            drawFormat.Dispose()
            brush.Dispose()
            valueFont.Dispose()
        End If

        ' Draw the thumb value while the right slider is being dragged
        If selMaxTracking Then
            Dim valueFont As New Font("Arial", sliderWidth)
            Dim brush As New SolidBrush(sliderColor)
            Dim drawFormat As New StringFormat

            ' Center the text in the middle
            drawFormat.Alignment = StringAlignment.Center
            drawFormat.LineAlignment = StringAlignment.Near

            e.Graphics.DrawString(selectionEnd.ToString, valueFont, brush, selMax, tickTop + verticalLineHeight, drawFormat)
            drawFormat.Dispose()
            brush.Dispose()
            valueFont.Dispose()
        End If

        lightPen.Dispose()
        lightLightPen.Dispose()
        darkDarkPen.Dispose()
        lightLightBrush.Dispose()
        darkDarkBrush.Dispose()
        lightBrush.Dispose()

        MyBase.OnPaint(e)
    End Sub

    Private Function AverageColors(ByVal color1 As Color, ByVal color2 As Color) As Color
        Return Color.FromArgb(CInt((CInt(color1.R) + CInt(color2.R)) / 2), CInt((CInt(color1.G) + CInt(color2.G)) / 2), CInt((CInt(color1.B) + CInt(color2.B)) / 2))
    End Function

    Private Sub DrawBevelRect(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim bg As Brush = New SolidBrush(Color.FromArgb(172, 168, 156))

        Dim pen As Pen = New Pen(AverageColors(Color.FromArgb(172, 168, 156), Me.BackColor))
        Dim brush2 As Brush = New SolidBrush(AverageColors(pen.Color, Me.BackColor))

        g.FillRectangle(bg, x, y, w, h)

        g.DrawRectangle(pen, x - 1, y - 1, w + 1, h + 1)
        g.FillRectangle(brush2, x - 1, y - 1, 1, 1)
        g.FillRectangle(brush2, x - 1, y + h, 1, 1)
        g.FillRectangle(brush2, x + w, y - 1, 1, 1)
        g.FillRectangle(brush2, x + w, y + h, 1, 1)

        bg.Dispose()
        pen.Dispose()
        brush2.Dispose()


    End Sub

    Private Sub AutoSizeText(ByVal g As Graphics, ByRef fnt As Font, ByVal text As String, ByRef textBrush As Brush, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim sz As SizeF

        sz = g.MeasureString(text, fnt)

        Dim tw As Double = sz.Width
        sz = g.MeasureString(text, fnt)
        Dim th As Double = sz.Height

        ' Translate the coordinates 
        g.TranslateTransform(CSng((w - tw) / 2), CSng((h - th) / 2))

        ' draw the centered text
        g.DrawString(text, fnt, textBrush, x, y)

        ' set the rotation back to the original
        g.ResetTransform()
    End Sub

    Private Sub DrawBevelRoundRect(ByVal g As Graphics, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim textBrush As Brush = New SolidBrush(Color.White)

        DrawBevelRect(g, x, y, w, h)

        AutoSizeText(g, Me.Font, text, textBrush, x, y, w, h)
        textBrush.Dispose()
    End Sub

    ' Set the slider value based on a mouse click event
    Private Sub Slider_MouseDown(ByVal sender As Object, ByVal ev As MouseEventArgs)
        If Not Enabled Then
            Exit Sub
        End If

        ' Create the slider rectangle based on mouse position
        Dim minThumbRect As Rectangle = New Rectangle(Math.Min(selMinPolygon(0).X, selMinPolygon(1).X), Math.Min(selMinPolygon(0).Y, selMinPolygon(3).Y), Math.Abs(selMinPolygon(2).X - selMinPolygon(0).X), Math.Max(Math.Abs(selMinPolygon(0).Y - selMinPolygon(3).Y), Math.Abs(selMinPolygon(0).Y - selMinPolygon(1).Y)))

        ' Create the slider rectangle based on mouse position
        Dim maxThumbRect As Rectangle = New Rectangle(Math.Min(selMaxPolygon(0).X, selMaxPolygon(2).X), Math.Min(selMaxPolygon(0).Y, selMaxPolygon(1).Y), Math.Abs(selMaxPolygon(0).X - selMaxPolygon(2).X), Math.Max(Math.Abs(selMaxPolygon(2).Y - selMaxPolygon(0).Y), Math.Abs(selMaxPolygon(1).Y - selMaxPolygon(0).Y)))

        ' The head slider is being grabbed
        If minThumbRect.Contains(ev.X, ev.Y) Then
            Capture = True
            selMinTracking = True
            ActiveSlider = SliderThumb.Head
            Invalidate(True)
        End If

        ' The tail slider is being grabbed
        If maxThumbRect.Contains(ev.X, ev.Y) Then
            Capture = True
            selMaxTracking = True
            ActiveSlider = SliderThumb.Tail
            Invalidate(True)
        End If
    End Sub

    ' Finalize the slider's value and set the tick mark positions
    Private Sub Slider_MouseUp(ByVal sender As Object, ByVal ev As MouseEventArgs)
        If Not Enabled Then
            Exit Sub
        End If

        Capture = False
        selMinTracking = False
        selMaxTracking = False
        Invalidate()

        OnValueCommitted(EventArgs.Empty)
    End Sub

    ' Set the slider position based on a mouse move event
    Private Sub Slider_MouseMove(ByVal sender As Object, ByVal ev As MouseEventArgs)

        If Not Enabled Then Exit Sub

        Dim h As Integer = Me.Height
        Dim w As Integer = Me.Width

        Dim valueMin As Double = selectionStart * w / (sliderMax - sliderMin)
        Dim valueMax As Double = selectionEnd * w / (sliderMax - sliderMin)

        ' Create the slider rectangle based on mouse position
        Dim minThumbRect As Rectangle = New Rectangle(Math.Min(selMinPolygon(0).X, selMinPolygon(1).X), Math.Min(selMinPolygon(0).Y, selMinPolygon(3).Y), Math.Abs(selMinPolygon(2).X - selMinPolygon(0).X), Math.Max(Math.Abs(selMinPolygon(0).Y - selMinPolygon(3).Y), Math.Abs(selMinPolygon(0).Y - selMinPolygon(1).Y)))

        ' Create the slider rectangle based on mouse position
        Dim maxThumbRect As Rectangle = New Rectangle(Math.Min(selMaxPolygon(0).X, selMaxPolygon(2).X), Math.Min(selMaxPolygon(0).Y, selMaxPolygon(1).Y), Math.Abs(selMaxPolygon(0).X - selMaxPolygon(2).X), Math.Max(Math.Abs(selMaxPolygon(2).Y - selMaxPolygon(0).Y), Math.Abs(selMaxPolygon(1).Y - selMaxPolygon(0).Y)))

        ' Show tooltip on slider thumbs
        If minThumbRect.Contains(ev.X, ev.Y) OrElse maxThumbRect.Contains(ev.X, ev.Y) Then
            SliderTooltip.SetToolTip(Me, "Drag the slider thumbs to select data!")
        Else
            SliderTooltip.RemoveAll()
        End If

        If minThumbRect.Contains(ev.X, ev.Y) OrElse maxThumbRect.Contains(ev.X, ev.Y) Then
            Me.Cursor = Cursors.SizeWE
        Else
            Me.Cursor = Cursors.Arrow
        End If

        ' execute if the left slider is being grabbed
        If selMinTracking Then
            Cursor = Cursors.SizeWE
            selMin = ev.X

            ' Set the left bound of the control so the selection cannot go less than zero
            If selMin < minDragPosition Then
                selMin = minDragPosition
            End If

            ' Set the right bound of the control so the selection cannot go over the max x value
            If selMin > maxDragPosition Then
                selMin = maxDragPosition
            End If

            If selMax < selMin Then
                selMax = selMin
            End If

            ' Update the slider percent values
            UpdateSliderPositions()

            ActiveSlider = SliderThumb.Head

            ' Redraw the slider bar
            Invalidate(True)

            OnValueChanging(EventArgs.Empty)

            ' execute if the right slider is being grabbed
        ElseIf selMaxTracking Then
            Cursor = Cursors.SizeWE
            selMax = ev.X

            ' Set the right bound of the control so the selection cannot go over the max x value
            If selMax > maxDragPosition Then
                selMax = maxDragPosition
            End If

            ' Set the left bound of the control so the selection cannot go less than zero
            If selMax < minDragPosition Then
                selMax = minDragPosition
            End If

            If selMin > selMax Then
                selMin = selMax
            End If

            ' Update the slider percent values
            UpdateSliderPositions()

            ActiveSlider = SliderThumb.Tail

            ' Redraw the slider bar
            Invalidate(True)

            OnValueChanging(EventArgs.Empty)
        End If
    End Sub

    ' Update the display rectangle based on the slider positions
    Private Sub UpdateSelectionRects()
        Dim W As Integer = Me.Width
        Dim realW As Integer = W - (2 * sliderWidth) - 2

        If sliderMax = sliderMin Then
            selMin = minDragPosition
            selMax = minDragPosition
            Return
        End If

        selMin = minDragPosition + CInt(System.Math.Truncate(Math.Round((realW * (selectionStart - sliderMin)) / (sliderMax - sliderMin))))

        selMax = minDragPosition + CInt(System.Math.Truncate(Math.Round((realW * (selectionEnd - sliderMin)) / (sliderMax - sliderMin))))

    End Sub

    ' Update the slider percent values based on the position of the sliders
    Private Sub UpdateSliderPositions()
        Dim W As Integer = Me.Width
        Dim realW As Integer = W - (2 * sliderWidth) - 2

        selectionStart = sliderMin + ((sliderMax - sliderMin) * (selMin - minDragPosition)) / realW
        selectionEnd = sliderMin + ((sliderMax - sliderMin) * (selMax - minDragPosition)) / realW
    End Sub

    Private Sub SetUpSlider()
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.FromArgb(172, 168, 156)
        Height = 15
    End Sub

    Private Sub SliderControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Invalidate(True)
        Update()
    End Sub

    Private Sub SliderControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ActiveSlider = SliderThumb.Neither
    End Sub

    Public Sub OnValueCommitted(ByVal e As EventArgs)
        RaiseEvent ValueCommitted(Me, e)
    End Sub

    Public Sub OnValueChanging(ByVal e As EventArgs)
        RaiseEvent ValueChanging(Me, e)
    End Sub

    Private Sub SliderControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Invalidate(True)
    End Sub

    Private Sub SliderControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not Enabled Then
            Exit Sub
        End If

        If ActiveSlider = SliderThumb.Head Then
            If e.KeyChar = ">"c Then
                selectionStart += 1
                If selectionStart > sliderMax Then _
                    selectionStart = sliderMax
                If selectionEnd < selectionStart Then selectionEnd = selectionStart
                OnValueChanging(EventArgs.Empty)
                OnValueCommitted(EventArgs.Empty)

            ElseIf e.KeyChar = "<"c Then
                selectionStart -= 1
                If selectionStart < sliderMin Then selectionStart = sliderMin
                OnValueChanging(EventArgs.Empty)
                OnValueCommitted(EventArgs.Empty)
            End If
        ElseIf ActiveSlider = SliderThumb.Tail Then
            If e.KeyChar = ">"c Then
                selectionEnd += 1
                If selectionEnd > sliderMax Then selectionEnd = sliderMax
                OnValueChanging(EventArgs.Empty)
                OnValueCommitted(EventArgs.Empty)
            ElseIf e.KeyChar = "<"c Then
                selectionEnd -= 1
                If selectionEnd < sliderMin Then selectionEnd = sliderMin
                If selectionEnd < selectionStart Then selectionStart = selectionEnd
                OnValueChanging(EventArgs.Empty)
                OnValueCommitted(EventArgs.Empty)
            End If
        End If

        Invalidate(True)

        ' Regain focus
        Focus()
    End Sub

    Public Sub ResetToFullRange()
        SetUpperValue(GetMinimum())
        SetLowerValue(GetMaximum())
    End Sub

    Private Sub SliderTooltip_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles SliderTooltip.Popup

    End Sub

    Public Delegate Sub SliderEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub SliderMovedHandler(ByVal sender As Object, ByVal e As EventArgs)
End Class
