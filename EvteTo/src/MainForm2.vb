' Shows a SourceGrid options grid whose first column holds check boxes that record or drop entries
' in the active profile, and it greys the rows that are not recorded. Row 0 of the grid is a fixed
' header, so grid row N always maps to profile record N-1. The form saves the ResultItems list to
' the application settings under a key built from the adapter state and the ECU name, and restores
' it at start-up from a key built the same way. Rom packages the current ECU's definition file and
' the stored log path.
Imports System.Text
Imports System.Xml

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

    Private _currentFilePath As String = String.Empty
    Private _counterLock As Object = New Object
    Private _sessionStepLock As Object = New Object
    Private _responseCodeLock As Object = New Object
    Private _attemptsLock As Object = New Object
    Private _errorCountLock As Object = New Object
    Private _stopRequestedLock As Object = New Object
    Private _readLock As Object = New Object
    Private _writeLock As Object = New Object
    Private _dataLock As Object = New Object
    Private _outputLock As Object = New Object
    Private _syncLock As Object = New Object
    Private _protocolKind As Protocol = Protocol.None
    Private _secondaryProtocol As Protocol = Protocol.None
    Private _protocolLock As Object = New Object
    Private _activeViewMode As ViewMode
    Private _samplesLock As Object = New Object
    ''' <summary>
    ''' Declared with upper bound 65536, so the array holds 65537 elements, indices 0 through 65536.
    ''' </summary>
    Friend ResponseBytes(65536) As Integer
    Friend _savedLeft As Integer = -1
    Friend _savedTop As Integer = -1
    Friend _savedHeight As Integer = -1
    Friend _savedWidth As Integer = -1
    Friend _showWindow As Boolean = False
    Friend _autoConnect As Boolean = False
    Private _stepValue As Integer = 1
    Friend ActiveCanVariant As CanVariant
    Private _pollTimer As New Timer
    Private _stallCounter As Integer = _stallCounter
    Private _includeAll As Boolean = False
    Private _pendingRecords As New Queue
    Friend WithEvents RefreshTimer As New Timer
    Private _reportBuilder As New StringBuilder
    Private _detailBuilder As New StringBuilder
    Private _currentTableName As String = String.Empty
    ''' <summary>
    ''' Uses the default string comparer, so the keys are case-sensitive.
    ''' </summary>
    Private _documentCache As New Dictionary(Of String, XmlDocument)
    Private _loadState As String = StringTable.egs(-1388884528)

#End Region

