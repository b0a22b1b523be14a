' Computes a table-driven 32-bit CRC, either over whole streams or from bytes fed in through the
' Update methods. The constructor stores the polynomial and the reflection flag and builds the
' 256-entry lookup table, which every update step needs. The running register starts at all ones,
' and each byte is folded into it through the table. GetCrc and ComputeHash return the register's
' complement. CombineCrc appends the CRC of a separately hashed following block using matrix
' squaring over GF(2). ComputeHashAndCopy zeroes the byte count but not the register, so call
' Reset between independent computations.
Option Explicit On
Option Strict On

''' <summary>
''' Implements a 32-bit CRC hash algorithm.
''' </summary>
<System.Runtime.InteropServices.Guid("ebc25cf6-9120-4283-b972-0e5520d0000C"), System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDispatch)> _
Friend NotInheritable Class Crc32
    ''' <summary>
    ''' Unsigned form of the polynomial, used by BuildTable and as column 0 of the one-bit operator
    ''' in CombineCrc.
    ''' </summary>
    Private _polynomial As UInteger
    ''' <summary>
    ''' Only UpdateBlock adds to this count; UpdateByte and UpdateRepeated leave it unchanged.
    ''' </summary>
    Private _totalBytesRead As Long

    ''' <summary>
    ''' Selects the update form: true shifts the register left and indexes by its top byte, false
    ''' shifts right and indexes by its low byte.
    ''' </summary>
    Private _reverseBits As Boolean
    Private _crcTable() As UInteger
    ''' <summary>
    ''' Holds the uncomplemented running value; the public results complement it.
    ''' </summary>
    Private _register As UInteger = &HFFFFFFFFUI

    ''' <summary>
    ''' The default constructor, uses the standard polynomial without bit reversal.
    ''' </summary>
    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>
    ''' The constructor allows the specification of a boolean, which if true,
    ''' will reverse the bit order on the CRC.
    ''' </summary>
    Public Sub New(ByVal reverseBits As Boolean)
        ' &HEDB88320 is the reflected form of the standard CRC-32 polynomial 0x04C11DB7.
        Me.New(&HEDB88320, reverseBits)
    End Sub

    ''' <summary>
    ''' This constructor allows the specification of the polynomial,
    ''' and whether or not to reverse the bit order of the CRC.
    ''' </summary>
    ''' <param name="polynomial">The polynomial to use for the CRC, in reflected order.</param>
    ''' <param name="reverseBits">Whether the bits of each input byte are treated as reflected.</param>
    Public Sub New(ByVal polynomial As Integer, ByVal reverseBits As Boolean)

        Me._reverseBits = reverseBits
        ' Widening to Long and masking lets a negative Integer such as &HEDB88320 (-306674912)
        ' become its unsigned bit pattern 3988292384 without CUInt throwing an overflow.
        Me._polynomial = CUInt(CLng(polynomial) And &HFFFFFFFFL)
        Me.BuildTable()
    End Sub

    ''' <summary>
    ''' Indicates the total number of bytes read on the CRC stream.
    ''' </summary>
    Public Function GetTotalBytes() As Long
        Return Me._totalBytesRead
    End Function

    ''' <summary>
    ''' The GetBytes/ToInt32 round trip reinterprets the unsigned bits as a signed Integer without
    ''' an overflow check; with no input fed, the register &amp;HFFFFFFFF gives 0.
    ''' </summary>
    Public Function GetCrc() As Integer
        Return Not BitConverter.ToInt32(BitConverter.GetBytes(Me._register), 0)
    End Function

    ''' <summary>
    ''' Returns the CRC32 for the specified stream.
    ''' </summary>
    ''' <param name="input">The stream over which to calculate the CRC32 </param>
    ''' <returns>the CRC32 calculation</returns>
    Public Function ComputeHash(ByVal input As System.IO.Stream) As Integer

        Return Me.ComputeHashAndCopy(input, Nothing)
    End Function

    ''' <summary>
    ''' Returns the CRC32 for the specified stream, and writes the input into the
    ''' output stream.
    ''' </summary>
    ''' <param name="input">The stream over which to calculate the CRC32 </param>
    ''' <param name="output">The stream into which to write the input </param>
    ''' <returns>the CRC32 calculation</returns>
    Public Function ComputeHashAndCopy(ByVal input As System.IO.Stream, ByVal output As System.IO.Stream) As Integer

        If input Is Nothing Then
            Throw New System.Exception(StringTable.egs(-1388999014))
        End If

        ' An 8 KB buffer (indices 0 to 8191).
        Dim buffer() As Byte = New [Byte](8 * 1024 - 1) {}
        Dim BytesToRead As Integer = buffer.Length

        Me._totalBytesRead = 0

        Do
            Dim n As Integer = input.Read(buffer, 0, BytesToRead)
            ' The write comes before the end check, so the final zero-length read issues one Write
            ' of zero bytes.
            If output IsNot Nothing Then
                output.Write(buffer, 0, n)
            End If
            ' A Read result of 0 marks the end of the stream; shorter reads are still hashed using
            ' only their n bytes.
            If n <= 0 Then
                Exit Do
            End If

            Me.UpdateBlock(buffer, 0, n)
        Loop While (True)

        Return Not BitConverter.ToInt32(BitConverter.GetBytes(Me._register), 0)
    End Function

    ''' <summary>
    ''' Advances a caller-held CRC by one byte without touching _register, and always uses the
    ''' right-shift step whatever _reverseBits is set to.
    ''' </summary>
    Public Function StepCrc(ByVal crc As Integer, ByVal value As Byte) As Integer
        Return Me.ComputeTableEntry(CUInt(CLng(crc) And &HFFFFFFFFL), value)
    End Function

    Friend Function ComputeTableEntry(ByVal crc As UInteger, ByVal value As Byte) As Integer
        ' Indexes the table by the low byte of crc Xor value, combines it with crc shifted right
        ' 8, then reinterprets the bits as signed.
        Return BitConverter.ToInt32(BitConverter.GetBytes(Me._crcTable(CInt(((crc Xor value) And &HFFUI))) Xor (crc >> 8)), 0)
    End Function

    Public Sub UpdateBlock(ByVal block() As Byte, ByVal offset As Integer, ByVal count As Integer)
        If block Is Nothing Then
            Throw New System.Exception(StringTable.egs(-1388999005))
        End If

        ' Indexing beyond the end of block throws, so offset + count must not exceed its length.
        For ctr As Integer = 0 To count - 1
            Dim i As Integer = offset + ctr
            Dim c As Byte = block(i)

            If Me._reverseBits Then
                ' register >> 24 is below 256, so the index stays within the table.
                Me._register = ((Me._register << 8) Xor Me._crcTable(CInt(((Me._register >> 24) Xor c))))
            Else
                Me._register = ((Me._register >> 8) Xor Me._crcTable(CInt(((Me._register And &HFFUI) Xor c))))
            End If
        Next
        Me._totalBytesRead += count

    End Sub

    ''' <summary>
    ''' Single-byte form of the UpdateBlock step; it does not add to the byte count.
    ''' </summary>
    Public Sub UpdateByte(ByVal value As Byte)
        If Me._reverseBits Then
            Me._register = ((Me._register << 8) Xor Me._crcTable(CInt(((Me._register >> 24) Xor value))))
        Else
            Me._register = ((Me._register >> 8) Xor Me._crcTable(CInt(((Me._register And &HFFUI) Xor value))))
        End If
    End Sub

    ''' <summary>
    ''' Feeds the same byte repeatCount times; zero or a negative count changes nothing.
    ''' </summary>
    Public Sub UpdateRepeated(ByVal value As Byte, ByVal repeatCount As Integer)
        Do While repeatCount > 0
            repeatCount -= 1
            If Me._reverseBits Then
                Me._register = ((Me._register << 8) Xor Me._crcTable(CInt(((Me._register >> 24) Xor value))))
            Else
                Me._register = ((Me._register >> 8) Xor Me._crcTable(CInt(((Me._register And &HFFUI) Xor value))))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Swaps adjacent bits, then pairs, then nibbles, then reverses the byte order, mirroring all
    ''' 32 bits; 1 becomes &amp;H80000000.
    ''' </summary>
    Private Shared Function ReverseBits(ByVal data As UInteger) As UInteger
        Dim result As UInteger = data
        result = ((result And &H55555555UI) << 1) Or ((result >> 1) And &H55555555UI)
        result = ((result And &H33333333UI) << 2) Or ((result >> 2) And &H33333333UI)
        result = ((result And &HF0F0F0FUI) << 4) Or ((result >> 4) And &HF0F0F0FUI)
        result = (result << 24) Or ((result And &HFF00UI) << 8) Or ((result >> 8) And &HFF00UI) Or (result >> 24)
        Return result
    End Function

    ''' <summary>
    ''' Mirrors a byte's bits with a multiply and masks; tracing 1 gives spread &amp;H20202,
    ''' highBits &amp;H80000, and a product whose bit 31 shifts down to 128.
    ''' </summary>
    Private Shared Function ReverseByte(ByVal data As Byte) As Byte
        Dim spread As UInteger = CUInt(data) * 131586UI
        Dim mask As UInteger = 17055760UI
        Dim lowBits As UInteger = spread And mask
        Dim highBits As UInteger = (spread << 2) And (mask << 1)
        Return CByte(((16781313UL * CULng(lowBits + highBits)) And &HFFFFFFFFUL) >> 24)
    End Function

    ''' <summary>
    ''' Each entry is its index shifted right eight times, Xoring the polynomial whenever a 1 bit
    ''' drops out; index 128 shifts down to 1 in seven steps, so its entry is the polynomial itself.
    ''' </summary>
    Private Sub BuildTable()
        Me._crcTable = New UInteger(255) {}
        Dim index As Integer
        For index = 0 To Me._crcTable.Length - 1
            Dim entry As UInteger = CUInt(index)
            Dim bit As Integer
            For bit = 8 To 1 Step -1
                If (entry And 1UI) = 1UI Then
                    entry = (entry >> 1) Xor Me._polynomial
                Else
                    entry = entry >> 1
                End If
            Next
            ' For the left-shift form, entries and indices are both mirrored; entry 128 lands at
            ' index 1 as the mirrored polynomial.
            If Me._reverseBits Then
                Me._crcTable(CInt(ReverseByte(CByte(index)))) = ReverseBits(entry)
            Else
                Me._crcTable(index) = entry
            End If
        Next
    End Sub

    ''' <summary>
    ''' Multiplies over GF(2): each set bit i of vector Xors in column matrix(i), and the loop stops
    ''' once no higher bits remain.
    ''' </summary>
    Private Function MultiplyMatrixVector(ByVal matrix() As UInteger, ByVal vector As UInteger) As UInteger
        Dim sum As UInteger = 0
        Dim index As Integer = 0
        Do While (vector <> 0)
            If (vector And 1UI) = 1UI Then
                sum = sum Xor matrix(index)
            End If
            vector = vector >> 1
            index += 1
        Loop
        Return sum
    End Function

    ''' <summary>
    ''' square and matrix must be different arrays, because square is written while matrix columns
    ''' are still being read.
    ''' </summary>
    Private Sub SquareMatrix(ByVal square() As UInteger, ByVal matrix() As UInteger)
        For index As Integer = 0 To 31
            square(index) = MultiplyMatrixVector(matrix, matrix(index))
        Next
    End Sub

    ''' <summary>
    ''' Treats the complemented register as the CRC of the data so far, and crc as the CRC of the
    ''' next length bytes. It stores the combined result back into the register so GetCrc returns
    ''' it; a length of 0 leaves the register unchanged.
    ''' </summary>
    Public Sub CombineCrc(ByVal crc As Integer, ByVal length As Integer)
        Dim even() As UInteger = New UInteger(31) {}
        Dim odd() As UInteger = New UInteger(31) {}

        If length = 0 Then
            Return
        End If

        Dim crc1 As UInteger = Not Me._register
        Dim crc2 As UInteger = CUInt(CLng(crc) And &HFFFFFFFFL)

        ' odd becomes the operator for one zero bit: column 0 is the polynomial (the low bit
        ' shifting out), and column i maps bit i to bit i-1.
        odd(0) = Me._polynomial
        Dim row As UInteger = 1
        Dim index As Integer
        For index = 1 To 31 Step +1
            odd(index) = row
            row = row << 1
        Next

        ' These squarings give even for two zero bits and odd for four.
        SquareMatrix(even, odd)
        SquareMatrix(odd, even)

        Dim remaining As UInteger = CUInt(CLng(length) And &HFFFFFFFFL)

        ' Each squaring doubles the zero bytes covered (1, 2, 4 and so on), applied wherever that
        ' bit of length is set; for length 3 the 1-byte and then the 2-byte operator are applied.
        Do While 1 = 1
            SquareMatrix(even, odd)
            If (remaining And 1UI) = 1UI Then
                crc1 = MultiplyMatrixVector(even, crc1)
            End If
            remaining = remaining >> 1
            If remaining = 0 Then
                Exit Do
            End If

            SquareMatrix(odd, even)
            If (remaining And 1UI) = 1UI Then
                crc1 = MultiplyMatrixVector(odd, crc1)
            End If
            remaining = remaining >> 1
            If remaining = 0 Then
                Exit Do
            End If

        Loop
        ' After crc1 is advanced past length zero bytes, Xoring crc2 yields the CRC of both blocks
        ' joined.
        crc1 = crc1 Xor crc2
        Me._register = Not crc1
    End Sub

    ''' <summary>
    ''' Restores the starting register; ComputeHash and ComputeHashAndCopy do not do this
    ''' themselves.
    ''' </summary>
    Public Sub Reset()
        Me._register = &HFFFFFFFFUI
    End Sub

End Class
