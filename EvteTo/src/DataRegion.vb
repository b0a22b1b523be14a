' Describes one address range whose name, kind, base address and length come from SetAttribute. On
' the first read, write or fill it allocates two byte buffers of that length. Writes and fills
' change the working buffer; reads take either the working copy or the original copy. SyncBuffers
' copies the working copy over the original. Addresses are absolute: each access checks the start
' address with Contains and clips the count at the region's end.
Option Strict On
Option Explicit On

''' <summary>
''' In-memory block class, it stores memory block information as well as its data cache,
''' all the read/write operations on the binary data are based on this in-memory data block object.
''' </summary>
Public NotInheritable Class DataRegion
    Private _baseAddress As UInteger
    Private _length As UInteger
    Private _kind As RegionKind
    Private _name As String
    ''' <summary>
    ''' Working copy that WriteBytes and FillBytes change.
    ''' </summary>
    Private _data() As Byte = Nothing
    ''' <summary>
    ''' Snapshot copy, refreshed from _data by SyncBuffers, that ReadBytes returns when fromOriginal
    ''' is true.
    ''' </summary>
    Private _originalData() As Byte = Nothing

    ''' <summary>
    ''' None is the constructor's default, and CheckValid rejects it.
    ''' </summary>
    Public Enum RegionKind
        Max = 0
        Mean = 1
        SimpleMean = 2
        All = 3
        None = 4
    End Enum

    Public Sub New()
        _kind = RegionKind.None
    End Sub

