' Reads a chip ID through ChipNative.GetChipId and logs it in txtResult as 16 hex digits. One
' handler reads once. Another also opens Explorer on a path cut from txtSerials just before that
' ID. A third toggles a polling loop that logs each new ID, flags repeats, plays sounds and may
' export through SystemUtilities.CurrentTimer. The loop and its stop click share mbLooping and
' interleave through DoEvents.
Imports System.Text.RegularExpressions

Friend NotInheritable Class MainForm7
    Private Sub btnGetChipID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetChipID.Click
        Try
            ' The x16 format pads to 16 hex digits, so 255 appears as 00000000000000ff.
            txtResult.Text &= Me.GCNT(0).ToString("x16") & vbCrLf
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Local Default Control Caller
    ''' </summary>
    Private Function GCNT(ByVal nControl As Integer) As Integer
        ' sRes starts at 0 and is returned as whatever the GetChipId call leaves in it.
        Dim sRes As Integer
        ChipNative.GetChipId(nControl, sRes)
        Return sRes
    End Function
    Private Sub cmdProgramSerial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProgramSerial.Click
        Try
            Dim nResult As Integer = Me.GCNT(0)
            Dim l As String = nResult.ToString("x16")
            txtResult.Text &= l & vbCrLf
            Dim m As Integer = txtSerials.Text.IndexOf(l)
            ' A match at index 0 is treated the same as no match.
            If m > 0 Then
                ' Takes 41 characters starting 53 before the ID, so m = 100 gives positions 47 to
                ' 87; an m below 53 makes Substring throw into the Catch.
                Process.Start("explorer.exe", "/select," & txtSerials.Text.Substring(m - 53, 41))
            Else
                txtResult.Text &= "File Not Found For CHIP ID: " & l & vbCrLf
                MsgBox("File Not Found For CHIP ID: " & l)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MainForm7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' True means idle; the loop runs while this is False.
    ''' </summary>
    Private mbLooping As Boolean = True
    Private Sub cmdChipIDLoop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChipIDLoop.Click
        Try
            ' A click arriving through the loop's DoEvents lands here and stops the loop.
            If Not mbLooping Then
                mbLooping = True
                System.Windows.Forms.Application.DoEvents()
                Return
            End If
            lblCount.Text = "0"
            mbLooping = False
            Dim s As New EvteTo.Sound
            Dim nCounter As Integer = 0
            Dim sLastResult As String = String.Empty
            Dim sResult As String = String.Empty
            Dim sLastError As String = String.Empty

            While Not mbLooping
                Try
                    nCounter += 1
                    sLastError = String.Empty
                    sResult = GCNT(0).ToString("x16")
                    ' Only a change from the previous read is processed, so a chip left in place
                    ' is logged once.
                    If (sResult <> sLastResult) Then
                        sLastResult = sResult
                        If txtResult.Text.Contains(sResult) Then
                            txtResult.Text &= sResult & " DUPLICATE - NOT ADDED " & vbCrLf
                            EvteTo.Sound.PlayWaveFile(ScanUtilities.LogFolder & "ScanBad1.wav")
                        Else
                            txtResult.Text &= sResult & vbCrLf
                            If SystemUtilities.CurrentTimer IsNot Nothing Then
                                SystemUtilities.TimerReady = True
                                Dim exportFile As String = "Chip ID Code." & Now.ToString("G")
                                SystemUtilities.CurrentTimer.ReadEcuToFile(exportFile)
                            End If
                            EvteTo.Sound.PlayWaveFile(ScanUtilities.LogFolder & "ScanGood1.wav")

                        End If
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Catch ex As Exception
                    ' Errors don't end the loop; the message shows in the status bar for that pass
                    ' only.
                    sLastError = ex.Message
                Finally
                    Me.ToolStripStatusLabel1.Text = "Count: " & nCounter & If(sLastError.Length > 0, " " & sLastError, String.Empty)
                End Try
                ' Keeps the form responsive and lets the stop click run.
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()

            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Function CountStringOccurrences() As Object
        ' Multiline anchors ^ and $ at each line, so only whole matching lines count; the total is
        ' written to lblCount.
        Dim regexObj As New Regex("^Chip ID Code.$", RegexOptions.Multiline)
        Dim matchResults As MatchCollection = regexObj.Matches(Me.txtResult.Text & vbCrLf)

        lblCount.Text = matchResults.Count

    End Function
    Private Sub txtResult_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResult.TextChanged
        CountStringOccurrences()
    End Sub
End Class
