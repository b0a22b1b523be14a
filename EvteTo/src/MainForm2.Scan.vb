' MainForm2's start chain: enums, delegates and the members that take a scan from the button to ObdLogger.
Partial Friend NotInheritable Class MainForm2
    Friend Enum Protocol
        None
        MUTII
        CAN
        OBDII
        DSM
        SSM
        SSMI
        SSMII
        OBDI
        ISO15765
        Holden
        Nissan
        Chrysler
    End Enum
    Friend Enum MessageStyle
        NoneSpecified
        Normal
        PlayBack
    End Enum
    Friend Enum LogLevel
        Normal
        Information
        [Error]
        Warning
        All
        Debug
        Failure
    End Enum
    Friend Enum ViewMode
        Normal
    End Enum
    Public Delegate Sub StatusHandler(ByVal text As String)
    Public Delegate Sub CompletedHandler()
    Private Delegate Sub BoolHandler(ByVal value As Boolean)
    Private Delegate Sub TextUpdater(ByVal text As String)
    Private Delegate Function TextProvider() As String
    Private Delegate Function TextGetter() As String
    Private Delegate Function StringGetter() As String
    Private Delegate Function IntGetter() As Integer
    Private Delegate Sub StringHandler(ByVal text As String)
    Private Delegate Sub StatusUpdater(ByVal text As String)
    Private Delegate Sub SessionStateDelegate(ByVal style As MessageStyle, ByVal endConnect As Boolean, ByVal sendDtc As Boolean, ByVal playback As Boolean)
    Private Delegate Sub SessionRunDelegate(ByVal session As ObdLogger)
    Private Delegate Sub SessionHandler(ByVal recorder As Recorder)
    Private Delegate Sub SessionErrorDelegate(ByVal e As ErrorArgs)
    Private Delegate Sub ResultHandler(ByVal e As ErrorArgs)
    Private Delegate Sub RefreshTableDelegate(ByVal session As DocumentSession, ByVal record As DataRecord)
    Private Delegate Sub RefreshRecordDelegate(ByVal chart As ChartForm, ByVal record As DataRecord)
    Private Delegate Sub PopupRefreshDelegate(ByVal window As MainForm, ByVal record As DataRecord)
    Friend ActiveProfileName As String

    ' Start chain: ToggleScan -> PrepareScan, ValidateAdapter, ValidateSettings, StartScan -> Recorder (connect)
    ' -> HandleSampleReady -> BeginRecording -> StartSession(DateTime) -> ObdLogger.RunScan.
    Private Sub PrepareScan()
        WriteStopRequested(False)
        SyncLock _syncLock
            IsAborted = False
        End SyncLock
    End Sub

    ' True stops the start: CAN requests are sent only through the pass-through adapter.
    Private Function ValidateAdapter() As Boolean
        If (GetProtocol() = Protocol.CAN OrElse GetProtocol() = Protocol.ISO15765) AndAlso ScanUtilities.LeftPanelState <> ScanUtilities.PanelState.PassThru Then
            MsgBox("Need to select port.")
            Return True
        End If
        Return False
    End Function

    ' True stops the start: with no protocol nothing can be read.
    Private Function ValidateSettings() As Boolean
        If GetProtocol() = Protocol.None Then
            MsgBox("Select a protocol first.")
            Return True
        End If
        Return False
    End Function

    Private Sub StartScan()
        StartSession(ScanUtilities.LeftPanelState, IO.Path.Combine(ScanUtilities.LastFileName, "raw.log"), True, 0)
    End Sub

    Private Sub RunSessionThread(ByVal state As Object)
        CType(state, Recorder).Run()
    End Sub

    Private Sub MainEngineProcess(ByVal state As Object)
        CType(state, ObdLogger).RunScan()
    End Sub

    ' The waiting bytes of the open link as hex text, for the raw connect log.
    Private Function ReadRaw() As String
        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            Dim count As Integer
            NativeApi.LastStatus = NativeApi.GetStatus(NativeApi.DeviceHandle, NativeApi.BytesInUse)
            Dim data(NativeApi.BytesInUse - 1) As Byte
            NativeApi.LastStatus = NativeApi.ReadBuffer(NativeApi.DeviceHandle, data, NativeApi.BytesInUse, count)
            Return BitConverter.ToString(data, 0, count)
        End If
        If ScanUtilities.SerialConnection IsNot Nothing AndAlso ScanUtilities.SerialConnection.IsOpen Then Return ScanUtilities.SerialConnection.ReadExisting()
        Return String.Empty
    End Function

    ' Prefix + body + checksum as hex, sent; a reply of replyLength bytes follows the echoed request.
    Friend Sub SendRequest(ByVal withPrefix As Boolean, ByVal body As String, ByVal withChecksum As Boolean, ByVal replyLength As Integer)
        Dim command As String = Nothing
        If withPrefix Then command = StringTable.GetString(-1388866788)
        command &= body
        If withChecksum Then command &= ComputeChecksum(command).ToString(StringTable.GetString(-1388867321))
        SendHexRequest(command, 12)
        Dim sent As Integer = CInt(command.Length / 2)
        If replyLength > 0 Then ReadData(sent + replyLength, sent)
    End Sub

    ' ISO 9141 wake-up on the USB cable: address 33h at 5 baud, then back to the link speed. The
    ' caller reads the 55h and key bytes.
    Friend Sub SendInitSequence(ByVal mode As String, ByVal fromUser As Boolean, ByVal fastInit As Boolean)
        If ScanUtilities.LeftPanelState <> ScanUtilities.PanelState.UsbDirect Then Return
        ResetLinkState()
        NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, 5)
        If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("5 baud init #" & NativeApi.LastStatus)
        SendSingleByte(&H33)
        NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, CInt(GetInputBox().Text))
        If NativeApi.LastStatus <> 0 Then Throw New ApplicationException("Set baud rate #" & NativeApi.LastStatus)
    End Sub

    ' After a speed change the input box holds the new rate; it is kept for the protocol's next start.
    Private Sub SaveSpeedSetting()
        ScanUtilities.AppSettings.SetValue("pidlist", "device" & GetProtocol().ToString() & "PID", GetInputBox().Text)
    End Sub

    Friend Shared Function FormatHex(ByVal value As Integer) As String
        Return value.ToString(If(value > 255, "X4", "X2"))
    End Function

    Private Sub SetLogFolder(ByVal path As String)
        IO.Directory.CreateDirectory(path)
        ScanUtilities.LastFileName = path
    End Sub

    ' Binds the cable library now, so a missing DLL shows at start-up rather than at the first scan.
    Private Sub LoadNativeLibraries()
        Runtime.InteropServices.Marshal.PrelinkAll(GetType(NativeApi))
    End Sub

    ' The output delays are the wait before a request and between its bytes.
    Private Sub ApplyTimingMode()
        ScanUtilities.SampleIndex = Bootstrap.OutputDelayA
        ScanUtilities.SampleTotal = Bootstrap.OutputDelayB
    End Sub

    ' The rate timer runs while the link is active.
    Private Sub UpdateActiveState()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf UpdateActiveState))
        Else
            RefreshTimer.Enabled = Active
        End If
    End Sub
End Class
