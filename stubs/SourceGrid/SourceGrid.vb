' Stand-in for SourceGrid (with DevAge.Drawing), a grid control the project needs and no registry here serves.

Namespace DevAge.Drawing
    Public Enum ContentAlignment
        MiddleLeft = 16
    End Enum
End Namespace

Namespace SourceGrid

    Public Enum CellOptimizeMode
        ForRows
    End Enum

    Public Enum GridSelectionMode
        Row
    End Enum

    Public Enum AutoSizeMode
        None
    End Enum

    Public Structure Position
        Public Row As Integer, Column As Integer
        Public Sub New(ByVal r As Integer, ByVal c As Integer)
            Row = r : Column = c
        End Sub
    End Structure

    Public Structure Range
        Public Start As Position, [End] As Position
        Public Sub New(ByVal startRow As Integer, ByVal startCol As Integer, ByVal endRow As Integer, ByVal endCol As Integer)
            Start = New Position(Math.Min(startRow, endRow), Math.Min(startCol, endCol))
            [End] = New Position(Math.Max(startRow, endRow), Math.Max(startCol, endCol))
        End Sub
        Friend Function Contains(ByVal p As Position) As Boolean
            Return p.Row >= Start.Row AndAlso p.Row <= [End].Row AndAlso p.Column >= Start.Column AndAlso p.Column <= [End].Column
        End Function
    End Structure

    Public Class RangeRegion
        Inherits List(Of Range)
        Friend Overloads Function Contains(ByVal p As Position) As Boolean
            Return Exists(Function(r) r.Contains(p))
        End Function
    End Class

    Public Class RangeRegionChangedEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub RangeRegionChangedEventHandler(ByVal sender As Object, ByVal e As RangeRegionChangedEventArgs)

    Public Structure CellContext
        Public Position As Position, Cell As Cells.ICell
        Friend Sub New(ByVal p As Position, ByVal c As Cells.ICell)
            Position = p : Cell = c
        End Sub
    End Structure

    Public Class RowInfo
        Public Property Tag As Object
        Friend Property Height As Integer = 20
        Friend ReadOnly Cells As New List(Of Cells.ICell)
    End Class

    Public Class ColumnInfo
        Public Property Width As Integer = 80
        Public Property AutoSizeMode As AutoSizeMode
    End Class

    Public Class RowInfoCollection
        Inherits CollectionBase(Of RowInfo)
        Friend Sub New(ByVal g As Grid)
            MyBase.New(g)
        End Sub
        Public Sub Move(ByVal fromIndex As Integer, ByVal toIndex As Integer)
            Dim r As RowInfo = L(fromIndex)
            L.RemoveAt(fromIndex)
            L.Insert(toIndex, r)
            Changed()
        End Sub
    End Class

    Public Class ColumnInfoCollection
        Inherits CollectionBase(Of ColumnInfo)
        Friend Sub New(ByVal g As Grid)
            MyBase.New(g)
        End Sub
    End Class

    ' Shared shape of the row and column lists: every change repaints the grid.
    Public MustInherit Class CollectionBase(Of T As New)
        Implements IEnumerable(Of T)
        Friend ReadOnly L As New List(Of T)
        Protected ReadOnly G As Grid
        Friend Sub New(ByVal g As Grid)
            Me.G = g
        End Sub
        Protected Sub Changed()
            G.Changed()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return L.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return L(index)
            End Get
        End Property
        Public Sub Insert(ByVal index As Integer)
            InsertRange(index, 1)
        End Sub
        Public Sub InsertRange(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                L.Insert(index, New T)
            Next
            Changed()
        End Sub
        Public Sub Remove(ByVal index As Integer)
            L.RemoveAt(index)
            Changed()
        End Sub
        Public Sub Clear()
            L.Clear()
            Changed()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return L.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return L.GetEnumerator()
        End Function
    End Class

    Public Class Grid
        Inherits ScrollableControl

        Public Sub New()
            Rows = New RowInfoCollection(Me)
            Columns = New ColumnInfoCollection(Me)
            Selection = New Selection.SelectionBase(Me)
            DoubleBuffered = True
            AutoScroll = True
            BackColor = SystemColors.Window
            SetStyle(ControlStyles.Selectable, True)
        End Sub

        Public ReadOnly Property Rows As RowInfoCollection
        Public ReadOnly Property Columns As ColumnInfoCollection
        Public ReadOnly Property Selection As Selection.SelectionBase
        Public Property FixedRows As Integer
        Public Property EnableSort As Boolean
        Public Property OptimizeMode As CellOptimizeMode
        Public Property SelectionMode As GridSelectionMode
        Public Property ToolTipText As String

        Public Property ColumnsCount As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal v As Integer)
                If v > Columns.Count Then Columns.InsertRange(Columns.Count, v - Columns.Count)
                While Columns.Count > v
                    Columns.Remove(Columns.Count - 1)
                End While
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Cells.ICell
            Get
                Dim c As List(Of Cells.ICell) = Rows(row).Cells
                Return If(col < c.Count, c(col), Nothing)
            End Get
            Set(ByVal v As Cells.ICell)
                Dim c As List(Of Cells.ICell) = Rows(row).Cells
                While c.Count <= col
                    c.Add(Nothing)
                End While
                c(col) = v
                If v IsNot Nothing Then v.Grid = Me
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property CompleteRange As Range
            Get
                Return New Range(0, 0, Rows.Count - 1, Columns.Count - 1)
            End Get
        End Property

        Friend Sub Changed()
            Dim w As Integer = 0, h As Integer = 0
            For Each c As ColumnInfo In Columns
                w += c.Width
            Next
            For Each r As RowInfo In Rows
                h += r.Height
            Next
            AutoScrollMinSize = New Size(w, h)
            Invalidate()
        End Sub

        ' Top edge of a row on screen; fixed rows stay put while the others scroll.
        Private Function RowTop(ByVal row As Integer) As Integer
            Dim y As Integer = If(row < FixedRows, 0, AutoScrollPosition.Y)
            For i As Integer = 0 To row - 1
                y += Rows(i).Height
            Next
            Return y
        End Function

        Private Function HitTest(ByVal p As Point) As Position
            Dim x As Integer = AutoScrollPosition.X, col As Integer = -1
            For i As Integer = 0 To Columns.Count - 1
                If p.X >= x AndAlso p.X < x + Columns(i).Width Then col = i
                x += Columns(i).Width
            Next
            For i As Integer = 0 To Rows.Count - 1
                Dim t As Integer = RowTop(i)
                If p.Y >= t AndAlso p.Y < t + Rows(i).Height AndAlso (i < FixedRows OrElse p.Y >= RowTop(FixedRows) - AutoScrollPosition.Y) Then Return New Position(i, col)
            Next
            Return New Position(-1, -1)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            ' Scrolling rows first, then the fixed rows over them.
            For pass As Integer = 0 To 1
                For r As Integer = If(pass = 0, FixedRows, 0) To If(pass = 0, Rows.Count, Math.Min(FixedRows, Rows.Count)) - 1
                    Dim y As Integer = RowTop(r), x As Integer = AutoScrollPosition.X
                    If y > ClientSize.Height OrElse y + Rows(r).Height < 0 Then Continue For
                    For c As Integer = 0 To Columns.Count - 1
                        Dim rc As New Rectangle(x, y, Columns(c).Width, Rows(r).Height)
                        x += rc.Width
                        Dim cell As Cells.ICell = Me(r, c)
                        If pass = 1 AndAlso cell Is Nothing Then g.FillRectangle(SystemBrushes.Control, rc)
                        If cell IsNot Nothing Then cell.View.Draw(g, rc, cell)
                        Dim p As New Position(r, c)
                        If Selection.GetSelectionRegion().Contains(p) Then
                            Using b As New SolidBrush(If(Selection.Focus.Row = r, Selection.FocusBackColor, Selection.BackColor))
                                g.FillRectangle(b, rc)
                            End Using
                        End If
                        g.DrawRectangle(Pens.LightGray, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                    Next
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim p As Position = HitTest(e.Location)
            If p.Row < 0 OrElse p.Column < 0 Then Return
            If p.Row >= FixedRows Then
                Selection.SelectOnly(New Range(p.Row, 0, p.Row, Columns.Count - 1))
                Selection.Focus = p
            End If
            Dim cell As Cells.ICell = Me(p.Row, p.Column)
            If cell IsNot Nothing Then
                For Each ctl As Cells.Controllers.IController In cell.Controllers.ToArray()
                    ctl.OnClick(New CellContext(p, cell), e)
                Next
            End If
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal k As Keys) As Boolean
            Return k = Keys.Up OrElse k = Keys.Down OrElse MyBase.IsInputKey(k)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim r As Integer = Selection.Focus.Row + If(e.KeyCode = Keys.Down, 1, If(e.KeyCode = Keys.Up, -1, 0))
            If e.Handled OrElse e.Modifiers <> Keys.None OrElse r = Selection.Focus.Row OrElse r < FixedRows OrElse r >= Rows.Count Then Return
            Selection.SelectOnly(New Range(r, 0, r, Columns.Count - 1))
            Selection.FocusRow(r)
        End Sub
    End Class

