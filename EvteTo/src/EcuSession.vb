' The EEPROM tool's session: opens the first FTDI cable and reads, writes and compares the chip through BootloaderClient.
Friend NotInheritable Class EcuSession

    Friend Connection As ArchiveOptions
    Private _handle As Integer
    Private _client As BootloaderClient

    Friend Function ConnectToPort() As Boolean
        If NativeApi.OpenDevice(0, _handle) <> 0 Then Return False
        Connection = New ArchiveOptions(_handle)
        Connection.NiceWait(2000)
        Return True
    End Function

    Friend Sub SetECUConnection(ByVal client As BootloaderClient)
        _client = client
    End Sub

    Friend Sub SetEEPROMConfig(ByVal config As ProtocolConfig)
        _client.SetFlash(config.EEPROMData())
    End Sub

    Friend Function ReadEEPROM() As Boolean
        Return _client.ReadAllRegions()
    End Function

    Friend Sub CloseFTDI()
        NativeApi.ReleaseHandle(_handle)
    End Sub

    Friend Sub WriteEEPROMByNumber()
        _client.ExecuteUpdate(True)
    End Sub

    ' A run that writes nothing: each differing page is only checked by CRC.
    Friend Sub TestWriteEEPROM()
        _client.ExecuteUpdate(False)
    End Sub

    Friend Sub CompareEEPROM()
        _client.CheckAllRegions()
    End Sub

End Class
