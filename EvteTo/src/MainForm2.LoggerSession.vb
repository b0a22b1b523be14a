Imports System.IO
Imports System.Threading

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    Friend ToolWindow As MainForm
    Private _currentRecord As DataRecord

    Friend Sub StartSession(ByVal StartTime As DateTime, ByVal RunMode As MessageStyle, ByVal starttimestamp As Long, ByVal AppendAllDebugFile As Boolean)
        Try
            ' Every option and callback must be set before RunScan or the thread start below.
            ' Options are read from the controls once, here. The delegates let the logger query
            ' and update the form while it runs.
            _activeSession = New ObdLogger

            _activeSession.SetScanMode(RunMode)
            _activeSession.SetLoadedData(ScanUtilities.AlarmDataSet)
            _activeSession.SetElapsedTicks(starttimestamp)
            _activeSession.SetRowReader(New ObdLogger.RowReader(AddressOf CreateRow))
            _activeSession.SetRowSink(New ObdLogger.RowSink(AddressOf AddRow))
            _activeSession.SetSourceKey(GetInputBox().Text)
            _activeSession.SetCanOnly(GetCheckBoxSlot57().Checked)
            _activeSession.SetLogPath(ScanUtilities.LogFolder & StringTable.GetString(-1388865580))
            _activeSession.SetVerbose(GetVerboseLoggingMenuItem().Checked)
            _activeSession.SetSampleCounter(New ObdLogger.LongGetter(AddressOf GetFrameCount))
            _activeSession.SetQueueSizeGetter(New ObdLogger.SizeGetter(AddressOf GetResponseCode))
            _activeSession.SetCounterGetter(New ObdLogger.CounterGetter(AddressOf GetAttempts))
            _activeSession.SetReadIntGetter(New ObdLogger.IntGetter(AddressOf GetErrorCount))
            _activeSession.SetFlagGetter(New ObdLogger.FlagGetter(AddressOf IsStopRequested))
            _activeSession.SetStateGetter(New ObdLogger.StateGetter(AddressOf GetInputLengthSafe))
            _activeSession.SetCurrentCodeGetter(New ObdLogger.TextGetter(AddressOf GetInputTextSafe))
            _activeSession.SetSourceTextGetter(New ObdLogger.SourceTextGetter(AddressOf GetOutputTextSafe))
            _activeSession.SetLockAction(New ObdLogger.LockAction(AddressOf IncrementFrameCount))
            _activeSession.SetEndCycle(New ObdLogger.ObjectGetter(AddressOf IncrementAttempts))
            _activeSession.SetDelayCheck(New ObdLogger.DelayCheck(AddressOf TryConnect))
            _activeSession.SetStartTime(StartTime)
            _activeSession.SetCsvWriter(_logWriter)
            _activeSession.SetRecordEnabled(GetLogToFileMenuItem().Checked)
            _activeSession.SetHasReference(GetLiveGridValuesMenuItem().Checked)
            _activeSession.SetDataSet(ScanUtilities.LogDataSet)
            _activeSession.SetResetAction(New ObdLogger.VoidAction(AddressOf ResetDevice))
            _activeSession.SetUseDataSet(GetTextStream9600MenuItem().Checked)
            _activeSession.SetUseSlowBaud(GetTextStream19200MenuItem().Checked)
            _activeSession.SetUseFastBaud(GetTextStream115200MenuItem().Checked)
            _activeSession.SetDevicePoll(GetSerialMonitorMenuItem().Checked)
            _activeSession.SetUseDualPass(GetMultiFrameMenuItem().Checked)
            _activeSession.SetUseExtendedPass(GetExtendedFrameMenuItem().Checked)
            _activeSession.SetUseBlockRead(GetLegacyFrameMenuItem().Checked)
            _activeSession.SetSendSink(New ObdLogger.ItemSink2(AddressOf RefreshAllGridRows))
            _activeSession.SetItemSink(New ObdLogger.ItemSink(AddressOf RefreshAllTableRows))
            _activeSession.SetSendSink2(New ObdLogger.ItemSink4(AddressOf UpdatePopupView))
            _activeSession.SetProtocolName(GetEcuComboBox().Text)
            _activeSession.SetPairSender(New ObdLogger.PairTextSource(AddressOf ReadData))
            _activeSession.SetRequestSender(New ObdLogger.RequestSender(AddressOf ReadValue))
            _activeSession.SetAckSender(New ObdLogger.AckSender(AddressOf SendFramedHex))
            _activeSession.SetHeaderSender(New ObdLogger.TextSink(AddressOf SendHexMessage))
            _activeSession.SetTripleSender(New ObdLogger.TripleSender(AddressOf SendCommand))
            _activeSession.SetWordReader(New ObdLogger.WordReader(AddressOf ReadFrameLength))
            _activeSession.SetProtocol(GetProtocol())
            _activeSession.SetByteWriter(New ObdLogger.ByteWriter(AddressOf SetErrorCount))
            _activeSession.SetArrayGetter(New ObdLogger.ArrayGetter(AddressOf GetSamples))
            _activeSession.SetReadA(GetNoSerialParserMenuItem().Checked)
            _activeSession.SetBusy(GetMenuEntry32().Checked)
            _activeSession.SetDiagnosticHandler(New ObdLogger.DiagnosticHandler(AddressOf ReportStatus))
            _activeSession.SetReadB(GetStatusFrameParserMenuItem().Checked)
            _activeSession.SetBypass(GetBypassMenuItem().Checked)
            _activeSession.SetSelectedName(GetSortModeName())
            ' Handlers for records, errors, progress and closing are attached last, after the
            ' session is fully configured.
            _activeSession.AddItemReadyHandler(New ObdLogger.ItemReadyHandler(AddressOf OnRecordReceived))
            _activeSession.AddErrorHandler(New ObdLogger.ErrorEventHandler(AddressOf OnSessionFailed))
            _activeSession.AddValueHandler(New ObdLogger.ValueEventHandler(AddressOf OnStatusEvent))
            _activeSession.AddStatusHandler(New ObdLogger.StatusEventHandler(AddressOf OnSessionClosed))
            _activeSession.AddItemErrorHandler(New ObdLogger.ItemErrorHandler(AddressOf OnGridRecordReceived))
            _activeSession.AddItemNotifyHandler(New ObdLogger.ItemNotifyHandler(AddressOf OnTableRecordReceived))

            ' Direct mode runs the scan on this thread and blocks here until RunScan returns. This
            ' only happens when the call is already on the form's thread.
            If Me.InvokeRequired = False AndAlso GetDirectModeMenuItem().Checked = True Then
                _activeSession.RunScan()
            Else
                ' Otherwise the scan runs on an STA background thread, so it does not keep the
                ' process alive when the application exits.
                _workerThread = New Thread(New ParameterizedThreadStart(AddressOf MainEngineProcess))

                _workerThread.SetApartmentState(ApartmentState.STA)
                _workerThread.IsBackground = True

                _workerThread.Priority = ThreadPriority.Highest

                _workerThread.Start(_activeSession)

            End If
            GetDisplayOptions().Refresh()
            System.Windows.Forms.Application.DoEvents()
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' When called from another thread, this method invokes itself through the form, so RunScan
    ''' always runs on the form's thread.
    ''' </summary>
    Private Sub StartOnUiThread(ByVal session As ObdLogger)

        If Me.InvokeRequired Then
            Dim d As New SessionRunDelegate(AddressOf StartOnUiThread)
            Dim args(0) As Object
            args(0) = session
            Me.Invoke(d, args)
        Else
            session.RunScan()
        End If

    End Sub
    Private Sub RefreshGridRow(ByVal MyControl As ChartForm, ByVal logEventargs As DataRecord)

        Dim obj As ChartForm = MyControl
        Dim objvar As DataRecord = logEventargs
        Dim objLogEvent As DataRow = objvar.GetRow()
        obj.AddDataRow(objLogEvent)
        objvar.SetRow(objLogEvent)
        MyControl.Refresh()

    End Sub
    Private Sub RefreshTableRow(ByVal MyControl As DocumentSession, ByVal logEventargs As DataRecord)
        Try
            Dim obj As DocumentSession = MyControl
            Dim objvar As DataRecord = logEventargs
            Dim objLogEvent As DataRow = objvar.GetRow()
            obj.UpdateRow(objLogEvent)
            objvar.SetRow(objLogEvent)
            MyControl.Refresh()
        Finally
        End Try
    End Sub
    Private Sub RefreshAllGridRows(ByVal logEventargs As DataRecord)

        ' One argument array is reused for every control. This works because Invoke waits for each
        ' call to finish before the next iteration overwrites slot 0.
        Dim __items(1) As Object
        Try
            __items(1) = logEventargs
            For Each ItemControl As ChartForm In ScanUtilities.ReceivedFrames

                If ItemControl.InvokeRequired Then
                    __items(0) = ItemControl
                    ' Invoke marshals to this form's thread rather than to the item's own thread.
                    Me.Invoke(New RefreshRecordDelegate(AddressOf RefreshGridRow), __items)
                Else
                    Dim obj As ChartForm = ItemControl
                    Dim objvar As DataRecord = logEventargs
                    Dim objLogEvent As DataRow = objvar.GetRow()
                    obj.AddDataRow(objLogEvent)
                    objvar.SetRow(objLogEvent)
                    ItemControl.Refresh()

                End If

            Next
        Finally
        End Try

    End Sub
    Private Sub ShowDetailRow(ByVal wndobj As MainForm, ByVal logEventargs As DataRecord)
        wndobj.ShowRow(logEventargs.GetRow())

    End Sub
    Private Sub UpdatePopupView(ByVal logEventargs As DataRecord)
        Dim obj(1) As Object
        Try
            obj(1) = logEventargs
            ' The popup is updated only while it exists and is visible.
            If ToolWindow IsNot Nothing AndAlso ToolWindow.Visible Then
                If ToolWindow.InvokeRequired Then
                    obj(0) = ToolWindow
                    Me.Invoke(New PopupRefreshDelegate(AddressOf ShowDetailRow), obj)
                Else
                    ToolWindow.ShowRow(logEventargs.GetRow())
                End If
            End If
        Finally
        End Try

    End Sub
    Private Sub RefreshAllTableRows(ByVal logEventargs As DataRecord)
        Dim obj(1) As Object
        Try
            obj(1) = logEventargs
            For Each ItemControl As DocumentSession In ScanUtilities.OpenSessions

                If ItemControl.InvokeRequired Then
                    obj(0) = ItemControl
                    Me.Invoke(New RefreshTableDelegate(AddressOf RefreshTableRow), obj)

                Else

                    Dim obj1 As DocumentSession = ItemControl
                    Dim obj2 As DataRecord = logEventargs
                    Dim objLogEvent As DataRow = obj2.GetRow()
                    obj1.UpdateRow(objLogEvent)
                    obj2.SetRow(objLogEvent)
                    ItemControl.Refresh()
                End If

            Next
        Finally
        End Try

    End Sub
    Private Sub UpdateGridCell(ByVal logEventargs As DataRecord)
        ' If the key is not found, IndexOf returns -1 and the write below goes to row 0. Grid rows
        ' are offset by one, and column 3 holds the value.
        Dim rowindex As Integer = ScanUtilities.ActiveProfile.GetSortPosition(logEventargs.GetKey())

        If logEventargs.IsGridCleared() Then
            GetDisplayOptions()(rowindex + 1, 3).Value = String.Empty
        Else
            If Not String.IsNullOrEmpty(logEventargs.GetGridText()) Then
                If GetLiveGridValuesMenuItem().Checked Then

                    ' The cell is rewritten only when its text differs, so repeated values do not
                    ' trigger a redraw.
                    If GetDisplayOptions()(rowindex + 1, 3).DisplayText <> logEventargs.GetGridText() Then
                        GetDisplayOptions()(rowindex + 1, 3).Value = logEventargs.GetGridText()

                    End If

                End If
            End If
        End If

    End Sub

    Private Sub UpdateTextField(ByVal logEventargs As DataRecord)
        If logEventargs.IsTextCleared() Then
            GetTextBoxSlot54().Text = String.Empty
        Else
            If Not String.IsNullOrEmpty(logEventargs.GetText()) Then
                GetTextBoxSlot54().Text = logEventargs.GetText()
            End If
        End If

    End Sub
    Private Sub UpdateSecondaryField(ByVal logEventargs As DataRecord)
        If logEventargs.IsSecondaryCleared() Then
            GetStatusCaptionLabel().Text = String.Empty
        Else

            If Not String.IsNullOrEmpty(logEventargs.GetSecondaryText()) Then

                GetStatusCaptionLabel().Text = logEventargs.GetSecondaryText()
            End If

        End If

    End Sub

    Private Sub UpdateThrottledField(ByVal logEventargs As DataRecord)
        If logEventargs Is Nothing Then Exit Sub
        If logEventargs.IsStreamCleared() Then
            GetStreamTextBox().Text = String.Empty
        Else
            If Not String.IsNullOrEmpty(logEventargs.GetStreamText()) Then

                If Not _includeAll Then
                    GetStreamTextBox().Text = logEventargs.GetStreamText()
                Else
                    ' With _includeAll set, the field changes only on every 32nd record that has
                    ' stream text: 31 calls raise the counter from 0 to 31, and the 32nd call
                    ' shows its text and resets it. Cleared and empty records leave the counter
                    ' alone.
                    If _stallCounter > 30 Then
                        GetStreamTextBox().Text = logEventargs.GetStreamText()
                        _stallCounter = 0
                    Else
                        _stallCounter = _stallCounter + 1

                    End If


                End If

            End If

        End If

    End Sub
    Private Sub UpdateThirdField(ByVal logEventargs As DataRecord)
        If logEventargs.IsThirdCleared() Then
            GetTroubleCodeTextBox().Text = String.Empty
        Else
            If Not String.IsNullOrEmpty(logEventargs.GetThirdText()) Then

                GetTroubleCodeTextBox().Text = logEventargs.GetThirdText()
            End If
        End If

    End Sub
    Private Sub SetSearchText(ByVal searchText As String)
        GetEcuComboBox().Text = searchText
    End Sub
    Private Function GetSearchText() As String
        Return GetEcuComboBox().Text
    End Function
    Private Function IsOptionChecked() As Boolean
        Return GetExtraOption2().Checked
    End Function
    Private Function GetTitleText() As String
        Return GetInputBox().Text
    End Function
    Private Function IsAutoCheckChecked() As Boolean
        Return GetBaudFallbackMenuItem().Checked
    End Function

    Friend Sub UpdateRecordDisplay(ByVal args As DataRecord)
        UpdateGridCell(args)
        UpdateTextField(args)
        UpdateSecondaryField(args)
        UpdateThrottledField(args)
        UpdateThirdField(args)
        ' DoEvents lets the form repaint between records.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub ProcessNextRecord(ByVal sender As Object, ByVal e As EventArgs)
        If _pendingRecords.Count > 0 Then
            _currentRecord = CType(_pendingRecords.Dequeue(), DataRecord)
            UpdateGridCell(_currentRecord)
            UpdateTextField(_currentRecord)
            UpdateSecondaryField(_currentRecord)
            UpdateThrottledField(_currentRecord)
            UpdateThirdField(_currentRecord)
            System.Windows.Forms.Application.DoEvents()


            ' Only the oldest queued record is shown per call; anything queued behind it is
            ' dropped, so the display skips to fresh data instead of falling behind.
            If _pendingRecords.Count > 0 Then
                _pendingRecords.Clear()
            End If
        End If

    End Sub


