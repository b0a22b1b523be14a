' Byte-order helpers and checksums the bootloader client builds and checks its frames with.
Friend Module BinaryHelper

    Friend Function ReadUInt32(ByVal buffer As Byte(), ByVal offset As Integer, ByVal bigEndian As Boolean) As UInteger
        Return CUInt(ReadValue(buffer, offset, 4, bigEndian))
    End Function

    Friend Function ReadUInt16(ByVal buffer As Byte(), ByVal offset As Integer, ByVal bigEndian As Boolean) As UInteger
        Return CUInt(ReadValue(buffer, offset, 2, bigEndian))
    End Function

    Friend Sub WriteUInt32(ByVal buffer As Byte(), ByVal offset As Integer, ByVal value As UInteger, ByVal bigEndian As Boolean)
        WriteValue(buffer, offset, 4, value, bigEndian)
    End Sub

    Friend Sub WriteUInt16(ByVal buffer As Byte(), ByVal offset As Integer, ByVal value As UInteger, ByVal bigEndian As Boolean)
        WriteValue(buffer, offset, 2, value, bigEndian)
    End Sub

    ' Sum of the count bytes from offset, taken as values of width bytes each.
    Friend Function SumBytes(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer, ByVal width As Integer, ByVal bigEndian As Boolean) As ULong
        Dim sum As ULong = 0
        For i As Integer = offset To offset + count - width Step width
            sum += ReadValue(buffer, i, width, bigEndian)
        Next
        Return sum
    End Function

    ' Standard CRC-32 (1024 bytes of 255 give 3090874356, of 0 give 4021661486).
    Friend Function ComputeCrc(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As UInteger
        Dim crc As New Crc32()
        crc.UpdateBlock(buffer, offset, count)
        Return CUInt(crc.GetCrc() And &HFFFFFFFFL)
    End Function

    Private Function ReadValue(ByVal buffer As Byte(), ByVal offset As Integer, ByVal width As Integer, ByVal bigEndian As Boolean) As ULong
        Dim value As ULong = 0
        For i As Integer = 0 To width - 1
            value = value Or (CULng(buffer(offset + i)) << (8 * If(bigEndian, width - 1 - i, i)))
        Next
        Return value
    End Function

    Private Sub WriteValue(ByVal buffer As Byte(), ByVal offset As Integer, ByVal width As Integer, ByVal value As ULong, ByVal bigEndian As Boolean)
        For i As Integer = 0 To width - 1
            buffer(offset + i) = CByte((value >> (8 * If(bigEndian, width - 1 - i, i))) And 255UL)
        Next
    End Sub

End Module