#Region "Controls"

    Friend WithEvents OptionsGroup As GroupBox
    Friend WithEvents PrimaryRadio As RadioButton
    Friend WithEvents SearchBox As TextBox
    Friend WithEvents TitleLabel As Label
    Friend WithEvents InputBox As TextBox
    Friend WithEvents HintLabel As Label
    Friend WithEvents HelpTip As ToolTip
    Friend WithEvents RtsOffMenuItem As MenuItem
    Friend WithEvents MenuEntry02 As MenuItem
    Friend WithEvents InlineScanMenuItem As MenuItem
    Friend WithEvents MenuEntry04 As MenuItem
    Friend WithEvents MenuEntry05 As MenuItem
    Friend WithEvents OptionsMenuItem As MenuItem
    Friend WithEvents MenuEntry07 As MenuItem
    Friend WithEvents MenuEntry08 As MenuItem
    Friend WithEvents NoSerialParserMenuItem As MenuItem
    Friend WithEvents VerboseLoggingMenuItem As MenuItem
    Friend WithEvents ExportCheckBox As CheckBox
    Friend WithEvents MenuEntry11 As MenuItem
    Friend WithEvents RtsOnMenuItem As MenuItem
    Friend WithEvents AltRadio As RadioButton
    Friend WithEvents MenuEntry13 As MenuItem
    Friend WithEvents MenuEntry14 As MenuItem
    Friend WithEvents MenuEntry15 As MenuItem
    Friend WithEvents BaudFallbackMenuItem As MenuItem
    Friend WithEvents MenuEntry17 As MenuItem
    Friend WithEvents RowContextMenu As ContextMenuStrip
    Friend WithEvents EditRowMenuItem As ToolStripMenuItem
    Friend WithEvents MenuEntry18 As MenuItem
    Friend WithEvents MenuEntry19 As MenuItem
    Friend WithEvents MoveRowUpMenuItem As ToolStripMenuItem
    Friend WithEvents MoveRowDownMenuItem As ToolStripMenuItem
    Friend WithEvents SelectAllRowsMenuItem As ToolStripMenuItem
    Friend WithEvents MenuEntry20 As MenuItem
    Friend WithEvents RunButton As Button
    Friend WithEvents MenuEntry21 As MenuItem
    Friend WithEvents MenuEntry22 As MenuItem
    Friend WithEvents MenuEntry23 As MenuItem
    Friend WithEvents MenuEntry24 As MenuItem
    Friend WithEvents GraphPanelMenuItem As MenuItem
    Friend WithEvents MinimizeMenuItem As MenuItem
    Friend WithEvents MenuEntry27 As MenuItem
    Friend WithEvents MenuEntry28 As MenuItem
    Friend WithEvents SaveSessionAsMenuItem As MenuItem
    Friend WithEvents StatusFrameParserMenuItem As MenuItem
    Friend WithEvents MenuEntry31 As MenuItem
    Friend WithEvents MenuEntry32 As MenuItem
    Friend WithEvents MenuEntry33 As MenuItem
    Friend WithEvents MainStatusBar As StatusStrip
    Friend WithEvents StatusProgress As ToolStripProgressBar
    Friend WithEvents StatusText As ToolStripStatusLabel
    Friend WithEvents MenuEntry34 As MenuItem
    Friend WithEvents MenuEntry35 As MenuItem
    Friend WithEvents RawDataLogMenuItem As MenuItem
    Friend WithEvents ResultGrid As DataGridView
    Friend WithEvents KeyColumn As DataGridViewTextBoxColumn
    Friend WithEvents ActionColumn As DataGridViewButtonColumn
    Friend WithEvents SecondaryStatusBar As StatusStrip
    Friend WithEvents SecondaryProgress As ToolStripProgressBar
    Friend WithEvents SecondaryStatusText As ToolStripStatusLabel
    Friend WithEvents TertiaryStatusText As ToolStripStatusLabel
    Friend WithEvents SecondaryCheckBox As CheckBox
    Friend WithEvents FilterBox As TextBox
    Friend WithEvents CountLabel As Label
    Friend WithEvents MenuEntry37 As MenuItem
    Friend WithEvents HelpMenuItem As MenuItem

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Double buffering with all painting in WM_PAINT cuts flicker when the grid and panels
        ' redraw.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        ' The grid is required; without it the user is told and the form closes instead of wiring
        ' selection events.
        If DisplayOptions Is Nothing Then
            MsgBox(StringTable.egs(-1388884534), MsgBoxStyle.OkOnly)
            Close()
        Else
            ' One fixed row keeps row 0 as the header, which is why UpdateRowColors starts at row
            ' 1 and RowCheckController subtracts 1.
            DisplayOptions.FixedRows = 1
            AddHandler DisplayOptions.Selection.SelectionChanged, AddressOf OnSelectionChanged
            DisplayOptions.Selection.EnableMultiSelection = False
            ' Setting the focus colour equal to the normal back colour stops the focused cell from
            ' looking different from the other cells.
            Dim selection As SourceGrid.Selection.SelectionBase = CType(DisplayOptions.Selection, SourceGrid.Selection.SelectionBase)
            selection.FocusBackColor = selection.BackColor
            _formBinder = New FormBinder(Me)
            ' Keeps the designer text of the default profile entry so it can be restored after the
            ' entry's caption changes.
            _slotText = DefaultProfileMenuItem.Text
        End If
    End Sub

#End Region

