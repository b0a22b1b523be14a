' Decodes a zlib-wrapped deflate stream as a resumable state machine. Inflate takes input bytes
' one at a time from the shared InflateStream for the two-byte header, the optional dictionary id
' and the four-byte trailer, and hands block data to InflateBlocks. Initialize must run before
' Inflate, because it creates the blocks object and calls Reset to choose the start state. When
' GetNoWrap returns true, the header and trailer are parsed and checked; when it returns false,
' decoding starts at the blocks and ends after them. SetDictionary resumes a stream paused for a
' preset dictionary, and Sync scans for a 00 00 FF FF marker to recover after bad data.
Partial Friend Class ZlibInflater
    Private _mode As InflateState
    Friend _stream As InflateStream
    ''' <summary>
    ''' First header byte, kept so the second byte's check can combine both.
    ''' </summary>
    Friend _lastHeaderByte As Integer
    Friend _expectedChecksum As UInteger
    Friend _computedChecksum As UInteger
    ''' <summary>
    ''' Number of sync-marker bytes already matched, which Sync reads as its starting point; error
    ''' paths set it to 0 or 5.
    ''' </summary>
    Friend _stateCounter As Integer
    Friend _windowBits As Integer
    Friend _blocks As InflateBlocks
    Private _noWrap As Boolean = True

    Public Sub New()
    End Sub

    Public Sub New(ByVal noWrap As Boolean)
        _noWrap = noWrap
    End Sub

    Private Shared ReadOnly _syncMarker As Byte() = New Byte() {0, 0, 255, 255}

    Friend Function GetNoWrap() As Boolean
        Return _noWrap
    End Function

    Friend Sub SetNoWrap(ByVal value As Boolean)
        _noWrap = value
    End Sub

    ''' <summary>
    ''' Clears the totals and the message and restarts at the header or at the blocks; because the
    ''' totals are cleared, Sync saves and restores them around this call.
    ''' </summary>
    Friend Function Reset() As Integer
        _stream.azr = 0L
        _stream.azn = 0L
        _stream.azs = Nothing
        _mode = If(GetNoWrap(), InflateState.Method, InflateState.Blocks)
        _blocks.boy()
        Return 0
    End Function

    Friend Function [End]() As Integer
        If _blocks IsNot Nothing Then
            _blocks.bpa()
        End If
        _blocks = Nothing
        Return 0
    End Function

    Friend Function Initialize(ByVal stream As InflateStream, ByVal windowBits As Integer) As Integer
        _stream = stream
        _stream.azs = Nothing
        _blocks = Nothing
        ' Accepts window bits from 8 to 15; InflateBlocks gets a window of 1 << windowBits bytes,
        ' for example 32768 for 15.
        If windowBits < 8 OrElse windowBits > 15 Then
            [End]()
            Throw New InflateException("")
        End If
        _windowBits = windowBits
        _blocks = New InflateBlocks(stream, If(GetNoWrap(), Me, Nothing), 1 << windowBits)
        Reset()
        Return 0
    End Function

    Friend Function Inflate(ByVal flush As FlushMode) As Integer
        If _stream.azk Is Nothing Then
            Throw New InflateException("")
        End If
        Dim ok As Integer = 0
        ' Starts at -5 so that a call finding no input reports it; once any byte is consumed it
        ' becomes 0, and running out later returns 0.
        Dim result As Integer = -5
        Do
            Select Case _mode
                Case InflateState.Done
                    Return 1
                Case InflateState.Bad
                    ' Once the state is Bad, every call throws until Sync or Reset changes it;
                    ' header and trailer errors set Bad and loop back to this case.
                    Throw New InflateException(String.Format("", _stream.azs))
                Case InflateState.Method
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _lastHeaderByte = _stream.azk(_stream.azl)
                    _stream.azl += 1
                    ' The low nibble of the first byte must be 8, the deflate method; the high
                    ' nibble plus 8 gives the stream's window bits, which may not exceed the
                    ' configured value.
                    If (_lastHeaderByte And 15) <> 8 Then
                        _mode = InflateState.Bad
                        _stream.azs = String.Format("", _lastHeaderByte)
                        _stateCounter = 5
                        Continue Do
                    End If
                    If (_lastHeaderByte >> 4) + 8 > _windowBits Then
                        _mode = InflateState.Bad
                        _stream.azs = String.Format("", (_lastHeaderByte >> 4) + 8)
                        _stateCounter = 5
                        Continue Do
                    End If
                    _mode = InflateState.Flag
                Case InflateState.Flag
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    Dim flagByte As Integer = _stream.azk(_stream.azl) And 255
                    _stream.azl += 1
                    ' The two header bytes, read as a big-endian number, must be a multiple of 31:
                    ' 0x78 0x9C gives 30876, which is 31 times 996, so it passes.
                    If ((_lastHeaderByte << 8) + flagByte) Mod 31 <> 0 Then
                        _mode = InflateState.Bad
                        _stream.azs = ""
                        _stateCounter = 5
                        Continue Do
                    End If
                    ' Bit 32 of the flag byte means a four-byte dictionary id follows.
                    _mode = If((flagByte And 32) = 0, InflateState.Blocks, InflateState.Dict4)
                Case InflateState.Dict4
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    ' The shift is done on Integer and masked as Long, so a byte of 128 or more,
                    ' which makes the Integer negative, still becomes a positive UInteger: 0x80
                    ' gives 0x80000000.
                    _computedChecksum = CUInt((CInt(_stream.azk(_stream.azl)) << 24) And 4278190080L)
                    _stream.azl += 1
                    _mode = InflateState.Dict3
                Case InflateState.Dict3
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + ((CUInt(_stream.azk(_stream.azl)) << 16) And 16711680UI)
                    _stream.azl += 1
                    _mode = InflateState.Dict2
                Case InflateState.Dict2
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + ((CUInt(_stream.azk(_stream.azl)) << 8) And 65280UI)
                    _stream.azl += 1
                    _mode = InflateState.Dict1
                Case InflateState.Dict1
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + (CUInt(_stream.azk(_stream.azl)) And 255UI)
                    _stream.azl += 1
                    ' The four bytes are assembled big-endian, so 01 02 03 04 becomes 0x01020304,
                    ' and the result is stored in azv for SetDictionary to compare.
                    _stream.azv = _computedChecksum
                    _mode = InflateState.Dict0
                    ' Returns 2 and waits in Dict0; the caller must call SetDictionary before
                    ' inflating further.
                    Return 2
                Case InflateState.Dict0
                    ' Reaching this case means Inflate was called again instead of SetDictionary,
                    ' so it returns -2 and leaves the stream in Bad.
                    _mode = InflateState.Bad
                    _stream.azs = ""
                    _stateCounter = 0
                    Return -2
                Case InflateState.Blocks
                    ' A result of -3 from the blocks marks bad data and 0 is reported as ok; any
                    ' result other than 1, which means the blocks have ended, goes back to the
                    ' caller.
                    result = _blocks.boz(result)
                    If result = -3 Then
                        _mode = InflateState.Bad
                        _stateCounter = 0
                        Continue Do
                    End If
                    If result = 0 Then result = ok
                    If result <> 1 Then Return result
                    result = ok
                    ' The value boy returns after the last block becomes the expected checksum
                    ' that is compared with the trailer.
                    _expectedChecksum = _blocks.boy()
                    If Not GetNoWrap() Then
                        _mode = InflateState.Done
                        Return 1
                    End If
                    _mode = InflateState.Check4
                Case InflateState.Check4
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = CUInt((CInt(_stream.azk(_stream.azl)) << 24) And 4278190080L)
                    _stream.azl += 1
                    _mode = InflateState.Check3
                Case InflateState.Check3
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + ((CUInt(_stream.azk(_stream.azl)) << 16) And 16711680UI)
                    _stream.azl += 1
                    _mode = InflateState.Check2
                Case InflateState.Check2
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + ((CUInt(_stream.azk(_stream.azl)) << 8) And 65280UI)
                    _stream.azl += 1
                    _mode = InflateState.Check1
                Case InflateState.Check1
                    If _stream.azm = 0 Then Return result
                    result = ok
                    _stream.azm -= 1
                    _stream.azn += 1
                    _computedChecksum = _computedChecksum + (CUInt(_stream.azk(_stream.azl)) And 255UI)
                    _stream.azl += 1
                    ' A mismatch falls through to Bad, so the next pass of the loop throws.
                    If _expectedChecksum = _computedChecksum Then
                        _mode = InflateState.Done
                        Return 1
                    End If
                    _mode = InflateState.Bad
                    _stream.azs = ""
                    _stateCounter = 5
                Case Else
                    Throw New InflateException("")
            End Select
        Loop
    End Function

    Friend Function SetDictionary(ByVal dictionary As Byte()) As Integer
        Dim index As Integer = 0
        Dim length As Integer = dictionary.Length
        If _mode <> InflateState.Dict0 Then
            Throw New InflateException("")
        End If
        ' The dictionary's Adler-32, seeded with 1, must equal the id read from the header;
        ' otherwise -3 is returned and the state stays Dict0.
        If Adler32.Update(1UI, dictionary, 0, dictionary.Length) <> _stream.azv Then
            Return -3
        End If
        _stream.azv = Adler32.Update(0UI, Nothing, 0, 0)
        ' Only the last (1 << windowBits) - 1 bytes are kept: with windowBits 8, a 300-byte
        ' dictionary gives length 255 starting at index 45.
        If length >= 1 << _windowBits Then
            length = (1 << _windowBits) - 1
            index = dictionary.Length - length
        End If
        _blocks.bpb(dictionary, index, length)
        _mode = InflateState.Blocks
        Return 0
    End Function

    Friend Function Sync() As Integer
        If _mode <> InflateState.Bad Then
            _mode = InflateState.Bad
            _stateCounter = 0
        End If
        Dim available As Integer = _stream.azm
        If available = 0 Then
            Return -5
        End If
        Dim position As Integer = _stream.azl
        Dim matched As Integer = _stateCounter
        ' A matching byte extends the count. A nonzero mismatch restarts it, while a zero mismatch
        ' keeps the trailing zeros as a marker start: after 00 00 FF, a 00 sets the count to 4 - 3
        ' = 1, and after 00 00, another 00 leaves it at 2.
        Do While available <> 0 AndAlso matched < 4
            If _stream.azk(position) = _syncMarker(matched) Then
                matched += 1
            ElseIf _stream.azk(position) <> 0 Then
                matched = 0
            Else
                matched = 4 - matched
            End If
            position += 1
            available -= 1
        Loop
        ' Scanned bytes are removed from the input and added to the total even when no marker is
        ' found, and the partial count is kept for the next call.
        _stream.azn += position - _stream.azl
        _stream.azl = position
        _stream.azm = available
        _stateCounter = matched
        If matched <> 4 Then
            Return -3
        End If
        ' Reset clears the totals, so they are saved and restored; the mode is then forced to
        ' Blocks so that no header is read.
        Dim totalIn As Long = _stream.azn
        Dim totalOut As Long = _stream.azr
        Reset()
        _stream.azn = totalIn
        _stream.azr = totalOut
        _mode = InflateState.Blocks
        Return 0
    End Function

    Friend Function FlushBlocks(ByVal stream As InflateStream) As Integer
        Return _blocks.bpc()
    End Function
End Class
