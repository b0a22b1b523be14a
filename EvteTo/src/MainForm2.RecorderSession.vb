Imports System.IO
Imports System.IO.Ports
Imports System.Threading

Partial Friend NotInheritable Class MainForm2
    Inherits Form

#Region "Variables"
    Private _workerThread As Thread
#End Region

#Region "Input and CAN Bus"

    Friend Sub CheckSupportedPids()
        If IsAborted Then Exit Sub

        ReportStatus("Check Supported PIDs...")

        Dim namesFor1D() As String = {"", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", ""}

        Dim namesFor13() As String = {"", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", "",
                                      "", "", "", "", "", "", "", ""}

        Dim pidBase As Integer = 0
        Dim has13 As Boolean = False
        Dim has1D As Boolean = False

        ' Everything is hidden first, so any PID not reported in a returned bitmap stays hidden.
        ' This includes PIDs past the last block read.
        For Each item As ExpressionSettings In ScanUtilities.NamedValues
            item.IsVisible = False
        Next

        Dim offset As Integer
        Dim byteIndex As Integer
        Dim bit As Integer
        Dim pidOffset As Integer

        Do
            If IsAborted Then Exit Sub

            If GetProtocol() = Protocol.CAN Then
                SendRequest(True, "" & pidBase.ToString("x2"), True, 12)
            Else
                SendRequest(True, "" & pidBase.ToString("x2"), True, 10)
            End If

            ' The CAN request expects two more reply bytes than the other protocols, and its
            ' bitmap is read two bytes further in. Both values must change together.
            If GetProtocol() = Protocol.CAN Then
                offset = 7
            Else
                offset = 5
            End If

            For byteIndex = 0 To 3
                For bit = 7 To 0 Step -1
                    ' Bit 7 of each bitmap byte is the lowest PID in that byte. For example, byte
                    ' 2, bit 3 gives 2*8 + (8-3) = 21, which is PID pidBase+21. Byte 3, bit 0
                    ' gives offset 32, the next block's base.
                    pidOffset = byteIndex * 8 + (8 - bit)

                    If (ResponseBytes(offset + byteIndex) And 2 ^ bit) <> 0 Then
                        For Each item As ExpressionSettings In ScanUtilities.NamedValues
                            ' Prefix must hold at least two characters, or Substring throws. Its
                            ' first two characters are matched as the PID number.
                            If ObdLogger.ParseHexByte(item.Prefix.Substring(0, 2)) = pidBase + pidOffset Then
                                AppendLogLine("" & item.GetCommand() & "" & item.Prefix & "" & item.ElementName & "" & item.SourceName & "")
                                item.IsVisible = True
                            End If
                        Next
                    Else
                        For Each item As ExpressionSettings In ScanUtilities.NamedValues
                            If ObdLogger.ParseHexByte(item.Prefix.Substring(0, 2)) = pidBase + pidOffset Then item.IsVisible = False
                        Next
                    End If

                    ' These checks apply to the first block only: offset 19 is PID &H13 and offset
                    ' 29 is PID &H1D.
                    If pidBase = 0 AndAlso pidOffset = 19 AndAlso (ResponseBytes(offset + byteIndex) And 2 ^ bit) <> 0 Then
                        has13 = True
                    ElseIf pidBase = 0 AndAlso pidOffset = 29 AndAlso (ResponseBytes(offset + byteIndex) And 2 ^ bit) <> 0 Then
                        has1D = True
                    End If
                Next
            Next

            ' The last bitmap bit says whether the next 32-PID block exists. The bases run 0, 32,
            ' ... 224, and the loop stops at 256 or at the first block whose bit is clear.
            If (ResponseBytes(offset + 3) And 1) <> 0 Then
                pidBase += 32
            Else
                pidBase = -1
            End If
        Loop While pidBase <> -1 AndAlso pidBase <> 256

        ' Only one hide list is applied. When both PIDs are reported, the &H13 list wins.
        If has13 Then
            For Each elementName As String In namesFor13
                For Each item As ExpressionSettings In ScanUtilities.NamedValues
                    If item.ElementName = elementName Then
                        item.IsVisible = False
                        Exit For
                    End If
                Next
            Next
        ElseIf has1D Then
            For Each elementName As String In namesFor1D
                For Each item As ExpressionSettings In ScanUtilities.NamedValues
                    If item.ElementName = elementName Then
                        item.IsVisible = False
                        Exit For
                    End If
                Next
            Next
        End If

        ' The grid must be touched only from its own thread, so a call from any other thread stops
        ' here with an exception.
        If GetDisplayOptions().InvokeRequired Then
            MsgBox("")
            Throw New Exception("")
        End If

        ' This throws if an item the user enabled, with Index >= 0, did not come back as
        ' supported.
        CheckRequiredItems()

        Dim enabledCount As Integer = 0
        For Each item As ExpressionSettings In ScanUtilities.NamedValues
            If item.IsEnabled Then enabledCount += 1
        Next

        ' If the user enabled nothing, every supported item becomes enabled by default.
        If enabledCount = 0 Then
            For Each item As ExpressionSettings In ScanUtilities.NamedValues
                item.IsEnabled = item.IsVisible
            Next
        End If

    End Sub

    Friend Sub CheckRequiredItems()
        For Each objPID As ExpressionSettings In ScanUtilities.NamedValues

            If objPID.IsEnabled AndAlso Not objPID.IsVisible AndAlso objPID.Index >= 0 Then
                Dim strMessage As String = objPID.SourceName + " not in response, ECU PID map originally shows it as supported. Possibly temporary problem, try again."
                MsgBox(strMessage)
                Throw New Exception(strMessage)
            End If
        Next

    End Sub

    Friend Sub SetConnectedState(ByVal bB As Boolean)
        Dim i As Integer

        If bB Then
            ScanUtilities.ActiveProfile.LoadSettings()
            LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)
        Else

            ScanUtilities.ActiveProfile.Detach()

            ' Rows are walked from the end so a removal does not shift rows not yet checked. Row 0
            ' is never removed.
            For i = CType(GetDisplayOptions().Rows, SourceGrid.RowInfoCollection).Count - 1 To 1 Step -1
                If ScanUtilities.ActiveProfile.IndexOfEntry(CStr(CType(GetDisplayOptions().Rows(i), SourceGrid.RowInfo).Tag)) = -1 Then
                    CType(GetDisplayOptions().Rows, SourceGrid.RowInfoCollection).Remove(i)
                End If
            Next

            ' This lets the grid repaint after the rows are removed.
            Application.DoEvents()
        End If

    End Sub

    Friend Function ExecuteCommand(ByVal strMode As String) As ReadResult
        ReportStatus("Check Supported PIDs...")

        If strMode.Equals("") AndAlso Not _isSessionOpen Then

            ' The request is retried once. A second failure propagates.
            Try
                SendRequest(True, "PIDS1To31", False, 12)
            Catch ex As Exception
                SendRequest(True, "PIDS1To31", False, 12)
            End Try

            CheckSupportedPids()

        End If

        ReportStatus("Check Supported PIDs done")
    End Function

    Friend Function RunStartupSequence(ByVal strMode As String) As ReadResult
        NativeApi.ResetDevice(NativeApi.DeviceHandle)
        ReportStatus("Connect...")

        ' A link already marked active is probed with one request. On failure, Active is cleared
        ' and the full init runs. On success, init is skipped entirely.
        If Active Then

            Try
                SendRequest(True, "PIDS1To31", True, 10)

            Catch ex As Exception
                Active = False
                CommFailed = False
                GoTo slowInit
            End Try

            GoTo readEcuId
        End If

