' Part of a chart form that draws spline pairs, called power and torque in the code, for a primary
' data set and, when one is loaded, an overlay data set, and reports peak values for the visible
' range. RebuildChart reads the settings text boxes into the shared calculator and has it build
' each table for the current X view. It then replaces the chart series and refreshes the axes and
' range bars. On a view change, the range bars and stored settings follow the axes first, and the
' peak labels are then recomputed from rows inside the range bar limits. The remaining handlers
' push combo selections into the calculator's setup and save or restore checked log items for each
' favourites list.
Imports Dundas.Charting.WinControl

Partial Friend NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds both curve pairs for the given gear index and mode. Each input box that is not
    ''' numeric shows its own message and falls back to a fixed value (10, 40, 2450, 80, 10), so one
    ''' call can show several messages but always carries on. gearIndex is stored in
    ''' Setup.SampleCount and is also passed to every BuildPowerTable call.
    ''' </summary>
    Private Sub RebuildChart(ByVal gearIndex As Integer, ByVal mode As Integer)
        ' Captured before validation, then replaced by the validated label, which is applied as the
        ' tension attribute of all four series.
        Dim lineTensionText As String
        lineTensionText = GetLineTensionBox().Text
        ' The text passes when it is numeric and contains the marker string, or when it contains
        ' the marker and turns numeric once the marker is replaced. Anything else shows a message
        ' and stores a fixed fallback label. The series below use the stored label.
        If IsNumeric(GetLineTensionBox().Text) = False OrElse GetLineTensionBox().Text.Contains(StringTable.egs(-1388895021)) = False Then
            If GetLineTensionBox().Text.Contains(StringTable.egs(-1388895021)) = True And IsNumeric(GetLineTensionBox().Text) = False Then
                If IsNumeric(Replace(GetLineTensionBox().Text, StringTable.egs(-1388895021), StringTable.egs(-1388891842))) = True Then
                    DataHelpers.SharedCalculator.Label = GetLineTensionBox().Text
                Else
                    MsgBox(StringTable.egs(-1388878331))
                    DataHelpers.SharedCalculator.Label = StringTable.egs(-1388873980)
                End If
            Else
                MsgBox(StringTable.egs(-1388878331))
                DataHelpers.SharedCalculator.Label = StringTable.egs(-1388873980)
            End If
        Else
            DataHelpers.SharedCalculator.Label = GetLineTensionBox().Text
        End If
        lineTensionText = DataHelpers.SharedCalculator.Label
        ' CInt rounds to the nearest integer with halves going to even, so an entry such as 12.5
        ' passes IsNumeric and is stored as 12.
        If IsNumeric(GetTargetEndBox().Text) = False Then
            MsgBox(StringTable.egs(-1388877354))
            DataHelpers.SharedCalculator.MinRunLength = 10
        Else
            DataHelpers.SharedCalculator.MinRunLength = CInt(GetTargetEndBox().Text)
        End If
        If IsNumeric(GetTargetIncrementBox().Text) = False Then
            MsgBox(StringTable.egs(-1388877316))
            DataHelpers.SharedCalculator.ThresholdStep = 40
        Else
            DataHelpers.SharedCalculator.ThresholdStep = CInt(GetTargetIncrementBox().Text)
        End If
        If IsNumeric(GetTargetStartBox().Text) = False Then
            MsgBox(StringTable.egs(-1388877433))
            DataHelpers.SharedCalculator.BaseThreshold = 2450
        Else
            DataHelpers.SharedCalculator.BaseThreshold = CInt(GetTargetStartBox().Text)
        End If
        If IsNumeric(GetTpsMinBox().Text) = False Then
            MsgBox(StringTable.egs(-1388877401))
            DataHelpers.SharedCalculator.MinValidSpeed = 80
        Else
            DataHelpers.SharedCalculator.MinValidSpeed = CInt(GetTpsMinBox().Text)
        End If
        If IsNumeric(GetMaxSamplesBox().Text) = False Then
            MsgBox(StringTable.egs(-1388877499))
            DataHelpers.SharedCalculator.ItemsPerGroup = 10
        Else
            DataHelpers.SharedCalculator.ItemsPerGroup = CInt(GetMaxSamplesBox().Text)
        End If
        DataHelpers.SharedCalculator.Setup.SampleCount = gearIndex
        Dim hasPrimaryError As Boolean = False
        Dim hasOverlayError As Boolean = False
        Dim xColumn As String
        ' If reading the combo text throws, an empty column name is passed on, and BuildPowerTable
        ' decides what that means.
        Try
            xColumn = GetPowerRpmCombo().Text
        Catch ex As Exception
            xColumn = String.Empty
        End Try
        Dim result As String

        ' A NaN view maximum is treated as having no visible range, and the span 0 to 10000 is
        ' used. Otherwise only the primary area's visible X range is passed.
        If Double.IsNaN(GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMaximum()) Then
            result = DataHelpers.SharedCalculator.BuildPowerTable(xColumn, Me._primaryDataSet.Tables(0), 0, 10000, mode, gearIndex, False)
        Else
            result = DataHelpers.SharedCalculator.BuildPowerTable(xColumn, Me._primaryDataSet.Tables(0), GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMinimum(), GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMaximum(), mode, gearIndex, False)
        End If
        ' BuildPowerTable signals success with an empty string and failure with a message, which
        ' is shown after a fixed prefix.
        If result <> String.Empty Then
            MsgBox(StringTable.egs(-1388877461) + result)
            hasPrimaryError = True
        End If
        ' The overlay table is built against the overlay area's own view, so the two data sets can
        ' show different X ranges.
        If Me.LoadedData IsNot Nothing Then
            If Double.IsNaN(GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMaximum()) Then
                result = DataHelpers.SharedCalculator.BuildPowerTable(xColumn, Me.LoadedData.Tables(0), 0, 10000, mode, gearIndex, False)
            Else
                result = DataHelpers.SharedCalculator.BuildPowerTable(xColumn, Me.LoadedData.Tables(0), GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMinimum(), GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMaximum(), mode, gearIndex, False)
            End If
            If result <> String.Empty Then
                MsgBox(StringTable.egs(-1388877514) + result)
                hasOverlayError = True
            End If
        End If
        ' Each data set is handled on its own: an error skips only that set's series. Only when
        ' both fail does the method return before touching the chart.
        If hasPrimaryError = True And hasOverlayError = True Then Exit Sub

        Dim hasEditValues As Boolean

        If hasPrimaryError = False Then
            Try
                Dim index As Integer
                ' The For bound is fixed when the loop starts, so the live Count is checked on
                ' each pass. After a removal, index steps back so the series that slides into that
                ' slot is also examined. Because the test is against Count - 1, the last series in
                ' the collection is not examined here. Any exception in the sweep is ignored.
                For index = 0 To GetChart().Series.Count - 1
                    If index < GetChart().Series.Count - 1 Then
                        Dim existing As New Series
                        existing = GetChart().Series.Item(index)
                        If existing.Name = StringTable.egs(-1388874400) Or existing.Name = StringTable.egs(-1388877602) Then
                            GetChart().Series.Remove(existing)
                            index = index - 1
                        End If
                    Else : Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
            Dim powerSeries As New Series(StringTable.egs(-1388874400))
            powerSeries.Type = SeriesChartType.Spline
            powerSeries(StringTable.egs(-1388877629)) = lineTensionText
            ' Edited rows are looked for in whichever of the two columns exists, and the first
            ' column takes priority. With neither column, hasEditValues keeps its default of
            ' False.
            If Me._primaryDataSet.Tables(0).Columns.Contains(StringTable.egs(-1388877583)) = True Then
                Dim foundRows As DataRow() = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877593))
                hasEditValues = foundRows.Length > 0
            ElseIf Me._primaryDataSet.Tables(0).Columns.Contains(StringTable.egs(-1388877665)) = True Then
                Dim foundRows As DataRow() = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877691))
                hasEditValues = foundRows.Length > 0
            End If
            ' When edited rows exist, empty points are made transparent. Otherwise they are drawn
            ' in the series colour.
            If hasEditValues = True Then powerSeries.EmptyPointStyle.Color = Color.Transparent Else powerSeries.EmptyPointStyle.Color = Color.Red
            powerSeries.BorderWidth = 2
            powerSeries.XValueType = ChartValueTypes.Double
            powerSeries.YValueType = ChartValueTypes.Double
            powerSeries.Color = Color.Red
            Dim powerRows As DataRow()
            If hasEditValues = True Then
                ' The row filter depends on whether edited rows exist. Both variants sort by the
                ' column that is bound as the X value.
                powerRows = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877635), StringTable.egs(-1388878899))
            Else
                powerRows = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877758), StringTable.egs(-1388878899))
            End If
            ' An empty selection leaves the series without points, but the series is still added
            ' to the chart.
            If powerRows.Length = 0 Then
            Else
                powerSeries.Points.DataBind(powerRows, StringTable.egs(-1388878899), StringTable.egs(-1388878623), Nothing)
            End If
            Dim powerIndex As Integer
            ' Only the first series with the same name is removed before the new one is added.
            ' This keeps repeated rebuilds from stacking copies that the sweep above did not
            ' reach.
            For powerIndex = 0 To GetChart().Series.Count - 1
                If GetChart().Series.Item(powerIndex).Name = powerSeries.Name Then
                    GetChart().Series.RemoveAt(powerIndex)
                    Exit For
                End If
            Next
            GetChart().Series.Add(powerSeries)
            ' The torque series mirrors the power series, in blue and bound to its own Y column.
            ' It reuses the edit flag found for the primary table.
            Dim torqueSeries As New Series(StringTable.egs(-1388877602))
            torqueSeries.Type = SeriesChartType.Spline
            torqueSeries(StringTable.egs(-1388877629)) = lineTensionText
            If hasEditValues = True Then
                torqueSeries.EmptyPointStyle.Color = Color.Transparent
            Else
                torqueSeries.EmptyPointStyle.Color = Color.Blue
            End If

            torqueSeries.BorderWidth = 2
            torqueSeries.XValueType = ChartValueTypes.Double
            torqueSeries.YValueType = ChartValueTypes.Double
            torqueSeries.Color = Color.Blue
            Dim torqueRows As DataRow()
            If hasEditValues = True Then
                torqueRows = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877726), StringTable.egs(-1388878899))
            Else
                torqueRows = Me._primaryDataSet.Tables(0).Select(StringTable.egs(-1388877815), StringTable.egs(-1388878899))
            End If
            If torqueRows.Length = 0 Then
            Else
                torqueSeries.Points.DataBind(torqueRows, StringTable.egs(-1388878899), StringTable.egs(-1388878675), Nothing)
            End If

            Dim torqueIndex As Integer
            For torqueIndex = 0 To GetChart().Series.Count - 1
                If GetChart().Series.Item(torqueIndex).Name = torqueSeries.Name Then
                    GetChart().Series.RemoveAt(torqueIndex)
                    Exit For
                End If
            Next
            GetChart().Series.Add(torqueSeries)

            GetChart().Series.Item(StringTable.egs(-1388874400)).Enabled = True
            GetChart().Series.Item(StringTable.egs(-1388877602)).Enabled = True

        End If
        ' The overlay is drawn only when a second data set is loaded and its table was built
        ' without error.
        If hasOverlayError = False AndAlso Me.LoadedData IsNot Nothing Then
            Try
                Dim index As Integer
                For index = 0 To GetChart().Series.Count - 1
                    ' This sweep compares against the full Count, so every series is examined.
                    ' Only the two overlay names are removed.
                    If index < GetChart().Series.Count Then
                        Dim existing As New Series
                        existing = GetChart().Series.Item(index)
                        If existing.Name = StringTable.egs(-1388876842) Or existing.Name = StringTable.egs(-1388876837) Then
                            GetChart().Series.Remove(existing)
                            index = index - 1
                        End If
                    Else : Exit For
                    End If
                Next

            Catch ex As Exception
            End Try
            Dim powerSeries As New Series(StringTable.egs(-1388876842))
            ' Overlay series go into the chart area named by this key and use dotted lines, while
            ' their colours match the primary curves.
            powerSeries.ChartArea = StringTable.egs(-1388875065)
            powerSeries.Type = SeriesChartType.Spline
            powerSeries(StringTable.egs(-1388877629)) = lineTensionText
            powerSeries.BorderStyle = ChartDashStyle.Dot
            powerSeries.BorderWidth = 2
            powerSeries.XValueType = ChartValueTypes.Double
            powerSeries.YValueType = ChartValueTypes.Double
            ' hasEditValues is reset before this check, so if the overlay table has neither
            ' column, the overlay is treated as having no edited rows.
            hasEditValues = False
            If Me.LoadedData.Tables(0).Columns.Contains(StringTable.egs(-1388877583)) = True Then
                Dim foundRows As DataRow() = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388877593))
                hasEditValues = foundRows.Length > 0
            ElseIf Me.LoadedData.Tables(0).Columns.Contains(StringTable.egs(-1388877665)) = True Then
                Dim foundRows As DataRow() = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388877691))
                hasEditValues = foundRows.Length > 0
            End If
            If hasEditValues = True Then powerSeries.EmptyPointStyle.Color = Color.Transparent Else powerSeries.EmptyPointStyle.Color = Color.Red

            powerSeries.Color = Color.Red
            Dim powerRows As DataRow()
            If hasEditValues = True Then
                ' The edited-row filters differ from the primary ones, while the filter for
                ' unedited rows is shared.
                powerRows = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388876851), StringTable.egs(-1388878899))
            Else
                powerRows = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388877758), StringTable.egs(-1388878899))
            End If
            If powerRows.Length = 0 Then
            Else
                powerSeries.Points.DataBind(powerRows, StringTable.egs(-1388878899), StringTable.egs(-1388878623), Nothing)
            End If
            powerSeries.ShowLabelAsValue = False
            ' No name-based removal comes before this Add. The sweep above is the only place where
            ' old overlay series are removed.
            GetChart().Series.Add(powerSeries)

            Dim torqueSeries As New Series(StringTable.egs(-1388876837))
            torqueSeries.ChartArea = StringTable.egs(-1388875065)
            torqueSeries.Type = SeriesChartType.Spline
            torqueSeries(StringTable.egs(-1388877629)) = lineTensionText
            torqueSeries.BorderStyle = ChartDashStyle.Dot
            torqueSeries.BorderWidth = 2
            torqueSeries.XValueType = ChartValueTypes.Double
            torqueSeries.YValueType = ChartValueTypes.Double
            torqueSeries.Color = Color.Blue
            ' The overlay torque series takes its empty-point colour from the edit flag found for
            ' the overlay table.
            If hasEditValues = True Then
                torqueSeries.EmptyPointStyle.Color = Color.Transparent
            Else
                torqueSeries.EmptyPointStyle.Color = Color.Blue
            End If

            Dim torqueRows As DataRow()
            If hasEditValues = True Then
                torqueRows = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388876910), StringTable.egs(-1388878899))
            Else
                torqueRows = Me.LoadedData.Tables(0).Select(StringTable.egs(-1388877815), StringTable.egs(-1388878899))
            End If
            If torqueRows.Length = 0 Then
            Else
                torqueSeries.Points.DataBind(torqueRows, StringTable.egs(-1388878899), StringTable.egs(-1388878675), Nothing)
            End If
            GetChart().Series.Add(torqueSeries)
            GetChart().Series.Item(StringTable.egs(-1388876842)).Enabled = True
            GetChart().Series.Item(StringTable.egs(-1388876837)).Enabled = True
        End If

        ' Both display boxes are ticked after every rebuild that reaches this point, whichever
        ' data sets were drawn.
        GetDisplayTorqueCheck().Checked = True
        GetDisplayPowerCheck().Checked = True
        Try
            ' Both areas are recalculated before SyncAxisYRanges runs, so it works from the new
            ' series. A failure here is written to the error log instead of being raised, and the
            ' range bars below are still synced.
            GetChart().ChartAreas.Item(Me.PrimaryAreaName).ReCalc()
            GetChart().ChartAreas.Item(Me.OverlayAreaName).ReCalc()
            Me.SyncAxisYRanges()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1388876871), ex.Message, ex.Message, StringTable.egs(-1388876973))
        End Try

        ' Range bar 1 is always synced. Range bar 2 is synced only when an overlay is loaded.
        Me.SyncRangeBar(1)
        If Me.LoadedData IsNot Nothing Then Me.SyncRangeBar(2)

    End Sub

    ''' <summary>
    ''' Runs when the chart view changes. SyncAxisSettings runs first because UpdateStatisticLabels
    ''' reads its limits from the range bars that SyncAxisSettings has just moved. Errors are only
    ''' logged.
    ''' </summary>
    Private Sub OnChartViewChanged(ByVal sender As Object, ByVal e As ViewEventArgs)
        Try
            Me.SyncAxisSettings()
            Me.UpdateStatisticLabels(0)
            If Me.LoadedData IsNot Nothing Then Me.UpdateStatisticLabels(1)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1388876937), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Shows peak power and torque for rows whose filtered value lies between the range bar limits.
    ''' areaIndex 0 selects the primary table, bar and labels. Any other value selects the overlay
    ''' ones, which needs LoadedData to be set.
    ''' </summary>
    Private Sub UpdateStatisticLabels(ByVal areaIndex As Integer)
        Dim rangeMin As Double
        Dim rangeMax As Double
        Dim table As System.Data.DataTable
        Dim powerLabel As Label
        Dim torqueLabel As Label
        Dim prefix As String

        If areaIndex = 0 Then
            rangeMin = GetRangeBarOne().GetRangeMinimum()
            rangeMax = GetRangeBarOne().GetRangeMaximum()
            table = _primaryDataSet.Tables(0)
            powerLabel = GetPeakPowerLabel()
            torqueLabel = GetPeakTorqueLabel()
            prefix = StringTable.egs(-1388876952)

        Else
            rangeMin = GetRangeBarTwo().GetRangeMinimum()
            rangeMax = GetRangeBarTwo().GetRangeMaximum()
            table = LoadedData.Tables(0)
            powerLabel = GetPeakPowerTwoLabel()
            torqueLabel = GetPeakTorqueTwoLabel()
            prefix = StringTable.egs(-1388877030)
        End If

        ' Tables without this column, which uses the same key as the power series name, leave both
        ' labels unchanged.
        If table.Columns.Contains(StringTable.egs(-1388874400)) Then
            Dim filter As String
            ' rangeMin and rangeMax become text through concatenation. The same pair of strings
            ' that the tension check swaps is then replaced here in the opposite direction before
            ' the filter reaches Select.
            filter = StringTable.egs(-1388877044) & rangeMin & StringTable.egs(-1388876999) & rangeMax
            filter = filter.Replace(StringTable.egs(-1388891842), StringTable.egs(-1388895021))
            ' Select sorts ascending by the power column, so the last row holds the largest value.
            ' For example, values 40, 95 and 121 give 121. That row's column named in the
            ' power/RPM combo and its extra column fill in the rest of the label.
            Dim rows As DataRow() = table.Select(filter, StringTable.egs(-1388878623))
            Dim peakPower, peakPowerX, peakPowerExtra As Double
            If rows.Length > 0 Then
                ' A DBNull peak counts as 0. The X and extra values are read only when the peak is
                ' above 0; otherwise they stay at 0.
                peakPower = IIf(IsDBNull(rows(rows.GetUpperBound(0))(StringTable.egs(-1388878623))) = True, 0, rows(rows.GetUpperBound(0))(StringTable.egs(-1388878623)))
                If peakPower > 0 Then
                    peakPowerX = rows(rows.GetUpperBound(0)).Item(GetPowerRpmCombo().Text)
                    peakPowerExtra = rows(rows.GetUpperBound(0)).Item(StringTable.egs(-1388877089))
                End If
            Else
                peakPower = 0
            End If

            ' The torque peak uses the same range filter, sorted by the torque column instead.
            rows = table.Select(filter, StringTable.egs(-1388878675))
            Dim peakTorque, peakTorqueX, peakTorqueExtra As Double
            If rows.Length > 0 Then
                peakTorque = IIf(IsDBNull(rows(rows.GetUpperBound(0))(StringTable.egs(-1388878675))) = True, 0, rows(rows.GetUpperBound(0))(StringTable.egs(-1388878675)))
                If peakTorque > 0 Then
                    peakTorqueX = rows(rows.GetUpperBound(0)).Item(GetPowerRpmCombo().Text)
                    peakTorqueExtra = rows(rows.GetUpperBound(0)).Item(StringTable.egs(-1388877089))
                End If
            Else
                peakTorque = 0
            End If
            ' The metric and non-metric branches differ only in the unit text after each peak.
            ' Math.Round rounds halves to even, so a peak of 120.5 shows as 120.
            If DataHelpers.SharedCalculator.Setup.IsMetric() = True Then

                powerLabel.Text = prefix & Math.Round(peakPower, 0).ToString & StringTable.egs(-1388877108) & peakPowerX.ToString(StringTable.egs(-1388891850)) & StringTable.egs(-1388877071) & peakPowerExtra.ToString(StringTable.egs(-1388878530)) & StringTable.egs(-1388877083)
                torqueLabel.Text = prefix & Math.Round(peakTorque, 0).ToString & StringTable.egs(-1388877077) & peakTorqueX.ToString(StringTable.egs(-1388891850)) & StringTable.egs(-1388877071) & peakTorqueExtra.ToString(StringTable.egs(-1388878530)) & StringTable.egs(-1388877083)
            Else
                powerLabel.Text = prefix & Math.Round(peakPower, 0).ToString & StringTable.egs(-1388877156) & peakPowerX.ToString(StringTable.egs(-1388891850)) & StringTable.egs(-1388877071) & peakPowerExtra.ToString(StringTable.egs(-1388878530)) & StringTable.egs(-1388877083)
                torqueLabel.Text = prefix & Math.Round(peakTorque, 0).ToString & StringTable.egs(-1388877183) & peakTorqueX.ToString(StringTable.egs(-1388891850)) & StringTable.egs(-1388877071) & peakTorqueExtra.ToString(StringTable.egs(-1388878530)) & StringTable.egs(-1388877083)
            End If

            ' A peak of exactly 0 clears the label that was just built. This covers an empty range
            ' and a DBNull value.
            If peakPower = 0 Then powerLabel.Text = String.Empty
            If peakTorque = 0 Then torqueLabel.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Copies each area's X view onto its range bar and stores the bar limits in the application
    ''' settings.
    ''' </summary>
    Private Sub SyncAxisSettings()
        ' The maximum is written both before and after the minimum, so the bar ends at the view
        ' maximum whatever setting the minimum did to it. Values are narrowed to Single.
        GetRangeBarOne().SetRangeMaximum(CSng(GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMaximum()))
        GetRangeBarOne().SetRangeMinimum(CSng(GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMinimum()))
        GetRangeBarOne().SetRangeMaximum(CSng(GetChart().ChartAreas(Me.PrimaryAreaName).AxisX.View.GetViewMaximum()))
        ScanUtilities.AppSettings.SetValue(StringTable.egs(-1388879198), StringTable.egs(-1388878405), GetRangeBarOne().GetRangeMinimum().ToString)
        ScanUtilities.AppSettings.SetValue(StringTable.egs(-1388879198), StringTable.egs(-1388878509), GetRangeBarOne().GetRangeMaximum().ToString)
        If Me.LoadedData IsNot Nothing Then
            GetRangeBarTwo().SetRangeMaximum(CSng(GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMaximum()))
            GetRangeBarTwo().SetRangeMinimum(CSng(GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMinimum()))
            GetRangeBarTwo().SetRangeMaximum(CSng(GetChart().ChartAreas(Me.OverlayAreaName).AxisX.View.GetViewMaximum()))
            ' The overlay limits are written under the same section and keys as the primary ones.
            ' With an overlay loaded, the stored values therefore end up being the overlay's.
            ScanUtilities.AppSettings.SetValue(StringTable.egs(-1388879198), StringTable.egs(-1388878405), GetRangeBarTwo().GetRangeMinimum().ToString)
            ScanUtilities.AppSettings.SetValue(StringTable.egs(-1388879198), StringTable.egs(-1388878509), GetRangeBarTwo().GetRangeMaximum().ToString)
        End If

        Dim areaIndex As Integer
        ' Each chart area uses one label format while zoomed. When not zoomed, it uses another
        ' format and its axis values are rounded.
        For areaIndex = 0 To GetChart().ChartAreas.Count - 1
            If GetChart().ChartAreas(areaIndex).AxisX.View.IsZoomed = True Then
                GetChart().ChartAreas(areaIndex).AxisX.LabelStyle.Format = StringTable.egs(-1388877135)
            Else
                GetChart().ChartAreas(areaIndex).AxisX.LabelStyle.Format = StringTable.egs(-1388891850)
                GetChart().ChartAreas(areaIndex).AxisX.RoundAxisValues()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Each call creates and shows a new, modeless settings form. Failures are logged.
    ''' </summary>
    Private Sub ShowDetailForm(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim detailForm As New VehicleSettingsForm
            detailForm.Show()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1388877147), ex.Message, ex.Message, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' SelectedIndex is converted to text and parsed back, so an empty selection stores -1. The
    ''' setup file is written only once _isLoaded is set; before that, changes update the setup in
    ''' memory only.
    ''' </summary>
    Private Sub OnIntervalIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DataHelpers.SharedCalculator.Setup.SampleCount = Int32.Parse(GetGearSelector().SelectedIndex)
            If Me._isLoaded Then
                DataHelpers.SharedCalculator.Setup.SaveToFile()
            End If

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1388877224), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the smoothing combo's index as Setup.DecimalPlaces, with the same save rule as
    ''' OnIntervalIndexChanged.
    ''' </summary>
    Private Sub OnModeIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            DataHelpers.SharedCalculator.Setup.DecimalPlaces = GetSmoothingCombo().SelectedIndex()
            If Me._isLoaded Then
                DataHelpers.SharedCalculator.Setup.SaveToFile()
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1388877209), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' The combo's Tag holds a favourite name. When it is set, the current checked logs are saved
    ''' under that name before RestoreCheckedItems loads the checks for the combo's selection, so
    ''' switching favourites does not lose the previous checks. Both calls use the same category key
    ''' and the main form's log name text.
    ''' </summary>
    Private Sub OnPrimaryListChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim favCombo As ComboBox
        Dim favName As String
        Dim logList As ListView
        If GetFavouritesOneCombo().Tag IsNot Nothing Then
            If GetFavouritesOneCombo().Tag.ToString() <> String.Empty Then
                favCombo = GetFavouritesOneCombo()
                favName = CStr(favCombo.Tag)
                logList = GetLogOneList()
                FileListHelpers.SaveCheckedItems(favName, logList, StringTable.egs(-1388872086), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
                SetLogOneList(logList)
                favCombo.Tag = favName
            End If
        End If

        favCombo = GetFavouritesOneCombo()
        logList = GetLogOneList()
        FileListHelpers.RestoreCheckedItems(favCombo, logList, StringTable.egs(-1388872086), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        SetLogOneList(logList)
        SetFavouritesOneCombo(favCombo)

    End Sub

    ''' <summary>
    ''' Follows the same save-then-restore sequence as OnPrimaryListChanged, applied to the second
    ''' favourites combo and log list with its own category key.
    ''' </summary>
    Private Sub OnSecondaryListChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim favCombo As ComboBox
        Dim favName As String
        Dim logList As ListView
        If GetFavouritesTwoCombo().Tag IsNot Nothing Then
            If GetFavouritesTwoCombo().Tag.ToString() <> String.Empty Then
                favCombo = GetFavouritesTwoCombo()
                favName = CStr(favCombo.Tag)
                logList = GetLogTwoList()
                FileListHelpers.SaveCheckedItems(favName, logList, StringTable.egs(-1388872183), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
                SetLogTwoList(logList)
                favCombo.Tag = favName
            End If
        End If
        favCombo = GetFavouritesTwoCombo()
        logList = GetLogTwoList()
        FileListHelpers.RestoreCheckedItems(favCombo, logList, StringTable.egs(-1388872183), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        SetLogTwoList(logList)
        SetFavouritesTwoCombo(favCombo)

    End Sub

End Class
