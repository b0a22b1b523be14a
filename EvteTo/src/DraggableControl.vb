Imports System.Runtime.CompilerServices

Friend NotInheritable Class DraggableControl
    Inherits Control

    Public Delegate Sub MovedHandler()

    Private _dragging As Boolean
    Private _dragOffset As Point
    Private _movedListeners As MovedHandler

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddMovedListener(ByVal handler As MovedHandler)
        _movedListeners = CType([Delegate].Combine(_movedListeners, handler), MovedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveMovedListener(ByVal handler As MovedHandler)
        _movedListeners = CType([Delegate].Remove(_movedListeners, handler), MovedHandler)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _dragging Then
            If Parent.ClientRectangle.Contains(e.X + Left, e.Y + Top) Then
                Location = New Point(e.X + Left, e.Y + Top)
                Invalidate()
            End If
            If Not _movedListeners Is Nothing Then _movedListeners.Invoke()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        _dragging = False
        If Not _movedListeners Is Nothing Then _movedListeners.Invoke()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        _dragging = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.FillRectangle(New SolidBrush(Color.Blue), ClientRectangle)
        e.Graphics.FillEllipse(New SolidBrush(Color.White), ClientRectangle)
        e.Graphics.DrawEllipse(New Pen(Color.Black, 1.0F), ClientRectangle)
    End Sub
End Class