slowInit:
        ' RunDiagnosticSession ends by setting the secondary protocol to MUTII, so a later startup
        ' here waits the full 5 seconds.
        If GetSecondaryProtocol() = Protocol.MUTII Then
            ReportStatus("Reset ScanTool and Cable")
            SpinWaitMilliseconds(5000)
        End If

        SendInitSequence("0100", False, False)

        'First try fast init with 81 response else slow pattern init
        ReadData(6, 3)

        ' Without the expected first byte, the routine returns without reading the ECU ID.
        If ResponseBytes(0) = &H55 Then
            ReportStatus("Set Fast init to 3C")
        Else
            ReportStatus("No fast init response:" & ResponseBytes(0).ToString("x2"))
            GoTo skip
        End If

        ' Each accepted key pair sets its own sample values. Any other pair ends the sequence
        ' before the complement is sent.
        If ResponseBytes(1) = &H8 AndAlso ResponseBytes(2) = &H8 Then

            ScanUtilities.SampleIndex = 25
            ScanUtilities.SampleTotal = 5
            ReportStatus("Set Fast init to 3C")

        ElseIf ResponseBytes(1) = &H94 AndAlso ResponseBytes(2) = &H94 Then

            ScanUtilities.SampleIndex = 0
            ScanUtilities.SampleTotal = 0

            ReportStatus("Set Fast init to 3C")

        Else
            GoTo skip
        End If

        ' This sends the bitwise complement of the second key byte. For example, &H08 becomes &HF7
        ' and &H94 becomes &H6B.
        SendSingleByte(ResponseBytes(1) Xor &HFF)

        ReadData(2, 1)

        If ResponseBytes(0) = &HCC Then
            ReportStatus("Set Fast init to 3C")
        Else
            ReportStatus("Get fast init response " & ResponseBytes(0).ToString("x2"))
            GoTo skip
        End If

