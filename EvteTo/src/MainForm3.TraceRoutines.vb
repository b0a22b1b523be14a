Partial Friend NotInheritable Class MainForm3
    Inherits System.Windows.Forms.Form

#Region "Read Trace Routines"
    Private Sub OnRunFullReadoutClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Try

            ScanUtilities.ActiveConfig.ConfigureAdapter(CInt(StringTable.GetString(-1388865724)), GetCheckBox2().Checked)
            NativeApi.SetTimeouts(10000, 10000)
            NativeApi.SetTimeouts(1000, 1000)

            ' This handler runs on the UI thread, so the cancel box can only change during the
            ' DoEvents calls in the loop. DoEvents also lets other buttons start their own
            ' handlers while this one is still running.
            Do While Not GetChkCancel().Checked
RetryRead:
                Try

                    ScanUtilities.ActiveConfig.ReadData(4, 0)
                    For index = 0 To 3
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next

                    Dim statusByte As Byte = CByte(ScanUtilities.ActiveConfig.ResponseBytes(2))

                Catch ex As Exception
                    GetTextBox9().Text &= StringTable.GetString(-1388895021)
                    Application.DoEvents()
                    'Repeat try, unless the cancel box was ticked meanwhile
                    Continue Do
                End Try

                ' The fourth header byte sets the length of the next read: count + 1 bytes, so 5
                ' reads and logs six bytes, indexes 0 to 5. A failure from here on leaves the loop
                ' through the outer catch.
                Dim count As Integer = ScanUtilities.ActiveConfig.ResponseBytes(3)
                ScanUtilities.ActiveConfig.ReadData(count + 1, 0)
                For byteIndex As Integer = 0 To count
                    GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(byteIndex).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                Next

                GetTextBox9().Text &= StringTable.GetString(-1388890586)

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

                If GetCheckBox1().Checked Then
                    GetTextBox9().SelectionStart = GetTextBox9().Text.Length
                    GetTextBox9().ScrollToCaret()
                End If

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

            Loop

        Catch ex As Exception

            Try

                ' On any failure, the bytes still waiting in the adapter are read and logged
                ' before the error text, so the trace shows what arrived last.
                NativeApi.QueryBuffer()
                ScanUtilities.ActiveConfig.ReadData(NativeApi.BytesInUse, 0)
                For index = 0 To NativeApi.BytesInUse - 1
                    GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                Next
                GetTextBox9().Text &= StringTable.GetString(-1388890586)

            Catch exc As Exception
                GetTextBox9().Text &= StringTable.GetString(-1389033938) & ex.Message & StringTable.GetString(-1388890586)
            End Try

            GetTextBox9().Text &= StringTable.GetString(-1389033936) & ex.Message & StringTable.GetString(-1388890586)

            ' Resources are released only on this error path. Leaving the loop through the cancel
            ' box keeps the adapter as configured.
            ScanUtilities.ActiveConfig.ReleaseResources()


        End Try

    End Sub

    Private Sub OnSelectPrimaryChannelClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        NativeApi.SelectPrimaryChannel(NativeApi.DeviceHandle)
    End Sub
    Private Sub OnSelectSecondaryChannelClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        NativeApi.SelectSecondaryChannel(NativeApi.DeviceHandle)
    End Sub

    Private Sub OnSetFrequencyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The baud text must be a whole number. CInt raises otherwise, and nothing here catches
        ' it.
        ScanUtilities.ActiveConfig.ConfigureAdapter(CInt(GetTxtTestBaudRate().Text), GetCheckBox2().Checked)
    End Sub

    Private Sub OnClearPortClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ScanUtilities.ActiveConfig.ResetSession(String.Empty)

    End Sub

    Private Sub OnRunQuickScanClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        Try

            ScanUtilities.ActiveConfig.ConfigureAdapterAt(CInt(StringTable.GetString(-1388865626)))
            NativeApi.SetTimeouts(10000, 10000)

            Try

                ScanUtilities.ActiveConfig.ReadData(3, 0)
                For index = 0 To 1
                    GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                Next
                GetTextBox9().Text &= StringTable.GetString(-1388890586)

            Catch ex As Exception
                GetTextBox9().Text &= StringTable.GetString(-1388895021)
                Application.DoEvents()
                ' When the first reply fails, the three setup requests are skipped and polling
                ' starts at once.
                GoTo PCM_Param
            End Try

            SpinWaitMilliseconds(150)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389032995), 12)
            SpinWaitMilliseconds(150)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033022), 12)
            SpinWaitMilliseconds(150)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388843514), 12)
            SpinWaitMilliseconds(150)
            ScanUtilities.ActiveConfig.ReadData(3, 0)
            ' After setup, control passes through the cancel check at Exit_Param before the first
            ' poll.
            GoTo Exit_Param


