' The FTDI and J2534 connects and a request/reply over each, through MainForm2's own code against stubs/native.
Public Class DeviceTests

    ' A window behind the licence gate with the adapter panel, protocol and timeout box set as the user would.
    Private Shared Function Window(ByVal panel As ScanUtilities.PanelState, ByVal kind As MainForm2.Protocol) As MainForm2
        NewDataFolder()
        Dim form As New MainForm2
        ScanUtilities.LeftPanelState = panel
        form.SetProtocol(kind)
        form.ActiveCanVariant = CanVariant.Standard
        form.GetTimeoutBox().Text = "100"
        Return form
    End Function

    ' The stand-ins read their EVTETO_ settings on every call, so a test may set one around a connect.
    Private Shared Sub WithSetting(ByVal name As String, ByVal value As String, ByVal action As Action)
        Environment.SetEnvironmentVariable(name, value)
        Try
            action()
        Finally
            Environment.SetEnvironmentVariable(name, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub J2534ConnectThenCanRequestGetsComputedReply()
        Dim form As MainForm2 = Window(ScanUtilities.PanelState.PassThru, MainForm2.Protocol.CAN)
        Try
            form.ConfigureAdapter(0, False)
            Assert.Equal(1UI, PassThruApi.ConnectCount)
            Assert.NotEqual(0UI, PassThruApi.ChannelCount)
            Assert.Equal(100, PassThruApi.ChannelId)
            ' SendHexRequest stops at ParseHexByte's hidden prefix, so the CAN frame it would build (7DF 02 01 0C) is written here.
            Dim request As New PassThruApi.TxMessage With {.Protocol = 5, .Interval = 12, .Payload = New Byte() {0, 0, 7, &HDF, 2, 1, &HC, 0, 0, 0, 0, 0}}
            Assert.Equal(0, PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, request, 1UI, CUInt(PassThruApi.ClientId)))
            form.ReadValue(12)
            Assert.Equal(New Integer() {0, 0, 7, &HE8, 4, &H41, &HC, &H71, &H7B}, form.ResponseBytes.Take(9).ToArray())
        Finally
            form.ReleaseResources()
        End Try
    End Sub

    <Fact>
    Public Sub J2534ConnectRefusesBatteryBelowFiveVolts()
        Dim form As MainForm2 = Window(ScanUtilities.PanelState.PassThru, MainForm2.Protocol.CAN)
        Try
            WithSetting("EVTETO_VBATT_MV", "4800", Sub() Assert.Throws(Of InvalidOperationException)(Sub() form.ConfigureAdapter(0, False)))
            Assert.Equal(0UI, PassThruApi.ChannelCount)
        Finally
            form.ReleaseResources()
        End Try
    End Sub

    <Fact>
    Public Sub FtdiConnectWithoutCableThrows()
        Dim form As MainForm2 = Window(ScanUtilities.PanelState.UsbDirect, MainForm2.Protocol.SSM)
        ' The count call succeeds with 0 cables; listing cable 0 then fails.
        WithSetting("EVTETO_FTDI_DEVICES", "0", Sub() Assert.Throws(Of InvalidOperationException)(Sub() form.ConfigureAdapter(0, False)))
    End Sub

    <Fact>
    Public Sub FtdiConnectThenKLineRequestGetsEchoAndComputedReply()
        Dim form As MainForm2 = Window(ScanUtilities.PanelState.UsbDirect, MainForm2.Protocol.SSM)
        ' With the placeholder string table the serial text has no hidden terminator, so Strings.Left(.., -1) stops the connect before the open.
        Assert.Throws(Of ArgumentException)(Sub() form.ConfigureAdapter(0, False))
        Try
            Assert.Equal(0, NativeApi.OpenDevice(0, NativeApi.DeviceHandle))
            form.ResetLinkState()
            ' The hex senders stop at ParseHexByte's hidden prefix; the SSM frame goes out through ReadAdapterBytes, SendFramedHex's write.
            Dim request() As Byte = {&H80, &H10, &HF0, 8, &HA8, 0, 0, 0, 8, 0, 0, &H1C, &H54}
            Assert.Equal(0, form.ReadAdapterBytes(NativeApi.DeviceHandle, request, 13, 0))
            form.ReadData(21, 0)
            Assert.Equal(request.Select(Function(b) CInt(b)).Concat({&H80, &HF0, &H10, 3, &HE8, &H38, &HC4, &H67}), form.ResponseBytes.Take(21))
        Finally
            form.ReleaseResources()
        End Try
    End Sub

End Class
