' ReadTroubleCodes runs one read chosen by the mode string. It saves the current protocol and CAN
' variant, switches to the protocol that mode needs and opens a session. It then sends a fixed
' request sequence and writes the decoded replies into the trouble-code text box, and in several
' modes also into ResultItems. Replies arrive through shared form state: after SendHexRequest and
' ReadResponse the value is read from LastValue, and after SendRequest, SendTwoPartRequest,
' ReadFrameLength or WaitForMatch the code indexes ResponseBytes directly. A normal finish or Exit
' Select restores the saved variant and protocol and resets the session; exceptions are caught at
' the end of the pass. The outer Do loop runs a single pass unless a CAN follow-up request throws,
' which allows exactly one restart.
Partial Friend NotInheritable Class MainForm2
    Inherits Form

    ''' <summary>
    ''' mode picks the protocol and request sequence, and a value no Case matches only writes a
    ''' message. clearResponse empties the text box at the start of a pass; the restart path forces
    ''' it to True so the second pass starts blank.
    ''' </summary>
    Private Sub ReadTroubleCodes(ByVal mode As String, ByVal clearResponse As Boolean)
        ' obdCodes collects code lines for the OBDII case. It starts as Nothing, which VB's &
        ' operator treats as an empty string.
        Dim obdCodes As String
        ' codeList collects code lines in the CAN case and is flushed to the text box and emptied
        ' after each group, so it never carries text from one group to the next.
        Dim codeList As String
        ' The read runs only while the scan button shows one particular text; otherwise the text
        ' box is replaced with a message and nothing is sent.
        If Me.GetScanButton().Text <> StringTable.GetString(-1388891821) Then Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388844286) : Exit Sub
        Me.IsAborted = False
        ' Both values are saved before any Case changes them so they can be put back after End
        ' Select.
        Dim previousProtocol As Protocol = Me.GetProtocol()
        Dim previousVariant As CanVariant = Me.ActiveCanVariant
        ' Guards the single restart: the first CAN follow-up failure sets it and loops, and a
        ' second failure is rethrown.
        Dim retried As Boolean = False

        ' Normally one pass ending at Exit Do; only Continue Do from the CAN catch blocks brings
        ' control back here.
        Do
            If clearResponse Then Me.GetTroubleCodeTextBox().Text = String.Empty
            Try
                ' ResultItems is created on first use and cleared on every pass, so after a
                ' restart it holds only the second pass's items.
                If Me.ResultItems Is Nothing Then
                    Me.ResultItems = New ArrayList
                Else
                    Me.ResultItems.Clear()
                End If
                ' The stop button is hidden and StopAndReset runs before a 100 ms wait; Active and
                ' IsAborted are then cleared so both start false whatever StopAndReset leaves.
                Me.GetStopButton().Visible = False
                Me.StopAndReset()
                SpinWaitMilliseconds(100)
                Me.Active = False
                Me.IsAborted = False
                ' Only the OBDII case uses codesRead from these; the CAN case resets both again
                ' before its loop.
                Dim codeCount As Integer = 0
                Dim codesRead As Integer = 0
                ' Select Case tests the mode against each string in order and runs the first match
                ' only.
                Select Case mode
                    Case StringTable.GetString(-1388844335)
                        ' When the protocol is already OBDI the session opens as MUTII with 1953
                        ' as the last argument, without SetProtocol or ResetSession; otherwise the
                        ' protocol is switched, the session reset, and 15625 tried.
                        If Me.GetProtocol() = Protocol.OBDI Then
                            Me.ReportStatus(StringTable.GetString(-1388844351), LogLevel.Normal)
                            Me.OpenSession(StringTable.GetString(-1388861572), False, Protocol.MUTII, 1953)
                        Else
                            Me.SetProtocol(Protocol.MUTII)
                            Me.ReportStatus(StringTable.GetString(-1388844315), LogLevel.Normal)
                            Me.ResetSession(String.Empty)
                            Me.Active = False
                            Try
                                Me.OpenSession(StringTable.GetString(-1388861572), False, Protocol.MUTII, 15625)
                            Catch ex As Exception
                                ' A failed open is retried once with 62500 only when CommFailed is
                                ' set; any other exception is rethrown to the outer handlers,
                                ' which skip the normal restore.
                                If Me.CommFailed Then
                                    Me.ReportStatus(StringTable.GetString(-1388863650), LogLevel.Normal)
                                    Me.ResetSession(String.Empty)
                                    Me.Active = False
                                    Me.OpenSession(StringTable.GetString(-1388861572), False, Protocol.MUTII, 62500)
                                Else
                                    Throw ex
                                End If
                            End Try
                        End If

                        ' Exit Select jumps past End Select to the restore of variant, protocol
                        ' and session, so an abort still leaves the form in its saved state.
                        If Me.IsAborted Then Exit Select
                        ' Both lines are appended and include CurrentCommand as the session left
                        ' it.
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844409) & Me.CurrentCommand & StringTable.GetString(-1388890586)
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844522) & Me.CurrentCommand & StringTable.GetString(-1388890586)
                        ' DoEvents lets the form repaint the text before the blocking request
                        ' sequence starts.
                        Application.DoEvents()
                        ' Each SendHexRequest and ReadResponse pair leaves its reply in LastValue,
                        ' which the next request overwrites, so each value is copied at once; the
                        ' order sets which argument of DecodeStatusFlags it becomes.
                        Me.SendHexRequest(StringTable.GetString(-1388840653), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim statusA As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388840780), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim statusB As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388840869), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim statusC As Integer = Me.LastValue

                        ' Unlike the other cases this header is appended with &=, so the command
                        ' lines above stay in the box.
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844494)

                        ' Only statusA and statusB decide the empty case; with A = 0, B = 0 and C
                        ' = 5 the empty message is shown and C is not decoded.
                        If (statusA = 0 And statusB = 0) Then
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844502)
                        Else
                            ' Every decoded string goes both into ResultItems and onto its own
                            ' line of the text box.
                            Dim statusFlags As List(Of String) = Me.DecodeStatusFlags(statusA, statusB, statusC)
                            For Each statusFlag As String In statusFlags
                                Me.ResultItems.Add(statusFlag)
                                Me.GetTroubleCodeTextBox().Text &= statusFlag & StringTable.GetString(-1388890586)
                            Next
                        End If

                    ' This case opens the session with 0 as the last argument and has no fallback
                    ' open.
                    Case StringTable.GetString(-1388843546)
                        Me.SetProtocol(Protocol.MUTII)
                        Me.OpenSession(StringTable.GetString(-1388861666), False, Protocol.MUTII, 0)
                        If Me.IsAborted Then Exit Select
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844666) & Me.CurrentCommand & StringTable.GetString(-1388890586)

                        ' Six readings are taken in a fixed order and passed by position to
                        ' DecodeMonitorFlags; an abort between any two ends the case.
                        Me.SendHexRequest(StringTable.GetString(-1388874093), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor1 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388874088), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor2 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388874111), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor3 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388874058), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor4 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388874049), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor5 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388874076), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim monitor6 As Integer = Me.LastValue

                        ' Assigning with = replaces the whole text box, dropping the command line
                        ' written above.
                        Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844494)

                        Dim monitorFlags As List(Of String) = Me.DecodeMonitorFlags(monitor1, monitor2, monitor3, monitor4, monitor5, monitor6)
                        ' An empty list writes a single message and adds nothing to ResultItems.
                        If monitorFlags.Count = 0 Then
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843626)
                        Else
                            For Each monitorFlag As String In monitorFlags
                                Me.ResultItems.Add(monitorFlag)
                                Me.GetTroubleCodeTextBox().Text &= monitorFlag & StringTable.GetString(-1388890586)
                            Next
                        End If

                    Case StringTable.GetString(-1388843609)
                        Me.SetProtocol(Protocol.MUTII)
                        Me.OpenSession(StringTable.GetString(-1388861598), False, Protocol.MUTII, 0)
                        If Me.IsAborted Then Exit Select
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844666) & Me.CurrentCommand & StringTable.GetString(-1388890586)

                        ' Four readings follow the same send, read, abort-check and copy pattern
                        ' and are passed in order to GetFlagLabels.
                        Me.SendHexRequest(StringTable.GetString(-1388843689), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim flag1 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388843684), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim flag2 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388843707), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim flag3 As Integer = Me.LastValue

                        Me.SendHexRequest(StringTable.GetString(-1388843702), 12)
                        Me.ReadResponse()
                        If Me.IsAborted Then Exit Select
                        Dim flag4 As Integer = Me.LastValue

                        ' Again = replaces the text, so only the header and the flag lines remain.
                        Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844494)

                        Dim flagLabels As List(Of String) = Me.GetFlagLabels(flag1, flag2, flag3, flag4)
                        If flagLabels.Count = 0 Then
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843661)
                        Else
                            For Each flagLabel As String In flagLabels
                                Me.ResultItems.Add(flagLabel)
                                Me.GetTroubleCodeTextBox().Text &= flagLabel & StringTable.GetString(-1388890586)
                            Next
                        End If

                    Case StringTable.GetString(-1388843776)
                        ' IsAborted is cleared once more and never checked in this case, so every
                        ' request here runs to the end.
                        Me.IsAborted = False
                        Me.SetProtocol(Protocol.OBDII)

                        ' This case connects through ConnectWithRetry instead of OpenSession.
                        Me.ConnectWithRetry()
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844666) & Me.CurrentCommand & StringTable.GetString(-1388890586)

                        ' Waits ScanUtilities.SampleIndex milliseconds before the first request.
                        SpinWaitMilliseconds(ScanUtilities.SampleIndex)
                        ' The last argument grows with the reply expected; the code-list request
                        ' uses 11 per frame.
                        SendRequest(True, StringTable.GetString(-1388843728), True, 10)
                        ' Bytes 0 and 1 are compared with &H48 and &H6B only to choose the log
                        ' text; decoding continues in both branches.
                        If Me.ResponseBytes(0) = &H48 AndAlso Me.ResponseBytes(1) = &H6B Then
                            Me.WriteLog(StringTable.GetString(-1388843737))
                        Else
                            Me.WriteLog(StringTable.GetString(-1388844747) & Me.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388844837) & Me.ResponseBytes(1).ToString(StringTable.GetString(-1388867321)))
                        End If

                        ' The low seven bits of byte 5 give the code count, so it ranges 0 to 127;
                        ' &H83 gives 3.
                        Dim codeTotal As Integer = Me.ResponseBytes(5) And &H7F

                        If codeTotal = 0 Then
                            Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843813)
                        Else
                            ' Each frame carries up to three two-byte codes. The division is
                            ' floating-point and Ceiling rounds up, so 7 codes give 2.33, hence 3
                            ' frames and 33 bytes requested.
                            Dim frameCount As Double = Math.Ceiling(codeTotal / 3)
                            SendRequest(True, StringTable.GetString(-1388843806), True, CInt(11 * frameCount))

                            For frame As Integer = 0 To CInt(frameCount - 1)
                                ' Frame n starts at byte n*11+4, so frame 0 reads pairs (4,5),
                                ' (6,7), (8,9) and frame 1 reads (15,16), (17,18), (19,20).
                                Dim start As Integer = frame * 11 + 4
                                For offset As Integer = 0 To 5 Step 2
                                    Dim firstByte As Integer = Me.ResponseBytes(start + offset)
                                    Dim secondByte As Integer = Me.ResponseBytes(start + offset + 1)
                                    ' A zero pair ends only the current frame; Exit For leaves the
                                    ' inner loop and the next frame is still read.
                                    If (firstByte = 0 And secondByte = 0) Then
                                        Exit For
                                    End If
                                    ' codesRead caps the list at codeTotal, so with 7 codes the
                                    ' third frame yields one code and its other pairs are ignored.
                                    If codesRead < codeTotal Then
                                        ' BuildFrameCommand turns the two bytes into the text for
                                        ' one code, given the mode; each code gets its own line.
                                        obdCodes &= Me.BuildFrameCommand(CByte(firstByte), CByte(secondByte), mode) & StringTable.GetString(-1388890586)
                                        codesRead += 1
                                    End If
                                Next
                            Next
                            ' The text is replaced with the header, the count line, a heading and
                            ' all collected codes at once.
                            Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                            Me.GetTroubleCodeTextBox().Text &= codeTotal.ToString() & StringTable.GetString(-1388843797)
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843856)
                            Me.GetTroubleCodeTextBox().Text &= obdCodes & StringTable.GetString(-1388890586)
                        End If

                    Case StringTable.GetString(-1388843957)
                        Me.SetProtocol(Protocol.SSMII)
                        ' The last argument is 1200 * 4, that is 4800.
                        Me.OpenSession(StringTable.GetString(-1388861659), False, Protocol.SSMII, 1200 * 4)
                        If Me.IsAborted Then Exit Select
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844666) & Me.CurrentCommand & StringTable.GetString(-1388890586)
                        ' ReadFrameLength's result is only logged; the decoding below reads
                        ' ResponseBytes directly.
                        Me.SendHexRequest(StringTable.GetString(-1388843909), 12)
                        Dim frameLength As Integer = Me.ReadFrameLength(10)

                        Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388845459) & Format(Now, StringTable.GetString(-1388890577)) & StringTable.GetString(-1388890586)
                        ' Byte 1 of the first reply is shown using the shared format string.
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388844002) & Me.ResponseBytes(1).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388890586)
                        Me.WriteLog(StringTable.GetString(-1388863935) & frameLength.ToString() & StringTable.GetString(-1388863887))
                        Me.SendHexRequest(StringTable.GetString(-1388843969), 12)
                        ' The second request overwrites ResponseBytes, and the bitmap scan below
                        ' reads this reply.
                        frameLength = Me.ReadFrameLength(40)
                        Me.WriteLog(StringTable.GetString(-1388863935) & frameLength.ToString() & StringTable.GetString(-1388863887))

                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843114)

                        ' Bytes 1 to 11 are scanned from bit 7 down to bit 0, so up to 88 labels
                        ' appear in that order; byte 3 = &H05 yields GetCellLabel(3, 2) and then
                        ' GetCellLabel(3, 0).
                        Dim byteIndex As Integer = 1
                        While byteIndex <= 11
                            Dim bit As Integer = 7
                            While bit >= 0
                                ' 2 ^ bit is a Double, and CLng turns it into the mask, 128 for
                                ' bit 7.
                                If (Me.ResponseBytes(byteIndex) And CLng(2 ^ bit)) <> 0 Then
                                    Me.ResultItems.Add(Me.GetCellLabel(byteIndex, bit))
                                    Me.GetTroubleCodeTextBox().Text &= Me.GetCellLabel(byteIndex, bit) & StringTable.GetString(-1388890586)
                                End If
                                bit = bit - 1
                            End While
                            byteIndex = byteIndex + 1
                        End While

                        ' A third request overwrites ResponseBytes again, and the same scan runs
                        ' over that reply under its own heading.
                        Me.SendHexRequest(StringTable.GetString(-1388843074), 12)
                        frameLength = Me.ReadFrameLength(40)
                        Me.WriteLog(StringTable.GetString(-1388863935) & frameLength.ToString() & StringTable.GetString(-1388863887))

                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843159)
                        Dim pendingIndex As Integer = 1
                        While pendingIndex <= 11
                            Dim pendingBit As Integer = 7
                            While pendingBit >= 0
                                If (Me.ResponseBytes(pendingIndex) And CLng(2 ^ pendingBit)) <> 0 Then
                                    Me.ResultItems.Add(Me.GetCellLabel(pendingIndex, pendingBit))
                                    Me.GetTroubleCodeTextBox().Text &= Me.GetCellLabel(pendingIndex, pendingBit) & StringTable.GetString(-1388890586)
                                End If
                                pendingBit = pendingBit - 1
                            End While
                            pendingIndex = pendingIndex + 1
                        End While

                    ' Four mode strings share the CAN path; later tests tell them apart by
                    ' position in this Case list, first to fourth.
                    Case StringTable.GetString(-1388843216), StringTable.GetString(-1388843219), StringTable.GetString(-1388843303), StringTable.GetString(-1388843278)
                        ' CAN is set through ScanUtilities.ActiveConfig, while the restore after
                        ' End Select goes through SetProtocol.
                        ScanUtilities.ActiveConfig.SetProtocol(Protocol.CAN)

                        ' The first and fourth strings run with no CAN variant; the second and
                        ' third use OnCanRequestTimeout.
                        If mode = StringTable.GetString(-1388843216) OrElse mode = StringTable.GetString(-1388843278) Then
                            Me.ActiveCanVariant = CanVariant.None
                        Else
                            Me.ActiveCanVariant = CanVariant.OnCanRequestTimeout
                        End If

                        ' If the session cannot begin, Exit Select goes straight to the restore
                        ' and nothing is sent.
                        If Not Me.TryBeginSession() Then Exit Select
                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843281) & mode & StringTable.GetString(-1388843365)
                        Try
                            ' The first and second strings send a preliminary request and need
                            ' &H41 in byte 5, otherwise a message is written and the case ends.
                            ' Any exception from this Try is swallowed and the read goes on.
                            If mode = StringTable.GetString(-1388843216) OrElse mode = StringTable.GetString(-1388843219) Then
                                Me.SendTwoPartRequest(StringTable.GetString(-1388843332), StringTable.GetString(-1388866695), StringTable.GetString(-1388866706), StringTable.GetString(-1388866695), StringTable.GetString(-1388866793))
                                If Me.ResponseBytes(5) <> &H41 Then
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843351) & Me.ResponseBytes(5).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388843393)
                                    Exit Select
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        ' These defaults fit the second string; waitTimeout is passed to every
                        ' WaitForMatch call below.
                        Dim headerOffset As Integer = 0
                        Dim messageLength As Integer = 0
                        Dim requestSuffix As String = StringTable.GetString(-1388866695)
                        Dim expectedReply As Integer = &H47
                        codeCount = 0
                        codesRead = 0
                        Dim waitTimeout As Integer = 20

                        ' The first, third and fourth strings switch to another suffix and expect
                        ' &H58; the second keeps &H47 for its first pass.
                        If mode = StringTable.GetString(-1388843216) OrElse mode = StringTable.GetString(-1388843303) OrElse mode = StringTable.GetString(-1388843278) Then
                            requestSuffix = StringTable.GetString(-1388874158)
                            expectedReply = &H58 '88
                        End If
                        ' The loop runs once for the first, third and fourth strings and up to
                        ' twice for the second; Exit While ends the CAN read and falls through to
                        ' the restore.
                        While True
                            ' The first and second strings use the default ids; the fourth and
                            ' third replace them with their own pair.
                            Dim frameId As String = StringTable.GetString(-1388866706)
                            Dim replyId As String = StringTable.GetString(-1388866793)

                            If mode = StringTable.GetString(-1388843216) Then
                                frameId = StringTable.GetString(-1388866706)
                                replyId = StringTable.GetString(-1388866793)

                            ElseIf mode = StringTable.GetString(-1388843278) Then
                                frameId = StringTable.GetString(-1388843421)
                                replyId = StringTable.GetString(-1388843416)

                            ElseIf mode = StringTable.GetString(-1388843303) Then
                                frameId = StringTable.GetString(-1388843503)
                                replyId = StringTable.GetString(-1388843514)
                            End If

                            Select Case mode
                                Case StringTable.GetString(-1388843216), StringTable.GetString(-1388843303), StringTable.GetString(-1388843278)
                                    ' The first request must return &H50 in byte 5. &H7F triggers
                                    ' one resend after 500 ms, and a second &H7F or any other
                                    ' value writes a message and ends the loop; &H7F followed by
                                    ' &H50 proceeds.
                                    Me.SendTwoPartRequest(StringTable.GetString(-1388843505) & frameId & StringTable.GetString(-1388843472), StringTable.GetString(-1388866695), frameId, StringTable.GetString(-1388866695), replyId)
                                    If Me.ResponseBytes(5) <> &H50 Then
                                        If Me.ResponseBytes(5) = &H7F Then
                                            SpinWaitMilliseconds(500)
                                            Me.SendTwoPartRequest(StringTable.GetString(-1388843505) & frameId & StringTable.GetString(-1388843472), StringTable.GetString(-1388866695), frameId, StringTable.GetString(-1388866695), replyId)
                                            If Me.ResponseBytes(5) <> &H50 Then
                                                If Me.ResponseBytes(5) = &H7F Then
                                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843483) & Me.ResponseBytes(5).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388843393)
                                                    Exit While
                                                Else
                                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850701) & Me.ResponseBytes(5).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388843393)
                                                    Exit While
                                                End If
                                            End If
                                        Else
                                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850701) & Me.ResponseBytes(5).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388843393)
                                            Exit While
                                        End If
                                    End If
                                    ' Once accepted, a request with a different suffix is sent,
                                    ' and its reply is what the decoding below reads.
                                    Me.SendTwoPartRequest(StringTable.GetString(-1388843505) & frameId & StringTable.GetString(-1388850799), StringTable.GetString(-1388866695), frameId, StringTable.GetString(-1388866695), replyId)
                                Case Else
                                    ' The second string sends one request, a fixed prefix plus the
                                    ' current requestSuffix on the default ids; the suffix differs
                                    ' between its two passes.
                                    Me.SendTwoPartRequest(StringTable.GetString(-1388850802) & requestSuffix, StringTable.GetString(-1388866695), StringTable.GetString(-1388866706), StringTable.GetString(-1388866695), StringTable.GetString(-1388866793))
                            End Select

                            ' The expected byte may sit at index 5 or 6, and headerOffset records
                            ' 1 when it is at 6, even if byte 5 also matches.
                            If Me.ResponseBytes(6) = expectedReply Then
                                headerOffset = 1
                            Else
                                headerOffset = 0
                            End If
                            ' Neither position matching ends the read with a message.
                            If Me.ResponseBytes(5) <> expectedReply AndAlso Me.ResponseBytes(6) <> expectedReply Then
                                Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850753) & Me.ResponseBytes(5 + headerOffset).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388843393)
                                Exit While
                            End If

                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850868)
                            ' This suffix is set only for the first, third and fourth strings, so
                            ' the branches below split by mode and then by headerOffset.
                            If requestSuffix = StringTable.GetString(-1388874158) Then
                                If headerOffset > 0 Then
                                    ' With the offset, byte 5 is the length, byte 7 the count, and
                                    ' bytes 8 and 9 the first code.
                                    messageLength = Me.ResponseBytes(5)
                                    codeCount = Me.ResponseBytes(7)
                                    If codeCount >= 1 AndAlso codesRead < codeCount Then
                                        codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(8)), CByte(Me.ResponseBytes(9)), mode) & StringTable.GetString(-1388890586)
                                        codesRead += 1
                                    End If
                                    If codeList <> String.Empty Then
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388850836)
                                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843856)
                                        Me.GetTroubleCodeTextBox().Text &= codeList
                                        codeList = String.Empty
                                    Else
                                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850893) & mode & StringTable.GetString(-1388850901)
                                    End If

                                    ' Codes take three bytes each here: after the first code at
                                    ' 8-9 and its third byte at 10, byte 11 starts the second
                                    ' code, so bytePosition = 1 carries it into the next frame.
                                    If codeCount >= 2 Then
                                        Dim firstByte As Byte = 0
                                        Dim secondByte As Byte = 0
                                        Dim bytePosition As Integer = 0

                                        bytePosition += 1
                                        firstByte = CByte(Me.ResponseBytes(11))

                                        Try
                                            Me.SendTwoPartRequest(StringTable.GetString(-1388843505) & frameId & StringTable.GetString(-1388850954), StringTable.GetString(-1388866695), frameId, StringTable.GetString(-1388866695), replyId)
                                        Catch ex As Exception
                                            ' Only the first send failure here restarts the pass.
                                            ' The counters and text are reset, the session is
                                            ' reset, and Continue Do returns to the top, where
                                            ' ResultItems is cleared and the mode's session is
                                            ' opened again. A later failure is rethrown to the
                                            ' outer handlers.
                                            If Not retried Then
                                                headerOffset = 0
                                                messageLength = 0
                                                codeList = String.Empty
                                                codeCount = 0
                                                codesRead = 0
                                                Me.ResetSession(StringTable.GetString(-1388850975))
                                                clearResponse = True
                                                retried = True
                                                Continue Do
                                            Else
                                                Throw
                                            End If
                                        End Try

                                        ' The bytes still needed are codeCount*3 less the 4
                                        ' already seen at 8-11, at 7 per follow-up frame; 5 codes
                                        ' give (15-4)/7 = 1.57, so 2 frames.
                                        For frame As Integer = 1 To CInt(Math.Ceiling((codeCount * 3 - 4) / 7))
                                            ' The first frame is the reply to the send above;
                                            ' later frames are awaited with WaitForMatch on
                                            ' replyId.
                                            If frame <> 1 Then Me.WaitForMatch(StringTable.GetString(-1388866695), replyId, waitTimeout)
                                            Dim index As Integer = 5
                                            While index <= 11
                                                bytePosition += 1
                                                ' bytePosition cycles 1, 2, 3. Positions 1 and 2
                                                ' store the pair, and position 3 emits it unless
                                                ' both are zero and then clears it, so the third
                                                ' byte's value is never read. With 3 codes, bytes
                                                ' 5-6 finish code 2 and bytes 7-9 give code 3.
                                                Select Case bytePosition
                                                    Case 1
                                                        firstByte = CByte(Me.ResponseBytes(index))
                                                    Case 2
                                                        secondByte = CByte(Me.ResponseBytes(index))
                                                    Case 3
                                                        If firstByte <> 0 OrElse secondByte <> 0 Then
                                                            If codesRead < codeCount Then
                                                                codeList &= Me.BuildFrameCommand(firstByte, secondByte, mode) & StringTable.GetString(-1388890586)
                                                                codesRead += 1
                                                            End If
                                                        End If
                                                        bytePosition = 0
                                                        firstByte = 0
                                                        secondByte = 0
                                                End Select
                                                index += 1
                                            End While
                                            ' Codes are flushed after each frame below the count
                                            ' heading already written from the first frame.
                                            If codeList <> String.Empty Then
                                                Me.GetTroubleCodeTextBox().Text &= codeList
                                                codeList = String.Empty
                                            End If
                                        Next
                                    End If
                                Else
                                    ' Without the offset, byte 4 is the length and byte 6 the
                                    ' count; only the code at 8-9 is read and no follow-up frames
                                    ' are requested.
                                    messageLength = Me.ResponseBytes(4)
                                    codeCount = Me.ResponseBytes(6)
                                    If codeCount >= 1 AndAlso codesRead < codeCount Then
                                        codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(8)), CByte(Me.ResponseBytes(9)), mode) & StringTable.GetString(-1388890586)
                                        codesRead += 1
                                    End If
                                    If codeList <> String.Empty Then
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388850836)
                                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843856)
                                        Me.GetTroubleCodeTextBox().Text &= codeList
                                        codeList = String.Empty
                                    Else
                                        Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388851014) & mode & StringTable.GetString(-1388850901)
                                    End If
                                End If
                            ElseIf headerOffset > 0 Then
                                ' This branch and the next serve the second string. Codes are two
                                ' bytes each, so the first frame holds two codes, at 8-9 and
                                ' 10-11.
                                messageLength = Me.ResponseBytes(5)
                                codeCount = Me.ResponseBytes(7)
                                If codeCount >= 1 AndAlso codesRead < codeCount Then
                                    codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(8)), CByte(Me.ResponseBytes(9)), mode) & StringTable.GetString(-1388890586)
                                    codesRead += 1
                                End If
                                If codeCount >= 2 AndAlso codesRead < codeCount Then
                                    codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(10)), CByte(Me.ResponseBytes(11)), mode) & StringTable.GetString(-1388890586)
                                    codesRead += 1
                                End If
                                If codeList <> String.Empty Then
                                    ' The count heading differs between the second string's two
                                    ' passes by the current suffix.
                                    If requestSuffix = StringTable.GetString(-1388843806) Then
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388851030)
                                    Else
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388851080)
                                    End If
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843856)
                                    Me.GetTroubleCodeTextBox().Text &= codeList
                                    codeList = String.Empty
                                ElseIf requestSuffix = StringTable.GetString(-1388843806) Then
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388851145) & mode & StringTable.GetString(-1388851164)
                                Else
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850240) & mode & StringTable.GetString(-1388850901)
                                End If

                                ' Only three or more codes need follow-up frames, since the first
                                ' frame holds two.
                                If codeCount >= 3 Then
                                    Try
                                        Me.SendTwoPartRequest(StringTable.GetString(-1388843505) & frameId & StringTable.GetString(-1388850954), StringTable.GetString(-1388866695), frameId, StringTable.GetString(-1388866695), replyId)
                                    Catch ex As Exception
                                        ' As in the branch above, the first failure resets
                                        ' counters and session and restarts the pass, and a repeat
                                        ' failure is rethrown.
                                        If Not retried Then
                                            headerOffset = 0
                                            messageLength = 0
                                            codeList = String.Empty
                                            codeCount = 0
                                            codesRead = 0
                                            Me.ResetSession(StringTable.GetString(-1388850975))
                                            clearResponse = True
                                            retried = True
                                            Continue Do
                                        Else
                                            Throw
                                        End If
                                    End Try

                                    ' codesFound starts at 2 for the two codes already taken from
                                    ' the first frame; codesRead is not used in this loop.
                                    Dim codesFound As Integer = 2
                                    ' carryByte is -1 when no code is split; otherwise it holds
                                    ' byte 11 of the previous frame as the first byte of a code
                                    ' that ends in the next frame.
                                    Dim carryByte As Integer = -1

                                    ' Frame count comes from the length byte: bytes past the first
                                    ' 6, at 7 per frame, so 20 gives 14/7 = 2 frames.
                                    For frame As Integer = 1 To CInt(Math.Ceiling((messageLength - 6) / 7))
                                        If frame <> 1 Then Me.WaitForMatch(StringTable.GetString(-1388866695), replyId, waitTimeout)
                                        ' Without a carry the pairs are (5,6), (7,8), (9,10);
                                        ' all-zero pairs are skipped, not treated as an end. With
                                        ' 5 codes, one frame of three pairs brings codesFound to
                                        ' 5.
                                        If carryByte = -1 Then
                                            If Me.ResponseBytes(5) <> 0 OrElse Me.ResponseBytes(6) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(5)), CByte(Me.ResponseBytes(6)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                ' GoTo skips the rest of the current frame to the
                                                ' flush label; the For loop then moves on to the
                                                ' next frame number.
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            If Me.ResponseBytes(7) <> 0 OrElse Me.ResponseBytes(8) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(7)), CByte(Me.ResponseBytes(8)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            If Me.ResponseBytes(9) <> 0 OrElse Me.ResponseBytes(10) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(9)), CByte(Me.ResponseBytes(10)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            ' Byte 11 is carried only when it is nonzero.
                                            If Me.ResponseBytes(11) <> 0 Then carryByte = Me.ResponseBytes(11)
                                        Else
                                            ' With a carry, the split code is emitted only when
                                            ' byte 5 is nonzero, then the pairs (6,7), (8,9),
                                            ' (10,11) follow and the carry is cleared.
                                            If Me.ResponseBytes(5) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(carryByte), CByte(Me.ResponseBytes(5)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            If Me.ResponseBytes(6) <> 0 OrElse Me.ResponseBytes(7) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(6)), CByte(Me.ResponseBytes(7)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            If Me.ResponseBytes(8) <> 0 OrElse Me.ResponseBytes(9) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(8)), CByte(Me.ResponseBytes(9)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            If Me.ResponseBytes(10) <> 0 OrElse Me.ResponseBytes(11) <> 0 Then
                                                codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(10)), CByte(Me.ResponseBytes(11)), mode) & StringTable.GetString(-1388890586)
                                                codesFound = codesFound + 1
                                                If codesFound = codeCount Then GoTo FlushCodes
                                            End If
                                            carryByte = -1
                                        End If
FlushCodes:
                                        If codeList <> String.Empty Then
                                            Me.GetTroubleCodeTextBox().Text &= codeList
                                            codeList = String.Empty
                                        End If
                                    Next
                                End If
                            Else
                                ' Without the offset, byte 4 is the length and byte 6 the count;
                                ' up to two codes are read from 8-9 and 10-11 and no follow-up
                                ' request is sent.
                                messageLength = Me.ResponseBytes(4)
                                codeCount = Me.ResponseBytes(6)
                                If codeCount >= 1 AndAlso codesRead < codeCount Then
                                    codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(8)), CByte(Me.ResponseBytes(9)), mode) & StringTable.GetString(-1388890586)
                                    codesRead += 1
                                End If
                                If codeCount >= 2 AndAlso codesRead < codeCount Then
                                    codeList &= Me.BuildFrameCommand(CByte(Me.ResponseBytes(10)), CByte(Me.ResponseBytes(11)), mode) & StringTable.GetString(-1388890586)
                                    codesRead += 1
                                End If
                                If codeList <> String.Empty Then
                                    If requestSuffix = StringTable.GetString(-1388843806) Then
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388851030)
                                    Else
                                        Me.GetTroubleCodeTextBox().Text &= codeCount.ToString() & StringTable.GetString(-1388851080)
                                    End If
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388843856)
                                    Me.GetTroubleCodeTextBox().Text &= codeList
                                    codeList = String.Empty
                                ElseIf requestSuffix = StringTable.GetString(-1388843806) Then
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388851145) & mode & StringTable.GetString(-1388850901)
                                Else
                                    Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850240) & mode & StringTable.GetString(-1388850901)
                                End If
                            End If
                            ' A blank line closes each pass.
                            Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388890586)
                            ' Only the second string, after its first pass, switches to the second
                            ' suffix with &H43, clears the counters, writes a separator and loops;
                            ' every other case leaves the loop.
                            If mode = StringTable.GetString(-1388843219) AndAlso requestSuffix = StringTable.GetString(-1388866695) Then
                                requestSuffix = StringTable.GetString(-1388843806)
                                expectedReply = &H43 '67
                                headerOffset = 0
                                messageLength = 0
                                codeList = String.Empty
                                codeCount = 0
                                codesRead = 0
                                Me.GetTroubleCodeTextBox().Text &= StringTable.GetString(-1388850178)
                            Else
                                Exit While
                            End If
                        End While

                    Case Else
                        ' An unmatched mode replaces the text with a message naming it; the
                        ' session is still reset below.
                        Me.GetTroubleCodeTextBox().Text = StringTable.GetString(-1388850429) & mode & StringTable.GetString(-1388890586)
                End Select
                ' Runs after every case ends or exits its Select, but not after an exception or a
                ' restart.
                Me.ActiveCanVariant = previousVariant
                Me.SetProtocol(previousProtocol)
                Me.ResetSession(StringTable.GetString(-1388850389))
            Catch ioEx As InvalidOperationException
                ' The handlers restore only the protocol; ActiveCanVariant keeps whatever value
                ' the mode set.
                Me.SetProtocol(previousProtocol)
                Me.WriteLog(ioEx.Message)
                Me.GetTroubleCodeTextBox().Text &= ioEx.Message
                MessageBox.Show(ioEx.Message, StringTable.GetString(-1388860309))
                Me.ResetSession(StringTable.GetString(-1388850482))
            Catch ex As Exception
                ' Same recovery as above but without the dialog, and with a different reset
                ' argument.
                Me.SetProtocol(previousProtocol)
                Me.WriteLog(ex.Message)
                Me.GetTroubleCodeTextBox().Text &= ex.Message
                Me.ResetSession(StringTable.GetString(-1388844961))
            End Try
            ' Ends the loop after one pass, whether it finished normally or through a handled
            ' exception.
            Exit Do
        Loop
    End Sub
End Class
