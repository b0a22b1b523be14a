' Handles the form's link to an ECU: choosing and opening a serial port, reading replies through
' the transport the left panel selects (direct USB device calls, a serial port, a serial adapter
' or a PassThru channel), and sending requests with retries. Frame readers copy a reply into the
' shared ResponseBytes array from a chosen offset and pass one status byte to WriteErrorCount, and
' ExecuteWithRetry then checks the echoed address near the end of ResponseBytes. Failures travel
' through the shared IsAborted and CommFailed flags, guarded by _syncLock, and by cancelling any
' active sessions, while serial port access is serialized on _outputLock. Per-table enabled flags
' for ScanUtilities.NamedValues are also kept in application settings, and the expected checksum
' text is chosen per protocol.
Imports System.IO.Ports

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gate for ProcessEntries and UpdateEntryStates; while False, both return at once and settings
    ''' are neither written nor read.
    ''' </summary>
    Private _isEnabled As Boolean
    ''' <summary>
    ''' Raised by one in ReadDeviceReply when its wait ends through abort or failure, and set back
    ''' to zero whenever a serial or device read reaches a second byte.
    ''' </summary>
    Private _retryCount As Integer

    ''' <summary>
    ''' Paints the input box yellow when its text differs from the checksum text expected for the
    ''' current protocol, and white when it matches; the expected strings are the same defaults
    ''' LookupCode uses. Protocols without a Case here leave the colour unchanged.
    ''' </summary>
    Private Sub UpdateButtonColors()

        ' Comparisons are exact and case-sensitive, so "CHECKSUM OK " for Holden and OBDII only
        ' matches with its trailing space.
        Select Case GetProtocol()
            Case Protocol.Holden
                If Not (GetInputBox().Text = "CHECKSUM OK ") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.MUTII
                If Not (GetInputBox().Text = "SUM OK") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.DSM
                If Not (GetInputBox().Text = "SUM OK") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.Nissan
                If Not (GetInputBox().Text = "CHECKSUM OK") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.OBDI
                If Not (GetInputBox().Text = "SUM OK") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.OBDII
                If Not (GetInputBox().Text = "CHECKSUM OK ") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
            Case Protocol.SSM
                ' For SSM the expected text depends on the ECU selection: any ECU name containing
                ' "SH7" expects "CHECKSUM OK" and all other SSM ECUs expect "SUM OK".
                If GetEcuComboBox().Text.Contains("SH7") Then
                    If Not (GetInputBox().Text = "CHECKSUM OK") Then
                        GetInputBox().BackColor = Color.Yellow
                    Else
                        GetInputBox().BackColor = Color.White
                    End If
                Else
                    If Not (GetInputBox().Text = "SUM OK") Then
                        GetInputBox().BackColor = Color.Yellow
                    Else
                        GetInputBox().BackColor = Color.White
                    End If
                End If
            Case Protocol.CAN
                If Not (GetInputBox().Text = "SUM OK") Then
                    GetInputBox().BackColor = Color.Yellow
                Else
                    GetInputBox().BackColor = Color.White
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reads the stored checksum text for the current protocol and ECU from application settings,
    ''' and falls back to a protocol-specific default when nothing is stored.
    ''' </summary>
    Private Function LookupCode() As String

        Try
            ' The settings key joins the protocol name and the ECU combo text, for example
            ' protocol SSM with ECU "X" gives "SELECT SSM,ECU='X".
            Dim lInput As String = "SELECT " + GetProtocol().ToString + ",ECU='" + GetEcuComboBox().Text

            Select Case GetProtocol()
                Case Protocol.Holden
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "CHECKSUM OK ")
                Case Protocol.MUTII
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "SUM OK")
                Case Protocol.DSM
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "SUM OK")
                Case Protocol.Nissan
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "CHECKSUM OK")
                Case Protocol.OBDI
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "SUM OK")
                Case Protocol.OBDII
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "CHECKSUM OK ")
                Case Protocol.SSM
                    If GetEcuComboBox().Text.Contains("SH7") Then
                        Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "CHECKSUM OK")
                    End If
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "SUM OK")
                Case Protocol.CAN
                    Return ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388872128), lInput, "SUM OK")
                ' Protocols with no Case here skip the settings lookup and get "SUM OK" directly.
                Case Else
                    Return "SUM OK"
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Writes the enabled state of every entry in ScanUtilities.NamedValues under the current table
    ''' name, but only while _isEnabled is True and _currentTableName is not empty.
    ''' </summary>
    Friend Sub ProcessEntries()

        If _isEnabled = False Then
            Exit Sub
        End If

        If Not _currentTableName = String.Empty Then

            For Each entry As ExpressionSettings In ScanUtilities.NamedValues

                ProcessEntry(entry, _currentTableName)

            Next

        End If

    End Sub

    ''' <summary>
    ''' The entry's Index is passed on to WriteEntryLog, which does not use it when building the key
    ''' or the value.
    ''' </summary>
    Friend Sub ProcessEntry(ByVal settings As ExpressionSettings, ByVal tableName As String)

        WriteEntryLog(tableName, settings.IsEnabled, settings.ElementName, settings.Index)

    End Sub

    ''' <summary>
    ''' Stores one of two marker strings from StringTable under the key tableName + ",ECU='" +
    ''' elementName; UpdateEntryStates reads the same key back, so both methods must build it
    ''' identically.
    ''' </summary>
    Friend Shared Sub WriteEntryLog(ByVal tableName As String, ByVal enabled As Boolean, ByVal elementName As String, ByVal index As Integer)

        If enabled Then
            ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388865668), tableName + ",ECU='" + elementName, StringTable.GetString(-1388880523))
        Else
            ScanUtilities.AppSettings.SetValue(StringTable.GetString(-1388865668), tableName + ",ECU='" + elementName, StringTable.GetString(-1388881156))
        End If

    End Sub

    ''' <summary>
    ''' Loads each entry's enabled flag from settings under the given table name, the reverse of
    ''' WriteEntryLog.
    ''' </summary>
    Friend Sub UpdateEntryStates(ByVal tableName As String)

        If _isEnabled = False Then
            Exit Sub
        End If

        If Not tableName = String.Empty Then

            For Each entry As ExpressionSettings In ScanUtilities.NamedValues

                Dim tempStr As String
                ' The entry's current state picks the default marker, so an entry with nothing
                ' stored keeps the flag it already has.
                If entry.IsEnabled = True Then
                    tempStr = StringTable.GetString(-1388880523)
                Else
                    tempStr = StringTable.GetString(-1388881156)
                End If
                tempStr = ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388865668), tableName + ",ECU='" + entry.ElementName, tempStr)
                ' Only the disabled marker switches an entry off; any other stored text, including
                ' unexpected values, turns it on.
                entry.IsEnabled = (Not (tempStr = StringTable.GetString(-1388881156)))

            Next

        End If

    End Sub

    ''' <summary>
    ''' Purges the device buffers and then resets the device; LastStatus is overwritten by the
    ''' second call, so only the reset's status remains afterwards.
    ''' </summary>
    Public Sub ResetDevice()

        NativeApi.LastStatus = NativeApi.PurgeBuffers(NativeApi.DeviceHandle, 3)

        NativeApi.LastStatus = NativeApi.ResetDevice(NativeApi.DeviceHandle)

    End Sub


    ''' <summary>
    ''' Waits until the USB device holds at least expectedLength bytes, reads exactly that many into
    ''' a 256-element buffer, and passes byte 1 to WriteErrorCount. expectedLength must therefore be
    ''' 256 or less.
    ''' </summary>
    Private Sub InitializeDevice(ByVal expectedLength As Integer)

        Dim b(255) As Byte
        Dim lDestAddH As Integer = 0
        Dim lDestAddM As Integer = 0
        Dim lDestAddL As Integer = 0
        Dim destination As String = String.Empty
        ' The count returned by SetDestination is the byte count later passed to ReadAvailable and
        ' ClearBuffer in the wait loop.
        Dim count As Integer = NativeApi.SetDestination(lDestAddH, lDestAddM, lDestAddL, destination)


        Dim startIndex As Integer = 1

        NativeApi.LastStatus = NativeApi.GetStatus(NativeApi.DeviceHandle, NativeApi.BytesInUse)
        ' A failed status query ends the read at once, before any bytes are taken from the device.
        If (NativeApi.LastStatus <> 0) Then Throw New ApplicationException("Read Reply Error #" & NativeApi.LastStatus)

        'For ssm2 ecu it returns 0's when reading beyond buffer, we will take over and deal
        'with this situation by only reading the amount remaining
        If NativeApi.BytesInUse < expectedLength Then
            ' Polls until the device reports enough bytes; each pass reads and clears count bytes
            ' before querying the status again, and there is no limit on the number of passes.
            Do
                NativeApi.LastStatus = NativeApi.ReadAvailable(NativeApi.DeviceHandle, startIndex, count)
                'clear the buffer of no longer needed bytes
                NativeApi.ClearBuffer(count, 10)
                'refresh the value of NativeApi.BytesInUse
                NativeApi.LastStatus = NativeApi.GetStatus(NativeApi.DeviceHandle, NativeApi.BytesInUse)
                If (NativeApi.LastStatus <> 0) Then Throw New ApplicationException("Read Reply Error #" & NativeApi.LastStatus)
            Loop Until (NativeApi.BytesInUse >= expectedLength)
        End If

        Dim SizeActual As Integer

        NativeApi.LastStatus = NativeApi.ReadBuffer(NativeApi.DeviceHandle, b, expectedLength, SizeActual)

        'check return code
        If NativeApi.LastStatus = 0 Then

            ' The full reply must arrive; a short read sets CommFailed and throws, unlike the
            ' status-failure branch below, which also aborts and cancels the sessions.
            If SizeActual = expectedLength Then
                Try
                    Dim i As Integer
                    ' Only index 1 does anything in this loop, so a reply shorter than two bytes
                    ' never reaches WriteErrorCount.
                    For i = 0 To SizeActual - 1
                        If i = 1 Then
                            'byte 0 should be message length
                            'byte 1 contains the service
                            WriteErrorCount(Convert.ToInt32(b(i)))
                        End If
                    Next
                Catch ex As Exception
                    ReportStatus("@@Error while reading ssm data @@" & vbNewLine & SizeActual, LogLevel.Warning)
                    ' An exception while handling the byte is reported as a warning instead of
                    ' being rethrown; the abort flag is set under _syncLock and both sessions are
                    ' cancelled so callers stop.
                    SyncLock _syncLock
                        IsAborted = True
                    End SyncLock
                    If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
                    If _session IsNot Nothing Then _session.SetCancelled(True)
                End Try

            Else
                CommFailed = True
                Throw New ApplicationException("Last ecu response error #2")
            End If
        Else
            SyncLock _syncLock
                IsAborted = True
            End SyncLock
            If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
            If _session IsNot Nothing Then _session.SetCancelled(True)

            Throw New ApplicationException("Read Error #")

        End If


    End Sub


    ''' <summary>
    ''' Reads a reply of the given length, skipping its first byte (offset 1).
    ''' </summary>
    Public Function ReadValue(ByVal length As Integer) As String

        Return ReadData(length, 1)

    End Function

    ''' <summary>
    ''' Sends the read to the transport selected in the left panel. Only the SerialAdapter branch
    ''' assigns result, with the terminated text reply; the other branches leave their bytes in
    ''' ResponseBytes and the function returns Nothing.
    ''' </summary>
    Public Function ReadData(ByVal length As Integer, ByVal offset As Integer) As String

        Dim result As String

        Select Case ScanUtilities.LeftPanelState

            Case ScanUtilities.PanelState.UsbDirect
                ReadFrame(length, offset)

            Case ScanUtilities.PanelState.SerialAdapter
                result = WaitForReply()

            Case ScanUtilities.PanelState.Serial
                ReadSerialBuffer(length, offset)

            Case ScanUtilities.PanelState.PassThru
                ReadMessages(length, offset)

        End Select

        Return result

    End Function

    ''' <summary>
    ''' Reads length bytes plus a four-byte header and, when that header starts 128, 240, 16, reads
    ''' a further body whose size comes from the fourth header byte.
    ''' </summary>
    Public Function ReadFrameLength(ByVal length As Integer) As Integer

        Dim result As Integer

        Select Case ScanUtilities.LeftPanelState

            Case ScanUtilities.PanelState.UsbDirect
                ' The offset equals length, so ResponseBytes(0..3) receive only the four bytes
                ' after the first length bytes. For example, length 5 reads 9 bytes and keeps
                ' bytes 5 to 8.
                ReadFrame(length + 4, length)

                If (ResponseBytes(0) = 128 And ResponseBytes(1) = 240 And ResponseBytes(2) = 16) Then
                    ' The fourth header byte is the body length; the second read fetches that many
                    ' bytes plus one from offset 0. A value of 6 reads 7 bytes, which replace
                    ' ResponseBytes.
                    result = ResponseBytes(3)
                    ReadFrame(ResponseBytes(3) + 1, 0)
                End If

            Case ScanUtilities.PanelState.SerialAdapter
                Throw New Exception("Kline Not Supported")

            Case ScanUtilities.PanelState.Serial
                ' The serial branch follows the same header test but never assigns result, so it
                ' returns 0; only the UsbDirect branch returns the body length.
                ReadSerialBuffer(length + 4, length)

                If (ResponseBytes(0) = 128 And ResponseBytes(1) = 240 And ResponseBytes(2) = 16) Then
                    ReadSerialBuffer(ResponseBytes(3) + 1, 0)
                End If

        End Select
        Return result
    End Function


    ''' <summary>
    ''' Sends a request and insists that the reply echoes the address; see ExecuteWithRetry for the
    ''' retry counts.
    ''' </summary>
    Public Sub SendCommand(ByVal header As String, ByVal address As String, ByVal data As String)
        ExecuteWithRetry(header, address, data, True)
    End Sub

    'send a command 3 times before failing
    Public Sub ExecuteWithRetry(ByVal header As String, ByVal address As String, ByVal data As String, ByVal verify As Boolean)
        Dim responseLength As Integer
        Dim attempt As Integer = 0
        Dim errorCount As Integer = 0
        ' cycle is declared Object, so the comparison and increment below are late-bound.
        Dim cycle As Object = 0
        Do

            SendHexRequest(header & address & data, 12)

            While True
                Try
                    responseLength = ReadResponse() 'check all responses for success
                Catch ex As Exception
                    ' The first read exception resends the request without advancing cycle or
                    ' attempt; a later exception throws unless the session is already aborted, in
                    ' which case the code goes on to the address check.
                    If errorCount = 0 Then errorCount += 1 : Continue Do
                    If IsAborted = False Then
                        CommFailed = True
                        Throw New ApplicationException("Last ecu response error #2")
                    End If
                End Try

                If verify = False Then
                    Exit Sub
                End If

                ' The address is matched against the third- and second-to-last bytes, each
                ' formatted by ToString("X") without zero padding. Bytes 0x12 and 0x34 give
                ' "1234", but 0x05 gives "5", so the caller's address string must use the same
                ' unpadded form.
                If (ResponseBytes(responseLength - 3).ToString("X") & ResponseBytes(responseLength - 2).ToString("X")) = address Then
                    ' On a match, the last byte of the reply is kept as LastValue.
                    LastValue = ResponseBytes(responseLength - 1)
                    Exit Sub
                Else
                    If attempt >= 3 Then
                        Exit While
                    End If
                    attempt += 1
                    ' A mismatch clears CommFailed before the next read; an aborted session leaves
                    ' quietly instead of retrying.
                    CommFailed = False
                    If IsAborted = True Then Exit Sub
                End If
            End While

            If cycle >= 3 Then
                Exit Do
            End If
            attempt = 0
            cycle += 1
        Loop
        ' After every cycle is used up, the method throws only if the session was not aborted; an
        ' aborted session returns with no error.
        If IsAborted = False Then
            CommFailed = True
            Throw New ApplicationException("Last ecu response error #2")
        End If
    End Sub

    ''' <summary>
    ''' Only the UsbDirect branch reads anything; the Serial branch is empty and SerialAdapter
    ''' throws.
    ''' </summary>
    Public Function ReadResponse() As Integer
        Select Case ScanUtilities.LeftPanelState

            Case ScanUtilities.PanelState.UsbDirect
                NativeApi.QueryBuffer()
                ' Reads in whole three-byte groups: three bytes when three or fewer are waiting,
                ' otherwise the largest multiple of three, for example 11 waiting gives 11 - 2 = 9
                ' read. The caller uses the returned count to find the last three bytes in
                ' ResponseBytes.
                If NativeApi.BytesInUse <= 3 Then
                    ReadFrame(3, 0)
                    NativeApi.BytesInUse = 3
                Else
                    ReadFrame(NativeApi.BytesInUse - NativeApi.BytesInUse Mod 3, 0)
                End If
                Return NativeApi.BytesInUse
            Case ScanUtilities.PanelState.SerialAdapter
                Throw New Exception("Kline Not Supported")
            Case ScanUtilities.PanelState.Serial

        End Select
    End Function

    ''' <summary>
    ''' Reads length bytes from the USB device and copies them into ResponseBytes from index 0,
    ''' dropping the first offset bytes; the byte at offset also goes to WriteErrorCount.
    ''' ResponseBytes is re-created on every call, so earlier contents are lost.
    ''' </summary>
    Private Sub ReadFrame(ByVal length As Integer, ByVal offset As Integer)

        Dim b(512) As Byte
        ReDim ResponseBytes(512)
        Dim bytesRead As Integer
        NativeApi.LastStatus = NativeApi.ReadBuffer(NativeApi.DeviceHandle, b, length, bytesRead)
        Dim i As Integer
        Dim hexText As String
        ' The hex text built here is not used later in this method.
        For i = 0 To bytesRead - 1
            hexText = hexText & Convert.ToInt32(b(i)).ToString("X") & "/"
        Next

        'check return code
        If NativeApi.LastStatus = 0 Then

            If bytesRead = length Then
                Dim j As Integer
                ' For example, length 7 with offset 4 copies b(4), b(5), b(6) into
                ' ResponseBytes(0..2) and sends b(4) to WriteErrorCount.
                For j = 0 To bytesRead - 1
                    If j = offset Then
                        WriteErrorCount(Convert.ToInt32(b(j)))
                    End If
                    If j >= offset Then
                        ResponseBytes(j - offset) = Convert.ToInt32(b(j))
                    End If
                Next
            Else
                'ecu sent less characters than requested
                SyncLock _syncLock
                    ' A short read throws while the session is live; the throw leaves the
                    ' SyncLock, so the abort and cancel steps below run only when IsAborted was
                    ' already set.
                    If IsAborted = False Then
                        CommFailed = True
                        Throw New ApplicationException("Last ecu response error #2")
                    End If
                End SyncLock

                SyncLock _syncLock
                    IsAborted = True
                End SyncLock

                If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
                If _session IsNot Nothing Then _session.SetCancelled(True)

                CommFailed = True
            End If


        Else
            SyncLock _syncLock
                ' A failed device read throws with the status code while the session is live;
                ' after an abort it just sets IsAborted again and returns.
                If IsAborted = False Then
                    Throw New ApplicationException("Ecu SSM2 Timeout. Last command error #1" & NativeApi.LastStatus.ToString)
                End If
            End SyncLock

            SyncLock _syncLock
                IsAborted = True
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Reads PassThru messages until at least length bytes have been gathered, then copies them
    ''' into ResponseBytes from the given offset, using the same offset rule as ReadFrame.
    ''' </summary>
    Public Sub ReadMessages(ByVal length As Integer, ByVal offset As Integer)

        Dim messageCount As Integer = 1


        Dim received As Integer = 0
        Dim b(512) As Byte
        ReDim ResponseBytes(512)

        Dim message As PassThruApi.Message
        ' The protocol number for the message depends on the current protocol. CAN and ISO15765
        ' replies keep every byte (offset 0), and MUTII reads one byte less from one position
        ' earlier.
        Select Case GetProtocol()
            Case Protocol.ISO15765
                message.Protocol = 6
                offset = 0
            Case Protocol.CAN

                message.Protocol = 5
                offset = 0
            Case Protocol.MUTII
                length -= 1
                offset -= 1
                message.Protocol = 3
            Case Protocol.OBDII
                message.Protocol = 3
            Case Protocol.SSM, Protocol.OBDI, Protocol.Holden, Protocol.DSM, Protocol.SSMI, Protocol.SSMII, Protocol.Chrysler
                message.Protocol = 3
            Case Else
                message.Protocol = 3
        End Select

        Dim timedOut As Boolean = False

        While True

            ' Each pass clears the message and gives it a fresh 120-byte buffer, so no data from
            ' the previous message carries over.
            message.RxStatus = 0
            message.TxFlags = 0
            message.Timestamp = 0
            message.DataSize = 0
            message.ExtraDataIndex = 0
            message.RawData = New Byte(119) {}

            Dim readResult As Integer
            readResult = PassThruApi.PassThruReadMsgs(PassThruApi.ChannelCount, message, messageCount, PassThruApi.ChannelId)

            ' The read call's return code is kept in PassThruApi.DeviceId and tested below.
            PassThruApi.DeviceId = readResult

            Select Case PassThruApi.DeviceId
                Case 0
                    If messageCount = 1 Then

                        ' Message bytes are appended at position received; reaching length ends
                        ' the loop, otherwise another message is read. Both branches copy the
                        ' whole message, so received can go past length.
                        If (received + message.DataSize >= length) Then
                            Dim idx As Integer
                            For idx = 0 To message.DataSize - 1
                                b(received) = message.RawData(idx)
                                received += 1
                            Next
                            Exit While 'done
                        Else
                            Dim idx As Integer
                            For idx = 0 To message.DataSize - 1
                                b(received) = message.RawData(idx)
                                received += 1
                            Next
                            Continue While
                        End If

                    Else
                        ' A successful read that does not report exactly one message ends the
                        ' loop, and the length check after the loop then decides success.
                        Exit While
                    End If
                ' Return codes 9 and 16 end the loop as a timeout, which later counts as a failed
                ' read whatever was gathered.
                Case 9, 16
                    timedOut = True
                    Exit While
                Case Else

                    'errors
                    SyncLock _syncLock
                        ' Any other return code throws while the session is live, or marks it
                        ' aborted and returns when it was already aborted.
                        If IsAborted = False Then
                            Throw New ApplicationException("ReadMessages) Read Error #" & PassThruApi.DeviceId.ToString)
                        End If
                    End SyncLock

                    SyncLock _syncLock
                        IsAborted = True
                    End SyncLock
                    Return
            End Select
        End While

        ' Success needs both no timeout and at least length bytes received; otherwise control
        ' falls to the failure handling below.
        If timedOut = False AndAlso received >= length Then
            Dim pos As Integer
            For pos = 0 To received - 1
                If pos = offset Then
                    WriteErrorCount(Convert.ToInt32(b(pos)))
                End If
                If pos >= offset Then
                    ResponseBytes(pos - offset) = Convert.ToInt32(b(pos))
                End If
            Next
            Return
        End If

        SyncLock _syncLock
            ' The throw happens inside the lock, so the abort, cancel and CommFailed steps after
            ' it run only for an already aborted session.
            If IsAborted = False Then
                CommFailed = True
                Throw New ApplicationException("Last ecu response error #2")
            End If
        End SyncLock

        SyncLock _syncLock
            IsAborted = True
        End SyncLock

        If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
        If _session IsNot Nothing Then _session.SetCancelled(True)

        CommFailed = True
    End Sub

    ''' <summary>
    ''' Reads 12-byte replies up to attempts times and stops at the first one whose sample bytes 2
    ''' and 3, in unpadded hex, equal highByte and lowByte; throws when none match. Zero attempts
    ''' throws at once.
    ''' </summary>
    Private Sub WaitForMatch(ByVal highByte As String, ByVal lowByte As String, ByVal attempts As Integer)

        Dim found As Boolean = False
        For i As Integer = 1 To attempts
            ReadValue(12)
            If (GetSamples()(2).ToString("X") = highByte) Then
                If (GetSamples()(3).ToString("X") = lowByte) Then
                    found = True
                    Exit For
                End If
            End If
        Next
        If found = False Then
            Throw New Exception("h8VVerification Failed")
        End If
    End Sub

    ''' <summary>
    ''' Reads serial text up to the terminator string and returns it with the terminator appended
    ''' again, because ReadTo strips it.
    ''' </summary>
    Private Function WaitForReply() As String

        Dim terminator As String = "ØµŒ"
        Dim reply As String = String.Empty
        Dim done As Boolean = False

        Do While done = False
            SyncLock _outputLock
                ' ReadTo blocks until the terminator arrives or the port's ReadTimeout expires, in
                ' which case it throws. After a successful read the text always contains the
                ' terminator, so the loop ends after one pass.
                reply &= ScanUtilities.SerialConnection.ReadTo(terminator) & terminator
            End SyncLock
            If reply.Contains(terminator) Then
                done = True
            End If
        Loop
        Return reply

    End Function

    ''' <summary>
    ''' Drains whatever bytes the serial port holds into data and passes byte 1 to WriteErrorCount;
    ''' any failure is reported and sets CommFailed instead of being rethrown.
    ''' </summary>
    Private Sub ReadSerialBuffer(ByVal length As Integer, ByVal offset As Integer)

        Dim bytesToRead As Integer
        Dim data() As Byte

        Try
            SyncLock _outputLock
                bytesToRead = ScanUtilities.SerialConnection.BytesToRead

                If bytesToRead > 0 Then
                    ' Growing from an empty array, ReDim Preserve data(0 + n) gives n + 1
                    ' elements, and reading at index (n + 1) - n - 1 = 0 fills the first n,
                    ' leaving one extra zero byte at the end.
                    If data Is Nothing Then ReDim data(-1)
                    ReDim Preserve data(data.Length + bytesToRead)
                    ScanUtilities.SerialConnection.Read(data, data.Length - bytesToRead - 1, bytesToRead)
                End If
            End SyncLock

            ' When no bytes are waiting, data is still Nothing here, so this line raises and
            ' control goes to the Catch, which reports the message and sets CommFailed.
            bytesToRead = data.Length

            Dim i As Integer
            For i = 0 To bytesToRead - 1
                If i = 1 Then
                    WriteErrorCount(Convert.ToInt32(data(i)))
                    _retryCount = 0
                End If
            Next

        Catch ex As Exception
            ReportStatus(ex.Message, LogLevel.Error)
            CommFailed = True
        End Try

    End Sub


    ''' <summary>
    ''' Waits for a reply on USB or takes what the serial port holds, then passes byte 1 to
    ''' WriteErrorCount; errors are reported and set CommFailed rather than being thrown.
    ''' </summary>
    Private Sub ReadDeviceReply(ByVal length As Integer)

        ReportStatus("ssm1Read", LogLevel.Debug)

        Dim b() As Byte
        Dim bytesReturned As Integer

        Try
            If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then

                NativeApi.BytesInUse = 0

                NativeApi.SetTimeouts(-1, -1)

                ' Polls without sleeping until enough bytes arrive or another thread sets
                ' IsAborted or CommFailed; these flags are the only way out of a reply that never
                ' comes.
                Do
                    ReportStatus("entering do", LogLevel.Debug)
                    NativeApi.LastStatus = NativeApi.GetStatus(NativeApi.DeviceHandle, NativeApi.BytesInUse)
                    ReportStatus("bytes in buffer now " & NativeApi.BytesInUse, LogLevel.Debug)
                    If NativeApi.LastStatus <> 0 Then
                        Throw New ApplicationException("Read Error #")
                    End If

                    ReportStatus("before check", LogLevel.Debug)

                    If NativeApi.BytesInUse >= length Then
                        ReportStatus(StringTable.GetString(-1388865187) & NativeApi.BytesInUse, LogLevel.Debug)
                    End If

                Loop Until (NativeApi.BytesInUse >= length Or IsAborted Or CommFailed)

                SyncLock _syncLock
                    ' An aborted or failed wait counts one more retry and records 0 as the error
                    ' value before leaving.
                    If (IsAborted = True Or CommFailed = True) Then
                        _retryCount = _retryCount + 1
                        WriteErrorCount(0)
                        Exit Sub
                    End If
                End SyncLock

                ' Reads every byte that is waiting, which can be more than length.
                ReDim b(NativeApi.BytesInUse - 1)
                NativeApi.LastStatus = NativeApi.ReadBuffer(NativeApi.DeviceHandle, b, b.Length, bytesReturned)
                If NativeApi.LastStatus <> 0 Then
                    Throw New ApplicationException("Read Error #" & NativeApi.LastStatus)
                End If


            Else
                SyncLock _outputLock
                    ' The serial path does not wait: it reads only the bytes already buffered,
                    ' which may be none.
                    ReDim b(ScanUtilities.SerialConnection.BytesToRead - 1)
                    ScanUtilities.SerialConnection.Read(b, 0, b.Length)
                End SyncLock
                bytesReturned = b.Length
            End If
            Dim i As Integer
            For i = 0 To bytesReturned - 1
                If i = 1 Then
                    WriteErrorCount(Convert.ToInt32(b(i)))
                    _retryCount = 0
                End If
            Next


        Catch ex As Exception
            ReportStatus(ex.Message, LogLevel.Error)
            CommFailed = True
        End Try


    End Sub

    ''' <summary>
    ''' Closes the form when the exit event fires.
    ''' </summary>
    Private Sub HandleExitRequested(ByVal sender As Object, ByVal e As System.EventArgs)

        Close()

    End Sub


    ''' <summary>
    ''' Opens the serial port when none is open, or reopens it when the open port uses a different
    ''' baud rate, and returns True in both cases. It returns False when the port is already open at
    ''' the requested rate. True does not guarantee success, since ConnectPort reports errors only
    ''' in the status text.
    ''' </summary>
    Public Function TryConnect(ByVal baudRate As Integer) As Boolean

        Dim portCreated As Boolean
        Dim portOpen As Boolean

        Dim lBaudRateOfOpenPort As Integer
        SyncLock _outputLock
            ' The port state and baud rate are read under _outputLock, and the lock is released
            ' before ConnectPort takes it again.
            portCreated = CType(IIf(ScanUtilities.SerialConnection Is Nothing, False, True), Boolean) 'port is currently instantiated?
            If portCreated Then
                portOpen = ScanUtilities.SerialConnection.IsOpen 'if the port is instantiated, check if open
                lBaudRateOfOpenPort = ScanUtilities.SerialConnection.BaudRate
            End If
        End SyncLock

        If portCreated = False OrElse portOpen = False Then 'if port isn't open
            ConnectPort(baudRate)

            Return True
        ElseIf lBaudRateOfOpenPort <> baudRate Then 'if open, and new baudrate requested is different then
            'the openport baud rate, then close it
            SyncLock _outputLock
                ScanUtilities.SerialConnection.Close()
            End SyncLock
            ConnectPort(baudRate)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same steps as ConnectPort: it replaces ScanUtilities.SerialConnection with a new port,
    ''' configured from the menu and timeout box, and opens it.
    ''' </summary>
    Private Sub OpenPort(ByVal baudRate As Integer)

        SyncLock _outputLock
            Try
                ScanUtilities.SerialConnection = New SerialPort

                With ScanUtilities.SerialConnection
                    ' The first checked menu item, COM1 to COM9, names the port; if none is
                    ' checked, the SerialPort default name stays.
                    If GetPortChoice1MenuItem().Checked Then
                        .PortName = "COM1"
                    ElseIf GetPortChoice2MenuItem().Checked Then
                        .PortName = "COM2"
                    ElseIf GetPortChoice3MenuItem().Checked Then
                        .PortName = "COM3"
                    ElseIf GetPortChoice4MenuItem().Checked Then
                        .PortName = "COM4"
                    ElseIf GetPortChoice5MenuItem().Checked Then
                        .PortName = "COM5"
                    ElseIf GetPortChoice6MenuItem().Checked Then
                        .PortName = "COM6"
                    ElseIf GetPortChoice7MenuItem().Checked Then
                        .PortName = "COM7"
                    ElseIf GetPortChoice8MenuItem().Checked Then
                        .PortName = "COM8"
                    ElseIf GetPortChoice9MenuItem().Checked Then
                        .PortName = "COM9"
                    End If
                    .BaudRate = baudRate
                    .DataBits = 8
                    .StopBits = StopBits.One
                    .Parity = Parity.None
                    ' ReadTimeout is in milliseconds; text that does not parse throws, and the
                    ' Catch shows it in the status text with the port left unopened.
                    .ReadTimeout = Integer.Parse(GetTimeoutBox().Text)
                End With

                ScanUtilities.SerialConnection.Open()

                ScanUtilities.SerialConnection.DiscardInBuffer() 'clear the input buffer (such as sender echo)
                GetStatusText().Text = String.Empty
            Catch ex As Exception
                GetStatusText().Text = "Error: " + ex.Message
            End Try
        End SyncLock
    End Sub


    ''' <summary>
    ''' Builds a new SerialPort at 8 data bits, one stop bit and no parity with the chosen name and
    ''' baud rate, then opens it. The new object replaces ScanUtilities.SerialConnection before Open
    ''' is tried, so after a failure the shared connection is an unopened port.
    ''' </summary>
    Private Sub ConnectPort(ByVal baudRate As Integer)

        SyncLock _outputLock
            Try
                ScanUtilities.SerialConnection = New SerialPort

                With ScanUtilities.SerialConnection
                    If GetPortChoice1MenuItem().Checked Then
                        .PortName = "COM1"
                    ElseIf GetPortChoice2MenuItem().Checked Then
                        .PortName = "COM2"
                    ElseIf GetPortChoice3MenuItem().Checked Then
                        .PortName = "COM3"
                    ElseIf GetPortChoice4MenuItem().Checked Then
                        .PortName = "COM4"
                    ElseIf GetPortChoice5MenuItem().Checked Then
                        .PortName = "COM5"
                    ElseIf GetPortChoice6MenuItem().Checked Then
                        .PortName = "COM6"
                    ElseIf GetPortChoice7MenuItem().Checked Then
                        .PortName = "COM7"
                    ElseIf GetPortChoice8MenuItem().Checked Then
                        .PortName = "COM8"
                    ElseIf GetPortChoice9MenuItem().Checked Then
                        .PortName = "COM9"
                    End If
                    .BaudRate = baudRate
                    .DataBits = 8
                    .StopBits = StopBits.One
                    .Parity = Parity.None
                    .ReadTimeout = Integer.Parse(GetTimeoutBox().Text)
                End With
                ScanUtilities.SerialConnection.Open()

                ScanUtilities.SerialConnection.DiscardInBuffer() 'clear the input buffer (such as sender echo)
                GetStatusText().Text = String.Empty
            Catch ex As Exception
                GetStatusText().Text = "Error: " + ex.Message
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Clears the alarm list box.
    ''' </summary>
    Private Sub ClearPortItems(ByVal sender As Object, ByVal e As System.EventArgs)

        GetAlarmListBox().Items.Clear()

    End Sub

    ''' <summary>
    ''' Adds the bytes written as hex pairs and keeps the low 8 bits. For example, if the two pairs
    ''' parse to 255 and 2, the sum is 257 and 257 And &amp;HFF gives 1.
    ''' </summary>
    Public Function ComputeChecksum(ByVal hexText As String) As Integer

        Dim values(13)

        ' Input of up to 26 characters fills at most 13 pairs, in values(1) to values(13); longer
        ' input takes this empty branch and no sum is computed.
        If Len(hexText) > 26 Then

        Else
            Dim count, position As Object
            Dim sum As Object

            count = 1

            ' Pairs are taken from position 1 in steps of two, so an odd-length string ends with a
            ' one-character piece.
            For position = 1 To Len(hexText) Step +2
                values(count) = ObdLogger.ParseHexByte(Mid(hexText, position, 2))
                count += 1
            Next

            sum = 0

            For position = 1 To count - 1
                sum += values(position)
            Next

            sum = sum And &HFF

            Return sum
        End If
    End Function


End Class
