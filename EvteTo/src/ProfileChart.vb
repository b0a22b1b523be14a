Imports System
Imports System.Data

Partial Friend NotInheritable Class ProfileChart

    ''' <summary>
    ''' Hides the chart control's own DataSource member; every method here that reads it means this
    ''' ChartDataSource, which stays Nothing until Rebuild runs, and several public methods return
    ''' early while it is Nothing.
    ''' </summary>
    Public Shadows DataSource As ChartDataSource
    ''' <summary>
    ''' Current chart mode; it decides how many series each run gets, which axis each series uses
    ''' and whether the peak and axis-growing logic runs.
    ''' </summary>
    Private _YawGraphMode As ChartMode = ChartMode.KnockCount
    ''' <summary>
    ''' Runs currently on the chart, kept in the order of their selected index so that position i in
    ''' this list matches the series block starting at i times _SeriesPerEvo.
    ''' </summary>
    Private _YawGraphDataSource As List(Of RunInfoPanel) = New List(Of RunInfoPanel)
    ''' <summary>
    ''' Per run name, a two-element array: element 0 and element 1 are the last aggregate results
    ''' computed for that run's two plotted values, used by YawGraphUpdateMinMaxAxis to size the Y
    ''' axes.
    ''' </summary>
    Private _LastDatas As Dictionary(Of String, Double()) = New Dictionary(Of String, Double())
    ''' <summary>
    ''' Per run name, a 3 by 2 array filled by YawGraphSetZigZag: rows 0 and 1 hold a peak value in
    ''' column 0 and the X value where it occurred in column 1, and row 2 column 1 holds the X value
    ''' of a third selected row.
    ''' </summary>
    Private _LastDataCursor As Dictionary(Of String, Double(,)) = New Dictionary(Of String, Double(,))
    ''' <summary>
    ''' Number of chart series created per run: 3 in High mode (two lines plus a column series), 2
    ''' otherwise; set in AddSeries and read wherever series are looked up by name.
    ''' </summary>
    Private _SeriesPerEvo As Integer
    Private _MaxCursorLayer As Double = -1
    ''' <summary>
    ''' Highest peak and its X position seen across all runs for each Y axis; reset to zero in
    ''' YawGraphEvoAdded and raised in YawGraphUpdateMinMaxAxis.
    ''' </summary>
    Private _PointYawAxisLeftMaxZigZag As Point
    Private _PointYawAxisRightMaxZigZag As Point
    ''' <summary>
    ''' Run that received the most recent AddSeries call; OnDataRowAdded writes its peaks under this
    ''' run's name, so it must match the data source's current table.
    ''' </summary>
    Private _LastSelectedEvo As RunInfoPanel

    Public Function GetMode() As ChartMode
        Return _YawGraphMode
    End Function

    ''' <summary>
    ''' Only stores the mode; the chart is not changed until Rebuild creates a new data source and
    ''' axes for it.
    ''' </summary>
    Public Sub SetMode(ByVal Value As ChartMode)
        _YawGraphMode = Value
    End Sub

    ''' <summary>
    ''' Rebuilds the whole chart for the current mode. The order matters: the chart area must exist
    ''' before ResetChart and the axis setup touch ChartAreas item 0, and the axis settings must
    ''' exist before the series are bound. Any exception is shown to the user in a message box
    ''' instead of being thrown to the caller.
    ''' </summary>
    Public Sub Rebuild()

        Try

            DataSource = New ChartDataSource(GetMode())
            YawGraphCreateChartAreas()
            ResetChart()
            YawGraphAxisConfig(DataSource.GetPrimaryAxis())
            YawGraphAxisConfig(DataSource.GetSecondaryAxis())
            YawGraphAxisConfig(DataSource.GetXAxis())
            YawGraphDesign()
            YawGraphDataSourceChanged()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every chart area with a single one; the other methods address it as item 0 and
    ''' series refer to it by the same name string.
    ''' </summary>
    Private Sub YawGraphCreateChartAreas()

        ChartAreas.Clear()

        Dim ChartArea01 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea()
        ChartArea01.Name = StringTable.egs(-1389026367)
        ' Enables user cursor selection on both axes so the cursor lines drawn by ShowSeries can
        ' be moved.
        ChartArea01.CursorX.UserSelection = True
        ChartArea01.CursorY.UserSelection = True
        ChartArea01.CursorY.UserEnabled = True
        ChartArea01.CursorX.UserEnabled = True

        ' In High mode a narrow band is repeated along the primary Y axis: one unit wide, starting
        ' one unit after each multiple of 20, so with the default primary range of 10 to 13 set in
        ' ApplyDefaults no band appears unless that range is widened.
        If GetMode() = ChartMode.High Then
            Dim Strip As Dundas.Charting.WinControl.StripLine = New Dundas.Charting.WinControl.StripLine()
            Strip.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Number
            Strip.IntervalOffsetType = Dundas.Charting.WinControl.DateTimeIntervalType.Number
            Strip.StripWidthType = Dundas.Charting.WinControl.DateTimeIntervalType.Number
            Strip.Interval = 20
            Strip.StripWidth = 1
            Strip.IntervalOffset = 1
            Strip.BackColor = Color.LightGoldenrodYellow
            ChartArea01.AxisY.StripLines.Add(Strip)
        End If

        ChartAreas.Add(ChartArea01)
    End Sub

    ''' <summary>
    ''' Applies fixed colors and legend placement; it assumes the chart already has at least one
    ''' legend, because Legends item 0 is used without a check.
    ''' </summary>
    Private Sub YawGraphDesign()

        ChartAreas.Item(0).BackColor = Color.Transparent
        ChartAreas.Item(0).BorderColor = Color.Black

        Me.BackColor = Color.White
        BorderLineColor = Color.Black
        BorderSkin.SkinStyle = Dundas.Charting.WinControl.BorderSkinStyle.None

        ' A background image is used only when the file exists in the log folder, so a missing
        ' file leaves the plain white background.
        If System.IO.File.Exists(ScanUtilities.LogFolder & StringTable.egs(-1389014803)) Then
            BackImage = ScanUtilities.LogFolder & StringTable.egs(-1389014803)
        End If

        Legends.Item(0).BackColor = Color.White
        Legends.Item(0).BorderColor = Color.Black
        Legends.Item(0).Alignment = StringAlignment.Far

        Legends.Item(0).Docking = Dundas.Charting.WinControl.LegendDocking.Top

    End Sub

    ''' <summary>
    ''' Copies one ChartAxisSettings object onto the matching Dundas axis. The local named XAxis
    ''' starts as the primary Y axis and is switched to the secondary Y axis or to the X axis
    ''' depending on the settings, so one routine serves all three axes.
    ''' </summary>
    Private Sub YawGraphAxisConfig(ByVal Axis As ChartAxisSettings)

        Dim XAxis As Dundas.Charting.WinControl.Axis = ChartAreas.Item(0).AxisY

        If Not Axis.IsXAxis AndAlso Axis.GetAxisType() = Dundas.Charting.WinControl.AxisType.Secondary Then
            XAxis = ChartAreas.Item(0).AxisY2
        ElseIf Axis.IsXAxis Then
            XAxis = ChartAreas.Item(0).AxisX
        End If
        With XAxis

            .Minimum = Axis.GetMinimum()
            ' A stored maximum of -1 leaves the axis maximum as it was; any other value is applied
            ' as given.
            If Axis.GetMaximum() <> -1 Then
                .Maximum = Axis.GetMaximum()
            End If
            .Interval = Axis.GetInterval()
            .IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Number
            .IntervalAutoMode = Dundas.Charting.WinControl.IntervalAutoMode.FixedCount

            ' GetTitle returns a composite format string; filling its placeholder with an empty
            ' string gives the plain title, while YawGraphUpdateCursorLabel later fills the same
            ' placeholder with peak readouts.
            .Title = String.Format(Axis.GetTitle(), String.Empty)
            .TitleFont = New System.Drawing.Font(StringTable.egs(-1388917041), 10.0!)

            ' Zooming is switched off and the view is pinned at position 0, so the visible range
            ' is controlled only by the Minimum and Maximum set here and by the later axis-growing
            ' code.
            .View.Zoomable = False
            .View.SizeType = Dundas.Charting.WinControl.DateTimeIntervalType.Number
            .View.Position = 0

            .LabelsAutoFit = True
            .LabelsAutoFitStyle = Dundas.Charting.WinControl.LabelsAutoFitStyle.IncreaseFont Or Dundas.Charting.WinControl.LabelsAutoFitStyle.DecreaseFont Or _
                                  Dundas.Charting.WinControl.LabelsAutoFitStyle.WordWrap

            .MajorGrid.Enabled = Axis.IsMajorGridEnabled()
            .MajorGrid.Interval = Axis.GetInterval()
            .MajorGrid.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Number

            .MajorTickMark.Enabled = Axis.IsMajorGridEnabled()
            .MajorTickMark.Interval = Axis.GetInterval()
            .MajorTickMark.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Number

            .MinorGrid.Enabled = Axis.IsMinorGridEnabled()

            ' Minor tick marks use the grid interval, for example 25 on the KnockCount Y axes and
            ' 500 on the X axis, while major grid lines and ticks use the main interval.
            .MinorTickMark.Enabled = Axis.IsTickEnabled()
            .MinorTickMark.Interval = Axis.GetGridInterval()

            ' The X axis gets dash-dot-dot major grid lines; both Y axes use dotted lines for
            ' major and minor grids.
            If Axis.IsXAxis Then
                .MajorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.DashDotDot
                .MinorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Dot
            Else
                .MajorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Dot
                .MinorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Dot
            End If

        End With

    End Sub

    ''' <summary>
    ''' Creates the chart series for one run, or two unnamed placeholder series when GasEvo is
    ''' Nothing. For a run, the series are inserted at GasEvo's selected index times _SeriesPerEvo,
    ''' so each run occupies a contiguous block; for example index 1 in High mode places its three
    ''' series at positions 3, 4 and 5. It also registers the run's tables, resets its peak arrays
    ''' and hooks the panel's checkbox and removal events.
    ''' </summary>
    Public Sub AddSeries(ByVal GasEvo As RunInfoPanel)

        ' LeftSerie and RightSerie are looked up from the data source's X and Y column names and
        ' are not used further in this method.
        Dim LeftSerie As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(DataSource.GetXColumn())
        Dim RightSerie As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(DataSource.GetYColumn())
        Dim MySerie As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Dim MySerie2 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Dim MySerie3 As Dundas.Charting.WinControl.Series

        ' The series type is chosen from the shared ScanUtilities.IsClosing flag, which is set
        ' just before the test, so the spline branch with its custom attribute value of 0.2 is the
        ' one taken here.
        ScanUtilities.IsClosing = True
        If Not ScanUtilities.IsClosing Then
            MySerie.Type = Dundas.Charting.WinControl.SeriesChartType.FastLine
        Else
            MySerie.Type = Dundas.Charting.WinControl.SeriesChartType.Spline
            MySerie(StringTable.egs(-1388877629)) = CStr(0.2!)
        End If

        MySerie.XValueType = Dundas.Charting.WinControl.ChartValueTypes.Int
        MySerie.YValueType = Dundas.Charting.WinControl.ChartValueTypes.Int

        MySerie.BorderWidth = 2
        MySerie.ChartArea = StringTable.egs(-1389026367)

        ' In KnockCount mode the first series goes on the secondary Y axis and the second on the
        ' primary; in High mode it is the other way round, and the legend texts follow the axis
        ' each series is on.
        If Me.GetMode() = ChartMode.KnockCount Then
            MySerie.LegendText = String.Format(DataSource.GetSecondaryAxis().GetTitle(), String.Empty).Trim
            MySerie.YAxisType = Dundas.Charting.WinControl.AxisType.Secondary

            MySerie2.LegendText = String.Format(DataSource.GetPrimaryAxis().GetTitle(), String.Empty).Trim
            MySerie2.YAxisType = Dundas.Charting.WinControl.AxisType.Primary
        Else
            MySerie.LegendText = String.Format(DataSource.GetPrimaryAxis().GetTitle(), String.Empty).Trim
            MySerie.YAxisType = Dundas.Charting.WinControl.AxisType.Primary

            MySerie2.LegendText = String.Format(DataSource.GetSecondaryAxis().GetTitle(), String.Empty).Trim
            MySerie2.YAxisType = Dundas.Charting.WinControl.AxisType.Secondary
        End If


        If Not ScanUtilities.IsClosing Then
            MySerie2.Type = Dundas.Charting.WinControl.SeriesChartType.FastLine
        Else
            MySerie2.Type = Dundas.Charting.WinControl.SeriesChartType.Spline
            MySerie2(StringTable.egs(-1388877629)) = CStr(0.2!)
        End If

        MySerie2.XValueType = Dundas.Charting.WinControl.ChartValueTypes.Int
        MySerie2.YValueType = Dundas.Charting.WinControl.ChartValueTypes.Int

        MySerie2.BorderWidth = 2
        MySerie2.ChartArea = StringTable.egs(-1389026367)


        ' Must be set before the insert positions are computed below and before any lookup that
        ' tests for 3 series per run.
        _SeriesPerEvo = CInt(IIf(_YawGraphMode = ChartMode.High, 3, 2))

        If (Not GasEvo Is Nothing) Then


            ' Insert can only place a series at a position up to the current count, so runs are
            ' expected to arrive with selected indexes that keep the blocks contiguous from zero.
            Me.Series.Insert(GasEvo.GetSelectedIndex() * _SeriesPerEvo, MySerie)
            Me.Series.Insert((GasEvo.GetSelectedIndex() * _SeriesPerEvo) + 1, MySerie2)

            _LastSelectedEvo = GasEvo

            ' Registering the run's tables also makes them the data source's current tables, which
            ' is where OnDataRowAdded sends new rows.
            DataSource.AddSeriesTables(GasEvo.Name)


            ' Series names are a fixed prefix plus the run name; every later lookup uses these
            ' names, so two runs with the same Name would clash.
            MySerie.Name = StringTable.egs(-1389014854) & GasEvo.Name
            MySerie2.Name = StringTable.egs(-1389014877) & GasEvo.Name


            ' Only High mode adds the third, column series on the secondary Y axis, colored like
            ' its run.
            If Me.GetMode() = ChartMode.High Then

                MySerie3 = New Dundas.Charting.WinControl.Series()
                MySerie3.Name = StringTable.egs(-1389014872) & GasEvo.Name
                MySerie3.XAxisType = Dundas.Charting.WinControl.AxisType.Primary
                MySerie3.YAxisType = Dundas.Charting.WinControl.AxisType.Secondary
                MySerie3.Type = Dundas.Charting.WinControl.SeriesChartType.Column
                MySerie3(StringTable.egs(-1389014959)) = StringTable.egs(-1388874460)
                MySerie3.ChartArea = StringTable.egs(-1389026367)

                MySerie3.Color = GasEvo.GetSelectedColor()
                MySerie3.LegendText = StringTable.egs(-1389014965)

                Me.Series.Insert((GasEvo.GetSelectedIndex() * _SeriesPerEvo) + 2, MySerie3)
            End If

            ' Keeps this list in the same order as the series blocks, so list position and block
            ' position agree.
            _YawGraphDataSource.Insert(GasEvo.GetSelectedIndex(), GasEvo)

            ' Fresh zeroed peak-cursor and peak-value arrays replace any left from an earlier run
            ' of the same name, so old peaks do not carry into new data.
            Dim _MyCursor(2, 1) As Double
            _MyCursor(0, 0) = 0
            _MyCursor(0, 1) = 0
            _MyCursor(1, 0) = 0
            _MyCursor(1, 1) = 0
            _MyCursor(2, 0) = 0
            _MyCursor(2, 1) = 0

            _LastDataCursor.Item(GasEvo.Name) = _MyCursor

            Dim _MyMax(1) As Double
            _MyMax(0) = 0
            _MyMax(1) = 0

            _LastDatas.Item(GasEvo.Name) = _MyMax

            ' The second series of a run is drawn dotted so the run's two lines can be told apart
            ' while sharing one color.
            MySerie2.BorderStyle = Dundas.Charting.WinControl.ChartDashStyle.Dot

            ' Toggling the run panel's checkbox shows or hides the run, and the panel's removal
            ' callback removes its series; both handlers check that the panel is still tracked.
            AddHandler GasEvo.ShowRun().CheckedChanged, AddressOf YawGraphSerieVisibleChange
            GasEvo.AddRemovedHandler(New RunInfoPanel.RemovedHandler(AddressOf YawGraphSerieDeleted))


        Else
            ' Placeholder series without a run stay out of the legend; YawGraphDataSourceChanged
            ' binds them by position 0 and 1 to the template view.
            MySerie.ShowInLegend = False
            MySerie2.ShowInLegend = False
            Me.Series.Add(MySerie)
            Me.Series.Add(MySerie2)

        End If

        ' Colors are reapplied to every tracked run after each insertion, since inserting a run
        ' can change which color each panel reports.
        For Each gc As RunInfoPanel In _YawGraphDataSource
            Me.Series.Item(StringTable.egs(-1389014854) & gc.Name).Color = gc.GetSelectedColor()
            Me.Series.Item(StringTable.egs(-1389014877) & gc.Name).Color = gc.GetSelectedColor()
            If _SeriesPerEvo = 3 Then
                Me.Series.Item(StringTable.egs(-1389014872) & gc.Name).Color = gc.GetSelectedColor()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Handles the checkbox of a run panel: the checkbox's parent is cast to RunInfoPanel, so the
    ''' checkbox must sit directly on that panel. The legend entries follow the checked state, the
    ''' data source records the visibility, and rebinding then swaps the hidden run onto the
    ''' template view.
    ''' </summary>
    Private Sub YawGraphSerieVisibleChange(ByVal sender As Object, ByVal e As EventArgs)

        If DataSource Is Nothing Then
            Exit Sub
        End If

        Dim ch As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)
        Dim GasEvo As RunInfoPanel = CType(ch.Parent, RunInfoPanel)
        ' Events from panels no longer on the chart are ignored, for example after ResetChart
        ' cleared the list without removing the handlers.
        If Not _YawGraphDataSource.Contains(GasEvo) Then
            Exit Sub
        End If


        Me.Series.Item(StringTable.egs(-1389014854) & GasEvo.Name).ShowInLegend = ch.Checked
        Me.Series.Item(StringTable.egs(-1389014877) & GasEvo.Name).ShowInLegend = ch.Checked

        If _SeriesPerEvo = 3 Then
            Me.Series.Item(StringTable.egs(-1389014872) & GasEvo.Name).ShowInLegend = ch.Checked
        End If

        DataSource.SetSeriesVisible(GasEvo.Name, ch.Checked)

        YawGraphDataSourceChanged()

    End Sub

    ''' <summary>
    ''' Removes all series, tables and peak entries of a deleted run, then renumbers the remaining
    ''' runs and rescales the axes.
    ''' </summary>
    Private Sub YawGraphSerieDeleted(ByVal sender As Object, ByVal Index As Integer)

        Dim GasEvo As RunInfoPanel = CType(sender, RunInfoPanel)
        If Not _YawGraphDataSource.Contains(GasEvo) Then
            Exit Sub
        End If

        ' Floating point division is used here: with 5 series and 2 per run, 2.5 is less than an
        ' Index of 3, so the call returns without removing anything.
        If Me.Series.Count / _SeriesPerEvo < Index Then
            Exit Sub
        End If

        ' Tables are removed first; if they were the current tables, the data source clears its
        ' current references so new rows are not written into a removed table.
        DataSource.RemoveSeriesTables(GasEvo.Name)

        Me.Series.Remove(Me.Series.Item(StringTable.egs(-1389014854) & GasEvo.Name))
        Me.Series.Remove(Me.Series.Item(StringTable.egs(-1389014877) & GasEvo.Name))
        If _SeriesPerEvo = 3 Then
            Me.Series.Remove(Me.Series.Item(StringTable.egs(-1389014872) & GasEvo.Name))
        End If


        _YawGraphDataSource.Remove(GasEvo)
        _LastDataCursor.Remove(GasEvo.Name)
        _LastDatas.Remove(GasEvo.Name)


        Dim i As Integer
        ' Renumbering gives the remaining runs consecutive indexes from 0 so later inserts in
        ' AddSeries line up with their list positions; colors are read again afterwards.
        For i = 0 To _YawGraphDataSource.Count - 1
            _YawGraphDataSource.Item(i).SetSelectedIndex(i)

            Me.Series.Item(StringTable.egs(-1389014854) & _YawGraphDataSource.Item(i).Name).Color = _YawGraphDataSource.Item(i).GetSelectedColor()
            Me.Series.Item(StringTable.egs(-1389014877) & _YawGraphDataSource.Item(i).Name).Color = _YawGraphDataSource.Item(i).GetSelectedColor()
            If _SeriesPerEvo = 3 Then
                Me.Series.Item(StringTable.egs(-1389014872) & _YawGraphDataSource.Item(i).Name).Color = _YawGraphDataSource.Item(i).GetSelectedColor()
            End If

        Next i

        YawGraphUpdateMinMaxAxis()
    End Sub

    ''' <summary>
    ''' Grows both Y axis maxima so that every run's recorded aggregate values fit, then updates the
    ''' peak labels. It runs only in KnockCount mode and only when at least one run has peak data.
    ''' </summary>
    Private Sub YawGraphUpdateMinMaxAxis()

        If GetMode() <> ChartMode.KnockCount Then
            Exit Sub
        End If

        If _LastDataCursor Is Nothing Then
            Exit Sub
        End If

        If _LastDataCursor.Count = 0 Then
            Exit Sub
        End If

        Dim MaxAxisLeft As Double = 0.0
        Dim MaxAxisRight As Double = 0.0

        ' Collects the largest stored value of each kind over all runs and, separately, the
        ' highest peak with its X position into the two running points, which are only raised here
        ' and cleared in YawGraphEvoAdded.
        For Each PidName As RunInfoPanel In _YawGraphDataSource
            If _LastDatas.Item(PidName.Name)(0) > MaxAxisLeft Then
                MaxAxisLeft = _LastDatas.Item(PidName.Name)(0)
            End If

            If _LastDatas.Item(PidName.Name)(1) > MaxAxisRight Then
                MaxAxisRight = _LastDatas.Item(PidName.Name)(1)
            End If

            If (_LastDataCursor.Item(PidName.Name)(0, 0) > _PointYawAxisLeftMaxZigZag.Y) Then
                _PointYawAxisLeftMaxZigZag.Y = CInt(_LastDataCursor.Item(PidName.Name)(0, 0))
                _PointYawAxisLeftMaxZigZag.X = CInt(_LastDataCursor.Item(PidName.Name)(0, 1))
            End If
            If (_LastDataCursor.Item(PidName.Name)(1, 0) > _PointYawAxisRightMaxZigZag.Y) Then
                _PointYawAxisRightMaxZigZag.Y = CInt(_LastDataCursor.Item(PidName.Name)(1, 0))
                _PointYawAxisRightMaxZigZag.X = CInt(_LastDataCursor.Item(PidName.Name)(1, 1))
            End If

        Next PidName

        ' The search starts from the default maxima of the axis settings, not from the current
        ' chart axes, so the result can also shrink back after a run is removed.
        Dim IntMaxAxisLeft As Integer = DataSource.GetPrimaryAxis().GetMaximum()
        Dim IntMaxAxisRight As Integer = DataSource.GetSecondaryAxis().GetMaximum()


        ' Both maxima always rise together in steps of 50. The left value is checked against the
        ' right axis maximum and the right value against the left one. Example: left 180, right
        ' 120, both maxima 150; 120 is not above 150, 180 is, so both become 200, and then both
        ' checks pass and the loop stops.
        Do
            If MaxAxisRight > IntMaxAxisLeft Then
                IntMaxAxisLeft = IntMaxAxisLeft + 50
                IntMaxAxisRight = IntMaxAxisRight + 50
            End If
            If MaxAxisLeft > IntMaxAxisRight Then
                IntMaxAxisLeft = IntMaxAxisLeft + 50
                IntMaxAxisRight = IntMaxAxisRight + 50
            End If
        Loop Until MaxAxisRight <= IntMaxAxisLeft AndAlso MaxAxisLeft <= IntMaxAxisRight

        ChartAreas.Item(0).AxisY.Maximum = IntMaxAxisLeft
        ChartAreas.Item(0).AxisY2.Maximum = IntMaxAxisRight


        YawGraphUpdateCursorLabel()


    End Sub

    ''' <summary>
    ''' Writes the highest peak of each kind and the X value where it occurred into the Y axis
    ''' titles, and widens the X axis so the furthest third-row position fits.
    ''' </summary>
    Private Sub YawGraphUpdateCursorLabel()

        If _LastDataCursor Is Nothing Then
            Exit Sub
        End If

        If _LastDataCursor.Count = 0 Then
            Exit Sub
        End If

        Dim MaxAxisLeft As Double = 0.0
        Dim NumGiriAxisLeft As Double = 0.0
        Dim MaxAxisRight As Double = 0.0
        Dim NumGiriAxisRight As Double = 0.0

        Dim MaxCursorLayer As Double = 0

        ' For each peak kind the run with the largest value wins, and its X position is taken with
        ' it; values that are zero or less never replace the starting 0.
        For Each PidName As RunInfoPanel In _YawGraphDataSource

            If _LastDataCursor.Item(PidName.Name)(0, 0) > MaxAxisLeft Then
                MaxAxisLeft = _LastDataCursor.Item(PidName.Name)(0, 0)
                NumGiriAxisLeft = _LastDataCursor.Item(PidName.Name)(0, 1)
            End If
            If _LastDataCursor.Item(PidName.Name)(1, 0) > MaxAxisRight Then
                MaxAxisRight = _LastDataCursor.Item(PidName.Name)(1, 0)
                NumGiriAxisRight = _LastDataCursor.Item(PidName.Name)(1, 1)
            End If

            If _LastDataCursor.Item(PidName.Name)(2, 1) > MaxCursorLayer Then
                MaxCursorLayer = _LastDataCursor.Item(PidName.Name)(2, 1)
            End If
        Next PidName

        ' The metric setting chooses which pair of text fragments surrounds the numbers; the value
        ' from cursor row 0 goes into the secondary axis title and the value from row 1 into the
        ' primary axis title.
        If DataHelpers.SharedCalculator.Setup.IsMetric() Then
            ChartAreas.Item(0).AxisY2.Title = String.Format(DataSource.GetSecondaryAxis().GetTitle(), StringTable.egs(-1388889366) & MaxAxisLeft & StringTable.egs(-1389014917) & NumGiriAxisLeft & StringTable.egs(-1389021115))
            ChartAreas.Item(0).AxisY.Title = String.Format(DataSource.GetPrimaryAxis().GetTitle(), StringTable.egs(-1388889366) & MaxAxisRight & StringTable.egs(-1389014943) & NumGiriAxisRight & StringTable.egs(-1389021115))
        Else
            ChartAreas.Item(0).AxisY2.Title = String.Format(DataSource.GetSecondaryAxis().GetTitle(), StringTable.egs(-1388889366) & MaxAxisLeft & StringTable.egs(-1389015017) & NumGiriAxisLeft & StringTable.egs(-1389021115))
            ChartAreas.Item(0).AxisY.Title = String.Format(DataSource.GetPrimaryAxis().GetTitle(), StringTable.egs(-1388889366) & MaxAxisRight & StringTable.egs(-1389015011) & NumGiriAxisRight & StringTable.egs(-1389021115))
        End If

        Dim mymax As Double = ChartAreas.Item(0).AxisX.Maximum

        ' The X maximum grows in steps of 500 and is never lowered here; for example a furthest
        ' position of 7300 with a maximum of 7000 gives 7500.
        While MaxCursorLayer > mymax
            mymax = mymax + 500
        End While

        ChartAreas.Item(0).AxisX.Maximum = mymax

    End Sub


    ''' <summary>
    ''' Entry point for each new recorded row. The row is added to the current run's tables; in
    ''' KnockCount mode the run's peaks and labels are refreshed and both Y axes are grown to fit,
    ''' and in every mode the series are rebound at the end.
    ''' </summary>
    Public Sub OnDataRowAdded(ByRef _MyRow As DataRow)

        Me.DataSource.AddRow(_MyRow)

        If GetMode() = ChartMode.KnockCount AndAlso Not Me.DataSource.GetCurrentTable() Is Nothing Then

            ' Uses _LastSelectedEvo, so a run must have been added with AddSeries or ShowSeries
            ' before rows arrive; its name indexes the peak dictionaries.
            YawGraphSetZigZag(Me.DataSource.GetCurrentTable(), _LastSelectedEvo)
            YawGraphUpdateCursorLabel()

            If Me.DataSource.GetCurrentTable().Rows.Count > 0 Then

                ' Two aggregate expressions are evaluated over the current table, each restricted
                ' by a filter built from the X axis minimum, so only rows inside the visible X
                ' range count.
                Dim MaxAxisLeft As Object = Me.DataSource.GetCurrentTable().Compute(StringTable.egs(-1389015039), StringTable.egs(-1389014983) & Me.DataSource.GetXAxis().GetMinimum())
                Dim MaxAxisRight As Object = Me.DataSource.GetCurrentTable().Compute(StringTable.egs(-1389014059), StringTable.egs(-1389014983) & Me.DataSource.GetXAxis().GetMinimum())

                ' Compute returns DBNull when no row matches the filter, in which case the stored
                ' value and the axis are left alone.
                If Not IsDBNull(MaxAxisLeft) AndAlso Not MaxAxisLeft Is Nothing Then
                    _LastDatas.Item(_LastSelectedEvo.Name)(0) = Convert.ToSingle(MaxAxisLeft)

                    ' Both maxima are raised by 50 until the value is below the primary maximum;
                    ' for example 160 against 150 gives 200 on both axes, and a value exactly
                    ' equal to the maximum also triggers a step.
                    While MaxAxisLeft >= ChartAreas.Item(0).AxisY.Maximum
                        ChartAreas.Item(0).AxisY.Maximum += 50
                        ChartAreas.Item(0).AxisY2.Maximum += 50
                    End While
                End If


                ' The second value is checked against the secondary axis, and again both axes move
                ' together so their ranges stay aligned.
                If Not IsDBNull(MaxAxisRight) AndAlso Not MaxAxisRight Is Nothing Then
                    _LastDatas.Item(_LastSelectedEvo.Name)(1) = Convert.ToSingle(MaxAxisRight)
                    While MaxAxisRight >= ChartAreas.Item(0).AxisY2.Maximum
                        ChartAreas.Item(0).AxisY.Maximum += 50
                        ChartAreas.Item(0).AxisY2.Maximum += 50
                    End While
                End If

            End If
        End If

        YawGraphDataSourceChanged()

    End Sub

    ''' <summary>
    ''' Reads up to three selected rows from a run's table and stores their values into that run's
    ''' peak-cursor array. The first two selections also write the value into the panel's text
    ''' boxes. Only the first matching row of each selection is used, and a selection with no rows
    ''' leaves the earlier stored values in place.
    ''' </summary>
    Private Sub YawGraphSetZigZag(ByVal ZigZagTable As DataTable, ByVal SelectedEvo As RunInfoPanel)

        Dim dr As DataRow() = ZigZagTable.Select(StringTable.egs(-1389014069), Nothing)

        If dr.Length > 0 Then
            Dim _Value As Object = dr(0).Item(StringTable.egs(-1389007336))
            ' The X value is converted before the DBNull test on the peak value, so a matching row
            ' with a null X value throws here.
            Dim _Time As Double = CDbl(dr(0).Item(StringTable.egs(-1388915114)))

            If Not IsDBNull(_Value) AndAlso Not _Value Is Nothing Then
                SelectedEvo.MaxTorque().Text = CStr(_Value)

                _LastDataCursor.Item(SelectedEvo.Name)(1, 0) = CDbl(_Value)
                _LastDataCursor.Item(SelectedEvo.Name)(1, 1) = _Time

            End If

        End If

        Dim dr2 As DataRow() = ZigZagTable.Select(StringTable.egs(-1389014114), Nothing)

        If dr2.Length > 0 Then
            Dim _Value As Object = dr2(0).Item(StringTable.egs(-1389007251))
            Dim _Time As Double = CDbl(dr2(0).Item(StringTable.egs(-1388915114)))

            If Not IsDBNull(_Value) AndAlso Not _Value Is Nothing Then

                SelectedEvo.MaxHorsePower().Text = CStr(_Value)
                _LastDataCursor.Item(SelectedEvo.Name)(0, 0) = CDbl(_Value)
                _LastDataCursor.Item(SelectedEvo.Name)(0, 1) = _Time

            End If

        End If

        ' For the third selection only the X value is stored, into row 2 column 1, which
        ' YawGraphUpdateCursorLabel uses to widen the X axis.
        Dim dr3 As DataRow() = ZigZagTable.Select(StringTable.egs(-1389014087), Nothing)

        If dr3.Length > 0 Then
            Dim _Value As Object = dr3(0).Item(StringTable.egs(-1388915114))
            Dim _Time As Double = CDbl(dr3(0).Item(StringTable.egs(-1388915114)))

            If Not IsDBNull(_Value) AndAlso Not _Value Is Nothing Then
                _LastDataCursor.Item(SelectedEvo.Name)(2, 1) = _Time
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the chart to an empty state: cursors hidden, all tables and series cleared, peak
    ''' data dropped, then the two placeholder series are added and axes restored to their defaults.
    ''' </summary>
    Public Sub ResetChart()

        If DataSource Is Nothing Then
            Exit Sub
        End If

        Me.ChartAreas.Item(0).CursorX.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.NotSet
        Me.ChartAreas.Item(0).CursorY.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.NotSet
        DataSource.ResetTables()
        Series.Clear()

        _YawGraphDataSource.Clear()
        _LastDataCursor.Clear()
        _LastDatas.Clear()

        ' The placeholder series are needed because YawGraphDataSourceChanged binds Series items 0
        ' and 1 when no run is tracked.
        AddSeries(Nothing)
        YawGraphEvoAdded()
        _LastSelectedEvo = Nothing
    End Sub

    ''' <summary>
    ''' Shows exactly one run: everything is cleared as in ResetChart, then the run's series and
    ''' tables are created and become current, with visible cursor lines.
    ''' </summary>
    Public Sub ShowSeries(ByVal GasEvo As RunInfoPanel)

        If DataSource Is Nothing Then
            Exit Sub
        End If

        Me.ChartAreas.Item(0).CursorX.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Solid
        Me.ChartAreas.Item(0).CursorY.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Solid

        Me.DataSource.ResetTables()
        Series.Clear()

        _YawGraphDataSource.Clear()
        _LastDataCursor.Clear()
        _LastDatas.Clear()

        AddSeries(GasEvo)

        ' A cursor position of -1 places both cursors outside the default axis ranges, so no point
        ' is marked until the user selects one.
        ChartAreas.Item(0).CursorX.Position = -1
        ChartAreas.Item(0).CursorY.Position = -1

        YawGraphEvoAdded()
        _LastSelectedEvo = GasEvo
    End Sub

    ''' <summary>
    ''' Restores all three axis maxima from the settings, clears the tracked peak points and, in
    ''' KnockCount mode, resets the Y titles to their plain form before rebinding.
    ''' </summary>
    Private Sub YawGraphEvoAdded()

        ChartAreas.Item(0).AxisY.Maximum = Me.DataSource.GetPrimaryAxis().GetMaximum()
        ChartAreas.Item(0).AxisY2.Maximum = Me.DataSource.GetSecondaryAxis().GetMaximum()
        ChartAreas.Item(0).AxisX.Maximum = Me.DataSource.GetXAxis().GetMaximum()

        _PointYawAxisLeftMaxZigZag.X = 0
        _PointYawAxisLeftMaxZigZag.Y = 0
        _PointYawAxisRightMaxZigZag.X = 0
        _PointYawAxisRightMaxZigZag.Y = 0

        If GetMode() = ChartMode.KnockCount Then
            ChartAreas.Item(0).AxisY.Title = String.Format(DataSource.GetPrimaryAxis().GetTitle(), String.Empty).Trim
            ChartAreas.Item(0).AxisY2.Title = String.Format(DataSource.GetSecondaryAxis().GetTitle(), String.Empty).Trim
        End If

        YawGraphDataSourceChanged()

    End Sub

    ''' <summary>
    ''' Stores a layer index that AddRow applies as a row filter when the next row arrives, then
    ''' rebinds.
    ''' </summary>
    Public Sub FilterByIndex(ByVal Index As Integer)
        If DataSource Is Nothing Then
            Exit Sub
        End If

        Me.DataSource.SetFilterIndex(Index)
        YawGraphDataSourceChanged()

    End Sub

    ''' <summary>
    ''' Applies a range filter between two layer values to the run tables, or one of the special
    ''' cases handled in ChartDataSource.SetFilter, then rebinds.
    ''' </summary>
    Public Sub FilterByRange(ByVal OldChartLayer As Integer, ByVal NewChartLayer As Integer)

        If DataSource Is Nothing Then
            Exit Sub
        End If
        Me.DataSource.SetFilter(OldChartLayer, NewChartLayer)

        YawGraphDataSourceChanged()
    End Sub

    ''' <summary>
    ''' Binds each tracked run's series to the view GetSeriesView returns, using one shared column
    ''' as X and a different column as Y for each series; the third series in High mode binds to the
    ''' view table with an extra label column. With no tracked runs the two placeholder series are
    ''' bound to the template view instead.
    ''' </summary>
    Private Sub YawGraphDataSourceChanged()

        If DataSource Is Nothing Then
            Exit Sub
        End If

        If Me.Series.Count > 0 Then
            If _YawGraphDataSource.Count > 0 Then
                Dim PidName As String = Nothing
                For i As Integer = 0 To _YawGraphDataSource.Count - 1
                    PidName = _YawGraphDataSource.Item(i).Name
                    Me.Series.Item(StringTable.egs(-1389014854) & PidName).Points.DataBind(Me.DataSource.GetSeriesView(PidName, False), StringTable.egs(-1388915114), StringTable.egs(-1389007251), Nothing)
                    Me.Series.Item(StringTable.egs(-1389014877) & PidName).Points.DataBind(Me.DataSource.GetSeriesView(PidName, False), StringTable.egs(-1388915114), StringTable.egs(-1389007336), Nothing)
                    If _SeriesPerEvo = 3 Then
                        ' Only the third series uses the view tables (True argument) and passes a
                        ' third column name to DataBind, which the other series leave as Nothing.
                        Me.Series.Item(StringTable.egs(-1389014872) & PidName).Points.DataBind(Me.DataSource.GetSeriesView(PidName, True), StringTable.egs(-1388879846), StringTable.egs(-1389007270), StringTable.egs(-1389014202))
                    End If
                Next i
            Else
                Me.Series.Item(0).Points.DataBind(Me.DataSource.GetSeriesView(Nothing, False), StringTable.egs(-1388915114), StringTable.egs(-1389007251), Nothing)
                Me.Series.Item(1).Points.DataBind(Me.DataSource.GetSeriesView(Nothing, False), StringTable.egs(-1388915114), StringTable.egs(-1389007336), Nothing)
            End If
        End If

        ' Forces a repaint so the newly bound points appear.
        Invalidate()

    End Sub

    ''' <summary>
    ''' Recomputes one run from its stored rows, or resets the whole chart when GasEvo is Nothing.
    ''' For a run, the table is rebuilt through ExtractFilteredTable, peaks and aggregate maxima are
    ''' recomputed, the run's two line series are rebound, axis settings and legend texts are
    ''' restored, and the Y axes are grown to fit.
    ''' </summary>
    Public Sub RefreshSeriesData(ByVal GasEvo As RunInfoPanel)

        If GasEvo Is Nothing Then
            DataSource.GetPrimaryAxis().ApplyDefaults()
            DataSource.GetSecondaryAxis().ApplyDefaults()
            ResetChart()
        Else
            Dim SerieTable As DataTable = DataSource.ExtractFilteredTable(GasEvo.Name)

            If Not SerieTable Is Nothing Then

                YawGraphSetZigZag(SerieTable, GasEvo)

                Dim MaxAxisLeft As Object = SerieTable.Compute(StringTable.egs(-1389015039), StringTable.egs(-1389014983) & DataSource.GetXAxis().GetMinimum())
                Dim MaxAxisRight As Object = SerieTable.Compute(StringTable.egs(-1389014059), StringTable.egs(-1389014983) & DataSource.GetXAxis().GetMinimum())

                If Not IsDBNull(MaxAxisLeft) AndAlso Not MaxAxisLeft Is Nothing Then
                    _LastDatas.Item(GasEvo.Name)(0) = Convert.ToSingle(MaxAxisLeft)
                End If
                If Not IsDBNull(MaxAxisRight) AndAlso Not MaxAxisRight Is Nothing Then
                    _LastDatas.Item(GasEvo.Name)(1) = Convert.ToSingle(MaxAxisRight)
                End If

                ' Points are cleared before binding so the run's old points are not kept alongside
                ' the rebound ones.
                Me.Series.Item(StringTable.egs(-1389014854) & GasEvo.Name).Points.Clear()
                Me.Series.Item(StringTable.egs(-1389014854) & GasEvo.Name).Points.DataBind(DataSource.GetSeriesView(GasEvo.Name, False), StringTable.egs(-1388915114), StringTable.egs(-1389007251), Nothing)
                Me.Series.Item(StringTable.egs(-1389014877) & GasEvo.Name).Points.Clear()
                Me.Series.Item(StringTable.egs(-1389014877) & GasEvo.Name).Points.DataBind(DataSource.GetSeriesView(GasEvo.Name, False), StringTable.egs(-1388915114), StringTable.egs(-1389007336), Nothing)

                ' ApplyDefaults rereads the titles, which depend on the metric setting, so the
                ' legend texts set just below match the current units.
                DataSource.GetPrimaryAxis().ApplyDefaults()
                DataSource.GetSecondaryAxis().ApplyDefaults()

                For Each gc As RunInfoPanel In _YawGraphDataSource
                    If Me.GetMode() = ChartMode.KnockCount Then
                        Me.Series.Item(StringTable.egs(-1389014854) & gc.Name).LegendText = String.Format(DataSource.GetSecondaryAxis().GetTitle(), String.Empty).Trim
                        Me.Series.Item(StringTable.egs(-1389014877) & gc.Name).LegendText = String.Format(DataSource.GetPrimaryAxis().GetTitle(), String.Empty).Trim
                    Else
                        Me.Series.Item(StringTable.egs(-1389014854) & gc.Name).LegendText = String.Format(DataSource.GetPrimaryAxis().GetTitle(), String.Empty).Trim
                        Me.Series.Item(StringTable.egs(-1389014877) & gc.Name).LegendText = String.Format(DataSource.GetSecondaryAxis().GetTitle(), String.Empty).Trim
                    End If
                Next

                YawGraphUpdateMinMaxAxis()
                Invalidate()
            End If
        End If

    End Sub