PCM_Param:

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            GetTextBox9().Text &= StringTable.GetString(-1389033013) & ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388890586)

            ' A two-character note is sent as the request every cycle. A four-character note sends
            ' its last two characters only when its first two match the byte just logged,
            ' formatted the same way. Any other note falls through to the choice by reply byte.
            If GetTxtNote().Text.Length = 2 Then
                'Single Address Request

                ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text, 12)
            ElseIf (GetTxtNote().Text.Length = 4) AndAlso (ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) = GetTxtNote().Text.Substring(0, 2)) Then
                'Multiple Address Request

                ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text.Substring(2, 2), 12)
            Else
                ' The reply byte picks the next request. Only 253, 254, 255 and 17 send something
                ' different from Case Else.
                Select Case ScanUtilities.ActiveConfig.ResponseBytes(0)
                    Case 254
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389032980), 12)
                    Case 255
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388874219), 12)
                        GetTextBox9().Text &= StringTable.GetString(-1389033067)
                    Case 253
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388863842), 12)
                    Case 17
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388868533), 12)
                    Case 18
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 19
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 20
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 21
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 22
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 205
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 204
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 216
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 217
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 218
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                    Case 219
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)


                    Case 216
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)

                    Case 48
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)

                    Case Else
                        ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12) 'Param Request

                End Select
            End If

            ScanUtilities.ActiveConfig.ReadData(1, 0)

            'give the screen time to update
            Application.DoEvents()
            Application.DoEvents()

            If GetCheckBox1().Checked Then
                GetTextBox9().SelectionStart = GetTextBox9().Text.Length
                GetTextBox9().ScrollToCaret()
            End If

            'give the screen time to update
            Application.DoEvents()
            Application.DoEvents()

