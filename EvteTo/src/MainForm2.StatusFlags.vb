' Reads trouble codes for the entry picked in the trouble-code ECU combo box, and turns raw flag
' bytes into lists of text labels. HandleSelectionChanged cleans up the selected text and passes
' it to ReadTroubleCodes. It uses the shared _isSessionOpen field to refuse a new read while one
' is running, and writes any failure into the trouble-code text box. DecodeStatusFlags and
' DecodeMonitorFlags test the low eight bits of each argument in turn and add one StringTable
' label for each set bit.
Partial Friend NotInheritable Class MainForm2
    Inherits Form

#Region "   Property Variables"
#End Region

#Region "   Methods"

    ''' <summary>
    ''' Shows one message taken from StringTable and returns Nothing whatever Command and
    ''' ClearBuffer hold, so any caller that uses the result gets Nothing back.
    ''' </summary>
    Private Function RunCommand(ByVal Command As String, ByVal ClearBuffer As Boolean) As Object
        MsgBox(StringTable.egs(-1388850000))
        Return Nothing
    End Function

    Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' _isSessionOpen is true while ReadTroubleCodes runs, so a selection change raised
            ' during a read is dropped here rather than starting a second, overlapping read.
            If _isSessionOpen Then Return
            ' A blank selection ends the handler with a message and no read; the selected item is
            ' compared as text here and is converted with CStr only after this check passes.
            If GetTroubleCodeEcuComboBox().SelectedItem = String.Empty Then
                MessageBox.Show(StringTable.egs(-1388849517))
                Return
            End If
            Dim selected As String = CStr(GetTroubleCodeEcuComboBox().SelectedItem)
            ' When the entry contains the marker text looked up here, it is cut to the part before
            ' its first opening parenthesis and trimmed, so "ABC (12)" becomes "ABC". Entries
            ' without that marker are passed on whole.
            If selected.IndexOf(StringTable.egs(-1388889590)) >= 0 Then
                selected = selected.Split("("c)(0).Trim()
            End If
            ' The flag is set only around the read and cleared right after it, and the Catch block
            ' clears it too, so a failed read does not leave later selections blocked.
            _isSessionOpen = True
            ReadTroubleCodes(selected, True)
            _isSessionOpen = False
        Catch ex As Exception
            ' Errors are not rethrown; the message and a StringTable suffix are appended to
            ' whatever the trouble-code text box already holds.
            GetTroubleCodeTextBox().Text &= ex.Message & StringTable.egs(-1388890586)
            _isSessionOpen = False
        End Try
    End Sub

    ''' <summary>
    ''' statusA and statusB each add one label per set bit among their low eight bits, from bit
    ''' value 1 up to 128, with all statusA labels before any statusB ones. An argument of zero or
    ''' less adds nothing, and bits above 128 are never tested; statusA = 5 adds the labels for bits
    ''' 1 and 4, in that order. The list is empty, not Nothing, when no bit matches.
    ''' </summary>
    Public Function DecodeStatusFlags(ByVal statusA As Integer, ByVal statusB As Integer, ByVal statusC As Integer) As List(Of String)
        Dim labels As New List(Of String)
        If statusA > 0 Then
            If (statusA And 1) <> 0 Then labels.Add(StringTable.egs(-1388848741))
            If (statusA And 2) <> 0 Then labels.Add(StringTable.egs(-1388848720))
            If (statusA And 4) <> 0 Then labels.Add(StringTable.egs(-1388848802))
            If (statusA And 8) <> 0 Then labels.Add(StringTable.egs(-1388848773))
            If (statusA And 16) <> 0 Then labels.Add(StringTable.egs(-1388848889))
            If (statusA And 32) <> 0 Then labels.Add(StringTable.egs(-1388848864))
            If (statusA And 64) <> 0 Then labels.Add(StringTable.egs(-1388848907))
            If (statusA And 128) <> 0 Then labels.Add(StringTable.egs(-1388848993))
        End If
        If statusB > 0 Then
            If (statusB And 1) <> 0 Then labels.Add(StringTable.egs(-1388848965))
            If (statusB And 2) <> 0 Then labels.Add(StringTable.egs(-1388849061))
            If (statusB And 4) <> 0 Then labels.Add(StringTable.egs(-1388849051))
            If (statusB And 8) <> 0 Then labels.Add(StringTable.egs(-1388849123))
            If (statusB And 16) <> 0 Then labels.Add(StringTable.egs(-1388849103))
            If (statusB And 32) <> 0 Then labels.Add(StringTable.egs(-1388848172))
            If (statusB And 64) <> 0 Then labels.Add(StringTable.egs(-1388848178))
            If (statusB And 128) <> 0 Then labels.Add(StringTable.egs(-1388848134))
        End If
        Return labels
    End Function

    ''' <summary>
    ''' Works like DecodeStatusFlags over six values, monitor1 through monitor6 in that order, each
    ''' giving at most eight labels, so the list holds up to 48 entries. For example, monitor1 = 129
    ''' sets bits 1 and 128 and adds their two labels, while a monitor2 of 0 or below adds none.
    ''' </summary>
    Public Function DecodeMonitorFlags(ByVal monitor1 As Integer, ByVal monitor2 As Integer, ByVal monitor3 As Integer, ByVal monitor4 As Integer, ByVal monitor5 As Integer, ByVal monitor6 As Integer) As List(Of String)
        Dim labels As New List(Of String)
        If monitor1 > 0 Then
            If (monitor1 And 1) <> 0 Then labels.Add(StringTable.egs(-1388848235))
            If (monitor1 And 2) <> 0 Then labels.Add(StringTable.egs(-1388848203))
            If (monitor1 And 4) <> 0 Then labels.Add(StringTable.egs(-1388848299))
            If (monitor1 And 8) <> 0 Then labels.Add(StringTable.egs(-1388848310))
            If (monitor1 And 16) <> 0 Then labels.Add(StringTable.egs(-1388848284))
            If (monitor1 And 32) <> 0 Then labels.Add(StringTable.egs(-1388848369))
            If (monitor1 And 64) <> 0 Then labels.Add(StringTable.egs(-1388848425))
            If (monitor1 And 128) <> 0 Then labels.Add(StringTable.egs(-1388848385))
        End If
        If monitor2 > 0 Then
            If (monitor2 And 1) <> 0 Then labels.Add(StringTable.egs(-1388848508))
            If (monitor2 And 2) <> 0 Then labels.Add(StringTable.egs(-1388848476))
            If (monitor2 And 4) <> 0 Then labels.Add(StringTable.egs(-1388848548))
            If (monitor2 And 8) <> 0 Then labels.Add(StringTable.egs(-1388848516))
            If (monitor2 And 16) <> 0 Then labels.Add(StringTable.egs(-1388848612))
            If (monitor2 And 32) <> 0 Then labels.Add(StringTable.egs(-1388848589))
            If (monitor2 And 64) <> 0 Then labels.Add(StringTable.egs(-1388847658))
            If (monitor2 And 128) <> 0 Then labels.Add(StringTable.egs(-1388847667))
        End If
        If monitor3 > 0 Then
            If (monitor3 And 1) <> 0 Then labels.Add(StringTable.egs(-1388847647))
            If (monitor3 And 2) <> 0 Then labels.Add(StringTable.egs(-1388847743))
            If (monitor3 And 4) <> 0 Then labels.Add(StringTable.egs(-1388847711))
            If (monitor3 And 8) <> 0 Then labels.Add(StringTable.egs(-1388847807))
            If (monitor3 And 16) <> 0 Then labels.Add(StringTable.egs(-1388847775))
            If (monitor3 And 32) <> 0 Then labels.Add(StringTable.egs(-1388848612))
            If (monitor3 And 64) <> 0 Then labels.Add(StringTable.egs(-1388847871))
            If (monitor3 And 128) <> 0 Then labels.Add(StringTable.egs(-1388847834))
        End If
        If monitor4 > 0 Then
            If (monitor4 And 1) <> 0 Then labels.Add(StringTable.egs(-1388847930))
            If (monitor4 And 2) <> 0 Then labels.Add(StringTable.egs(-1388847898))
            If (monitor4 And 4) <> 0 Then labels.Add(StringTable.egs(-1388847994))
            If (monitor4 And 8) <> 0 Then labels.Add(StringTable.egs(-1388847962))
            If (monitor4 And 16) <> 0 Then labels.Add(StringTable.egs(-1388848058))
            If (monitor4 And 32) <> 0 Then labels.Add(StringTable.egs(-1388848008))
            If (monitor4 And 64) <> 0 Then labels.Add(StringTable.egs(-1388848101))
            If (monitor4 And 128) <> 0 Then labels.Add(StringTable.egs(-1388848070))
        End If
        If monitor5 > 0 Then
            If (monitor5 And 1) <> 0 Then labels.Add(StringTable.egs(-1388847142))
            If (monitor5 And 2) <> 0 Then labels.Add(StringTable.egs(-1388847110))
            If (monitor5 And 4) <> 0 Then labels.Add(StringTable.egs(-1388847206))
            If (monitor5 And 8) <> 0 Then labels.Add(StringTable.egs(-1388847174))
            If (monitor5 And 16) <> 0 Then labels.Add(StringTable.egs(-1388847270))
            If (monitor5 And 32) <> 0 Then labels.Add(StringTable.egs(-1388847238))
            If (monitor5 And 64) <> 0 Then labels.Add(StringTable.egs(-1388847337))
            If (monitor5 And 128) <> 0 Then labels.Add(StringTable.egs(-1388847305))
        End If
        ' monitor6 is the last value tested, so its labels, if any, always end the list.
        If monitor6 > 0 Then
            If (monitor6 And 1) <> 0 Then labels.Add(StringTable.egs(-1388847328))
            If (monitor6 And 2) <> 0 Then labels.Add(StringTable.egs(-1388847424))
            If (monitor6 And 4) <> 0 Then labels.Add(StringTable.egs(-1388847392))
            If (monitor6 And 8) <> 0 Then labels.Add(StringTable.egs(-1388847488))
            If (monitor6 And 16) <> 0 Then labels.Add(StringTable.egs(-1388847456))
            If (monitor6 And 32) <> 0 Then labels.Add(StringTable.egs(-1388847521))
            If (monitor6 And 64) <> 0 Then labels.Add(StringTable.egs(-1388847542))
            If (monitor6 And 128) <> 0 Then labels.Add(StringTable.egs(-1388847510))
        End If
        ' Labels stay in the order the bits were tested, value by value and then bit by bit, so a
        ' caller can match each position in the list back to its source bit.
        Return labels
    End Function

#End Region

End Class
