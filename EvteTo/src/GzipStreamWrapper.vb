' Wraps a DeflateEngine created with gzip framing so it can be used as a Stream, adding the gzip
' header on output and taking the file name and comment from input. On the first Write, while the
' engine mode is Undefined, the header is built and written straight to the engine's chq stream;
' every buffer then goes to the engine. Reading delegates to the engine and, after the first Read,
' copies the engine's cht and chu values through SetFileName and SetComment. Dispose closes the
' engine once and keeps chy() as the compressed size. Shared helpers run a whole compression or
' decompression over a MemoryStream.
Imports System
Imports System.IO
Imports System.Text

Friend NotInheritable Class GzipStreamWrapper
    Inherits Stream

#Region " GZipStream Implementation "

    ''' <summary>
    ''' Modification time for the header. If it is still empty when the header is built, the current
    ''' local time is stored here and used.
    ''' </summary>
    Public [HeaderTimestamp] As Nullable(Of DateTime)

    ''' <summary>
    ''' Length of the header written on the first Write. Position adds it while writing.
    ''' </summary>
    Private [vheaderBytesWritten] As Integer

#Region " BaseStream "

    Friend [Engine] As DeflateEngine

#End Region ' BaseStream 


#Region " Disposed "

    ''' <summary>
    ''' Set by Dispose. Once it is True, the setters, CanRead, CanWrite, Flush, Read and Write throw
    ''' ObjectDisposedException.
    ''' </summary>
    Private [vstreamWasDisposed] As Boolean

#End Region ' Disposed 


#Region " FileContent "

    ''' <summary>
    ''' False until the first Read. The header values are copied from the engine only at that point,
    ''' after the engine has been read once.
    ''' </summary>
    Private [vinputStreamContainsHeader] As Boolean

    Private [vfileName] As String
    Private [vcomment] As String

    ''' <summary>
    ''' Filled only by Dispose from Engine.chy(), so it stays zero until the stream is disposed.
    ''' </summary>
    Private [vcompressedSize] As Integer

#End Region ' FileContent 


#Region " Constructors "

    ''' <summary>
    ''' The chained constructors fill in CompressionLevel.Default and leaveOpen False for any
    ''' omitted arguments.
    ''' </summary>
    Public Sub New(ByVal innerStream As Stream, ByVal mode As WrapperFormat)
        Me.New(innerStream, mode, CompressionLevel.Default, False)
    End Sub

    Public Sub New(ByVal innerStream As Stream, ByVal mode As WrapperFormat, ByVal level As CompressionLevel)
        Me.New(innerStream, mode, level, False)
    End Sub

    Public Sub New(ByVal innerStream As Stream, ByVal mode As WrapperFormat, ByVal leaveOpen As Boolean)
        Me.New(innerStream, mode, CompressionLevel.Default, leaveOpen)
    End Sub

    Public Sub New(ByVal innerStream As Stream, ByVal mode As WrapperFormat, ByVal level As CompressionLevel, ByVal leaveOpen As Boolean)
        ' All stream state lives in the engine, which is told to use gzip framing. leaveOpen is
        ' passed through unchanged.
        [Engine] = New DeflateEngine(innerStream, mode, level, DeflateOptions.GZip, leaveOpen)
    End Sub