Exit_Param:

            ' Apart from an exception, this is the only way out: polling repeats from PCM_Param
            ' until the cancel box is checked.
            If Not GetChkCancel().Checked Then
                GoTo PCM_Param
            End If

        Catch ex As Exception
            GetTextBox9().Text &= StringTable.GetString(-1389033936) & ex.Message & StringTable.GetString(-1388890586)

            ScanUtilities.ActiveConfig.ReleaseResources()

        End Try

    End Sub

    Private Sub OnRunExtendedScanClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer

        Try

            ScanUtilities.ActiveConfig.ConfigureAdapterAt(CInt(StringTable.GetString(-1388865626)))
            NativeApi.SetTimeouts(10000, 10000)
            ScanUtilities.ActiveConfig.ResetLinkState()
            ScanUtilities.ActiveConfig.ReadData(3, 0)
            SpinWaitMilliseconds(1800)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389032995), 12)
            SpinWaitMilliseconds(250)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033035), 12)
            SpinWaitMilliseconds(250)
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388843514), 12)

            ' The setup reply is retried from the two requests at the top of this loop until five
            ' single bytes are read in one pass, or until the cancel box is ticked.
            While Not GetChkCancel().Checked
                Try
                    SpinWaitMilliseconds(250)
                    ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033030), 12)
                    SpinWaitMilliseconds(250)
                    ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388868533), 12)
                    ScanUtilities.ActiveConfig.ReadData(1, 0)
                    For index = 0 To 0
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next
                    ScanUtilities.ActiveConfig.ReadData(1, 0)
                    For index = 0 To 0
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next
                    ScanUtilities.ActiveConfig.ReadData(1, 0)
                    For index = 0 To 0
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next
                    ScanUtilities.ActiveConfig.ReadData(1, 0)
                    For index = 0 To 0
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next
                    ScanUtilities.ActiveConfig.ReadData(1, 0)
                    For index = 0 To 0
                        GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
                    Next
                    GetTextBox9().Text &= StringTable.GetString(-1388890586)
                    Application.DoEvents()
                    SpinWaitMilliseconds(50)
                    ' One full pass is enough, and polling below starts only after it.
                    Exit While
                Catch ex As Exception
                    GetTextBox9().Text &= StringTable.GetString(-1388895021)
                    Application.DoEvents()
                End Try
            End While


            ' Each cycle logs one reply byte, sends the request it selects and reads one more
            ' byte, which is not logged.
            While Not (GetChkCancel().Checked)
                ScanUtilities.ActiveConfig.ReadData(1, 0)
                GetTextBox9().Text &= StringTable.GetString(-1389033013) & ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388890586)

                If (GetTxtNote().Text.Length = 2) Then
                    'Single Address Request

                    ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text, 12)
                ElseIf (GetTxtNote().Text.Length = 4) AndAlso (ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) = GetTxtNote().Text.Substring(0, 2)) Then
                    'Multiple Address Request

                    ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text.Substring(2, 2), 12)
                Else

                    Select Case ScanUtilities.ActiveConfig.ResponseBytes(0)
                        Case 254
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033030), 12)
                        Case 255
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388868533), 12)
                            GetTextBox9().Text &= StringTable.GetString(-1389033053)
                        Case 253
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12)
                        Case Else
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12) 'Param Request
                    End Select
                End If

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

                ScanUtilities.ActiveConfig.ReadData(1, 0)

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

                If GetCheckBox1().Checked Then
                    GetTextBox9().SelectionStart = GetTextBox9().Text.Length
                    GetTextBox9().ScrollToCaret()
                End If

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

            End While

        Catch ex As Exception
            GetTextBox9().Text &= StringTable.GetString(-1389033936) & ex.Message & StringTable.GetString(-1388890586)

            ScanUtilities.ActiveConfig.ReleaseResources()

        End Try

    End Sub

    Private Sub OnRunDeepScanClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim index As Integer

        Try

            ScanUtilities.ActiveConfig.ConfigureAdapterAt(CInt(StringTable.GetString(-1388865626)))
            NativeApi.SetTimeouts(15000, 15000)

            ScanUtilities.ActiveConfig.ResetLinkState()

            ' Seven single-byte reads log whatever arrives after ResetLinkState, one byte at a
            ' time, before the setup requests are sent.
            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            ScanUtilities.ActiveConfig.ReadData(1, 0)
            For index = 0 To 0
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            Application.DoEvents()

            SpinWaitMilliseconds(2100)
            GetTextBox9().Text &= StringTable.GetString(-1389033149)
            Application.DoEvents()
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389032995), 12)
            SpinWaitMilliseconds(50)

            GetTextBox9().Text &= StringTable.GetString(-1389033143)
            Application.DoEvents()
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033089), 12)
            SpinWaitMilliseconds(50)


            GetTextBox9().Text &= StringTable.GetString(-1389033116)
            Application.DoEvents()
            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388843514), 12)

            ScanUtilities.ActiveConfig.ReadData(3, 0)

            While Not (GetChkCancel().Checked)
                ScanUtilities.ActiveConfig.ReadData(1, 0)
                GetTextBox9().Text &= StringTable.GetString(-1389033013) & ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388890586)

                If (GetTxtNote().Text.Length = 2) Then
                    'Single Address Request

                    ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text, 12)
                ElseIf (GetTxtNote().Text.Length = 4) AndAlso (ScanUtilities.ActiveConfig.ResponseBytes(0).ToString(StringTable.GetString(-1388867321)) = GetTxtNote().Text.Substring(0, 2)) Then
                    'Multiple Address Request

                    ScanUtilities.ActiveConfig.SendHexRequest(GetTxtNote().Text.Substring(2, 2), 12)
                Else

                    Select Case ScanUtilities.ActiveConfig.ResponseBytes(0)
                        Case 254
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033110), 12)
                        Case 255
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033197), 12)
                            GetTextBox9().Text &= StringTable.GetString(-1389033192)
                        Case 253
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1389033160), 12)
                        Case Else
                            ScanUtilities.ActiveConfig.SendHexRequest(StringTable.GetString(-1388881255), 12) 'Param Request
                    End Select
                End If

                ScanUtilities.ActiveConfig.ReadData(1, 0)

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

                If GetCheckBox1().Checked Then
                    GetTextBox9().SelectionStart = GetTextBox9().Text.Length
                    GetTextBox9().ScrollToCaret()
                End If

                'give the screen time to update
                Application.DoEvents()
                Application.DoEvents()

            End While

        Catch ex As Exception
            ' Buffered bytes are read only when some are waiting. With none, the loop below logs
            ' nothing.
            NativeApi.QueryBuffer()

            If NativeApi.BytesInUse > 0 Then
                ScanUtilities.ActiveConfig.ReadValue(NativeApi.BytesInUse)
            End If

            For index = 0 To NativeApi.BytesInUse - 1
                GetTextBox9().Text &= ScanUtilities.ActiveConfig.ResponseBytes(index).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874)
            Next
            GetTextBox9().Text &= StringTable.GetString(-1389033936) & ex.Message & StringTable.GetString(-1388890586)

            ScanUtilities.ActiveConfig.ReleaseResources()

        End Try

    End Sub


    Private Sub OnIncrementCounterClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        GetTxtNotes().Text = (ObdLogger.ParseHexByte(GetTxtNotes().Text) + 1).ToString(StringTable.GetString(-1388867321))
    End Sub


    Public Function UnshiftText(ByVal value As String) As String

        'Convert the string into a character array.
        Dim qsLog As Char() = value.ToCharArray()

        'Loop through each character in the qsLog array.
        For index As Integer = 0 To qsLog.Length - 1
            ' This reverses the +5225 shift, one character at a time.
            qsLog(index) = Chr(System.Convert.ToInt32(qsLog(index)) - 5225)
        Next

        Return New String(qsLog)
    End Function

    Private Sub OnOpenMainWindowClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        AppHost.GetCurrent().GetMainForm().Show()
    End Sub