#Region "Delegate callbacks for functional view class updates."

    Public Sub OnGridRecordReceived(ByVal linkobj As Object, ByVal args As DataRecord)
        RefreshAllGridRows(args)
    End Sub
    Public Sub OnTableRecordReceived(ByVal linkobj As Object, ByVal args As DataRecord)
        RefreshAllTableRows(args)
    End Sub
    Public Sub OnRecordReceived(ByVal linkobj As Object, ByVal args As DataRecord)
        Try
            ' In direct mode the record is shown at once. Otherwise what GetSnapshot returns is
            ' queued, and ProcessNextRecord shows it later.
            If GetDirectModeMenuItem().Checked Then
                UpdateRecordDisplay(args)
            Else
                _pendingRecords.Enqueue(args.GetSnapshot())
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            Program.ShowException(ex)
        End Try
    End Sub

#End Region
    Public Sub HandleSessionError(ByVal e As ErrorArgs)
        ' Errors from a normal scan either stop the scan or restart it. Errors during playback
        ' restore the controls. Any other source stops the scan.
        If e.GetSource() IsNot Nothing AndAlso TypeOf e.GetSource() Is ScanDoneArgs AndAlso CType(e.GetSource(), ScanDoneArgs).GetMode() = MessageStyle.Normal Then

            If TypeOf e.GetException() Is InvalidOperationException Then

                ReportStatus(e.GetException().Message, LogLevel.Information)

                Me.BringToFront()

                System.Windows.Forms.MessageBox.Show(e.GetException().Message, StringTable.GetString(-1388860309), MessageBoxButtons.OK, MessageBoxIcon.Information)
                StopScan()


            ElseIf TypeOf e.GetException() Is DllNotFoundException Then

                ReportStatus(e.GetException().Message, LogLevel.Information)
                StopScan()

                ' Answering Yes starts the program from the startup folder and then exits this
                ' application.
                If MsgBox(StringTable.GetString(-1388843006) & System.Windows.Forms.Application.StartupPath & StringTable.GetString(-1388842073), MsgBoxStyle.YesNo, StringTable.GetString(-1388842915)) = MsgBoxResult.Yes Then

                    If OsInfo.Is64BitOs() Then

                        Shell(System.Windows.Forms.Application.StartupPath & StringTable.GetString(-1388842986))

                    Else
                        Shell(System.Windows.Forms.Application.StartupPath & StringTable.GetString(-1388842986))

                    End If

                    System.Windows.Forms.Application.Exit()

                End If

            ElseIf TypeOf e.GetException() Is Exception Then
                ReportStatus(e.GetException().Message, LogLevel.Information)
                ' An automatic restart happens only when the user did not abort, the menu option
                ' is checked, and the failure was a communication failure. PerfTicks is never
                ' reset here, so after 10000 restarts the scan stops for good.
                If (IsAborted = False) And (GetAutoReconnectMenuItem().Checked = True) And (CommFailed) Then
                    ScanUtilities.PerfTicks = ScanUtilities.PerfTicks + 1

                    If ScanUtilities.PerfTicks <= 10000 Then

                        ' The adapter and serial port are released before restarting, so the new
                        ' session can open them again.
                        ReleaseResources()
                        StartScan()

                    Else

                        StopScan()

                    End If

                Else
                    StopScan()

                End If

            End If

        ElseIf TypeOf e.GetSource() Is ScanDoneArgs AndAlso CType(e.GetSource(), ScanDoneArgs).GetMode() = MessageStyle.PlayBack Then
            ReportStatus(e.GetException().Message, LogLevel.Information)
            ReportStatus(StringTable.GetString(-1388842365))
            ' These are the same menu and button updates that ApplyPlaybackState applies when a
            ' playback ends.
            GetLiveGridValuesMenuItem().Checked = CType(e.GetSource(), ScanDoneArgs).GetReferenceFlag()
            GetLogToFileMenuItem().Checked = CType(e.GetSource(), ScanDoneArgs).GetRecordFlag()
            GetMenuItemSlot68().Checked = CType(e.GetSource(), ScanDoneArgs).GetOptionFlag()
            _playbackPending = False
            _loadState = StringTable.GetString(-1388884528)
            Menu = GetAppMainMenu()
            GetButtonSlot45().Enabled = True
            GetButtonSlot46().Enabled = True
            GetPlaybackButton().Enabled = True
            GetScanButton().Enabled = True
            GetSendMessageButton().Enabled = True

        Else
            StopScan()
        End If

    End Sub
    Public Sub OnSessionFailed(ByVal sender As Object, ByVal e As ErrorArgs)

        Dim argsList(0) As Object
        ' Non-fatal errors are handled on the form's thread, and Invoke waits for that to finish.
        ' Fatal errors end the application straight away from whichever thread raised them.
        If e.IsFatal() = False Then
            argsList(0) = e

            Me.Invoke(New SessionErrorDelegate(AddressOf HandleSessionError), argsList)
        Else

            Program.ShowException(e.GetException())
            System.Windows.Forms.Application.Exit()

        End If

    End Sub

    Public Sub OnStatusEvent(ByVal scanner As Object, ByVal e As ProgressArgs)
    End Sub
    ''' <summary>
    ''' Only PlayBack and Normal sessions get handling here. A playback ends by restoring the menus
    ''' and buttons and then running _completedHandlers if any are set.
    ''' </summary>
    Friend Sub ApplyPlaybackState(ByVal userclass As MessageStyle, ByVal optionEndConnect As Boolean, ByVal optionSendDTC As Boolean, ByVal Playback As Boolean)
        If userclass = MessageStyle.PlayBack Then
            ReportStatus(StringTable.GetString(-1388842365))
            GetLiveGridValuesMenuItem().Checked = Playback
            GetLogToFileMenuItem().Checked = optionEndConnect
            GetMenuItemSlot68().Checked = optionSendDTC
            _playbackPending = False
            _loadState = StringTable.GetString(-1388884528)
            Menu = GetAppMainMenu()
            GetButtonSlot45().Enabled = True
            GetButtonSlot46().Enabled = True
            GetPlaybackButton().Enabled = True
            GetScanButton().Enabled = True
            GetSendMessageButton().Enabled = True
            If _completedHandlers IsNot Nothing Then
                _completedHandlers.Invoke()

            End If

        Else

            If userclass = MessageStyle.Normal Then


                StopScan()

            End If
        End If

    End Sub

    Public Sub OnSessionClosed(ByVal sender As Object, ByVal e As ScanDoneArgs)

        Dim argsList(3) As Object

        Try
            If _activeSession IsNot Nothing Then

                ' The session is cancelled and the field is cleared before the UI update runs. A
                ' second closed event for the same session then finds Nothing and is ignored, so
                ' the controls are restored only once.
                _activeSession.SetCancelled(True)
                _activeSession = Nothing
                argsList(0) = e.GetMode()
                argsList(1) = e.GetRecordFlag()
                argsList(2) = e.GetOptionFlag()
                argsList(3) = e.GetReferenceFlag()

                ' The array order must match the parameters of ApplyPlaybackState. RecordFlag maps
                ' to optionEndConnect, OptionFlag to optionSendDTC, and ReferenceFlag to Playback,
                ' which is the same menu mapping HandleSessionError uses.
                Me.Invoke(New SessionStateDelegate(AddressOf ApplyPlaybackState), argsList)
            End If
        Catch ex As Exception
            Program.ShowException(ex)
        End Try

    End Sub
    Public Shared Function DecodeScaledValueA(ByVal A As Byte, ByVal b As Byte, ByVal C As Byte, ByVal d As Byte) As Double

        Dim valArg As Double

        Dim valCmd As Double

        ' Each byte contributes only its low 7 bits. valArg ranges from 0 to 255 and valCmd from 0
        ' to 8191. Example: A=1, b=&H10, C=0, d=100 gives valArg 144, valCmd 100, and
        ' (100+500)*144/10000 = 8.64.
        valArg = CDbl((A And &H1) * &H80 + (b And &H7F))

        valCmd = CDbl((C And &H3F) * &H80 + (d And &H7F))

        Return CDbl((valCmd + 500) * valArg) / CDbl(10000)

    End Function
    Public Shared Function DecodeVoltageReading(ByVal A As Byte, ByVal B As Byte) As Double

        Dim valArg As Double
        Dim valCmd As Double
        Dim result As Double


        ' valArg is a 10-bit value from 0 to 1023. valCmd keeps bits 3 to 5 of A unshifted, so it
        ' is one of 0, 8, 16 ... 56. Example: A=&H09, B=0 gives 128 * 8 * 5 / 1023, about 5.005.
        valArg = CDbl((A And &H7) * &H80 + (B And &H7F))
        valCmd = A And &H38
        result = valArg * valCmd * CDbl(5) / CDbl(1023)

        Return result

    End Function

    Public Shared Function DecodeRawValue(ByVal A As Byte, ByVal B As Byte) As Double

        Dim valArg As Double

        ' This uses the same 10-bit packing as DecodeVoltageReading, so the result ranges from 0
        ' to 1023.
        valArg = CDbl((A And &H7) * &H80 + (B And &H7F))

        Return valArg

    End Function
    Public Shared Function FormatParameterText(ByVal A As Byte, ByVal b As Byte, ByVal C As Byte, ByVal d As Byte) As String
        Dim valCmd As Double
        Dim valArg As Double

        ' valCmd keeps bits 2 to 5 of A without shifting them, so it is always a multiple of 4
        ' from 0 to 60. Values with no matching case return an empty string.
        valCmd = A And &H3C
        valArg = CDbl((C And &H3F) * &H80 + (d And &H7F))
        Select Case valCmd

            Case 0
                Return String.Empty

            Case 1
                Return StringTable.GetString(-1388842334) & (valArg * 10).ToString & StringTable.GetString(-1388903947)

            Case 2
                Return StringTable.GetString(-1388842413)

            Case 3

                Return StringTable.GetString(-1388842369)

            Case 4

                Return StringTable.GetString(-1388842448) & (valArg * 10).ToString & StringTable.GetString(-1388903947)

            Case 5

                Return StringTable.GetString(-1388842449) & valArg

            Case 6

                Return StringTable.GetString(-1388841534) & valArg.ToString

            Case 7

                Return StringTable.GetString(-1388841487) & (valArg * 10).ToString & StringTable.GetString(-1388903947)

            Case Else
                Return String.Empty

        End Select

    End Function

    Public Sub ResetSession(ByVal Errormsg As String)

        If Errormsg <> String.Empty Then


            ReportStatus(Errormsg, LogLevel.Normal)
        End If


        ' An ISO15765 selection is reset to CAN, and the CAN variant is cleared, so the next
        ' session starts from plain CAN.
        If GetProtocol() = Protocol.ISO15765 Then

            SetProtocol(Protocol.CAN)
        End If


        ActiveCanVariant = CanVariant.None

        ' Named values that were locked are unlocked and enabled again.
        For Each session As ExpressionSettings In ScanUtilities.NamedValues
            If session.IsLocked Then
                session.IsEnabled = True
                session.IsLocked = False

            End If
        Next

        GetScanButton().Text = StringTable.GetString(-1388891821)

        ' Resources are released last, after the status and controls have been reset.
        Call ReleaseResources()

    End Sub

    Public Sub ReleaseResources()

        ' Every release step sits in its own Try, so a failure in one step still lets the later
        ' steps run.
        Try
            If ScanUtilities.LogWriter IsNot Nothing Then ScanUtilities.LogWriter.Close()
        Catch EX As Exception
        End Try

        Try
            Dim resourceStatus As Boolean
            Dim swapOpenStatus As Boolean
            Try
                ' The existence and IsOpen checks run under _outputLock. The lock is dropped
                ' before the close and taken again for it.
                Monitor.Enter(_outputLock)
                resourceStatus = IIf(ScanUtilities.SerialConnection Is Nothing, False, True)
                If resourceStatus = True Then
                    swapOpenStatus = ScanUtilities.SerialConnection.IsOpen
                End If
            Finally
                Monitor.Exit(_outputLock)
            End Try

            If resourceStatus = True Then
                If swapOpenStatus = True Then
                    Try
                        Monitor.Enter(_outputLock)
                        ScanUtilities.SerialConnection.Close()

                    Finally
                        Monitor.Exit(_outputLock)

                    End Try

                End If

            End If
        Catch ex As Exception

        End Try

        Try
            NativeApi.LastStatus = NativeApi.ReleaseHandle(NativeApi.DeviceHandle)
        Catch ex As Exception
        Finally
            NativeApi.DeviceHandle = 0
        End Try

        Try
            NativeApi.LastStatus = NativeApi.ReleaseHandle(DeviceState.DeviceHandle)
        Catch ex As Exception

        Finally
            DeviceState.DeviceHandle = 0


        End Try

        ' The channel is disconnected before the device is closed. Pass-Thru requires channels to
        ' be released before their device.
        Try
            PassThruApi.PassThruDisconnect(PassThruApi.ChannelCount)
        Catch ex As Exception
        Finally
            PassThruApi.ChannelCount = 0UI

        End Try

        Try
            Dim outputValue As UInteger
            PassThruApi.Timeout = PassThruApi.PassThruIoctl(PassThruApi.ConnectCount, 3UI, 0UI, outputValue)

            ' PassThruClose is called only when the Ioctl call returns 0.
            If PassThruApi.Timeout = 0 Then

                PassThruApi.PassThruClose(PassThruApi.ConnectCount)

            End If
        Catch ex As Exception
        Finally
            PassThruApi.ConnectCount = 0UI

        End Try

        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub OnRefreshTick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshTimer.Tick
        ' The count is written only if the previous tick recorded attempts. CInt rounds the
        ' quotient: (30 - 15) / 3 gives 5, and 7 / 3 gives 2.
        If _pendingTicks > 0 Then WriteResponseCode(CInt((ReadAttempts() - ReadSessionStep()) / 3))
        ' The attempt count is stored for the check on the next tick.
        _pendingTicks = _attempts
    End Sub

End Class
