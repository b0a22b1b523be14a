' A Windows Forms control that paints a grid of numeric cells as a heat map, colouring each cell
' by where its value falls between the smallest and largest value shown, and lets the user select,
' step, type, paste, copy and undo values with mouse and keyboard. The row and column axis lists
' decide how much of the fixed 101 by 101 cell array is laid out, and OnPaint gives each laid-out
' cell the Bounds that OnMouseMove and TryGetCellAt hit-test against. Edits flow from the key and
' paste handlers through ApplyCellText, which parses text and templates, into ApplyCellValue,
' which range-checks through CheckRange, stores the raw byte and the displayed value, and raises
' the cell-edited callback. PushUndo saves snapshots before edits, and Undo and UndoAll replay
' them through ApplyCellValue. Input handling is wrapped in paired ToggleBusy calls that show a
' wait cursor, then repaint and refocus.
Imports System.Runtime.CompilerServices

Partial Friend Class HeatGridControl
    Inherits Control

    ''' <summary>
    ''' Chooses what ReadCellValue reports for a cell. That choice drives the painted numbers, the
    ''' colour range, the editor's start value and the neighbour averages; only SampleAverage maps a
    ''' zero to NaN.
    ''' </summary>
    Public Enum ValueMode
        CellValue = 0
        SampleMinimum
        SampleCount
        SampleMaximum
        SampleAverage
    End Enum

#Region "Variables"
    ''' <summary>
    ''' Put in front of the text built by BuildCellText when it is not empty.
    ''' </summary>
    Public Prefix As String = String.Empty
    ''' <summary>
    ''' WriteCellValue restarts this timer on every write, and each tick sorts the sample lists that
    ''' are flagged as needing it.
    ''' </summary>
    Private WithEvents _sortTimer As Timer
    Private gridLineColor As Color
    Private cellBackColor As Color
    Private xAxisLabel As String
    Private yAxisLabel As String
    Private numberFormat As String
    Private valueFormat As String
    ''' <summary>
    ''' Template that ApplyCellValue fills with the adjusted value and evaluates to get the number
    ''' stored through SetValue.
    ''' </summary>
    Private cellFormat As String
    ''' <summary>
    ''' Template that ApplyCellText fills with the parsed input and evaluates; the result becomes
    ''' the value passed to ApplyCellValue.
    ''' </summary>
    Private emptyText As String = String.Empty
    ''' <summary>
    ''' Inclusive limits tested by CheckRange; a value outside them is rejected and the cell is left
    ''' as it was.
    ''' </summary>
    Private upperLimit As Integer
    Private lowerLimit As Integer
    ''' <summary>
    ''' When this equals a particular string from StringTable, CheckRange treats values as signed
    ''' bytes; otherwise it checks values as given.
    ''' </summary>
    Private valueType As String

    Private currentValueMode As ValueMode
    Private cellFont As Font

    Private rowAxis As AxisList
    Private columnAxis As AxisList

    ''' <summary>
    ''' Indices run from 0 to 100 in both directions, but only the first rowAxis.Count by
    ''' columnAxis.Count cells are laid out and painted.
    ''' </summary>
    Private cells(100, 100) As Cell2
    ''' <summary>
    ''' Precomputed colours for palette indices 0 to 100. GetPaletteBrush creates brushes from them
    ''' on first use and then reuses them.
    ''' </summary>
    Private paletteColors(101) As Color
    Private paletteBrushes(101) As Brush
    ''' <summary>
    ''' Cell under the mouse, or -1 in both fields when the pointer is over no cell. OnMouseMove
    ''' sets it and BuildCellText reads it.
    ''' </summary>
    Private hoverX As Integer
    Private hoverY As Integer
    ''' <summary>
    ''' Moving end of the selection; with anchorRow and anchorColumn it spans the selected
    ''' rectangle.
    ''' </summary>
    Private cursorCell As Point
    Private isEditing As Boolean = False
    Private highlightColor As Color = Color.Green

    ''' <summary>
    ''' True while the left button drags across cells, so SelectRange extends the rectangle. It is
    ''' cleared on mouse down, mouse up, single-cell moves and focus loss unless that is suppressed.
    ''' </summary>
    Public IsDragging As Boolean = False
    Private anchorRow As Integer
    Private anchorColumn As Integer
    ''' <summary>
    ''' False between the two calls of a ToggleBusy pair; the mouse-down and click handlers do
    ''' nothing while it is False.
    ''' </summary>
    Private isReady As Boolean
    Private savedCursor As Cursor
    ''' <summary>
    ''' Lets C and V act as Control combinations on key up even when Control.ModifierKeys no longer
    ''' reports Control.
    ''' </summary>
    Private controlKeyDown As Boolean = False
    Private shiftKeyDown As Boolean = False
    ''' <summary>
    ''' Toggled by the mute key. While it is set, the step keys smooth the neighbours through
    ''' CloneNeighbours instead of stepping each selected cell.
    ''' </summary>
    Private cloneMode As Boolean = False
    ''' <summary>
    ''' Each entry holds raw bytes and enabled flags captured before an edit. Undo pops one entry;
    ''' UndoAll replays all of them, newest first.
    ''' </summary>
    Private undoStack As New Stack(Of List(Of Record))

    Public CellValue As Double = 0

    ''' <summary>
    ''' ToggleBusy sets this, and while it is True the LostFocus handler leaves IsDragging as it is.
    ''' </summary>
    Public SuppressFocusReset As Boolean

    ''' <summary>
    ''' Multicast lists kept by the Add and Remove methods. Each is tested for Nothing before it is
    ''' invoked, because a list with no handlers is stored as Nothing.
    ''' </summary>
    Private hoverSubscribers As CellHoverHandler
    Private selectionSubscribers As SelectionChangedHandler
    Private dragEndedSubscribers As DragEndedHandler
    Private cellEditedSubscribers As CellEditedHandler
    Private gridResetSubscribers As GridResetHandler

    ''' <summary>
    ''' Caps how many setting names BuildCellText joins.
    ''' </summary>
    Private maxCopyCount As Integer = 40

    ''' <summary>
    ''' Top-left corner of the painted grid. Axis labels fill the first row and column, so cell
    ''' (0,0) starts one CellSize to the right of and below Origin.
    ''' </summary>
    Public Origin As Point
    Public CellSize As Size = New Size(40, 18)

#End Region

    Public Sub New()
        If cellFont Is Nothing Then cellFont = Font
        ' ResetGrid runs before the axis lists are created; it only needs the cell array, and no
        ' reset subscribers can exist yet.
        ResetGrid()
        _sortTimer = New Timer()
        _sortTimer.Enabled = False
        ' Sorting waits until writes have paused for 500 ms.
        _sortTimer.Interval = 500
        ' Double buffering, with all painting done in OnPaint, keeps the full repaint that each
        ' Redraw triggers from flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        currentValueMode = ValueMode.CellValue
        valueFormat = StringTable.egs(-1388889401)
        rowAxis = New AxisList()
        columnAxis = New AxisList()
        gridLineColor = Color.FromArgb(172, 168, 156)
        cellBackColor = Color.White
        isReady = True
        ' Indices 0 to 100 match the range GetPaletteBrush can produce.
        For index As Integer = 0 To 100
            paletteColors(index) = GetPaletteColor(index)
        Next
        cursorCell.X = 0
        cursorCell.Y = 0
        ' Keeps the selection consistent with the cursor starting at (0,0).
        cells(0, 0).IsSelected = True
    End Sub