#Region "Window"

    ' The alarm list box lists the alarms by name.
    Friend Sub PopulateAlarmListBox()
        ' Clearing first means repeated calls rebuild the list rather than append duplicates.
        GetAlarmListBox().Items.Clear()
        For Each item As Alarm In ScanUtilities.Alarms
            GetAlarmListBox().Items.Add(item.AlarmName)
        Next
    End Sub

    ' The items the ECU reported (ResultItems) are kept per adapter and ECU; ConfirmSelection saves them.
    Private Sub SaveConfigFor(ByVal state As ScanUtilities.PanelState, ByVal ecuName As String, ByVal append As Boolean)
        ' The key has to match the one ApplyStartupSelection builds: state "X" and ECU "E1" give
        ' "X,ECU='E1".
        Dim key As String = state.ToString() & ",ECU='" & ecuName
        ' The items are joined with tabs because the loader splits on tab, so an item that itself
        ' contains a tab would come back as two items.
        ScanUtilities.AppSettings.SetValue("pidlist", key, Join(ResultItems.ToArray(), vbTab))
        ' Writing the file at once keeps the saved list even if the program ends without a normal
        ' shutdown.
        ScanUtilities.AppSettings.SaveToFile()
    End Sub

    ' At start-up the items saved for the chosen adapter and ECU become the current ones.
    Private Sub ApplyStartupSelection()
        ' The key uses the left panel state and the ECU box text as they are at the time of the
        ' call, and it defaults to empty when nothing has been saved.
        Dim items As String = ScanUtilities.AppSettings.GetString("pidlist", ScanUtilities.LeftPanelState.ToString() & ",ECU='" & GetEcuComboBox().Text, String.Empty)
        ' With an empty setting the current ResultItems stay as they are; "A<tab>B" becomes a list
        ' of "A" and "B".
        If items <> String.Empty Then ResultItems = New ArrayList(items.Split(CChar(vbTab)))
    End Sub

    ' The designer builds the profile submenu and the select-all entry but leaves them out of the row menu.
    Private Sub FinishInitialization()
        ' AddRange appends, so both entries end up at the bottom of the row menu, in this order.
        RowContextMenu.Items.AddRange(New ToolStripItem() {SelectAllRowsMenuItem, ProfilesMenuItem})
    End Sub

    ' No server client exists in this program, so the command goes to the message log.
    Private Sub SendServerCommand(ByVal target As String, ByVal command As String)
        ' The two strings are joined with no separator: "srv" and "go" are logged as "srvgo".
        WriteLog(target & command)
    End Sub

    Private Sub UpdateModeList(ByVal caption As String)
        GetStatusCaptionLabel().Text = caption
    End Sub

    Private Sub ShowGraphPanel()
        GetGraphPanel().Visible = True
        ' Showing the panel alone can leave it under sibling controls; BringToFront puts it on top
        ' of the z-order.
        GetGraphPanel().BringToFront()
    End Sub

    ' Rows whose entry is not recorded are drawn in grey.
    Private Sub UpdateRowColors()
        ' Two shared view objects serve every cell, so recolouring allocates nothing per cell.
        Dim plain As New SourceGrid.Cells.Views.Cell With {.BackColor = Color.Transparent}
        Dim grey As New SourceGrid.Cells.Views.Cell With {.BackColor = Color.Transparent, .ForeColor = SystemColors.GrayText}
        ' The loop starts at 1 to skip the fixed header row.
        For row As Integer = 1 To GetDisplayOptions().Rows.Count - 1
            Dim box As SourceGrid.Cells.CheckBox = TryCast(GetDisplayOptions()(row, 0), SourceGrid.Cells.CheckBox)
            ' Rows without a check box in column 0 keep their current look.
            If box Is Nothing Then Continue For
            ' Only columns 1 to 4 are restyled, so the grid must have at least five columns for
            ' every row with a check box.
            For col As Integer = 1 To 4
                DirectCast(GetDisplayOptions()(row, col), SourceGrid.Cells.ICellVirtual).View = If(box.Checked, plain, grey)
            Next
        Next
    End Sub

    ' The ECU in use: its definition file, and the log the dyno chart loaded last.
    Friend ReadOnly Property Rom As RomInfo
        Get
            ' The combo box text is the lookup key; an ECU that is not in ResourceStrings gets an
            ' empty IdFile instead of an exception.
            Dim ecu As String = GetEcuComboBox().Text
            ' Each read builds a new RomInfo, so callers get a snapshot of the combo box and the
            ' settings at that moment.
            Return New RomInfo With {.IdFile = If(ScanUtilities.ResourceStrings.ContainsKey(ecu), ScanUtilities.ResourceStrings(ecu), String.Empty), .FilePath = ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388879198), StringTable.GetString(-1388879276), String.Empty)}
        End Get
    End Property

    ''' <summary>
    ''' A plain holder with no behaviour; both fields are filled only by the Rom property.
    ''' </summary>
    Friend NotInheritable Class RomInfo
        Friend IdFile As String
        Friend FilePath As String
    End Class

    ' A click on a row's check box records or drops that entry in the active profile.
    Private NotInheritable Class RowCheckController
        Inherits SourceGrid.Cells.Controllers.ControllerBase
        Private ReadOnly _owner As MainForm2
        Friend Sub New(ByVal owner As MainForm2)
            _owner = owner
        End Sub
        Public Overrides Sub OnClick(ByVal sender As SourceGrid.CellContext, ByVal e As EventArgs)
            Dim box As SourceGrid.Cells.CheckBox = DirectCast(sender.Cell, SourceGrid.Cells.CheckBox)
            ' The controller flips the box itself because this override handles the click.
            box.Checked = Not box.Checked
            ' Row - 1 removes the header row: a click on grid row 3 updates profile record 2.
            ScanUtilities.ActiveProfile.SetRecordFlag(ScanUtilities.ActiveProfile.GetRecordAt(sender.Position.Row - 1), box.Checked)
            ' Recolouring straight after the flag change keeps the grey rows in step with the
            ' profile.
            _owner.UpdateRowColors()
        End Sub
    End Class

#End Region

End Class
