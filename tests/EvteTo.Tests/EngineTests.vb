' The engine's jobs (live logging, playback, alarms) and the rules they rest on, behind the licence gate.
Imports System.Reflection

Public Class EngineTests

    ' The window is never shown (its Load holds the gate), so PerformClick does nothing; this raises the
    ' button's Click, which runs the handler FormBinder wired.
    Private Shared Sub Click(ByVal button As Button)
        CallPrivate(button, "OnClick", EventArgs.Empty)
    End Sub

    ' Choosing an ECU runs LoadGrid, which builds the data set a scan fills.
    Private Shared Function ChooseEcu(ByVal form As MainForm2) As MainForm2
        form.LoadFileList("Normal Collect", False, True)
        form.EcuComboBox.SelectedItem = "Normal Collect A"
        Return form
    End Function

    ' Direct mode runs connect and scan on this thread; Invoke needs the window's handle. Protocol boxes are
    ' told apart by hidden control names, so the protocol is set as their handler would: Holden's connect
    ' reader needs no hidden command (CAN's stops at the hidden prefix ParseHexByte puts before the hex).
    Private Shared Function ReadyWindow() As MainForm2
        Dim form As MainForm2 = ChooseEcu(OpenMainWindow())
        form.SetProtocol(MainForm2.Protocol.Holden)
        form.InlineScanMenuItem.Checked = True
        Dim handle As IntPtr = form.Handle
        Return form
    End Function

    ' A log with three rows 0.25 s apart; timeName heads the time column.
    Private Shared Function WriteLog(ByVal timeName As String) As String
        Dim file As String = ScanUtilities.LogFolder & "Logs\drive.csv"
        IO.File.WriteAllLines(file, {"tick," & timeName & "," & StringTable.egs(-1388879552) & ",Boost", "1,10:00:00.000,0,1.5,", "2,10:00:00.250,0.25,1.75,", "3,10:00:00.500,0.5,2,"})
        Return file
    End Function

    ' Runs action while a timer fills each open-file dialog with file and presses its Open button.
    Private Shared Sub Choosing(ByVal file As String, ByVal action As Action)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                           f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    <Fact>
    Public Sub ScanButtonLogsOverThePassThruAdapterUntilStopped()
        Dim form As MainForm2 = ReadyWindow()
        form.PassThruRadioButton.Checked = True
        ' The timeout box's designer text is hidden; the connect parses it as a number.
        form.SearchBox.Text = "100"
        ' The catalog's items need hidden element names: one item and its data column, as LoadGrid adds them.
        ScanUtilities.NamedValues.Add(New ExpressionSettings With {.ElementName = "Boost", .IsEnabled = True})
        ScanUtilities.AlarmDataSet.Tables(0).Columns.Add("Boost", GetType(Double))
        Using stopper As New Timer With {.Interval = 300}
            AddHandler stopper.Tick, Sub()
                                         stopper.Stop()
                                         Click(form.ScanButton)
                                     End Sub
            stopper.Start()
            ' Stopping ends in StopScan, whose hidden colour name is transparent: the list box refuses it, and
            ' that error is shown instead of the rest of StopScan (closing the log and the adapter) running.
            Assert.Single(DismissingDialogs(Sub() Click(form.ScanButton)))
        End Using

        Assert.Equal(1UI, PassThruApi.ConnectCount)
        Assert.Equal(StringTable.GetString(-1388863531), form.StatusText.Text)
        Assert.Equal(StringTable.GetText(-1388891821), form.ScanButton.Text)
        Dim rows As DataRowCollection = ScanUtilities.AlarmDataSet.Tables(0).Rows
        Assert.True(rows.Count > 1)
        Assert.Equal(0.0, rows(0)("Boost"))
        Dim lines As New List(Of String)
        Using reader As New StreamReader(New FileStream(Assert.Single(Directory.GetFiles(ScanUtilities.LastFileName)), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Do Until reader.EndOfStream
                lines.Add(reader.ReadLine())
            Loop
        End Using
        ' A header, then a line per pass but the one the stop cuts short (its row is still added).
        Assert.Equal(rows.Count, lines.Count)
        Assert.EndsWith(StringTable.egs(-1388891842) & "0" & StringTable.egs(-1388891842), lines.Last())
        form.ReleaseResources()
    End Sub

    <Fact>
    Public Sub PlaybackButtonReadsACsvLogAndStopsAtItsFirstRow()
        Dim form As MainForm2 = ReadyWindow()
        Dim log As String = WriteLog(StringTable.egs(-1388879511))
        ' The window's first load state is a hidden string, so the first click only takes the stop branch.
        Assert.Empty(DismissingDialogs(Sub() Click(form.LoadPlaybackButton)))
        GetType(MainForm2).GetField("_loadState", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, "Load Playback Data...")
        Choosing(log, Sub() Click(form.LoadPlaybackButton))

        Dim table As DataTable = ScanUtilities.LogDataSet.Tables(0)
        Assert.Equal({GetType(Integer), GetType(Double), GetType(Double), GetType(Double)}, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.DataType))
        Assert.Equal({1.5, 1.75, 2.0}, table.Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("Boost"))))
        ' Only literal names ("time") are read as text: the time column, named by a hidden string, holds 0,
        ' which CDate refuses at the first row. Playback ends there and the controls come back.
        Assert.Equal(0.0, table.Rows(0)(1))
        Assert.Equal(0, ScanUtilities.AlarmDataSet.Tables(0).Rows.Count)
        Assert.Equal(StringTable.GetString(-1388842365), form.StatusText.Text)
        Assert.True(form.ScanButton.Enabled And form.LoadPlaybackButton.Enabled)
    End Sub

    <Fact>
    Public Sub AlarmsSavedToTheConfigFileLoadAndLinkToTheirItems()
        Dim form As MainForm2 = OpenMainWindow()
        ScanUtilities.Alarms = New AlarmCollection
        For Each alarm As Alarm In {New Alarm With {.AlarmName = "High boost", .LogReference = "Boost"}, New Alarm With {.AlarmName = "Low rpm", .LogReference = "Rpm"}, New Alarm With {.AlarmName = "Low boost", .LogReference = "Boost"}}
            ScanUtilities.Alarms.AddAlarm(alarm)
        Next
        Dim file As String = ScanUtilities.LogFolder & "\Config\alarms.xml"
        ScanUtilities.ExportAlarmsToXml(file)
        ScanUtilities.Alarms = New AlarmCollection
        Dim boost As New ExpressionSettings With {.SourceName = "Boost", .ElementName = "Boost"}
        Dim rpm As New ExpressionSettings With {.SourceName = "Rpm", .ElementName = "Rpm"}
        Dim speed As New ExpressionSettings With {.SourceName = "Speed", .ElementName = "Speed"}
        ScanUtilities.NamedValues = New EntryCollection
        For Each item As ExpressionSettings In {boost, rpm, speed}
            ScanUtilities.NamedValues.Add(item)
        Next

        ScanUtilities.ImportAlarmsFromXml(file)
        ScanUtilities.LinkAlarmsToLogs()
        form.PopulateAlarmListBox()

        Assert.Equal({"High boost", "Low rpm", "Low boost"}, form.AlarmListBox.Items.Cast(Of String)())
        Assert.Equal({0, 2}, boost.Indices)
        Assert.Equal({1}, rpm.Indices)
        Assert.Null(speed.Indices)
        ' Only the types that alarms and sessions are saved from are read back: a saved point is refused.
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() ScanUtilities.DeserializeFromSoap(ScanUtilities.SerializeToSoap(New Drawing.Point(1, 2))))
        ' The alarm editor lists the shipped sounds.
        Assert.Equal({"alarm.wav"}, New AlarmEditForm(form).cboSoundFile.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub RecordsClearSetOrLeaveEachFieldAndAreQueuedAsCopies()
        Dim form As MainForm2 = ChooseEcu(OpenMainWindow())
        form.StatusCaptionLabel.Text = "status"
        form.TroubleCodeTextBox.Text = "code"
        Dim item As New ExpressionSettings
        Dim record As New DataRecord
        record.SetKey(item)
        record.SetText("1.5")
        record.SetSecondaryText(String.Empty)
        form.OnRecordReceived(Nothing, record)
        ' ObdLogger reuses its record; the queued copy keeps what was raised.
        record.Reset()
        record.SetKey(item)
        record.SetText("9")
        CallPrivate(form, "ProcessNextRecord", Nothing, EventArgs.Empty)
        Assert.Equal({"1.5", "", "code"}, {form.TextBoxSlot54.Text, form.StatusCaptionLabel.Text, form.TroubleCodeTextBox.Text})
        record.SetText(String.Empty)
        form.UpdateRecordDisplay(record)
        Assert.Equal("", form.TextBoxSlot54.Text)
    End Sub

    <Fact>
    Public Sub AdapterRadiosSetThePanelState()
        Dim form As MainForm2 = OpenMainWindow()
        Dim states As New List(Of ScanUtilities.PanelState)
        For Each radio As RadioButton In {form.PassThruRadioButton, form.AltRadio, form.UsbDirectRadioButton}
            DismissingDialogs(Sub() radio.Checked = True)
            states.Add(ScanUtilities.LeftPanelState)
        Next
        Assert.Equal({ScanUtilities.PanelState.PassThru, ScanUtilities.PanelState.SerialAdapter, ScanUtilities.PanelState.UsbDirect}, states.ToArray())
    End Sub

    <Fact>
    Public Sub PlaybackReleasesEachRowAtItsRecordedOffset()
        Dim form As MainForm2 = ReadyWindow()
        Dim data As DataSet = form.ReadCsvFile(WriteLog("time"))
        ' ReadCsvFile reads only the literal "time" as text; the replay reads that column under a hidden name.
        data.Tables(0).Columns("time").ColumnName = StringTable.egs(-1388879511)
        ScanUtilities.LogDataSet = data
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim released As New List(Of Long)
        AddHandler ScanUtilities.AlarmDataSet.Tables(0).RowChanged, Sub(s, e) released.Add(clock.ElapsedMilliseconds)
        form.WriteStopRequested(True)
        form.StartSession(Now, MainForm2.MessageStyle.PlayBack, 0, False)

        Assert.Equal(3, released.Count)
        Assert.True(released(1) >= 245 And released(2) >= 495 And released(2) < 1500, String.Join(",", released))
        Assert.Equal({"0", "0.25", "0.5"}, ScanUtilities.AlarmDataSet.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(StringTable.egs(-1388879552)))))
        Assert.Equal(StringTable.GetString(-1388842365), form.StatusText.Text)
    End Sub

    <Fact>
    Public Sub AlarmFiresAboveOrBelowItsLimitsAndOnATrueRule()
        Dim form As MainForm2 = OpenMainWindow()
        Dim running As String = StringTable.GetText(-1388891829)
        ' A firing alarm set to stop the data logger clicks the scan button while it shows the running text.
        Dim fires = Function(check As Action) As Boolean
                        form.ScanButton.Text = running
                        check()
                        Return form.ScanButton.Text <> running
                    End Function
        Dim alarm As New Alarm With {.AlarmEnabled = True, .optStopDataLogger = True, .optAlarmAbove = True, .AlarmAbove = 100, .optAlarmBelow = True, .AlarmBelow = 10}
        Dim row As DataRow = Nothing
        Assert.Equal({False, True, True}, {fires(Sub() alarm.CheckValue(50)), fires(Sub() alarm.CheckValue(101)), fires(Sub() alarm.CheckValue(9))})
        alarm.optAlarmAbove = False
        Assert.False(fires(Sub() alarm.CheckValue(101)))
        alarm.CustomAlarm = "2 > 1"
        Assert.True(fires(Sub() alarm.Trigger(row)))
        alarm.CustomAlarm = "2 < 1"
        Assert.False(fires(Sub() alarm.Trigger(row)))
    End Sub

    <Fact>
    Public Sub SsmFilteredItemCombinesItsTwoReplyBytesAsHighTimes256PlusLow()
        ' A filtered SSM item reads reply bytes 1 and 2 as high * 256 + low: {0, 2, 10} gives 522.
        Dim saved As EntryCollection = ScanUtilities.NamedValues
        Dim item As New ExpressionSettings With {.ElementName = "Boost", .IsEnabled = True, .Filter = "02", .IsZeroExpression = True}
        item.SetCommand("01")
        Dim table As New DataTable
        table.Columns.AddRange({"Boost", StringTable.egs(-1388879524), StringTable.egs(-1388879494), StringTable.egs(-1388879511), StringTable.egs(-1388879552)}.Select(Function(n) New DataColumn(n)).ToArray())
        Dim row As DataRow = table.NewRow()
        Dim logger As New ObdLogger
        logger.SetProtocol(MainForm2.Protocol.SSM)
        logger.SetProtocolName(StringTable.egs(-1388861659))
        logger.SetFlagGetter(Function() False)
        logger.SetStateGetter(Function() 0)
        logger.SetRowReader(Function() row)
        logger.SetHeaderSender(Sub(text) Return)
        logger.SetWordReader(Function(length) length)
        logger.SetArrayGetter(Function() {0, 2, 10})
        logger.SetEndCycle(Function() Nothing)
        logger.SetQueueSizeGetter(Function() 0)
        logger.SetCounterGetter(Function() 0)
        logger.SetSampleCounter(Function() 1)
        logger.SetRowSink(Sub(r) logger.SetCancelled(True))
        logger.SetSendSink(Sub(record) Return)
        logger.SetItemSink(Sub(record) Return)
        logger.SetSendSink2(Sub(record) Return)
        Try
            ScanUtilities.NamedValues = New EntryCollection From {item}
            logger.RunScan()
        Finally
            ScanUtilities.NamedValues = saved
        End Try
        Assert.Equal("522", row("Boost"))
    End Sub

    <Fact>
    Public Sub PowerTableNoLongerDividesByZeroOnceAVehicleIsSet()
        NewDataFolder()
        Dim calculator As New DataHelpers.Calculator(Nothing)
        calculator.Setup.LengthInches = 24
        calculator.Setup.Tolerance = 4.5
        calculator.Setup.LowLimit = 3
        ' The first filter and sort name columns by hidden strings; this table has them.
        Dim table As New DataTable
        table.Columns.Add("Rpm", GetType(Double))
        table.Columns.Add(StringTable.egs(-1388875709) & "Rpm" & StringTable.egs(-1389013688), GetType(Boolean))
        table.Columns.Add(StringTable.egs(-1388878899), GetType(Double))
        table.Rows.Add(3000, True, 1)
        Dim result As String = calculator.BuildPowerTable("Rpm", table, 0, 10000, 1, 0, False)
        ' Past the divisor (zero before the mend), the working columns are made; a hidden type name stops it next.
        Assert.NotEqual(New OverflowException().Message, result)
        Assert.True(table.Columns.Contains(StringTable.egs(-1388877089)), result)
    End Sub

End Class
