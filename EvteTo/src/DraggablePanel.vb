' A panel the user drags around inside its parent with the left mouse button, which also stores
' caption, color and border style settings behind Get/Set method pairs. MouseDown saves the cursor
' and the press point, sets the drag flag, limits the cursor to a rectangle on screen and brings
' the panel to the front. While the flag is set, MouseMove places the panel so the grabbed point
' follows the cursor. MouseUp or a loss of mouse capture clears the flag, lifts the cursor limit
' and restores the saved cursor. SetDragging is the only member that calls the OnDragStarted and
' OnDragEnded hooks; the mouse handlers set the flag directly and never call them.
Partial NotInheritable Class DraggablePanel
#Region "Fields"
    ''' <summary>
    ''' Holds the cursor shown before a drag starts, so that MouseUp and MouseCaptureChanged can put
    ''' it back.
    ''' </summary>
    Private m_previousCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.Default
    ''' <summary>
    ''' Press point in the panel's own client coordinates; MouseMove subtracts it so the panel keeps
    ''' the same grab offset under the cursor.
    ''' </summary>
    Private m_dragOffset As Point
    Private m_offsetX As Long = 0
    Private m_offsetY As Long = 0
    Private m_caption As String = String.Empty
    Private m_isDragging As Boolean = False
    Private m_borderColor As Color = Color.Black
    Private m_contentBackColor As Color = Color.AliceBlue
    Private m_titleForeColor As Color = Color.White
    Private m_titleBackColor As Color = Color.Black
    Private m_outerBorderStyle As BorderStyle = BorderStyle.FixedSingle
    Private m_innerBorderStyle As BorderStyle = BorderStyle.Fixed3D
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        Call Me.InitializeComponent()

    End Sub
#End Region

#Region "Methods"
    Public Function IsDragging2() As Boolean
        Return Me.m_isDragging
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Sets the drag flag, then calls OnDragStarted for True or OnDragEnded for False.
    ''' </summary>
    Public Sub SetDragging(ByVal value As Boolean)
        Me.m_isDragging = value

        If value = True Then
            OnDragStarted()
        Else
            OnDragEnded()
        End If
    End Sub

    Public Function GetCaption() As String
        Return Me.m_caption
    End Function

    ''' <summary>
    ''' Keeps the caption in the field and also shows it on TitleBar, then moves TitleBar to the
    ''' back of the z-order.
    ''' </summary>
    Public Sub SetCaption(ByVal value As String)
        Me.m_caption = value
        Me.TitleBar.Text = value
        Me.TitleBar.SendToBack()
    End Sub

    Public Function GetBorderColor() As Color
        Return Me.m_borderColor
    End Function

    Public Sub SetBorderColor(ByVal value As Color)
        Me.m_borderColor = value
    End Sub

    Public Function GetContentBackColor() As Color
        Return Me.m_contentBackColor
    End Function

    Public Sub SetContentBackColor(ByVal value As Color)
        Me.m_contentBackColor = value
    End Sub

    Public Function GetTitleForeColor() As Color
        Return Me.m_titleForeColor
    End Function

    Public Sub SetTitleForeColor(ByVal value As Color)
        Me.m_titleForeColor = value
    End Sub

    Public Function GetTitleBackColor() As Color
        Return Me.m_titleBackColor
    End Function

    Public Sub SetTitleBackColor(ByVal value As Color)
        Me.m_titleBackColor = value
    End Sub

    Public Function GetOuterBorderStyle() As BorderStyle
        Return Me.m_outerBorderStyle
    End Function

    Public Sub SetOuterBorderStyle(ByVal value As BorderStyle)
        Me.m_outerBorderStyle = value
    End Sub

    Public Function GetInnerBorderStyle() As BorderStyle
        Return Me.m_innerBorderStyle
    End Function

    Public Sub SetInnerBorderStyle(ByVal value As BorderStyle)
        Me.m_innerBorderStyle = value
    End Sub

#End Region

#Region "Subs"
    Public Sub ApplyLayout(ByVal tab As TabPage)
        Try

        Finally
        End Try
    End Sub

#End Region

#Region "Methods"
    Public Sub OnDragStarted()
    End Sub

    Public Sub OnDragEnded()
    End Sub

#End Region

#Region "Mouse Methods"
    Private Sub DraggablePanel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            Me.m_isDragging = True
            Me.m_previousCursor = Me.Cursor
            Me.m_dragOffset = e.Location
            Me.m_offsetX = -e.X
            Me.m_offsetY = -e.Y
            Dim dynMouseX As Integer = Me.Parent.PointToClient(Control.MousePosition).X - CType(sender, Control).Location.X
            Dim dynMouseY As Integer = Me.Parent.PointToClient(Control.MousePosition).Y - CType(sender, Control).Location.Y
            ' Width of the cursor limit: the parent width less the part of the panel to the right
            ' of the grab point, e.g. a 500-wide parent, a 200-wide panel and a grab at x 30 give
            ' 500 - 170 = 330.
            Dim ulbrParent As Integer = Me.Parent.Width - (CType(sender, Control).Width - dynMouseX)
            Dim llbrParent As Integer = Me.Parent.Height - (CType(sender, Control).Height - dynMouseY)

            Dim dynLeft As Integer = Me.PointToScreen(CType(sender, Control).Location).X - CType(Me.Parent.Location.X, Integer)
            dynLeft = Control.MousePosition.X - dynLeft
            Dim dynTop As Integer = Me.PointToScreen(CType(sender, Control).Location).Y - CType(Me.Parent.Location.Y, Integer)
            dynTop = Control.MousePosition.Y - dynTop

            Me.Cursor = New System.Windows.Forms.Cursor(Windows.Forms.Cursor.Current.Handle)
            ' RectangleToScreen turns the rectangle from this panel's client coordinates into the
            ' screen coordinates that Cursor.Clip uses.
            Windows.Forms.Cursor.Clip = Me.RectangleToScreen(New System.Drawing.Rectangle(dynLeft, dynTop, ulbrParent, llbrParent))
            Me.Cursor = Cursors.SizeAll
            CType(sender, Control).Invalidate()
            Me.BringToFront()

        End If

    End Sub

    Private Sub DraggablePanel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (Me.m_isDragging = True) Then
            Dim p2 As Point = Me.Parent.PointToClient(Windows.Forms.Cursor.Position)
            ' Example: a press at (10,5) with the cursor at (110,55) in the parent's client area
            ' moves the panel to (100,50).
            Dim dynNewLocation As New Point((p2.X - Me.m_dragOffset.X), (p2.Y - Me.m_dragOffset.Y))
            sender.Location = dynNewLocation
        End If
    End Sub

    Private Sub DraggablePanel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.m_isDragging = False
        ' An empty rectangle removes the cursor limit set in MouseDown.
        Windows.Forms.Cursor.Clip = New Rectangle()
        Me.Cursor = Me.m_previousCursor
        CType(sender, Control).Invalidate()

    End Sub

    ''' <summary>
    ''' Runs the same reset as MouseUp, so a drag also ends when the panel loses mouse capture
    ''' without getting a MouseUp.
    ''' </summary>
    Private Sub DraggablePanel_MouseCaptureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseCaptureChanged
        Me.m_isDragging = False
        Windows.Forms.Cursor.Clip = New Rectangle()
        Me.Cursor = Me.m_previousCursor
        CType(sender, Control).Invalidate()
    End Sub

#End Region

End Class
