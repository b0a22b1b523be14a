' Event handlers and helpers of the chart form that load up to two log files, turn the columns
' listed in the log lists into chart series, and keep zoom, axis ranges and range bars in step.
' LoadLog stores a DataSet and path for each run, and RefreshChart clears and rebuilds every
' series through AddListSeries. Series from the second log carry SeriesNameSuffix and go into the
' overlay chart area; OnLogItemChecked and ApplySeriesVisibility depend on that naming rule.
' RedrawChart pushes a range bar into an X-axis view, and SyncRangeBar pulls the view back into
' the bar. Many handlers catch exceptions and write them to the error log instead of raising them.
Imports System.IO
Imports Dundas.Charting.WinControl

Partial Friend NotInheritable Class ChartForm
    Inherits Form

    ''' <summary>
    ''' Only checked items are touched: their series take the display-log checkbox state, and
    ''' unchecked items keep whatever state they had.
    ''' </summary>
    Private Sub ApplySeriesVisibility(sender As Object, e As EventArgs)

        Try
            'show/hide series
            For Each lii As ListViewItem In GetLogOneList().Items
                If lii.Checked Then
                    ' The indexer looks a series up by name, so a missing series throws, and the
                    ' catch below stops the loop for all remaining items.
                    GetChart().Series(lii.SubItems(0).Text).Enabled = GetDisplayLogDataCheck().Checked
                End If
            Next

            ' Second-log series are found by adding SeriesNameSuffix, which matches the naming
            ' used in AddListSeries.
            For Each lii As ListViewItem In GetLogTwoList().Items
                If lii.Checked Then
                    GetChart().Series(lii.SubItems(0).Text & SeriesNameSuffix).Enabled = GetDisplayLogDataCheck().Checked
                End If
            Next

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388877303), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Scans all series for two fixed names, one per chart area, and applies the power checkbox to
    ''' each one found.
    ''' </summary>
    Private Sub ApplyPrimarySeriesChecks(sender As Object, e As EventArgs)
        Try
            If GetChart().Series.Count > 0 Then

                For i As Integer = 0 To GetChart().Series.Count - 1
                    If GetChart().Series(i).Name = StringTable.GetString(-1388874400) Then
                        GetChart().Series(StringTable.GetString(-1388874400)).Enabled = GetDisplayPowerCheck().Checked

                        ' The area is recalculated so its axis picks up the changed series before
                        ' SyncAxisYRanges merges the ranges of both areas.
                        GetChart().ChartAreas(PrimaryAreaName).ReCalc()
                        SyncAxisYRanges()
                    End If
                    If GetChart().Series(i).Name = StringTable.GetString(-1388876842) Then
                        GetChart().Series(StringTable.GetString(-1388876842)).Enabled = GetDisplayPowerCheck().Checked

                        GetChart().ChartAreas(OverlayAreaName).ReCalc()
                        SyncAxisYRanges()
                    End If
                Next
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876336), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as ApplyPrimarySeriesChecks, but with two other series names and
    ''' the torque checkbox.
    ''' </summary>
    Private Sub ApplyOverlaySeriesChecks(sender As Object, e As EventArgs)
        Try
            If GetChart().Series.Count > 0 Then

                For i As Integer = 0 To GetChart().Series.Count - 1
                    If GetChart().Series(i).Name = StringTable.GetString(-1388877602) Then
                        GetChart().Series(StringTable.GetString(-1388877602)).Enabled = GetDisplayTorqueCheck().Checked

                        GetChart().ChartAreas(PrimaryAreaName).ReCalc()
                        SyncAxisYRanges()
                    End If
                    If GetChart().Series(i).Name = StringTable.GetString(-1388876837) Then
                        GetChart().Series(StringTable.GetString(-1388876837)).Enabled = GetDisplayTorqueCheck().Checked

                        GetChart().ChartAreas(OverlayAreaName).ReCalc()
                        SyncAxisYRanges()
                    End If
                Next
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876291), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Private Sub ZoomToSelectedRange(sender As Object, e As EventArgs)
        Try
            ' An empty selection skips the zoom.
            If GetRunsCombo().SelectedItem <> String.Empty Then
                ' SelectedIndex is used directly as an index into Segments, so the combo items
                ' must be in the same order as the segments.
                GetChart().ChartAreas(StringTable.GetString(-1388902494)).AxisX.View.Zoom(DataHelpers.SharedCalculator.Segments.GetItem(GetRunsCombo().SelectedIndex).Lower, DataHelpers.SharedCalculator.Segments.GetItem(GetRunsCombo().SelectedIndex).Upper)
                SyncAxisSettings()

            End If

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876409), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Private Sub OnResetZoomClick(sender As Object, e As EventArgs)
        Try
            ResetAllZooms()

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876382), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    Private Sub OnResetZoomToolClick(sender As Object, e As EventArgs)
        Try

            ResetAllZooms()

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876451), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Areas whose X axis is not zoomed are skipped entirely, so their Y axis is left as it is.
    ''' </summary>
    Private Sub ResetAllZooms()

        For i As Integer = 0 To GetChart().ChartAreas.Count - 1
            If GetChart().ChartAreas(i).AxisX.View.IsZoomed Then
                ' ZoomReset(1) undoes one zoom step on each axis, so a view zoomed several times
                ' needs several calls to return to full scale.
                GetChart().ChartAreas(i).AxisX.View.ZoomReset(1)
                GetChart().ChartAreas(i).AxisY.View.ZoomReset(1)
            End If

        Next

        SyncAxisSettings()

    End Sub

    Private Sub OnCursorToggleClick(sender As Object, e As EventArgs)
        Try
            ' Passes the inverse of the menu check, so each click flips the cursor state, and
            ' SetCursorEnabled then writes the new state back to the menu.
            SetCursorEnabled(Not GetHorizontalZoomMenuItem().Checked)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876428), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Besides the Y cursor of every chart area, this also sets the shared ScanUtilities.IsLogging
    ''' flag, so that flag moves with the cursor state.
    ''' </summary>
    Private Sub SetCursorEnabled(ByVal tf As Boolean)
        For i As Integer = 0 To GetChart().ChartAreas.Count - 1
            GetChart().ChartAreas(i).AxisY.View.Zoomable = True
            GetChart().ChartAreas(i).CursorY.UserEnabled = tf
            GetChart().ChartAreas(i).CursorY.UserSelection = tf
        Next i

        ScanUtilities.IsLogging = tf
        GetHorizontalZoomMenuItem().Checked = tf
    End Sub

    Private Sub OpenSettingsEditor(sender As Object, e As EventArgs)
        ' Selections are saved before the editor opens.
        SaveSelections()

        Dim fpc As MainForm = New MainForm

        ' The stored first-log path is loaded only if its file still exists; otherwise the setting
        ' is reset so a missing file is not retried.
        If File.Exists(ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)) Then
            fpc.LoadFile(ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty), 0)
        Else
            ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)
        End If
        fpc.GetMainTabs().SelectedIndex = GetResultTabs().SelectedIndex
        fpc.GetViewTabs().SelectedIndex = 1

        ' Gives the new editor a reference back to this chart form.
        fpc.SourceChartForm = Me

        fpc.Show()
    End Sub

    Private Sub OpenDataViewer(sender As Object, e As EventArgs)
        SaveSelections()
        ' The viewer is created with this form's IsCompact mode.
        Dim fpc As DataChartForm = New DataChartForm(IsCompact)

        If File.Exists(ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)) Then
            fpc.LoadRunFile(ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty))
        Else
            ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)
        End If
        ' Only when a second log is loaded does the viewer also get the second stored path.
        If LoadedData IsNot Nothing Then
            fpc.LoadFileSource(ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388878396), String.Empty))
        End If
        fpc.GetMainTabControl().SelectedIndex = GetResultTabs().SelectedIndex
        fpc.Show()

    End Sub

    Private Sub SaveNameSetting(sender As Object, e As EventArgs)

        Try
            ' Persists the power/RPM combo text; LoadLog reads it back after refilling the combo.
            ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388872128), StringTable.GetString(-1388879812), GetPowerRpmCombo().Text)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388876513), ex.Message, ex.Message, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' Turning sync on copies the first range bar onto the second, setting the maximum before the
    ''' minimum, and redraws run 2 if a second log exists; turning it off only clears ShowOverlay.
    ''' </summary>
    Private Sub OnOverlayToggled(sender As Object, e As EventArgs)

        ShowOverlay = GetSyncCheck().Checked
        If ShowOverlay Then

            GetRangeBarTwo().SetRangeMaximum(GetRangeBarOne().GetRangeMaximum())
            GetRangeBarTwo().SetRangeMinimum(GetRangeBarOne().GetRangeMinimum())

            If LoadedData IsNot Nothing Then
                RedrawChart(2)
            End If

        End If

    End Sub

    Private Sub ExportChartImage(sender As Object, e As EventArgs)
        Dim sfd As SaveFileDialog = New SaveFileDialog

        Dim tempFile As String = StringTable.GetString(-1388876489)
        sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        sfd.DefaultExt = StringTable.GetString(-1388876483)
        sfd.Filter = StringTable.GetString(-1388876511)
        sfd.FileName = StringTable.GetString(-1388876570) & Format(Now, StringTable.GetString(-1388876653))

        Application.DoEvents()
        If DialogResult.OK = sfd.ShowDialog Then

            Dim realFileName As String = sfd.FileName

            Application.DoEvents()
            Cursor.Current = Cursors.WaitCursor

            ' The chart is rendered to a temporary bitmap file, reloaded as a Bitmap, and
            ' annotated with text before being saved in the chosen format.
            GetChart().SaveAsImage(tempFile, ChartImageFormat.Bmp)

            Dim entireImage As Bitmap = New Bitmap(tempFile)

            Dim grPPP As Graphics = Graphics.FromImage(entireImage)

            Dim tempPhrase As String = StringTable.GetString(-1388876670)
            ' This phrase sits 100 pixels in from the right edge, while the peak labels below are
            ' stacked at the left in rows 10 pixels apart.
            grPPP.DrawString(tempPhrase, New Font(StringTable.GetString(-1388879584), 8.0F, FontStyle.Bold), New SolidBrush(Color.Black), entireImage.Width - 100, 10.0F)

            grPPP.DrawString(GetPeakPowerLabel().Text, New Font(StringTable.GetString(-1388879584), 8.0F, FontStyle.Bold), New SolidBrush(Color.Black), 10.0F, 10.0F)

            grPPP.DrawString(GetPeakTorqueLabel().Text, New Font(StringTable.GetString(-1388879584), 8.0F, FontStyle.Bold), New SolidBrush(Color.Black), 10.0F, 20.0F)

            ' Second-run peak labels are drawn only when a second log is loaded.
            If LoadedData IsNot Nothing Then
                grPPP.DrawString(GetPeakPowerTwoLabel().Text, New Font(StringTable.GetString(-1388879584), 8.0F, FontStyle.Bold), New SolidBrush(Color.Black), 10.0F, 30.0F)
                grPPP.DrawString(GetPeakTorqueTwoLabel().Text, New Font(StringTable.GetString(-1388879584), 8.0F, FontStyle.Bold), New SolidBrush(Color.Black), 10.0F, 40.0F)
            End If

            Dim rightExtensionOfSavedFileNameYouWant As String = ExtractFileExtension(realFileName)
            ' PNG is the default, so any extension other than the two compared below is still
            ' saved as PNG.
            Dim bjulke As Imaging.ImageFormat = Imaging.ImageFormat.Png
            If rightExtensionOfSavedFileNameYouWant = StringTable.GetString(-1388876623) Then
                bjulke = Imaging.ImageFormat.Png
            ElseIf rightExtensionOfSavedFileNameYouWant = StringTable.GetString(-1388876633) Then
                bjulke = Imaging.ImageFormat.Gif
            End If
            entireImage.Save(realFileName, bjulke)
            ' A Bitmap built from a file keeps that file locked until it is disposed, so the
            ' dispose must come before File.Delete on the temporary file.
            entireImage.Dispose()
            grPPP.Dispose()

            File.Delete(tempFile)

        End If
    End Sub

    ''' <summary>
    ''' InStrRev returns the 1-based position of the last separator, which equals the 0-based index
    ''' of the character after it. For example, a separator at position 6 of a 9-character name
    ''' makes Substring(6) return the last 3 characters. If there is no separator, InStrRev returns
    ''' 0 and the whole name is returned.
    ''' </summary>
    Private Function ExtractFileExtension(ByVal passedName As String) As String
        Dim leftIndexOfExtension As Integer = InStrRev(passedName, StringTable.GetString(-1388895021))
        Dim typeCodeOfOutputFileName As String = passedName.Substring(leftIndexOfExtension)
        Return typeCodeOfOutputFileName
    End Function

    ''' <summary>
    ''' Widens both areas to the union of their Y ranges, for example 0–200 and 10–150 both become
    ''' 0–200. It expects at least two chart areas and indexes areas 0 and 1 directly.
    ''' </summary>
    Private Sub SyncAxisYRanges()

        If GetChart().ChartAreas(0).AxisY.Minimum < GetChart().ChartAreas(1).AxisY.Minimum Then
            GetChart().ChartAreas(1).AxisY.Minimum = GetChart().ChartAreas(0).AxisY.Minimum
        Else
            GetChart().ChartAreas(0).AxisY.Minimum = GetChart().ChartAreas(1).AxisY.Minimum
        End If

        If GetChart().ChartAreas(0).AxisY.Maximum > GetChart().ChartAreas(1).AxisY.Maximum Then
            GetChart().ChartAreas(1).AxisY.Maximum = GetChart().ChartAreas(0).AxisY.Maximum
        Else
            GetChart().ChartAreas(0).AxisY.Maximum = GetChart().ChartAreas(1).AxisY.Maximum
        End If

    End Sub

    Private Sub OnPlaceholderClick(sender As Object, e As EventArgs)

    End Sub

    Public Sub RefreshChart(ByVal filterOne As String, ByVal filterTwo As String)
        Cursor.Current = Cursors.WaitCursor
        ' All series and ColumnBindings are cleared first, so every call rebuilds the chart from
        ' scratch rather than adding to it.
        GetChart().Series.Clear()
        ColumnBindings.Clear()
        ' In compact mode, series are created without data and only their bindings are recorded,
        ' with the list filled first if it is empty.
        If IsCompact Then
            If GetLogOneList().Items.Count = 0 Then FileListHelpers.FillListView(GetLogOneList())
            AddListSeries(GetLogOneList(), Nothing, filterOne, String.Empty)
        Else
            ' A log's path is stored only once the log has loaded into the chart, so the next Load
            ' reloads only a log it can show.
            If _primaryDataSet IsNot Nothing Then AddListSeries(GetLogOneList(), _primaryDataSet, filterOne, String.Empty) : ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), _logPathOne)
            If LoadedData IsNot Nothing Then AddListSeries(GetLogTwoList(), LoadedData, filterTwo, SeriesNameSuffix) : ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388879198), StringTable.GetString(-1388878396), _logPathTwo)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' An item's Tag is its column key. If NamedValues has no entry for it, a default binding with
    ''' scale 1 is built from the item's text and tag.
    ''' </summary>
    Private Sub AddListSeries(ByVal list As ListView, ByVal data As DataSet, ByVal filter As String, ByVal suffix As String)
        Dim xColumn As String = StringTable.egs(-1388878899)
        For Each item As ListViewItem In list.Items
            Dim binding As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(CStr(item.Tag))
            If binding Is Nothing Then binding = New ExpressionSettings With {.SourceName = item.Text, .ElementName = CStr(item.Tag), .Scale = 1}
            Dim newSeries As Series = GetChart().Series.Add(item.Text & suffix)
            newSeries.Type = SeriesChartType.FastLine
            newSeries.BorderWidth = 2
            ' An empty suffix marks the first log and puts the series in the primary area; any
            ' suffix sends it to the overlay area.
            newSeries.ChartArea = If(suffix = String.Empty, PrimaryAreaName, OverlayAreaName)
            newSeries.Enabled = item.Checked
            If data Is Nothing Then
                ColumnBindings.Add(binding)
            Else
                ' The filter is appended straight after the NOT NULL test, so it must be empty or
                ' start with a conjunction. For example, column Col1 with filter " AND [Col2] > 0"
                ' selects "[Col1] IS NOT NULL AND [Col2] > 0". Rows are sorted by the X column,
                ' and the brackets let column names contain spaces.
                newSeries.Points.DataBind(data.Tables(0).Select("[" & binding.ElementName & "] IS NOT NULL" & filter, xColumn), xColumn, binding.ElementName, Nothing)
            End If
        Next
    End Sub

    Private Sub OnLogItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs)
        ' Builds the series name the same way AddListSeries does, adding the suffix only for the
        ' second list, so the check state reaches the matching series.
        Dim name As String = e.Item.Text & If(sender Is GetLogTwoList(), SeriesNameSuffix, String.Empty)
        For Each chartSeries As Series In GetChart().Series
            If chartSeries.Name = name Then chartSeries.Enabled = e.Item.Checked
        Next
    End Sub

    Private Sub BuildChartSeries()
        Dim path As String = ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)
        ' If the stored path no longer exists, the user picks a file. Cancelling throws from
        ' PickLogFile, and nothing here catches it, so the buttons below are not shown.
        If Not File.Exists(path) Then path = PickLogFile()
        LoadLog(1, path)
        GetResultTabs().Visible = True
        GetCrossTabButton().Visible = True
        GetMapTracerButton().Visible = True
        GetLoadLogOneButton().Visible = True
        GetLoadLogTwoButton().Visible = True
    End Sub

    Private Function PickLogFile() As String
        Dim dialog As New OpenFileDialog
        dialog.InitialDirectory = FileLocator.GetDefaultDirectory()
        ' Cancelling throws with a fixed message, which OnLoadLogClick compares against so that a
        ' cancel is not logged as an error.
        If dialog.ShowDialog() <> DialogResult.OK Then Throw New Exception(StringTable.GetText(-1388872151))
        Return dialog.FileName
    End Function

    Private Sub LoadLog(ByVal run As Integer, ByVal path As String)
        Dim data As DataSet = LoadCsvData(path)
        ' Run 1 fills the first log's controls; any other run value is treated as the second log.
        If run = 1 Then
            _primaryDataSet = data
            _logPathOne = path
            GetLogOneLabel().Text = IO.Path.GetFileName(path)
            FileListHelpers.FillFromDataSet(GetFavouritesOneCombo(), GetLogOneList(), data, String.Empty)
            GetPowerRpmCombo().Items.Clear()
            For Each column As DataColumn In data.Tables(0).Columns
                GetPowerRpmCombo().Items.Add(column.ColumnName)
            Next
            ' The combo is refilled with the new file's columns before the saved name is restored,
            ' so the saved text is one of the choices when that column exists.
            GetPowerRpmCombo().Text = ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), StringTable.GetString(-1388879812), String.Empty)
        Else
            LoadedData = data
            _logPathTwo = path
            GetLogTwoLabel().Text = IO.Path.GetFileName(path)
            GetLogTwoLabel().Visible = True
            GetSyncCheck().Visible = True
            GetRangeBarTwo().Visible = True
            FileListHelpers.FillFromDataSet(GetFavouritesTwoCombo(), GetLogTwoList(), data, String.Empty)
        End If
    End Sub

    Private Sub OnLoadLogClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The button that was clicked picks the run. Loading and then refreshing with empty
            ' filters rebuilds the series of both logs.
            LoadLog(If(sender Is GetLoadLogTwoButton(), 2, 1), PickLogFile())
            RefreshChart(String.Empty, String.Empty)
        Catch ex As Exception
            If ex.Message <> StringTable.GetText(-1388872151) Then ScanUtilities.WriteErrorLog("LoadLog", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub OnCalcPowerClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RebuildChart(GetGearSelector().SelectedIndex, GetSmoothingCombo().SelectedIndex)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("CalcPower", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub RedrawChart(ByVal run As Integer)
        Dim bar As RangeBar = If(run = 1, GetRangeBarOne(), GetRangeBarTwo())
        GetChart().ChartAreas(If(run = 1, PrimaryAreaName, OverlayAreaName)).AxisX.View.Zoom(bar.GetRangeMinimum(), bar.GetRangeMaximum())
        ' Statistic labels take a 0-based run index, so run 1 maps to 0.
        UpdateStatisticLabels(run - 1)
    End Sub

    Private Sub SyncRangeBar(ByVal run As Integer)
        Dim view As AxisDataView = GetChart().ChartAreas(If(run = 1, PrimaryAreaName, OverlayAreaName)).AxisX.View
        Dim low As Double = view.GetViewMinimum(), high As Double = view.GetViewMaximum()
        ' A NaN view maximum means there is no usable view, so the range is taken from the X
        ' extremes of one fixed-name series for this run.
        If Double.IsNaN(high) Then
            low = Double.MaxValue
            high = Double.MinValue
            For Each chartSeries As Series In GetChart().Series
                If chartSeries.Name <> StringTable.egs(If(run = 1, -1388874400, -1388876842)) Then Continue For
                For Each point As DataPoint In chartSeries.Points
                    low = Math.Min(low, point.XValue)
                    high = Math.Max(high, point.XValue)
                Next
            Next
            ' If no matching points are found, low stays above high and the bar is left unchanged.
            If low > high Then Return
        End If
        Dim bar As RangeBar = If(run = 1, GetRangeBarOne(), GetRangeBarTwo())
        ' The bar maximum is written both before and after the minimum, and both values are
        ' narrowed to Single.
        bar.SetRangeMaximum(CSng(high))
        bar.SetRangeMinimum(CSng(low))
        bar.SetRangeMaximum(CSng(high))
        UpdateStatisticLabels(run - 1)
    End Sub

End Class