readEcuId:
        Try

            SpinWaitMilliseconds(100)

            SendRequest(True, "300100000000", True, 6)
            ' The ECU ID is byte 4 of each reply, each as two hex digits. For example, &H12 and
            ' &H34 give "1234".
            Dim strECUID1 As String = ResponseBytes(4).ToString("x2")

            SendRequest(True, "528A", True, 6)
            CurrentCommand = strECUID1 + ResponseBytes(4).ToString("x2")

            ReportStatus("ECU ID  - " & CurrentCommand, LogLevel.Normal)

        Catch ex As Exception
            CommFailed = False
        End Try

skip:

    End Function

    Friend Overloads Function RunDiagnosticSession(ByVal strMode As String, ByVal bConnectRequestFromUser As Boolean) As ReadResult
        ' The checkbox forces the quick probe path even when the link was not marked active.
        If GetCheckBoxSlot57().Checked Then Active = True

        If Active Then
            Try

                SendHexRequest("1A90", 12)
                ReadValue(2)

            Catch ex As Exception
                Active = False
                Try
                    If GetForceFastCheck().Checked Then
                        SendHexRequest("FE04", 12)
                        ReadValue(2)
                    End If
                Catch ex2 As Exception

                End Try
                GoTo resetState
            End Try

            GoTo identify
        End If

resetState:
        ' CommFailed is cleared so that only a failure from this attempt can trigger the speed
        ' fallback below.
        CommFailed = False

        If GetSecondaryProtocol() = Protocol.OBDII Then
            ReportStatus("Reset ScanTool and Cable")
            SpinWaitMilliseconds(5000)
        End If

        SendInitSequence(strMode, bConnectRequestFromUser, False)
        ReportStatus("")

        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            Try
                Select Case True
                    Case strMode.StartsWith("")
                        ReadValue(4)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(4)
                    Case strMode = ""
                        ReadValue(6)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(6)
                    Case strMode = ""
                        ReadValue(6)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(6)
                    Case strMode = ""
                        ReadValue(5)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(5)
                    Case Else
                        ReadValue(3)
                End Select
            Catch ex As Exception
                If ex.Message = "" Then
                    CommFailed = True
                Else
                    Throw ex
                End If
            End Try
        ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
            SpinWaitMilliseconds(400)
        End If

        ' As in ReadEcuInfo, the box holds one of two rates: each branch switches to the other one
        ' and writes it back to the box.
        If CommFailed AndAlso GetBaudFallbackMenuItem().Checked AndAlso GetInputBox().Text = StringTable.GetString(-1388865626) AndAlso Not IsAborted Then
            ReportStatus("", LogLevel.Normal)
            ' A non-zero status from the speed change aborts with an exception before anything is
            ' sent at the new rate.
            NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 62500)
            If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("")
            CommFailed = False
            SendHexRequest("", 12)
            ReadValue(2)
            GetInputBox().Text = StringTable.GetString(-1388864020)
            SaveSpeedSetting()
        ElseIf CommFailed AndAlso GetBaudFallbackMenuItem().Checked AndAlso GetInputBox().Text = StringTable.GetString(-1388864020) AndAlso Not IsAborted Then
            ReportStatus("", LogLevel.Normal)
            NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 15625)
            If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("")
            CommFailed = False
            SendHexRequest("1A90", 12)
            ReadValue(2)
            GetInputBox().Text = StringTable.GetString(-1388865626)
            SaveSpeedSetting()
        End If

        ' This gives the link a pause after init or the speed change, before the identification
        ' requests.
        SpinWaitMilliseconds(150)

