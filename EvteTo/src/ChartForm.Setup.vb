' Drives a charting form built on the Dundas chart control. On load it builds the series and axes
' and restores the saved template choice. A combo box either switches the colour palette or loads
' a saved `.csv` template. Closing saves the favourite and log selections to the application
' settings and removes the form from `ScanUtilities.ReceivedFrames`. The form can also read a CSV
' file into a typed `DataSet`, append live rows to series named in `ColumnBindings` with
' elapsed-time labels, stack overlay chart areas for an extra Y axis, and be dragged with the left
' mouse button, where `_isBusy` and the drag-start fields link the three mouse handlers.
Imports System.Threading.Thread
Imports Dundas.Charting.WinControl
Imports System.Windows.Forms.Application

Partial Friend NotInheritable Class ChartForm
    Inherits Form

#Region "  Form Controles "

    ''' <summary>
    ''' Matches the combo's text against a fixed set of names, each mapped to a built-in palette.
    ''' Any other text is treated as a template file name. That file is loaded only once `_isLoaded`
    ''' is set, so a selection made before form load finishes never loads a file. Every exception,
    ''' including one from an empty selection, is caught and discarded, and the cursor is reset in
    ''' `Finally`.
    ''' </summary>
    Private Sub PaletteSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Cursor.Current = Cursors.WaitCursor

            Select Case GetChartTemplateCombo().SelectedItem.ToString
                Case StringTable.GetText(-1388871827)
                    GetChart().Palette = ChartColorPalette.Berry
                Case StringTable.GetText(-1388871919)
                    GetChart().Palette = ChartColorPalette.Chocolate
                Case StringTable.GetText(-1388871935)
                    GetChart().Palette = ChartColorPalette.Dundas
                Case StringTable.GetText(-1388871877)
                    GetChart().Palette = ChartColorPalette.BrightPastel
                Case StringTable.GetText(-1388871892)
                    GetChart().Palette = ChartColorPalette.EarthTones
                Case StringTable.GetText(-1388871971)
                    GetChart().Palette = ChartColorPalette.Excel
                Case StringTable.GetText(-1388871999)
                    GetChart().Palette = ChartColorPalette.Fire
                Case StringTable.GetText(-1388871948)
                    GetChart().Palette = ChartColorPalette.GrayScale
                Case StringTable.GetText(-1388871964)
                    GetChart().Palette = ChartColorPalette.Light
                Case StringTable.GetText(-1388871960)
                    GetChart().Palette = ChartColorPalette.Pastel
                Case StringTable.GetText(-1388872035)
                    GetChart().Palette = ChartColorPalette.SeaGreen
                Case Else
                    If _isLoaded Then
                        ' The path is the log folder, a fixed segment, the selected text and
                        ' `.csv`, and the file must exist before anything is cleared.
                        If System.IO.File.Exists(ScanUtilities.LogFolder & StringTable.GetText(-1388872052) & GetChartTemplateCombo().SelectedItem & ".csv") Then
                            GetChart().Series.Clear()
                            ' The existing series are cleared first, then a method chosen by name
                            ' at run time receives the full template path; `RefreshChart` runs
                            ' only after that call returns.
                            CallByName(GetChart(), StringTable.GetText(-1388872025), CallType.Method, ScanUtilities.LogFolder & StringTable.GetText(-1388872052) & GetChartTemplateCombo().SelectedItem & ".csv")
                            RefreshChart(String.Empty, String.Empty)
                        End If
                    End If
            End Select

        Catch except As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' `On Error Resume Next` lets the form still leave `ReceivedFrames` and close even if
        ' saving the selections fails.
        On Error Resume Next
        Me.SaveSelections()

        ScanUtilities.ReceivedFrames.Remove(Me)
    End Sub

    ''' <summary>
    ''' Runs the same steps for both favourite combos: when an item is selected, it stores that item
    ''' under a settings key, then saves the checked items of the matching log list together with
    ''' the main form's current log name. The chart template choice is stored last. All three
    ''' settings writes share the same first argument, and any error skips only the failing
    ''' statement.
    ''' </summary>
    Private Sub SaveSelections()
        On Error Resume Next
        Dim itemText As String
        Dim logList As ListView

        If GetFavouritesOneCombo().SelectedItem Is Nothing = False Then
            CallByName(ScanUtilities.AppSettings, StringTable.GetText(-1388872110), CallType.Method, StringTable.GetText(-1388872128), StringTable.GetText(-1388872077), GetFavouritesOneCombo().SelectedItem)
            itemText = GetFavouritesOneCombo().SelectedItem.ToString
            ' The list is fetched, passed to `SaveCheckedItems` and then set back through
            ' `SetLogOneList`.
            logList = GetLogOneList()
            FileListHelpers.SaveCheckedItems(itemText, logList, StringTable.GetText(-1388872086), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
            SetLogOneList(logList)
        End If

        If GetFavouritesTwoCombo().SelectedItem Is Nothing = False Then
            ScanUtilities.AppSettings.SetValue(StringTable.GetText(-1388872128), StringTable.GetText(-1388872162), GetFavouritesTwoCombo().SelectedItem.ToString)
            itemText = GetFavouritesTwoCombo().SelectedItem.ToString
            logList = GetLogTwoList()
            FileListHelpers.SaveCheckedItems(itemText, logList, StringTable.GetText(-1388872183), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
            SetLogTwoList(logList)
        End If

        ' Nothing is written for the template when the combo has no selection.
        If GetChartTemplateCombo().SelectedItem <> Nothing Then
            CallByName(ScanUtilities.AppSettings, StringTable.GetText(-1388872110), CallType.Method, StringTable.GetText(-1388872128), StringTable.GetText(-1388872131), GetChartTemplateCombo().SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Full mode builds the series. A failure there shows its message, except for one specific
    ''' text, then raises the alarm flag and closes the form. Compact mode skips the build and hides
    ''' a tab and four buttons instead. Setup continues only while the alarm flag is clear, and
    ''' `_isLoaded` is set as the final step.
    ''' </summary>
    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Not IsCompact Then
            Try
                ' The flag is cleared only on the full-mode path, so in compact mode a `True` left
                ' from an earlier failure still closes the form at the check below.
                ScanUtilities.IsAlarmTriggered = False
                BuildChartSeries()
            Catch except As Exception
                If except.Message <> StringTable.GetText(-1388872151) Then MsgBox(except.Message)
                ScanUtilities.IsAlarmTriggered = True
                Close()
                Return
            End Try
        Else
            GetResultTabs().Controls(StringTable.GetText(-1388874383)).Visible = False
            GetCrossTabButton().Visible = False
            GetMapTracerButton().Visible = False
            GetLoadLogOneButton().Visible = False
            GetLoadLogTwoButton().Visible = False
        End If

        If ScanUtilities.IsAlarmTriggered Then
            Close()
        Else
            FileListHelpers.FillFileCombo(GetChartTemplateCombo())
            ConfigureAxes()
            ' Both indexes come from the shared calculator setup and must fall inside each combo's
            ' item range, or the assignment throws here, outside any handler.
            GetGearSelector().SelectedIndex = DataHelpers.SharedCalculator.Setup.SampleCount
            GetSmoothingCombo().SelectedIndex = DataHelpers.SharedCalculator.Setup.DecimalPlaces
            RefreshChart(String.Empty, String.Empty)
            ' The stored template name is applied before `_isLoaded` becomes `True`.
            GetChartTemplateCombo().SelectedItem = ScanUtilities.AppSettings.GetString(StringTable.GetText(-1388872128), StringTable.GetText(-1388872131), StringTable.GetText(-1388902494))
            _isLoaded = True
        End If
    End Sub

#End Region

#Region " Temporal Stuff "

    ''' <summary>
    ''' Reads a comma-separated file with a header row into a one-table `DataSet`. A `Col_` prefix
    ''' is removed from each header. Columns are typed by name: one is `Int32`, four are `String`,
    ''' and all others are `Double`. An empty file returns `Nothing`, and a header with fewer than
    ''' two fields throws. The file is opened with `FileShare.ReadWrite`, so it can be read while
    ''' another writer holds it.
    ''' </summary>
    Public Function LoadCsvData(ByVal pArquivo As String) As System.Data.DataSet
        Using fileStream As New System.IO.StreamReader(System.IO.File.Open(pArquivo, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim line As String = fileStream.ReadLine

        If line Is Nothing Then
            Exit Function
        End If

        Dim vHeaders() As String = line.Split(CChar(","))
        Dim DefiningString As Integer = -1

        If vHeaders.Length <= 1 Then Throw New System.Exception(StringTable.GetText(-1388879421))

        Dim vTable As New DataTable("Tabela")
        Dim i As Integer = 0
        Dim sString As String
        For Each vColumnName As String In vHeaders

            vColumnName = vColumnName.Replace("Col_", String.Empty)
            sString = vColumnName

            Select Case sString
                Case StringTable.GetText(-1388879524)
                    vTable.Columns.Add(vColumnName, GetType(System.Int32))
                Case "Total"
                    vTable.Columns.Add(vColumnName, GetType(Double))
                Case StringTable.GetText(-1388879494), StringTable.GetText(-1388879511), StringTable.GetText(-1388879612), StringTable.GetText(-1388879608)
                    vTable.Columns.Add(vColumnName, GetType(String))
                ' The index of `SourceDefinition` is remembered so that its values are never
                ' copied into rows.
                Case "SourceDefinition"
                    DefiningString = i
                    vTable.Columns.Add(vColumnName, GetType(Double))
                Case Else
                    vTable.Columns.Add(vColumnName, GetType(Double))
            End Select

            i += 1
        Next

        ' `ReplaceDelimiter` is given a marker string. If it returns a comma, the first branch
        ' keeps every line, including blank ones, and turns each marker inside a field back into a
        ' comma. Otherwise the second branch skips lines made only of commas and stores the fields
        ' unchanged.
        Dim Replacer As String = "*(""?*@^)*"
        Replacer = ScanUtilities.ReplaceDelimiter("*(""?*@^)*")

        If Replacer = "," Then
            line = fileStream.ReadLine
            Do While line Is Nothing = False
                Dim vDataLine() As String = line.Split(CChar(","))
                Dim vNewRow As DataRow
                vNewRow = vTable.NewRow

                ' The loop stops one short of the last split field. For `5,6,7,` the fields at
                ' indexes 0–2 are read and the empty trailing one is not.
                For i = 0 To UBound(vDataLine) - 1
                    ' Empty fields and the remembered column stay `DBNull`; `And` evaluates both
                    ' tests every time.
                    If vDataLine(i) <> String.Empty And i <> DefiningString Then
                        Try
                            ' The text is converted to the column's type on assignment. A value
                            ' that fails to convert, such as `abc` into a `Double` column, is
                            ' stored as 0.
                            vNewRow.Item(i) = Replace(vDataLine(i), "*(""?*@^)*", Replacer, 1, -1, CompareMethod.Binary)
                        Catch vExcept As Exception
                            vNewRow(i) = 0
                        End Try
                    End If
                Next

                vTable.Rows.Add(vNewRow)
                line = fileStream.ReadLine
            Loop
        Else
            line = fileStream.ReadLine
            Do While line Is Nothing = False
                ' A line such as `,,,` becomes empty once its commas are removed, so no row is
                ' added for it.
                Dim vLine As String = line.Replace(",", String.Empty)
                If vLine.Length > 0 Then
                    Dim vDataLine() As String = line.Split(CChar(","))
                    Dim vNewRow As DataRow
                    vNewRow = vTable.NewRow

                    For i = 0 To UBound(vDataLine) - 1
                        If vDataLine(i) <> String.Empty And i <> DefiningString Then
                            Try
                                vNewRow.Item(i) = vDataLine(i)
                            Catch vExcept As Exception
                                vNewRow(i) = 0
                            End Try
                        End If
                    Next

                    vTable.Rows.Add(vNewRow)
                End If
                line = fileStream.ReadLine
            Loop
        End If

        Dim vDataSet As New DataSet
        vDataSet.Tables.Add(vTable)
        Return vDataSet
        End Using
    End Function

    ''' <summary>
    ''' Applies the axis settings to every chart area. In compact mode X labels use a fixed format,
    ''' rotated 90 degrees with no auto-fit and no end labels. In full mode the X interval count
    ''' varies, with a one-second offset. In both modes the X and Y views are zoomable, X cursor
    ''' selection is on, the Y cursor is off, and the Y2 grid is dotted.
    ''' </summary>
    Private Sub ConfigureAxes()
        For vIndex As Integer = 0 To Me.GetChart().ChartAreas.Count - 1

            With Me.GetChart().ChartAreas(vIndex).AxisX

                If Me.IsCompact = True Then

                    .LabelStyle.Format = StringTable.GetText(-1388890577)
                    .LabelsAutoFit = False
                    .LabelStyle.FontAngle = 90
                    .LabelStyle.ShowEndLabels = False
                    .LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8)

                Else

                    .LabelStyle.Enabled = True
                    .IntervalAutoMode = Dundas.Charting.WinControl.IntervalAutoMode.VariableCount
                    .IntervalOffsetType = DateTimeIntervalType.Seconds
                    .IntervalOffset = 1.0
                    .LabelStyle.FontAngle = 90
                    .LabelStyle.ShowEndLabels = True
                    .LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8)
                    .LabelStyle.OffsetLabels = False

                End If

                .MajorGrid.LineStyle = ChartDashStyle.NotSet

            End With

            With Me.GetChart().ChartAreas(vIndex)
                'Setar todoas as propriedades de um objeto, por exe: With, End With

                .AxisX.View.Zoomable = True
                .AxisY.View.Zoomable = True
                ' With the X view zoomable, cursor selection lets the user drag out a range along
                ' X only, because the Y cursor is disabled below.
                .CursorX.UserEnabled = True
                .CursorX.UserSelection = True
                .CursorY.UserEnabled = False
                .CursorY.UserSelection = False

                .AxisX.ScrollBar.PositionInside = True

            End With


            With Me.GetChart().ChartAreas(vIndex).AxisY

                .LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8)

            End With

            With Me.GetChart().ChartAreas(vIndex).AxisY2

                .LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8)
                .MajorGrid.LineStyle = ChartDashStyle.Dot

            End With


        Next
    End Sub

    Public Sub OnShowRequested(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Show()
    End Sub

    Public Sub OnHideRequested(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Appends one point per column binding, labelled with the time elapsed since the first call.
    ''' For example, a start at 10:00:00 and a call at 10:01:05 give the OADate difference for 65
    ''' seconds, formatted as `01:05`. The `mm:ss` format shows only minutes and seconds, so 1:00:05
    ''' shows as `00:05`.
    ''' </summary>
    Public Sub AddDataRow(ByRef _row As DataRow)
        ' `LastLogTime` is compared with the default `DateTime`, so the first call sets the zero
        ' point and gets the label `00:00`.
        If LastLogTime = Nothing Then
            LastLogTime = Now
        End If

        ' From here on, a missing column or series name skips only the failing statement, and the
        ' loop moves on to the next binding.
        On Error Resume Next

        Dim _now2 As DateTime = DateTime.Now
        Dim _now As String = Format(DateTime.FromOADate(_now2.ToOADate - LastLogTime.ToOADate), "mm:ss")

        Dim vEnumerator As IEnumerator = Me.ColumnBindings.GetEnumerator
        While vEnumerator.MoveNext : With CType(vEnumerator.Current, ExpressionSettings)

                ' A null or `DBNull` value adds no point. Otherwise the value is multiplied by the
                ' binding's `Scale`, so 40 with a scale of 0.5 plots as 20 on the series named
                ' `SourceName`.
                If Not IsNothing(_row(.ElementName)) AndAlso Not IsDBNull(_row(.ElementName)) Then

                    Me.GetChart().Series(.SourceName).Points.AddXY(_now, _row(.ElementName) * .Scale)

                End If

            End With
        End While
        ' The enumerator is disposed explicitly because it is walked by hand with `MoveNext`
        ' instead of `For Each`.
        If TypeOf vEnumerator Is IDisposable Then
            CType(vEnumerator, IDisposable).Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Replaces all series with one fast-line series named `TimeSeries` that holds 101 random
    ''' values from 10 to 254. The values are added about 10 ms apart, and `DoEvents` lets the chart
    ''' repaint between points. The X axis of the first area gets the compact label style plus minor
    ''' grid lines every 10 and dashed major grid lines every 20.
    ''' </summary>
    Private Sub PlayRandomSeries()
        With Me.GetChart().ChartAreas(0).AxisX
            .LabelStyle.Format = StringTable.GetText(-1388890577)
            .LabelsAutoFit = False
            .LabelStyle.FontAngle = 90
            .LabelStyle.ShowEndLabels = False
            .LabelStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8)
            .MinorGrid.Interval = 10
            .MinorGrid.Enabled = True
            .MinorGrid.LineStyle = ChartDashStyle.Dot
            .MajorGrid.Interval = 20
            .MajorGrid.LineStyle = ChartDashStyle.Dash
        End With
        Me.GetChart().Series.Clear()

        Dim _now As DateTime = Now

        Dim newSeries As New Series("TimeSeries")
        newSeries.Type = SeriesChartType.FastLine

        newSeries.XValueType = ChartValueTypes.DateTime
        newSeries.YValueType = ChartValueTypes.Double
        newSeries.BorderWidth = 2
        Me.GetChart().Series.Add(newSeries)
        With New Random

            For vIndex As Integer = 0 To 100
                Me.GetChart().Series("TimeSeries").Points.AddXY(Format(DateTime.FromOADate(DateTime.Now.ToOADate - _now.ToOADate), "mm:ss"), .Next(10, 255))
                Sleep(10)
                DoEvents()
            Next
        End With

    End Sub

    ''' <summary>
    ''' Stacks two transparent chart areas over `pChartArea` at the same position. The source series
    ''' moves into the left area, whose axes are all hidden. A transparent copy of the series,
    ''' holding each point's X and first Y value, goes into the right area, so its visible Y axis
    ''' scales to the same data. For a series named `Temp`, the new names are `LeftYTemp`,
    ''' `RightYLeftYTemp` and `TempSourceSerie`.
    ''' </summary>
    Public Sub AddOverlayArea(ByVal pChart As Dundas.Charting.WinControl.Chart, ByVal pChartArea As Dundas.Charting.WinControl.ChartArea, ByVal pSourceSerie As Dundas.Charting.WinControl.Series, ByVal pX As Single, ByVal pY As Single)
        Dim vLeftChartArea As Dundas.Charting.WinControl.ChartArea
        Dim vRightChartArea As Dundas.Charting.WinControl.ChartArea
        Dim vLeftSerie As Dundas.Charting.WinControl.Series

        'Setando as propriedades do Axis Y do novo ChartArea
        vLeftChartArea = pChart.ChartAreas.Add("LeftY" & pSourceSerie.Name)
        vLeftChartArea.BackColor = Color.Transparent
        vLeftChartArea.BorderColor = Color.Transparent

        vLeftChartArea.Position.FromRectangleF(pChartArea.Position.ToRectangleF)
        vLeftChartArea.InnerPlotPosition.FromRectangleF(pChartArea.InnerPlotPosition.ToRectangleF)

        vLeftChartArea.AxisX.MajorGrid.Enabled = False
        vLeftChartArea.AxisX.MajorTickMark.Enabled = False
        vLeftChartArea.AxisX.LabelStyle.Enabled = False

        vLeftChartArea.AxisY.MajorGrid.Enabled = False
        vLeftChartArea.AxisY.MajorTickMark.Enabled = False
        vLeftChartArea.AxisY.LabelStyle.Enabled = False
        vLeftChartArea.AxisY.StartFromZero = pChartArea.AxisY.StartFromZero

        pSourceSerie.ChartArea = vLeftChartArea.Name

        'Setando as propriedades do Axis Y do novo ChartArea
        vRightChartArea = pChart.ChartAreas.Add("RightY" & pSourceSerie.ChartArea)
        vRightChartArea.BackColor = Color.Transparent
        vRightChartArea.BorderColor = Color.Transparent

        vRightChartArea.Position.FromRectangleF(pChart.ChartAreas(pSourceSerie.ChartArea).Position.ToRectangleF)
        vRightChartArea.InnerPlotPosition.FromRectangleF(pChart.ChartAreas(pSourceSerie.ChartArea).InnerPlotPosition.ToRectangleF)

        vLeftSerie = pChart.Series.Add(pSourceSerie.Name & "SourceSerie")

        vLeftSerie.Type = pSourceSerie.Type
        Dim vPoint As DataPoint
        For Each vPoint In pSourceSerie.Points
            vLeftSerie.Points.AddXY(vPoint.XValue, vPoint.YValues(0))
        Next
        vLeftSerie.ShowInLegend = False
        vLeftSerie.Color = Color.Transparent
        vLeftSerie.BorderColor = Color.Transparent
        vLeftSerie.ChartArea = vRightChartArea.Name

        vRightChartArea.AxisX.LineWidth = 0
        vRightChartArea.AxisX.MajorGrid.Enabled = False
        vRightChartArea.AxisX.MajorTickMark.Enabled = False
        vRightChartArea.AxisX.LabelStyle.Enabled = False

        vRightChartArea.AxisY.MajorGrid.Enabled = False
        vRightChartArea.AxisY.StartFromZero = pChartArea.AxisY.StartFromZero

        ' The area moves left by `pX`, while `pY`, despite its name, is added to the inner plot's
        ' X, not its Y.
        vRightChartArea.Position.X -= pX
        vRightChartArea.InnerPlotPosition.X += pY

    End Sub

    ''' <summary>
    ''' Left-button down starts a window drag by recording the press point in the sender's
    ''' coordinates; `HandleMouseUp` ends the drag.
    ''' </summary>
    Private Sub HandleMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            _isBusy = True
            Me._dragStartX = e.X
            Me._dragStartY = e.Y
        End If
    End Sub

    Private Sub HandleMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            _isBusy = False
        End If
    End Sub

    Private Sub HandleMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If _isBusy Then

            Dim vLocation As New Point
            ' The form moves by the cursor's offset from the press point. Pressing at (50,20) and
            ' moving to (58,20) shifts the form 8 pixels right, which puts the press point back
            ' under the cursor, so the offset is measured from the same point every time.
            vLocation.X = Me.Location.X + (e.X - Me._dragStartX)
            vLocation.Y = Me.Location.Y + (e.Y - Me._dragStartY)
            Me.Location = vLocation

        End If
    End Sub
#End Region

End Class