End Namespace

Namespace SourceGrid.Selection

    Public Class SelectionBase
        Private ReadOnly _grid As Grid
        Private ReadOnly _region As New RangeRegion
        Public Event SelectionChanged As RangeRegionChangedEventHandler
        Public Property EnableMultiSelection As Boolean = True
        Public Property BackColor As Color = Color.FromArgb(90, SystemColors.Highlight)
        Public Property FocusBackColor As Color = Color.FromArgb(140, SystemColors.Highlight)
        Friend Property Focus As New Position(-1, -1)

        Friend Sub New(ByVal g As Grid)
            _grid = g
        End Sub

        Public Function IsEmpty() As Boolean
            Return _region.Count = 0
        End Function

        Public Function GetSelectionRegion() As RangeRegion
            Dim r As New RangeRegion
            r.AddRange(_region)
            Return r
        End Function

        Private Sub Raise()
            _grid.Invalidate()
            RaiseEvent SelectionChanged(Me, New RangeRegionChangedEventArgs)
        End Sub

        Public Sub ResetSelection(ByVal maintainFocus As Boolean)
            If Not maintainFocus Then Focus = New Position(-1, -1)
            If _region.Count = 0 Then Return
            _region.Clear()
            Raise()
        End Sub

        Public Sub SelectRange(ByVal r As Range, ByVal [select] As Boolean)
            If Not EnableMultiSelection Then _region.Clear() : r = New Range(r.Start.Row, r.Start.Column, r.Start.Row, r.End.Column)
            _region.Add(r)
            Raise()
        End Sub

        Friend Sub SelectOnly(ByVal r As Range)
            _region.Clear()
            _region.Add(r)
            Raise()
        End Sub

        Public Sub SelectRow(ByVal row As Integer, ByVal [select] As Boolean)
            SelectRange(New Range(row, 0, row, Math.Max(0, _grid.Columns.Count - 1)), [select])
        End Sub

        Public Sub FocusRow(ByVal row As Integer)
            Focus = New Position(row, 0)
            _grid.Invalidate()
        End Sub
    End Class