identify:
        If Not IsAborted Then
            If strMode.StartsWith("") Then
                SendHexRequest("", 12)
                ReadDeviceReply(2)
                SendHexRequest("", 12)
                ReadDeviceReply(2)
                SendHexRequest("", 12)
                ReadDeviceReply(2)
                ' The ID is taken from LastValue after the third and fourth replies. Their order
                ' matters.
                Dim strECUID1 As String = LastValue.ToString("x2")
                SendHexRequest("", 12)
                ReadDeviceReply(2)
                CurrentCommand = strECUID1 + LastValue.ToString("x2")
                ReportStatus("ECU ID  - " & CurrentCommand, LogLevel.Normal)
                SendHexRequest("1A90", 12)
                WaitForReply()
                SendHexRequest("1A90", 12)
                WaitForReply()
                SendHexRequest("1A90", 12)
                WaitForReply()
                SetSecondaryProtocol(Protocol.MUTII)
            Else
                Select Case strMode
                    Case "", "", ""
                        SendHexRequest("", 12)
                        WaitForReply()
                        SendHexRequest("", 12)
                        WaitForReply()
                        SendHexRequest("", 12)
                        WaitForReply()
                        Dim strECUID1 As String = LastValue.ToString("x2")
                        SendHexRequest("", 12)
                        WaitForReply()
                        CurrentCommand = strECUID1 + LastValue.ToString("x2")
                        ReportStatus("ECU ID  - " & CurrentCommand, LogLevel.Normal)
                        SendHexRequest("1A90", 12)
                        WaitForReply()
                        SendHexRequest("1A90", 12)
                        WaitForReply()
                        SendHexRequest("1A90", 12)
                        WaitForReply()
                        SetSecondaryProtocol(Protocol.MUTII)
                End Select
            End If
        End If

    End Function

    Friend Function ExecuteTimedOperation(ByVal mode As String) As ReadResult
        ' The one-byte reply must be read at the lower rate, before switching back to 62500.
        NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 7812)
        If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("")

        SendHexRequest("", 12)
        ReadValue(1)
        ReportStatus("" & LastValue.ToString("x2"), LogLevel.Normal)

        NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 62500)
        If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("")

        ReportStatus("", LogLevel.Normal)
        SendHexRequest("", 12)
        SpinWaitMilliseconds(1)
    End Function

    Public Sub LogParameterRange(ByVal count As Integer)
        ' count must not exceed the length of ResponseBytes.
        For i As Integer = 0 To count - 1
            ReportStatus("" & ResponseBytes(i).ToString("x2"))
        Next
    End Sub

    Friend Function ProcessIdleRequest(ByVal mode As String) As ReadResult
        NativeApi.ResetDevice(NativeApi.DeviceHandle)
        Return ReadResult.Success
    End Function

    Friend Function ProcessStandbyRequest(ByVal mode As String) As ReadResult
        NativeApi.ResetDevice(NativeApi.DeviceHandle)
        Return ReadResult.Success
    End Function

#End Region