#End Region

#Region "Read Trace Extra Routines"

    Private Sub OnApplyCurrentSettingClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        NativeApi.ResetDevice(NativeApi.DeviceHandle)
    End Sub

    Private Sub OnShiftTextClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        GetTextBox9().Text = ShiftText(GetTextBox9().Text)
    End Sub


    Private Function ShiftText(ByVal value As String) As String

        'Convert the string into a character array.
        Dim qsLog As Char() = value.ToCharArray()

        Dim encoded As String
        'Loop through each character in the qsLog array.
        For index As Integer = 0 To qsLog.Length - 1
            ' Each character becomes its code plus 5225, wrapped in two marker strings. 'A' (65)
            ' becomes 5290. Any code up to 4774 gives exactly four digits, which is the width
            ' ExtractMarkedText reads back.
            encoded = encoded & StringTable.GetString(-1389033183) & (System.Convert.ToInt32(qsLog(index)) + 5225).ToString & StringTable.GetString(-1389033259)
        Next

        ShiftText = encoded


    End Function

    Private Function ExtractMarkedText(ByVal value As String) As String
        Dim index As Integer
        'Convert the string into a character array.
        Dim qsLog As Char() = value.ToCharArray()

        Dim decoded As String
        'Loop through each character in the qsLog array.
        For index = 0 To qsLog.Length - 1
            ' A marker character with five more positions after it starts a candidate, and this
            ' guard keeps index + 5 inside the array.
            If qsLog(index) = StringTable.GetString(-1388889590) AndAlso index + 5 < qsLog.Length Then
                If qsLog(index + 5) = StringTable.GetString(-1388891509) Then
                    ' The four characters between the markers are parsed as a decimal number. A
                    ' non-digit there makes Convert.ToInt32 throw, and nothing in this method
                    ' catches it.
                    decoded = decoded & ChrW(System.Convert.ToInt32(qsLog(index + 1).ToString + qsLog(index + 2).ToString + qsLog(index + 3).ToString + qsLog(index + 4).ToString))
                End If
            End If
        Next

        Return UnshiftText(decoded)

    End Function

    Private Sub OnExtractMarkedTextClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        GetTextBox9().Text = ExtractMarkedText(GetTextBox9().Text)
    End Sub