End Namespace

Namespace SourceGrid.Cells

    Public Interface ICellVirtual
        Property View As Views.IView
        ReadOnly Property Controllers As List(Of Controllers.IController)
        Sub AddController(ByVal c As Controllers.IController)
        Sub RemoveController(ByVal c As Controllers.IController)
    End Interface

    Public Interface ICell
        Inherits ICellVirtual
        Property Value As Object
        ReadOnly Property DisplayText As String
        Property Grid As Grid
    End Interface

    Public Class Cell
        Implements ICell
        Private _value As Object
        Public Property View As Views.IView = Views.Cell.Default Implements ICellVirtual.View
        Public ReadOnly Property Controllers As New List(Of Controllers.IController) Implements ICellVirtual.Controllers
        Public Property Grid As Grid Implements ICell.Grid

        Public Sub New(ByVal value As Object)
            _value = value
        End Sub

        Public Overridable Property Value As Object Implements ICell.Value
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                _value = v
                If Grid IsNot Nothing Then Grid.Invalidate()
            End Set
        End Property

        Public Overridable ReadOnly Property DisplayText As String Implements ICell.DisplayText
            Get
                Return If(_value Is Nothing, "", _value.ToString())
            End Get
        End Property

        Public Sub AddController(ByVal c As Controllers.IController) Implements ICellVirtual.AddController
            Controllers.Add(c)
        End Sub
        Public Sub RemoveController(ByVal c As Controllers.IController) Implements ICellVirtual.RemoveController
            Controllers.Remove(c)
        End Sub
    End Class

    Public Class CheckBox
        Inherits Cell
        Private ReadOnly Caption As String
        Public Sub New(ByVal caption As String, ByVal checked As Boolean)
            MyBase.New(checked)
            Me.Caption = caption
            View = Views.CheckBox.Default
            AddController(SourceGrid.Cells.Controllers.CheckBox.Default)
        End Sub
        Public Property Checked As Boolean
            Get
                Return CBool(Value)
            End Get
            Set(ByVal v As Boolean)
                Value = v
            End Set
        End Property
        Public Overrides ReadOnly Property DisplayText As String
            Get
                Return Caption
            End Get
        End Property
    End Class

    Public Class ColumnHeader
        Inherits Cell
        Public Property AutomaticSortEnabled As Boolean = True
        Public Sub New(ByVal text As String)
            MyBase.New(text)
            View = Views.ColumnHeader.Default
        End Sub
    End Class