#Region "Session"

    Public Sub SaveLogEntry(ByRef message As String, ByRef details As String)
        ' Errors are written to the error log only while that menu option is checked.
        If GetVerboseLoggingMenuItem().Checked Then ScanUtilities.WriteErrorLog(message, details, String.Empty, String.Empty)
    End Sub

    Friend Sub StartSession(ByVal mode As ScanUtilities.PanelState, ByVal fileName As String, ByVal append As Boolean, ByVal maxSize As Long)
        Try
            ' Every callback is registered before Run or Start, because the worker may call any of
            ' them at once.
            _session = New Recorder()
            _session.SetErrorCallback(AddressOf HandleSessionError)
            _session.SetProgressCallback(AddressOf HandleProgress)
            _session.SetSampleReadyCallback(AddressOf HandleSampleReady)
            _session.SetValueChangedCallback(AddressOf HandleValueChanged)
            _session.SetConfigureAdapterCallback(AddressOf ConfigureAdapter)
            _session.SetDefaultAdapterCallback(AddressOf ConfigureAdapterDefault)
            _session.SetRawReadCallback(AddressOf ReadRaw)
            _session.SetIdleCallback(AddressOf ProcessIdleRequest)
            _session.SetDiagnosticCallback(AddressOf RunDiagnosticSession)
            _session.SetTimedCallback(AddressOf ExecuteTimedOperation)
            _session.SetStartupCallback(AddressOf RunStartupSequence)
            _session.SetStandbyCallback(AddressOf ProcessStandbyRequest)
            _session.SetObdReader(AddressOf ReadObdData)
            _session.SetCommandCallback(AddressOf ExecuteCommand)
            _session.SetEcuInfoReader(AddressOf ReadEcuInfo)
            _session.SetSsmReader(AddressOf ReadSsmData)
            _session.SetFallbackReader(AddressOf ReadUnsupported)
            _session.SetKeepOpenSetter(AddressOf SetKeepOpen)
            _session.SetKeepOpenGetter(AddressOf GetKeepOpen)
            _session.SetActiveSetter(AddressOf SetActive)
            _session.SetActiveGetter(AddressOf IsActive)
            _session.SetStatusCallback(AddressOf ReportStatus)
            _session.SetLogCallback(AddressOf ReportStatus)
            _session.SetPauseCallback(AddressOf SetPaused)
            _session.SetFileName(fileName)
            _session.SetAppend(append)
            _session.SetPanelState(mode)
            _session.SetSpeed(GetInputBox().Text)
            _session.SetParity(Parity.None)
            _session.SetStopBits(StopBits.One)
            _session.SetPortName(GetSortModeName())
            _session.SetProtocol(GetProtocol())
            _session.SetFastMode(GetPlaySoundsMenuItem().Checked)
            _session.SetMaxSize(maxSize)
            _session.SetLogRaw(GetRawDataLogMenuItem().Checked)

            ' Inline mode runs synchronously and blocks the form until Run returns. It is used
            ' only when already on the UI thread.
            If Not Me.InvokeRequired AndAlso GetDirectModeMenuItem().Checked Then
                _session.Run()
            Else
                _workerThread = New Thread(New ParameterizedThreadStart(AddressOf RunSessionThread))
                _workerThread.SetApartmentState(ApartmentState.STA)
                ' As a background thread, the worker does not keep the process alive after the
                ' form exits.
                _workerThread.IsBackground = True
                _workerThread.Priority = ThreadPriority.Highest
                _workerThread.Start(_session)
                ' The timer drains records on the UI thread every 30 ms while the worker runs.
                _pollTimer.Interval = 30
                AddHandler _pollTimer.Tick, AddressOf ProcessNextRecord
                _pollTimer.Enabled = True
                _pollTimer.Start()
            End If
        Finally
        End Try
    End Sub

    Private Sub FinishSession(ByVal recorder As Recorder)
        ' Run is always executed on the UI thread. Invoke blocks the caller until it returns.
        If Me.InvokeRequired Then
            Dim d As New SessionHandler(AddressOf FinishSession)
            Dim args(0) As Object
            args(0) = recorder
            Me.Invoke(d, args)
        Else
            recorder.Run()
        End If
    End Sub

    Public Sub ShowFailure(ByVal e As ErrorArgs)
        ' InvalidOperationException and DllNotFoundException are tested first, because the last
        ' branch matches every exception.
        If TypeOf e.GetException() Is InvalidOperationException Then
            ReportStatus(e.GetException().Message, LogLevel.Error)
            Me.BringToFront()
            MessageBox.Show(e.GetException().Message, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            StopScan()
        ElseIf TypeOf e.GetException() Is DllNotFoundException Then
            ReportStatus(e.GetException().Message, LogLevel.Error)
            StopScan()
            If MsgBox("" & Application.StartupPath & "", MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                If OsInfo.Is64BitOs() Then
                    Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus, False, -1)
                Else
                    Shell(Application.StartupPath & "", AppWinStyle.MinimizedFocus, False, -1)
                End If
                Application.Exit()
            End If
        ElseIf TypeOf e.GetException() Is Exception Then
            ReportStatus(e.GetException().Message, LogLevel.Error)
            ' Automatic reconnect happens only when not aborted, the option is on, and the link
            ' failed. PerfTicks counts attempts, and after 10000 the scan stops.
            If Not IsAborted And GetAutoReconnectMenuItem().Checked And CommFailed Then
                ScanUtilities.PerfTicks += 1
                If ScanUtilities.PerfTicks <= 10000 Then
                    ReleaseResources()
                    StartScan()
                Else
                    StopScan()
                End If
            Else
                StopScan()
            End If
        End If
    End Sub

    Public Sub HandleSessionError(ByVal sender As Object, ByVal e As ErrorArgs)
        Dim args(0) As Object
        ' Non-fatal errors are handed to the UI thread with a blocking Invoke. Fatal errors end
        ' the application.
        If Not e.IsFatal() Then
            args(0) = e
            Me.Invoke(New ResultHandler(AddressOf ShowFailure), args)
        Else
            Program.ShowException(e.GetException())
            Application.Exit()
        End If
    End Sub

    Public Sub OnStatusText(ByVal text As String)
    End Sub

    Public Sub HandleValueChanged(ByVal sender As Object, ByVal e As ValueArgs)
        Dim values(0) As Short
        Try
            If GetInputBox().InvokeRequired Then
                ' Off the UI thread, the text must convert to a Short in -32768..32767. Otherwise
                ' CShort throws before the Invoke, and the empty Finally does not stop it.
                values(0) = CShort(e.GetText())
                Dim box As TextBox = GetInputBox()
                Dim d As New StringHandler(AddressOf OnStatusText)
                Dim args(0) As Object
                args(0) = e.GetText()
                box.Invoke(d, args)
            Else
                OnStatusText(e.GetText())
            End If
        Finally
        End Try
    End Sub

    Public Sub SetProgressValue(ByVal value As Short)
        ' ProgressBar.Value throws if the value lies outside the bar's Minimum..Maximum.
        GetProgressItem().ProgressBar.Value = value
    End Sub

    Public Sub HandleProgress(ByVal sender As Object, ByVal e As ProgressArgs)
        Dim values(0) As Short
        Try
            SetProgressValue(e.GetValue())
        Finally
        End Try
    End Sub

    Public Sub BeginRecording(ByVal firstSample As Boolean)
        ' When the reset block is skipped, startTime keeps its default value, DateTime.MinValue.
        Dim startTime As DateTime
        Try
            If Not IsAborted Then
                ' A fresh start (PerfTicks 0) or a missing writer reopens the trace log and resets
                ' the timer, ticks and alarm rows. A reconnect with an open writer keeps them, so
                ' logging continues.
                If ScanUtilities.PerfTicks = 0 OrElse _logWriter Is Nothing OrElse _logWriter.BaseStream Is Nothing Then
                    Try
                        WriteTraceLog()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        IsAborted = True
                        StopScan()
                        Return
                    End Try
                    _elapsedTicks = 0
                    startTime = Now
                    If ScanUtilities.AlarmDataSet IsNot Nothing AndAlso ScanUtilities.AlarmDataSet.Tables.Count > 0 Then ScanUtilities.AlarmDataSet.Tables(0).Rows.Clear()
                    ScanUtilities.InitializePerformanceTimer()
                End If
                If GetMenuCommand35().Checked Then SetStatusColor(Color.FromArgb(68, 204, 68))
            Else
                StopScan()
                Return
            End If

            If Not IsAborted Then
                StartSession(startTime, MessageStyle.Normal, ScanUtilities.PerfTicks, False)
            Else
                StopScan()
            End If
        Catch ex As Exception
            Program.ShowException(ex)
        End Try
    End Sub

    Public Sub HandleSampleReady(ByVal sender As Object, ByVal e As SampleArgs)
        Dim args(0) As Object
        Try
            ' A session still running is cancelled and dropped before recording starts, so two
            ' sessions never run together.
            If _session IsNot Nothing AndAlso Not _session.IsCompleted() Then
                _session.SetCancelled(True)
                _session = Nothing
            End If
            args(0) = e.GetResult()
            ' Invoke blocks this worker callback until BeginRecording finishes on the UI thread.
            Me.Invoke(New BoolHandler(AddressOf BeginRecording), args)
        Catch ex As Exception
            Program.ShowException(ex)
        End Try
    End Sub

    Public Sub HandleSampleFailed(ByVal sender As Object, ByVal e As SampleArgs)
        Dim args(0) As Object
        Try
            ' The running session is cancelled the same way before the update check runs.
            If _session IsNot Nothing AndAlso Not _session.IsCompleted() Then
                _session.SetCancelled(True)
                _session = Nothing
            End If
            args(0) = e.GetResult()
            Me.Invoke(New BoolHandler(AddressOf RunUpdateCheck), args)
        Catch ex As Exception
            Program.ShowException(ex)
        End Try
    End Sub

#End Region

End Class
