' The map grid as GridForm shows it; nothing in the program opens GridForm, so the tests do.
Public Class GridTests

    ' A grid of 3 x 3 cells, with the key handler's table name and a cell format that shows the raw byte.
    Private Shared Function ShowGrid(ByVal upper As Integer) As HeatGridControl
        Dim form As New GridForm
        Dim grid As HeatGridControl = form.BaseGrid1
        grid.SetRowAxis(New AxisList From {1000, 2000, 3000})
        grid.SetColumnAxis(New AxisList From {20, 40, 60})
        grid.SetUpperBound(upper)
        grid.SetCellFormat(StringTable.egs(-1388889598))
        grid.Name = StringTable.egs(-1389007769)
        form.Show()
        Application.DoEvents()
        grid.SelectRange(1, 1, False)
        Return grid
    End Function

    Private Shared Sub KeyUp(ByVal grid As HeatGridControl, ByVal key As Keys)
        grid.OnKeyUpCommand(grid, New KeyEventArgs(key))
    End Sub

    <Fact>
    Public Sub GridFormShowsTheMapAndPlusMinusStepTheSelectedCell()
        Dim grid As HeatGridControl = ShowGrid(255)
        Assert.False(grid.GetCell(1, 1).Bounds.IsEmpty)
        ' GridForm's number format stores the byte opposite to the shown value: minus steps it up.
        KeyUp(grid, Keys.OemMinus)
        Assert.Equal(CByte(1), grid.GetCellState(1, 1))
        Assert.Equal(1.0, grid.ReadCellValue(1, 1))
        KeyUp(grid, Keys.Oemplus)
        Assert.Equal(CByte(0), grid.GetCellState(1, 1))
        Assert.Equal(CByte(0), grid.GetCellState(0, 0))
    End Sub

    <Fact>
    Public Sub PlusWithTheEditorFormatOpensValueEditFormAndOkWritesTheCell()
        Dim grid As HeatGridControl = ShowGrid(255)
        grid.SetNumberFormat(StringTable.egs(-1389019287).ToLower())
        ' The editor's "x" stands for the hidden placeholder, so a constant entry formula is used.
        grid.SetEmptyText("42")
        Dim editor As ValueEditForm = AppHost.GetCurrent().GetValueEditor()
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   If editor.Visible Then timer.Stop() : editor.OK_Button.PerformClick()
                               End Sub
        timer.Start()
        KeyUp(grid, Keys.Oemplus)
        timer.Stop()
        Assert.Equal(DialogResult.OK, editor.DialogResult)
        Assert.Equal(CByte(42), grid.GetCellState(1, 1))
    End Sub

    <Fact>
    Public Sub StepsStayWithinTheLimitsAndCtrlZUndoesThemOneAtATime()
        Dim grid As HeatGridControl = ShowGrid(1)
        KeyUp(grid, Keys.OemMinus)
        KeyUp(grid, Keys.OemMinus)
        Assert.Equal(CByte(1), grid.GetCellState(1, 1))
        KeyUp(grid, Keys.Z Or Keys.Control)
        Assert.Equal(CByte(1), grid.GetCellState(1, 1))
        KeyUp(grid, Keys.Z Or Keys.Control)
        Assert.Equal(CByte(0), grid.GetCellState(1, 1))
    End Sub

    <Fact>
    Public Sub CtrlAChangesNothingAndAControlReleaseDoesNotTurnALaterPlainVIntoAPaste()
        Dim grid As HeatGridControl = ShowGrid(255)
        KeyUp(grid, Keys.OemMinus)
        Assert.Empty(DismissingDialogs(Sub() KeyUp(grid, Keys.A Or Keys.Control)))
        Assert.Equal(CByte(1), grid.GetCellState(1, 1))
        grid.SetEmptyText(StringTable.egs(-1388889598))
        Clipboard.SetText("7")
        CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.ControlKey Or Keys.Control))
        KeyUp(grid, Keys.ControlKey)
        CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.V))
        KeyUp(grid, Keys.V)
        Assert.Equal(CByte(1), grid.GetCellState(1, 1))
        ' Ctrl+V still pastes when Control is released before V.
        CallPrivate(grid, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
        KeyUp(grid, Keys.ControlKey)
        KeyUp(grid, Keys.V)
        Assert.Equal(CByte(7), grid.GetCellState(1, 1))
    End Sub

    <Fact>
    Public Sub SmoothingFromAnEmptyAverageCellLeavesTheGridReady()
        Dim grid As HeatGridControl = ShowGrid(255)
        grid.SetValueMode(HeatGridControl.ValueMode.SampleAverage)
        ' The hidden average format yields no number, so each neighbour's entry is refused with a message.
        DismissingDialogs(Sub() KeyUp(grid, Keys.Add Or Keys.Control))
        Assert.Equal(Cursors.Default, grid.Cursor)
    End Sub

    <Fact>
    Public Sub SignedCellsWrapBelowZeroToTheirRawByte()
        Dim grid As HeatGridControl = ShowGrid(127)
        grid.SetNumberFormat(Nothing)
        grid.SetValueType(StringTable.egs(-1389020690))
        grid.SetLowerBound(-128)
        KeyUp(grid, Keys.OemMinus)
        Assert.Equal(CByte(255), grid.GetCellState(1, 1))
        Assert.Equal(-1.0, grid.ReadCellValue(1, 1))
    End Sub

    <Fact>
    Public Sub LoggedValuesGoToTheCellOfTheNearestBreakpoints()
        Dim grid As HeatGridControl = ShowGrid(255)
        grid.SetValueAt(2400, 45, 9)
        grid.SetValueAt(99999, -5, 3)
        Assert.Equal({9.0}, grid.GetCellValues(1, 1))
        Assert.Equal({3.0}, grid.GetCellValues(2, 0))
        Assert.Same(grid.GetCell(1, 1), grid.GetCellAt(1600, 31))
    End Sub

End Class
