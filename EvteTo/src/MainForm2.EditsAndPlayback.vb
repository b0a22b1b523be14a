' Holds the main form's editing and playback handlers: decoding flag bytes and channel/bit pairs
' into display labels, writing the selected grid row's edited text back into XML mode files,
' running the refresh and stop sequence, opening chart windows, sending server messages, writing a
' log file and loading CSV playback data. Edits flow from the trouble-code text box through
' ApplyEditToNode into cached XmlDocument objects, which SaveDocuments flushes to disk.
' _currentTableName, the text box and its Tag, _syncLock with IsAborted, and the two session
' objects are shared by these routines. Order matters: a pending edit is applied before the text
' box is refilled or cleared, and _currentTableName changes only after the refresh cycle has
' finished its other steps.
Imports System.IO
Imports System.Threading
Imports System.Xml

Partial Friend NotInheritable Class MainForm2
    Inherits Form

    ''' <summary>
    ''' When True, ApplyEditToNode returns before touching any file, though its Finally block still
    ''' marks the button.
    ''' </summary>
    Private _isBusy As Boolean

    ''' <summary>
    ''' Each group's bits are tested from 1 up to 128 and a letter is appended per set bit, so the
    ''' output follows group order and then bit order. For example, group1 = 5 gives "A","E" and
    ''' group4 = 48 gives "0","N". Bits above 128 are ignored, and a zero or negative group adds
    ''' nothing.
    ''' </summary>
    Public Function GetFlagLabels(ByVal group1 As Integer, ByVal group2 As Integer, ByVal group3 As Integer, ByVal group4 As Integer) As List(Of String)
        Dim labels As New List(Of String)
        If group1 > 0 Then
            ' The And result is an Integer, and any nonzero value converts to True.
            If (group1 And 1) Then labels.Add("A")
            If (group1 And 2) Then labels.Add("F")
            If (group1 And 4) Then labels.Add("E")
            If (group1 And 8) Then labels.Add("K")
            If (group1 And 16) Then labels.Add("O")
            If (group1 And 32) Then labels.Add("M")
            If (group1 And 64) Then labels.Add("1")
            If (group1 And 128) Then labels.Add("2")
        End If
        If group2 > 0 Then
            If (group2 And 1) Then labels.Add("a")
            If (group2 And 2) Then labels.Add("b")
            If (group2 And 4) Then labels.Add("c")
            If (group2 And 8) Then labels.Add("d")
            If (group2 And 16) Then labels.Add("e")
            If (group2 And 32) Then labels.Add("f")
            If (group2 And 64) Then labels.Add("g")
            If (group2 And 128) Then labels.Add("h")
        End If
        If group3 > 0 Then
            If (group3 And 1) Then labels.Add("i")
            If (group3 And 2) Then labels.Add("j")
            If (group3 And 4) Then labels.Add("k")
            If (group3 And 8) Then labels.Add("l")
            If (group3 And 16) Then labels.Add("m")
            If (group3 And 32) Then labels.Add("n")
            If (group3 And 64) Then labels.Add("o")
            If (group3 And 128) Then labels.Add("p")
        End If
        If group4 > 0 Then
            If (group4 And 1) Then labels.Add("w")
            If (group4 And 2) Then labels.Add("x")
            If (group4 And 4) Then labels.Add("y")
            If (group4 And 8) Then labels.Add("z")
            If (group4 And 16) Then labels.Add("0")
            If (group4 And 32) Then labels.Add("N")
            If (group4 And 64) Then labels.Add("P")
            If (group4 And 128) Then labels.Add("Q")
        End If
        Return labels
    End Function

    ''' <summary>
    ''' Channels 1 to 8 map to SubChannel names, 9 to Connector, and 10 and 11 to Subfunction1 and
    ''' Subfunction2, each with bits 0 to 7.
    ''' </summary>
    Public Function GetCellLabel(ByVal channel As Integer, ByVal bit As Integer) As String
        Select Case channel
            Case 1
                Select Case bit
                    Case 7
                        Return "SubChannel1_Output_Bit7"
                    Case 6
                        Return "SubChannel1_Output_Bit6"
                    Case 5
                        Return "SubChannel1_Output_Bit5"
                    Case 4
                        Return "SubChannel1_Output_Bit4"
                    Case 3
                        Return "SubChannel1_Output_Bit3"
                    Case 2
                        Return "SubChannel1_Output_Bit2"
                    Case 1
                        Return "SubChannel1_Output_Bit1"
                    Case 0
                        Return "SubChannel1_Output_Bit0"
                End Select
            Case 2
                Select Case bit
                    Case 7
                        Return "SubChannel2_Output_Bit7"
                    Case 6
                        Return "SubChannel2_Output_Bit6"
                    Case 5
                        Return "SubChannel2_Output_Bit5"
                    Case 4
                        Return "SubChannel2_Output_Bit4"
                    Case 3
                        Return "SubChannel2_Output_Bit3"
                    Case 2
                        Return "SubChannel2_Output_Bit2"
                    Case 1
                        Return "SubChannel2_Output_Bit1"
                    Case 0
                        Return "SubChannel2_Output_Bit0"
                End Select
            Case 3
                Select Case bit
                    Case 7
                        Return "SubChannel3_Output_Bit7"
                    Case 6
                        Return "SubChannel3_Output_Bit6"
                    Case 5
                        Return "SubChannel3_Output_Bit5"
                    Case 4
                        Return "SubChannel3_Output_Bit4"
                    Case 3
                        Return "SubChannel3_Output_Bit3"
                    Case 2
                        Return "SubChannel3_Output_Bit2"
                    Case 1
                        Return "SubChannel3_Output_Bit1"
                    Case 0
                        Return "SubChannel3_Output_Bit0"
                End Select
            Case 4
                Select Case bit
                    Case 7
                        Return "SubChannel4_Output_Bit7"
                    Case 6
                        Return "SubChannel4_Output_Bit6"
                    Case 5
                        Return "SubChannel4_Output_Bit5"
                    Case 4
                        Return "SubChannel4_Output_Bit4"
                    Case 3
                        Return "SubChannel4_Output_Bit3"
                    Case 2
                        Return "SubChannel4_Output_Bit2"
                    Case 1
                        Return "SubChannel4_Output_Bit1"
                    Case 0
                        Return "SubChannel4_Output_Bit0"
                End Select
            Case 5
                Select Case bit
                    Case 7
                        Return "SubChannel5_Output_Bit7"
                    Case 6
                        Return "SubChannel5_Output_Bit6"
                    Case 5
                        Return "SubChannel5_Output_Bit5"
                    Case 4
                        Return "SubChannel5_Output_Bit4"
                    Case 3
                        Return "SubChannel5_Output_Bit3"
                    Case 2
                        Return "SubChannel5_Output_Bit2"
                    Case 1
                        Return "SubChannel5_Output_Bit1"
                    Case 0
                        Return "SubChannel5_Output_Bit0"
                End Select
            Case 6
                Select Case bit
                    Case 7
                        Return "SubChannel6_Output_Bit7"
                    Case 6
                        Return "SubChannel6_Output_Bit6"
                    Case 5
                        Return "SubChannel6_Output_Bit5"
                    Case 4
                        Return "SubChannel6_Output_Bit4"
                    Case 3
                        Return "SubChannel6_Output_Bit3"
                    Case 2
                        Return "SubChannel6_Output_Bit2"
                    Case 1
                        Return "SubChannel6_Output_Bit1"
                    Case 0
                        Return "SubChannel6_Output_Bit0"
                End Select
            Case 7
                Select Case bit
                    Case 7
                        Return "SubChannel7_Output_Bit7"
                    Case 6
                        Return "SubChannel7_Output_Bit6"
                    Case 5
                        Return "SubChannel7_Output_Bit5"
                    Case 4
                        Return "SubChannel7_Output_Bit4"
                    Case 3
                        Return "SubChannel7_Output_Bit3"
                    Case 2
                        Return "SubChannel7_Output_Bit2"
                    Case 1
                        Return "SubChannel7_Output_Bit1"
                    Case 0
                        Return "SubChannel7_Output_Bit0"
                End Select
            Case 8
                Select Case bit
                    Case 7
                        Return "SubChannel8_Output_Bit7"
                    Case 6
                        Return "SubChannel8_Output_Bit6"
                    Case 5
                        Return "SubChannel8_Output_Bit5"
                    Case 4
                        Return "SubChannel8_Output_Bit4"
                    Case 3
                        Return "SubChannel8_Output_Bit3"
                    Case 2
                        Return "SubChannel8_Output_Bit2"
                    Case 1
                        Return "SubChannel8_Output_Bit1"
                    Case 0
                        Return "SubChannel8_Output_Bit0"
                End Select
            Case 9
                Select Case bit
                    Case 7
                        Return "Connector_Output_Bit7"
                    Case 6
                        Return "Connector_Output_Bit6"
                    Case 5
                        Return "Connector_Output_Bit5"
                    Case 4
                        Return "Connector_Output_Bit4"
                    Case 3
                        Return "Connector_Output_Bit3"
                    Case 2
                        Return "Connector_Output_Bit2"
                    Case 1
                        Return "Connector_Output_Bit1"
                    Case 0
                        Return "Connector_Output_Bit0"
                End Select
            Case 10
                Select Case bit
                    Case 7
                        Return "Subfunction1_Output_Bit7"
                    Case 6
                        Return "Subfunction1_Output_Bit6"
                    Case 5
                        Return "Subfunction1_Output_Bit5"
                    Case 4
                        Return "Subfunction1_Output_Bit4"
                    Case 3
                        Return "Subfunction1_Output_Bit3"
                    Case 2
                        Return "Subfunction1_Output_Bit2"
                    Case 1
                        Return "Subfunction1_Output_Bit1"
                    Case 0
                        Return "Subfunction1_Output_Bit0"
                End Select
            Case 11
                Select Case bit
                    Case 7
                        Return "Subfunction2_Output_Bit7"
                    Case 6
                        Return "Subfunction2_Output_Bit6"
                    Case 5
                        Return "Subfunction2_Output_Bit5"
                    Case 4
                        Return "Subfunction2_Output_Bit4"
                    Case 3
                        Return "Subfunction2_Output_Bit3"
                    Case 2
                        Return "Subfunction2_Output_Bit2"
                    Case 1
                        Return "Subfunction2_Output_Bit1"
                    Case 0
                        Return "Subfunction2_Output_Bit0"
                End Select
        End Select
        ' Reached for any channel outside 1 to 11, or any bit outside 0 to 7, because the inner
        ' Select has no Case Else. For example, channel 3 with bit 9 returns "Unknown Bit code:
        ' 3-9.".
        Return "Unknown Bit code: " + channel.ToString + "-" + bit.ToString + "."
    End Function

    ''' <summary>
    ''' Writes every cached document back to the file path used as its key. Only documents that
    ''' saved are removed from the cache, so one that hit an IOException stays cached, and
    ''' LoadDocument will return it with its edits until a later call saves it.
    ''' </summary>
    Private Sub SaveDocuments()
        Dim savedKeys As New List(Of String)
        For Each kvp As KeyValuePair(Of String, XmlDocument) In _documentCache
            Try
                kvp.Value.Save(kvp.Key)
                savedKeys.Add(kvp.Key)
            Catch ex As IOException
                'probably file is open
            End Try
        Next
        ' Removal happens in a separate loop because removing entries inside the first loop would
        ' change the collection while it is being enumerated.
        For Each key As String In savedKeys
            _documentCache.Remove(key)
        Next
    End Sub

    ''' <summary>
    ''' Returns the cached copy when one exists, so unsaved edits from an earlier failed save are
    ''' built on rather than lost. A document read from disk is not cached here; ApplyEditToNode
    ''' adds it only when it changes the document. Load errors propagate to the caller.
    ''' </summary>
    Private Function LoadDocument(ByVal path As String) As XmlDocument
        If _documentCache.ContainsKey(path) Then
            Return _documentCache(path)
        Else
            Dim document As New XmlDocument
            document.Load(path)
            Return document
        End If
    End Function

    ''' <summary>
    ''' Finds the first child of a matching Mode element and writes the text box text into its C
    ''' attribute. The element must sit under a parent whose ProfileName equals _currentTableName,
    ''' and its Units attribute must equal the settings' ElementName. The method then saves and
    ''' stops, so at most one node across all files is changed per call.
    ''' </summary>
    Private Sub ApplyEditToNode(ByVal options As ColumnOptions)
        'do the retroactive assigning and renaming in one clean swoop
        Try
            ' The early returns still pass through the Finally block, so the button gets its
            ' marker even when nothing was written.
            If _isEnabled = False Then Return
            If _hasDocuments = False Then Return
            If _isBusy Then Exit Sub
            If options.HasChanges() Then
                If _currentTableName <> String.Empty Then
                    ' Every .xml file in the EUModeFiles folder under the log folder is searched,
                    ' in the order Directory.GetFiles returns them.
                    Dim files() As String = Directory.GetFiles(ScanUtilities.LogFolder + "\EUModeFiles\", "*.xml")
                    For Each file As String In files
                        Dim document As XmlDocument = LoadDocument(file)
                        Dim modes As XmlNodeList = document.SelectNodes("//Mode")
                        For Each mode As XmlNode In modes
                            If mode.ParentNode.Attributes.GetNamedItem("ProfileName").Value = _currentTableName Then
                                Dim settings As ExpressionSettings = options.GetSettings()
                                For Each child As XmlNode In mode.ChildNodes
                                    If child.Attributes.GetNamedItem("Units").Value = settings.ElementName Then
                                        child.Attributes.GetNamedItem("C").Value = GetTroubleCodeTextBox().Text
                                        ' The document is cached before saving, so a failed save
                                        ' leaves the edit in memory for the next SaveDocuments
                                        ' call.
                                        _documentCache(file) = document
                                        SaveDocuments()
                                        Dim elementName As String
                                        Try
                                            elementName = CStr(GetTroubleCodeTextBox().Tag)
                                            ' Copying the text into the settings keeps the
                                            ' in-memory entry in step with the file; any error
                                            ' here is ignored.
                                            settings.Unit = GetTroubleCodeTextBox().Text
                                        Catch ex As Exception
                                        End Try
                                        Exit Sub
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If
            End If
        Finally
            ' Removing every " *" before adding one keeps exactly one suffix. "Save" becomes "Save
            ' *", and "Save *" stays "Save *".
            GetButtonSlot36().Text = Replace(GetButtonSlot36().Text, " *", String.Empty) + " *"
        End Try
    End Sub

    ''' <summary>
    ''' Returns the start row of the first selected region, or -1 when nothing is selected or that
    ''' row is 0. Callers subtract 1 to get a record index, so grid row 3 is profile record 2.
    ''' </summary>
    Private Function GetSelectedRowIndex() As Integer
        Dim result As Integer = -1
        If Not GetDisplayOptions().Selection.IsEmpty Then
            If GetDisplayOptions().Selection.GetSelectionRegion.Count > 0 Then
                If GetDisplayOptions().Selection.GetSelectionRegion.Item(0).Start.Row <> 0 Then
                    result = GetDisplayOptions().Selection.GetSelectionRegion.Item(0).Start.Row
                End If
            End If
        End If
        Return result
    End Function

    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As SourceGrid.RangeRegionChangedEventArgs)
        'changing selection
        Static selectedEntry As ExpressionSettings = Nothing
        If selectedEntry IsNot Nothing Then
            Dim options As New ColumnOptions(selectedEntry)
            ApplyEditToNode(options)
        End If

        Dim rowIndex As Integer = GetSelectedRowIndex()
        If rowIndex <> -1 Then
            GetStatusCaptionLabel().Text = "1 Field Selected"
            GetInfoPanel().Visible = False
            Dim entry As ExpressionSettings = ScanUtilities.ActiveProfile.GetRecordAt(rowIndex - 1)
            GetTroubleCodeTextBox().Text = entry.Unit
            ' The Tag holds the entry's element name for the current text box content.
            GetTroubleCodeTextBox().Tag = entry.ElementName
            selectedEntry = entry
            ' A refresh is skipped while the scan button reads "Real-Time".
            If GetScanButton().Text <> "Real-Time" Then GetDisplayOptions().Refresh()
        Else
            selectedEntry = Nothing
        End If
    End Sub

    Private Sub OnRefreshTick2(ByVal sender As Object, ByVal e As System.EventArgs)
        RunRefreshCycle()
    End Sub

    ''' <summary>
    ''' Each step has its own Try block, so a failure shows a message box and the cycle goes on to
    ''' the next step. _currentTableName is updated last, so the ApplyEditToNode call inside
    ''' StopAndReset still matches nodes against the table that was shown before the reload.
    ''' </summary>
    Private Sub RunRefreshCycle()
        If _isEnabled = False Then Exit Sub
        Try
            StopAndReset()
        Catch ex As Exception
            MsgBox("Stop Error: " + ex.Message)
        End Try
        Try
            If Not ScanUtilities.ActiveProfile Is Nothing Then ScanUtilities.ActiveProfile.SaveSettings()
        Catch ex As Exception
            MsgBox("Reset channels: " + ex.Message)
        End Try
        Try
            LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)
        Catch ex As Exception
            MsgBox("BazeOscilloscope: " + ex.Message)
        End Try
        Try
            ApplyTimingMode()
        Catch ex As Exception
            MsgBox("fs.SetTimingMode: " + ex.Message)
        End Try
        Try
            GetInputBox().Text = LookupCode()
            UpdateButtonColors()
        Catch ex As Exception
            MsgBox("update eec: " + ex.Message)
        End Try
        ' From here on, edits apply to the profile now chosen in the ECU combo box.
        _currentTableName = GetEcuComboBox().Text
    End Sub

    ''' <summary>
    ''' Sets the abort flag under the same lock that ToggleLoad uses to clear it, then cancels both
    ''' sessions if they exist. The pending edit for the selected row is applied before the text box
    ''' is cleared, since ApplyEditToNode reads that text.
    ''' </summary>
    Public Sub StopAndReset()
        Active = False
        SyncLock _syncLock
            IsAborted = True
        End SyncLock
        If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
        If _session IsNot Nothing Then _session.SetCancelled(True)
        ' GetSelectedRowIndex can return -1 here when no data row is selected.
        ApplyEditToNode(New ColumnOptions(GetSelectedRowIndex))
        GetStatusCaptionLabel().Text = " Stopped"
        GetTroubleCodeTextBox().Text = String.Empty
    End Sub

    ''' <summary>
    ''' Manual start position is needed so the Left and Top values given here are used instead of
    ''' the default placement. The chart is registered in ReceivedFrames and owned by this form, so
    ''' WinForms shows it in front of the main form and closes it along with the main form.
    ''' </summary>
    Public Sub OpenChildWindow(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal logName As String)
        Dim chart As New ChartForm(True)
        chart.StartPosition = FormStartPosition.Manual
        chart.Left = left
        chart.Top = top
        chart.Width = width
        chart.Height = height
        chart.SelectedLogName = logName
        ScanUtilities.ReceivedFrames.Add(chart)
        chart.Owner = Me
        chart.Show()
    End Sub

    ''' <summary>
    ''' Opens the same kind of registered chart as OpenChildWindow, but at the default position.
    ''' Failures are both shown and logged.
    ''' </summary>
    Private Sub OnNewWindowClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim chart As New ChartForm(True) 'new edit
            ScanUtilities.ReceivedFrames.Add(chart)
            chart.Owner = Me
            chart.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
            ScanUtilities.WriteErrorLog("New Buffer Signal Form", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other chart openers, this form is not added to ReceivedFrames. On failure nothing
    ''' is shown to the user, and the one exception with the "No Buffer signal form available"
    ''' message is not even logged.
    ''' </summary>
    Private Sub OnOpenSecondaryClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim chart As New ChartForm(False) 'edit existing
            chart.Owner = Me
            chart.Show()
        Catch ex As Exception
            If ex.Message <> "No Buffer signal form available. [20100205]" Then
                ScanUtilities.WriteErrorLog("Edit Buffer Signal Form", ex.Message, ex.Message, String.Empty)
            End If
        End Try
    End Sub

    Private Sub OnOpenGridEditorClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim editor As New EvteTo.frmXMLDataGridEditor
        editor.Owner = Me
        editor.Show()
    End Sub

    ''' <summary>
    ''' Ignores input that is blank after trimming and tells the user instead. The trimmed text is
    ''' sent with a "MESSAGE " prefix, and the box is cleared only if sending did not throw.
    ''' </summary>
    Private Sub AddEntryFromInput()
        Try
            If Trim(GetMessageTextBox().Text) = String.Empty Then
                MessageBox.Show("Enter a MESSAGE to send.")
                Exit Sub
            End If
            SendServerCommand(String.Empty, "MESSAGE " & Trim(GetMessageTextBox().Text))
            GetMessageTextBox().Text = String.Empty
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Send Message to Server", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Enter sends the text box content exactly as the send action does.
    ''' </summary>
    Private Sub OnInputKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                AddEntryFromInput()
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Send Message on Enter Key", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the writer on first use and keeps it in _logWriter, appending to a file in the
    ''' LastFileName folder. The file name embeds the current time as yyyy-MM-dd HH-mm-ss; hyphens
    ''' are used because Windows does not allow colons in file names. Each line is flushed
    ''' immediately so the file stays current.
    ''' </summary>
    Private Sub WriteLog(ByVal message As String)
        Dim logPath As String
        If _logWriter Is Nothing Then
            logPath = ScanUtilities.LastFileName + "\Log [" + Format(Now, "yyyy-MM-dd HH-mm-ss") + "].log"
            _logWriter = New StreamWriter(logPath, True)
        End If
        Dim writer As TextWriter = TextWriter.Synchronized(_logWriter)
        writer.WriteLine(message)
        writer.Flush()
    End Sub

    Private Sub OnStopClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ToggleOptionsWindow(False)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Menu - Single Acquisition", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' _loadState works as a two-way switch. While it holds "Load Playback Data..." the call starts
    ''' a playback; otherwise it sets the abort flag and cancels the sessions. The stop branch then
    ''' stores "Playback File..." as the new state.
    ''' </summary>
    Private Sub ToggleLoad()
        If _loadState = "Load Playback Data..." Then
            Dim wasChecked1 As Boolean
            Dim wasChecked2 As Boolean
            Dim wasChecked3 As Boolean
            Try
                GetScanButton().Enabled = False
                GetSendMessageButton().Enabled = False
                GetButtonSlot45().Enabled = False
                GetButtonSlot46().Enabled = False
                GetPlaybackButton().Enabled = False
                _loadState = "Playingback..."

                GetProgressLabel().Text = String.Empty
                GetStatusText().Text = String.Empty
                GetAlarmListBox().Items.Clear()

                GetInfoPanel().Visible = False

                ' The three menu states are saved so they can be put back afterwards. During
                ' playback, grid values are forced on and logging to file is forced off.
                wasChecked1 = GetLiveGridValuesMenuItem().Checked
                wasChecked2 = GetLogToFileMenuItem().Checked
                wasChecked3 = GetMenuItemSlot68().Checked
                GetLiveGridValuesMenuItem().Checked = True
                GetLogToFileMenuItem().Checked = False

                Dim dialog As New OpenFileDialog()
                dialog.InitialDirectory = FileLocator.GetDefaultDirectory()
                If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The whole CSV file is read into ScanUtilities.LogDataSet before the session
                    ' starts.
                    ScanUtilities.LogDataSet = ReadCsvFile(dialog.FileName)
                    WriteStopRequested(True)

                    SyncLock _syncLock
                        ' IsAborted is cleared under the same lock StopAndReset and the stop
                        ' branch use, so a stop request cannot interleave with starting the
                        ' session.
                        IsAborted = False 'reset stop flag - the acquisition will be running from now on
                        Dim startTime As DateTime = Now
                        StartSession(startTime, MessageStyle.PlayBack, 0, False)
                    End SyncLock
                End If
            Catch ex As ArgumentOutOfRangeException
                'catch possible cancel exception
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                ' Controls and menu states are restored only when no worker thread is running, for
                ' example after the dialog is cancelled or the start failed. If playback is
                ' running, the buttons stay disabled and the menus stay forced.
                If _workerThread Is Nothing OrElse _workerThread.IsAlive = False Then
                    UpdateModeList("defined modes")
                    GetLiveGridValuesMenuItem().Checked = wasChecked1
                    GetLogToFileMenuItem().Checked = wasChecked2
                    GetMenuItemSlot68().Checked = wasChecked3

                    WriteStopRequested(False)
                    _loadState = "Load Playback Data..."
                    GetButtonSlot45().Enabled = True
                    GetButtonSlot46().Enabled = True
                    GetPlaybackButton().Enabled = True
                    GetScanButton().Enabled = True
                    GetSendMessageButton().Enabled = True
                End If
            End Try
        Else
            SyncLock _syncLock
                IsAborted = True  'set stop flag
            End SyncLock
            If _activeSession IsNot Nothing Then _activeSession.SetCancelled(True)
            If _session IsNot Nothing Then _session.SetCancelled(True)
            _loadState = "Playback File..."
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty file and throws when the header has one field or none. Column
    ''' types are chosen by header name: "tick" is Integer, the date, time, ddate, C and seconds
    ''' columns are String, and all others are Double. For example, the header "tick,time,rpm" gives
    ''' Integer, String and Double columns.
    ''' </summary>
    Public Function ReadCsvFile(ByVal path As String) As DataSet
        ' FileShare.ReadWrite lets the file be read even while another process still has it open
        ' for writing.
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader As New StreamReader(stream)
        Dim line As String = reader.ReadLine
        If line Is Nothing Then
            'File is empty
            Return Nothing
        Else
            Dim fields As String() = line.Split(",")
            If fields.Length <= 1 Then
                Throw New Exception("PLB file data contains no field data.")
            End If

            Dim table As New DataTable("Sheet1")
            Dim columnName As String
            For Each columnName In fields
                Select Case columnName
                    Case "tick"
                        table.Columns.Add(columnName, GetType(Integer))
                    Case "date", "time", "ddate", "C", "seconds"
                        table.Columns.Add(columnName, GetType(String))
                    Case Else
                        table.Columns.Add(columnName, GetType(Double))
                End Select
            Next

            line = reader.ReadLine
            Do Until line Is Nothing
                fields = line.Split(",")

                Dim row As DataRow = table.NewRow
                For i As Integer = 0 To UBound(fields) - 1
                    ' Empty fields are left unassigned, so they stay DBNull in the row.
                    If fields(i) <> String.Empty Then
                        Try
                            ' The DataRow converts the text to the column's type. Text that will
                            ' not convert, such as "abc" in a Double column, is stored as 0
                            ' instead.
                            row(i) = fields(i)
                        Catch ex As Exception
                            row(i) = CInt(0)
                        End Try
                    End If
                Next
                table.Rows.Add(row)

                line = reader.ReadLine
            Loop

            Dim result As New DataSet
            result.Tables.Add(table)
            Return result
        End If
        End Using
    End Function

    ''' <summary>
    ''' Every start or stop of playback from the menu goes through ToggleLoad. Anything that escapes
    ''' ToggleLoad is logged, not shown.
    ''' </summary>
    Private Sub OnLoadClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ToggleLoad()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Load Playback Data", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub
End Class
