' Clears stored fault codes on a vehicle controller through the connected adapter, choosing a
' protocol path by the command text. ExecuteCommand is the entry point. It saves the current
' protocol and CAN variant, switches protocol for the chosen path, and sends request frames,
' judging each by bytes read from ResponseBytes after the call. It then writes the outcome to the
' trouble code text box or the status log, restores the saved settings and resets the session.
' TryBeginSession and ConnectWithRetry prepare the link for the CAN and OBDII paths, and
' BuildFrameCommand turns a two-byte code into title text plus a Resolve lookup.
Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False, after a message box, when the left panel is not in pass-thru mode or the
    ''' protocol is neither CAN nor ISO15765, and the CAN callers in ExecuteCommand then leave their
    ''' case. It returns True only once the adapter is configured at 500000, and an adapter failure
    ''' is noted in the text box and rethrown to the caller.
    ''' </summary>
    Private Function TryBeginSession() As Boolean
        ' Cleared before the checks so that a stop pressed during an earlier run does not end this
        ' one at its first abort check.
        IsAborted = False '''Reset stop condition
        If ScanUtilities.LeftPanelState <> ScanUtilities.PanelState.PassThru Then MsgBox("Need to select port.") : Return False
        If GetProtocol() <> Protocol.CAN AndAlso GetProtocol() <> Protocol.ISO15765 Then MsgBox("Function reserved for CAN only") : Return False
        ' Appends to the text box instead of replacing it, so the earlier output stays above the
        ' separator and timestamp.
        GetTroubleCodeTextBox().Text &= vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss") & vbNewLine
        GetTroubleCodeTextBox().Text += "Starting elbc_kwp_2Kdataline_2 " & vbNewLine
        Try
            ConfigureAdapterAt(500000)
        Catch ex As Exception
            GetTroubleCodeTextBox().Text += "kws failed. " & vbNewLine
            Throw ex
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Makes the same checks and adapter setup as TryBeginSession, but writes the start banner
    ''' through ReportStatus at LogLevel.All rather than straight to the text box. Only the failure
    ''' note still goes to the text box.
    ''' </summary>
    Private Function TryBeginLoggedSession() As Boolean
        IsAborted = False '''Reset stop condition
        If ScanUtilities.LeftPanelState <> ScanUtilities.PanelState.PassThru Then MsgBox("Need to select port.") : Return False
        If GetProtocol() <> Protocol.CAN AndAlso GetProtocol() <> Protocol.ISO15765 Then MsgBox("Function reserved for CAN only") : Return False
        ReportStatus(vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss"), LogLevel.All) '''Print start indicator
        ReportStatus("Starting elbc_kwp_2Kdataline_2 ", LogLevel.All)
        Try
            ConfigureAdapterAt(500000)
        Catch ex As Exception
            GetTroubleCodeTextBox().Text += "kws failed. " & vbNewLine
            Throw ex
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Masks the top two bits out of highByte, so only its low six bits and all of lowByte appear
    ''' in the title. Resolve receives the caller's context along with the title.
    ''' </summary>
    Public Function BuildFrameCommand(ByVal highByte As Byte, ByVal lowByte As Byte, context As String) As String
        ' highByte >> 6 takes the top two bits of the byte (0 to 3), and all four cases build the
        ' same text. For example, &HC1, &H23 gives 3, then &HC1 And 63 = 1, so the result is
        ' "Title: 0123/0".
        Select Case (highByte >> 6)
            ' Both bytes are padded to two hex digits, so &H01, &H05 gives "Title: 0105". Resolve
            ' receives the title without the "/0" suffix.
            Case 0 : Return "Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2") & "/" & "0" & vbNewLine & Resolve("Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2"), context)
            Case 1 : Return "Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2") & "/" & "0" & vbNewLine & Resolve("Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2"), context)
            Case 2 : Return "Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2") & "/" & "0" & vbNewLine & Resolve("Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2"), context)
            Case 3 : Return "Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2") & "/" & "0" & vbNewLine & Resolve("Title: " & (highByte And 63).ToString("X2") & lowByte.ToString("X2"), context)
            Case Else : Return highByte.ToString("X"c) & lowByte.ToString("X"c)
        End Select
    End Function

    ''' <summary>
    ''' Loops until OpenSession returns without throwing. Exit Do leaves on the first success.
    ''' </summary>
    Private Sub ConnectWithRetry()
        Do
            ''Try to connect
            Try
                OpenSession("18FF58EF", False, Protocol.OBDII, 10400) ''Send SSM2 ECU init
                '''If connected, exit loop.
                Exit Do
            Catch ex As Exception
                ' A VB local declared inside a loop without an initializer keeps its value for the
                ' whole call. The first failure sets attempts to 1 and retries, and the second
                ' sets it to 2 and rethrows, so there are at most two tries.
                Dim attempts As Integer
                attempts += 1
                ' Runs before the retry decision, so the incoming buffer is cleared even when the
                ' exception is about to be rethrown.
                ResetSession(String.Empty) ''Clear incoming buffer
                If attempts > 1 Then Throw ex
                ' The 4000 ms pause before the second try is used only when the secondary protocol
                ' is not OBDII; otherwise only the exception text is reported.
                If attempts = 1 AndAlso GetSecondaryProtocol() <> Protocol.OBDII Then
                    ReportStatus("Not connected to car. Re-opening the port...")
                    SpinWaitMilliseconds(4000)
                    ReportStatus("Attempting SSM II init...")
                Else
                    ReportStatus(ex.Message)
                End If
                Active = False '''Tell the timer1 that transmission was not successful.
                Continue Do  ''Do the while loop over again.
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs one clear sequence chosen by command. Every Case that finishes or hits Exit Select
    ''' falls to Leave, where the saved CAN variant and protocol are restored and the session is
    ''' reset. The catch blocks restore the protocol and reset the session with a different
    ''' StringTable value. clearFaultBuffer only decides whether the text box is emptied first.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal command As String, ByVal clearFaultBuffer As Boolean)

        ' Any other scan button text replaces the text box content and leaves before anything is
        ' saved or changed.
        If GetScanButton().Text <> "SSMI2250" Then GetTroubleCodeTextBox().Text = "Incorrect SSM protocol selected.  Press escape to return." : Exit Sub
        ' Saved before the Try so both the Leave block and the catch blocks can put the protocol
        ' back whatever path ran.
        Dim previousProtocol As Protocol = GetProtocol()
        Dim previousVariant As CanVariant = ActiveCanVariant
        If clearFaultBuffer Then GetTroubleCodeTextBox().Text = String.Empty '''Clear fault buffer if it is a actual scan

        Try

            GetStopButton().Visible = False '''Prevents user from pushing 'stop' near zero.

            ' StopAndReset runs, then a 100 ms wait before the flags are reset and the protocol is
            ' switched for this command.
            StopAndReset()

            SpinWaitMilliseconds(100)

            Active = False  '''Force to false since scanning is about to begin
            IsAborted = False

            Select Case command
                Case StringTable.GetString(-1388844335), StringTable.GetString(-1388843546), StringTable.GetString(-1388843609)
                    SetProtocol(Protocol.MUTII) '''Change protocol
                    ' The header passed is the three characters starting at index 6 of the
                    ' command, so these commands must be at least nine characters long.
                    OpenSession(command.Substring(6, 3), False, Protocol.MUTII, 0) '''Change header

                    ' This case checks IsAborted only here and after the flush. GoTo Leave skips
                    ' the rest of the case but still runs the restore steps.
                    If IsAborted Then GoTo Leave '''Has stop been pushed?


                    If CurrentCommand <> String.Empty Then
                        GetTroubleCodeTextBox().Text &= "Faults: " & vbNewLine & CurrentCommand & vbNewLine
                    End If
                    SendHexRequest("FF03FC", 12)
                    ResetLinkState() '''Flush buffer

                    If IsAborted Then GoTo Leave '''Has stop been pushed?
                    ReportStatus("Clear success?")
                    ReportStatus("Clear again.")
                    GetTroubleCodeTextBox().Text &= vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss") & vbNewLine & "----------------" & vbNewLine & "Fault Clear failed." & vbNewLine
                Case StringTable.GetString(-1388843776)
                    SetProtocol(Protocol.OBDII)
                    ' Throws after a second failed init. That exception skips Leave and lands in a
                    ' catch block below.
                    ConnectWithRetry() '''Connect to the ECU. Retries init if failed.

                    SpinWaitMilliseconds(ScanUtilities.SampleIndex)
                    SendRequest(True, "EC02104", True, 6)
                    ' Each step counts as passed only when the first two reply bytes are &H48 and
                    ' &H6B. Otherwise both bytes are reported in hex, and Exit Select skips the
                    ' remaining step.
                    If ResponseBytes(0) = &H48 AndAlso ResponseBytes(1) = &H6B Then
                        ReportStatus("Clear success?")
                    Else
                        ReportStatus("Fault Clear failed. Send 14 At xx? " & ResponseBytes(0).ToString("X"c) & " At " & ResponseBytes(1).ToString("X"c))
                        Exit Select
                    End If
                    SpinWaitMilliseconds(ScanUtilities.SampleIndex)
                    SendRequest(True, "14FF00", True, 5)
                    If ResponseBytes(0) = &H48 AndAlso ResponseBytes(1) = &H6B Then
                        ReportStatus("Clear success?")
                    Else
                        ReportStatus("Fault Clear failed. Send 14 At xx? " & ResponseBytes(0).ToString("X"c) & " At " & ResponseBytes(1).ToString("X"c))
                        Exit Select
                    End If
                    ReportStatus("Clear again.")
                    ' Reached only after both steps pass, and it replaces the text box content
                    ' rather than appending to it.
                    GetTroubleCodeTextBox().Text = vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss") & vbNewLine
                    GetTroubleCodeTextBox().Text &= "Fault Clear failed." & vbNewLine

                Case StringTable.GetString(-1388843957)
                    SetProtocol(Protocol.SSMII)
                    ' This case only switches protocol and writes a banner. No frame is sent
                    ' before the restore at Leave.
                    GetTroubleCodeTextBox().Text = vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss") & vbNewLine
                    GetTroubleCodeTextBox().Text &= "Kill CAN" & vbNewLine
                Case StringTable.GetString(-1388843219)
                    SetProtocol(Protocol.CAN)
                    ActiveCanVariant = CanVariant.VetCan
                    If TryBeginSession() = False Then Exit Select
                    ' An exception from the first request is swallowed, so the clear request still
                    ' goes out. Only a reply whose byte 5 is not &H41 ends the case here.
                    Try
                        SendTwoPartRequest("8D F1 FF 01 00", "8D F5 ", "F1 FF", "8D F5 ", "F1 FF 00")
                        If ResponseBytes(5) <> &H41 Then
                            GetTroubleCodeTextBox().Text &= "kjs(5) = " & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                            Exit Select
                        End If
                    Catch ex1 As Exception
                    End Try
                    SendTwoPartRequest("Begin" & " " & "40" & " " & "40", "8D F5 ", "8D", "8D F5 ", "F1 FF 00")  ''Clear fault codes
                    ' Byte 5 &H44 means the clear was accepted. &H7F triggers one retry after 500
                    ' ms, and a second &H7F or any other value writes a message and exits, so only
                    ' an &H44 reply reaches the check after this block.
                    If ResponseBytes(5) <> &H44 Then
                        If ResponseBytes(5) = &H7F Then '''Wrong mode?
                            SpinWaitMilliseconds(500)
                            SendTwoPartRequest("Begin" & " " & "40" & " " & "40", "8D F5 ", "8D", "8D F5 ", "F1 FF 00")  ''Clear fault codes
                            If ResponseBytes(5) <> &H44 Then
                                If ResponseBytes(5) = &H7F Then
                                    GetTroubleCodeTextBox().Text &= "kjs(5)  = " & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                                    Exit Select
                                Else
                                    GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                                    Exit Select
                                End If
                            Else
                                ReportStatus("Clear success?")
                            End If
                        Else
                            GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                            Exit Select
                        End If
                    Else
                        ReportStatus("Clear success?")
                    End If
                    If ResponseBytes(5) <> &H44 Then
                        GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                    Else
                        ReportStatus("Clear again.")
                        GetTroubleCodeTextBox().Text &= vbNewLine & "----------------------------------------------------------" & vbNewLine & Format(Now, "MM/dd/yy hh:mm:ss") & vbNewLine
                        GetTroubleCodeTextBox().Text &= "Fault Clear succeeded." & vbNewLine
                    End If

                Case StringTable.GetString(-1388843216), StringTable.GetString(-1388843303), StringTable.GetString(-1388843278)
                    SetProtocol(Protocol.CAN)
                    ActiveCanVariant = CanVariant.VetCan
                    If TryBeginSession() = False Then Exit Select
                    ''

                    Dim header As String = "F1 FF"
                    Dim headerReply As String = "F1 FF 00"

                    ' Only the second header byte differs between the three commands. For example,
                    ' the second one gives header "F1 FE", so the first request below is "8D F1 FE
                    ' 01 00" and the expected echo is "F1 FE 00".
                    Select Case command

                        Case StringTable.GetString(-1388843216)
                            header = "F1 FF"
                            headerReply = "F1 FF 00"
                        Case StringTable.GetString(-1388843303)
                            header = "F1 FE"
                            headerReply = "F1 FE 00"
                        Case StringTable.GetString(-1388843278)
                            header = "F1 F0"
                            headerReply = "F1 F0 00"
                    End Select


                    SendTwoPartRequest("8D " & header & " 01 00", "8D F5 ", header, "8D F5 ", headerReply)
                    ' The first step expects byte 5 to be &H50 and is retried once after 500 ms on
                    ' &H7F. Any other failing reply ends the case before the clear request is
                    ' sent.
                    If ResponseBytes(5) <> &H50 Then
                        If ResponseBytes(5) = &H7F Then '''Wrong mode?
                            SpinWaitMilliseconds(500)
                            SendTwoPartRequest("8D " & header & " 01 00", "8D F5 ", header, "8D F5 ", headerReply)
                            If ResponseBytes(5) <> &H50 Then
                                If ResponseBytes(5) = &H7F Then
                                    GetTroubleCodeTextBox().Text &= "kjs(5)  = " & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                                    Exit Select
                                Else
                                    GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                                    Exit Select
                                End If
                            Else
                                ReportStatus("Clear success?")
                            End If
                        Else
                            GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                            Exit Select
                        End If
                    Else
                        ReportStatus("Clear success?")
                    End If
                    ' The clear step expects &H54. On &H7F it is resent once after 500 ms without
                    ' being checked here, so the test at the end judges the latest reply,
                    ' whichever request produced it.
                    SendTwoPartRequest("8D " & header & " 05 00", "8D F5 ", header, "8D F5 ", headerReply)    ''Actually clear
                    If ResponseBytes(5) <> &H54 Then
                        If ResponseBytes(5) = &H7F Then '''Wrong mode?
                            SpinWaitMilliseconds(500)
                            SendTwoPartRequest("8D " & header & " 05 00", "8D F5 ", header, "8D F5 ", headerReply)
                        End If
                    Else
                        ReportStatus("Clear success?")
                    End If


                    If ResponseBytes(5) = &H7F Then
                        GetTroubleCodeTextBox().Text &= "kjs(5)  = " & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                    ElseIf ResponseBytes(5) <> &H54 Then
                        GetTroubleCodeTextBox().Text &= "Timeout error: A" & ResponseBytes(5).ToString("X"c) & " instead of 0x44" & vbNewLine
                    End If

                Case Else
                    ' Replaces, rather than appends to, the text box content for any command that
                    ' matches no case.
                    GetTroubleCodeTextBox().Text = vbNewLine & "Improper protocol chosen:  " & command & vbNewLine

            End Select
' Reached by falling out of any Case, by every Exit Select and by GoTo Leave, but not when an
' exception is thrown.
Leave:
            ActiveCanVariant = previousVariant

            SetProtocol(previousProtocol)  ''Reset protocol
            ResetSession(StringTable.GetString(-1388850389))

        Catch ex As InvalidOperationException
            SetProtocol(previousProtocol)  ''Reset protocol

            ''Do not throw ex, this is sent from another thread
            ReportStatus(ex.Message)
            GetTroubleCodeTextBox().Text &= ex.Message
            System.Windows.Forms.MessageBox.Show(ex.Message, "Clear Error")
            ResetSession(StringTable.GetString(-1388850482))  ''Clear incoming buffer
        Catch ex As Exception
            SetProtocol(previousProtocol)  ''Reset protocol
            ReportStatus(ex.Message)
            GetTroubleCodeTextBox().Text &= ex.Message
            ResetSession(StringTable.GetString(-1388850482))  ''Clear incoming buffer
        End Try
    End Sub
End Class
