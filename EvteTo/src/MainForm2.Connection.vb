' Opens a diagnostic link to a vehicle ECU through one of several adapter routes and runs each
' protocol's handshake. OpenSession is the entry point: it picks a route from
' ScanUtilities.LeftPanelState, configures a pass-through device (InitializeDevice) or a native
' USB device (ConfigureAdapter), then hands off to a protocol reader such as ReadEcuInfo,
' ReadSsmData or ReadObdData. The readers share CommFailed, IsAborted, Active, ResponseBytes and
' CurrentCommand with the rest of the form. They mostly report failure by setting CommFailed
' rather than throwing, and OpenSession checks that flag afterwards to either mark the link active
' or cancel running sessions. Adapter setup must come before any reader, because the readers use
' NativeApi.DeviceHandle or the pass-through channel that setup creates.
Imports System.IO.Ports

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
    ''' <summary>
    ''' Holds the ECU identifier text that the readers below build from reply bytes. OpenSession
    ''' clears it before starting a reader, so it stays empty when no reader fills it.
    ''' </summary>
    Public CurrentCommand As String
    ''' <summary>
    ''' Checked at the end of ReadObdData: while False, a successful OBD handshake is followed by
    ''' CheckSupportedPids.
    ''' </summary>
    Private _isSessionOpen As Boolean
#End Region

#Region "Compute Checksums"
#Region "ComputeChecksum()"
    ''// <summary>
    ''// Computes the checksum of the data (Simple)
    ''// </summary>
    ''// <param name="byData">Data to be calculated, without checksum field</param>
    ''// <returns>8-bit checksum value</returns>
    Public Function ComputeChecksum(ByVal byData() As Byte) As Byte
        ' Adds every byte into an Integer and keeps only the low 8 bits, which is the sum modulo
        ' 256. For example, bytes &H80, &H90 and &H10 sum to &H120, giving &H20. An empty array
        ' makes UBound return -1, so the loop is skipped and 0 is returned. A Nothing array throws
        ' from UBound.
        Dim iFrom As Integer = 0
        Dim iTo As Integer = UBound(byData)
        Dim byCheckSum As Integer = 0
        Dim i As Integer
        For i = iFrom To iTo
            byCheckSum += byData(i)
        Next
        ' The mask keeps CByte in range. The Integer sum itself only overflows after roughly 8.4
        ' million bytes of &HFF.
        byCheckSum = byCheckSum And &HFF
        Return CByte(byCheckSum)
    End Function
#End Region
#End Region