#End Region ' Constructors 


    Friend Shared ReadOnly [UnixEpoch] As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
    ''' <summary>
    ''' Encoding used to turn the file name and comment into header bytes.
    ''' </summary>
    Friend Shared ReadOnly [HeaderEncoding] As Encoding = Encoding.GetEncoding(StringTable.egs(-1389001213))


#Region " FileContent Accessors "

    Public Function [GetComment]() As String
        Return [vcomment]
    End Function
    Public Sub [SetComment](ByVal [value] As String)
        If [vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If
        [vcomment] = [value]
    End Sub

    Public Function [GetFileName]() As String
        Return [vfileName]
    End Function
    Public Sub [SetFileName](ByVal [value] As String)
        If [vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If

        [vfileName] = [value]

        If [vfileName] Is Nothing Then
            Return
        End If

        ' Occurrences of one table string are replaced by a second. A name ending with the second
        ' is rejected with an Exception. A name that still contains it is cut by Path.GetFileName
        ' to its last component. Nothing clears the name and skips all checks.
        If [vfileName].IndexOf(StringTable.egs(-1388890045)) <> -1 Then
            [vfileName] = [vfileName].Replace(StringTable.egs(-1388890045), StringTable.egs(-1388883183))
        End If

        If [vfileName].EndsWith(StringTable.egs(-1388883183)) Then
            Throw New Exception(StringTable.egs(-1389001112))
        End If

        If [vfileName].IndexOf(StringTable.egs(-1388883183)) <> -1 Then
            [vfileName] = Path.GetFileName([vfileName])
        End If
    End Sub

    Public Function [GetCompressedSize]() As Integer
        Return Me.[vcompressedSize]
    End Function

#End Region ' FileContent Accessors 


#Region " CompressionLevel "

    ''' <summary>
    ''' Level and buffer size pass straight through to the engine's chi and cho members.
    ''' </summary>
    Public Function [GetCompressionLevel]() As bp
        Return [Engine].chi
    End Function
    Public Sub [SetCompressionLevel](ByVal [value] As bp)
        If [vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If

        [Engine].chi = [value]
    End Sub

#End Region ' CompressionLevel 


#Region " BufferSize "

    Public Function [GetBufferSize]() As Integer
        Return [Engine].cho
    End Function
    Public Sub [SetBufferSize](ByVal [value] As Integer)
        If [vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If
        ' The size can change only while Engine.chn is Nothing, and never below 1024. For example,
        ' 512 fails with a message formatted from 512 and 1024.
        If [Engine].chn IsNot Nothing Then
            Throw New InflateException(StringTable.egs(-1389000983))
        End If
        If [value] < 1024 Then
            Throw New InflateException(String.Format(StringTable.egs(-1389001026), [value], 1024))
        End If

        [Engine].cho = [value]
    End Sub

#End Region ' BufferSize 


#Region " TotalBytesProcessed "

    ''' <summary>
    ''' Both counters come from the engine's chg object. Position combines them with the header
    ''' length or with chw.
    ''' </summary>
    Public Function [GetBytesIn]() As Long
        Return [Engine].chg.azn
    End Function

    Public Function [GetBytesOut]() As Long
        Return [Engine].chg.azr
    End Function

#End Region ' TotalBytesProcessed 


#Region " Dispose(...) "

    Protected Overrides Sub Dispose(ByVal [disposing] As Boolean)

        Try
            If Not [vstreamWasDisposed] Then

                If [disposing] AndAlso ([Engine] IsNot Nothing) Then

                    ' chy() is read only after Close has returned. The flag is set whether or not
                    ' disposing is True, and the Finally block makes MyBase.Dispose run even if
                    ' closing throws.
                    [Engine].Close()

                    [vcompressedSize] = [Engine].chy()

                End If

                [vstreamWasDisposed] = True
            End If
        Finally
            MyBase.Dispose([disposing])

        End Try

    End Sub

#End Region ' Dispose(...) 


#Region " CanRead (Read-only) "

    Public Overrides ReadOnly Property CanRead() As Boolean
        Get
            If Me.[vstreamWasDisposed] Then
                Throw New ObjectDisposedException(StringTable.egs(-1389001093))
            End If
            ' Reports the capability of the engine's chq stream rather than checking the wrapper's
            ' mode.
            Return Me.[Engine].chq.CanRead

        End Get
    End Property

#End Region ' CanRead (Read-only) 


#Region " CanSeek (Read-only) "

    Public Overrides ReadOnly Property CanSeek() As Boolean
        Get
            ' Seek, SetLength, Length and the Position setter all throw NotImplementedException,
            ' in line with this False.
            Return False
        End Get
    End Property

#End Region ' CanSeek (Read-only) 


#Region " CanWrite (Read-only) "

    Public Overrides ReadOnly Property CanWrite() As Boolean
        Get
            If Me.[vstreamWasDisposed] Then
                Throw New ObjectDisposedException(StringTable.egs(-1389001093))
            End If
            Return Me.[Engine].chq.CanWrite

        End Get
    End Property

#End Region ' CanWrite (Read-only) 


#Region " Flush(...) "

    Public Overrides Sub Flush()

        If Me.[vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If
        Me.[Engine].Flush()

    End Sub

#End Region ' Flush(...) 


#Region " Length (Read-only) "

    Public Overrides ReadOnly Property Length() As Long
        Get
            Throw New NotImplementedException()
        End Get
    End Property

#End Region ' Length (Read-only) 


#Region " Position "

    Public Overrides Property Position() As Long
        Get

            ' Writing: compressed bytes written plus the header.
            If Me.[Engine].chh = DeflateEngine.hk.Writer Then
                ' Example: with a 16-byte header and chg.azr at 100, Position is 116. In Reader
                ' mode it is chg.azn plus chw, and it is 0 before either mode is set.
                Return Me.[Engine].chg.azr + Me.[vheaderBytesWritten]

                ' Reading: compressed bytes read.
            ElseIf Me.[Engine].chh = DeflateEngine.hk.Reader Then
                Return Me.[Engine].chg.azn + Me.[Engine].chw

            Else
                Return 0
            End If

        End Get
        Set(ByVal value As Long)
            Throw New NotImplementedException()
        End Set
    End Property

#End Region ' Position 


#Region " Read(...) "

    Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer

        If Me.[vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If

        Dim bytesRead As Integer
        ' The engine read comes before the copy, so cht and chu are taken after the first engine
        ' read. The flag is set before the setters run, so the copy is attempted once even if
        ' SetFileName throws.
        bytesRead = Me.[Engine].Read(buffer, offset, count)

        If Me.[vinputStreamContainsHeader] = False Then

            Me.[vinputStreamContainsHeader] = True

            Me.[SetFileName](Me.[Engine].cht)
            Me.[SetComment](Me.[Engine].chu)

        End If

        Return bytesRead

    End Function

#End Region ' Read(...) 


#Region " Seek(...) "

    Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long

        Throw New NotImplementedException()

    End Function

#End Region ' Seek(...) 


#Region " SetLength(...) "

    Public Overrides Sub SetLength(ByVal value As Long)

        Throw New NotImplementedException()

    End Sub

#End Region ' SetLength(...) 


#Region " Write(...) "

    Public Overrides Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)

        If Me.[vstreamWasDisposed] Then
            Throw New ObjectDisposedException(StringTable.egs(-1389001093))
        End If

        ' On the first Write, while the engine mode is Undefined, chz() decides whether a header
        ' may be written. False gives InvalidOperationException and nothing is written.
        If Me.[Engine].chh = DeflateEngine.hk.Undefined Then
            If Me.[Engine].chz() Then

                ' The header bytes go directly to chq, ahead of anything the engine writes for
                ' this buffer.
                Me.[vheaderBytesWritten] = Me.[vwriteEntryHeader]()
            Else
                Throw New InvalidOperationException()
            End If
        End If

        Me.[Engine].Write(buffer, offset, count)
    End Sub

#End Region ' Write(...) 


#Region " WriteGzipHeader() "

    ''' <summary>
    ''' Builds the gzip member header: a fixed 10 bytes, then the zero-terminated file name and
    ''' comment when present. Example: a name that encodes to 5 bytes and no comment gives 10 + 0 +
    ''' 6 = 16 bytes, with flag &amp;H8.
    ''' </summary>
    Private Function [vwriteEntryHeader]() As Integer

        Dim commentBytes As Byte() = If(Me.[GetComment]() Is Nothing, Nothing, [HeaderEncoding].GetBytes(Me.[GetComment]()))
        Dim fileNameBytes As Byte() = If(Me.[GetFileName]() Is Nothing, Nothing, [HeaderEncoding].GetBytes(Me.[GetFileName]()))

        Dim commentLength As Integer = If(Me.[GetComment]() Is Nothing, 0, commentBytes.Length + 1)
        Dim fileNameLength As Integer = If(Me.[GetFileName]() Is Nothing, 0, fileNameBytes.Length + 1)

        ' start enough for a Gzip element with no Extra field
        Dim headerLength As Integer = 10 + commentLength + fileNameLength

        Dim header As Byte() = New Byte(headerLength - 1) {}
        Dim index As Integer = 0

        ' ID1 and ID2, magic number
        header(index) = &H1F
        index += 1
        header(index) = &H8B
        index += 1

        ' compression method: 8==deflate
        header(index) = 8
        index += 1

        Dim flag As Byte = 0

        If Me.[GetComment]() IsNot Nothing Then
            ' The flag starts at zero, so Xor acts as a bit set. &H10 marks a comment and &H8 a
            ' file name, giving &H18 when both are present.
            flag = flag Xor &H10
        End If

        If Me.[GetFileName]() IsNot Nothing Then
            flag = flag Xor &H8
        End If

        header(index) = flag
        index += 1

        ' last modified time
        If Not [HeaderTimestamp].HasValue Then
            [HeaderTimestamp] = New System.Nullable(Of Date)(DateTime.Now)
        End If
        Dim delta As TimeSpan = [HeaderTimestamp].Value - [UnixEpoch]
        ' Whole seconds since UnixEpoch, truncated toward zero by Fix; one day after UnixEpoch
        ' gives 86400. BitConverter writes the four bytes in machine byte order.
        Dim timet As Integer = CInt(Fix(delta.TotalSeconds))
        Array.Copy(BitConverter.GetBytes(timet), 0, header, index, 4)
        index += 4

        ' XFL (Extra Flags)
        header(index) = 0
        index += 1
        ' OS
        header(index) = &HFF
        index += 1

        ' Optional Field
        If fileNameLength <> 0 Then
            ' The file name is written before the comment. Each is copied without its terminator
            ' slot and then closed with a zero byte.
            Array.Copy(fileNameBytes, 0, header, index, fileNameLength - 1)
            index += fileNameLength - 1
            header(index) = 0
            index += 1
        End If

        ' Optional Field
        If commentLength <> 0 Then
            Array.Copy(commentBytes, 0, header, index, commentLength - 1)
            index += commentLength - 1
            header(index) = 0
            index += 1
        End If

        ' Write the header.
        ' --------------------------------------------------------------------------------------------
        Me.[Engine].chq.Write(header, 0, header.Length)

        ' Account for the bytes written in the header.
        ' --------------------------------------------------------------------------------------------
        Return header.Length

    End Function

#End Region ' WriteGzipHeader() 


#End Region ' GZipStream Implementation 


#Region " Supplemental string (de)compression functions. "

    ''' <summary>
    ''' Compress a string into a byte array.
    ''' </summary>
    ''' <returns>A compressed byte array.</returns>
    Public Shared Function [CompressString](ByVal source As String) As Byte()
        ' ToArray is called after cig returns. MemoryStream.ToArray still works even if the stream
        ' has been closed.
        Using outputStream As New MemoryStream()

            Dim sourceStream As Stream = _
               New GzipStreamWrapper(outputStream, _
                        WrapperFormat.Compress, _
                        CompressionLevel.BestCompression)

            DeflateEngine.cig(source, sourceStream)

            Return outputStream.ToArray()

        End Using
    End Function

    ''' <summary>
    ''' Compress a byte array into a byte array.
    ''' </summary>
    ''' <returns>A compressed byte array.</returns>
    Public Shared Function [CompressBytes](ByVal source As Byte()) As Byte()
        Using outputStream As New MemoryStream()

            Dim sourceStream As Stream = _
               New GzipStreamWrapper(outputStream, _
                        WrapperFormat.Compress, _
                        CompressionLevel.BestCompression)

            DeflateEngine.cih(source, sourceStream)

            Return outputStream.ToArray()

        End Using
    End Function

    ''' <summary>
    ''' Decompress a byte array into a string.
    ''' </summary>
    ''' <returns>A string from a decompressed byte array.</returns>
    Public Shared Function [DecompressString](ByVal input() As Byte) As String
        Using src As New MemoryStream(input)
            Dim sourceStream As Stream = _
               New GzipStreamWrapper(src, _
                        WrapperFormat.Decompress)

            ' input is passed to cii together with the wrapper built over a MemoryStream of the
            ' same bytes.
            Return DeflateEngine.cii(input, sourceStream)
        End Using
    End Function

    ''' <summary>
    ''' Decompress a byte array into a byte array.
    ''' </summary>
    ''' <returns>A decompressed byte array.</returns>
    Public Shared Function [DecompressBytes](ByVal input() As Byte) As Byte()
        Using src As New MemoryStream(input)
            Dim sourceStream As Stream = _
               New GzipStreamWrapper(src, _
                        WrapperFormat.Decompress)
            Return DeflateEngine.cij(input, sourceStream)
        End Using
    End Function

#End Region ' Supplemental string (de)compression functions. 

End Class
