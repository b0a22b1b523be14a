Imports System.Drawing
Imports Dundas.Charting.WinControl

' The chart windows behind the registration check: a MainForm2 is built but never shown.
Public Class ChartTests
    Private Shared ReadOnly Folder As String = TestData.NewDataFolder() & "/"
    Private Shared Main As MainForm2

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ScanUtilities.LogFolder = Folder
        ScanUtilities.AppSettings = New SettingsStore(Folder & "\Config\mainform.xml")
        If Main Is Nothing Then Main = New MainForm2
        ScanUtilities.ActiveConfig = Main
        ScanUtilities.IsAlarmTriggered = False
    End Sub

    Private Shared Function WriteLog(ByVal name As String, ByVal header As String, ByVal rows As IEnumerable(Of String)) As String
        File.WriteAllLines(Folder & name, {header}.Concat(rows))
        Return Folder & name
    End Function

    Private Shared Function Ys(ByVal s As Series) As Double()
        Return s.Points.Cast(Of DataPoint).Select(Function(p) p.YValues(0)).ToArray()
    End Function

    <Fact>
    Public Sub LiveChartPlotsTheRowsLoggingFeedsItAndDrawsThemOnScreen()
        Dim binding As New ExpressionSettings With {.SourceName = "Engine speed", .ElementName = "RPM", .Scale = 2}
        ScanUtilities.NamedValues.Add(binding)
        Try
            ScanUtilities.ReceivedFrames.Clear()
            Main.OpenChildWindow(0, 0, 500, 400, "1")
            Dim chart As ChartForm = CType(ScanUtilities.ReceivedFrames(0), ChartForm)
            chart.GetLogOneList().Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "RPM").Checked = True
            Dim table As New DataTable
            table.Columns.Add("RPM", GetType(Double))
            For Each rpm As Double In {1000, 3000}
                Dim record As New DataRecord
                record.SetRow(table.Rows.Add(rpm))
                Main.OnGridRecordReceived(Nothing, record)
            Next
            Dim series As Series = chart.GetChart().Series("Engine speed")
            Assert.Equal({2000.0, 6000.0}, Ys(series))
            Assert.True(series.Enabled)

            ' DrawToBitmap paints only the background under Mono, so the screen itself is read.
            series.Color = Color.Red
            chart.BringToFront()
            chart.Refresh()
            Application.DoEvents()
            Dim c As Control = chart.GetChart()
            Dim r As Rectangle = c.RectangleToScreen(New Rectangle(0, c.Height \ 2, c.Width, c.Height \ 2))
            Dim red As Integer = 0
            Using shot As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(shot)
                g.CopyFromScreen(r.Location, Point.Empty, r.Size)
                For x As Integer = 0 To r.Width - 1
                    For y As Integer = 0 To r.Height - 1
                        Dim p As Color = shot.GetPixel(x, y)
                        If p.R > 180 AndAlso p.G < 90 AndAlso p.B < 90 Then red += 1
                    Next
                Next
            End Using
            Assert.True(red > 20, "series line pixels on screen: " & red)
        Finally
            ScanUtilities.NamedValues.Remove(binding)
        End Try
    End Sub

    <Fact>
    Public Sub LogChartLoadsACsvLogAndPlotsTheColumnsTickedInItsList()
        ' In the logger's files the first column is the sample counter.
        Dim header As String = StringTable.egs(-1388879524) & "," & StringTable.egs(-1388878899) & ",Boost,Rpm"
        Dim path As String = WriteLog("run1.csv", header, {"1,0.5,5,1000,", "2,1,7,2000,", "3,1.5,9,3000,"})
        ScanUtilities.AppSettings.SetValue(StringTable.egs(-1388879198), StringTable.egs(-1388879276), path)
        Dim chart As New ChartForm(False) With {.Owner = Main}
        chart.Show()
        Assert.False(ScanUtilities.IsAlarmTriggered)
        Dim list As ListView = chart.GetLogOneList()
        Assert.Equal({"Boost", "Rpm"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim boost As Series = chart.GetChart().Series("Boost")
        Assert.Equal({0.5, 1, 1.5}, boost.Points.Cast(Of DataPoint).Select(Function(p) p.XValue))
        Assert.Equal({5.0, 7.0, 9.0}, Ys(boost))
        Assert.False(boost.Enabled)
        list.Items(0).Checked = True
        Assert.True(boost.Enabled)

        ' A log without the time column cannot be charted; the chart still opens on the last good log.
        CallPrivate(chart, "LoadLog", 1, WriteLog("notime.csv", "n,Boost", {"1,5,"}))
        Assert.ThrowsAny(Of Exception)(Sub() chart.RefreshChart(String.Empty, String.Empty))
        Dim again As New ChartForm(False) With {.Owner = Main}
        again.Show()
        Assert.Equal({5.0, 7.0, 9.0}, Ys(again.GetChart().Series("Boost")))
    End Sub

    <Fact>
    Public Sub DataChartFormPlotsAColumnOfTwoLogsByCrankAngleAndListsTheRisingRuns()
        Dim header As String = "Data Log Elapsed Time (sec),Crank Angle (degrees)," & StringTable.egs(-1388879552) & ",Boost"
        Dim first = Enumerable.Range(1, 20).Select(Function(i) String.Format("{0},{1},{0},{2},", i, i * 100, i))
        Dim angles = Enumerable.Range(1, 15).Concat(Enumerable.Range(10, 5).Reverse()).ToArray()
        Dim second = Enumerable.Range(1, 20).Select(Function(i) String.Format("{0},{1},{0},3,", i, angles(i - 1) * 100))
        Dim form As New DataChartForm(False)
        form.LoadRunFile(WriteLog("a.csv", header, first))
        form.LoadFileSource(WriteLog("b.csv", header, second))
        form.Show()
        ' Averages of the rows below each 500-degree step.
        Dim boost As Series = form.Chart1.Series("Boost")
        Assert.Equal({500.0, 1000, 1500, 2000}, boost.Points.Cast(Of DataPoint).Select(Function(p) p.XValue))
        Assert.Equal({2.5, 7, 12, 17}, Ys(boost))
        Assert.True(form.Chart1.Series("BoostAll Engines").Points.Count > 0)
        ' The second log rises for 15 rows, then falls: one run after the two fixed entries.
        Assert.Equal(3, form.cboRuns.Items.Count)
    End Sub

    <Fact>
    Public Sub DataChartFormTicksTheItemsOwnLineAndNarrowsToTheChosenRun()
        ' The filter cannot name the first column, so it gets no line: list and series positions differ.
        Dim header As String = "AFR [lambda],Data Log Elapsed Time (sec),Crank Angle (degrees)," & StringTable.egs(-1388879552) & ",Boost,OilTemp"
        Dim rows = Enumerable.Range(1, 20).Select(Function(i) String.Format("14,{0},{1},{0},{0},90,", i, If(i < 15, i, 30 - i) * 100))
        ScanUtilities.NamedValues = New EntryCollection
        ScanUtilities.NamedValues.Add(New ExpressionSettings With {.SourceName = "Boost", .ElementName = "Boost", .Scale = 1})
        Dim form As New DataChartForm(False)
        form.LoadRunFile(WriteLog("c.csv", header, rows))
        form.LoadFileSource(WriteLog("d.csv", header, rows))
        form.Show()
        form.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Boost").Checked = True
        Assert.True(form.Chart1.Series("Boost").Enabled)
        Assert.False(form.Chart1.Series("OilTemp").Enabled)
        form.ListView2.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Boost").Checked = True
        Assert.True(form.Chart1.Series("BoostAll Engines").Enabled)
        Assert.False(form.Chart1.Series("OilTempAll Engines").Enabled)
        ' Hovering a point shows that point's value.
        Dim tip As New ToolTipEventArgs With {.HitTestResult = New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .Series = form.Chart1.Series("Boost"), .PointIndex = 0}}
        CallPrivate(form, "ToolTips", form.Chart1, tip)
        Assert.Contains("Boost : " & (2.5).ToString("F"), tip.Text)
        ' Averages per 500 degrees of all 20 rows, then of the seconds of the one run, which follows the two
        ' fixed entries: rows 2 to 16.
        Assert.Equal({2.5, 7, 15}, Ys(form.Chart1.Series("Boost")))
        Assert.Equal(3, form.cboRuns.Items.Count)
        form.cboRuns.SelectedIndex = 2
        Assert.Equal({3, 7, 76 / 6}, Ys(form.Chart1.Series("Boost")))
    End Sub

    <Fact>
    Public Sub VehicleSettingsSaveAPresetThatTheCalculatorThenUses()
        Dim form As New VehicleSettingsForm
        form.Show()
        form.cboPreset.SelectedItem = "Honda Civic LX 1992"
        form.txtContentsWeight.Text = "70"
        form.txtTemperature.Text = "25"
        form.cmdApply.PerformClick()
        Dim setup As ScanUtilities.MeasurementProfile = DataHelpers.SharedCalculator.Setup
        Assert.Equal("Honda Civic LX 1992", setup.ProfileName)
        ' The metric form takes degrees C; the profile keeps degrees F, which the power correction reads.
        Assert.Equal(77.0, setup.TemperatureCelsius)
        Assert.Equal(4.529, setup.Tolerance)
        ' A calculator built later reads the same profile back from the saved file.
        Dim later As New DataHelpers.Calculator(Nothing)
        Assert.Equal(setup.ProfileName, later.Setup.ProfileName)
        Dim power As Double = DataHelpers.SharedCalculator.ComputeDragPower(5000, 4000, 2, 1)
        Assert.False(Double.IsNaN(power) OrElse Double.IsInfinity(power))
        Assert.Equal(power, later.ComputeDragPower(5000, 4000, 2, 1), 6)
        ' A logged row's power comes from its rpm change over its time step, wherever the step lies in the log.
        Dim powerOfStep = Function(time As Double) As Double
                              Dim table As New DataTable
                              For Each id As Integer In {-1388915114, -1389019210, -1389007251, -1389007336}
                                  table.Columns.Add(StringTable.egs(id), GetType(Double))
                              Next
                              table.Rows.Add(3000, time, 0, 0)
                              table.Rows.Add(3500, time + 1, 0, 0)
                              DataHelpers.SharedCalculator.ResetCurves()
                              DataHelpers.SharedCalculator.RefreshCurves(table)
                              Return CDbl(table.Rows(1)(StringTable.egs(-1389007251)))
                          End Function
        Assert.NotEqual(0.0, powerOfStep(1))
        Assert.Equal(powerOfStep(1), powerOfStep(11), 6)
        ' With no profile loaded the form says so instead of failing in its Load.
        DataHelpers.SharedCalculator.Setup = Nothing
        Assert.Single(DismissingDialogs(Sub() Call New VehicleSettingsForm().Show()))
        DataHelpers.SharedCalculator.Setup = setup
    End Sub

    <Fact>
    Public Sub LogLoaderDropsColPrefixLeavesBlanksEmptyStoresBadCellsAsZeroAndRejectsOneColumnFiles()
        Dim chart As New ChartForm(False)
        Dim table As DataTable = chart.LoadCsvData(WriteLog("rules.csv", "n,Col_Total,Boost,Rpm", {"1,2,,x,", ",,,,"})).Tables(0)
        Assert.True(table.Columns.Contains("Total"))
        Assert.Equal(1, table.Rows.Count)
        Assert.Equal(1.0, CDbl(table.Rows(0)("n")))
        Assert.Equal(2.0, CDbl(table.Rows(0)("Total")))
        Assert.True(IsDBNull(table.Rows(0)("Boost")))
        Assert.Equal(0.0, CDbl(table.Rows(0)("Rpm")))
        Assert.ThrowsAny(Of Exception)(Function() chart.LoadCsvData(WriteLog("bad.csv", "Boost", {"1"})))
    End Sub

    <Fact>
    Public Sub RangeBarKeepsItsEndsInOrderAndIgnoresNaN()
        Dim bar As New RangeBar
        bar.SetRangeMaximum(50)
        bar.SetRangeMinimum(80)
        Assert.Equal(50.0F, bar.GetRangeMinimum())
        bar.SetRangeMinimum(-10)
        bar.SetRangeMaximum(Single.NaN)
        Assert.Equal(-10.0F, bar.GetRangeMinimum())
        Assert.Equal(50.0F, bar.GetRangeMaximum())
        bar.SetRangeMaximum(-20)
        Assert.Equal(-10.0F, bar.GetRangeMaximum())
    End Sub

End Class