#Region "Common Methods And Properties"

    Public Function GetLength() As UInteger
        Return _length
    End Function

    Public Function GetBaseAddress() As UInteger
        Return _baseAddress
    End Function

    Public Function GetEndAddress() As UInteger
        ' Inclusive last address: base &H1000 with length &H10 gives &H100F.
        Return CUInt(Me._baseAddress + Me._length - 1)
    End Function

    Public Function GetKind() As RegionKind
        Return _kind
    End Function

    Public Function GetName() As String
        Return _name
    End Function

    ''' <summary>
    ''' Whether this memory block is in memory.
    ''' </summary>
    ''' <returns>True if it is in memory.</returns>
    Public Function HasData() As Boolean
        Return (_data IsNot Nothing AndAlso _data.Length > 0)
    End Function

    ''' <summary>
    ''' Whether a given address is within this memory block.
    ''' </summary>
    ''' <param name="address">Given address which may be inside this data block.</param>
    ''' <returns>True if it is in this data block range.</returns>
    Public Function Contains(ByVal address As UInteger) As Boolean
        ' The upper bound is exclusive: with base &H1000 and length &H10, address &H1010 is
        ' outside.
        If address < _baseAddress OrElse address >= _baseAddress + _length Then
            Return False
        End If
        Return True
    End Function

    Public Sub SyncBuffers()
        If _data IsNot Nothing AndAlso _originalData IsNot Nothing Then
            ' CopyRange takes the destination first, so this copies _data into _originalData, and
            ' only once both exist.
            SystemUtilities.CopyRange(_originalData, 0, _data, 0, _data.Length)
        End If
    End Sub

    Public Function ReadBytes(ByRef buffer As [Byte](), ByVal address As UInteger, ByVal count As Integer, ByVal fromOriginal As Boolean) As UInteger
        If Not Contains(address) Then
            Return 0
        End If

        ' Load this memory block if not loaded yet.
        EnsureLoaded()
        ' Clips at the region end: count 100 at &H1008 in a region of base &H1000 and length &H10
        ' copies 8 bytes.
        Dim bytesCopied As UInt32 = CUInt(Math.Min(CLng(count), CLng(Me._length - (address - Me._baseAddress))))

        If fromOriginal Then
            ' Fills buffer from index 0, so it must hold at least the returned count.
            SystemUtilities.CopyRange(buffer, 0, _originalData, address - _baseAddress, CInt(bytesCopied))
        Else
            SystemUtilities.CopyRange(buffer, 0, _data, address - _baseAddress, CInt(bytesCopied))
        End If

        Return bytesCopied
    End Function

    Public Function WriteBytes(ByRef buffer() As Byte, ByVal address As UInteger, ByVal count As Integer) As UInteger
        If Not Contains(address) Then
            Return 0
        End If
        ' Load this memory block if not loaded yet.
        EnsureLoaded()
        Dim bytesCopied As UInt32 = CUInt(Math.Min(CLng(count), CLng(_length - (address - _baseAddress))))
        SystemUtilities.CopyRange(_data, address - _baseAddress, buffer, 0, CInt(bytesCopied))
        Return bytesCopied
    End Function

    Public Function FillBytes(ByVal value As Byte, ByVal address As UInteger, ByVal count As Integer) As UInteger
        If Not Contains(address) Then
            Return 0
        End If
        ' Load this memory block if not loaded yet.
        EnsureLoaded()
        Dim bytesFilled As UInt32 = CUInt(Math.Min(CLng(count), CLng(_length - (address - _baseAddress))))
        SystemUtilities.FillBytes(_data, CInt(address - _baseAddress), value, CInt(bytesFilled))
        Return bytesFilled
    End Function

    ''' <summary>
    ''' Attribute names are matched through StringTable lookups: one sets the name, two parse base
    ''' address and length, and one picks the kind from the value. Any other name is ignored and
    ''' still returns True.
    ''' </summary>
    Public Function SetAttribute(ByVal attributeName As String, ByVal attributeValue As String) As Boolean
        If attributeName = StringTable.egs(-1388893544) Then
            _name = attributeValue
        ElseIf attributeName <> StringTable.egs(-1388893553) Then
            If attributeName = StringTable.egs(-1388893518) Then
                If attributeValue = String.Empty Then
                    Return False
                Else
                    ' CUInt parses the text and throws if it is not numeric.
                    _baseAddress = CUInt(attributeValue)
                End If
            ElseIf attributeName = StringTable.egs(-1388893530) Then
                If attributeValue = String.Empty Then
                    Return False
                Else
                    _length = CUInt(attributeValue)
                End If
            End If
        ElseIf attributeValue = StringTable.egs(-1388893360) Then
            _kind = RegionKind.Max
        ElseIf attributeValue = StringTable.egs(-1388892800) Then
            _kind = RegionKind.Mean
        ElseIf attributeValue = StringTable.egs(-1388893475) Then
            _kind = RegionKind.SimpleMean
        Else
            ' A kind value outside the three recognised ones is rejected.
            Return False
        End If
        Return True
    End Function

    Public Function IsValid() As Boolean
        If Not CheckValid() Then
            Return False
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Sizes both buffers from _length, zeroes the working one, then syncs, so both start
    ''' identical. _length must be set before the first access.
    ''' </summary>
    Private Sub AllocateBuffers()
        If _data IsNot Nothing Then
            _data = Nothing
        End If
        _data = Nothing
        ReDim _data(CInt(CLng(_length) - 1))
        If _originalData IsNot Nothing Then
            _originalData = Nothing
        End If
        _originalData = Nothing
        ReDim _originalData(CInt(CLng(_length) - 1))
        SystemUtilities.FillBytes(_data, 0, 0, CInt(_length))
        SyncBuffers()
    End Sub

    Private Sub EnsureLoaded()
        ' Buffers are created once; changing the length afterwards does not resize them.
        If (_data Is Nothing) Then
            AllocateBuffers()
        End If
    End Sub

    Private Function CheckValid() As Boolean
        ' 2097152 is 2 * 1024 * 1024, so regions over 2 MiB are invalid.
        If (_name = String.Empty) OrElse (_kind = RegionKind.None) OrElse (_length > 2097152) Then
            Return False
        End If
        Return True
    End Function

End Class