#End Region

    Private Sub ParseFrameResponse(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim values(99) As Double
        ' -998 marks a status report or an error, and -999 marks a buffer with no recognisable
        ' frame.
        Dim result As Double = -998
        Dim qsLog() As Byte

        Try

            Dim chunkSize As Integer = 16

            If chunkSize > 0 Then

                If qsLog Is Nothing Then
                    ReDim qsLog(-1)
                End If
                ReDim Preserve qsLog(qsLog.Length + chunkSize - 1)

                ' chunkSize is fixed at 16, so this branch always runs and qsLog always ends up as
                ' this 16-byte sample.
                Dim data() As Byte = New Byte(15) {&H81, &H13, &H5, &H15, &H1F, &H11, &H0, &H54, &H1, &H2, &H1, &HB, &H0, &HD, &H0, &HC}
                qsLog = data

            End If

            If qsLog IsNot Nothing Then
                ' The scan runs backwards from the last byte and takes the first byte with bit 7
                ' set that has at least four bytes after it, so position + 3 is always in range.
                For position As Integer = UBound(qsLog) To 0 Step -1
                    If qsLog(position) And 128 Then
                        If (UBound(qsLog) - position) >= 4 Then

                            ' Any of bits 2 to 5 set marks a status report rather than a value,
                            ' and the result stays at -998.
                            If (qsLog(position) And &H3C) > 0 Then

                                result = -998
                                Dim description As String = DescribeStatusCode(qsLog(position), qsLog(position + 1), qsLog(position + 2), qsLog(position + 3))
                            Else

                                result = ComputeCalibratedValue(qsLog(position), qsLog(position + 1), qsLog(position + 2), qsLog(position + 3))
                                ' Clearing qsLog after a value is found skips the frame scan
                                ' below. For the sample frame, byte 0 is the only one with bit 7
                                ' set, and it gives 17.0667 here.
                                qsLog = Nothing


                                Exit For

                            End If

                        End If
                    End If

                Next

            End If

            If qsLog IsNot Nothing Then
                ' Stopping six short of the end keeps index + 5 in range for the four bytes read
                ' from index + 2.
                For index As Integer = 0 To UBound(qsLog) - 6

                    ' A frame start needs bits 7, 5 and 1 set in its first byte and bit 7 in the
                    ' second. Any other position sets -999 and the scan moves on, so -999 is left
                    ' only when no position matches.
                    If (qsLog(index) And &H80) AndAlso (qsLog(index) And 32) AndAlso (qsLog(index) And 2) AndAlso (qsLog(index + 1) And &H80) AndAlso (qsLog.Length - index >= 6) Then
                        ' Bit 0 of the first byte is the high bit and the low seven bits of the
                        ' second byte are the rest, giving 0 to 255. For 0xA3, 0x85 that is 1*128
                        ' + 5 = 133.
                        Dim payloadLength As Integer = ((qsLog(index) And 1) * 128) + (qsLog(index + 1) And &H7F)

                        Dim dump As New System.Text.StringBuilder
                        If qsLog IsNot Nothing Then
                            For index2 As Integer = 0 To UBound(qsLog)
                                dump.Append(qsLog(index2).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874))
                            Next
                        End If

                        ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033256), dump.ToString, String.Empty, String.Empty)
                        ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033256), payloadLength, String.Empty, String.Empty)

                        ' The frame needs payloadLength*2 + 2 bytes from index on. This bound
                        ' keeps every read below inside the array, since the last byte read is
                        ' index + payloadLength*2 + 1.
                        If (qsLog.Length - index) >= ((payloadLength * 2) + 2) Then
                            If (qsLog(index + 2) And &H3C) > 0 Then
                                result = -998
                                Dim description As String = DescribeStatusCode(qsLog(index + 2), qsLog(index + 3), qsLog(index + 4), qsLog(index + 5))
                            Else

                                Dim reading As Double
                                If payloadLength > 2 Then
                                    ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033225), String.Empty, String.Empty, String.Empty)
                                    result = ComputeCalibratedValue(qsLog(index + 2), qsLog(index + 3), qsLog(index + 4), qsLog(index + 5))
                                    Dim passed As Double = 0

                                    ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033247), payloadLength * 2, String.Empty, String.Empty)

                                    ' Readings are two-byte pairs from offset 6 up to
                                    ' payloadLength*2, so payloadLength 5 gives offsets 6, 8 and
                                    ' 10, which is three readings. values holds 100, so a
                                    ' payloadLength above 102 raises and ends in the catch with
                                    ' -998.
                                    For offset As Integer = 6 To (payloadLength * 2) Step 2
                                        passed += 1
                                        ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033316), qsLog(index + offset).ToString(StringTable.GetString(-1388867321)) & StringTable.GetString(-1388891874) & qsLog(index + offset + 1).ToString(StringTable.GetString(-1388867321)), String.Empty, String.Empty)
                                        values(passed - 1) = DecodeRawReading(qsLog(index + offset), qsLog(index + offset + 1))
                                        ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033289), values(passed - 1), String.Empty, String.Empty)

                                    Next

                                    Dim description As String = String.Empty

                                Else
                                    result = ComputeCalibratedValue(qsLog(index + 2), qsLog(index + 3), qsLog(index + 4), qsLog(index + 5))
                                    reading = -998
                                    Dim passed As Double = 0

                                    Dim description As String = String.Empty

                                End If

                            End If

                            qsLog = Nothing

                            Exit For

                        Else

                            result = -999
                        End If
                    Else
                        result = -999
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any exception, including more readings than values can hold, ends here with -998
            ' after the raw bytes are logged.
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033301), ex.Message, String.Empty, String.Empty)

            If qsLog IsNot Nothing Then
                For i As Integer = 0 To UBound(qsLog) - 1
                    ScanUtilities.WriteErrorLog(StringTable.GetString(-1389033394), qsLog(i), String.Empty, String.Empty)
                Next
            End If

            result = -998
        End Try
    End Sub

    Public Shared Function DecodeScaledReading(ByVal Byte1 As Byte, ByVal Byte2 As Byte) As Double

        ' The low three bits of Byte1 over the low seven bits of Byte2 form a 10-bit value, 0 to
        ' 1023.
        Dim ATQR As Double = (((Byte1 And 7) * 128) + (Byte2 And &H7F))
        ' Bits 3 to 5 of Byte1 give a factor of 0 to 7, so the result runs from 0 to 35. With
        ' 0x0B, 0x7F: 511 * 1 * 5 / 1023 = 2.4976.
        Dim gear As Double = (Byte1 And 56) \ 8

        Dim GBox As Double = ATQR * gear * 5 / 1023

        Return (GBox)


    End Function

    Public Shared Function DecodeRawReading(ByVal Byte1 As Byte, ByVal Byte2 As Byte) As Double

        ' This uses the same 10-bit layout as DecodeScaledReading without the scaling, so 0x01,
        ' 0x02 gives 130.
        Dim ACA As Double = (((Byte1 And &H7) * &H80) + (Byte2 And &H7F))

        Return ACA
    End Function

    Private Function ComputeCalibratedValue(ByVal Byte1 As Byte, ByVal Byte2 As Byte, ByVal Byte3 As Byte, ByVal Byte4 As Byte) As Double
        ' MafM takes bit 0 of Byte1 over the low seven bits of Byte2, giving 0 to 255. MafE takes
        ' the low six bits of Byte3 over the low seven of Byte4, giving 0 to 8191. With 0x81,
        ' 0x13, 0x05, 0x15: MafM 147, MafE 661, and (661 + 500) * 147 / 10000 = 17.0667.
        Dim MafM As Double = (((Byte1 And &H1) * &H80) + (Byte2 And &H7F))
        Dim MafE As Double = (((Byte3 And &H3F) * &H80) + (Byte4 And &H7F))
        Dim MaF As Double = (((MafE + 500) * MafM) / 10000)

        ComputeCalibratedValue = MaF
    End Function

    Private Function DescribeStatusCode(ByVal Byte1 As Byte, ByVal Byte2 As Byte, ByVal Byte3 As Byte, ByVal Byte4 As Byte) As String

        ' Bits 2 to 5 of Byte1 select the message, 0 to 15. The values 0 and 11 to 15 give an
        ' empty string.
        Dim Gear As Double = ((Byte1 And &H3C) \ &H4)
        ' Param is a 13-bit value, 0 to 8191. Where it is divided by 10 the text shows one
        ' decimal, so 1234 reads as 123.4.
        Dim Param As Double = (((Byte3 And &H3F) * &H80) + (Byte4 And &H7F))

        Select Case Gear
            Case 0
                Return String.Empty
            Case 1
                Return StringTable.GetString(-1388842334) & (Param / 10).ToString & StringTable.GetString(-1388903947)
            Case 2
                Return StringTable.GetString(-1388842413)
            Case 3
                Return StringTable.GetString(-1388842369)
            Case 4
                Return StringTable.GetString(-1388842448) & (Param / 10).ToString & StringTable.GetString(-1388903947)
            Case 5
                Return StringTable.GetString(-1388842449) & Param
            Case 6
                Return StringTable.GetString(-1388841534) & Param.ToString
            Case 7
                Return StringTable.GetString(-1388841487) & (Param / 10).ToString & StringTable.GetString(-1388903947)
            Case 8
                Return StringTable.GetString(-1389033362) & Param
            Case 9
                Return StringTable.GetString(-1389033442) & Param
            Case 10
                Return StringTable.GetString(-1389033460) & Param
            Case Else
                Return String.Empty
        End Select

    End Function

    ''' <summary>
    ''' Checking the cancel box lets a scan loop that is still running inside DoEvents stop at its
    ''' next check instead of carrying on after the window closes.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' ResetSession failures are ignored so the window can always close.
            ScanUtilities.ActiveConfig.ResetSession(String.Empty)
        Catch ex As Exception
            'Let it fail
        End Try

        _isEnabled = False
        Try
            GetChkCancel().Checked = True

        Catch ex As Exception
            'Let it fail
        End Try

    End Sub


End Class
