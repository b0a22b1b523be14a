' Event handlers for the realtime grid part of the main window. Protocol checkboxes are kept to
' one checked at a time, and each choice refills the ECU dropdown. Other handlers open dialogs and
' secondary windows, reorder grid rows, and toggle settings kept in app settings or the registry.
' Row edits share one sequence: save the active profile, show EditRowDialog modally, then rebuild
' the grid with LoadGrid from the dropdown text and ScanUtilities.IsRunning. Row moves go StepRow
' → MoveRowBy → MoveRowTo, which update the cached XML document, the profile and the grid in that
' order.
#Region "Namespaces. "

Imports System.Xml
Imports System.IO.Ports
Imports System.IO
Imports System.ComponentModel

#End Region

#Region "Class - MainForm2. Shows the main view window. "

Partial Friend NotInheritable Class MainForm2
    Inherits Form

#Region "Variables"

#End Region

#Region "Realtime data gridview."

    Private Sub OnProtocolCheckChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Quit if it's the empty tab. 
        If GetScanButton().Text = "+" Then
            If Not CType(sender, CheckBox).Checked Then Exit Sub
            MsgBox("Open a comm port first.")
            CType(sender, CheckBox).Checked = False
            Exit Sub
        End If

        ' Stop multiple data-streams. 
        If CType(sender, CheckBox).Checked = True Then

            ' This key drives all three selections below, so a new protocol checkbox needs a
            ' matching case in each of them.
            Dim protocolName As String = CType(sender, CheckBox).Name

            ' Turn the others off. 
            If protocolName <> "f" Then GetMutiiProtocolCheckBox().Checked = False
            ' Unchecking the other boxes raises this handler once for each of them. Those calls do
            ' nothing because they fail the Checked test above, which leaves only the box that was
            ' just checked.
            If protocolName <> "g" Then GetDsmCheckBox().Checked = False
            If protocolName <> "h" Then GetObdiCheckBox().Checked = False
            If protocolName <> "j" Then GetObdiiProtocolCheckBox().Checked = False
            If protocolName <> "k" Then GetNissanProtocolCheckBox().Checked = False
            If protocolName <> "l" Then GetSsmProtocolCheckBox().Checked = False
            If protocolName <> "o" Then GetExportCheckBox().Checked = False
            If protocolName <> "m" Then GetCanProtocolCheckBox().Checked = False
            If protocolName <> "n" Then GetChryslerProtocolCheckBox().Checked = False

            ' Hide incompat. 
            GetExtraOption1().Visible = False
            GetExtraOption2().Visible = False

            ' Select the new packet.
            Select Case protocolName
                ' A name with no case here leaves the current protocol as it was, but the dropdown
                ' has still been cleared below.
                Case "f"
                    Me.SetProtocol(Protocol.MUTII)
                Case "g"
                    Me.SetProtocol(Protocol.DSM)
                Case "h"
                    Me.SetProtocol(Protocol.OBDI)
                Case "j"
                    Me.SetProtocol(Protocol.OBDII)
                Case "k"
                    Me.SetProtocol(Protocol.Nissan)
                Case "l"
                    Me.SetProtocol(Protocol.SSM)
                Case "o"
                    Me.SetProtocol(Protocol.Holden)
                Case "m"
                    Me.SetProtocol(Protocol.CAN)
                Case "n"
                    Me.SetProtocol(Protocol.Chrysler)
            End Select

            ' Change the protocol dropdown to suit.
            GetEcuComboBox().Items.Clear()

            ' In each branch, RunRefreshCycle is called directly only when the dropdown already
            ' holds a matching entry. Otherwise the branch assigns the default entry text instead
            ' of refreshing.
            Select Case protocolName
                Case "f"
                    GetExtraOption1().Visible = True
                    GetExtraOption2().Visible = True
                    GetEcuComboBox().Items.Add("Normal Collect")
                    Me.LoadFileList("Normal Collect", False, True)
                    GetEcuComboBox().Items.Add("Fast Collect")
                    GetEcuComboBox().Items.Add("Raw Collect")
                    GetEcuComboBox().Items.Add("Boost Collect")
                    GetEcuComboBox().Items.Add("Dump Collect")

                    ' Preserve selection. 
                    If GetEcuComboBox().Text = "Normal Collect" Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "Normal Collect"


                ' "g" and "h" keep any entry that starts with "Normal Collect", while "f" needs an
                ' exact match. For example, "Normal Collect 2" is kept for "g" but reset to
                ' "Normal Collect" for "f".
                Case "g"
                    GetEcuComboBox().Items.Add("Normal Collect")
                    GetEcuComboBox().Items.Add("Fast Collect")
                    GetEcuComboBox().Items.Add("Raw Collect")
                    GetEcuComboBox().Items.Add("Boost Collect")
                    GetEcuComboBox().Items.Add("Dump Collect")

                    ' Preserve selection. 
                    If GetEcuComboBox().Text.StartsWith("Normal Collect") Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "Normal Collect"


                Case "h"
                    GetEcuComboBox().Items.Add("Normal Collect")
                    GetEcuComboBox().Items.Add("Fast Collect")
                    GetEcuComboBox().Items.Add("Raw Collect")
                    GetEcuComboBox().Items.Add("Boost Collect")
                    GetEcuComboBox().Items.Add("Dump Collect")

                    ' Preserve selection. 
                    If GetEcuComboBox().Text.StartsWith("Normal Collect") Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "Normal Collect"


                Case "j"
                    GetEcuComboBox().Items.Add("Boost Collect")

                    ' Preserve selection.
                    If GetEcuComboBox().Text = "Boost Collect" Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "Boost Collect"

                ' "k" and "o" leave the dropdown empty after the Clear above and only refresh.
                Case "k"
                    Me.RunRefreshCycle()
                Case "l"
                    ' Any entry starting with "0x07DF Collect" is kept. The fallback text is the
                    ' longer "0x07DF Collect MULTI" entry.
                    Me.LoadFileList("0x07DF Collect", True, True)
                    ' Preserve selection.
                    If GetEcuComboBox().Text.StartsWith("0x07DF Collect") Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "0x07DF Collect MULTI"

                Case "o"
                    Me.RunRefreshCycle()
                ' Both lists are loaded through LoadFileList. The current entry is kept if it
                ' contains "Position Collect" or "0x0904 Collect".
                Case "m"
                    GetExtraOption1().Visible = True
                    GetExtraOption2().Visible = True
                    Me.LoadFileList("Position Collect", True, False)
                    Me.LoadFileList("GPIO Collect", False, False)

                    ' Preserve selection.
                    If GetEcuComboBox().Text.Contains("Position Collect") OrElse GetEcuComboBox().Text.Contains("0x0904 Collect") Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "Position Collect"

                Case "n"
                    GetEcuComboBox().Items.Add("0x161A Collect")

                    ' Preserve.
                    If GetEcuComboBox().Text = "0x161A Collect" Then Me.RunRefreshCycle() Else GetEcuComboBox().Text = "0x161A Collect"


            End Select

            ' The "l" protocol gets its own pair of bitmaps, and every other checked protocol gets
            ' the same other pair.
            If protocolName = "l" Then
                GetDisplayOptions().BackgroundImage = Resources2.GetBitmap10()
                GetProtocolImageButton().Image = Resources2.GetBitmap09()
            Else
                GetDisplayOptions().BackgroundImage = Resources2.GetBitmap05()
                GetProtocolImageButton().Image = Resources2.GetBitmap03()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Settings are saved before the dialog opens so it works from the current profile. The grid is
    ''' rebuilt after the dialog closes, whatever the result. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub OnNewRowClick(ByVal sender As Object, ByVal e As EventArgs)

        Try


            ' Create box. 
            ScanUtilities.ActiveProfile.SaveSettings()
            ' Index 0 is passed here, the same value OnEditRowClick uses.
            Dim i As New EditRowDialog(GetEcuComboBox().Text, 0)
            i.ShowDialog(Me)
            ' Reload the grid. 
            Me.LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)


        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog("Realtime Marker", ex.Message, ex.Message, String.Empty)

        End Try


    End Sub


    Private Sub OnToggleSettingClick(ByVal sender As Object, ByVal e As EventArgs)


        Try


            ' Clicking this event should toggle.  
            GetMenuEntry04().Checked = Not (GetMenuEntry04().Checked)

            ScanUtilities.ActiveProfile.SaveSettings()
            ' IsRunning is taken from AdvancedModeMenuItem, and the reload below uses that value.
            ScanUtilities.IsRunning = GetAdvancedModeMenuItem().Checked

            ' Reload the grid. 
            Me.LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)


        Catch ex As Exception

            ' The cursor is reset to the default on failure, in case it was changed before the
            ' error.
            Cursor.Current = Cursors.Default
            Call ScanUtilities.WriteErrorLog("Realtime Zoom", ex.Message, String.Empty, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' The dialog is modal. Once it closes, both Bootstrap filter values are written to the
    ''' "Realtime" section, whether or not anything changed.
    ''' </summary>
    Private Sub OnOpenOptionsClick(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim options As New OptionsDialog(Me)
            options.ShowDialog()
            ScanUtilities.AppSettings.SetValue("Realtime", "Yamaha Filter", Bootstrap.YamahaFilter)
            ScanUtilities.AppSettings.SetValue("Realtime", "Rav4 Filter", Bootstrap.Rav4Filter)


        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog("Realtime - Select Columns. ", ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Private Sub OnShowLogClick(ByVal sender As Object, ByVal e As EventArgs)

        ' Bring to focus if it's already open. 
        Try
            ' Only one log window is kept. A visible one is brought forward, and one that is
            ' hidden or missing is replaced with a new instance.
            If ToolWindow IsNot Nothing AndAlso ToolWindow.Visible Then
                ToolWindow.BringToFront()
                Exit Sub
            End If

            ' Start new window. 

            ToolWindow = New MainForm
            ' The back-reference is set before Show, so the new window has its parent from the
            ' moment it appears.
            ToolWindow.ParentMainForm = Me
            ToolWindow.Show()

        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog("Realtime Graph", ex.Message, "Realtime Graph error: " & ex.Message, String.Empty)
        End Try

    End Sub

    Private Sub OnToggleFlagClick(ByVal sender As Object, ByVal e As EventArgs)

        ' IsCalibrating is set to the negation of the old checked state, and that is also the
        ' state the next line gives the menu item, so the two stay equal.
        ScanUtilities.IsCalibrating = Not (GetVerboseLoggingMenuItem().Checked)
        GetVerboseLoggingMenuItem().Checked = Not (GetVerboseLoggingMenuItem().Checked)
    End Sub

    Private Sub OnOpenFileClick(ByVal sender As Object, ByVal e As EventArgs)

        Try

            ' The chart form is shown in every case. A run file is loaded into it only if the last
            ' saved path read from settings exists on disk.
            Dim r As New DataChartForm(False)
            Dim lastFile As String = ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), "LastSavedFile", String.Empty)
            If File.Exists(lastFile) Then r.LoadRunFile(lastFile) Else ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), "LastSavedFile", String.Empty)
            r.Show()

        Catch ex As Exception
            ' An exception whose message equals one particular table string is silently dropped,
            ' and all others are logged.
            If ex.Message <> StringTable.GetString(-1388872151) Then Call ScanUtilities.WriteErrorLog("Real-time load", ex.Message, ex.Message, String.Empty)

        End Try


    End Sub

    ''' <summary>
    ''' Same save → modal dialog → reload sequence as OnNewRowClick, also passing index 0.
    ''' </summary>
    Private Sub OnEditRowClick(ByVal sender As Object, ByVal e As EventArgs)

        Try

            ScanUtilities.ActiveProfile.SaveSettings()
            Dim i As New EditRowDialog(GetEcuComboBox().Text, 0)
            i.ShowDialog(Me)
            ' Reload the grid. 
            Me.LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)

        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog(StringTable.GetString(-1388913894), ex.Message, ex.Message, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' Each system port name is lowercased and must contain both a fixed table string and portName.
    ''' portName itself is not lowercased, so it has to be passed in lower case to match. An empty
    ''' port list returns False.
    ''' </summary>
    Private Function HasSerialPort(ByVal portName As String) As Boolean

        Dim ports As String() = SerialPort.GetPortNames()
        For i As Integer = 0 To ports.Length - 1
            If ports(i).ToLower().IndexOf(StringTable.GetString(-1388913863)) > -1 And ports(i).ToLower().IndexOf(portName) > -1 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Every call recomputes all nine items. Each one is visible only while a matching serial port
    ''' is present.
    ''' </summary>
    Private Sub OnRefreshPortsMenu(ByVal sender As Object, ByVal e As EventArgs)

        GetPortChoice1MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388891898))
        GetPortChoice2MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874029))
        GetPortChoice3MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874021))
        GetPortChoice4MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874045))
        GetPortChoice5MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874037))
        GetPortChoice6MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388873997))
        GetPortChoice7MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388873989))
        GetPortChoice8MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874013))
        GetPortChoice9MenuItem().Visible = HasSerialPort(StringTable.GetString(-1388874005))
    End Sub

    Private Sub OnEditSelectedRowClick(ByVal sender As Object, ByVal e As EventArgs)
        EditSelectedRow()
    End Sub

    ''' <summary>
    ''' GetSelectedRowIndex returns -1 when no row is selected, and -1 is then passed on to the
    ''' dialog. Otherwise grid row 1 is the first data row, so the dialog index is one less. For
    ''' example, grid row 3 becomes dialog index 2.
    ''' </summary>
    Private Sub EditSelectedRow()

        Try

            ScanUtilities.ActiveProfile.SaveSettings()
            Dim row As Integer = GetSelectedRowIndex()
            If row <> -1 Then
                Dim i As New EditRowDialog(GetEcuComboBox().Text, row - 1)
                i.ShowDialog(Me)
            Else
                Dim i As New EditRowDialog(GetEcuComboBox().Text, -1)
                i.ShowDialog(Me)
            End If
            ' Reload the grid. 
            Me.LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)

        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog(StringTable.GetString(-1388913873), ex.Message, ex.Message, String.Empty)

        End Try

    End Sub

    Private Sub OnShowInfoClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim em As New MainForm4
        em.Show()

    End Sub

    Private Sub OnStepUpClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.StepRow(-1, True)
    End Sub

    ''' <summary>
    ''' The offset is relative to the grid row, e.g. fromRow 4 with offset -1 becomes MoveRowTo(4,
    ''' 3).
    ''' </summary>
    Public Sub MoveRowBy(ByVal fromRow As Integer, ByVal offset As Integer, ByRef selectRow As Boolean)
        MoveRowTo(fromRow, fromRow + offset, selectRow)
    End Sub

    ''' <summary>
    ''' Grid rows are counted from 1 because row 0 is the header, as SelectAllRows also assumes. XML
    ''' children and profile entries are counted from 0, which is why every index below has 1
    ''' subtracted. Only the node whose parent attribute equals _currentTableName is changed.
    ''' </summary>
    Public Sub MoveRowTo(ByVal fromRow As Integer, ByVal toRow As Integer, ByRef selectRow As Boolean)

        Dim doc As XmlDocument = LoadDocument(ScanUtilities.ResourceStrings(_currentTableName))
        Dim nodes As XmlNodeList = doc.SelectNodes(StringTable.GetString(-1388916591))

        For Each node As XmlNode In nodes
            If node.ParentNode.Attributes.GetNamedItem(StringTable.GetString(-1388893544)).Value = _currentTableName Then

                ' The XML definition is rewritten only for the default profile. The profile order
                ' and the grid rows are moved in every case.
                If ScanUtilities.ActiveProfile.IsDefaultProfile() Then
                    ' The node is cloned and inserted first, and the original is removed
                    ' afterwards.
                    Dim copy As XmlNode = node.ChildNodes.Item(fromRow - 1).Clone()
                    Dim original As XmlNode = node.ChildNodes.Item(fromRow - 1)
                    Dim target As Integer = toRow - 1
                    ' When moving down, the original still sits before the target slot, so the
                    ' insert point is one further along. Example: fromRow 2 → toRow 3 inserts
                    ' before child 3, and removing child 1 then leaves the copy at index 2, which
                    ' is grid row 3. If the target is past the last child, the copy is appended.
                    If fromRow < toRow Then target = toRow
                    If target < node.ChildNodes.Count Then node.InsertBefore(copy, node.ChildNodes.Item(target)) Else node.AppendChild(copy)
                    node.RemoveChild(original)
                    ' The edited document replaces its cache entry, keyed by the table's resource
                    ' string, before SaveDocuments writes it out.
                    _documentCache(ScanUtilities.ResourceStrings(_currentTableName)) = doc
                    SaveDocuments()
                End If

                ScanUtilities.ActiveProfile.MoveProfile(fromRow - 1, toRow - 1)

                If fromRow < toRow Then GetDisplayOptions().Rows.Move(fromRow, toRow) Else GetDisplayOptions().Rows.Move(fromRow, toRow)
                ' Only the first matching table is handled.
                Exit For
            End If
        Next

        If selectRow Then
            Try
                ' _isBusy stays set while the selection changes, and Finally clears it even if the
                ' selection throws.
                _isBusy = True
                If fromRow < toRow Then SelectRowInGrid(toRow) Else SelectRowInGrid(toRow)
            Finally
                _isBusy = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Takes a grid row index, header included. The selection is cleared before the single row is
    ''' selected and focused.
    ''' </summary>
    Public Sub SelectRowInGrid(ByVal row As Integer)
        GetDisplayOptions().Selection.ResetSelection(False)
        GetDisplayOptions().Selection.SelectRow(row, True)
        GetDisplayOptions().Selection.FocusRow(row)
    End Sub

    ''' <summary>
    ''' Under On Error Resume Next, a failing statement is skipped and the method carries on. Edits
    ''' in the current row are applied before any bounds check, so they are kept even when no move
    ''' follows.
    ''' </summary>
    Private Sub StepRow(ByVal direction As Integer, ByRef selectRow As Boolean)
        On Error Resume Next
        Me.ApplyEditToNode(New ColumnOptions(GetSelectedRowIndex()))
        ' Row 1 is the first data row and cannot go up. With a header and 5 data rows, Rows.Count
        ' is 6, so row 5 cannot go down.
        If GetSelectedRowIndex() <= 1 AndAlso direction = -1 Then
            Exit Sub
        End If
        If GetSelectedRowIndex() >= GetDisplayOptions().Rows.Count - 1 AndAlso direction = 1 Then
            Exit Sub
        End If
        MoveRowBy(GetSelectedRowIndex(), direction, selectRow)
    End Sub

    ''' <summary>
    ''' The menu items use the same bounds as StepRow, enabled first and then disabled case by case.
    ''' The branches are exclusive, so when row 1 is also the last row only Up is disabled, but
    ''' StepRow's own check still blocks the move.
    ''' </summary>
    Private Sub UpdateRowMenuState(ByVal sender As Object, ByVal e As CancelEventArgs)

        GetMoveRowUpMenuItem().Enabled = True
        GetMoveRowDownMenuItem().Enabled = True
        GetSelectAllRowsMenuItem().Enabled = True

        Dim row As Integer = GetSelectedRowIndex()
        If row = -1 Then
            GetMoveRowUpMenuItem().Enabled = False
            GetMoveRowDownMenuItem().Enabled = False
        ElseIf row <= 1 Then
            GetMoveRowUpMenuItem().Enabled = False
        ElseIf row >= GetDisplayOptions().Rows.Count - 1 Then
            GetMoveRowDownMenuItem().Enabled = False
        End If

    End Sub

    Private Sub OnStepDownClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.StepRow(1, True)
    End Sub

    Private Sub SelectAllRows()
        ' The start row is moved down by 1 to leave the header row out of the selection.
        Dim range As New SourceGrid.Range(GetDisplayOptions().CompleteRange.Start.Row + 1, GetDisplayOptions().CompleteRange.Start.Column, GetDisplayOptions().CompleteRange.End.Row, GetDisplayOptions().CompleteRange.End.Column)
        GetDisplayOptions().Selection.SelectRange(range, True)
    End Sub

    Private Sub OnSelectAllClick(ByVal sender As Object, ByVal e As EventArgs)
        SelectAllRows()
    End Sub

    Private Sub OnRadioChecked(ByVal sender As Object, ByVal e As EventArgs)
        ' Unchecking the previously checked radio raises this event too, so only the radio that
        ' became checked is acted on.
        If CType(sender, RadioButton).Checked Then ApplyProtocolSelection(CType(sender, RadioButton).Name)
    End Sub

    ''' <summary>
    ''' Each radio name, matched against a table string, enables a different set of protocol
    ''' checkboxes. The first case enables OBDII alone. The next two enable everything except CAN.
    ''' The last enables all of them and checks CAN.
    ''' </summary>
    Private Sub ApplyProtocolSelection(ByVal radioName As String)

        Select Case radioName
            Case StringTable.GetString(-1388858203)
                GetObdiiProtocolCheckBox().Enabled = True
                GetMutiiProtocolCheckBox().Enabled = False
                GetDsmCheckBox().Enabled = False
                GetSsmProtocolCheckBox().Enabled = False
                GetNissanProtocolCheckBox().Enabled = False
                GetObdiCheckBox().Enabled = False
                GetExportCheckBox().Enabled = False
                GetChryslerProtocolCheckBox().Enabled = False
                GetCanProtocolCheckBox().Enabled = False
                MsgBox(StringTable.GetString(-1388913978), MsgBoxStyle.Information)

            Case StringTable.GetString(-1388858137)
                GetObdiiProtocolCheckBox().Enabled = True
                GetMutiiProtocolCheckBox().Enabled = True
                GetDsmCheckBox().Enabled = True
                GetSsmProtocolCheckBox().Enabled = True
                GetNissanProtocolCheckBox().Enabled = True
                GetObdiCheckBox().Enabled = True
                GetExportCheckBox().Enabled = True
                GetChryslerProtocolCheckBox().Enabled = True
                GetCanProtocolCheckBox().Enabled = False
                MsgBox(StringTable.GetString(-1388914091), MsgBoxStyle.Information)

            Case StringTable.GetString(-1388857886)
                GetObdiiProtocolCheckBox().Enabled = True
                GetDsmCheckBox().Enabled = True
                GetMutiiProtocolCheckBox().Enabled = True
                GetSsmProtocolCheckBox().Enabled = True
                GetNissanProtocolCheckBox().Enabled = True
                GetObdiCheckBox().Enabled = True
                GetExportCheckBox().Enabled = True
                GetChryslerProtocolCheckBox().Enabled = True
                GetCanProtocolCheckBox().Enabled = False
                ' If this box was unchecked, checking it raises OnProtocolCheckChanged. That
                ' clears the other boxes and loads the MUTII list, or refuses the check while the
                ' scan button reads "+".
                GetMutiiProtocolCheckBox().Checked = True

            Case StringTable.GetString(-1388858784)
                GetObdiiProtocolCheckBox().Enabled = True
                GetDsmCheckBox().Enabled = True
                GetMutiiProtocolCheckBox().Enabled = True
                GetSsmProtocolCheckBox().Enabled = True
                GetNissanProtocolCheckBox().Enabled = True
                GetObdiCheckBox().Enabled = True
                GetExportCheckBox().Enabled = True
                GetChryslerProtocolCheckBox().Enabled = True
                GetCanProtocolCheckBox().Enabled = True
                GetCanProtocolCheckBox().Checked = True

        End Select

        ' The first checked radio in this order sets LeftPanelState. If none is checked, the state
        ' keeps its earlier value.
        If GetUsbDirectRadioButton().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect
        ElseIf GetAltRadio().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.SerialAdapter
        ElseIf GetPrimaryRadio().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.Serial
        ElseIf GetPassThruRadioButton().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru
        End If

    End Sub

    Private Sub OnShowDetailsClick(ByVal sender As Object, ByVal e As EventArgs)

        ' A new window is opened on every click, just as in OnShowInfoClick.
        Dim em As New MainForm4
        em.Show()

    End Sub


    Private Sub OnOpenWebsiteClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Process.Start hands the address to the shell's default handler.
        Call Process.Start("http://www.scanner-home.example")
    End Sub

    Private Sub OnShowVersionClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim idc As String = StringTable.GetString(-1388913190)
        Call MsgBox(idc)
    End Sub

    Private Sub OnRunCheckClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleAllWindowsVisible()
    End Sub

    Private Sub OnResetClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleSecondaryWindows()
    End Sub

    Private Sub OnCloseSessionClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleMinimize()
    End Sub


    Private Sub OnEnableLoggingClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Both logging handlers act on the device handle held by NativeApi.
        NativeApi.EnableLogging(NativeApi.DeviceHandle)
    End Sub

    Private Sub OnDisableLoggingClick(ByVal sender As Object, ByVal e As EventArgs)
        NativeApi.DisableLogging(NativeApi.DeviceHandle)
    End Sub

    Private Sub OnToggleDebugModeClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The menu item is toggled first, and its new checked state chooses which of two table
            ' strings is saved under the registry key.
            GetRawDataLogMenuItem().Checked = Not (GetRawDataLogMenuItem().Checked)

            If GetRawDataLogMenuItem().Checked = True Then SaveRegistrySetting(StringTable.GetString(-1388845019), StringTable.GetString(-1388891806)) Else SaveRegistrySetting(StringTable.GetString(-1388845019), StringTable.GetString(-1388846452))

        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog(StringTable.GetString(-1388912735), ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub OnToggleDebugTraceClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            GetMenuItemSlot18().Checked = Not (GetMenuItemSlot18().Checked)

            ' Same toggle-then-persist pattern as OnToggleDebugModeClick, under a different key.
            If GetMenuItemSlot18().Checked = True Then SaveRegistrySetting(StringTable.GetString(-1388844082), StringTable.GetString(-1388891806)) Else SaveRegistrySetting(StringTable.GetString(-1388844082), StringTable.GetString(-1388846452))
        Catch ex As Exception
            Call ScanUtilities.WriteErrorLog(StringTable.GetString(-1388912781), ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub OnTogglePanelClick(ByVal sender As Object, ByVal e As EventArgs)

        ' Hiding the panel sets the caption here, while showing it is left to ShowGraphPanel.
        If GetGraphPanel().Visible Then
            GetGraphPanel().Visible = False
            GetStatusCaptionLabel().Text = "Show graph"
        Else
            ShowGraphPanel()
        End If

    End Sub

#End Region

End Class


#End Region
