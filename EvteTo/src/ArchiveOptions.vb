' The bootloader client's serial link: frames go out and come in through an open FTDI cable (NativeApi).
Public NotInheritable Class ArchiveOptions

    Private ReadOnly _handle As Integer

    Public Sub New(ByVal handle As Integer)
        _handle = handle
    End Sub

    ' How long the next receives and sends may wait, in milliseconds.
    Public Sub NiceWait(ByVal milliseconds As Integer)
        NativeApi.SetTimeouts(_handle, milliseconds, milliseconds)
    End Sub

    ' Switches the device's supply through the DTR line.
    Public Sub SetPower(ByVal enabled As Boolean)
        If enabled Then NativeApi.SelectSecondaryChannel(_handle) Else NativeApi.SelectPrimaryChannel(_handle)
    End Sub

    Public Function SendData(ByVal data As Byte(), ByVal count As Integer) As Boolean
        Dim written As Integer
        Return NativeApi.WriteBytes(_handle, data(0), count, written) = 0 AndAlso written = count
    End Function

    ' False when the count bytes do not all arrive within the timeout.
    Public Function ReceiveData(ByVal data As Byte(), ByVal count As Integer) As Boolean
        Dim received As Integer
        Return NativeApi.ReadBuffer(_handle, data, count, received) = 0 AndAlso received = count
    End Function

    ' The units reachable over this link: one bootloader client talking through it.
    Public Function GetConnectedEcus() As List(Of BootloaderClient)
        Dim client As New BootloaderClient()
        client.SetPort(Me)
        Return New List(Of BootloaderClient) From {client}
    End Function

End Class
