' Holds the main form's scan-session state and the routines that start, stop and feed a scan
' through either a direct USB adapter or a PassThruApi channel. Counters, flags and the alarm data
' set each have their own Monitor lock, reached through Read/Write pairs and thin Get/Set wrappers
' that worker threads and the UI share. ToggleScan drives the start path (validation, settings
' save, StartScan) and the stop path (abort flag, session cancellation). StopScan then restores
' the UI, fires the completed handlers, closes the trace log and releases resources. The Send
' methods turn hex strings into bytes and route them by ScanUtilities.LeftPanelState, throwing on
' a nonzero native status in the USB branches.
Imports System.IO
Imports System.Reflection.Emit
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Threading

Partial Friend NotInheritable Class MainForm2
    Inherits Form

    ''' <summary>
    ''' Opened in append mode by WriteTraceLog and closed by StopScan, which ignores any error from
    ''' the close.
    ''' </summary>
    Private _logWriter As StreamWriter
    ''' <summary>
    ''' Written by SetActive, which also calls UpdateActiveState, and read by IsActive; neither
    ''' takes a lock.
    ''' </summary>
    Friend Active As Boolean

    ''' <summary>
    ''' Guarded by _counterLock and reached in this file only through ReadFrameCount and
    ''' WriteFrameCount.
    ''' </summary>
    Private _elapsedTicks As Long
    ''' <summary>
    ''' Returns the shared ScanUtilities.AlarmDataSet reference under _dataLock. The lock covers
    ''' only fetching the reference, so work done on the returned set afterwards runs outside it.
    ''' </summary>
    Public Function ReadDataSet() As DataSet
        Try

            Monitor.Enter(_dataLock)
            Return ScanUtilities.AlarmDataSet
        Finally
            Monitor.Exit(_dataLock)
        End Try


    End Function
    ''' <summary>
    ''' Replaces the shared data set under the same _dataLock that AddRow and CreateRow hold while
    ''' they touch it.
    ''' </summary>
    Public Sub WriteDataSet(ByVal dataSet As DataSet)
        Try
            Monitor.Enter(_dataLock)

            ScanUtilities.AlarmDataSet = dataSet

        Finally
            Monitor.Exit(_dataLock)
        End Try
    End Sub

    ''' <summary>
    ''' Returns _elapsedTicks under _counterLock; IncrementFrameCount and GetFrameCount both go
    ''' through this getter.
    ''' </summary>
    Public Function ReadFrameCount() As Long
        Try

            Monitor.Enter(_counterLock)
            Return _elapsedTicks
        Finally
            Monitor.Exit(_counterLock)
        End Try

    End Function
    Public Sub WriteFrameCount(ByVal value As Long)
        Try
            Monitor.Enter(_counterLock)
            _elapsedTicks = value
        Finally
            Monitor.Exit(_counterLock)
        End Try
    End Sub

    ''' <summary>
    ''' Guarded by _sessionStepLock and reached through ReadSessionStep and WriteSessionStep.
    ''' </summary>
    Private _pendingTicks As Integer
    ''' <summary>
    ''' Guarded by _responseCodeLock; GetResponseCode reads it through ReadResponseCode.
    ''' </summary>
    Private _responseCode As Integer




    ''' <summary>
    ''' ToggleScan's stop path cancels this session when it is not Nothing, and does the same for
    ''' _session.
    ''' </summary>
    Private _activeSession As ObdLogger
    Private _session As Recorder

    ''' <summary>
    ''' Returns _playbackPending under _stopRequestedLock; IsStopRequested simply forwards to this
    ''' getter.
    ''' </summary>
    Public Function ReadStopRequested() As Boolean
        Try

            Monitor.Enter(_stopRequestedLock)
            Return _playbackPending
        Finally
            Monitor.Exit(_stopRequestedLock)
        End Try

    End Function
    Public Sub WriteStopRequested(ByVal value As Boolean)
        Try

            Monitor.Enter(_stopRequestedLock)
            _playbackPending = value
        Finally
            Monitor.Exit(_stopRequestedLock)
        End Try

    End Sub

    ''' <summary>
    ''' Set to True by ToggleScan's stop path and written by SetPaused, both under _syncLock.
    ''' </summary>
    Friend IsAborted As Boolean
    ''' <summary>
    ''' Read and written by GetKeepOpen and SetKeepOpen with no lock.
    ''' </summary>
    Friend CommFailed As Boolean

    ''' <summary>
    ''' Holds the value served by ReadErrorCount and WriteErrorCount, guarded by _errorCountLock.
    ''' </summary>
    Private LastValue As Integer

    Private _attempts As Integer
    ''' <summary>
    ''' Backing field for ReadStopRequested and WriteStopRequested.
    ''' </summary>
    Private _playbackPending As Boolean

    Public Function ReadErrorCount() As Integer
        Try

            Monitor.Enter(_errorCountLock)
            Return LastValue
        Finally
            Monitor.Exit(_errorCountLock)
        End Try

    End Function
    Public Sub WriteErrorCount(ByVal value As Integer)
        Try

            Monitor.Enter(_errorCountLock)
            LastValue = value
        Finally
            Monitor.Exit(_errorCountLock)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the ResponseBytes reference under _samplesLock. The array itself is shared, so a
    ''' caller who changes its elements after this call does so without the lock.
    ''' </summary>
    Public Function ReadSamples() As Integer()
        Try

            Monitor.Enter(_samplesLock)
            Return ResponseBytes
        Finally
            Monitor.Exit(_samplesLock)
        End Try
    End Function
    Public Sub WriteSamples(ByVal values As Integer())
        Try
            Monitor.Enter(_samplesLock)
            ResponseBytes = values
        Finally
            Monitor.Exit(_samplesLock)
        End Try

    End Sub

    Public Function ReadSessionStep() As Integer
        Try
            Monitor.Enter(_sessionStepLock)
            Return _pendingTicks
        Finally
            Monitor.Exit(_sessionStepLock)
        End Try
    End Function

    Public Sub WriteSessionStep(ByVal value As Integer)
        Try
            Monitor.Enter(_sessionStepLock)
            _pendingTicks = value
        Finally
            Monitor.Exit(_sessionStepLock)
        End Try
    End Sub

    Public Function ReadResponseCode() As Integer
        Try
            Monitor.Enter(_responseCodeLock)
            Return _responseCode
        Finally
            Monitor.Exit(_responseCodeLock)
        End Try
    End Function

    Public Sub WriteResponseCode(ByVal value As Integer)
        Try
            Monitor.Enter(_responseCodeLock)
            _responseCode = value
        Finally
            Monitor.Exit(_responseCodeLock)
        End Try
    End Sub

    Public Function ReadAttempts() As Integer
        Try
            Monitor.Enter(_attemptsLock)

            Return _attempts
        Finally
            Monitor.Exit(_attemptsLock)
        End Try
    End Function
    Public Sub WriteAttempts(ByVal value As Integer)
        Try
            Monitor.Enter(_attemptsLock)
            _attempts = value
        Finally
            Monitor.Exit(_attemptsLock)
        End Try
    End Sub


    ''' <summary>
    ''' Passes buffer(0) together with count, so the native write starts at the array's first
    ''' element. _readLock is held for the whole call, so only one caller at a time goes through
    ''' this method. SendFramedHex's USB branch uses it.
    ''' </summary>
    Public Function ReadAdapterBytes(ByVal port As Integer, ByRef buffer() As Byte, ByVal count As Integer, ByRef written As Integer) As Integer
        Try
            Monitor.Enter(_readLock)
            Return NativeApi.WriteBytes(port, buffer(0), count, written)
        Finally
            Monitor.Exit(_readLock)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as ReadAdapterBytes but is serialized on _writeLock. A text call
    ''' and a byte call can therefore run at the same time.
    ''' </summary>
    Public Function ReadAdapterText(ByVal port As Integer, ByVal text As String, ByVal count As Integer, ByRef written As Integer) As Integer
        Try
            Monitor.Enter(_writeLock)
            Return NativeApi.WriteText(port, text, count, written)
        Finally
            Monitor.Exit(_writeLock)
        End Try
    End Function
    ''' <summary>
    ''' Appends row to the first table of the shared data set. The Nothing check takes and releases
    ''' _dataLock through ReadDataSet. The lock is then taken again for the table check and the add.
    ''' An empty Tables collection throws before anything is added.
    ''' </summary>
    Public Sub AddRow(ByVal row As DataRow)
        If ReadDataSet() Is Nothing Then
            Throw New Exception(StringTable.GetText(-1388860047))
        End If
        Try
            Monitor.Enter(_dataLock)
            If ScanUtilities.AlarmDataSet.Tables.Count = 0 Then Throw New Exception(StringTable.GetText(-1388860133))
            ScanUtilities.AlarmDataSet.Tables(0).Rows.Add(row)
        Finally
            Monitor.Exit(_dataLock)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new row from the first table's schema without adding it; pair it with AddRow to
    ''' insert it. Throws when there is no data set, when there is no table, or when NewRow yields
    ''' Nothing.
    ''' </summary>
    Public Function CreateRow() As DataRow
        If ReadDataSet() Is Nothing Then
            Throw New Exception(StringTable.GetText(-1388860047))
        End If
        Dim row As DataRow
        Try
            Monitor.Enter(_dataLock)
            If ScanUtilities.AlarmDataSet.Tables.Count = 0 Then Throw New Exception(StringTable.GetText(-1388860133))
            row = ScanUtilities.AlarmDataSet.Tables(0).NewRow()
            If row Is Nothing Then Throw New Exception(StringTable.GetText(-1388860121))
        Finally
            Monitor.Exit(_dataLock)
        End Try
        ' row is assigned only inside the Try, and every failure throws before this point, so
        ' Return always sees a value that was set.
        Return row
    End Function

    ''' <summary>
    ''' Adds one through ReadFrameCount and then WriteFrameCount. _counterLock is held during each
    ''' of the two calls but released between them. For example, a count of 41 becomes 42.
    ''' </summary>
    Public Sub IncrementFrameCount()
        Try
            WriteFrameCount(ReadFrameCount() + 1)
        Finally
        End Try
    End Sub
    Public Function GetFrameCount() As Long
        Try
            Return ReadFrameCount()
        Finally
        End Try
    End Function
    Public Function IsStopRequested() As Boolean
        Try
            Return ReadStopRequested()
        Finally
        End Try
    End Function
    Public Function GetErrorCount() As Integer
        Try
            Return ReadErrorCount()
        Finally
        End Try
    End Function
    Public Sub SetErrorCount(ByVal value As Integer)
        Try
            WriteErrorCount(value)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes IsAborted under _syncLock, the same lock ToggleScan's stop path uses for this flag.
    ''' </summary>
    Public Sub SetPaused(ByVal value As Boolean)
        Try
            Monitor.Enter(_syncLock)
            IsAborted = value
        Finally
            Monitor.Exit(_syncLock)
        End Try
    End Sub
    Public Function GetSamples() As Integer()
        Try
            Return ReadSamples()
        Finally
        End Try
    End Function

    Public Sub SetKeepOpen(ByVal value As Boolean)
        CommFailed = value
    End Sub
    Public Function GetKeepOpen() As Boolean
        Return CommFailed
    End Function
    ''' <summary>
    ''' Active is set before UpdateActiveState runs, so that call sees the new value.
    ''' </summary>
    Public Sub SetActive(ByVal value As Boolean)
        Active = value
        UpdateActiveState()
    End Sub
    Public Function IsActive() As Boolean
        Return Active
    End Function

    Public Function GetInputLength() As Integer
        Return Me.GetHexRequestTextBox().TextLength
    End Function
    ''' <summary>
    ''' When called from a thread other than the one that owns the text box, runs GetInputLength on
    ''' the owning thread through Invoke and waits for its result. Otherwise it reads TextLength
    ''' directly.
    ''' </summary>
    Public Function GetInputLengthSafe() As Integer
        Try
            If Me.GetHexRequestTextBox().InvokeRequired Then
                Return CInt(Me.GetHexRequestTextBox().Invoke(New IntGetter(AddressOf GetInputLength)))
            Else
                Return Me.GetHexRequestTextBox().TextLength
            End If
        Finally
        End Try
    End Function
    Public Function GetInputText() As String
        Return Me.GetHexRequestTextBox().Text
    End Function
    ''' <summary>
    ''' Uses the same marshaling as GetInputLengthSafe, returning the request text box's Text.
    ''' </summary>
    Public Function GetInputTextSafe() As String
        Try
            If Me.GetHexRequestTextBox().InvokeRequired Then
                Return CStr(Me.GetHexRequestTextBox().Invoke(New StringGetter(AddressOf GetInputText)))
            Else
                Return Me.GetHexRequestTextBox().Text
            End If
        Finally
        End Try
    End Function

    Public Function GetOutputText() As String
        Return Me.GetTextBoxSlot54().Text
    End Function
    ''' <summary>
    ''' Uses the same marshaling pattern for the text box returned by GetTextBoxSlot54.
    ''' </summary>
    Public Function GetOutputTextSafe() As String
        Try
            If Me.GetTextBoxSlot54().InvokeRequired Then
                Return CStr(Me.GetTextBoxSlot54().Invoke(New TextGetter(AddressOf GetOutputText)))
            Else
                Return Me.GetTextBoxSlot54().Text
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Adds one to _attempts through ReadAttempts and WriteAttempts; _attemptsLock is released
    ''' between the read and the write.
    ''' </summary>
    Public Function IncrementAttempts()
        Try
            WriteAttempts(ReadAttempts() + 1)
        Finally
        End Try
    End Function

    Public Function GetAttempts() As Integer
        Try
            Return ReadAttempts()
        Finally
        End Try
    End Function
    Public Function GetResponseCode() As Integer
        Try
            Return ReadResponseCode()
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads _protocolKind without taking _protocolLock, which only SetProtocol and
    ''' SetSecondaryProtocol hold.
    ''' </summary>
    Friend Function GetProtocol() As Protocol
        Return Me._protocolKind
    End Function

    Friend Sub SetProtocol(ByVal value As Protocol)
        Try
            Monitor.Enter(_protocolLock)
            _protocolKind = value
        Finally
            Monitor.Exit(_protocolLock)
        End Try
    End Sub

    Friend Function GetSecondaryProtocol() As Protocol
        Return Me._secondaryProtocol
    End Function
    ''' <summary>
    ''' Shares _protocolLock with SetProtocol, so the two setters exclude each other.
    ''' </summary>
    Friend Sub SetSecondaryProtocol(ByVal value As Protocol)
        Try
            Monitor.Enter(_protocolLock)

            _secondaryProtocol = value
        Finally
            Monitor.Exit(_protocolLock)
        End Try
    End Sub


    ''' <summary>
    ''' Multicast delegate built by AddStatusHandler and RemoveStatusHandler.
    ''' </summary>
    Private _statusHandlers As StatusHandler

    ''' <summary>
    ''' Synchronized makes the method lock on the form instance, so concurrent add and remove calls
    ''' don't lose updates to the delegate chain. Combining with a Nothing chain yields just the new
    ''' handler.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddStatusHandler(ByVal handler As StatusHandler)
        _statusHandlers = CType([Delegate].Combine(_statusHandlers, handler), StatusHandler)
    End Sub
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveStatusHandler(ByVal handler As StatusHandler)
        ' Delegate.Remove returns Nothing once the last handler is removed.
        _statusHandlers = CType([Delegate].Remove(_statusHandlers, handler), StatusHandler)
    End Sub
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddCompletedHandler(ByVal handler As CompletedHandler)
        _completedHandlers = CType([Delegate].Combine(_completedHandlers, handler), CompletedHandler)
    End Sub
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveCompletedHandler(ByVal handler As CompletedHandler)
        _completedHandlers = CType([Delegate].Remove(_completedHandlers, handler), CompletedHandler)
    End Sub
    ''' <summary>
    ''' Returns True when the scan button shows the label that ToggleScan sets after a scan starts.
    ''' </summary>
    Public Function IsStartLabel() As Boolean
        Return Me.GetScanButton().Text = StringTable.GetText(-1388891829)
    End Function

    ''' <summary>
    ''' The button label picks the branch. The label that StopScan restores starts a scan, and any
    ''' other label stops it. For example, clicking while a scan runs sets IsAborted, cancels both
    ''' sessions and shows an interim label until StopScan resets it.
    ''' </summary>
    Public Sub ToggleScan()
        Try
            If Me.GetScanButton().Text = StringTable.GetText(-1388891821) Then
                Try
                    ' An empty ECU selection, or an exception while reading the combo box, shows
                    ' the same message and leaves the scan unstarted.
                    If Me.GetEcuComboBox().Text = String.Empty Then

                        MessageBox.Show(StringTable.GetText(-1388859685))
                        Return
                    End If
                Catch comboError As Exception
                    MessageBox.Show(StringTable.GetText(-1388859685))
                    Return
                End Try

                PrepareScan()
                ' ValidateAdapter and ValidateSettings return True to signal that the start must
                ' be abandoned, in which case nothing after them runs.
                If ValidateAdapter() Then Return
                If ValidateSettings() Then Return

                ' Settings are saved before the label changes and StartScan runs, so the values in
                ' use are persisted first.
                ScanUtilities.AppSettings.SaveToFile()
                Me.GetScanButton().Text = StringTable.GetText(-1388891829)
                ' PerfTicks is reset so that each scan starts its count at zero.
                ScanUtilities.PerfTicks = 0
                StartScan()

            Else
                Try
                    ' IsAborted is set under _syncLock before either session is cancelled.
                    Monitor.Enter(_syncLock)
                    IsAborted = True
                Finally
                    Monitor.Exit(_syncLock)
                End Try

                If _activeSession IsNot Nothing Then
                    _activeSession.SetCancelled(True)
                End If
                If _session IsNot Nothing Then
                    _session.SetCancelled(True)
                End If
                ' This label differs from the start label, so further clicks keep taking this stop
                ' branch until StopScan restores the start label.
                Me.GetScanButton().Text = StringTable.GetText(-1388859760)
            End If
        Catch ex As Exception
            ' Any exception in either branch is reported as a failure and ends in StopScan, which
            ' resets the UI and releases resources.
            ReportStatus(ex.Message, LogLevel.Failure)
            StopScan()
        End Try
    End Sub


    ''' <summary>
    ''' The alarm list and the status label take the same color, so they always change together.
    ''' </summary>
    Private Sub SetStatusColor(ByVal statusColor As Color)
        Me.GetAlarmListBox().BackColor = statusColor
        Me.GetStatusLabel().BackColor = statusColor
    End Sub

    Friend Sub OnScanClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleScan()
    End Sub

    ''' <summary>
    ''' Opens a PassThru device, reports its firmware version and a value read by ioctl, and
    ''' connects a channel with arguments chosen by protocol. It runs the MUTII exchange when that
    ''' protocol is selected, then disconnects and closes. Each checked failure throws
    ''' InvalidOperationException with the adapter's last error text appended.
    ''' </summary>
    Private Sub RunInitSequence()
        Dim deviceName As String = Nothing
        Dim deviceId As Int32

        PassThruApi.Timeout = PassThruApi.PassThruOpen(deviceName, deviceId)

        If PassThruApi.Timeout <> 0 Then
            Dim errorText As String
            ' PassThruGetLastError fills this 80-space buffer, which is appended to the exception
            ' message as returned.
            errorText = Space(80)
            PassThruApi.PassThruGetLastError(errorText)
            Throw New System.InvalidOperationException(StringTable.GetText(-1388859767) & errorText)
        End If
        ReportStatus(StringTable.GetText(-1388859736))


        Dim firmwareVersion As String = Space(80)
        Dim dllVersion As String = Space(80)
        Dim apiVersion As String = Space(80)
        PassThruApi.Timeout = PassThruApi.PassThruReadVersion(deviceId, firmwareVersion, dllVersion, apiVersion)
        If PassThruApi.Timeout <> 0 Then
            Dim errorText As String
            errorText = Space(80)
            PassThruApi.PassThruGetLastError(errorText)
            ' From here on the device is open, so every checked failure closes it before throwing.
            PassThruApi.PassThruClose(deviceId)
            Throw New System.InvalidOperationException(StringTable.GetText(-1388859826) & errorText)
        End If
        ' TrimNullString strips the padding from the fixed-width buffer before the version is
        ' shown.
        ReportStatus(StringTable.GetText(-1388859806) & PassThruApi.TrimNullString(firmwareVersion))

        Dim vcmBaud As Integer
        PassThruApi.Timeout = PassThruApi.PassThruIoctl(deviceId, 3, 0, vcmBaud)
        If PassThruApi.Timeout <> 0 Then
            Dim errorText As String
            errorText = Space(80)
            PassThruApi.PassThruGetLastError(errorText)
            PassThruApi.PassThruClose(deviceId)
            Throw New System.InvalidOperationException(StringTable.GetText(-1388859885) & errorText)
        End If
        ' Dividing by 1000 gives a Double, so a value of 10400 is reported as 10.4 between the two
        ' label strings.
        Me.ReportStatus(StringTable.GetText(-1388859854) & (vcmBaud / 1000).ToString() & StringTable.GetText(-1388859867))

        Dim channelId As Integer
        ' Only CAN and MUTII connect. For any other protocol no connect call is made.
        ' PassThruApi.Timeout still holds 0 from the ioctl check, so the check below passes and
        ' channelId stays 0.
        Select Case GetProtocol()
            Case Protocol.CAN
                PassThruApi.Timeout = PassThruApi.PassThruConnect(deviceId, 5, 0, 500000, channelId)
            Case Protocol.MUTII
                PassThruApi.Timeout = PassThruApi.PassThruConnect(deviceId, 3, 512, 15625, channelId)
        End Select

        If PassThruApi.Timeout <> 0 Then
            Dim errorText As String
            errorText = Space(80)
            PassThruApi.PassThruGetLastError(errorText)
            PassThruApi.PassThruClose(deviceId)
            Throw New System.InvalidOperationException(StringTable.GetText(-1388859859) & errorText)
        End If
        ReportStatus(StringTable.GetText(-1388867124))

        Dim status As Integer
        Dim filterMask As PassThruApi.FilterMask
        Dim filterId As Integer
        Dim versionInfo As PassThruApi.VersionPair
        ' This MUTII-only block sets four channel ioctl values, starts a filter and reads a byte
        ' through ioctl. It then alternates reads and writes. The status values returned by these
        ' calls are not tested.
        If GetProtocol() = Protocol.MUTII Then


            status = PassThruApi.SetIoctlValue(channelId, 3, 1)
            status = PassThruApi.SetIoctlValue(channelId, 6, 750)
            status = PassThruApi.SetIoctlValue(channelId, 10, 0)
            status = PassThruApi.SetIoctlValue(channelId, 12, 0)

            ReportStatus(StringTable.GetText(-1388867103))


            ReportStatus(StringTable.GetText(-1388867175))
            filterMask.Protocol = 3
            filterMask.Flags = 0
            filterMask.DataSize = 64
            filterMask.Timestamp = 0
            filterMask.ExtraFlags = 1
            filterMask.Reserved = 0
            filterMask.Bytes = Nothing

            ' The same FilterMask structure is passed as both the mask and the pattern.
            status = PassThruApi.PassThruStartMsgFilter(channelId, 1, filterMask, filterMask, 0, filterId)
            ReportStatus(StringTable.GetText(-1388867155) & filterId)
            ReportStatus(StringTable.GetText(-1388867238))
            status = PassThruApi.ReadIoctlByte(channelId, 0, versionInfo)
            ReportStatus(StringTable.GetText(-1388867252))
            SpinWaitMilliseconds(400)
            ' The range 0 To 10 runs the loop 11 times, whether or not any reply arrives.
            For attempt As Integer = 0 To 10
                Dim msg As PassThruApi.Message
                msg.Protocol = 3
                msg.RxStatus = 2
                msg.TxFlags = 0
                msg.Timestamp = CUInt(DateTime.Now.ToOADate)
                msg.DataSize = 0
                msg.ExtraDataIndex = 1
                ' A 120-byte receive buffer, with numMsgs starting at 1 and a read timeout of 200.
                msg.RawData = New Byte(119) {}
                Dim numMsgs As Integer = 1
                Dim readTimeout As Integer = 200
                status = PassThruApi.PassThruReadMsgs(channelId, msg, numMsgs, readTimeout)
                Dim s As String
                ' The read updates numMsgs. Above zero, the first DataSize bytes are dumped, each
                ' formatted and followed by a separator, so a DataSize of 3 yields three formatted
                ' bytes.
                If numMsgs > 0 Then
                    s = String.Empty
                    s = s & StringTable.GetText(-1388867207) & CStr(numMsgs) & StringTable.GetText(-1388867223)
                    For i As Integer = 0 To CInt(msg.DataSize - 1)
                        s = s & msg.RawData(i).ToString(StringTable.GetText(-1388867321)) & StringTable.GetText(-1388891874)
                    Next
                    ReportStatus(s)
                Else
                    ReportStatus(StringTable.GetText(-1388867316) & CStr(numMsgs) & StringTable.GetText(-1388867272) & CStr(readTimeout))
                End If

                Dim request As PassThruApi.TxMessage
                request.Protocol = 3
                request.Flags = 1
                request.Timeout = 0
                request.Count = 1
                request.Interval = 1
                request.Reserved = 0
                ' A 12-byte payload whose first byte is &HFE, written once per loop pass.
                Dim ar() As Byte = {&HFE, &H0, &H0, &H0, &H0, &H0, &H0, _
                    &H0, &H0, &H0, &H0, &H0}
                request.Payload = ar

                Dim numVals As UInt32 = 1
                status = PassThruApi.PassThruWriteMsgs(channelId, request, numVals, 500)

            Next
        End If

        ' Disconnect comes before close, and both run after the MUTII block on every path that
        ' doesn't throw.
        ReportStatus(StringTable.GetText(-1388867288))
        PassThruApi.PassThruDisconnect(channelId)
        PassThruApi.PassThruClose(deviceId)
        ReportStatus(StringTable.GetText(-1388867380))
    End Sub


    ''' <summary>
    ''' When the log-to-file menu item is checked, appends _reportBuilder's contents to a file named
    ''' from LastFileName, the formatted current time and a suffix. The writer stays open in
    ''' _logWriter for StopScan to close. Writes go through a synchronized TextWriter wrapper.
    ''' </summary>
    Public Sub WriteTraceLog()

        If Me.GetLogToFileMenuItem().Checked Then
            Dim logFile As String = ScanUtilities.LastFileName & StringTable.GetText(-1388867355) & Format(Now, StringTable.GetText(-1388867425)) & StringTable.GetText(-1388867403)
            _logWriter = New StreamWriter(logFile, True)
            Dim writer As TextWriter = TextWriter.Synchronized(_logWriter)
            writer.WriteLine(_reportBuilder.ToString)
            writer.Flush()
        End If
    End Sub
    ''' <summary>
    ''' Puts the form back into its idle state. It unlocks named values, restores the label that
    ''' ToggleScan tests for a start, stops both timers, re-enables buttons and optionally plays a
    ''' sound. It then notifies the completed handlers, closes the trace log and calls
    ''' ReleaseResources last.
    ''' </summary>
    Public Sub StopScan()
        Dim setting As ExpressionSettings
        For Each setting In ScanUtilities.NamedValues
            ' Only values locked during the scan are touched; each one is re-enabled and unlocked.
            If setting.IsLocked Then

                setting.IsEnabled = True
                setting.IsLocked = False

            End If
        Next setting
        Me.GetScanButton().Text = StringTable.GetText(-1388891821)
        SetStatusColor(Color.FromName(StringTable.GetText(-1388867400)))

        Me.GetRefreshTimer().Enabled = False

        Me.GetButtonSlot45().Enabled = True
        Me.GetButtonSlot46().Enabled = True
        Me.GetPlaybackButton().Enabled = True

        _pollTimer.Stop()
        If Me.GetPlaySoundsMenuItem().Checked Then
            Dim player As New EvteTo.Sound
            EvteTo.Sound.PlayWaveFile(ScanUtilities.LogFolder & StringTable.GetText(-1388867411))
        End If
        ReportStatus(StringTable.GetText(-1388867466))
        ' Copying the delegate first means a handler removed on another thread between the check
        ' and the call can't leave Nothing to invoke.
        Dim completed As CompletedHandler = _completedHandlers
        If completed IsNot Nothing Then completed.Invoke()
        ' Lets pending UI messages run after the handlers and before the log is closed and
        ' resources are released.
        Application.DoEvents()
        Try
            ' Close errors are swallowed so that ReleaseResources still runs.
            If _logWriter IsNot Nothing Then
                _logWriter.Close()
            End If
        Catch ex As Exception
        End Try

        ReleaseResources()
    End Sub

    ''' <summary>
    ''' Converts messageHex, two hex digits per byte, into bytes and sends them along the path
    ''' chosen by LeftPanelState and the protocol. messageHex needs an even number of hex digits;
    ''' for example, "0A1B" becomes the bytes &amp;H0A and &amp;H1B. Any other panel state throws.
    ''' </summary>
    Public Sub SendHexRequest(ByVal messageHex As String, ByVal responseLength As Integer)


        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            ' DSM and OBDII over USB can pace the bytes: after an initial SampleIndex wait, a
            ' positive SampleTotal sends each byte alone after its own wait. A SampleTotal of zero
            ' sends the whole buffer in one write after the loop. For example, "0A1B" with
            ' SampleTotal 5 gives two one-byte writes.
            If GetProtocol() = Protocol.DSM OrElse GetProtocol() = Protocol.OBDII Then
                Dim sAsciiMsg As String = messageHex
                Dim iLength As Integer = CInt(sAsciiMsg.Length / 2)
                Dim aSendMsg(iLength - 1) As Byte
                Dim bytesWritten As Integer
                SpinWaitMilliseconds(ScanUtilities.SampleIndex)
                For i As Integer = 0 To sAsciiMsg.Length - 1 Step 2
                    aSendMsg(i / 2) = ObdLogger.ParseHexByte(sAsciiMsg.Chars(i) & sAsciiMsg.Chars(i + 1))
                    If ScanUtilities.SampleTotal > 0 Then
                        SpinWaitMilliseconds(ScanUtilities.SampleTotal)
                        NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, aSendMsg(CInt(i / 2)), 1, bytesWritten)
                        ' A nonzero LastStatus converts to True and is raised with the status
                        ' value appended.
                        If NativeApi.LastStatus Then Throw New System.ApplicationException(StringTable.GetText(-1388867474) & NativeApi.LastStatus.ToString())
                    End If
                Next
                If ScanUtilities.SampleTotal = 0 Then
                    Dim totalWritten As Integer
                    NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, aSendMsg(0), iLength, totalWritten)
                    If NativeApi.LastStatus Then Throw New System.ApplicationException(StringTable.GetText(-1388867474) & NativeApi.LastStatus.ToString())
                End If
            Else
                ' Other protocols over USB parse every byte first and then send them in a single
                ' write.
                Dim ilen As Integer = CInt(messageHex.Length() / 2)
                Dim aMsg(ilen - 1) As Byte
                For i As Integer = 0 To messageHex.Length - 1 Step 2
                    aMsg(i / 2) = ObdLogger.ParseHexByte(messageHex.Chars(i) & messageHex.Chars(i + 1))
                Next
                Dim written As Integer
                NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, aMsg(0), ilen, written)
                If (NativeApi.LastStatus) Then Throw New System.ApplicationException(StringTable.GetText(-1388867474) & NativeApi.LastStatus.ToString())
            End If
        ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru AndAlso GetProtocol() = Protocol.CAN Then
            ' CAN over PassThru packs the bytes into a fixed 12-byte payload, so at most 24 hex
            ' digits fit and shorter input leaves the remaining bytes zero. An ioctl call on the
            ' channel precedes the write, and the write's last argument comes from
            ' PassThruApi.ClientId.
            Dim canMessage As PassThruApi.TxMessage
            canMessage.Protocol = 5
            canMessage.Flags = 0
            canMessage.Timeout = 0
            canMessage.Count = 0
            canMessage.Interval = 12
            canMessage.Reserved = 0
            Dim sAsciiMsg As String = messageHex
            Dim iLength As Integer = CInt(sAsciiMsg.Length / 2)
            Dim aMsg(11) As Byte
            For i As Integer = 0 To sAsciiMsg.Length - 1 Step 2
                aMsg(i / 2) = ObdLogger.ParseHexByte(sAsciiMsg.Chars(i) & sAsciiMsg.Chars(i + 1))
            Next
            canMessage.Payload = aMsg
            Dim NumVals As UInt32 = CType(1, UInt32)
            PassThruApi.DeviceId = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8, 0, 0)
            PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, canMessage, NumVals, CUInt(PassThruApi.ClientId))
        ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then

            ' Other protocols over PassThru use the same 12-byte payload and ioctl-then-write
            ' order, with a write argument of 1000.
            Dim txMessage As PassThruApi.TxMessage

            txMessage.Protocol = 3
            txMessage.Flags = 0
            txMessage.Timeout = 0
            txMessage.Count = 0
            txMessage.Interval = 1
            txMessage.Reserved = 0

            Dim sAsciiMsg As String = messageHex
            Dim iLength As Integer = CInt(sAsciiMsg.Length / 2)
            Dim aMsg(11) As Byte
            For i As Integer = 0 To sAsciiMsg.Length - 1 Step 2
                aMsg(i / 2) = ObdLogger.ParseHexByte(sAsciiMsg.Chars(i) & sAsciiMsg.Chars(i + 1))
            Next
            txMessage.Payload = aMsg
            ' Replaces the Interval of 1 set above with the byte count, so "0A1B" gives 2.
            txMessage.Interval = CUInt(iLength)
            Dim NumVals As UInt32 = CType(1, UInt32)
            PassThruApi.DeviceId = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8, 0, 0)
            PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, txMessage, NumVals, 1000)
        Else
            Throw New Exception(StringTable.GetText(-1388867530))
        End If
    End Sub


    ''' <summary>
    ''' Opens the log file in append mode, writes one line and closes it on each call, so no handle
    ''' stays open between lines.
    ''' </summary>
    Private Sub AppendLogLine(ByVal line As String)


        Dim writer As New StreamWriter(ScanUtilities.LogFolder & StringTable.GetText(-1388866598), True)

        writer.WriteLine(line)
        writer.Close()

    End Sub



    ''' <summary>
    ''' Sends one byte, either as a single native write over USB or as a 12-byte PassThru payload
    ''' whose first byte is value and the rest zero. CByte raises OverflowException for values
    ''' outside 0 to 255, and other panel states send nothing.
    ''' </summary>
    Public Sub SendSingleByte(ByVal value As Integer)


        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            Dim count As Integer = 1
            Dim buffer(0) As Byte
            buffer(0) = CByte(value)
            Dim written As Integer

            NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, buffer(0), count, written)
            If NativeApi.LastStatus Then Throw New System.ApplicationException(StringTable.GetText(-1388867474) & NativeApi.LastStatus.ToString())

        ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
            Dim txMessage As PassThruApi.TxMessage
            txMessage.Protocol = 3
            txMessage.Flags = 1
            txMessage.Timeout = 0
            txMessage.Count = 1
            txMessage.Interval = 1
            txMessage.Reserved = 0
            Dim ar(11) As Byte
            ar(0) = CByte(value)
            txMessage.Payload = ar
            Dim NumVals As UInt32 = CType(1, UInt32)
            PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, txMessage, NumVals, 1000)


        End If




    End Sub


    ''' <summary>
    ''' Writes text plus a terminator string to ScanUtilities.SerialConnection under _outputLock, so
    ''' concurrent writes don't interleave. It always returns Nothing.
    ''' </summary>
    Public Function WriteOutput(ByVal text As String) As String
        Try
            Monitor.Enter(_outputLock)
            ScanUtilities.SerialConnection.Write(text & StringTable.GetText(-1388866613))

        Finally
            Monitor.Exit(_outputLock)
        End Try
        Return Nothing
    End Function

    Public Sub SendHexMessage(ByVal messageHex As String)

        SendFramedHex(messageHex, True)
    End Sub
    ''' <summary>
    ''' When addFrame is True, prefixes a header string and the byte count, then appends
    ''' ComputeChecksum over the framed text. The count and the checksum use the same format string.
    ''' For example, "0A1B" has 4 digits, so a count of 2 goes into the header before the checksum
    ''' is computed.
    ''' </summary>
    Public Sub SendFramedHex(ByVal messageHex As String, ByVal addFrame As Boolean)
        If addFrame Then
            messageHex = StringTable.GetText(-1388866573) & CInt(messageHex.Length / 2).ToString(StringTable.GetText(-1388867321)) & messageHex
            messageHex = messageHex & (ComputeChecksum(messageHex)).ToString(StringTable.GetText(-1388867321))


        End If
        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            Dim length As Integer = CInt(messageHex.Length / 2)
            Dim buffer(length - 1) As Byte
            For i As Integer = 0 To messageHex.Length - 1 Step 2
                buffer(i / 2) = ObdLogger.ParseHexByte(messageHex.Chars(i) & messageHex.Chars(i + 1))
            Next
            Dim written As Integer

            ' The USB branch goes through ReadAdapterBytes, so it is serialized on _readLock,
            ' unlike the direct writes in SendHexRequest.
            NativeApi.LastStatus = Me.ReadAdapterBytes(NativeApi.DeviceHandle, buffer, length, written)
            If NativeApi.LastStatus Then Throw New System.ApplicationException(StringTable.GetText(-1388867474) & NativeApi.LastStatus.ToString())
        ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
            ' The PassThru payload is fixed at 12 bytes, as in SendHexRequest, so the framed text
            ' must fit in 24 hex digits.
            Dim txMessage As PassThruApi.TxMessage
            txMessage.Protocol = 3
            txMessage.Flags = 1
            txMessage.Timeout = 0
            txMessage.Count = 1
            txMessage.Interval = 1
            txMessage.Reserved = 0

            Dim length As Integer = CInt(messageHex.Length / 2)
            Dim buffer(11) As Byte
            For i As Integer = 0 To messageHex.Length - 1 Step 2
                buffer(i / 2) = ObdLogger.ParseHexByte(messageHex.Chars(i) & messageHex.Chars(i + 1))
            Next
            txMessage.Payload = buffer

            Dim NumVals As UInt32 = CType(1, UInt32)

            PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, txMessage, NumVals, 1000)
        End If

    End Sub

    ''' <summary>
    ''' Accepts only CAN or ISO15765. Sends request, then waits for the two patterns in order,
    ''' passing 20 as the retry count. If any exception arises, the request is sent once more and
    ''' both waits repeat; a second failure propagates to the caller.
    ''' </summary>
    Public Sub SendTwoPartRequest(ByVal request As String, ByVal firstPattern As String, ByVal firstExpected As String, ByVal secondPattern As String, ByVal secondExpected As String)

        If GetProtocol() <> Protocol.CAN AndAlso GetProtocol() <> Protocol.ISO15765 Then
            Throw New System.Exception(StringTable.GetText(-1388866588))
        End If

        SendHexRequest(request, 12)

        Dim retries As Integer = 20

        Try
            WaitForMatch(firstPattern, firstExpected, retries)
            WaitForMatch(secondPattern, secondExpected, retries)

        Catch ex As Exception

            SendHexRequest(request, 12)
            WaitForMatch(firstPattern, firstExpected, retries)
            WaitForMatch(secondPattern, secondExpected, retries)
        End Try
    End Sub

    ''' <summary>
    ''' Multicast delegate managed by AddCompletedHandler and RemoveCompletedHandler and invoked by
    ''' StopScan.
    ''' </summary>
    Dim _completedHandlers As CompletedHandler
End Class