#Region " Graph Private types "

    ''' <summary>
    ''' Keeps the data behind the chart: a template table and a template view table, one clone of
    ''' each per run inside two DataSets keyed by run name, the current pair of tables that new rows
    ''' go into, and the filter and visibility state applied to their default views.
    ''' </summary>
    Public NotInheritable Class ChartDataSource

        Private _XColumn As String
        Private _YColumn As String
        Private _ZColumn As String
        ''' <summary>
        ''' Column name used in High mode to fill the view table's column of the same name; AddRow
        ''' only uses it when the incoming row has that column with a positive value.
        ''' </summary>
        Private _LambdaColumn As String = StringTable.egs(-1389007270)
        Private _Reserved1 As String
        Private _Reserved2 As String
        Private _PrimaryAxis As ChartAxisSettings
        Private _SecondaryAxis As ChartAxisSettings
        Private _XAxis As ChartAxisSettings
        ''' <summary>
        ''' Template for the per-run data tables; it also holds one zero row and is returned as a
        ''' fallback view by GetSeriesView.
        ''' </summary>
        Private _DatiRilevatiPerEvo1 As DataTable
        ''' <summary>
        ''' Template for the per-run view tables; its single row of zeros and empty text serves as
        ''' the fallback view for the column series.
        ''' </summary>
        Private _DatiRilevatiPerEvo2 As DataTable
        Private _SeriesData As DataSet = New DataSet
        Private _SeriesViews As DataSet = New DataSet
        Private _Visibility As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)
        Private _CurrentTable As DataTable
        Private _CurrentViewTable As DataTable
        Private _KeyColumn As String
        ''' <summary>
        ''' Layer index applied by AddRow on each new row; -1 means no index filter is pending.
        ''' </summary>
        Private _FilterIndex As Integer = -1
        ''' <summary>
        ''' Filter copied onto the default view of each table created afterwards in AddSeriesTables,
        ''' so new runs get the same range filter as existing ones.
        ''' </summary>
        Private _RowFilter As String
        Private _LeftPoints As List(Of PointF) = New List(Of PointF)
        Private _RightPoints As List(Of PointF) = New List(Of PointF)
        ''' <summary>
        ''' Reset markers alongside the two point lists; they are set back to -1 whenever the point
        ''' lists are cleared.
        ''' </summary>
        Private _LastLeft As Double = -1
        Private _LastRight As Double = -1

        Public Sub New()
            CreateTemplateTables()

        End Sub

        ''' <summary>
        ''' SetMode runs before the axes exist, so its axis null checks skip and it only picks the
        ''' column names; the three axis settings are then created for the same mode.
        ''' </summary>
        Public Sub New(ByVal plt As ChartMode)

            CreateTemplateTables()
            SetMode(plt)
            _PrimaryAxis = New ChartAxisSettings(Dundas.Charting.WinControl.AxisType.Primary, plt)
            _SecondaryAxis = New ChartAxisSettings(Dundas.Charting.WinControl.AxisType.Secondary, plt)
            _XAxis = New ChartAxisSettings(Dundas.Charting.WinControl.AxisType.Primary, plt, True)
        End Sub

        ''' <summary>
        ''' The mode is read from the primary axis settings, so this needs those settings to have
        ''' been created by the mode constructor or SetPrimaryAxis.
        ''' </summary>
        Public Function GetMode() As ChartMode
            Return _PrimaryAxis.GetMode()
        End Function

        ''' <summary>
        ''' Changing the mode reapplies axis defaults and resets the X and Y column names; in High
        ''' mode AddRow can later replace both names through FindAxisColumns.
        ''' </summary>
        Public Sub SetMode(ByVal plt As ChartMode)
            If Not _PrimaryAxis Is Nothing Then
                _PrimaryAxis.SetMode(plt)
            End If
            If Not _SecondaryAxis Is Nothing Then
                _SecondaryAxis.SetMode(plt)
            End If

            If plt = ChartMode.High Then
                _XColumn = StringTable.egs(-1389007283)
                _YColumn = StringTable.egs(-1389007238)
            Else
                _XColumn = StringTable.egs(-1388874400)
                _YColumn = StringTable.egs(-1388877602)
            End If

        End Sub

        Public Function GetPrimaryAxis() As ChartAxisSettings
            Return _PrimaryAxis
        End Function

        Public Sub SetPrimaryAxis(ByVal value As ChartAxisSettings)
            _PrimaryAxis = value
        End Sub

        Public Function GetSecondaryAxis() As ChartAxisSettings
            Return _SecondaryAxis
        End Function

        Public Sub SetSecondaryAxis(ByVal value As ChartAxisSettings)
            _SecondaryAxis = value
        End Sub

        Public Function GetXAxis() As ChartAxisSettings
            Return _XAxis
        End Function

        Public Sub SetXAxis(ByVal value As ChartAxisSettings)
            _XAxis = value
        End Sub

        Public Function GetXColumn() As String
            Return _XColumn
        End Function

        Public Function GetYColumn() As String
            Return _YColumn
        End Function

        ''' <summary>
        ''' Returns the view a series should bind to. With no run tables, or when the run is hidden
        ''' or its filtered view is empty, it returns the template view, so the series shows the
        ''' single zero row rather than nothing. Otherwise it returns the run's view table view when
        ''' AxisY2 is True and its data table view when False.
        ''' </summary>
        Public Function GetSeriesView(ByVal pid As String, ByVal AxisY2 As Boolean) As DataView

            If _SeriesData.Tables.Count = 0 Then
                Return _DatiRilevatiPerEvo1.DefaultView
            Else

                ' The visibility entry exists only after SetSeriesVisible was called for that run;
                ' a run without an entry is treated as visible.
                If _Visibility.ContainsKey(pid) Then
                    If Not _Visibility(pid) Then
                        If AxisY2 Then
                            Return _DatiRilevatiPerEvo2.DefaultView
                        Else
                            Return _DatiRilevatiPerEvo1.DefaultView
                        End If

                    ElseIf _SeriesData.Tables.Item(pid).DefaultView.Count = 0 Then
                        If AxisY2 Then
                            Return _DatiRilevatiPerEvo2.DefaultView
                        Else
                            Return _DatiRilevatiPerEvo1.DefaultView
                        End If

                    End If
                ElseIf _SeriesData.Tables.Item(pid).DefaultView.Count = 0 Then
                    If AxisY2 Then
                        Return _DatiRilevatiPerEvo2.DefaultView
                    Else
                        Return _DatiRilevatiPerEvo1.DefaultView
                    End If

                End If


                If AxisY2 Then
                    Return _SeriesViews.Tables.Item(pid).DefaultView
                Else
                    Return _SeriesData.Tables.Item(pid).DefaultView
                End If

            End If


        End Function

        ''' <summary>
        ''' Creates or overwrites the entry, so calling it for an unknown run name simply adds one.
        ''' </summary>
        Public Sub SetSeriesVisible(ByVal PidName As String, ByVal visible As Boolean)
            _Visibility.Item(PidName) = visible

        End Sub

        ''' <summary>
        ''' Drops both tables of a run and its visibility entry; if they were the current tables,
        ''' the current references are cleared, so AddRow ignores rows until another run is added.
        ''' </summary>
        Public Sub RemoveSeriesTables(ByVal PidName As String)

            If _Visibility.ContainsKey(PidName) Then
                _Visibility.Remove(PidName)
            End If

            Dim pt As DataTable = _SeriesData.Tables.Item(PidName)
            _SeriesData.Tables.Remove(pt)
            Dim ptv As DataTable = _SeriesViews.Tables.Item(PidName)
            _SeriesViews.Tables.Remove(ptv)
            If pt Is _CurrentTable Then
                _CurrentTable = Nothing
            End If
            If ptv Is _CurrentViewTable Then
                _CurrentViewTable = Nothing
            End If


        End Sub

        Public Function GetCurrentTable() As DataTable
            Return _CurrentTable
        End Function

        Public Function GetCurrentViewTable() As DataTable
            Return _CurrentViewTable
        End Function

        ''' <summary>
        ''' Clears every run table and the shared calculator's curves, and empties the point
        ''' tracking lists; the templates are kept for later clones.
        ''' </summary>
        Public Sub ResetTables()

            _SeriesData.Tables.Clear()
            _SeriesViews.Tables.Clear()
            _CurrentTable = Nothing
            _CurrentViewTable = Nothing

            DataHelpers.SharedCalculator.ResetCurves()

            _LastLeft = -1
            _LastRight = -1
            _LeftPoints.Clear()
            _RightPoints.Clear()

        End Sub

        ''' <summary>
        ''' Builds the two template tables with fixed columns of type Double, plus one String column
        ''' in the view template, and adds one row of default values to each. Clone in
        ''' AddSeriesTables copies the columns but not these rows, so per-run tables start empty.
        ''' </summary>
        Private Sub CreateTemplateTables()

            Dim pt As DataTable = New DataTable

            pt.Columns.Add(New DataColumn(StringTable.egs(-1388879846), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1389019154), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1388915114), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1389007251), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1389007336), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1388877583), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1388879552), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1389019248), GetType(Double)))
            pt.Columns.Add(New DataColumn(StringTable.egs(-1389019210), GetType(Double)))

            _DatiRilevatiPerEvo1 = pt

            Dim NewRow As DataRow

            NewRow = _DatiRilevatiPerEvo1.NewRow()
            NewRow(StringTable.egs(-1388879846)) = 0
            NewRow(StringTable.egs(-1388915114)) = 0
            NewRow(StringTable.egs(-1389007251)) = 0
            NewRow(StringTable.egs(-1389007336)) = 0
            ' The default row holds 81 in this column and zero in the others that are set; the
            ' columns not assigned stay DBNull.
            NewRow(StringTable.egs(-1388877583)) = 81
            NewRow(StringTable.egs(-1388879552)) = 0
            NewRow(StringTable.egs(-1389019210)) = 0

            _DatiRilevatiPerEvo1.Rows.Add(NewRow)


            Dim ptv As DataTable = New DataTable()
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1388879846), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1389023114), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1389007120), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1389007270), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1388877583), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1388879552), GetType(Double)))
            ptv.Columns.Add(New DataColumn(StringTable.egs(-1389007307), GetType(String)))

            Dim NewRow2 As DataRow = ptv.NewRow

            NewRow2(StringTable.egs(-1388879846)) = 0
            NewRow2(StringTable.egs(-1389023114)) = 0
            NewRow2(StringTable.egs(-1389007120)) = 0
            NewRow2(StringTable.egs(-1389007270)) = 0
            NewRow2(StringTable.egs(-1388877583)) = 0
            NewRow2(StringTable.egs(-1388879552)) = 0
            NewRow2(StringTable.egs(-1389007307)) = String.Empty

            ptv.Rows.Add(NewRow2)

            _DatiRilevatiPerEvo2 = ptv

        End Sub

        ''' <summary>
        ''' Clones the template tables and adds them to the DataSets of the series
        ''' </summary>
        ''' <param name="SerieName">Serie name</param>
        Friend Sub AddSeriesTables(ByVal SerieName As String)

            ' The first run's tables are added and made current without clearing the point lists
            ' or the calculator curves; later runs reset the High mode point lists or the
            ' KnockCount curves as their new tables are added.
            If _SeriesData.Tables.Count = 0 Then

                _SeriesData.Tables.Add(_DatiRilevatiPerEvo1.Clone)
                _CurrentTable = _SeriesData.Tables(0)
                _CurrentTable.TableName = SerieName
                ' Each new table gets the remembered range filter, so a run added after
                ' FilterByRange shows the same range as the runs already present.
                _CurrentTable.DefaultView.RowFilter = _RowFilter
                _SeriesViews.Tables.Add(_DatiRilevatiPerEvo2.Clone)
                _CurrentViewTable = _SeriesViews.Tables(0)
                _CurrentViewTable.TableName = SerieName
                _CurrentViewTable.DefaultView.RowFilter = _RowFilter
            ElseIf _SeriesData.Tables.Count > 0 Then
                Dim dt As DataTable = _DatiRilevatiPerEvo1.Clone
                dt.TableName = SerieName
                _SeriesData.Tables.Add(dt)
                _CurrentTable = dt
                _CurrentTable.DefaultView.RowFilter = _RowFilter

                Dim dt2 As DataTable = _DatiRilevatiPerEvo2.Clone
                dt2.TableName = SerieName
                _SeriesViews.Tables.Add(dt2)
                _CurrentViewTable = dt2
                _CurrentViewTable.DefaultView.RowFilter = _RowFilter

                If GetMode() = ChartMode.High Then
                    _LeftPoints.Clear()
                    _RightPoints.Clear()
                    _LastLeft = -1
                    _LastRight = -1
                End If


                If (GetMode() = ChartMode.KnockCount) Then
                    DataHelpers.SharedCalculator.ResetCurves()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Rebuilds a run's table from its own rows: the curves are reset, then the rows are copied
        ''' one at a time into an empty clone and RefreshCurves is called after each, so the
        ''' calculator receives them in the order they were recorded. The run's table is then
        ''' emptied and refilled from the clone, which is also returned.
        ''' </summary>
        Public Function ExtractFilteredTable(ByVal SerieName As String) As DataTable

            Dim dt2 As DataTable = _SeriesData.Tables.Item(SerieName).Clone
            DataHelpers.SharedCalculator.ResetCurves()
            Dim dr As DataRow

            For Each dr In _SeriesData.Tables(SerieName).Rows
                dt2.ImportRow(dr)

                DataHelpers.SharedCalculator.RefreshCurves(dt2)

            Next dr

            _SeriesData.Tables(SerieName).Rows.Clear()
            Dim dr6 As DataRow
            For Each dr6 In dt2.Rows
                _SeriesData.Tables(SerieName).ImportRow(dr6)
            Next dr6

            Return dt2

        End Function

        ''' <summary>
        ''' Copies one incoming row into the current data table and view table. The key column found
        ''' by FindKeyColumn is required; without a current table or key column the row is dropped.
        ''' After the copy, KnockCount mode refreshes the calculator curves, High mode fills the
        ''' axis values and tracks points, and a pending layer index turns into row filters on every
        ''' run table.
        ''' </summary>
        Public Sub AddRow(ByRef _MyRow As DataRow)

            If GetCurrentTable() Is Nothing Then
                Exit Sub
            End If

            FindKeyColumn(_MyRow)

            If String.IsNullOrEmpty(_KeyColumn) Then
                Exit Sub
            End If

            Dim SerieTable As DataTable = GetCurrentTable()
            Dim ViewTable As DataTable = GetCurrentViewTable()
            ' Both new rows come from the current tables' NewRow, so they carry those tables'
            ' columns; values assigned after Rows.Add below still update the rows already in the
            ' tables.
            Dim _NewRowDATIINGRESSO1 As DataRow = SerieTable.NewRow()
            Dim _NewRowDATIINGRESSO2 As DataRow = ViewTable.NewRow()

            _NewRowDATIINGRESSO1(StringTable.egs(-1388879846)) = _MyRow(StringTable.egs(-1389019139))
            _NewRowDATIINGRESSO1(StringTable.egs(-1388915114)) = _MyRow(StringTable.egs(-1388915114))
            _NewRowDATIINGRESSO1(StringTable.egs(-1388877583)) = _MyRow(_KeyColumn)
            _NewRowDATIINGRESSO2(StringTable.egs(-1388879846)) = _MyRow(StringTable.egs(-1389019139))
            _NewRowDATIINGRESSO2(StringTable.egs(-1388877583)) = _MyRow(_KeyColumn)

            ' When the incoming row lacks this column, or it is DBNull, zero is written to both
            ' target columns so later numeric conversions in the filter code do not fail.
            If _MyRow.Table.Columns.IndexOf(StringTable.egs(-1388879552)) >= 0 Then
                If Not IsDBNull(_MyRow(StringTable.egs(-1388879552))) Then
                    _NewRowDATIINGRESSO1(StringTable.egs(-1388879552)) = _MyRow(StringTable.egs(-1388879552))
                    _NewRowDATIINGRESSO1(StringTable.egs(-1389019210)) = _MyRow(StringTable.egs(-1389019210))
                    _NewRowDATIINGRESSO2(StringTable.egs(-1388879552)) = _MyRow(StringTable.egs(-1388879552))
                Else
                    _NewRowDATIINGRESSO1(StringTable.egs(-1388879552)) = 0
                    _NewRowDATIINGRESSO1(StringTable.egs(-1389019210)) = 0
                    _NewRowDATIINGRESSO2(StringTable.egs(-1388879552)) = 0
                End If

            Else
                _NewRowDATIINGRESSO1(StringTable.egs(-1388879552)) = 0
                _NewRowDATIINGRESSO1(StringTable.egs(-1389019210)) = 0
                _NewRowDATIINGRESSO2(StringTable.egs(-1388879552)) = 0
            End If

            SerieTable.Rows.Add(_NewRowDATIINGRESSO1)
            ViewTable.Rows.Add(_NewRowDATIINGRESSO2)

            If GetMode() = ChartMode.KnockCount Then

                If _SeriesData IsNot Nothing Then
                    DataHelpers.SharedCalculator.RefreshCurves(SerieTable)
                End If

            Else
                ' In High mode the X and Y source columns are picked per row from candidate lists,
                ' so rows from different sources can still be plotted; a column that is not found
                ' leaves that value unset.
                FindAxisColumns(_MyRow)

                If Not String.IsNullOrEmpty(_XColumn) Then
                    _NewRowDATIINGRESSO1(StringTable.egs(-1389007251)) = _MyRow(_XColumn)
                    _NewRowDATIINGRESSO2(StringTable.egs(-1389023114)) = _MyRow(_XColumn)
                End If
                If Not String.IsNullOrEmpty(_YColumn) Then
                    _NewRowDATIINGRESSO1(StringTable.egs(-1389007336)) = _MyRow(_YColumn)
                    _NewRowDATIINGRESSO2(StringTable.egs(-1389007120)) = _MyRow(_YColumn)
                End If
                ' The value is written only when the column exists and is greater than zero; it is
                ' offset by 14 before storing, and a label string is built from it and another
                ' incoming value.
                If _MyRow.Table.Columns.Contains(_LambdaColumn) AndAlso Not String.IsNullOrEmpty(_LambdaColumn) AndAlso Not IsDBNull(_MyRow(_LambdaColumn)) AndAlso _MyRow(_LambdaColumn) > 0 Then
                    _NewRowDATIINGRESSO2(StringTable.egs(-1389007270)) = _MyRow(_LambdaColumn) + 14
                    _NewRowDATIINGRESSO2(StringTable.egs(-1389007307)) = StringTable.egs(-1389007321) & _MyRow(StringTable.egs(-1389019139)) & StringTable.egs(-1388890586) & StringTable.egs(-1389007320) & _MyRow(_LambdaColumn)
                End If
                TrackPoints(SerieTable)
            End If


            ' Each run table's view gets a filter built from the stored index and the last row's
            ' value, formatted with the invariant culture so the decimal separator is a period as
            ' DataView filter expressions expect. Tables with no rows get their filter cleared
            ' instead.
            If _FilterIndex > -1 Then
                'Last position in the table
                If SerieTable.Rows.Count > 0 Then
                    Dim ultimotime As Double = CDbl(SerieTable.Rows(SerieTable.Rows.Count - 1)(StringTable.egs(-1389019210)))
                    For Each tb As DataTable In _SeriesData.Tables
                        If tb.Rows.Count > 0 Then
                            tb.DefaultView.RowFilter = StringTable.egs(-1389014585) & _FilterIndex.ToString & StringTable.egs(-1389014554) & ultimotime.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            tb.DefaultView.RowFilter = Nothing
                        End If
                    Next
                End If

                'Last position in the view table
                If ViewTable.Rows.Count > 0 Then
                    Dim ultimotime2 As Double = CDbl(ViewTable.Rows(ViewTable.Rows.Count - 1)(StringTable.egs(-1388879552)))
                    For Each tb As DataTable In _SeriesViews.Tables
                        If tb.Rows.Count > 0 Then
                            tb.DefaultView.RowFilter = StringTable.egs(-1389014547) & _FilterIndex.ToString & StringTable.egs(-1389014554) & ultimotime2.ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            tb.DefaultView.RowFilter = Nothing
                        End If
                    Next
                End If


            End If

        End Sub

        ''' <summary>
        ''' Picks the first of two candidate key columns that exists in the incoming row and is not
        ''' DBNull; _KeyColumn stays Nothing when neither qualifies.
        ''' </summary>
        Private Sub FindKeyColumn(ByVal _MyRow As DataRow)

            _KeyColumn = Nothing

            Dim _KeyColumnNames() As String = New String() {StringTable.egs(-1388877583), StringTable.egs(-1388877665)}

            For Each _KeyColumnName As String In _KeyColumnNames
                If _MyRow.Table.Columns.Contains(_KeyColumnName) AndAlso Not Convert.IsDBNull(_MyRow(_KeyColumnName)) Then

                    _KeyColumn = _KeyColumnName
                    Exit For
                End If
            Next
        End Sub


        ''' <summary>
        ''' Resets and then sets the X and Y source columns to the first candidate present and not
        ''' DBNull in each list; the lists are checked in their given order, so earlier names win
        ''' when several are present.
        ''' </summary>
        Private Sub FindAxisColumns(ByVal _MyRow As DataRow)

            If GetMode() = ChartMode.KnockCount Then
                Return
            End If

            Dim _AxisLeftColumnNames() As String = New String() {StringTable.egs(-1389023114), StringTable.egs(-1389014654), StringTable.egs(-1389014603), StringTable.egs(-1389014618), _
                                                                 StringTable.egs(-1389007283), StringTable.egs(-1389014702), StringTable.egs(-1389014713), StringTable.egs(-1389014710)}
            Dim _AxisRightColumnNames() As String = New String() {StringTable.egs(-1389007120), StringTable.egs(-1389014657), StringTable.egs(-1389014683), StringTable.egs(-1389014762), _
                                                                  StringTable.egs(-1389007238), StringTable.egs(-1389014758), StringTable.egs(-1389014783), StringTable.egs(-1389014733)}
            Dim _KeyColumnNames() As String = New String() {StringTable.egs(-1388877583), StringTable.egs(-1388877665)}
            _XColumn = Nothing
            _YColumn = Nothing

            For Each _AxisLeftColumnName As String In _AxisLeftColumnNames
                If _MyRow.Table.Columns.Contains(_AxisLeftColumnName) AndAlso Not Convert.IsDBNull(_MyRow(_AxisLeftColumnName)) Then
                    _XColumn = _AxisLeftColumnName
                    Exit For
                End If
            Next

            For Each _AxisRightColumnName As String In _AxisRightColumnNames
                If _MyRow.Table.Columns.Contains(_AxisRightColumnName) AndAlso Not Convert.IsDBNull(_MyRow(_AxisRightColumnName)) Then
                    _YColumn = _AxisRightColumnName
                    Exit For
                End If
            Next

            ' The key column is chosen with the same two candidates and order as FindKeyColumn.
            For Each _KeyColumnName As String In _KeyColumnNames
                If _MyRow.Table.Columns.Contains(_KeyColumnName) AndAlso Not Convert.IsDBNull(_MyRow(_KeyColumnName)) Then
                    _ZColumn = _KeyColumnName
                    Exit For
                End If
            Next


        End Sub

        ''' <summary>
        ''' An index filter is the one-argument case of SetFilter with -1 as the second layer.
        ''' </summary>
        Public Sub SetFilterIndex(ByVal OldChartLayer As Integer)
            SetFilter(OldChartLayer, -1)
        End Sub

        ''' <summary>
        ''' Four cases: -80 with -1 sets a fixed filter on the data tables and remembers it for new
        ''' tables; 0 with -1 removes all data table filters; any other value with -1 only stores it
        ''' as the pending index for AddRow; otherwise a range filter from the two layers is applied
        ''' to both table sets and remembered. The first three cases leave the view tables' filters
        ''' unchanged.
        ''' </summary>
        Public Sub SetFilter(ByVal OldChartLayer As Integer, ByVal NewChartLayer As Integer)

            If OldChartLayer = -80 And NewChartLayer = -1 Then
                Dim dt As DataTable
                For Each dt In _SeriesData.Tables
                    dt.DefaultView.RowFilter = StringTable.egs(-1389014750)
                Next

                _RowFilter = StringTable.egs(-1389014750)
                _FilterIndex = -1

            ElseIf OldChartLayer = 0 AndAlso NewChartLayer = -1 Then
                Dim dt As DataTable
                For Each dt In _SeriesData.Tables
                    dt.DefaultView.RowFilter = Nothing
                Next
                _FilterIndex = -1
                _RowFilter = Nothing


            ElseIf NewChartLayer = -1 Then
                _FilterIndex = OldChartLayer
                _RowFilter = Nothing

            Else
                Dim dt As DataTable
                For Each dt In _SeriesData.Tables
                    dt.DefaultView.RowFilter = StringTable.egs(-1389014827) & OldChartLayer & StringTable.egs(-1389014838) & NewChartLayer
                Next

                For Each dt In _SeriesViews.Tables
                    dt.DefaultView.RowFilter = StringTable.egs(-1389014827) & OldChartLayer & StringTable.egs(-1389014838) & NewChartLayer
                Next
                _FilterIndex = -1
                _RowFilter = StringTable.egs(-1389014827) & OldChartLayer & StringTable.egs(-1389014838) & NewChartLayer
            End If

        End Sub

        ''' <summary>
        ''' Appends the last row's two values as points with the row's X value and passes each
        ''' accumulated list, together with the table and column name, to DataHelpers.RoundPoints.
        ''' It returns early when the left list already has one point per row, so repeated calls for
        ''' the same row add nothing.
        ''' </summary>
        Private Sub TrackPoints(ByVal dt As DataTable)

            If dt.Rows.Count = 0 Then
                Exit Sub
            End If

            If _LeftPoints.Count = dt.Rows.Count Then
                Exit Sub
            End If

            Dim myrow As DataRow = dt.Rows(dt.Rows.Count - 1) 'last value

            Dim myX As Double
            Dim myValue As Double
            Dim myp As PointF
            Dim myDeg As Double

            myX = CDbl(myrow(StringTable.egs(-1388915114)))
            ' A DBNull value adds no point to that list, so the left and right lists can differ in
            ' length from each other and from the row count.
            If Not Convert.IsDBNull(myrow(StringTable.egs(-1389007251))) Then
                myDeg = CDbl(myrow(StringTable.egs(-1389007251)))
                myp = New PointF(CSng(myX), CSng(myDeg))
                _LeftPoints.Add(myp)
                Dim newpoint As List(Of PointF) = New List(Of PointF)
                newpoint = DataHelpers.RoundPoints(_LeftPoints, 1, 1, dt, StringTable.egs(-1389007251))
            End If

            If Not Convert.IsDBNull(myrow(StringTable.egs(-1389007336))) Then
                myValue = CDbl(myrow(StringTable.egs(-1389007336)))
                myp = New PointF(CSng(myX), CSng(myValue))
                _RightPoints.Add(myp)
                Dim newpoint As List(Of PointF) = New List(Of PointF)
                newpoint = DataHelpers.RoundPoints(_RightPoints, 1, 1, dt, StringTable.egs(-1389007336))
            End If


        End Sub

    End Class

    ''' <summary>
    ''' Represents an axis of the chart
    ''' </summary>
    Public NotInheritable Class ChartAxisSettings

        ''' <summary>
        ''' Marks this object as describing the X axis; ApplyDefaults then uses the X axis defaults
        ''' whatever the axis type.
        ''' </summary>
        Public IsXAxis As Boolean = False
        Private _AxisType As Dundas.Charting.WinControl.AxisType = Dundas.Charting.WinControl.AxisType.Primary
        Private _Mode As ChartMode
        Private _Minimum As Integer
        Private _Maximum As Integer
        Private _Interval As Double
        Private _GridInterval As Double
        Private _Title As String
        Private _MajorGrid As Boolean
        Private _MinorGrid As Boolean
        Private _Tick As Boolean

        ''' <summary>
        ''' Used for the X axis; the axis type is kept but ApplyDefaults ignores it when the X flag
        ''' is set.
        ''' </summary>
        Public Sub New(ByVal yt As Dundas.Charting.WinControl.AxisType, ByVal plt As ChartMode, ByVal xAxis As Boolean)
            IsXAxis = xAxis
            _AxisType = yt
            _Mode = plt
            ApplyDefaults()

        End Sub

        Public Sub New(ByVal yt As Dundas.Charting.WinControl.AxisType, ByVal plt As ChartMode)
            _AxisType = yt
            _Mode = plt
            ApplyDefaults()

        End Sub

        Public Function GetAxisType() As Dundas.Charting.WinControl.AxisType
            Return _AxisType
        End Function

        ''' <summary>
        ''' Changing the axis type or the mode reapplies defaults, replacing any earlier values.
        ''' </summary>
        Public Sub SetAxisType(ByVal value As Dundas.Charting.WinControl.AxisType)
            _AxisType = value
            ApplyDefaults()
        End Sub

        Public Function GetMode() As ChartMode
            Return _Mode
        End Function

        Public Sub SetMode(ByVal plt As ChartMode)
            _Mode = plt
            ApplyDefaults()
        End Sub

        Public Function GetMinimum() As Integer
            Return _Minimum
        End Function

        Public Function GetMaximum() As Integer
            Return _Maximum
        End Function

        Public Function GetInterval() As Double
            Return _Interval
        End Function

        Public Function GetGridInterval() As Double
            Return _GridInterval
        End Function

        Public Function GetTitle() As String
            Return _Title
        End Function

        Public Function IsMajorGridEnabled() As Boolean
            Return _MajorGrid
        End Function

        Public Function IsMinorGridEnabled() As Boolean
            Return _MinorGrid
        End Function

        Public Function IsTickEnabled() As Boolean
            Return _Tick
        End Function

        ''' <summary>
        ''' Sets title, range, intervals and grid flags from the mode and axis type. For Y axes in
        ''' High mode the primary axis runs from 10 to 13 and the secondary from 14 to 26, both with
        ''' interval 1; in KnockCount mode both run from 0 to 150 with interval 50, and their titles
        ''' depend on the metric setting. The X axis gets 3000 to 7000 with interval 1000 in both
        ''' modes.
        ''' </summary>
        Public Sub ApplyDefaults()
            If Not IsXAxis Then
                ' A mode other than High or KnockCount matches no case and leaves the current
                ' values unchanged.
                Select Case _Mode
                    Case ChartMode.High

                        If _AxisType = Dundas.Charting.WinControl.AxisType.Primary Then
                            _Title = StringTable.egs(-1389007167)
                            _Minimum = 10
                            _Maximum = 13
                            _Interval = 1
                            _GridInterval = 0.5
                            _MajorGrid = True
                            _MinorGrid = False
                            _Tick = True
                        Else
                            _Title = StringTable.egs(-1389007120)
                            _Minimum = 14
                            _Maximum = 26
                            _Interval = 1
                            _GridInterval = 0.5
                            _MajorGrid = True
                            _MinorGrid = False
                            _Tick = False
                        End If

                    Case ChartMode.KnockCount

                        If _AxisType = Dundas.Charting.WinControl.AxisType.Primary Then
                            If DataHelpers.SharedCalculator.Setup.IsMetric() Then
                                _Title = StringTable.egs(-1389007132)
                            Else
                                _Title = StringTable.egs(-1389007202)
                            End If

                            _Minimum = 0
                            _Maximum = 150
                            _Interval = 50
                            _GridInterval = 25
                            _MajorGrid = True
                            _MinorGrid = False
                            _Tick = False
                        Else

                            If DataHelpers.SharedCalculator.Setup.IsMetric() Then
                                _Title = StringTable.egs(-1389007180)
                            Else
                                _Title = StringTable.egs(-1389007199)
                            End If

                            _Minimum = 0
                            _Maximum = 150
                            _Interval = 50
                            _GridInterval = 25
                            _MajorGrid = True
                            _MinorGrid = False
                            _Tick = False
                        End If

                End Select
            Else
                _Title = StringTable.egs(-1388879846)
                ' Both branches assign the same values, so the X axis defaults do not depend on
                ' the mode.
                If GetMode() = ChartMode.KnockCount Then
                    _Minimum = 3000
                    _Maximum = 7000
                    _Interval = 1000
                    _GridInterval = 500
                    _MajorGrid = True
                    _MinorGrid = False
                    _Tick = True
                Else
                    _Minimum = 3000
                    _Maximum = 7000
                    _Interval = 1000
                    _GridInterval = 500
                    _MajorGrid = True
                    _MinorGrid = False
                    _Tick = True
                End If
            End If
        End Sub

    End Class

#End Region

End Class