End Namespace

Namespace SourceGrid.Cells.Views

    Public Interface IView
        Sub Draw(ByVal g As Graphics, ByVal r As Rectangle, ByVal cell As ICell)
    End Interface

    Public Class Cell
        Implements IView
        Friend Shared ReadOnly [Default] As New Cell
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = SystemColors.WindowText

        Public Overridable Sub Draw(ByVal g As Graphics, ByVal r As Rectangle, ByVal cell As ICell) Implements IView.Draw
            If BackColor.A <> 0 Then
                Using b As New SolidBrush(BackColor)
                    g.FillRectangle(b, r)
                End Using
            End If
            TextRenderer.DrawText(g, cell.DisplayText, SystemFonts.DefaultFont, Rectangle.Inflate(r, -2, 0), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class

    Public Class CheckBox
        Inherits Cell
        Friend Shared Shadows ReadOnly [Default] As New CheckBox
        Public Property CheckBoxAlignment As DevAge.Drawing.ContentAlignment

        Public Overrides Sub Draw(ByVal g As Graphics, ByVal r As Rectangle, ByVal cell As ICell)
            Dim t As String = cell.DisplayText
            Dim x As Integer = r.X + 2, y As Integer = r.Y + (r.Height - 13) \ 2
            If BackColor.A <> 0 Then
                Using b As New SolidBrush(BackColor)
                    g.FillRectangle(b, r)
                End Using
            End If
            ControlPaint.DrawCheckBox(g, x, y, 13, 13, If(CBool(If(cell.Value, False)), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            If Not String.IsNullOrEmpty(t) Then TextRenderer.DrawText(g, t, SystemFonts.DefaultFont, Rectangle.FromLTRB(x + 16, r.Y, r.Right, r.Bottom), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class

    Public Class ColumnHeader
        Inherits Cell
        Friend Shared Shadows ReadOnly [Default] As New ColumnHeader With {.BackColor = SystemColors.Control}
        Public Overrides Sub Draw(ByVal g As Graphics, ByVal r As Rectangle, ByVal cell As ICell)
            MyBase.Draw(g, r, cell)
            ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner)
        End Sub
    End Class

End Namespace

Namespace SourceGrid.Cells.Controllers

    Public Interface IController
        Sub OnClick(ByVal sender As CellContext, ByVal e As EventArgs)
    End Interface

    Public Class ControllerBase
        Implements IController
        Public Overridable Sub OnClick(ByVal sender As CellContext, ByVal e As EventArgs) Implements IController.OnClick
        End Sub
    End Class

    ' Toggles a check-box cell when it is clicked.
    Public Class CheckBox
        Inherits ControllerBase
        Public Shared ReadOnly [Default] As New CheckBox
        Public Overrides Sub OnClick(ByVal sender As CellContext, ByVal e As EventArgs)
            Dim c As Cells.CheckBox = TryCast(sender.Cell, Cells.CheckBox)
            If c IsNot Nothing Then c.Checked = Not c.Checked
        End Sub
    End Class

End Namespace
