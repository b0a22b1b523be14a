' The EEPROM tool's chip choice and the image read from or written to it: one region the size of the chip.
Friend NotInheritable Class ProtocolConfig

    Private _deviceType As String = String.Empty
    Private _description As String = String.Empty
    Private _data As InputItem

    Friend Sub SetDeviceType(ByVal deviceType As String)
        _deviceType = deviceType
    End Sub

    Friend Sub SetDeviceDescription(ByVal description As String)
        _description = description
    End Sub

    ' A 93C46 holds 128 bytes, the 24LC02B 256.
    Friend Function EEPROMData() As InputItem
        If _data Is Nothing Then
            Dim region As New DataRegion()
            region.SetAttribute(StringTable.egs(-1388893544), _deviceType)
            region.SetAttribute(StringTable.egs(-1388893518), "0")
            region.SetAttribute(StringTable.egs(-1388893530), If((_deviceType & _description).Contains("93C46"), "128", "256"))
            region.SetAttribute(StringTable.egs(-1388893553), StringTable.egs(-1388893360))
            _data = New InputItem(New List(Of DataRegion) From {region})
        End If
        Return _data
    End Function

End Class
