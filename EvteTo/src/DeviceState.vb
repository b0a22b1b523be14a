' The auxiliary FTDI device: its index and handle, and channel look-ups and reads over NativeApi.
Module DeviceState

    Public AuxDeviceIndex As Integer = -1
    Public DeviceHandle As Integer

    Public Enum LookupResult
        None
        NotFound
        Found
    End Enum

    Public Sub LookupChannel(ByVal name As String, ByRef mode As Byte, ByRef kind As LookupResult)
        Dim reply() As Byte = Exchange(Text.Encoding.ASCII.GetBytes(name), 1)
        If reply Is Nothing Then kind = LookupResult.NotFound Else mode = reply(0) : kind = LookupResult.Found
    End Sub

    Public Sub ReadChannel(ByVal mode As Byte, ByVal kind As LookupResult, ByRef value As Double, ByRef message As String)
        Dim reply() As Byte = Exchange(New Byte() {mode, CByte(kind)}, 2)
        If reply Is Nothing Then message = "FT status " & NativeApi.LastStatus Else value = reply(0) * 256 + reply(1)
    End Sub

    ' Sends request and returns the count bytes that follow its echo, or Nothing.
    Private Function Exchange(ByVal request() As Byte, ByVal count As Integer) As Byte()
        Dim n As Integer
        Dim reply(request.Length + count - 1) As Byte
        NativeApi.LastStatus = 0
        If DeviceHandle = 0 Then NativeApi.LastStatus = NativeApi.OpenDevice(AuxDeviceIndex, DeviceHandle)
        If NativeApi.LastStatus = 0 Then NativeApi.LastStatus = NativeApi.PurgeBuffers(DeviceHandle, 3)
        If NativeApi.LastStatus = 0 Then NativeApi.LastStatus = NativeApi.WriteBytes(DeviceHandle, request(0), request.Length, n)
        If NativeApi.LastStatus = 0 Then NativeApi.LastStatus = NativeApi.ReadBuffer(DeviceHandle, reply, reply.Length, n)
        If NativeApi.LastStatus <> 0 OrElse n < reply.Length Then Return Nothing
        Return reply.Skip(request.Length).ToArray()
    End Function

End Module
