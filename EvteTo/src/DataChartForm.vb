''' <summary>
''' Shows logged CSV data and live samples on a Dundas chart, with two lists of data items choosing
''' which series are plotted. Two data sets are loaded through a file dialog or through LoadRunFile
''' and LoadFileSource. RefreshChart then clears every series, rebuilds them from ListView1 and
''' ListView2 through LoadListViewItemsToChart, and refills the run selector from the shared
''' calculator's segments. Choosing a run stores a row filter that the next refresh applies. Check
''' events and the display checkbox hide or show series by name, and tooltips read plotted values
''' back by point index. The bChartForStaticData flag is fixed in the constructor and decides how
''' the lists are filled, how X values are typed and whether AddLiveSample appends points.
''' </summary>
Friend NotInheritable Class DataChartForm
    ''' <summary>
    ''' Run filter appended to every DataTable.Select expression in LoadListViewItemsToChart. It is
    ''' empty for the entire data set, otherwise a clause such as " and ([Data Log Elapsed Time
    ''' (sec)]&gt;=12.50 and [Data Log Elapsed Time (sec)]&lt;=30.00)", so it must begin with " and
    ''' ".
    ''' </summary>
    Dim sDatasetFilter As String = String.Empty
    Dim sLogFileName As String = String.Empty
    Dim sLogFileName2 As String = String.Empty
    ''' <summary>
    ''' Appended with no separator to the name of every series built from ListView2, so item "RPM"
    ''' becomes series "RPMAll Engines". Every lookup of a secondary series must append the same
    ''' text.
    ''' </summary>
    Dim sData2Suffix As String = "All Engines"

    ''' <summary>
    ''' Fixed in the constructor. True skips live samples, fills the lists from a plain list and
    ''' plots DateTime X values. False fills the lists from the data sets and buckets rows by crank
    ''' angle.
    ''' </summary>
    Dim bChartForStaticData As Boolean

    ''' <summary>
    ''' The primary log plotted through ListView1. The second data set feeds ListView2 and the run
    ''' segments built in RefreshChart.
    ''' </summary>
    Dim gLoggedDataSet As DataSet
    Dim gLoggedDataSet2 As DataSet
    Dim gStaticData As DataSet
    Dim gStaticData2 As DataSet

    ''' <summary>
    ''' ChartDataItem entries whose SeriesName must match a Chart1 series and whose DataKey must
    ''' match a column of the rows passed to AddLiveSample.
    ''' </summary>
    Public ActiveSeries As ArrayList = New ArrayList
    ''' <summary>
    ''' Stays Date.MinValue until the first live sample arrives. Every live X value is the time
    ''' elapsed since this moment.
    ''' </summary>
    Public StartTime As DateTime

    ''' <summary>
    ''' False until DataChartForm_Load finishes. While it is False the template handlers only switch
    ''' palettes and never load an XML template, so the selection made in the constructor cannot
    ''' clear series.
    ''' </summary>
    Dim bLoadingForm As Boolean
    ''' <summary>
    ''' Drag state for moving the form: the button flag plus the mouse position, in form
    ''' coordinates, recorded when the left button went down.
    ''' </summary>
    Dim bMouseIsDown As Boolean = False
    Dim iXDragStartPoint As Integer
    Dim iYDragStartPoint As Integer
    ''' <summary>
    ''' Set when a tooltip has widened a series border to 3, so the next tooltip request can first
    ''' put every enabled series back to 2.
    ''' </summary>
    Dim bHasHighLightedPoint As Boolean

    ''' <summary>
    ''' Order matters here: controls exist only after InitializeComponent, and the flag must be set
    ''' before LoadSeriesToChart because the axis setup branches on it. The template is selected
    ''' last, so its SelectedIndexChanged handler runs against configured axes while bLoadingForm is
    ''' still False.
    ''' </summary>
    Public Sub New(ByVal bStaticData As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        bChartForStaticData = bStaticData

        FileListHelpers.FillFileCombo(cboChartTemplate)

        LoadSeriesToChart()

        ' EnableYAxisZooming writes the value back to ScanUtilities.IsLogging and ticks the menu
        ' item to match, so the menu reflects the shared flag from the start.
        EnableYAxisZooming(ScanUtilities.IsLogging)

        cboChartTemplate.SelectedItem = ScanUtilities.AppSettings.GetString("Charting", "Template", "Default")

    End Sub


    Public Function GetMainTabControl() As TabControl
        Return TabControl1
    End Function

    ''' <summary>
    ''' Maps a template name to a built-in palette. Any other name is treated as a saved layout file
    ''' that is loaded only after the form has finished loading. The whole body is wrapped so a bad
    ''' selection or template file leaves the chart as it was.
    ''' </summary>
    Private Sub cboChartTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Dim sTemplate As String = cboChartTemplate.SelectedItem.ToString

            If sTemplate = "Default" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Berry
            ElseIf sTemplate = "Excel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Chocolate
            ElseIf sTemplate = "Light" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Dundas
            ElseIf sTemplate = "EarthTones" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.BrightPastel
            ElseIf sTemplate = "Grayscale" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.EarthTones
            ElseIf sTemplate = "Pastel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Excel
            ElseIf sTemplate = "SeaGreen" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Fire
            ElseIf sTemplate = "SemiTransparent" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Grayscale
            ElseIf sTemplate = "BrightPastel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Light
            ElseIf sTemplate = "Berry" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Pastel
            ElseIf sTemplate = "Chocolate" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.SeaGreen
            Else
                ' A saved template replaces the chart's series. The series are cleared first and
                ' RefreshChart then rebuilds them from the current data sets. For name "MyLayout"
                ' the path is LogFolder & "\Chart Templates\MyLayout.xml".
                If bLoadingForm = True Then
                    If IO.File.Exists(ScanUtilities.LogFolder & "\Chart Templates\" & cboChartTemplate.SelectedItem & ".xml") Then
                        Chart1.Series.Clear()
                        Chart1.LoadTemplate(ScanUtilities.LogFolder & "\Chart Templates\" & cboChartTemplate.SelectedItem & ".xml")
                        RefreshChart(String.Empty, String.Empty)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        ' Sits outside the Try so the cursor is reset even when applying the template throws.
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Refuses to open without the shared calculator's setup, because RefreshChart builds run
    ''' segments through it.
    ''' </summary>
    Private Sub DataChartForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If DataHelpers.SharedCalculator.Setup Is Nothing Then
            Throw New Exception("The EvteTo Schema is missing. Please re-install EvteTo.")
        End If

        'Load the logged data
        If bChartForStaticData = False And gLoggedDataSet Is Nothing And gLoggedDataSet2 Is Nothing Then
            ' On a logged-data chart with nothing loaded, the user is asked for a file at once.
            ' Any failure, including a cancelled dialog, raises the alarm flag and closes the form
            ' instead of showing an empty chart.
            Try
                ScanUtilities.IsAlarmTriggered = False
                LoadLog1()
            Catch ex As Exception
                ScanUtilities.IsAlarmTriggered = True
                Me.Close()
                Exit Sub
            End Try
        End If

        ' The chart is drawn only when at least one data set is present. A static chart opened
        ' without data stays empty until a log is loaded.
        If (Not gLoggedDataSet Is Nothing Or Not gLoggedDataSet2 Is Nothing) Then
            RefreshChart(String.Empty, String.Empty)
        End If

        ' Set last, so template changes made during construction or the first refresh never load
        ' an XML template.
        bLoadingForm = True

    End Sub

    ''' <summary>
    ''' Favourites and the template choice are persisted on close, so they are restored the next
    ''' time a chart form opens.
    ''' </summary>
    Private Sub DataChartForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        SaveComboBoxes()

    End Sub

    Private Sub SaveComboBoxes()
        ' Each save is attempted independently, and any failure is skipped so closing the form is
        ' never blocked.
        On Error Resume Next

        If cboFavourites1.SelectedItem IsNot Nothing Then
            ScanUtilities.AppSettings.SetValue("Charting", "Favourites 1", cboFavourites1.SelectedItem)
            ' Checked items are stored under the favourites name, a section per list and the log
            ' name shown on the main form, so each log keeps its own selection.
            FileListHelpers.SaveCheckedItems(cboFavourites1.SelectedItem.ToString, ListView1, "Primary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        End If
        If cboFavourites2.SelectedItem IsNot Nothing Then
            ScanUtilities.AppSettings.SetValue("Charting", "Favourites 2", cboFavourites2.SelectedItem)
            FileListHelpers.SaveCheckedItems(cboFavourites2.SelectedItem.ToString, ListView2, "Secondary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        End If

        ' Read back by the constructor under the same section and key, with "Default" as the
        ' fallback.
        ScanUtilities.AppSettings.SetValue("Charting", "Template", cboChartTemplate.SelectedItem)

    End Sub

    'Load a .csv log file into a dataset
    Public Function LoadCsvData(ByVal sPath As String) As DataSet
        ' The file is opened with ReadWrite sharing, so a log that another process still has open
        ' for writing can be read.
        Dim oStreamReader As New IO.StreamReader(IO.File.Open(sPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim slData As String = oStreamReader.ReadLine
        Dim aData() As String
        ' An empty file returns Nothing rather than an empty set. LoadTheLogFile turns that into
        ' its format error when it reads Tables(0).
        If slData Is Nothing Then
            oStreamReader.Close()
            Return Nothing
        End If

        aData = slData.Split(",")

        ' A header with no comma splits into one field and is rejected as not being a
        ' comma-separated log.
        If aData.Length <= 1 Then
            oStreamReader.Close()
            Throw New Exception("The selected file format is not an EvteTo format .csv file. Please select a valid file.")
        End If

        ' One column is created per header field, in header order, so row fields later map to
        ' columns by position.
        Dim oDatatable As New DataTable("Data Log")

        'Loop through data items to add them to Datatable object
        For Each slDataItem As String In aData
            ' Column types come from the header text: "Date" is Integer, the clock and
            ' elapsed-time columns are kept as text, and every other column is Double.
            Select Case slDataItem
                Case "Date"
                    oDatatable.Columns.Add(slDataItem, GetType(Integer))

                Case "Time (24hr)", "Analyser Elapsed Time (sec)", "Data Log Elapsed Time (sec)", "Time", "Lap Time (sec)"
                    oDatatable.Columns.Add(slDataItem, GetType(String))

                Case Else
                    oDatatable.Columns.Add(slDataItem, GetType(Double))
            End Select
        Next

        'Load datalog data from file to table
        Dim sLogFileCultureName As String = ","
        ' ReplaceDelimiter decides which parsing branch is used. If it throws, the default "," is
        ' kept and the plain branch runs.
        Try
            sLogFileCultureName = ScanUtilities.ReplaceDelimiter(",")
        Catch ex As Exception

        End Try

        ' The two branches differ only in passing each field through Replace before it is stored.
        If sLogFileCultureName = "en-AU" Then
            Dim tmpRow As DataRow
            slData = oStreamReader.ReadLine
            Do Until slData Is Nothing

                aData = slData.Split(",")
                tmpRow = oDatatable.NewRow()

                'parse and format data values and add values to datatable
                For j As Integer = 0 To UBound(aData) - 1

                    ' Empty fields are skipped and stay DBNull, so "[x]>0" filters in
                    ' LoadListViewItemsToChart leave those rows out.
                    Select Case aData(j)
                        Case Is = String.Empty

                        Case Else
                            Try
                                ' The string is converted to the column's type on assignment. A
                                ' field that cannot be converted, such as "abc" in a Double
                                ' column, is stored as 0.
                                tmpRow(j) = Replace(aData(j), ",", sLogFileCultureName, , , vbBinaryCompare)
                            Catch ex As Exception
                                tmpRow(j) = 0
                            End Try
                    End Select

                Next
                ' Every line becomes a row, even one with fewer fields than the header. The
                ' missing columns stay DBNull.
                oDatatable.Rows.Add(tmpRow)
                slData = oStreamReader.ReadLine
            Loop
        Else
            Dim tmpRow As DataRow
            slData = oStreamReader.ReadLine
            Do Until slData Is Nothing

                aData = slData.Split(",")
                tmpRow = oDatatable.NewRow()

                'parse and format data values and add values to datatable
                For j As Integer = 0 To UBound(aData) - 1

                    Select Case aData(j)
                        Case Is = String.Empty

                        Case Else
                            Try
                                tmpRow(j) = aData(j)
                            Catch ex As Exception
                                tmpRow(j) = 0
                            End Try
                    End Select

                Next
                oDatatable.Rows.Add(tmpRow)
                slData = oStreamReader.ReadLine
            Loop
        End If
        oStreamReader.Close()

        'Return the datatable load and format data
        Dim oDataset As New DataSet
        ' The single table is wrapped in a DataSet, because callers always read it as Tables(0).
        oDataset.Tables.Add(oDatatable)

        Return oDataset
    End Function

    ''' <summary>
    ''' Sets up the first chart area's axes once, at construction. RefreshChart and
    ''' ChangeAxisLabelFormat later change only the label format.
    ''' </summary>
    Private Sub LoadSeriesToChart()
        With Chart1.ChartAreas(0).AxisX
            .LabelStyle.Format = "h:mm:ss"
            .LabelStyle.FontAngle = 90
            .LabelStyle.Font = New Font("Microsoft Sans Serif", 8)

            ' Static charts hide end labels and turn off label auto-fitting. Logged charts use
            ' fixed label spacing instead.
            If bChartForStaticData Then
                .LabelsAutoFit = False
                .LabelStyle.ShowEndLabels = False
            Else
                .LabelStyle.Enabled = True
                ' The same interval of 500 that SetChartLabelTicks applies, matching the
                ' 500-degree crank-angle buckets used for logged data.
                .LabelStyle.Interval = 500
                .LabelStyle.ShowEndLabels = True
                .LabelStyle.OffsetLabels = False
            End If

            .MajorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.NotSet
        End With


        With Chart1.ChartAreas(0)
            'Set the axes to be zoomable
            .AxisX.View.Zoomable = True
            .AxisY.View.Zoomable = True

            ' User selection on the X cursor lets the user drag out a zoom range on X. Y selection
            ' starts off and is switched by EnableYAxisZooming.
            .CursorX.UserEnabled = True
            .CursorX.UserSelection = True
            .CursorY.UserEnabled = False
            .CursorY.UserSelection = False

            .AxisX.ScrollBar.PositionInside = True

        End With

        With Chart1.ChartAreas(0).AxisY
            .LabelStyle.Font = New Font("Microsoft Sans Serif", 8)
        End With

    End Sub

    ''' <summary>
    ''' Toggles a menu item's series. Unchecking removes both its ActiveSeries entry and the chart
    ''' series of the same name. Checking creates both with default range 0 to 255. Errors are
    ''' logged under code 374.
    ''' </summary>
    Private Sub AddRemoveChartDataItem(ByVal sender As Object, ByVal e As EventArgs)
        Try
            'Add the series to the collection and the chart
            Dim mnuItem As MenuItem = CType(sender, MenuItem)

            If mnuItem.Checked Then
                mnuItem.Checked = False
                ' Remove the item from the collection.
                For Each chartDataItem As EvteTo.Globals.ChartDataItem In ActiveSeries
                    If chartDataItem.SeriesName = mnuItem.Text Then
                        ActiveSeries.Remove(chartDataItem)
                        ' Leaving the loop right after Remove is required, because continuing to
                        ' enumerate an ArrayList after it has been changed throws.
                        Exit For
                    End If
                Next
                ' Remove the series from the chart area
                Chart1.Series.Remove(Chart1.Series(mnuItem.Text))
            Else
                mnuItem.Checked = True

                ' Add the new data item to the collection
                Dim srDataItem As New EvteTo.Globals.ChartDataItem
                srDataItem.SeriesName = mnuItem.Text
                srDataItem.DataItem = mnuItem.Text
                ' The key is looked up from the display name, and AddLiveSample uses it to read
                ' the matching column from each sample row.
                srDataItem.DataKey = ScanUtilities.GetStringValue(srDataItem.DataItem)
                srDataItem.Min = 0
                srDataItem.Max = 255

                'Add the data 
                ActiveSeries.Add(srDataItem)

                'Create the chart series and define its value types
                Dim chartSeries As New Dundas.Charting.WinControl.Series(srDataItem.SeriesName)
                chartSeries.Type = Dundas.Charting.WinControl.SeriesChartType.FastLine
                chartSeries.XValueType = Dundas.Charting.WinControl.ChartValueTypes.DateTime
                chartSeries.YValueType = Dundas.Charting.WinControl.ChartValueTypes.Double

                Chart1.Series.Add(chartSeries)
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("374", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one point per active series from a live sample row. On static charts it returns at
    ''' once.
    ''' </summary>
    Public Sub AddLiveSample(ByRef drDataRow As DataRow)
        'Update the chart with New data

        'Only update with Engine data if this is an engine chart
        If bChartForStaticData = True Then Exit Sub
        ' The first sample sets StartTime, so it is plotted at 0:00:00.
        If StartTime = Date.MinValue Then StartTime = Now()
        ' From here a missing column or series only skips that point, and the remaining series
        ' still get theirs.
        On Error Resume Next

        'For Each series in the collection of series to be displayed in the chart, get the corresponding logged data value
        Dim crDataItem As EvteTo.Globals.ChartDataItem
        For Each crDataItem In ActiveSeries
            ' The X label is the elapsed time as a clock value. A sample taken 75 seconds after
            ' StartTime gives an OADate difference of 75/86400 days, which formats as "0:01:15".
            If Not IsNothing(drDataRow(crDataItem.DataKey)) Then
                'Add point to chart area
                Chart1.Series(crDataItem.SeriesName).Points.AddXY(Format(Date.FromOADate(Date.Now.ToOADate - StartTime.ToOADate), "h:mm:ss"), drDataRow(crDataItem.DataKey))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces every series with 101 random points between 10 and 254 and switches the X axis to
    ''' minute and second labels with a dotted minor grid.
    ''' </summary>
    Private Sub ShowTestData()
        With Chart1.ChartAreas(0).AxisX
            .LabelStyle.Format = "mm:ss"
            .LabelsAutoFit = False
            .LabelStyle.FontAngle = 90
            .LabelStyle.ShowEndLabels = False
            .LabelStyle.Font = New Font("Microsoft Sans Serif", 8)
            .MinorGrid.Interval = 10
            .MinorGrid.Enabled = True
            .MinorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Dot
            .MajorGrid.Interval = 20
            .MajorGrid.LineStyle = Dundas.Charting.WinControl.ChartDashStyle.Dash
        End With

        Chart1.Series.Clear()

        Dim dteStart As DateTime = Now
        Dim oTestSeries As New Dundas.Charting.WinControl.Series("Test Data")
        oTestSeries.Type = Dundas.Charting.WinControl.SeriesChartType.FastLine
        oTestSeries.XValueType = Dundas.Charting.WinControl.ChartValueTypes.DateTime
        oTestSeries.YValueType = Dundas.Charting.WinControl.ChartValueTypes.Double
        oTestSeries.BorderWidth = 2
        Chart1.Series.Add(oTestSeries)

        Dim oRandom As New Random
        For i As Integer = 0 To 100
            Chart1.Series("Test Data").Points.AddXY(Format(Date.FromOADate(Date.Now.ToOADate - dteStart.ToOADate), "h:mm:ss"), oRandom.Next(10, 255))
            ' The short sleep and DoEvents let the chart repaint while the points are added, so
            ' the line visibly grows.
            Threading.Thread.Sleep(10)
            Windows.Forms.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Series are matched by position, so the list's item order must match Chart1.Series order.
    ''' Errors are logged under code 331.
    ''' </summary>
    Private Sub OnSeriesItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Try
            Chart1.Series(e.Index).Enabled = e.NewValue
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("331", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a series into its own transparent area stacked exactly over oArea. A second
    ''' transparent area shows only that series' Y axis, shifted left of the plot. This gives the
    ''' series an independent Y scale while it shares the visible plot.
    ''' </summary>
    Public Sub CreateOverlayArea(ByVal oChart As Dundas.Charting.WinControl.Chart, ByVal oArea As Dundas.Charting.WinControl.ChartArea, ByVal oSeries As Dundas.Charting.WinControl.Series, ByVal sngAxisOffset As Single, ByVal sngLabelsSize As Single)
        'Create a transparent area holding the series
        Dim oSeriesArea As Dundas.Charting.WinControl.ChartArea = oChart.ChartAreas.Add("Overlay Area " & oSeries.Name)
        oSeriesArea.BackColor = Color.Transparent
        oSeriesArea.BorderColor = Color.Transparent
        ' Both the outer position and the inner plot position are copied, so the overlay's plot
        ' lines up exactly with the original area.
        oSeriesArea.Position.FromRectangleF(oArea.Position.ToRectangleF())
        oSeriesArea.InnerPlotPosition.FromRectangleF(oArea.InnerPlotPosition.ToRectangleF())
        oSeriesArea.AxisX.MajorGrid.Enabled = False
        oSeriesArea.AxisX.MajorTickMark.Enabled = False
        oSeriesArea.AxisX.LabelStyle.Enabled = False
        oSeriesArea.AxisY.MajorGrid.Enabled = False
        oSeriesArea.AxisY.MajorTickMark.Enabled = False
        oSeriesArea.AxisY.LabelStyle.Enabled = False
        ' The overlay follows the original area's zero baseline, so both scales start the same
        ' way.
        oSeriesArea.AxisY.StartFromZero = oArea.AxisY.StartFromZero

        oSeries.ChartArea = oSeriesArea.Name

        'Create a transparent area that only shows the Y axis
        Dim oAxisArea As Dundas.Charting.WinControl.ChartArea = oChart.ChartAreas.Add("Overlay Axis " & oSeries.ChartArea)
        oAxisArea.BackColor = Color.Transparent
        oAxisArea.BorderColor = Color.Transparent
        oAxisArea.Position.FromRectangleF(oChart.ChartAreas(oSeries.ChartArea).Position.ToRectangleF())
        oAxisArea.InnerPlotPosition.FromRectangleF(oChart.ChartAreas(oSeries.ChartArea).InnerPlotPosition.ToRectangleF())

        'Copy the series so that the axis is scaled the same way
        Dim oAxisSeries As Dundas.Charting.WinControl.Series = oChart.Series.Add(oSeries.Name & " (Axis)")
        oAxisSeries.Type = oSeries.Type
        For Each oPoint As Dundas.Charting.WinControl.DataPoint In oSeries.Points
            oAxisSeries.Points.AddXY(oPoint.XValue, oPoint.YValues(0))
        Next
        oAxisSeries.ShowInLegend = False
        ' The copy is transparent and left out of the legend, so only its axis shows.
        oAxisSeries.Color = Color.Transparent
        oAxisSeries.BorderColor = Color.Transparent
        oAxisSeries.ChartArea = oAxisArea.Name

        oAxisArea.AxisX.LineWidth = 0
        oAxisArea.AxisX.MajorGrid.Enabled = False
        oAxisArea.AxisX.MajorTickMark.Enabled = False
        oAxisArea.AxisX.LabelStyle.Enabled = False
        oAxisArea.AxisY.MajorGrid.Enabled = False
        oAxisArea.AxisY.StartFromZero = oArea.AxisY.StartFromZero

        'Move the axis area to the left of the plot
        oAxisArea.Position.X -= sngAxisOffset
        oAxisArea.InnerPlotPosition.X += sngLabelsSize
    End Sub

    ''' <summary>
    ''' Records where a left-button drag started, in form coordinates.
    ''' </summary>
    Private Sub DataChartForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            bMouseIsDown = True
            iXDragStartPoint = e.X
            iYDragStartPoint = e.Y
        End If
    End Sub

    Private Sub DataChartForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then bMouseIsDown = False
    End Sub

    Private Sub DataChartForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If bMouseIsDown Then
            Dim newLocation As New Point
            ' The form moves by the mouse's offset from the start point. A press at (10,10) and a
            ' move to (25,12) shift the form 15 right and 2 down. The start point stays valid
            ' because the form moves with the mouse.
            newLocation.X = Location.X + (e.X - iXDragStartPoint)
            newLocation.Y = Location.Y + (e.Y - iYDragStartPoint)
            Location = newLocation
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every series from both data sets. The filter arguments are appended to each row
    ''' selection, together with the stored run filter.
    ''' </summary>
    Public Sub RefreshChart(ByVal sFilter1 As String, ByVal sFilter2 As String)
        ' Lets pending paints and clicks finish before the potentially slow rebuild starts.
        Windows.Forms.Application.DoEvents()
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Clear the Chart series before logging more values to it
        Chart1.Series.Clear()

        If bChartForStaticData = False Then
            ' Scale breaks let logged series with very different ranges share one Y axis.
            Chart1.ChartAreas(0).AxisY.ScaleBreakStyle.Enabled = True
        End If

        ' Zoom is undone only when the entire data set is selected, so choosing a run or a user
        ' selection keeps the current view.
        If cboRuns.SelectedIndex = 0 Then
            Chart1.ChartAreas(0).AxisX.View.ZoomReset(100)
            Chart1.ChartAreas(0).AxisY.View.ZoomReset(100)
            Chart1.ChartAreas(0).AxisX2.View.ZoomReset(100)
            Chart1.ChartAreas(0).AxisY2.View.ZoomReset(100)
        End If

        Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "h:mm:ss"
        Chart1.ChartAreas(0).AxisX.StartFromZero = True


        'Plot Log1 items
        Chart1.ChartAreas(0).CursorX.IntervalType = Dundas.Charting.WinControl.DateTimeIntervalType.Seconds
        ' Each data set plots only into its own list. A missing set leaves its list untouched.
        If Not gLoggedDataSet Is Nothing Then
            LoadListViewItemsToChart(ListView1, gLoggedDataSet, sFilter1)
        End If

        'Plot Log2 items
        If Not gLoggedDataSet2 Is Nothing Then
            LoadListViewItemsToChart(ListView2, gLoggedDataSet2, sFilter2)
            ' Segments are rebuilt over the whole secondary log, from 0 up to the elapsed time of
            ' its last row. LoadTheLogFile rejects empty logs, so a last row exists.
            DataHelpers.SharedCalculator.BuildSegments("Crank Angle (degrees)", gLoggedDataSet2, 0, CDbl(gLoggedDataSet2.Tables(0).Rows(gLoggedDataSet2.Tables(0).Rows.Count - 1).Item("Data Log Elapsed Time (sec)")), True)
        End If

        ' Defaults the calculation method to the first entry. This raises
        ' ComboBox3.SelectedIndexChanged, which runs RefreshChart once more, and that nested call
        ' finds the index already set.
        If ComboBox3.SelectedIndex < 0 Then ComboBox3.SelectedIndex = 0

        ' The list is rebuilt from scratch, so the previous position is kept and restored once the
        ' two fixed entries and the run labels are back.
        Dim iRunsSelectedIndex As Integer = cboRuns.SelectedIndex
        cboRuns.Items.Clear()
        cboRuns.Items.Add("Entire Data Set")
        cboRuns.Items.Add("User Selection")

        If Not DataHelpers.SharedCalculator.Segments Is Nothing Then
            If DataHelpers.SharedCalculator.Segments.Count > 0 Then
                ' Runs follow the two fixed entries. Combo index 2 therefore maps to GetItem(0)
                ' in cboRuns_SelectedIndexChanged.
                For Each oSampleRecord As SampleRecord In DataHelpers.SharedCalculator.Segments
                    cboRuns.Items.Add(oSampleRecord.Label)
                Next
            End If
        End If

        ' With nothing selected before, "Entire Data Set" is chosen, so
        ' cboRuns_SelectedIndexChanged clears the run filter.
        If iRunsSelectedIndex = -1 Then
            cboRuns.SelectedIndex = 0
        Else
            cboRuns.SelectedIndex = iRunsSelectedIndex
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills a list from its data set and adds one series per listed item that has positive values.
    ''' The series is named from the schema source name, plus the suffix for ListView2, and its
    ''' points come from the 500-degree crank-angle buckets. Items with no positive rows are removed
    ''' from the list.
    ''' </summary>
    Private Sub LoadListViewItemsToChart(ByRef oListView As ListView, ByRef oDataSet As DataSet, ByRef sDatasetFilter As String)
        'Setup Columns
        If bChartForStaticData Then
            ' Static charts get a plain list. Logged charts build the list from the data set's
            ' columns and the matching favourites combo.
            FileListHelpers.FillListView(oListView)
        Else
            If oListView Is ListView1 Then
                FileListHelpers.FillFromDataSet(cboFavourites1, oListView, oDataSet, sDatasetFilter)
            Else
                FileListHelpers.FillFromDataSet(cboFavourites2, oListView, oDataSet, sDatasetFilter)
            End If
        End If

        'iterate through the items in the listview and load the corresponding datasource item data
        For iListViewItem As Integer = 0 To oListView.Items.Count - 1
            ' The For bound was fixed when the loop started, but items may be removed below, so
            ' this exits once the index passes the shrunken list.
            If iListViewItem > oListView.Items.Count - 1 Then
                Exit For
            End If

            'Get the items tag from the first column
            Dim oLogSchemaItem As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(CType(oListView.Items(iListViewItem).Tag, String))

            'If display name wasnt found then create an item to store the default data
            If oLogSchemaItem Is Nothing Then
                ' Columns unknown to the schema are plotted under their own tag, with range 0 to
                ' 255 and scale 1.
                oLogSchemaItem = New ExpressionSettings
                oLogSchemaItem.SourceName = CType(oListView.Items(iListViewItem).Tag, String)
                oLogSchemaItem.ElementName = CType(oListView.Items(iListViewItem).Tag, String)
                oLogSchemaItem.Minimum = 0
                oLogSchemaItem.Maximum = 255
                'Default Scale
                oLogSchemaItem.Scale = 1
            End If

            Dim sSeriesName As String
            Dim rows() As DataRow

            ' This first selection only decides whether the item stays: it ignores the run filter
            ' and sorts by elapsed time. Its rows are replaced further down.
            If Not bChartForStaticData Then
                Try
                    ' For element "RPM" and an empty filter, the expression is "[RPM]>0". Zero,
                    ' negative and empty values never count as data.
                    rows = oDataSet.Tables(0).Select("[" & oLogSchemaItem.ElementName & "]>0" & sDatasetFilter, "Data Log Elapsed Time (sec)")
                    If rows.Length = 0 Then
                        ' The removed item's successor moves into this index, so the counter steps
                        ' back and the loop visits it next.
                        oListView.Items(iListViewItem).Remove()
                        iListViewItem = iListViewItem - 1
                    Else
                        oListView.Items(iListViewItem).SubItems(0).ForeColor = Color.Black
                    End If
                Catch ex As Exception
                    ' An expression the table cannot evaluate, such as an unknown column, greys
                    ' the item and adds no series.
                    oListView.Items(iListViewItem).SubItems(0).ForeColor = Color.Gray
                End Try
            End If

            If rows IsNot Nothing AndAlso rows.Length > 0 Then
                If oListView Is ListView2 Then
                    ' Secondary series carry the suffix, so the same source name can appear once
                    ' per list without a name clash.
                    sSeriesName = oLogSchemaItem.SourceName & sData2Suffix
                Else
                    sSeriesName = oLogSchemaItem.SourceName
                End If

                'Add series to the chart
                Chart1.Series.Add(sSeriesName)

                With Chart1.Series(sSeriesName)
                    'Set the type of chart series to be a line without markers
                    .Type = Dundas.Charting.WinControl.SeriesChartType.FastLine
                    .BorderWidth = 2

                    ' Static series plot times, while logged series plot crank-angle numbers as
                    ' doubles.
                    If bChartForStaticData = True Then
                        .XValueType = Dundas.Charting.WinControl.ChartValueTypes.DateTime
                    Else
                        .XValueType = Dundas.Charting.WinControl.ChartValueTypes.Double
                    End If

                    If Not oLogSchemaItem.Title = String.Empty Then
                        ' The schema Title holds an HTML colour string such as "#FF0000". An empty
                        ' Title keeps the palette colour.
                        .Color = System.Drawing.ColorTranslator.FromHtml(oLogSchemaItem.Title)
                    End If
                    .YValueType = Dundas.Charting.WinControl.ChartValueTypes.Double

                    If Not bChartForStaticData = True Then
                        'If chart is an engine data chart then load data from the chart data dataset.
                        Try
                            Dim sColumnName As String = CType(oListView.Items(iListViewItem).Tag, String)
                            ' This selection adds the run filter from cboRuns and sorts by crank
                            ' angle, which the bucket loop depends on because it walks the rows in
                            ' order.
                            rows = oDataSet.Tables(0).Select("[" & sColumnName & "]>0" & sDatasetFilter & Me.sDatasetFilter, "Crank Angle (degrees)")

                            If rows.Length = 0 Then
                                oListView.Items(iListViewItem).SubItems(0).ForeColor = Color.Gray
                            Else
                                ' ComboBox3 chooses how each bucket is reduced: Average, Minimum
                                ' or Maximum. An empty text falls back to Average.
                                Dim sCalcMethod As String = ComboBox3.Text
                                If sCalcMethod = String.Empty Then sCalcMethod = "Average"

                                Dim iCrankAngleIndex As Integer = 0
                                ' The last sorted row holds the largest crank angle, which bounds
                                ' the buckets.
                                Dim iMaxCrankAngle As Integer = rows(rows.GetUpperBound(0))("Crank Angle (degrees)")
                                ' Each step i takes the not yet used rows with angle below i, so a
                                ' bucket covers the angles from i-500 up to i. For i=0 nothing is
                                ' taken and no point is added.
                                For i As Integer = 0 To iMaxCrankAngle Step 500
                                    Dim bAddPoint As Boolean = False
                                    Dim bFirstRecord As Boolean = True
                                    Dim dCurrentPoint As Double = 0
                                    Dim iNumOfRecords As Integer = 0
                                    Select Case sCalcMethod
                                        Case Is = "Average"
                                            ' Example: if the rows below 500 have values 4 and 8,
                                            ' they sum to 12 over 2 records, and the point (500,
                                            ' 6) is plotted.
                                            Do While rows(iCrankAngleIndex).Item("Crank Angle (degrees)") < i
                                                dCurrentPoint = dCurrentPoint + rows(iCrankAngleIndex).Item(sColumnName)
                                                iCrankAngleIndex = iCrankAngleIndex + 1
                                                iNumOfRecords = iNumOfRecords + 1
                                            Loop
                                            If iNumOfRecords > 0 Then
                                                bAddPoint = True
                                                dCurrentPoint = dCurrentPoint / iNumOfRecords
                                            End If
                                        ' The first row of a bucket seeds the minimum, so the 0
                                        ' start value never wins. An empty bucket adds no point.
                                        Case Is = "Minimum"
                                            Do While rows(iCrankAngleIndex).Item("Crank Angle (degrees)") < i
                                                If bFirstRecord Or rows(iCrankAngleIndex).Item(sColumnName) < dCurrentPoint Then
                                                    dCurrentPoint = rows(iCrankAngleIndex).Item(sColumnName)
                                                    bFirstRecord = False
                                                    bAddPoint = True
                                                End If
                                                iCrankAngleIndex = iCrankAngleIndex + 1
                                            Loop
                                        ' The maximum is seeded from the first row for the same
                                        ' reason, so buckets of negative-free values are not
                                        ' compared against 0.
                                        Case Is = "Maximum"
                                            Do While rows(iCrankAngleIndex).Item("Crank Angle (degrees)") < i
                                                If bFirstRecord Or rows(iCrankAngleIndex).Item(sColumnName) > dCurrentPoint Then
                                                    dCurrentPoint = rows(iCrankAngleIndex).Item(sColumnName)
                                                    bFirstRecord = False
                                                    bAddPoint = True
                                                End If
                                                iCrankAngleIndex = iCrankAngleIndex + 1
                                            Loop
                                    End Select
                                    ' Empty buckets are skipped rather than plotted as 0, so gaps
                                    ' stay visible as straight joins.
                                    If bAddPoint = True Then
                                        .Points.AddXY(i, dCurrentPoint)
                                    End If
                                Next

                                oListView.Items(iListViewItem).SubItems(0).ForeColor = Color.Black
                            End If
                        Catch ex As Exception
                            oListView.Items(iListViewItem).SubItems(0).ForeColor = Color.Gray
                        End Try
                    End If

                    ' Plotted Y values are multiplied by the schema scale. ToolTips divides by the
                    ' same scale to show the original value.
                    If Not oLogSchemaItem.Scale = 1 Then
                        'Modify the y values based on the scale of the item
                        For Each item As Dundas.Charting.WinControl.DataPoint In .Points
                            item.YValues(0) = item.YValues(0) * oLogSchemaItem.Scale
                        Next
                    End If
                    ' A new series starts hidden unless its list item is checked.
                    .Enabled = oListView.Items(iListViewItem).Checked
                End With
            End If
        Next

    End Sub


    ''' <summary>
    ''' Keeps a ListView1 series' visibility in step with its check box. On static charts it also
    ''' adds or removes the item's ActiveSeries entry. The series is found by the item's displayed
    ''' text.
    ''' </summary>
    Private Sub OnDataItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        'If there is a series for this data item then toggle its enabled state.

        Dim chartDataItem As EvteTo.Globals.ChartDataItem
        Try
            If Chart1.Series.Count > 0 Then
                ' An item whose series has no points cannot be checked. The check is reverted
                ' before the series is touched.
                If Chart1.Series(ListView1.Items(e.Index).SubItems(0).Text).Points.Count = 0 Then e.NewValue = CheckState.Unchecked : Exit Sub
                ' The series is found by the item's name. A CheckState converts to Boolean as
                ' Unchecked False and anything else True.
                Chart1.Series(ListView1.Items(e.Index).SubItems(0).Text).Enabled = e.NewValue
            End If

            ' ActiveSeries is maintained only on static charts. It uses the same defaults, 0 to
            ' 255, as AddRemoveChartDataItem.
            If bChartForStaticData = True Then
                If e.NewValue Then
                    'Add the new data item to the collection
                    chartDataItem = New EvteTo.Globals.ChartDataItem
                    chartDataItem.SeriesName = ListView1.Items(e.Index).SubItems(0).Text
                    chartDataItem.DataItem = ListView1.Items(e.Index).SubItems(0).Text
                    chartDataItem.DataKey = ScanUtilities.GetStringValue(chartDataItem.DataItem)
                    chartDataItem.Min = 0
                    chartDataItem.Max = 255
                    ActiveSeries.Add(chartDataItem)
                Else
                    ' Remove the item from the collection.
                    For Each chartSeriesData As EvteTo.Globals.ChartDataItem In ActiveSeries
                        ' Only the first entry with this name is removed, and the loop stops at
                        ' once so the ArrayList is not enumerated after the change.
                        If chartSeriesData.SeriesName = ListView1.Items(e.Index).SubItems(0).Text Then
                            ActiveSeries.Remove(chartSeriesData)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("332", ex.Message, String.Empty, String.Empty)
        End Try
        Try
            ' Recalculates the area so the axes rescale to the series that remain visible.
            ' Failures are ignored.
            Chart1.ChartAreas("Default").ReCalc()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same role for ListView2, whose series names carry the suffix. Nothing can be checked before
    ''' a secondary log is loaded.
    ''' </summary>
    Private Sub OnDataItem2Checked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView2.ItemCheck
        'If there is a series for this data item then toggle its enabled state.

        Try
            If gLoggedDataSet2 Is Nothing Then e.NewValue = CheckState.Unchecked : Exit Sub
            If Chart1.Series.Count > 0 Then
                'if the series in question presently has no data points, stop the item from being checked and don't unhide the series
                If Chart1.Series(ListView2.Items(e.Index).SubItems(0).Text & sData2Suffix).Points.Count = 0 Then e.NewValue = CheckState.Unchecked : Exit Sub
                Chart1.Series(ListView2.Items(e.Index).SubItems(0).Text & sData2Suffix).Enabled = e.NewValue

            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("333", ex.Message, String.Empty, String.Empty)
        End Try


        Try
            Chart1.ChartAreas("Default").ReCalc()
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Loads a new primary log and redraws. A cancelled dialog is not logged, because its exception
    ''' text is matched exactly.
    ''' </summary>
    Private Sub cmdLoadLog1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadLog1.Click
        Try
            LoadLog1()
            RefreshChart(String.Empty, String.Empty)
        Catch ex As Exception
            Windows.Forms.Cursor.Current = Cursors.Default
            ' This comparison depends on the exact text thrown by LoadLogFile when the dialog is
            ' cancelled.
            If ex.Message <> "No File Chosen." Then ScanUtilities.WriteErrorLog("305", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub cmdLoadLog2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadLog2.Click
        'Load Log Data

        Try
            LoadLog2()

            RefreshChart(String.Empty, String.Empty)

        Catch ex As Exception
            Windows.Forms.Cursor.Current = Cursors.Default
            If ex.Message <> "No File Chosen." Then ScanUtilities.WriteErrorLog("306", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the user for a file, starting in the shared default folder, and loads it into the data
    ''' set passed by reference.
    ''' </summary>
    Private Sub LoadLogFile(ByRef StaticDataSet As DataSet)
        Dim FileDialog As New OpenFileDialog
        FileDialog.InitialDirectory = FileLocator.GetDefaultDirectory()
        Windows.Forms.Application.DoEvents()
        ' Cancelling surfaces as this exact message, which the click handlers recognise so they
        ' skip logging.
        If FileDialog.ShowDialog <> DialogResult.OK Then Throw New Exception("No File Chosen.")
        ' The chosen folder becomes the default for the next dialog.
        FileLocator.SetDefaultDirectory(IO.Path.GetDirectoryName(FileDialog.FileName()))

        LoadTheLogFile(StaticDataSet, FileDialog.FileName)

    End Sub

    ''' <summary>
    ''' Replaces the referenced data set with a freshly parsed file. Because the argument is ByRef,
    ''' the caller's field itself is updated.
    ''' </summary>
    Private Sub LoadTheLogFile(ByRef StaticDataSet As DataSet, ByVal sFileName As String)
        ' The previous set is disposed before loading, even when the new file later proves
        ' invalid.
        If StaticDataSet Is Nothing = False Then StaticDataSet.Dispose()
        ' An empty file name leaves the field as it was after disposal and loads nothing.
        If sFileName = String.Empty Then Exit Sub
        Windows.Forms.Application.DoEvents()
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        StaticDataSet = LoadCsvData(sFileName)

        Windows.Forms.Cursor.Current = Cursors.Default
        Try
            ' A file with no data rows, or one for which LoadCsvData returned Nothing and
            ' Tables(0) fails, produces the same format error.
            If StaticDataSet.Tables(0).Rows.Count = 0 Then Throw New Exception("The loaded data file type is not an EvteTo static datalog file format. Please select a valid file.")
        Catch ex As Exception
            Throw New Exception("The loaded data file type is not an EvteTo static datalog file format. Please select a valid file.")
        End Try
    End Sub

    ''' <summary>
    ''' Loads a named file into the primary data set without a dialog. The caller must call
    ''' RefreshChart to plot it.
    ''' </summary>
    Public Sub LoadRunFile(ByVal sFileName As String)
        LoadTheLogFile(gLoggedDataSet, sFileName)
    End Sub

    ''' <summary>
    ''' Loads a named file into the secondary data set, which also feeds the run segments once
    ''' RefreshChart runs.
    ''' </summary>
    Public Sub LoadFileSource(ByVal sFileName As String)
        LoadTheLogFile(gLoggedDataSet2, sFileName)
    End Sub

    Private Sub LoadLog1()
        LoadLogFile(gLoggedDataSet)
    End Sub


    Private Sub LoadLog2()
        LoadLogFile(gLoggedDataSet2)
    End Sub

    ''' <summary>
    ''' Gives Chart1 focus so it receives the input it needs for point tooltips. Errors are logged
    ''' under code 424.
    ''' </summary>
    Private Sub EnablePointToolTips(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'This function allows me to receive tooltips on an enlarged point.
        Try
            Chart1.Focus()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("424", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Arrow keys scroll the X view by small steps, Page Down and Page Up by large steps, and Home
    ''' and End jump to the ends.
    ''' </summary>
    Private Sub EnableChartArrowKeyNavigation(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Chart1.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.SmallIncrement)
            ElseIf e.KeyCode = Keys.Left Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.SmallDecrement)
            ElseIf e.KeyCode = Keys.Next Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.LargeIncrement)
            ElseIf e.KeyCode = Keys.Prior Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.LargeDecrement)
            ElseIf e.KeyCode = Keys.Home Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.First)
            ElseIf e.KeyCode = Keys.End Then
                Chart1.ChartAreas("Default").AxisX.View.Scroll(Dundas.Charting.WinControl.ScrollType.Last)
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("425", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Returning False for Left and Right stops the form from using them for focus navigation, so
    ''' they reach Chart1's KeyDown handler.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'This allows the arrow keys to scroll charts.
        If keyData = Keys.Left Or keyData = Keys.Right Then
            Return False
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' Builds the tooltip for a hovered data point. It lists the value at the same point index for
    ''' every checked ListView1 item, each with its label and divided back by its scale.
    ''' </summary>
    Private Sub ToolTips(ByVal sender As Object, ByVal e As Dundas.Charting.WinControl.ToolTipEventArgs) Handles Chart1.GetToolTipText
        ' The following function provides the tooltips for the chart data points
        Try
            ' Undoes the previous highlight first, so at most one series is widened at a time.
            If bHasHighLightedPoint = True Then
                For Each item As Dundas.Charting.WinControl.Series In Chart1.Series
                    If item.Enabled = True Then item.BorderWidth = 2
                Next
                bHasHighLightedPoint = False
            End If

            If e.HitTestResult.ChartElementType = Dundas.Charting.WinControl.ChartElementType.DataPoint Then
                'if it's a chart data point then generate a tooltip for it
                Dim ToolTipForNormalData As String = String.Empty
                Dim ToolTipForStaticData As String = String.Empty

                Dim counter As Integer
                Dim iCollectedPointValue As Integer = -1

                'Highlight the point to be inspected for the data value
                Chart1.Series(e.HitTestResult.Series.Name).BorderWidth = 3
                ' The hovered series is widened to 3 and the flag is set, so the next tooltip
                ' request restores it.
                bHasHighLightedPoint = True

                'get the crank angle data for the static data series being examined
                If e.HitTestResult.Series.Name = "Crank Angle (degrees)" OrElse e.HitTestResult.Series.Name = "Crank Angle (degrees) Log 2" Then
                    ' For the crank-angle series, the index is the count of primary rows before
                    ' the first row whose elapsed time reaches the hovered point's X value.
                    For Each oRow As DataRow In gLoggedDataSet.Tables(0).Rows
                        If oRow.Item("Data Log Elapsed Time (sec)") >= Chart1.Series("Crank Angle (degrees)").Points(e.HitTestResult.PointIndex).XValue Then
                            Exit For
                        End If
                        counter += 1
                    Next
                    iCollectedPointValue = e.HitTestResult.PointIndex
                Else
                    ' Any other series uses the hovered point's own index for every series, which
                    ' assumes the series share point positions.
                    counter = e.HitTestResult.PointIndex
                End If


                ' Unchecked items are left out. The schema loop below leaves currentSchemaItem on
                ' the matching entry, or on the last entry when none match.
                For Each Item As ListViewItem In ListView1.Items
                    If Not Item.Checked Then Continue For

                    Dim currentSchemaItem As ExpressionSettings = Nothing

                    For Each currentSchemaItem In ScanUtilities.NamedValues
                        If Item.Tag = currentSchemaItem.ElementName Then Exit For
                    Next

                    Try
                        ' The hovered series' own line is placed first. The other checked items
                        ' are appended after it, separated by tabs.
                        If Item.SubItems(0).Text = e.HitTestResult.Series.Name Then
                            ToolTipForNormalData = Item.SubItems(0).Text & _
                                                    IIf(Not currentSchemaItem.Label = String.Empty, " (", String.Empty) & _
                                                    currentSchemaItem.Label & _
                                                    IIf(Not currentSchemaItem.Label = String.Empty, ")", String.Empty) & _
                                                    " : " & (Chart1.Series(Item.SubItems(0).Text).Points(counter).YValues(0) / currentSchemaItem.Scale).ToString("F") & vbTab & vbTab & ToolTipForNormalData
                        Else
                            ' Each value is formatted to two decimals with "F", after the scale
                            ' applied in LoadListViewItemsToChart is divided out.
                            ToolTipForStaticData = Item.SubItems(0).Text & _
                                                    IIf(Not currentSchemaItem.Label = String.Empty, " (", String.Empty) & _
                                                    currentSchemaItem.Label & _
                                                    IIf(Not currentSchemaItem.Label = String.Empty, ")", String.Empty) & _
                                                    " : " & (Chart1.Series(Item.SubItems(0).Text).Points(counter).YValues(0) / currentSchemaItem.Scale).ToString("F")
                            If ToolTipForNormalData <> String.Empty Then
                                ToolTipForNormalData = ToolTipForNormalData & vbTab & ToolTipForStaticData
                            Else
                                ToolTipForNormalData = ToolTipForStaticData
                            End If
                        End If

                    Catch ex As Exception
                        'There is no value for this data so do nothing
                    End Try
                Next

                ' Triple tabs that the concatenation can produce are collapsed to double tabs.
                e.Text = Replace(ToolTipForNormalData, vbTab & vbTab & vbTab, vbTab & vbTab)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs after every zoom or scroll so labels stay in clock format. Errors are logged under code
    ''' 423.
    ''' </summary>
    Private Sub ChangeXAxisLabelFormat(ByVal sender As Object, ByVal e As Dundas.Charting.WinControl.ViewEventArgs) Handles Chart1.AxisViewChanged
        Try
            ChangeAxisLabelFormat()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("423", ex.Message, String.Empty, String.Empty)
        End Try


    End Sub


    ''' <summary>
    ''' Both states use "h:mm:ss". Only the unzoomed view also rounds the axis values.
    ''' </summary>
    Private Sub ChangeAxisLabelFormat()
        If Chart1.ChartAreas("Default").AxisX.View.IsZoomed Then
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "h:mm:ss"
        Else
            Chart1.ChartAreas(0).AxisX.LabelStyle.Format = "h:mm:ss"
            Chart1.ChartAreas(0).AxisX.RoundAxisValues()
        End If
    End Sub

    ''' <summary>
    ''' Switching the primary favourites first saves the current check marks under the name held in
    ''' the combo's Tag, when there is one, and then restores the marks stored for the new
    ''' selection.
    ''' </summary>
    Private Sub cboFilters1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFavourites1.SelectedIndexChanged
        'If the filter is not blank, then save the favourites.
        If cboFavourites1.Tag IsNot Nothing AndAlso cboFavourites1.Tag.ToString <> String.Empty Then
            ' Saved under the main form's log name, so favourites are kept per log.
            FileListHelpers.SaveCheckedItems(cboFavourites1.Tag, ListView1, "Primary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        End If
        'Load up the favourites
        FileListHelpers.RestoreCheckedItems(cboFavourites1, ListView1, "Primary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
    End Sub

    ''' <summary>
    ''' Same save-then-restore sequence for the secondary list and its own settings section.
    ''' </summary>
    Private Sub cboFilters2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFavourites2.SelectedIndexChanged
        'If the filter is not blank, then save the favourites.
        If cboFavourites2.Tag IsNot Nothing AndAlso cboFavourites2.Tag.ToString <> String.Empty Then
            FileListHelpers.SaveCheckedItems(cboFavourites2.Tag, ListView2, "Secondary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        End If
        'Load up the favourites
        FileListHelpers.RestoreCheckedItems(cboFavourites2, ListView2, "Secondary Favourites", AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
    End Sub

    ''' <summary>
    ''' Shows or hides every checked series in both lists together. Secondary series are found with
    ''' the suffix. Errors are logged under code 308.
    ''' </summary>
    Private Sub chkDisplayLogData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayLogData.CheckedChanged
        Try
            For Each item As ListViewItem In ListView1.Items
                If item.Checked Then
                    Chart1.Series(item.SubItems(0).Text).Enabled = chkDisplayLogData.Checked
                End If
            Next

            For Each item As ListViewItem In ListView2.Items
                If item.Checked Then
                    Chart1.Series(item.SubItems(0).Text & sData2Suffix).Enabled = chkDisplayLogData.Checked
                End If
            Next
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("308", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Menu route to the same zoom-out as the zoom buttons. Errors are logged under code 287.
    ''' </summary>
    Private Sub ReorganiseChart_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ReorganiseChartLayout()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("287", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        Try
            ReorganiseChartLayout()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("288", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Steps both axes back one zoom level and reapplies the label format for the resulting view.
    ''' </summary>
    Private Sub ReorganiseChartLayout()
        Chart1.ChartAreas(0).AxisX.View.ZoomReset(1)
        Chart1.ChartAreas(0).AxisY.View.ZoomReset(1)
        ChangeAxisLabelFormat()
    End Sub

    ''' <summary>
    ''' Flips Y-axis zooming, because the new state is the opposite of the current check mark.
    ''' Errors are logged under code 270.
    ''' </summary>
    Private Sub mnuEnableHorizontalZooming_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnableHorizontalZooming.Click
        Try
            EnableYAxisZooming(Not mnuEnableHorizontalZooming.Checked)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("270", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Y zooming needs both the cursor and user selection, and the axis stays zoomable either way.
    ''' The state is also written to ScanUtilities.IsLogging, which the constructor reads, so it
    ''' carries over to the next chart form.
    ''' </summary>
    Private Sub EnableYAxisZooming(ByVal bEnabled As Boolean)
        Chart1.ChartAreas(0).AxisY.View.Zoomable = True
        Chart1.ChartAreas(0).CursorY.UserEnabled = bEnabled
        Chart1.ChartAreas(0).CursorY.UserSelection = bEnabled
        ScanUtilities.IsLogging = bEnabled
        mnuEnableHorizontalZooming.Checked = bEnabled
    End Sub


    ''' <summary>
    ''' Shows fixed help text about the data filter.
    ''' </summary>
    Private Sub cmdMapTracer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMapTracer.Click
        MsgBox("Specify a filter to apply to the data, allowing you to setup a chart to show specific values from a data set. e.g. 'Gear Position (0-8)=4' would restrit the data to show only values above 4. This filter is used in the lower chart when viewing both a data log and engine data.")
    End Sub

    ''' <summary>
    ''' Restores the 500 label interval used for crank-angle buckets before a redraw.
    ''' </summary>
    Private Sub SetChartLabelTicks()
        Chart1.ChartAreas(0).AxisX.LabelStyle.Interval = 500
    End Sub

    Private Sub OnLimitValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetChartLabelTicks()
        RefreshChart(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' A new calculation method needs the buckets rebuilt, so the whole chart is redrawn.
    ''' </summary>
    Private Sub OnDataChartChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        RefreshChart(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Turns the run selection into a zoom or a row filter and redraws. Errors are logged under
    ''' code 289.
    ''' </summary>
    Private Sub cboRuns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRuns.SelectedIndexChanged
        ' RefreshChart clears and refills cboRuns, which raises this event again. The static flag
        ' makes those nested calls return at once.
        Static bBusy As Boolean = False

        If bBusy Then Exit Sub
        bBusy = True
        Try
            If cboRuns.SelectedItem = "Entire Data Set" Then
                sDatasetFilter = String.Empty
            ElseIf cboRuns.SelectedItem = "User Selection" Then
                ' Both values come from saved settings, and the view zooms only when the saved
                ' start is below the saved end. This choice leaves the run filter as it was.
                Dim iMax As Double = ScanUtilities.AppSettings.GetInt("Graph", "Zoom Start", 0)
                Dim iMin As Double = ScanUtilities.AppSettings.GetInt("Graph", "Zoom End", 0)

                If iMax < iMin Then
                    Chart1.ChartAreas("Default").AxisX.View.Zoom(iMax, iMin)
                End If
            ElseIf cboRuns.SelectedItem <> String.Empty Then
                ' Run entries start at combo index 2. For a segment from 12.5 to 30, the filter
                ' becomes " and ([Data Log Elapsed Time (sec)]>=12.50 and [Data Log Elapsed Time
                ' (sec)]<=30.00)".
                Me.sDatasetFilter = " and ([Data Log Elapsed Time (sec)]>=" & DataHelpers.SharedCalculator.Segments.GetItem(cboRuns.SelectedIndex - 2).Lower.ToString("0.00") & _
                                    " and [Data Log Elapsed Time (sec)]<=" & DataHelpers.SharedCalculator.Segments.GetItem(cboRuns.SelectedIndex - 2).Upper.ToString("0.00") & ")"
            End If
            ' The filter set above takes effect only through this redraw.
            RefreshChart(String.Empty, String.Empty)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("289", ex.Message, String.Empty, String.Empty)
        End Try
        ' Cleared after the Try, so a logged error does not block later selections.
        bBusy = False

    End Sub

    ''' <summary>
    ''' Handles the template combo with the same palette mapping as
    ''' cboChartTemplate_SelectedIndexChanged. Saved XML layouts are loaded only after
    ''' DataChartForm_Load has set bLoadingForm.
    ''' </summary>
    Private Sub cboChartThemeTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChartTemplate.SelectedIndexChanged
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Dim sTemplate As String = cboChartTemplate.SelectedItem.ToString

            If sTemplate = "Default" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Berry
            ElseIf sTemplate = "Excel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Chocolate
            ElseIf sTemplate = "Light" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Dundas
            ElseIf sTemplate = "EarthTones" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.BrightPastel
            ElseIf sTemplate = "Grayscale" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.EarthTones
            ElseIf sTemplate = "Pastel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Excel
            ElseIf sTemplate = "SeaGreen" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Fire
            ElseIf sTemplate = "SemiTransparent" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Grayscale
            ElseIf sTemplate = "BrightPastel" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Light
            ElseIf sTemplate = "Berry" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Pastel
            ElseIf sTemplate = "Chocolate" Then
                Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.SeaGreen
            Else
                ' Loading a layout clears the series first, and RefreshChart then rebuilds them
                ' from the current data.
                If bLoadingForm = True Then
                    If IO.File.Exists(ScanUtilities.LogFolder & "\Chart Templates\" & cboChartTemplate.SelectedItem & ".xml") Then
                        Chart1.Series.Clear()
                        Chart1.LoadTemplate(ScanUtilities.LogFolder & "\Chart Templates\" & cboChartTemplate.SelectedItem & ".xml")
                        RefreshChart(String.Empty, String.Empty)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Button route to the one-step zoom-out. Errors are logged under code 280.
    ''' </summary>
    Private Sub cmdZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomOut.Click
        Try
            ReorganiseChartLayout()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("280", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

End Class
