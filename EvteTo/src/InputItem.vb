' The flash image the bootloader client compares, reads into and writes from: a list of memory regions.
Public NotInheritable Class InputItem

    Private ReadOnly _regions As List(Of DataRegion)
    Private _valid As Boolean

    Public Sub New(ByVal regions As List(Of DataRegion))
        _regions = regions
    End Sub

    ' The 4-byte version at offset 8 of the image, as in BootloaderClient.GetImageVersion.
    Public Function GetVersion() As UInteger
        Return BinaryHelper.ReadUInt32(GetData(_regions(0).GetBaseAddress() + 8UI, 4, False), 0, True)
    End Function

    Public Function ComputeChecksum(ByVal address As UInteger, ByVal count As Integer) As UInteger
        Return BinaryHelper.ComputeCrc(GetData(address, count, False), 0, count)
    End Function

    Public Function GetData(ByVal address As UInteger, ByVal count As Integer, ByVal fromOriginal As Boolean) As Byte()
        Dim data(count - 1) As Byte
        CopyData(data, address, count, fromOriginal)
        Return data
    End Function

    Public Sub CopyData(ByVal data As Byte(), ByVal address As UInteger, ByVal count As Integer, ByVal fromOriginal As Boolean)
        Dim region As DataRegion = GetRegion(address)
        If region IsNot Nothing Then region.ReadBytes(data, address, count, fromOriginal)
    End Sub

    Public Function SetData(ByVal data As Byte(), ByVal address As UInteger, ByVal count As Integer) As Boolean
        Dim region As DataRegion = GetRegion(address)
        Return region IsNot Nothing AndAlso region.WriteBytes(data, address, count) = count
    End Function

    Public Function GetRegion(ByVal address As UInteger) As DataRegion
        Return _regions.Find(Function(r) r.Contains(address))
    End Function

    Public Function GetRegions(ByVal kind As DataRegion.RegionKind) As List(Of DataRegion)
        Return _regions.FindAll(Function(r) kind = DataRegion.RegionKind.All OrElse r.GetKind() = kind)
    End Function

    Public Function GetTotalSize() As Long
        Dim total As Long = 0
        For Each region As DataRegion In _regions
            total += region.GetLength()
        Next
        Return total
    End Function

    ' Writes the regions' bytes one after another.
    Public Function ExportToFile(ByVal path As String) As Boolean
        Using file As New IO.FileStream(path, IO.FileMode.Create)
            For Each region As DataRegion In _regions
                file.Write(GetData(region.GetBaseAddress(), CInt(region.GetLength()), False), 0, CInt(region.GetLength()))
            Next
        End Using
        Return True
    End Function

    ' Reads a file written by ExportToFile back into the regions.
    Public Sub ImportFromFile(ByVal path As String)
        Dim bytes() As Byte = IO.File.ReadAllBytes(path)
        Dim offset As Integer = 0
        For Each region As DataRegion In _regions
            Dim part(CInt(region.GetLength()) - 1) As Byte
            Array.Copy(bytes, offset, part, 0, part.Length)
            SetData(part, region.GetBaseAddress(), part.Length)
            offset += part.Length
        Next
    End Sub

    Public Sub SetValid(ByVal valid As Boolean)
        _valid = valid
    End Sub

End Class