#Region "Connect"
    ''' <summary>
    ''' Baud rate 0 makes ConfigureAdapter take the rate from the input box and use the non-SSM4
    ''' data format.
    ''' </summary>
    Public Sub ConfigureAdapterDefault()
        ConfigureAdapter(0, False)
    End Sub

    ''' <summary>
    ''' A positive baudRate is applied directly. A value of 0 falls back to the input box, as in
    ''' ConfigureAdapter.
    ''' </summary>
    Public Sub ConfigureAdapterAt(ByVal baudRate As Integer)
        ConfigureAdapter(baudRate, False)
    End Sub

    Public Sub InitializeDevice(ByVal baudRate As Integer, ByVal isSSM4 As Boolean)
        Dim deviceName As String = Nothing
        ' Opens the pass-through device with no name given. Every later device-level call passes
        ' PassThruApi.ConnectCount as the device reference.
        Dim iRetCode As Integer = PassThruApi.PassThruOpen(deviceName, PassThruApi.ConnectCount)
        If iRetCode <> 0 Then
            ' Each failure path fills an 80-character buffer with spaces so the native call has
            ' room to write its last-error text.
            Dim dRetMsg As String = Space(80)
            PassThruApi.PassThruGetLastError(dRetMsg)
            Throw New System.InvalidOperationException(StringTable.GetString(-1388865357))
        End If

        ReportStatus(StringTable.GetString(-1388859736))

        ' Three 80-character buffers receive version strings. Only the first is reported, after
        ' TrimNullString removes its padding.
        Dim dKeyName As String = Space(80)
        Dim dKeyValue As String = Space(80)
        Dim dKeyClass As String = Space(80)

        iRetCode = PassThruApi.PassThruReadVersion(PassThruApi.ConnectCount, dKeyName, dKeyValue, dKeyClass)
        If iRetCode <> 0 Then
            Dim dRetMsg As String = Space(80)
            PassThruApi.PassThruGetLastError(dRetMsg)
            Throw New System.InvalidOperationException(StringTable.GetString(-1388859826) & dRetMsg)
        End If

        ReportStatus(StringTable.GetString(-1388864565) & PassThruApi.TrimNullString(dKeyName))

        Dim batteryVoltage As UInteger
        ' Reads a value into batteryVoltage through the output argument. The value is scaled by
        ' 1/1000 for the status line and for the limit check below.
        iRetCode = PassThruApi.PassThruIoctl(PassThruApi.ConnectCount, 3, 0, batteryVoltage)
        If iRetCode <> 0 Then
            Dim dRetMsg As String = Space(80)
            PassThruApi.PassThruGetLastError(dRetMsg)
            Throw New System.InvalidOperationException(StringTable.GetString(-1388859885) & dRetMsg)
        End If

        ReportStatus(StringTable.GetString(-1388859854) & (batteryVoltage / 1000).ToString() & StringTable.GetString(-1388859867))
        ' VB's / is floating-point division, so 4800 gives 4.8 and setup aborts before any channel
        ' is connected, while 12600 gives 12.6 and setup continues.
        If (batteryVoltage / 1000) < 5 Then Throw New System.InvalidOperationException(StringTable.GetString(-1388864543))

        ' CAN and ISO15765 connect at a fixed 500000. OBDII and MUTII share one protocol value and
        ' flag and take the caller's rate. Any other protocol leaves iRetCode at 0 from the
        ' battery read, so no connect call is made and no error is raised. The new channel
        ' reference goes into PassThruApi.ChannelCount.
        Select Case GetProtocol()
            Case Protocol.CAN
                iRetCode = PassThruApi.PassThruConnect(PassThruApi.ConnectCount, 5, 0, 500000, PassThruApi.ChannelCount)
            Case Protocol.ISO15765
                iRetCode = PassThruApi.PassThruConnect(PassThruApi.ConnectCount, 6, 0, 500000, PassThruApi.ChannelCount)
            Case Protocol.OBDII, Protocol.MUTII
                ' When baudRate is 0, CInt of non-numeric input box text throws
                ' InvalidCastException before the connect call.
                iRetCode = PassThruApi.PassThruConnect(PassThruApi.ConnectCount, 3, &H200, CUInt(If(baudRate > 0, baudRate, CInt(GetInputBox().Text))), PassThruApi.ChannelCount)
        End Select

        If (iRetCode <> 0) Then
            Dim dRetMsg As String = Space(80)
            PassThruApi.PassThruGetLastError(dRetMsg)
            Throw New System.InvalidOperationException(StringTable.GetString(-1388859859) & dRetMsg)
        End If

        ' Both values come from the timeout box. Integer.Parse throws FormatException for anything
        ' that is not a whole number, and by then the channel is already connected.
        PassThruApi.ChannelId = Integer.Parse(Me.GetTimeoutBox().Text)
        PassThruApi.ClientId = Integer.Parse(Me.GetTimeoutBox().Text)

        Dim ioctlResult As Integer

        ' Channel options and a receive filter are set per protocol. Each result overwrites
        ' ioctlResult, and the SSM4 flag picks 1 or 0 for option 22.
        If GetProtocol() = Protocol.MUTII OrElse GetProtocol() = Protocol.OBDII Then
            If isSSM4 Then
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 22, 1)
            Else
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 22, 0)
            End If

            ' MUTII sets options 3, 7, 10 and 12 to zero, while OBDII sets them to 1, 40, 110 and
            ' 10.
            If GetProtocol() = Protocol.MUTII Then
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 3, 0)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 7, 0)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 10, 0)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 12, 0)
            Else
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 3, 1)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 7, 40)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 10, 110)
                ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 12, 10)
            End If

            ' The mask and the pattern are the same four zero bytes. Since any ID AND zero equals
            ' zero, every received message matches.
            Dim tHandleOptions As PassThruApi.FilterMask
            tHandleOptions.Protocol = 3
            tHandleOptions.Flags = 0
            tHandleOptions.DataSize = &H40
            tHandleOptions.Timestamp = 0
            tHandleOptions.ExtraFlags = 4
            tHandleOptions.Reserved = 0
            Dim tSetFilter() As Byte = New Byte(3) {}
            tSetFilter(0) = &H0
            tSetFilter(1) = &H0
            tSetFilter(2) = &H0
            tSetFilter(3) = &H0
            tHandleOptions.Bytes = tSetFilter

            Dim filterId As Integer
            ' The fifth argument 0 supplies no flow-control message. filterId receives the filter
            ' handle only for the length of this block.
            ioctlResult = PassThruApi.PassThruStartMsgFilter(PassThruApi.ChannelCount, 1, tHandleOptions, tHandleOptions, 0, filterId)
        ElseIf GetProtocol() = Protocol.CAN AndAlso ActiveCanVariant = CanVariant.Standard Then
            ' Here the first message is the mask and the second is the pattern. An ID passes when
            ' ID AND FF FF FF F0 equals 00 00 07 E0, so IDs &H7E0 through &H7EF pass. For example,
            ' 00 00 07 E8 passes and 00 00 07 D8 does not.
            Dim txOptIdFilter As PassThruApi.FilterMask
            Dim rxOptIdFilter As PassThruApi.FilterMask

            txOptIdFilter.Protocol = 5
            txOptIdFilter.Flags = 0
            txOptIdFilter.DataSize = 0
            txOptIdFilter.Timestamp = 0
            txOptIdFilter.ExtraFlags = 4
            txOptIdFilter.Reserved = 0
            Dim txMask() As Byte = New Byte(3) {}
            txMask(0) = &HFF
            txMask(1) = &HFF
            txMask(2) = &HFF
            txMask(3) = &HF0
            txOptIdFilter.Bytes = txMask

            rxOptIdFilter.Protocol = 5
            rxOptIdFilter.Flags = 0
            rxOptIdFilter.DataSize = 0
            rxOptIdFilter.Timestamp = 0
            rxOptIdFilter.ExtraFlags = 4
            rxOptIdFilter.Reserved = 0
            Dim rxFilter() As Byte = New Byte(3) {}
            rxFilter(0) = &H0
            rxFilter(1) = &H0
            rxFilter(2) = &H7
            rxFilter(3) = &HE0
            rxOptIdFilter.Bytes = rxFilter
            'Comm ID, SA: 0x7E0

            Dim filterId As Integer
            ioctlResult = PassThruApi.PassThruStartMsgFilter(PassThruApi.ChannelCount, 1, txOptIdFilter, rxOptIdFilter, 0, filterId)
            ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 3, 0)

        ElseIf GetProtocol() = Protocol.CAN AndAlso ActiveCanVariant = CanVariant.Alternate Then

            ' The alternate CAN variant passes one message with no data bytes as both mask and
            ' pattern. Its ExtraFlags value differs from the other filters.
            Dim tHandleOptions_CAN2 As PassThruApi.FilterMask
            tHandleOptions_CAN2.Protocol = 5
            tHandleOptions_CAN2.Flags = 0
            tHandleOptions_CAN2.DataSize = 0
            tHandleOptions_CAN2.Timestamp = 0
            tHandleOptions_CAN2.ExtraFlags = 1
            tHandleOptions_CAN2.Reserved = 0
            tHandleOptions_CAN2.Bytes = Nothing

            Dim filterId As Integer
            ioctlResult = PassThruApi.PassThruStartMsgFilter(PassThruApi.ChannelCount, 1, tHandleOptions_CAN2, tHandleOptions_CAN2, 0, filterId)

            ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 3, 0)

        ElseIf GetProtocol() = Protocol.ISO15765 Then
            ' ISO15765 uses the all-zero mask and pattern, then shows a message box, which blocks
            ' this thread until it is dismissed.
            Dim tHandleOptions_Can As PassThruApi.FilterMask
            tHandleOptions_Can.Protocol = 6
            tHandleOptions_Can.Flags = 0
            tHandleOptions_Can.DataSize = 0
            tHandleOptions_Can.Timestamp = 0
            tHandleOptions_Can.ExtraFlags = 4
            tHandleOptions_Can.Reserved = 0
            Dim tSetFilter() As Byte = New Byte(3) {}
            tSetFilter(0) = &H0
            tSetFilter(1) = &H0
            tSetFilter(2) = &H0
            tSetFilter(3) = &H0
            tHandleOptions_Can.Bytes = tSetFilter

            Dim filterId As Integer
            ioctlResult = PassThruApi.PassThruStartMsgFilter(PassThruApi.ChannelCount, 1, tHandleOptions_Can, tHandleOptions_Can, 0, filterId)
            ioctlResult = PassThruApi.SetIoctlValue(CInt(PassThruApi.ChannelCount), 3, 0)

            MsgBox(StringTable.GetString(-1388864691))
        End If

        ' Options 7 and 8 are applied to the channel last for every protocol, after any filter is
        ' installed.
        ioctlResult = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 7, 0, 0)
        ioctlResult = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8, 0, 0)
    End Sub

    ''' <summary>
    ''' In pass-through mode this hands off to InitializeDevice. Otherwise it opens a native USB
    ''' device and applies rate, framing, flow control, timeouts and latency in order. It throws on
    ''' the first step that fails, so no later step runs on a partly configured handle.
    ''' </summary>
    Public Sub ConfigureAdapter(ByVal baudRate As Integer, ByVal isSSM4 As Boolean)
        Dim deviceDescription As String = String.Empty
        Dim matchCount As Integer = 0
        Dim numDevices As Integer
        Dim deviceIndex As Integer
        Dim serialBuffer As String
        Dim selectedIndex As Integer
        Dim matchIndex As Integer
        Dim selectForm As DeviceSelectionForm
        Dim latency As Byte

        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
            InitializeDevice(baudRate, isSSM4)
            For deviceIndex = 0 To numDevices - 1
                serialBuffer = Space(64)
                NativeApi.LastStatus = NativeApi.ListDeviceByIndex(deviceIndex, serialBuffer, &H40000002)
                If NativeApi.LastStatus = 0 Then
                    deviceDescription = Strings.Left(serialBuffer, InStr(1, serialBuffer, StringTable.GetString(-1388890381)) - 1)
                    If deviceDescription.Contains(StringTable.GetString(-1388860278)) Then DeviceState.AuxDeviceIndex = deviceIndex
                End If
            Next
        Else
            ' Counts the attached devices. A nonzero status aborts before any device is selected.
            NativeApi.LastStatus = NativeApi.GetDeviceCount(numDevices, StringTable.GetString(-1388890381), &H80000000)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388880059))

            ' Selection order: a stored ScanUtilities.ActiveIndex wins. Otherwise the descriptions
            ' are scanned and a single match is used, and if there is no single match the user
            ' picks. With zero or one device, index 0 is used without scanning.
            If numDevices > 1 Then
                If ScanUtilities.ActiveIndex >= 0 Then
                    selectedIndex = ScanUtilities.ActiveIndex
                Else
                    For deviceIndex = 0 To numDevices - 1
                        serialBuffer = Space(64)
                        NativeApi.LastStatus = NativeApi.ListDeviceByIndex(deviceIndex, serialBuffer, &H40000002)
                        If NativeApi.LastStatus = 0 Then
                            ' Each description is cut at the first occurrence of the terminator
                            ' string. If InStr finds none it returns 0, and Strings.Left with
                            ' length -1 throws ArgumentException.
                            deviceDescription = Strings.Left(serialBuffer, InStr(1, serialBuffer, StringTable.GetString(-1388890381)) - 1)
                            If deviceDescription.Contains(StringTable.GetString(-1388864705)) Then
                                matchIndex = deviceIndex
                                matchCount += 1
                            ElseIf deviceDescription.Contains(StringTable.GetString(-1388860278)) Then
                                DeviceState.AuxDeviceIndex = deviceIndex
                            End If
                        End If
                    Next

                    ' Both no matches and several matches open the selection dialog. matchIndex is
                    ' used only when matchCount is exactly 1.
                    If matchCount = 1 Then
                        selectedIndex = matchIndex
                    Else
                        selectForm = New DeviceSelectionForm()
                        selectForm.ShowDialog(Me)
                        ' The dialog returns its choice through ScanUtilities.RetryCount, where -1
                        ' means no device was chosen.
                        If ScanUtilities.RetryCount = -1 Then Throw New System.InvalidOperationException(StringTable.GetString(-1388864722))
                        selectedIndex = ScanUtilities.RetryCount
                    End If
                End If
            Else
                selectedIndex = 0
            End If

            ' The serial number is read into a 16-character buffer and the description into a
            ' 64-character one, both by index, before the device is opened by that same index.
            serialBuffer = Space(16)
            NativeApi.LastStatus = NativeApi.ListDeviceByIndex(selectedIndex, serialBuffer, &H40000001)
            If NativeApi.LastStatus <> 0 Then Throw New System.InvalidOperationException(StringTable.GetString(-1388864822))
            NativeApi.SerialNumber = Strings.Left(serialBuffer, InStr(1, serialBuffer, StringTable.GetString(-1388890381)) - 1)

            serialBuffer = Space(64)
            NativeApi.LastStatus = NativeApi.ListDeviceByIndex(selectedIndex, serialBuffer, &H40000002)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864976))
            NativeApi.Description = Strings.Left(serialBuffer, InStr(1, serialBuffer, StringTable.GetString(-1388890381)) - 1)

            NativeApi.LastStatus = NativeApi.OpenDevice(selectedIndex, NativeApi.DeviceHandle)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864040))

            ' Uses the same purge flag of 3 as ResetLinkState.
            NativeApi.LastStatus = NativeApi.PurgeBuffers(NativeApi.DeviceHandle, 3)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388890606))

            ' A positive baudRate skips the input box. Otherwise the box text is used, after one
            ' stored speed string is swapped for the other when the fallback menu item is checked.
            ' The error message adds the box text even when baudRate was the rate applied.
            If baudRate > 0 Then
                NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, baudRate)
            Else
                If GetInputBox().Text = StringTable.GetString(-1388864020) AndAlso GetBaudFallbackMenuItem().Checked Then GetInputBox().Text = StringTable.GetString(-1388865626)
                NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, CInt(GetInputBox().Text))
            End If
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864112) & GetInputBox().Text)

            ' The SSM4 flag changes only the third framing argument, from 0 to 2.
            If isSSM4 Then
                NativeApi.LastStatus = NativeApi.SetDataCharacteristics(NativeApi.DeviceHandle, 8, 0, 2)
            Else
                NativeApi.LastStatus = NativeApi.SetDataCharacteristics(NativeApi.DeviceHandle, 8, 0, 0)
            End If
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864085))

            NativeApi.LastStatus = NativeApi.SetFlowControl(NativeApi.DeviceHandle, 0, 0, 0)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864149))

            ' The same timeout box value is used for both timeouts. A non-integer entry throws
            ' FormatException before the native call.
            NativeApi.LastStatus = NativeApi.SetTimeouts(NativeApi.DeviceHandle, Integer.Parse(GetTimeoutBox().Text), Integer.Parse(GetTimeoutBox().Text))
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864221))

            ' The current latency value is read before it is set to 1. A failure in either step
            ' throws.
            NativeApi.LastStatus = NativeApi.GetLatencyTimer(NativeApi.DeviceHandle, latency)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864257))

            NativeApi.LastStatus = NativeApi.SetLatencyTimer(NativeApi.DeviceHandle, 1)
            If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388864332))
        End If
    End Sub

    Public Sub ResetLinkState()
        ' Clears the native device's buffers using the flag ConfigureAdapter also uses.
        ' ReadSsmData calls this to drop bytes that arrived after an earlier request. DeviceHandle
        ' must already be open.
        NativeApi.LastStatus = NativeApi.PurgeBuffers(NativeApi.DeviceHandle, 3)
        If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388890606))
    End Sub

    Public Sub StartSession(ByVal command As String)
        ' Uses the current protocol, no SSM4 flag and baud rate 0, so the adapter speed comes from
        ' the input box.
        StartSessionWithMode(command, False)
    End Sub

    Public Sub StartSessionWithMode(ByVal command As String, ByVal isSSM4 As Boolean)
        OpenSession(command, isSSM4, GetProtocol(), 0)
    End Sub

    Public Sub OpenSession(ByVal command As String, ByVal isSSM4 As Boolean, ByVal ece As Protocol, ByVal baudRate As Integer)
        ' Cleared before connecting so that an abort left over from an earlier attempt does not
        ' trip the readers' IsAborted checks.
        IsAborted = False

        ' The serial panel states open the port directly. The USB and pass-through states
        ' configure the adapter according to the protocol. Any other panel state skips adapter
        ' setup.
        Select Case ScanUtilities.LeftPanelState
            Case ScanUtilities.PanelState.Serial
                ConnectPort(CInt(GetInputBox().Text))
            Case ScanUtilities.PanelState.SerialAdapter
                ConnectPort(9600)
            Case ScanUtilities.PanelState.UsbDirect, ScanUtilities.PanelState.PassThru
                ' The isSSM4 argument does not reach ConfigureAdapter here. SSM with the matching
                ' ECU name uses the plain format, other SSM always uses the SSM4 format, and DSM
                ' forces 10400.
                If ece = Protocol.SSM AndAlso GetEcuComboBox().Text.Contains(StringTable.GetString(-1388861659)) Then
                    ConfigureAdapterAt(baudRate)
                ElseIf ece = Protocol.SSM Then
                    ConfigureAdapter(baudRate, True)
                ElseIf ece = Protocol.DSM Then
                    ConfigureAdapter(10400, False)
                ElseIf ece = Protocol.SSMII Then
                    ConfigureAdapterAt(baudRate)
                Else
                    ConfigureAdapterAt(baudRate)
                End If
        End Select

        ReportStatus(StringTable.GetString(-1388864435))
        CommFailed = False
        CurrentCommand = String.Empty

        ' Each reader reports failure through CommFailed. Exceptions they raise pass on to this
        ' method's caller.
        Select Case ece
            Case Protocol.OBDII
                ReadObdData(command)
            Case Protocol.CAN
                ExecuteCommand(command)
            Case Protocol.SSM, Protocol.SSMII
                ReadSsmData(command)
                ' SSM gets one retry: the adapter is released and reconfigured at 1953 in SSM4
                ' format, state is cleared, and ReadSsmData runs again with a fixed command
                ' instead of the caller's.
                If CommFailed AndAlso GetEcuComboBox().Text.Contains(StringTable.GetString(-1388861659)) Then
                    ReleaseResources()
                    ReportStatus(StringTable.GetString(-1388864403))
                    ConfigureAdapter(1953, True)
                    CurrentCommand = String.Empty
                    CommFailed = False
                    ReadSsmData(StringTable.GetString(-1388861634))
                End If
            Case Protocol.MUTII
                RunDiagnosticSession(command, isSSM4)
            Case Protocol.Chrysler
                ExecuteTimedOperation(command)
            Case Protocol.DSM
                RunStartupSequence(command)
            Case Protocol.OBDI
                ReadEcuInfo(command)
            Case Protocol.Holden
                ProcessIdleRequest(command)
            Case Protocol.Nissan
                ProcessStandbyRequest(command)
        End Select

        ' On success it plays a sound if enabled, records ece as the secondary protocol and marks
        ' the link Active. On failure it sets IsAborted under _syncLock and cancels any running
        ' sessions so their loops stop.
        If Not CommFailed Then
            If GetPlaySoundsMenuItem().Checked Then
                Dim player As New EvteTo.Sound()
                EvteTo.Sound.PlayWaveFile(ScanUtilities.LogFolder & StringTable.GetString(-1388864457))
            End If
            SetSecondaryProtocol(ece)
            ReportStatus(StringTable.GetString(-1388863531), LogLevel.Normal)
            Active = True
            GetMessageTextBox().Focus()
        Else
            ReportStatus(StringTable.GetString(-1388863500))
            SyncLock _syncLock
                IsAborted = True
            End SyncLock
            If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
            If _session IsNot Nothing Then _session.SetCancelled(True)
        End If
    End Sub

    ''' <summary>
    ''' Probes with one request, then with a second. The full init sequence runs only when both
    ''' probes fail. If either probe succeeds, the init and speed fallback are skipped.
    ''' </summary>
    Friend Function ReadEcuInfo(ByVal command As String) As ReadResult
        Dim needsInit As Boolean

        Try
            SendHexRequest(StringTable.GetString(-1388874067), 12)
            ReadValue(2)
        Catch ex As Exception
            Active = False
            Try
                SendHexRequest(StringTable.GetString(-1388873260), 12)
                ReadValue(2)
            Catch ex2 As Exception
                ' Cleared so that the init step below starts with CommFailed False.
                CommFailed = False
                needsInit = True
            End Try
        End Try

        If needsInit Then
            CommFailed = False
            SendInitSequence(command, False, False)
            ReportStatus(StringTable.GetString(-1388863565))

            Try
                ' The reply length depends on the command: one prefix needs 4 bytes, three exact
                ' commands need 6, one needs 5, and anything else needs 3. Calibration mode logs
                ' the same count.
                Select Case True
                    Case command.StartsWith(StringTable.GetString(-1388861572))
                        ReadValue(4)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(4)
                    Case command = StringTable.GetString(-1388861598)
                        ReadValue(6)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(6)
                    Case command = StringTable.GetString(-1388861592)
                        ReadValue(6)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(6)
                    Case command = StringTable.GetString(-1388866906)
                        ReadValue(6)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(6)
                    Case command = StringTable.GetString(-1388861666)
                        ReadValue(5)
                        If ScanUtilities.IsCalibrating Then LogParameterRange(5)
                    Case Else
                        ReadValue(3)
                End Select
            Catch ex As Exception
                ' Only an exception whose message equals one stored string counts as a
                ' communication failure. Any other exception is rethrown.
                If ex.Message = StringTable.GetString(-1388890453) Then
                    CommFailed = True
                Else
                    Throw ex
                End If
            End Try

            ' The speed fallback toggles once per call. With one speed string in the box the
            ' device moves to 62500, and with the other it moves to 15625. A probe is then sent,
            ' and the box and the saved setting switch to the other string. Exceptions from that
            ' probe are not caught here.
            If CommFailed AndAlso GetBaudFallbackMenuItem().Checked AndAlso GetInputBox().Text = StringTable.GetString(-1388865626) AndAlso Not IsAborted Then
                ReportStatus(StringTable.GetString(-1388863650), LogLevel.Normal)
                NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 62500)
                If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388863632))
                CommFailed = False
                SendHexRequest(StringTable.GetString(-1388874067), 12)
                ReadValue(2)
                GetInputBox().Text = StringTable.GetString(-1388864020)
                SaveSpeedSetting()
            ElseIf CommFailed AndAlso GetBaudFallbackMenuItem().Checked AndAlso GetInputBox().Text = StringTable.GetString(-1388864020) AndAlso Not IsAborted Then
                ReportStatus(StringTable.GetString(-1388863692), LogLevel.Normal)
                NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 15625)
                If NativeApi.LastStatus <> 0 Then Throw New System.ApplicationException(StringTable.GetString(-1388863787))
                CommFailed = False
                SendHexRequest(StringTable.GetString(-1388874067), 12)
                ReadValue(2)
                GetInputBox().Text = StringTable.GetString(-1388865626)
                SaveSpeedSetting()
            End If
        End If

        ' Some commands read an identifier by alternating two requests. The ReadErrorCount results
        ' from the second and fourth replies are formatted with the same format string and joined
        ' into CurrentCommand.
        If Not IsAborted Then
            Select Case True
                Case command.StartsWith(StringTable.GetString(-1388861572)), command = StringTable.GetString(-1388861666), command = StringTable.GetString(-1388861598), command = StringTable.GetString(-1388861592)
                    SendHexRequest(StringTable.GetString(-1388863767), 12)
                    ReadDeviceReply(2)
                    SendHexRequest(StringTable.GetString(-1388863842), 12)
                    ReadDeviceReply(2)
                    SendHexRequest(StringTable.GetString(-1388863767), 12)
                    ReadDeviceReply(2)
                    Dim idPrefix As String = ReadErrorCount().ToString(StringTable.GetString(-1388867321))
                    SendHexRequest(StringTable.GetString(-1388863842), 12)
                    ReadDeviceReply(2)
                    CurrentCommand = idPrefix & ReadErrorCount().ToString(StringTable.GetString(-1388867321))
                    ReportStatus(StringTable.GetString(-1388863865) & CurrentCommand, LogLevel.Normal)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Resets the native device, then runs one of two identification paths chosen by command. Any
    ''' other command only resets the device.
    ''' </summary>
    Friend Function ReadSsmData(ByVal command As String) As ReadResult
        Dim retryCount As Integer

        NativeApi.ResetDevice(NativeApi.DeviceHandle)

        If command = StringTable.GetString(-1388861659) Then
            ReportStatus(StringTable.GetString(-1388863818))
            SendHexRequest(StringTable.GetString(-1388863918), 12)
            Dim frameLength As Integer = ReadFrameLength(6)
            ReportStatus(StringTable.GetString(-1388863935) & frameLength.ToString() & StringTable.GetString(-1388863887))
            ' At least 5 bytes are needed because indexes 1 to 4 are read. CurrentCommand is bytes
            ' 1 to 3 formatted, then a separator string, then the first character of byte 4's
            ' formatted text.
            If frameLength >= 5 Then
                CurrentCommand = ResponseBytes(1).ToString(StringTable.GetString(-1388867321)) & _
                                 ResponseBytes(2).ToString(StringTable.GetString(-1388867321)) & _
                                 ResponseBytes(3).ToString(StringTable.GetString(-1388867321)) & _
                                 StringTable.GetString(-1388891850) & _
                                 ResponseBytes(4).ToString(StringTable.GetString(-1388867321)).Substring(0, 1)
                ReportStatus(StringTable.GetString(-1388863865) & CurrentCommand)
            End If
        ElseIf command.Contains(StringTable.GetString(-1388861634)) AndAlso Not command.Contains(StringTable.GetString(-1388861659)) Then
            ReportStatus(StringTable.GetString(-1388863892))
            ' After the first request, a 100 ms wait and a buffer purge drop whatever arrived
            ' before the retry loop starts.
            SendHexRequest(StringTable.GetString(-1388874088), 12)
            SpinWaitMilliseconds(100)
            ResetLinkState()

            ' retryCount starts at 0 and allows three retries, four attempts in all. On the fourth
            ' failure CommFailed is set and the function returns. An abort between attempts
            ' returns with CommFailed False.
            Do
                Try
                    ExecuteWithRetry(StringTable.GetString(-1388863989), StringTable.GetString(-1388863952), StringTable.GetString(-1388881255), False)
                    SpinWaitMilliseconds(120)
                Catch ex As Exception
                    If retryCount < 3 Then
                        Active = False
                        CommFailed = False
                        If IsAborted Then Exit Function
                        retryCount += 1
                        ReportStatus(StringTable.GetString(-1388863961))
                        Continue Do
                    End If
                    Active = False
                    CommFailed = True
                    Exit Function
                End Try
                ' Reached only when ExecuteWithRetry and the 120 ms wait both succeed.
                Exit Do
            Loop

            ' The same request is sent twice, 120 ms apart, with IsAborted checked between steps.
            ' Only the length from the second ReadResponse is used.
            If IsAborted Then Exit Function
            SendHexRequest(StringTable.GetString(-1388871229), 12)
            SpinWaitMilliseconds(120)
            If IsAborted Then Exit Function
            Dim responseLength As Integer = ReadResponse()
            If IsAborted Then Exit Function
            SpinWaitMilliseconds(120)
            SendHexRequest(StringTable.GetString(-1388871229), 12)
            If IsAborted Then Exit Function
            SpinWaitMilliseconds(120)
            responseLength = ReadResponse()

            ' The identifier is the last three response bytes. With responseLength 7, these are
            ' indexes 4, 5 and 6.
            If responseLength >= 3 Then
                CurrentCommand = ResponseBytes(responseLength - 3).ToString(StringTable.GetString(-1388867321)) & _
                                 ResponseBytes(responseLength - 2).ToString(StringTable.GetString(-1388867321)) & _
                                 ResponseBytes(responseLength - 1).ToString(StringTable.GetString(-1388867321))
                ReportStatus(StringTable.GetString(-1388863865) & CurrentCommand, LogLevel.Normal)
            Else
                ReportStatus(StringTable.GetString(-1388871182), LogLevel.Normal)
            End If

            Dim searchText As String
            ' This code may run off the UI thread, so the combo box is read and written through
            ' Invoke when InvokeRequired is True and used directly otherwise.
            If GetEcuComboBox().InvokeRequired Then
                searchText = CStr(GetEcuComboBox().Invoke(New TextProvider(AddressOf GetSearchText)))
            Else
                searchText = GetEcuComboBox().Text
            End If

            ' If the combo text contains the matching string, the text is replaced with a fixed
            ' string.
            If searchText.Contains(StringTable.GetString(-1388861659)) Then
                If GetEcuComboBox().InvokeRequired Then
                    Dim args() As Object = New Object() {StringTable.GetString(-1388871274)}
                    GetEcuComboBox().Invoke(New TextUpdater(AddressOf SetSearchText), args)
                Else
                    GetEcuComboBox().Text = StringTable.GetString(-1388871274)
                End If
            End If
        End If
    End Function

    Friend Function ReadUnsupported(ByVal command As String) As ReadResult
    End Function

    ''' <summary>
    ''' Resets the link according to the panel type, then either does a serial-adapter exchange or a
    ''' probe-then-init handshake. Active is set only when the handshake path gets through.
    ''' </summary>
    Friend Function ReadObdData(ByVal command As String) As ReadResult
        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            NativeApi.ResetDevice(NativeApi.DeviceHandle)
        Else
            ' Every state other than UsbDirect, including the serial ones, takes this pass-through
            ' voltage call with UInteger.MaxValue.
            PassThruApi.PassThruSetProgrammingVoltage(PassThruApi.ConnectCount, 1, UInteger.MaxValue)
        End If

        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.SerialAdapter Then
            ' The serial adapter path waits up to 5000 ms for its reply, never runs the handshake
            ' below and leaves Active unchanged.
            ScanUtilities.SerialConnection.ReadTimeout = 5000
            WriteOutput(StringTable.GetString(-1388871289))
            Dim reply As String = WaitForReply()
            ReportStatus(StringTable.GetString(-1388871283), LogLevel.Normal)
            ReportStatus(StringTable.GetString(-1388871256), LogLevel.Normal)
            ReportStatus(StringTable.GetString(-1388871302), LogLevel.Normal)
        Else
            ReportStatus(StringTable.GetString(-1388871397))

            Dim needsInit As Boolean
            ' A successful probe skips initialization. A failure waits 2 s and falls through to
            ' the init sequence.
            Try
                SendRequest(True, StringTable.GetString(-1388871375), True, 10)
            Catch ex As Exception
                SpinWaitMilliseconds(2000)
                Active = False
                CommFailed = False
                needsInit = True
            End Try

            If needsInit Then
                ' An extra 5 s wait applies when the previous protocol was MUTII.
                If GetSecondaryProtocol() = Protocol.MUTII Then
                    ReportStatus(StringTable.GetString(-1388871388))
                    SpinWaitMilliseconds(5000)
                End If

                SendInitSequence(StringTable.GetString(-1388861686), False, False)

                If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
                    ' For pass-through, only ResponseBytes(1) and (2) are checked. Both equal to 8
                    ' gives SampleIndex 25 and SampleTotal 5, both equal to 148 gives 0 and 0, and
                    ' anything else returns without marking the link active.
                    If ResponseBytes(1) = 8 AndAlso ResponseBytes(2) = 8 Then
                        ReportStatus(StringTable.GetString(-1388871483))
                        ScanUtilities.SampleIndex = 25
                        ScanUtilities.SampleTotal = 5
                    ElseIf ResponseBytes(1) = 148 AndAlso ResponseBytes(2) = 148 Then
                        ReportStatus(StringTable.GetString(-1388871448))
                        ScanUtilities.SampleIndex = 0
                        ScanUtilities.SampleTotal = 0
                    Else
                        Exit Function
                    End If
                Else
                    ' The native path reads 6 bytes expecting 3. Byte 0 must be 85, and bytes 1
                    ' and 2 must both be 8 or both be 148, or the function returns.
                    ReadData(6, 3)
                    If ResponseBytes(0) = 85 Then
                        ReportStatus(StringTable.GetString(-1388871489))
                    Else
                        ReportStatus(StringTable.GetString(-1388871585) & ResponseBytes(0).ToString(StringTable.GetString(-1388867321)))
                        Exit Function
                    End If

                    If ResponseBytes(1) = 8 AndAlso ResponseBytes(2) = 8 Then
                        ScanUtilities.SampleIndex = 25
                        ScanUtilities.SampleTotal = 5
                    ElseIf ResponseBytes(1) = 148 AndAlso ResponseBytes(2) = 148 Then
                        ScanUtilities.SampleIndex = 0
                        ScanUtilities.SampleTotal = 0
                    Else
                        Exit Function
                    End If

                    ' Waits SampleIndex ms (25 or 0), then sends byte 1 inverted: 8 Xor 255 is 247
                    ' and 148 Xor 255 is 107. The single reply byte must be 204.
                    SpinWaitMilliseconds(ScanUtilities.SampleIndex)
                    SendSingleByte(ResponseBytes(1) Xor 255)
                    ReadData(2, 1)
                    If ResponseBytes(0) = 204 Then
                        ReportStatus(StringTable.GetString(-1388871558))
                    Else
                        ReportStatus(StringTable.GetString(-1388871656) & ResponseBytes(0).ToString(StringTable.GetString(-1388867321)))
                        Exit Function
                    End If
                End If
            End If

            ' A failure during this 100 ms wait is absorbed by clearing CommFailed.
            Try
                SpinWaitMilliseconds(100)
            Catch ex As Exception
                CommFailed = False
            End Try

            ' The probe is retried once after 2 s. A second failure is not caught and leaves the
            ' method.
            Try
                SendRequest(True, StringTable.GetString(-1388871375), True, 10)
            Catch ex As Exception
                SpinWaitMilliseconds(2000)
                CommFailed = False
                SendRequest(True, StringTable.GetString(-1388871375), True, 10)
            End Try

            ' Supported PIDs are queried only while _isSessionOpen is False.
            If Not _isSessionOpen Then CheckSupportedPids()
            Active = True
        End If
    End Function
#End Region

End Class