#Region "Events"
    Public Delegate Sub CellEditedHandler()
    Public Delegate Sub SelectionChangedHandler(ByVal sender As Object, ByVal x As Integer, ByVal y As Integer, ByVal dragging As Boolean)
    Public Delegate Sub CellHoverHandler(ByVal sender As Object, ByVal x As Integer, ByVal y As Integer)
    Public Delegate Sub GridResetHandler()
    Public Delegate Sub DragEndedHandler()

    ''' <summary>
    ''' Synchronized locks this instance during the read-combine-write, so concurrent Add and Remove
    ''' calls do not lose a subscriber. Combine with a Nothing list returns just the handler.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddHoverHandler(ByVal handler As CellHoverHandler)
        hoverSubscribers = CType([Delegate].Combine(hoverSubscribers, handler), CellHoverHandler)
    End Sub

    ''' <summary>
    ''' Removing the last handler leaves Nothing, and removing one that was never added leaves the
    ''' list unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveHoverHandler(ByVal handler As CellHoverHandler)
        hoverSubscribers = CType([Delegate].Remove(hoverSubscribers, handler), CellHoverHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddSelectionHandler(ByVal handler As SelectionChangedHandler)
        selectionSubscribers = CType([Delegate].Combine(selectionSubscribers, handler), SelectionChangedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveSelectionHandler(ByVal handler As SelectionChangedHandler)
        selectionSubscribers = CType([Delegate].Remove(selectionSubscribers, handler), SelectionChangedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddDragEndedHandler(ByVal handler As DragEndedHandler)
        dragEndedSubscribers = CType([Delegate].Combine(dragEndedSubscribers, handler), DragEndedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveDragEndedHandler(ByVal handler As DragEndedHandler)
        dragEndedSubscribers = CType([Delegate].Remove(dragEndedSubscribers, handler), DragEndedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddCellEditedHandler(ByVal handler As CellEditedHandler)
        cellEditedSubscribers = CType([Delegate].Combine(cellEditedSubscribers, handler), CellEditedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveCellEditedHandler(ByVal handler As CellEditedHandler)
        cellEditedSubscribers = CType([Delegate].Remove(cellEditedSubscribers, handler), CellEditedHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddGridResetHandler(ByVal handler As GridResetHandler)
        gridResetSubscribers = CType([Delegate].Combine(gridResetSubscribers, handler), GridResetHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveGridResetHandler(ByVal handler As GridResetHandler)
        gridResetSubscribers = CType([Delegate].Remove(gridResetSubscribers, handler), GridResetHandler)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the live stack, not a copy, so pushing or popping through it changes what Undo and
    ''' UndoAll see.
    ''' </summary>
    Public Function GetUndoStack() As Stack(Of List(Of Record))
        Return undoStack
    End Function
    Public Function GetHighlightColor() As Color
        Return highlightColor
    End Function
    Public Sub SetHighlightColor(value As Color)
        highlightColor = value
    End Sub
    Public Function GetIsEditing() As Boolean
        Return isEditing
    End Function
    Public Sub SetIsEditing(value As Boolean)
        isEditing = value
    End Sub

    Public Function GetMaxCopyCount() As Integer
        Return maxCopyCount
    End Function
    Public Sub SetMaxCopyCount(value As Integer)
        maxCopyCount = value
    End Sub

    ''' <summary>
    ''' Point is a structure, so callers get a copy; changing it requires SetCursorCell.
    ''' </summary>
    Public Function GetCursorCell() As Point
        Return cursorCell
    End Function
    Public Sub SetCursorCell(value As Point)
        cursorCell = value
    End Sub

    Public Function GetAnchorRow() As Integer
        Return anchorRow
    End Function
    Public Sub SetAnchorRow(value As Integer)
        anchorRow = value
    End Sub
    Public Function GetAnchorColumn() As Integer
        Return anchorColumn
    End Function
    Public Sub SetAnchorColumn(value As Integer)
        anchorColumn = value
    End Sub

    ''' <summary>
    ''' Joins the names of the hovered cell's settings for which HasSetting is true, each preceded
    ''' by a separator string from the table, with Prefix in front. It returns empty when nothing is
    ''' hovered or nothing matched. The count is tested after it is incremented, so with
    ''' maxCopyCount 40 the 41st match ends the loop and 40 names are kept.
    ''' </summary>
    Public Function BuildCellText() As String
        If hoverX < 0 Or hoverY < 0 Then Return String.Empty

        Dim count As Integer = 0
        Dim result As String = String.Empty
        For Each setting As SettingBag In cells(hoverX, hoverY).GetSettings()
            If cells(hoverX, hoverY).HasSetting(setting) Then
                count += 1
                If maxCopyCount < count Then Exit For
                result &= StringTable.egs(-1388890586) & setting.GetName()
            End If
        Next

        If result = String.Empty Then Return String.Empty

        If Prefix = String.Empty Then Return result

        Return Prefix & result
    End Function

#End Region

#Region "events functions"
    ''' <summary>
    ''' Hit-tests the pointer against every cell's Bounds in x-major order, so the first containing
    ''' cell wins. Hover subscribers are called only when the hovered cell changes, and once with
    ''' (-1, -1) when the pointer leaves all cells. Bounds come from the last OnPaint.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim firstX As Integer = cells.GetLowerBound(0)
        Dim lastX As Integer = cells.GetUpperBound(0)
        Dim firstY As Integer = cells.GetLowerBound(1)
        Dim lastY As Integer = cells.GetUpperBound(1)
        For x As Integer = firstX To lastX
            For y As Integer = firstY To lastY
                If cells(x, y).Bounds.Contains(e.Location) Then
                    If x <> hoverX Or y <> hoverY Then
                        hoverX = x
                        hoverY = y
                        If hoverSubscribers IsNot Nothing Then hoverSubscribers.Invoke(Me, hoverX, hoverY)
                    End If
                    ' Returning here skips the leave handling below, which must run only when no
                    ' cell contains the point.
                    Exit Sub
                End If
            Next
        Next

        ' Signals the leave only on the transition, not on every move over empty space.
        If hoverX <> -1 Or hoverY <> -1 Then
            hoverX = -1
            hoverY = -1
            If hoverSubscribers IsNot Nothing Then hoverSubscribers.Invoke(Me, hoverX, hoverY)
        End If
    End Sub

    ''' <summary>
    ''' Replaces every element of the array, laid out or not, with a new Cell2 owned by this
    ''' control. It then clears the hover position and CellValue, requests a repaint and notifies
    ''' reset subscribers. cursorCell, the anchors and the undo stack are left unchanged.
    ''' </summary>
    Public Sub ResetGrid()
        Dim firstX As Integer = cells.GetLowerBound(0)
        Dim lastX As Integer = cells.GetUpperBound(0)
        Dim firstY As Integer = cells.GetLowerBound(1)
        Dim lastY As Integer = cells.GetUpperBound(1)
        For x As Integer = firstX To lastX
            For y As Integer = firstY To lastY
                cells(x, y) = New Cell2()
                cells(x, y).Owner = Me
            Next
        Next

        hoverX = -1
        hoverY = -1

        CellValue = 0

        Redraw()

        If gridResetSubscribers IsNot Nothing Then gridResetSubscribers.Invoke()
    End Sub

#End Region

#Region "Graphical Properties"

    Public Function GetValueMode() As ValueMode
        Return currentValueMode
    End Function

    ''' <summary>
    ''' Does not repaint; call Redraw to show the new mode.
    ''' </summary>
    Public Sub SetValueMode(value As ValueMode)
        currentValueMode = value
    End Sub

    ''' <summary>
    ''' Maps 0 to 100 onto four linear segments: blue to purple, purple to red, red to yellow, and
    ''' yellow to yellow-green. CInt rounds halves to even.
    ''' </summary>
    Private Function GetPaletteColor(ByVal index As Integer) As Color
        If index <= 25 Then
            ' Example: index 0 gives (0,0,255) and index 25 gives (192,0,192).
            Return Color.FromArgb(CInt(192 * index / 25), 0, CInt(255 - 63 * index / 25))
        ElseIf index <= 50 Then
            ' Red rises while blue falls. Index 26 gives (195,0,184), and index 50 gives pure red
            ' (255,0,0).
            Return Color.FromArgb(CInt(192 + 63 * ((index - 25) / 25)), 0, CInt(192 * (50 - index) / 25))
        ElseIf index <= 75 Then
            ' Green climbs from 0 to 255, reaching yellow (255,255,0) at index 75.
            Return Color.FromArgb(255, CInt(255 * (index - 50) / 25), 0)
        Else
            ' Red falls from 255 to 128, so index 100 gives (128,255,0).
            Return Color.FromArgb(CInt(255 - 127 * (index - 75) / 25), 255, 0)
        End If
    End Function

    Public Function GetCellFont() As Font
        Return cellFont
    End Function

    Public Sub SetCellFont(value As Font)
        cellFont = value
    End Sub

    ''' <summary>
    ''' Format passed to Double.ToString when cells are painted; DrawCell substitutes another format
    ''' when the result is longer than five characters.
    ''' </summary>
    Public Function GetValueFormat() As String
        Return valueFormat
    End Function
    Public Sub SetValueFormat(value As String)
        valueFormat = value
    End Sub

    Public Function GetCellFormat() As String
        Return cellFormat
    End Function

    Public Sub SetCellFormat(value As String)
        cellFormat = value
    End Sub

    Public Function GetEmptyText() As String
        Return emptyText
    End Function

    Public Sub SetEmptyText(value As String)
        emptyText = value
    End Sub

    Public Function GetValueType() As String
        Return valueType
    End Function

    Public Sub SetValueType(value As String)
        valueType = value
    End Sub
    ''' <summary>
    ''' Returns the upper value limit used by CheckRange, not an array bound.
    ''' </summary>
    Public Function GetUpperBound() As Integer
        Return upperLimit
    End Function

    Public Sub SetUpperBound(value As Integer)
        upperLimit = value
    End Sub
    ''' <summary>
    ''' Returns the lower value limit used by CheckRange.
    ''' </summary>
    Public Function GetLowerBound() As Integer
        Return lowerLimit
    End Function

    Public Sub SetLowerBound(value As Integer)
        lowerLimit = value
    End Sub

    Public Function GetXAxisLabel() As String
        Return xAxisLabel
    End Function
    Public Sub SetXAxisLabel(value As String)
        xAxisLabel = value
    End Sub
    Public Function GetYAxisLabel() As String
        Return yAxisLabel
    End Function
    Public Sub SetYAxisLabel(value As String)
        yAxisLabel = value
    End Sub

    Public Function GetNumberFormat() As String
        Return numberFormat
    End Function
    Public Sub SetNumberFormat(value As String)
        numberFormat = value
    End Sub

#End Region

#Region "Axes Values"

    Public Function GetRowAxis() As AxisList
        Return rowAxis
    End Function
    ''' <summary>
    ''' Copies the values into the existing list instead of replacing it, so references obtained
    ''' from GetRowAxis stay valid. Does not repaint.
    ''' </summary>
    Public Sub SetRowAxis(value As AxisList)
        rowAxis.Clear()
        For Each axisValue As Integer In value
            rowAxis.Add(axisValue)
        Next
    End Sub

    Public Function GetColumnAxis() As AxisList
        Return columnAxis
    End Function
    ''' <summary>
    ''' Same copy-in-place behaviour as SetRowAxis, for the column list.
    ''' </summary>
    Public Sub SetColumnAxis(value As AxisList)
        columnAxis.Clear()
        For Each axisValue As Integer In value
            columnAxis.Add(axisValue)
        Next
    End Sub

#End Region

#Region "GB - Graph Data"
    ''' <summary>
    ''' No bounds check; x and y must lie within 0 to 100.
    ''' </summary>
    Public Function GetCellValues(ByVal x As Integer, ByVal y As Integer) As List(Of Double)
        Return cells(x, y).Samples
    End Function

#End Region

#Region "Value Functions"

    ''' <summary>
    ''' CInt rounds x and y with halves going to even (2.5 becomes 2, 3.5 becomes 4) before
    ''' IndexOfNearest on the row list maps x and on the column list maps y.
    ''' </summary>
    Public Function GetValueAt(x As Double, y As Double) As Double
        Return ReadCellValue(GetRowAxis().IndexOfNearest(CInt(x)), GetColumnAxis().IndexOfNearest(CInt(y)))
    End Function

    ''' <summary>
    ''' Goes through WriteCellValue, so the value is added as a sample rather than set through
    ''' ApplyCellValue.
    ''' </summary>
    Public Sub SetValueAt(x As Double, y As Double, value As Double)
        WriteCellValue(GetRowAxis().IndexOfNearest(CInt(x)), GetColumnAxis().IndexOfNearest(CInt(y)), value)
    End Sub

    Public Function GetCellAt(x As Double, y As Double) As Cell2
        ' Uses the same rounding and axis mapping as GetValueAt, but returns the cell itself.
        Return cells(GetRowAxis().IndexOfNearest(CInt(x)), GetColumnAxis().IndexOfNearest(CInt(y)))
    End Function

    Public Function GetCell(ByVal x As Integer, ByVal y As Integer) As Cell2
        Return cells(x, y)
    End Function

    ''' <summary>
    ''' RawByte is what the step keys, undo records and CheckRange work on. These accessors read and
    ''' write it without the range check or display update done by ApplyCellValue.
    ''' </summary>
    Public Function GetCellState(ByVal x As Integer, ByVal y As Integer) As Byte
        Return cells(x, y).RawByte
    End Function
    Public Sub SetCellState(ByVal x As Integer, ByVal y As Integer, ByVal value As Byte)
        cells(x, y).RawByte = value
    End Sub

    Public Function GetCellLabel(ByVal x As Integer, ByVal y As Integer) As String
        Return cells(x, y).LabelText
    End Function
    Public Sub SetCellLabel(ByVal x As Integer, ByVal y As Integer, ByVal value As String)
        cells(x, y).LabelText = value
    End Sub

    ''' <summary>
    ''' No bounds check. Every painted number and the colour range pass through here, so the current
    ''' ValueMode affects both.
    ''' </summary>
    Public Function ReadCellValue(ByVal x As Integer, ByVal y As Integer) As Double

        Dim result As Double

        Select Case currentValueMode

            Case ValueMode.CellValue
                result = cells(x, y).GetValue()

            Case ValueMode.SampleMinimum
                result = cells(x, y).GetSampleMinimum()

            Case ValueMode.SampleCount
                result = cells(x, y).GetSampleCount()

            Case ValueMode.SampleMaximum
                result = cells(x, y).GetSampleMaximum()

            Case ValueMode.SampleAverage
                ' In SampleAverage mode a zero is returned as NaN.
                If cells(x, y).GetSampleAverage() = 0 Then
                    result = Double.NaN
                Else
                    result = cells(x, y).GetSampleAverage()
                End If

        End Select

        Return result
    End Function

    ''' <summary>
    ''' The bounds test uses the array bounds (0 to 100), not the axis counts, so a sample can land
    ''' in a cell that is not painted.
    ''' </summary>
    Public Sub WriteCellValue(ByVal x As Integer, ByVal y As Integer, ByVal value As Double)

        'ignore positions outside the grid
        If x < 0 Or y < 0 Then
            Exit Sub
        ElseIf x > cells.GetUpperBound(0) Or y > cells.GetUpperBound(1) Then
            Exit Sub
        End If

        cells(x, y).AddSample(value)

        'restart the sort timer
        _sortTimer.Enabled = False
        _sortTimer.Enabled = True

        Redraw()
    End Sub

    ''' <summary>
    ''' Sorts in place only cells in the first 40 by 40 block that are flagged by NeedsSort and hold
    ''' two or more samples, then clears the flag so later ticks skip them. The tick does not
    ''' disable the timer, so the scan repeats every interval.
    ''' </summary>
    Private Sub SortTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _sortTimer.Tick
        For x As Integer = 0 To 39
            For y As Integer = 0 To 39
                If cells(x, y).NeedsSort = True And cells(x, y).Samples.Count >= 2 Then
                    cells(x, y).Samples.Sort()
                    cells(x, y).NeedsSort = False
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only invalidates; painting happens later in OnPaint.
    ''' </summary>
    Public Sub Redraw()
        Invalidate()
    End Sub

#End Region

#Region "Paint Subs"

    ''' <summary>
    ''' Averages each channel, with CInt rounding halves to even: (100,0,255) and (200,50,0) give
    ''' (150,25,128).
    ''' </summary>
    Private Function BlendColors(ByVal first As Color, ByVal second As Color) As Color
        Return Color.FromArgb(CInt((CInt(first.R) + CInt(second.R)) / 2), CInt((CInt(first.G) + CInt(second.G)) / 2), CInt((CInt(first.B) + CInt(second.B)) / 2))
    End Function

    ''' <summary>
    ''' Scales value into 0 to 100 between minimum and maximum and returns the cached brush for that
    ''' palette index. Results outside the range get white.
    ''' </summary>
    Private Function GetPaletteBrush(ByVal value As Double, ByVal minimum As Double, ByVal maximum As Double) As Brush
        Dim index As Integer

        ' Equal bounds would divide by zero, so a grid with a single distinct value paints every
        ' cell in the middle colour, index 50.
        If minimum = maximum Then
            index = 50
        Else
            ' Example: minimum 10, maximum 30, value 25 gives 15 * 100 / 20 = 75, which is yellow.
            ' A result of 12.5 would round to 12.
            index = CInt(((value - minimum) * 100) / (maximum - minimum))
        End If

        If index < 0 Or index > 100 Then Return Brushes.White

        ' Brushes are created on first use and kept for later paints.
        If paletteBrushes(index) Is Nothing Then paletteBrushes(index) = New SolidBrush(paletteColors(index))

        Return paletteBrushes(index)
    End Function

    'background of the axis labels
    Private labelBackBrush As Brush = SystemBrushes.ControlLight

    'text of the axis labels
    Private labelTextBrush As Brush = Brushes.Black

    'border of the axis labels
    Private labelBorderPen As Pen = Pens.Gray

    'corners of the axis labels
    Private labelCornerBrush As Brush = SystemBrushes.Control

    ''' <summary>
    ''' Fills the box and draws a one-pixel border just outside it, then overpaints the four border
    ''' corners with the corner brush, which gives the frame clipped corners.
    ''' </summary>
    Private Sub DrawLabelBox(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal boxWidth As Integer, ByVal boxHeight As Integer)
        g.FillRectangle(labelBackBrush, x, y, boxWidth, boxHeight)
        g.DrawRectangle(labelBorderPen, x - 1, y - 1, boxWidth + 1, boxHeight + 1)
        g.FillRectangle(labelCornerBrush, x - 1, y - 1, 1, 1)
        g.FillRectangle(labelCornerBrush, x - 1, y + boxHeight, 1, 1)
        g.FillRectangle(labelCornerBrush, x + boxWidth, y - 1, 1, 1)
        g.FillRectangle(labelCornerBrush, x + boxWidth, y + boxHeight, 1, 1)
    End Sub

    ''' <summary>
    ''' Centres by translating the Graphics by half the spare width and height, drawing at (x, y),
    ''' then resetting the transform, which also drops any transform the caller had set. Example: a
    ''' 40-pixel box and text 22 pixels wide shift the text 9 pixels right. The ByRef parameters are
    ''' only read.
    ''' </summary>
    Private Sub DrawCenteredText(ByVal g As Graphics, ByRef textFont As Font, ByVal content As String, ByRef textBrush As Brush, ByVal x As Integer, ByVal y As Integer, ByVal boxWidth As Integer, ByVal boxHeight As Integer)
        Dim measured As SizeF
        Dim textWidth As Double
        Dim textHeight As Double

        measured = g.MeasureString(content, textFont)
        textWidth = measured.Width
        measured = g.MeasureString(content, textFont)
        textHeight = measured.Height

        g.TranslateTransform(CSng((boxWidth - textWidth) / 2), CSng((boxHeight - textHeight) / 2))
        g.DrawString(content, textFont, textBrush, CSng(x), CSng(y))
        g.ResetTransform()
    End Sub

    ''' <summary>
    ''' Labels use the control's Font, while cells use cellFont.
    ''' </summary>
    Private Sub DrawLabel(ByVal g As Graphics, ByVal content As String, ByVal x As Integer, ByVal y As Integer, ByVal boxWidth As Integer, ByVal boxHeight As Integer)
        DrawLabelBox(g, x, y, boxWidth, boxHeight)
        DrawCenteredText(g, Font, content, labelTextBrush, x, y, boxWidth, boxHeight)
    End Sub

    ''' <summary>
    ''' Selected cells get a dark blue background with white text whatever their value; other cells
    ''' take their palette colour from the value's place between minimum and maximum. Text is
    ''' centred in a box two pixels narrower, which moves it one pixel left. When outlined is set, a
    ''' 2-pixel red rectangle marks the ShowMarker cell.
    ''' </summary>
    Private Sub DrawCell(ByVal g As Graphics, ByRef textFont As Font, ByVal value As Double, ByVal minimum As Double, ByVal maximum As Double, ByVal x As Integer, ByVal y As Integer, ByVal boxWidth As Integer, ByVal boxHeight As Integer, ByVal valueFormatText As String, ByVal selected As Boolean, ByVal outlined As Boolean)
        'keep the text inside the cell
        If value.ToString(valueFormatText).Length > 5 Then valueFormatText = StringTable.egs(-1388891850)

        If selected = True Then
            g.FillRectangle(Brushes.DarkBlue, x, y, boxWidth, boxHeight)
            DrawCenteredText(g, textFont, value.ToString(valueFormatText), Brushes.White, x, y, boxWidth - 2, boxHeight)
        Else
            g.FillRectangle(GetPaletteBrush(value, minimum, maximum), x, y, boxWidth, boxHeight)
            DrawCenteredText(g, textFont, value.ToString(valueFormatText), Brushes.Black, x, y, boxWidth - 2, boxHeight)
        End If
        If outlined = True Then
            Dim outlinePen As Pen = New Pen(Brushes.Red, 2)
            g.DrawRectangle(outlinePen, x, y, boxWidth, boxHeight)
        End If
    End Sub

    ' Lays the cells out from Origin (axis values along the top and left) and paints them.
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Example: with CellSize 40 by 18 and Origin (0,0), cell (2,1) is drawn at (120,36),
        ' because the header row and column each take one cell size.
        Dim w As Integer = CellSize.Width, h As Integer = CellSize.Height
        Dim left As Integer = Origin.X + w, top As Integer = Origin.Y + h
        ' Starting low at MaxValue and high at MinValue lets any real value replace them. NaN
        ' cells are skipped, so they neither get a colour nor stretch the range.
        Dim low As Double = Double.MaxValue, high As Double = Double.MinValue
        ' The first pass draws the top labels and finds the value range before any cell is
        ' painted, because each cell's colour depends on the full range.
        For x As Integer = 0 To rowAxis.Count - 1
            DrawLabel(e.Graphics, rowAxis(x).ToString(), left + x * w, Origin.Y, w, h)
            For y As Integer = 0 To columnAxis.Count - 1
                Dim v As Double = ReadCellValue(x, y)
                If Not Double.IsNaN(v) Then low = Math.Min(low, v) : high = Math.Max(high, v)
            Next
        Next
        ' The second pass draws the left labels, lays the cells out and paints them.
        For y As Integer = 0 To columnAxis.Count - 1
            DrawLabel(e.Graphics, columnAxis(y).ToString(), Origin.X, top + y * h, w, h)
            For x As Integer = 0 To rowAxis.Count - 1
                ' Bounds is assigned during painting, so hit testing follows the last painted
                ' layout and changes after axis or CellSize changes only once a repaint has
                ' happened.
                cells(x, y).Bounds = New Rectangle(left + x * w, top + y * h, w, h)
                Dim v As Double = ReadCellValue(x, y)
                ' NaN cells show no text and no selection highlight.
                If Double.IsNaN(v) Then
                    e.Graphics.FillRectangle(Brushes.White, cells(x, y).Bounds)
                Else
                    ' The outline appears only on the marker cell and only while the marker is
                    ' visible.
                    DrawCell(e.Graphics, cellFont, v, low, high, left + x * w, top + y * h, w, h, valueFormat, cells(x, y).IsSelected, markerVisible AndAlso x = markerX AndAlso y = markerY)
                End If
            Next
        Next
    End Sub

#End Region

#Region " Select Cells Properties "

    Private markerVisible As Boolean
    Public Function GetIsMarkerVisible() As Boolean
        Return markerVisible
    End Function
    Public Sub SetIsMarkerVisible(value As Boolean)
        markerVisible = value
    End Sub

    Private markerX As Integer
    Public Function GetMarkerX() As Integer
        Return markerX
    End Function

    Public Sub SetMarkerX(value As Integer)
        markerX = value
    End Sub

    Private markerY As Integer

    Public Function GetMarkerY() As Integer
        Return markerY
    End Function

    Public Sub SetMarkerY(value As Integer)
        markerY = value
    End Sub

    Private markerText As String

    Public Function GetMarkerText() As String
        Return markerText
    End Function

    Public Sub SetMarkerText(value As String)
        markerText = value
    End Sub

    ''' <summary>
    ''' Sets position, visibility and text, then requests a repaint so the outline appears.
    ''' </summary>
    Public Sub ShowMarker(ByVal cellx As Integer, ByVal celly As Integer, ByVal val As String)
        SetMarkerX(cellx)
        SetMarkerY(celly)
        SetIsMarkerVisible(True)
        SetMarkerText(val)
        Redraw()
    End Sub

    ''' <summary>
    ''' Returns the first cell in x-major order that contains the point or the point shifted by
    ''' (2,2). As a side effect it also moves cursorCell to that cell. On False, neither cell nor
    ''' cursorCell changes.
    ''' </summary>
    Public Function TryGetCellAt(ByVal xp As Integer, ByVal yp As Integer, ByRef cell As Point) As Boolean
        Dim firstX As Integer = cells.GetLowerBound(0)
        Dim lastX As Integer = cells.GetUpperBound(0)

        For x As Integer = firstX To lastX
            Dim firstY As Integer = cells.GetLowerBound(1)
            Dim lastY As Integer = cells.GetUpperBound(1)
            For y As Integer = firstY To lastY
                ' The shifted test catches points up to two pixels left of or above a cell. For
                ' example, a cell starting at x 120 is found from x 118.
                If cells(x, y).Bounds.Contains(xp + 2, yp + 2) = True Or cells(x, y).Bounds.Contains(xp, yp) = True Then
                    cell.X = x
                    cell.Y = y
                    cursorCell.X = x
                    cursorCell.Y = y

                    Return True
                End If
            Next
        Next

        Return False
    End Function

#End Region

#Region "Shift Key Events"

    ''' <summary>
    ''' shiftKeyDown is set here and cleared when Shift is released in OnKeyUpCommand, so the arrow
    ''' cases can see Shift even if the modifier state has already changed.
    ''' </summary>
    Private Sub HeatGridControl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ShiftKey Then shiftKeyDown = True
        ' A key pressed without Control clears the flag that the last Control release left set.
        If e.KeyCode <> Keys.ControlKey Then controlKeyDown = e.Control
    End Sub

#End Region

#Region "Key Up Events"

    ''' <summary>
    ''' Keyboard edits run on key release. The body sits inside a ToggleBusy pair: the first call
    ''' shows the wait cursor and marks the control busy, and the last call repaints, restores the
    ''' cursor and refocuses, so the individual cases do not repaint themselves. An exception
    ''' between the two calls would leave the control busy and ignoring mouse clicks.
    ''' </summary>
    Public Sub OnKeyUpCommand(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        'only the table reacts to keys
        If Me.Name.ToLower <> StringTable.egs(-1389007769).ToLower Then Exit Sub

        ToggleBusy()

        Select Case e.KeyCode
            Case Keys.Oemplus
                ' Without modifiers, and when the number format matches a particular string, plus
                ' opens the value editor seeded with the cursor cell's ReadCellValue. Otherwise
                ' plus steps or smooths cells.
                If e.Shift = False AndAlso e.Control = False AndAlso GetNumberFormat() IsNot Nothing AndAlso GetNumberFormat().ToLower = StringTable.egs(-1389019287).ToLower Then

                    ' entry.Name carries the typed text, and entry.Enabled decides whether
                    ' neighbours are saved and then smoothed by CloneSelection.
                    Dim entry As NamedFlag = AppHost.GetCurrent().GetValueEditor().ShowEditor(ReadCellValue(cursorCell.X, cursorCell.Y), GetEmptyText(), GetCellFormat(), Me.FindForm)

                    If AppHost.GetCurrent().GetValueEditor().DialogResult = DialogResult.OK Then

                        Dim stopLoop As Boolean = False
                        For x As Integer = 0 To rowAxis.Count
                            For y As Integer = 0 To columnAxis.Count

                                If cells(x, y).IsSelected = True Then

                                    ' The snapshot is taken before the cell changes, so Undo can
                                    ' restore it.
                                    PushUndo(entry.Enabled)

                                    ' The first cell whose text is rejected stops both loops;
                                    ' cells written before it stay changed.
                                    If ApplyCellText(x, y, entry.Name) = False Then
                                        stopLoop = True
                                        Exit For
                                    End If

                                    If entry.Enabled = True Then CloneSelection()

                                End If
                            Next
                            If stopLoop = True Then Exit For
                        Next
                    End If

                ElseIf e.Control = False AndAlso cloneMode = False Then

                    'save undo before modifying the set
                    PushUndo(False)

                    For x As Integer = 0 To rowAxis.Count
                        For y As Integer = 0 To columnAxis.Count
                            If cells(x, y).IsSelected = True Then
                                ' When the number format equals a particular string, plus lowers
                                ' the raw byte and minus raises it; in every other format plus
                                ' adds one. The step goes through ApplyCellValue, so CheckRange
                                ' can reject it and leave the cell unchanged. Example: raw 0
                                ' stepped down gives -1, which in signed-byte mode stores raw 255
                                ' and is checked as -1.
                                If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                    ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                                Else
                                    ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                                End If
                            End If
                        Next
                    Next

                Else

                    ' With Control held or clone mode on, the eight surrounding cells are captured
                    ' as well, because CloneNeighbours writes to them.
                    PushUndo(True)

                    CloneNeighbours(Keys.Add)

                End If

            ' All these keys act as minus. With Control held or clone mode on, Z and browser-back
            ' undo one step instead, the minus keys step down and smooth the neighbours, and the
            ' bracket key does nothing.
            Case Keys.OemOpenBrackets, Keys.OemMinus, Keys.Subtract, Keys.Z, Keys.BrowserBack, Keys.VolumeDown

                If e.Control = False AndAlso cloneMode = False Then

                    'save undo before modifying the set
                    PushUndo(False)

                    For x As Integer = 0 To rowAxis.Count
                        For y As Integer = 0 To columnAxis.Count
                            If cells(x, y).IsSelected = True Then
                                If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                    ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                                Else
                                    ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                                End If
                            End If
                        Next
                    Next

                Else

                    Select Case e.KeyCode

                        Case Keys.Z, Keys.BrowserBack
                            Undo()

                        Case Keys.OemMinus, Keys.Subtract, Keys.VolumeDown
                            PushUndo(True)
                            CloneNeighbours(Keys.Subtract)

                    End Select

                End If

            Case Keys.R
                ' Ctrl+R replays every snapshot, newest first, so the cells end up as they were
                ' before the oldest recorded edit.
                If e.Control Then UndoAll()

            ' Keys that act as plus; with Control held or clone mode on, they step up and smooth
            ' the neighbours.
            Case Keys.OemCloseBrackets, Keys.None, Keys.Add, Keys.A, Keys.VolumeUp
                If e.Control = False AndAlso cloneMode = False Then

                    'save undo before modifying the set
                    PushUndo(False)

                    For x As Integer = 0 To rowAxis.Count
                        For y As Integer = 0 To columnAxis.Count
                            If cells(x, y).IsSelected = True Then
                                If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                    ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                                Else
                                    ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                                End If
                            End If
                        Next
                    Next

                ElseIf Not (e.KeyCode = Keys.A AndAlso e.Control) Then
                    ' Ctrl+A changes nothing, as the Keys.A case below has it.

                    PushUndo(True)

                    CloneNeighbours(Keys.Add)

                End If

            Case Keys.Up
                ' Shift extends the selection from the anchor; either the tracked flag or the live
                ' modifier state counts. An off-grid target is refused by SelectRange, or by
                ' MoveCursor with a beep.
                If shiftKeyDown = True Or Control.ModifierKeys = Keys.Shift Then
                    SelectRange(cursorCell.X, cursorCell.Y - 1, True)
                Else
                    MoveCursor(cursorCell.X, cursorCell.Y - 1)
                End If

            Case Keys.Down
                If shiftKeyDown = True Or Control.ModifierKeys = Keys.Shift Then
                    SelectRange(cursorCell.X, cursorCell.Y + 1, True)
                Else
                    MoveCursor(cursorCell.X, cursorCell.Y + 1)
                End If

            Case Keys.Left
                If shiftKeyDown = True Or Control.ModifierKeys = Keys.Shift Then
                    SelectRange(cursorCell.X - 1, cursorCell.Y, True)
                Else
                    MoveCursor(cursorCell.X - 1, cursorCell.Y)
                End If

            Case Keys.Right
                If shiftKeyDown = True Or Control.ModifierKeys = Keys.Shift Then
                    SelectRange(cursorCell.X + 1, cursorCell.Y, True)
                Else
                    MoveCursor(cursorCell.X + 1, cursorCell.Y)
                End If

            Case Keys.C
                ' Copy and paste need Control. The flag is cleared afterwards so a stale release
                ' does not turn a later plain C or V into a copy or paste.
                If controlKeyDown = True Or Control.ModifierKeys = Keys.Control Then
                    CopySelection()
                    controlKeyDown = False
                End If

            Case Keys.V
                If controlKeyDown = True Or Control.ModifierKeys = Keys.Control Then
                    PasteClipboard()
                    controlKeyDown = False
                End If

            Case Keys.A
                If controlKeyDown = True Or Control.ModifierKeys = Keys.Control Then
                Else
                    For x As Integer = 0 To rowAxis.Count
                        For y As Integer = 0 To columnAxis.Count
                            If cells(x, y).IsSelected = True Then
                                If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                    ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                                Else
                                    ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                                End If
                            End If
                        Next
                    Next
                End If

            Case Keys.ControlKey
                ' Releasing Control sets the flag that lets the next C or V count as a Control
                ' combination.
                controlKeyDown = True

            Case Keys.ShiftKey
                shiftKeyDown = False

            Case Keys.VolumeMute
                ' Switches the plus and minus keys between stepping each selected cell and
                ' smoothing around the first selected cell.
                cloneMode = Not cloneMode

        End Select

        ' Closes the busy pair opened at the top, which repaints and refocuses.
        ToggleBusy()

    End Sub

    ''' <summary>
    ''' Alternates between two states on each call. Entering busy saves the current cursor and shows
    ''' the wait cursor; leaving busy requests a repaint, restores the saved cursor and takes focus.
    ''' Calls must come in pairs. SuppressFocusReset is set on every call and never cleared here.
    ''' Both branches return False.
    ''' </summary>
    Private Function ToggleBusy() As Boolean
        SuppressFocusReset = True
        If isReady = True Then
            isReady = False
            savedCursor = Cursor
            Cursor = Cursors.WaitCursor
        Else
            Redraw()
            isReady = True
            Cursor = savedCursor
            Focus()
        End If

        Return False
    End Function

    ''' <summary>
    ''' The scan is y outer and x inner, so each y becomes one text line. Values come from GetValue() no
    ''' matter which ValueMode is set. Rows with no selected cell add nothing.
    ''' </summary>
    Private Function CopySelection() As Boolean
        Dim x, y As Integer
        Dim rowHasData As Boolean
        Dim clipText As String = String.Empty

        rowHasData = False
        For y = 0 To columnAxis.Count
            For x = 0 To rowAxis.Count
                If cells(x, y).IsSelected = True Then
                    ' Each value, including the last one in a row, is followed by the separator
                    ' string, and each row with a selected cell ends with the row-end string;
                    ' PasteClipboard splits on the same two strings. Example: selected cells
                    ' (1,0), (2,0) and (1,1) give value, separator, value, separator, row end,
                    ' value, separator, row end.
                    clipText = clipText & cells(x, y).GetValue().ToString & StringTable.egs(-1389007852)
                    rowHasData = True
                End If
            Next x

            If rowHasData = True Then
                rowHasData = False
                clipText = clipText & StringTable.egs(-1388866613)
            End If
        Next y

        Clipboard.SetText(clipText, TextDataFormat.Text)
        Return False
    End Function

    ''' <summary>
    ''' Writes the clipboard text into the grid starting at the anchor cell. Separators and
    ''' whitespace move one column right, the row-end string moves to the next row back at the
    ''' anchor column, and other characters build up the current cell's text for ApplyCellText to
    ''' parse and range-check. The committed flag makes a run of delimiters count as one, so empty
    ''' fields do not skip columns. Pasting stops at the first rejected cell, and no undo snapshot
    ''' is taken.
    ''' </summary>
    Private Function PasteClipboard() As Boolean
        Dim ok As Boolean = True

        Dim pasteX As Integer = anchorRow
        Dim pasteY As Integer = anchorColumn
        Dim clipText As String = String.Empty

        Dim lineCount As Integer
        Dim tabCount As Integer
        Dim index As Integer

        Dim committed As Boolean
        Dim cellText As String

        ' GetData returns Nothing when the clipboard holds no text.
        If Clipboard.GetData(DataFormats.Text) Is Nothing Then Exit Function

        clipText = Clipboard.GetData(DataFormats.Text).ToString
        lineCount = 1
        tabCount = 0

        ' MeasureClipboard returns True in every case, so the size check always runs; when the
        ' data does not fit, a message is shown and nothing is written.
        If MeasureClipboard(clipText, lineCount, tabCount) AndAlso Not FitsPaste(lineCount, tabCount) Then
            MsgBox(StringTable.egs(-1389007844), MsgBoxStyle.OkOnly)
            Exit Function
        End If

        For index = 0 To clipText.Length - 1
            ' Each character is compared as a one-character string, so a delimiter matches only
            ' when the table string is one character long.
            If CStr(clipText(index)) = StringTable.egs(-1388866613) Then
                If committed = False Then
                    If ApplyCellText(pasteX, pasteY, cellText) = True Then
                        committed = True
                    Else
                        ok = False
                        Exit For
                    End If
                End If
                ' The next row restarts at the anchor column.
                pasteY += 1
                pasteX = anchorRow
                cellText = String.Empty

            ElseIf CStr(clipText(index)) = StringTable.egs(-1389007852) Or Char.IsWhiteSpace(clipText(index)) Then
                If committed = False Then
                    If ApplyCellText(pasteX, pasteY, cellText) = True Then
                        committed = True
                        pasteX = pasteX + 1
                        cellText = String.Empty
                    Else
                        ok = False
                        Exit For
                    End If
                End If

            Else
                committed = False
                cellText &= CStr(clipText(index))

            End If
        Next

        ' Applies trailing text that no delimiter followed; its result is not checked.
        If committed = False And ok = True Then ApplyCellText(pasteX, pasteY, cellText)
        Redraw()

        Return False
    End Function

    ''' <summary>
    ''' The rows and columns left after the anchor must cover the measured counts. Example: 16
    ''' row-axis entries with anchorRow 10 leave 6, so a tabCount of 7 does not fit; 12 column
    ''' entries with anchorColumn 11 leave 1, too few for a lineCount of 2.
    ''' </summary>
    Private Function FitsPaste(ByVal lineCount As Integer, ByVal tabCount As Integer) As Boolean
        'check whether the destination set is big enough for the pasted data
        Dim fits As Boolean = True

        If Me.GetRowAxis().Count - anchorRow < tabCount Then fits = False
        If Me.GetColumnAxis().Count - anchorColumn < lineCount Then fits = False

        Return fits
    End Function

    ''' <summary>
    ''' tabCount counts separators on the first line only, and only those followed by another
    ''' character. lineCount, which starts at 1 in the caller, grows when a non-whitespace character
    ''' follows whitespace. Returns True in every case.
    ''' </summary>
    Private Function MeasureClipboard(ByVal clipText As String, ByRef lineCount As Integer, ByRef tabCount As Integer) As Boolean

        Dim ok As Boolean = True

        Dim lineDone As Boolean = False
        Dim pendingLine As Boolean = False
        Dim pendingTab As Boolean = False

        ' Trace with separator S and a CR LF line break, for "1S2", CR, LF, "3S4": S sets
        ' pendingTab, 2 counts tab 1, CR and LF mark the line done, 3 raises lineCount to 2, and
        ' the second S is ignored. The result is lineCount 2 and tabCount 1.
        For index As Integer = 0 To clipText.Length - 1
            If CStr(clipText(index)) = StringTable.egs(-1389007852) Then
                If lineDone = False Then pendingTab = True

            ElseIf Char.IsWhiteSpace(clipText(index)) Then
                If pendingTab = True Then
                    tabCount = tabCount + 1
                    pendingTab = False
                End If

                pendingLine = True
                lineDone = True

            ElseIf pendingTab = True Then
                tabCount = tabCount + 1
                pendingTab = False

            ElseIf pendingLine = True Then
                lineCount = lineCount + 1
                lineDone = True
                pendingLine = False
            End If
        Next

        Return ok
    End Function

    'Returns True if the value was applied to the cell, False otherwise.
    Private Function ApplyCellText(ByVal x As Integer, ByVal y As Integer, ByVal input As String) As Boolean

        ' Three paths lead to ApplyCellValue: a two-character prefix path read with Val, an
        ' expression path through ScanUtilities.Evaluator, and a plain Double parse passed through
        ' the emptyText template.
        Dim result As Boolean = False

        Dim formatText As String = GetEmptyText()

        ' Mid returns empty text for input shorter than two characters, so such input takes the
        ' numeric path. Replace swaps every occurrence of the prefix, not only the leading one,
        ' and CInt rounds the Val result with halves going to even.
        If Mid(input, 1, 2) = StringTable.egs(-1388889454) Then
            input = input.Replace(StringTable.egs(-1388889454), StringTable.egs(-1389006869))
            result = ApplyCellValue(x, y, CInt(Val(input)))
        Else
            If InStr(input, StringTable.egs(-1388904063), CompareMethod.Binary) <> 0 Or InStr(input, StringTable.egs(-1388895013), CompareMethod.Binary) <> 0 Or
                InStr(input, StringTable.egs(-1388890045), CompareMethod.Binary) <> 0 Or InStr(input, StringTable.egs(-1388896518), CompareMethod.Binary) <> 0 Or
                InStr(input, StringTable.egs(-1388888579), CompareMethod.Binary) <> 0 Or InStr(input, StringTable.egs(-1388889366), CompareMethod.Binary) <> 0 Then

                ' Input containing any of the six marker substrings is evaluated as an expression
                ' first, and its result text is then parsed as a number.
                input = ScanUtilities.Evaluator.Evaluate(input).ToString()
            End If

            Dim parsed As Double
            ' Input equal to one particular table string is refused even if it parses; parse
            ' failures show a message naming the input.
            If input <> StringTable.egs(-1389009784) And Double.TryParse(input, parsed) Then
                formatText = formatText.Replace(StringTable.egs(-1388889598), parsed.ToString()).ToString

                ' A template containing one marker string but not its partner is refused with a
                ' message before anything is evaluated.
                If InStr(formatText, StringTable.egs(-1389006960), CompareMethod.Binary) <> 0 And InStr(formatText, StringTable.egs(-1389006951), CompareMethod.Binary) = 0 Then
                    MsgBox(StringTable.egs(-1389006961), MsgBoxStyle.OkOnly)
                    result = False
                Else
                    ' The evaluated result is narrowed to Single, so only about seven significant
                    ' digits survive.
                    parsed = CSng(ScanUtilities.Evaluator.Evaluate(formatText))
                    If ApplyCellValue(x, y, parsed) = True Then
                        If cellEditedSubscribers IsNot Nothing Then cellEditedSubscribers.Invoke()
                        result = True
                    Else
                        result = False
                        MsgBox(StringTable.egs(-1389006917) & input & StringTable.egs(-1389007016), MsgBoxStyle.OkOnly)
                    End If
                End If

            Else
                MsgBox(StringTable.egs(-1389006917) & input & StringTable.egs(-1389006987), MsgBoxStyle.OkOnly)
                result = False
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Single point where cells change. CheckRange may rewrite newValue and adjusted through ByRef;
    ''' then the raw byte is stored, the cellFormat template is filled with adjusted and evaluated
    ''' into the displayed value, and cell-edited subscribers are notified. On rejection the cell is
    ''' untouched.
    ''' </summary>
    Private Function ApplyCellValue(ByVal x As Integer, ByVal y As Integer, ByVal newValue As Double) As Boolean

        Dim adjusted As Double

        ' adjusted starts equal to the requested value; only signed-byte mode changes it.
        adjusted = -1
        adjusted = newValue

        Dim formatText As String = GetCellFormat()

        If CheckRange(x, y, newValue, adjusted) = True Then
            ' Example in signed-byte mode: a request of -5 returns from CheckRange as newValue 251
            ' and adjusted -5, so the raw byte is 251 and -5 goes into the template. CByte rounds
            ' halves to even and throws OverflowException outside 0 to 255.
            If newValue < 0 Then
                cells(x, y).RawByte = CByte(adjusted)
            Else
                cells(x, y).RawByte = CByte(newValue)
            End If

            ' The displayed value comes from the signed form, while the raw byte keeps the
            ' unsigned form.
            formatText = formatText.Replace(StringTable.egs(-1388889598), adjusted.ToString()).ToString
            cells(x, y).SetValue(CSng(ScanUtilities.Evaluator.Evaluate(formatText)))

            If cellEditedSubscribers IsNot Nothing Then cellEditedSubscribers.Invoke()

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' In signed-byte mode, value is turned into its raw-byte form, adjusted into its signed form,
    ''' and the signed form is tested against the limits; otherwise value itself is tested. Both
    ''' parameters are ByRef, and ApplyCellValue uses the rewritten values.
    ''' </summary>
    Private Function CheckRange(ByVal x As Integer, ByVal y As Integer, ByRef value As Double, ByRef adjusted As Double) As Boolean

        Dim inRange As Boolean = True

        If GetValueType() = StringTable.egs(-1389020690) Then
            ' Examples: 200 gives adjusted -56 with value left at 200; 256 sets both to 0; 300
            ' gives value 44 while adjusted stays 300.
            If value >= 128 Then
                If value - 256 < 0 Then
                    adjusted = value - 256
                ElseIf value - 256 = 0 Then
                    adjusted = 0
                    value = 0
                Else
                    value = value - 256
                End If
            ElseIf value < 0 Then
                ' Example: -5 becomes value 251, while adjusted stays -5 for the limit test.
                value = 256 + value
            End If

            ' The limits are inclusive, so a value equal to lowerLimit or upperLimit passes.
            If adjusted < lowerLimit Or adjusted > upperLimit Then inRange = False

        Else

            If value < lowerLimit Or value > upperLimit Then inRange = False

        End If

        Return inRange
    End Function

#End Region

#Region "Wheel Events"

    ''' <summary>
    ''' Moves to a single selected cell inside the laid-out grid, resets the anchor there and ends
    ''' any drag; positions outside the grid beep and change nothing. Notifies selection subscribers
    ''' but does not repaint; the ToggleBusy pair around key handling does that.
    ''' </summary>
    Private Function MoveCursor(ByVal x As Integer, ByVal y As Integer) As Boolean

        If y >= 0 And y < columnAxis.Count And x >= 0 And x < rowAxis.Count Then
            IsDragging = False
            ClearSelection()
            cells(x, y).IsSelected = True
            anchorRow = x
            anchorColumn = y

            SetCursorCell(New Point(x, y))

            If selectionSubscribers IsNot Nothing Then selectionSubscribers.Invoke(Me, x, y, IsDragging)

        Else
            Beep()
        End If

        Return False
    End Function

    ''' <summary>
    ''' With extend False, selects one cell and resets the anchor. With extend True, selects the
    ''' rectangle between the anchor and the new cursor and turns IsDragging on. Off-grid positions
    ''' are ignored without a beep or a subscriber call.
    ''' </summary>
    Public Function SelectRange(ByVal x As Integer, ByVal y As Integer, ByVal extend As Boolean) As Boolean

        Dim i, j As Integer

        If y >= 0 And y < columnAxis.Count And x >= 0 And x < rowAxis.Count Then

            ' The selection is rebuilt from scratch on each call, so moving back toward the anchor
            ' shrinks the rectangle.
            ClearSelection()
            If extend = False Then

                IsDragging = False
                cells(x, y).IsSelected = True
                anchorColumn = y
                anchorRow = x
                cursorCell.X = x
                cursorCell.Y = y
            Else

                cells(x, y).IsSelected = True

                If IsDragging = True Then
                    cursorCell.X = x
                    cursorCell.Y = y
                Else
                    IsDragging = extend
                    cursorCell.X = x
                    cursorCell.Y = y
                End If

                ' Example: anchor (2,3) and cursor (4,1) select x 2 to 4 and y 1 to 3, which is
                ' nine cells.
                If anchorRow <> cursorCell.X Or anchorColumn <> cursorCell.Y Then

                    ' IIf evaluates both branches and returns Object, which is converted to
                    ' Integer for the loop bounds.
                    For i = IIf(anchorRow < cursorCell.X, anchorRow, cursorCell.X) To IIf(anchorRow > cursorCell.X, anchorRow, cursorCell.X)
                        For j = IIf(anchorColumn < cursorCell.Y, anchorColumn, cursorCell.Y) To IIf(anchorColumn > cursorCell.Y, anchorColumn, cursorCell.Y)
                            cells(i, j).IsSelected = True
                        Next
                    Next

                    Redraw()

                End If

            End If

            ' Subscribers get the cursor end of the selection, not the anchor.
            If selectionSubscribers IsNot Nothing Then selectionSubscribers.Invoke(Me, cursorCell.X, cursorCell.Y, IsDragging)

        End If

        Return False
    End Function

#End Region

#Region "Mouse Events"

    Private Sub HeatGridControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' ToggleBusy sets SuppressFocusReset, after which focus loss no longer cancels a drag.
        If SuppressFocusReset = True Then Return
        IsDragging = False
    End Sub

    Private Sub HeatGridControl_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick

        Dim clickedCell As Point

        If e.Button = MouseButtons.Left AndAlso isReady = True Then

            ' Enters the busy state; the closing ToggleBusy in the mouse-up handler leaves it.
            ToggleBusy()

            ' While a drag is in progress, the click keeps the rectangle instead of collapsing it
            ' to the clicked cell.
            If IsDragging = False AndAlso TryGetCellAt(e.X, e.Y, clickedCell) = True Then

                ClearSelection()

                cursorCell = clickedCell

                cells(cursorCell.X, cursorCell.Y).IsSelected = True
                If selectionSubscribers IsNot Nothing Then selectionSubscribers.Invoke(Me, cursorCell.X, cursorCell.Y, IsDragging)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears flags only; callers repaint through Redraw or ToggleBusy.
    ''' </summary>
    Private Sub ClearSelection()
        For x As Integer = 0 To rowAxis.Count
            For y As Integer = 0 To columnAxis.Count
                cells(x, y).IsSelected = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' Starts a new single-cell selection at the pressed cell and makes it the anchor for a
    ''' following drag; no subscriber call or repaint happens here.
    ''' </summary>
    Private Sub HeatGridControl_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        Dim clickedCell As Point

        If e.Button = MouseButtons.Left AndAlso isReady = True Then

            IsDragging = False

            If TryGetCellAt(e.X, e.Y, clickedCell) = True Then
                ClearSelection()

                cursorCell = clickedCell
                anchorRow = cursorCell.X
                anchorColumn = cursorCell.Y
                cells(cursorCell.X, cursorCell.Y).IsSelected = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Raised from the MyBase.OnMouseMove call in the override, so it runs before the hover scan.
    ''' It only acts while the left button is down.
    ''' </summary>
    Private Sub HeatGridControl_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        If e.Button = MouseButtons.Left Then

            'dragging with the left button down
            IsDragging = True

            ' cursorCell is passed ByRef and updated in place, and SelectRange then reads it as
            ' the moving end.
            If TryGetCellAt(e.X, e.Y, cursorCell) = True Then

                SelectRange(cursorCell.X, cursorCell.Y, True)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Whatever state it starts in, the handler ends with the busy state left, which repaints,
    ''' restores the cursor and refocuses. The drag-ended callback fires only when a drag was in
    ''' progress.
    ''' </summary>
    Private Sub HeatGridControl_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Left Then

            If isReady = True Then ToggleBusy()

            If IsDragging = True Then
                IsDragging = False
                If dragEndedSubscribers IsNot Nothing Then dragEndedSubscribers.Invoke()
            End If
            If isReady = False Then ToggleBusy()
        End If
    End Sub
#End Region

#Region "Restoring undo selection properties"

    ''' <summary>
    ''' Parameters come in y, x, y, x order. Selects the rectangle between the given anchor and
    ''' cursor without bounds checks or subscriber calls, repaints, and ends a busy state if one is
    ''' open.
    ''' </summary>
    Public Sub SelectArea(ByVal anchorY As Integer, ByVal anchorX As Integer, ByVal cursorY As Integer, ByVal cursorX As Integer)
        ClearSelection()
        anchorColumn = anchorY
        anchorRow = anchorX

        cursorCell.Y = cursorY
        cursorCell.X = cursorX

        Dim firstX As Integer = IIf(anchorX < cursorX, anchorX, cursorX)
        Dim lastX As Integer = IIf(anchorX > cursorX, anchorX, cursorX)

        For x As Integer = firstX To lastX

            Dim firstY As Integer = IIf(anchorY < cursorY, anchorY, cursorY)
            Dim lastY As Integer = IIf(anchorY > cursorY, anchorY, cursorY)

            For y As Integer = firstY To lastY
                cells(x, y).IsSelected = True
            Next

        Next
        Redraw()

        If isReady = False Then ToggleBusy()
    End Sub

#End Region

#Region "Undo Management"

    ''' <summary>
    ''' Pops one snapshot and replays each record: Key and Value are used as the cell's x and y, and
    ''' Kind as the raw value given to ApplyCellValue. The replay therefore passes through
    ''' CheckRange and the format template, and a rejected value leaves that cell as it is while its
    ''' IsEnabled flag is still restored.
    ''' </summary>
    Public Sub Undo()
        If undoStack.Count > 0 Then

            Dim snapshot As List(Of Record) = undoStack.Pop()

            For Each saved As Record In snapshot
                ApplyCellValue(saved.Key, saved.Value, saved.Kind)
                cells(saved.Key, saved.Value).IsEnabled = saved.IsEnabled
            Next
        Else
            Return
        End If

    End Sub

    ''' <summary>
    ''' Replays every snapshot, newest first, so for each cell the oldest snapshot that holds it
    ''' decides the final value. The stack is empty afterwards.
    ''' </summary>
    Public Sub UndoAll()
        If undoStack.Count = 0 Then Return

        While undoStack.Count > 0

            Dim snapshot As List(Of Record) = undoStack.Pop()

            For Each saved As Record In snapshot
                ApplyCellValue(saved.Key, saved.Value, saved.Kind)
                cells(saved.Key, saved.Value).IsEnabled = saved.IsEnabled
            Next
        End While

    End Sub

    Private Sub PushUndo(ByVal withNeighbours As Boolean)
        undoStack.Push(CaptureSelection(withNeighbours))
    End Sub

    ''' <summary>
    ''' Records each selected laid-out cell's raw byte and IsEnabled flag.
    ''' </summary>
    Private Function CaptureSelection(ByVal withNeighbours As Boolean) As List(Of Record)

        CaptureSelection = New List(Of Record)

        For x As Integer = 0 To GetRowAxis().Count - 1

            For y As Integer = 0 To GetColumnAxis().Count - 1

                If cells(x, y).IsSelected = True Then

                    CaptureSelection.Add(New Record(x, y, cells(x, y).RawByte, cells(x, y).IsEnabled))

                    If withNeighbours = True Then
                        'also save the surrounding cells
                        On Error Resume Next
                        CaptureSelection.Add(New Record(x - 1, y, cells(x - 1, y).RawByte, cells(x - 1, y).IsEnabled))
                        CaptureSelection.Add(New Record(x - 1, y - 1, cells(x - 1, y - 1).RawByte, cells(x - 1, y - 1).IsEnabled))
                        CaptureSelection.Add(New Record(x - 1, y + 1, cells(x - 1, y + 1).RawByte, cells(x - 1, y + 1).IsEnabled))

                        CaptureSelection.Add(New Record(x + 1, y, cells(x + 1, y).RawByte, cells(x + 1, y).IsEnabled))
                        CaptureSelection.Add(New Record(x + 1, y - 1, cells(x + 1, y - 1).RawByte, cells(x + 1, y - 1).IsEnabled))
                        CaptureSelection.Add(New Record(x + 1, y + 1, cells(x + 1, y + 1).RawByte, cells(x + 1, y + 1).IsEnabled))

                        CaptureSelection.Add(New Record(x, y - 1, cells(x, y - 1).RawByte, cells(x, y - 1).IsEnabled))
                        CaptureSelection.Add(New Record(x, y + 1, cells(x, y + 1).RawByte, cells(x, y + 1).IsEnabled))
                        ' With neighbours, the capture ends after the first selected cell,
                        ' matching CloneNeighbours, which writes only around the first selected
                        ' cell.
                        Exit Function
                    End If
                End If
            Next
        Next
    End Function

#End Region

    ''' <summary>
    ''' Keys.None matches neither step case, so the neighbours are smoothed without changing the
    ''' centre first.
    ''' </summary>
    Private Sub CloneSelection()
        CloneNeighbours(Keys.None)
    End Sub

    ''' <summary>
    ''' Finds the first selected cell in x-major order, optionally steps its raw byte, then sets
    ''' each of its eight neighbours to the average of the centre and the cell two steps further in
    ''' the same direction, using 0 past the edge. Neighbour writes go through ApplyCellText, so
    ''' templates, range checks and rejection messages apply. Only the first selected cell is
    ''' processed.
    ''' </summary>
    Private Sub CloneNeighbours(ByVal direction As Keys)

        For x As Integer = 0 To rowAxis.Count
            For y As Integer = 0 To columnAxis.Count

                If cells(x, y).IsSelected = True Then

                    Select Case direction

                        Case Keys.Subtract
                            If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                            Else
                                ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                            End If

                        Case Keys.Add
                            If GetNumberFormat() = StringTable.egs(-1389023114) Then
                                ApplyCellValue(x, y, cells(x, y).RawByte - 1)
                            Else
                                ApplyCellValue(x, y, cells(x, y).RawByte + 1)
                            End If

                    End Select

                    'spread the value to the surrounding cells
                    Dim center As Double = ReadCellValue(x, y)

                    Dim first As Double = 0
                    Dim second As Double = 0

                    If x > 0 Then

                        ' Example: centre (3,5) holding 20 and (1,5) holding 10 set (2,5) to 15.
                        ' With x = 1 there is no cell two to the left, so (0,y) gets half the
                        ' centre.
                        If x = 1 Then
                            first = 0
                        Else
                            first = ReadCellValue(x - 2, y)
                        End If

                        second = center
                        ApplyCellText(x - 1, y, AverageText(first, second))

                        ' At y = 1 the upper-left diagonal has nothing beyond it and averages with
                        ' 0; at y = 0 it is skipped.
                        If y = 1 Then

                            first = 0
                            second = Convert.ToDouble(center)
                            ApplyCellText(x - 1, y - 1, AverageText(first, second))

                        ElseIf y > 1 Then

                            If x = 1 Then
                                first = 0
                            Else
                                first = ReadCellValue(x - 2, y - 2)
                            End If

                            second = Convert.ToDouble(center)
                            ApplyCellText(x - 1, y - 1, AverageText(first, second))

                        End If

                        ' At the second-to-last column entry the lower diagonal averages with 0;
                        ' on the last entry it is skipped.
                        If y = columnAxis.Count - 2 Then

                            first = 0
                            second = Convert.ToDouble(center)
                            ApplyCellText(x - 1, y + 1, AverageText(first, second))

                        ElseIf y < columnAxis.Count - 2 Then

                            If x = 1 Then
                                first = 0
                            Else
                                first = ReadCellValue(x - 2, y + 2)
                            End If

                            second = Convert.ToDouble(center)
                            ApplyCellText(x - 1, y + 1, AverageText(first, second))

                        End If
                    End If

                    ' The right side mirrors the left: x must leave a cell to the right, and the
                    ' second-to-last position averages with 0.
                    If x < GetRowAxis().Count - 1 Then

                        first = Convert.ToDouble(center)

                        If x = GetRowAxis().Count - 2 Then
                            second = 0
                        Else
                            second = ReadCellValue(x + 2, y)
                        End If

                        ApplyCellText(x + 1, y, AverageText(first, second))

                        If y = 1 Then

                            first = Convert.ToDouble(center)
                            second = 0
                            ApplyCellText(x + 1, y - 1, AverageText(first, second))

                        ElseIf y > 1 Then
                            first = Convert.ToDouble(center)

                            If x = GetRowAxis().Count - 2 Then
                                second = 0
                            Else
                                second = ReadCellValue(x + 2, y - 2)
                            End If

                            ApplyCellText(x + 1, y - 1, AverageText(first, second))
                        End If

                        If y = columnAxis.Count - 2 Then

                            first = Convert.ToDouble(center)
                            second = 0
                            ApplyCellText(x + 1, y + 1, AverageText(first, second))

                        ElseIf y < columnAxis.Count - 2 Then

                            first = Convert.ToDouble(center)
                            If x = rowAxis.Count - 2 Then
                                second = 0
                            Else
                                second = ReadCellValue(x + 2, y + 2)
                            End If

                            ApplyCellText(x + 1, y + 1, AverageText(first, second))
                        End If
                    End If

                    ' Vertical neighbours follow the same rule: y = 1 averages the cell above with
                    ' 0, and the last entry gets no cell below.
                    If y >= 1 Then

                        If y = 1 Then
                            first = 0
                        Else
                            first = ReadCellValue(x, y - 2)
                        End If

                        second = Convert.ToDouble(center)
                        ApplyCellText(x, y - 1, AverageText(first, second))

                    End If

                    If y <= GetColumnAxis().Count - 2 Then
                        first = Convert.ToDouble(center)

                        If y = GetColumnAxis().Count - 2 Then
                            second = 0
                        Else
                            second = ReadCellValue(x, y + 2)
                        End If

                        ApplyCellText(x, y + 1, AverageText(first, second))

                    End If

                    ' Stops after the first selected cell.
                    Return

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' ReadCellValue returns NaN for a zero cell in SampleAverage mode, so NaN is taken back as
    ''' that zero here; CDec would throw OverflowException on it.
    ''' </summary>
    Private Function AverageText(ByVal first As Double, ByVal second As Double) As String

        If Double.IsNaN(first) Then first = 0
        If Double.IsNaN(second) Then second = 0

        ' numberFormat must be set before smoothing, since ToLower is called on it. Example: 10
        ' and 20 give the decimal 15, formatted with one of two table format strings depending on
        ' numberFormat.
        If numberFormat.ToLower = StringTable.egs(-1389006996).ToLower Then
            Dim average As Decimal = CDec((first + second) / 2)
            Return average.ToString(StringTable.egs(-1389019314))
        Else
            Dim average As Decimal = CDec((first + second) / 2)
            Return average.ToString(StringTable.egs(-1388889565))
        End If

    End Function

End Class
