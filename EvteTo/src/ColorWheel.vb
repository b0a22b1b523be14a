' Draws a round colour picker one pixel at a time and turns a click into SelectedColor. Painting
' and clicking use the same mapping: red is the x coordinate, green is the y coordinate, and blue
' rises with distance from the centre. After each click, every delegate added through
' AddColorPickedHandler runs with no arguments, and then base Click handling runs. Listeners
' therefore read SelectedColor themselves.
Option Strict On
Imports System.Math

Friend NotInheritable Class ColorWheel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This only sets the loop order in OnPaint: angle outermost when True, radius outermost when
    ''' False. Both orders paint the same pixels.
    ''' </summary>
    Public FillWheel As Boolean
    Public SelectedColor As Color

    Private _clickPoint As Point

    Private _colorPicked As ColorPickedHandler

    Public Delegate Sub ColorPickedHandler()

    Private Sub SetDefaults()
        Me.Name = "picColourCircle"
        Me.Size = New Size(255, 255)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim xoffset As Integer = 1

        ' At the default width of 255, diameter is 253, colourRadius is 126 and centre is 127, so
        ' x and y stay within 1..253 and are valid FromArgb components. Widths above 257 would
        ' produce values over 255.
        Dim diameter As Integer = Me.ClientRectangle.Width - 2

        'radius of circle for all colours
        Dim colourRadius As Integer = diameter \ 2

        Dim xPoint As Integer = 10
        Dim yPoint As Integer = 10

        'centre of the circle
        Dim centre As Integer = xoffset + colourRadius

        Dim theta As Double = 0

        e.Graphics.FillRectangle(New SolidBrush(Me.BackColor), Me.ClientRectangle)

        If FillWheel Then
            theta = 0
            While theta < 2 * PI
                Dim radius As Double = 0
                While radius < colourRadius
                    xPoint = centre + CInt(radius * Cos(theta))
                    yPoint = centre - CInt(radius * Sin(theta))

                    'draw pixel
                    Dim pixel As New Rectangle(xPoint, yPoint, 1, 1)
                    ' At radius 63 and theta 0, the pixel is (190, 127) and blue is Fix(63 / 126 *
                    ' 255) = 127. Radius stops before colourRadius, so blue stays below 255.
                    Using brush As New SolidBrush(Color.FromArgb(xPoint, yPoint, CInt(Fix((radius / colourRadius) * 255))))
                        e.Graphics.FillRectangle(brush, pixel)
                    End Using
                    radius += 1
                End While
                ' A step of 0.003 radians gives about 2095 angles per ring, which covers the
                ' roughly 785-pixel rim closely.
                theta += 0.003
            End While

        Else
            Dim radius As Double = 0
            While radius < colourRadius
                theta = 0
                While theta < 2 * PI
                    xPoint = centre + CInt(radius * Cos(theta))
                    yPoint = centre - CInt(radius * Sin(theta))

                    'draw pixel
                    Dim pixel As New Rectangle(xPoint, yPoint, 1, 1)
                    Using brush As New SolidBrush(Color.FromArgb(xPoint, yPoint, CInt(Fix((radius / colourRadius) * 255))))
                        e.Graphics.FillRectangle(brush, pixel)
                    End Using
                    theta += 0.003
                End While
                radius += 1
            End While
        End If

    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)> _
    Public Sub AddColorPickedHandler(ByVal handler As ColorPickedHandler)
        ' Synchronized locks this instance, so concurrent add and remove calls are serialised.
        ' Combining with Nothing yields just the handler.
        _colorPicked = CType([Delegate].Combine(_colorPicked, handler), ColorPickedHandler)
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)> _
    Public Sub RemoveColorPickedHandler(ByVal handler As ColorPickedHandler)
        ' Removing the last handler leaves _colorPicked as Nothing, which OnMouseDown checks
        ' before invoking it.
        _colorPicked = CType([Delegate].Remove(_colorPicked, handler), ColorPickedHandler)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' These are the click's offsets from the wheel centre. At width 255, both subtract 125.
        Dim x As Integer = e.X - (Me.Width - 2) \ 2 + 1
        Dim y As Integer = e.Y - (Me.Width - 2) \ 2 + 1

        _clickPoint.X = e.X
        _clickPoint.Y = e.Y

        ' A click outside these bounds leaves SelectedColor unchanged, but the handlers below
        ' still run.
        If e.Y < 255 AndAlso e.X < 255 Then

            'Threshold normalise
            If CInt(Fix(Sqrt((x * x) + (y * y)))) < 255 Then
                If e.Y > 0 AndAlso e.X > 0 Then
                    Dim colourRadius As Integer = (Me.ClientRectangle.Width - 2) \ 2
                    ' At width 255, a click at (200, 127) gives x = 75, y = 2, a distance of about
                    ' 75.03 and blue = Fix(75.03 / 126 * 255) = 151. Min caps blue for clicks
                    ' beyond the painted disc.
                    SelectedColor = Color.FromArgb(e.X, e.Y, CInt(Fix(Min(255.0, (Sqrt((x * x) + (y * y)) / colourRadius) * 255))))
                End If
            End If

        End If

        'change colour
        If _colorPicked IsNot Nothing Then
            _colorPicked.Invoke()
        End If

        MyBase.OnClick(e) 'raiseevent click

    End Sub

End Class
