' Builds the main options grid from XML catalog files for one source name. LoadGrid resets state
' and calls LoadCatalogFiles, which reads the selected XML nodes in the log folder's catalog files
' into ExpressionSettings objects in ScanUtilities.NamedValues. LoadGrid then replaces the active
' profile and places one five-column grid row per entry at the profile's sort position. While
' filling rows it also builds the _reportBuilder text and a DataTable, with a Double column per
' distinct element name, that becomes the only table of ScanUtilities.AlarmDataSet. The remaining
' members are registry helpers, refresh triggers, a closing prompt for modified sessions and
' keyboard shortcuts.
Imports System.Text
Imports SourceGrid
Imports System.Xml
Imports Microsoft.Win32

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cleared at the start of LoadGrid and set to True only at its normal end, so it stays False
    ''' if an exception escapes the grid building.
    ''' </summary>
    Private _hasDocuments As Boolean

    ''' <summary>
    ''' Replaces NamedValues with a new empty collection first, so entries from an earlier source
    ''' never survive a reload. Each catalog file is handled in its own Try: a failure logs the file
    ''' and moves on to the next one, but entries already added from that file stay in the
    ''' collection.
    ''' </summary>
    Private Sub LoadCatalogFiles(ByVal sourceName As String, ByVal useAlternate As Boolean)
        ScanUtilities.NamedValues = New EntryCollection

        Dim doc As XmlDocument
        Dim pc As ExpressionSettings
        Dim shownError As Boolean
        _includeAll = False
        ' Reset on every call and set only when sourceName contains a fixed string-table
        ' substring.
        If sourceName.Contains(StringTable.GetString(-1388839887)) Then
            _includeAll = True
        End If

        ' This call is outside the per-file Try, so a missing folder throws straight out to the
        ' caller; LoadGrid catches and logs that.
        Dim files = IO.Directory.GetFiles(ScanUtilities.LogFolder & StringTable.GetString(-1388839897), StringTable.GetString(-1388902066))
        For ic = 0 To files.Length - 1
            Dim id = files(ic)

            Try
                doc = New XmlDocument()
                ' With no resolver, external resources referenced by the XML are not fetched while
                ' the document loads.
                doc.XmlResolver = Nothing
                doc.Load(id)

                Dim srcnodes = doc.SelectNodes(StringTable.GetString(-1388838960))

                For Each tmp As XmlNode In srcnodes

                    ' Only nodes whose grandparent carries a matching source attribute are kept.
                    ' If that grandparent lacks the attribute, .Value throws and the rest of the
                    ' file is skipped by the outer Catch.
                    If tmp.ParentNode.ParentNode.Attributes.GetNamedItem(StringTable.GetString(-1388893544)).Value = sourceName Then

                        pc = New ExpressionSettings

                        ' Common properties
                        pc.SourceName = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881829)).Value

                        Try
                            pc.Title = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880951)).Value
                            ' Adds the string-table marker in front of a non-empty title unless it
                            ' already starts with it, so "Abc" gets the marker once and a title
                            ' already carrying it is left alone. An empty title stays empty.
                            If pc.Title.Length > 0 AndAlso Strings.Left(pc.Title, 1) <> StringTable.GetString(-1388878712) Then
                                pc.Title = StringTable.GetString(-1388878712) & pc.Title
                            End If
                        Catch ex As Exception
                            pc.Title = String.Empty
                        End Try

                        Try
                            ' Substitutes one string-table substring with another inside the
                            ' element name. The fallback reads the same attribute, so a missing
                            ' attribute throws again here and skips the rest of the file.
                            pc.ElementName = Replace(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880899)).Value, StringTable.GetString(-1388891874), StringTable.GetString(-1388903700))
                        Catch ex As Exception
                            pc.ElementName = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880899)).Value
                        End Try

                        ' Required attribute, upper-cased before SetCommand; a missing one ends
                        ' the file's processing.
                        pc.SetCommand(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880920)).Value.ToUpper)

                        Try
                            ' An absent filter becomes an empty string; a present one is
                            ' upper-cased. Description below follows the same rule.
                            If tmp.Attributes.GetNamedItem(StringTable.GetString(-1388838936)) Is Nothing Then
                                pc.Filter = String.Empty
                            Else
                                pc.Filter = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388838936)).Value.ToUpper
                            End If
                        Catch ex As Exception
                            pc.Filter = String.Empty
                        End Try

                        Try
                            If tmp.Attributes.GetNamedItem(StringTable.GetString(-1388839015)) Is Nothing Then
                                pc.Description = String.Empty
                            Else
                                pc.Description = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388839015)).Value.ToUpper
                            End If
                        Catch ex As Exception
                            pc.Description = String.Empty
                        End Try

                        Try
                            ' A missing or non-numeric count falls back to 1.
                            pc.DefaultCount = CType(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881072)).Value, Integer)
                        Catch ex As Exception
                            pc.DefaultCount = 1
                        End Try

                        ' For the two source names that also trigger PopulateRegistry in LoadGrid,
                        ' these values are copied from ChannelsByName by element name. The lookups
                        ' sit outside any Try, so an exception from them ends the current file.
                        If sourceName = StringTable.GetString(-1388861686) OrElse sourceName = StringTable.GetString(-1388867670) Then
                            pc.Prefix = ScanUtilities.ChannelsByName(pc.ElementName).Prefix
                            pc.Template = ScanUtilities.ChannelsByName(pc.ElementName).Template
                            pc.Limit = ScanUtilities.ChannelsByName(pc.ElementName).Limit
                        End If

                        Try
                            ' The alternate expression is used only when useAlternate is set and
                            ' the attribute is non-empty. If useAlternate is set and the attribute
                            ' is missing, .Value throws and the Catch parses the fallback
                            ' expression, not the primary one.
                            If useAlternate AndAlso tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880974)).Value <> String.Empty Then
                                pc.ParseExpression(ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880974)).Value))
                            Else
                                pc.ParseExpression(ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881000)).Value))
                            End If

                            ' For one specific element name, a checked menu entry overrides
                            ' whatever was just parsed with one of two fixed expressions chosen by
                            ' useAlternate.
                            If pc.ElementName = StringTable.GetString(-1388841867) Then
                                If GetMenuEntry04().Checked Then
                                    If useAlternate Then
                                        pc.ParseExpression(StringTable.GetString(-1388838986))
                                    Else
                                        pc.ParseExpression(StringTable.GetString(-1388839001))
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ' shownError is local to this call, so at most one message box appears
                            ' per load across all files. Later failures only get the fallback
                            ' expression.
                            If Not shownError Then
                                ' It's bad form to report more errors than necessary
                                MsgBox(StringTable.GetString(-1388838995) & pc.SourceName & StringTable.GetString(-1388839078) & If(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881000)) Is Nothing, String.Empty, tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881000)).Value))
                                shownError = True
                            End If

                            ' Every entry whose expression fails still gets a parsed expression,
                            ' so it is added rather than dropped.
                            pc.ParseExpression(StringTable.GetString(-1388889598))
                        End Try


                        Try
                            ' Same alternate-or-primary choice as the expression. A missing
                            ' attribute leads to the string-table default label, including when
                            ' useAlternate is set and only the alternate attribute is missing.
                            If useAlternate AndAlso tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880989)).Value <> String.Empty Then
                                pc.Label = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880989)).Value
                            Else
                                pc.Label = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881009)).Value
                            End If
                        Catch ex As Exception
                            pc.Label = StringTable.GetString(-1388881221)
                        End Try

                        Try
                            ' These numeric fields share one pattern: a missing attribute or a
                            ' failed conversion gives the default, 0 for Minimum, 1000 for
                            ' Maximum, 0 for Step and 255 for Offset.
                            pc.Minimum = ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881076)).Value)
                        Catch ex As Exception
                            pc.Minimum = 0.0
                        End Try
                        Try
                            pc.Maximum = ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881025)).Value)
                        Catch ex As Exception
                            pc.Maximum = 1000.0
                        End Try
                        Try
                            pc.Step = ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881042)).Value)
                        Catch ex As Exception
                            pc.Step = 0.0
                        End Try
                        Try
                            pc.Offset = ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881135)).Value)
                        Catch ex As Exception
                            pc.Offset = 255.0
                        End Try
                        Try
                            ' Scale defaults to 1.0 both when the attribute is absent and when its
                            ' value cannot be converted.
                            If tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881152)) Is Nothing Then
                                pc.Scale = 1.0
                            Else
                                pc.Scale = ScanUtilities.ReplaceDelimiter(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881152)).Value)
                            End If
                        Catch ex As Exception
                            pc.Scale = 1.0
                        End Try

                        Try
                            ' A missing or non-integer level gives 0.
                            pc.Level = CInt(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881092)).Value)
                        Catch ex As Exception
                            pc.Level = 0
                        End Try
                        Try
                            ' Position and IsLooped take the attribute's string through implicit
                            ' conversion. Absence and failed conversion both give 0 or False.
                            If tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881105)) IsNot Nothing Then
                                pc.Position = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881105)).Value
                            Else
                                pc.Position = 0
                            End If
                        Catch ex As Exception
                            pc.Position = 0
                        End Try
                        Try
                            If tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881192)) IsNot Nothing Then
                                pc.IsLooped = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388881192)).Value
                            Else
                                pc.IsLooped = False
                            End If
                        Catch ex As Exception
                            pc.IsLooped = False
                        End Try

                        Try
                            pc.Unit = tmp.Attributes.GetNamedItem(StringTable.GetString(-1388879612)).Value
                        Catch ex As Exception
                            pc.Unit = String.Empty
                        End Try
                        Try
                            ' CType from string accepts "True"/"False" and numeric text ("0" is
                            ' False, other numbers True); anything else, or a missing attribute,
                            ' gives False.
                            pc.IsAbsolute = CType(tmp.Attributes.GetNamedItem(StringTable.GetString(-1388839064)).Value, Boolean)
                        Catch ex As Exception
                            pc.IsAbsolute = False
                        End Try

                        ' Every entry loaded here is marked optional.
                        pc.IsOptional = True


                        ' The stored setting is keyed by sourceName, a separator and the element
                        ' name, with the XML attribute passed as the third argument. The entry is
                        ' enabled only when the result equals the string-table value. The
                        ' attribute read is outside a Try, so a missing one ends the file.
                        If ScanUtilities.AppSettings.GetString(StringTable.GetString(-1388865668), sourceName & StringTable.GetString(-1388903700) & pc.ElementName, tmp.Attributes.GetNamedItem(StringTable.GetString(-1388880953)).Value) = StringTable.GetString(-1388880523) Then
                            pc.IsEnabled = True
                        Else
                            pc.IsEnabled = False
                        End If

                        ' Entries are appended in node order within each file, and LoadGrid later
                        ' numbers them in this order.
                        ScanUtilities.NamedValues.Add(pc)
                    End If
                Next
            Catch ex As Exception
                ' Logs the source name, the mode picked by useAlternate, the message and stack
                ' trace, and the failing file path; the loop then continues with the next file.
                ScanUtilities.WriteErrorLog(StringTable.GetString(-1388839139), StringTable.GetString(-1388839113) & sourceName & StringTable.GetString(-1388839211) & If(useAlternate, StringTable.GetString(-1388897589), StringTable.GetString(-1388897564)) & StringTable.GetString(-1388890586) & ex.Message & StringTable.GetString(-1388890586) & ex.StackTrace, StringTable.GetString(-1388839230) & id & StringTable.GetString(-1388890586) & ex.Message, StringTable.GetString(-1388839113) & sourceName & StringTable.GetString(-1388839211) & If(useAlternate, StringTable.GetString(-1388897589), StringTable.GetString(-1388897564)))
            End Try
        Next



    End Sub

    ''' <summary>
    ''' Rebuilds everything derived from the catalog for sourceName: the entry list, the active
    ''' profile, the grid rows, the report text and AlarmDataSet. The order matters: entries must
    ''' exist before the profile is created and numbered, and the profile must be refreshed before
    ''' rows are placed by sort position.
    ''' </summary>
    Public Sub LoadGrid(ByVal sourceName As String, ByVal useAlternate As Boolean, ByVal forceReload As Boolean)


        _hasDocuments = False

        ' Show the loading icon
        Application.DoEvents()
        ' The wait cursor is restored near the end only when the method completes normally.
        Cursor.Current = Cursors.WaitCursor

        ' Runs before the catalog is read, for the same two source names that copy Prefix,
        ' Template and Limit from ChannelsByName.
        If sourceName = StringTable.GetString(-1388861686) OrElse sourceName = StringTable.GetString(-1388867670) Then
            PopulateRegistry()
        End If

        Try
            ' If loading throws, LinkAlarmsToLogs is skipped, the error is logged, and the grid is
            ' still built from whatever NamedValues holds at that point.
            LoadCatalogFiles(sourceName, useAlternate)
            ' The items are new, so the alarms are linked to them again.
            ScanUtilities.LinkAlarmsToLogs()
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388839139), StringTable.GetString(-1388839113) & sourceName & StringTable.GetString(-1388839211) & If(useAlternate = False, StringTable.GetString(-1388897564), StringTable.GetString(-1388897589)) & StringTable.GetString(-1388890586) & ex.Message & StringTable.GetString(-1388890586) & ex.StackTrace, ex.Message, StringTable.GetString(-1388839113) & sourceName & StringTable.GetString(-1388839211) & If(useAlternate = False, StringTable.GetString(-1388897564), StringTable.GetString(-1388897589)))
        End Try
        '  Populate stringgrid_channel
        GetDisplayOptions().Rows.Clear()
        ' All rows and columns go, including the header row, which is rebuilt below.
        GetDisplayOptions().Columns.Clear()

        ' Check that the datalog has been initialized
        If ScanUtilities.ActiveProfile IsNot Nothing Then
            ' The previous profile is detached before it is replaced, so the old controller is not
            ' left attached to this form.
            ScanUtilities.ActiveProfile.Detach()
        End If

        ScanUtilities.ActiveProfile = New ProfileMenuController(sourceName, Me)
        ' Settings are loaded before the entries are numbered and ordered below.
        ScanUtilities.ActiveProfile.LoadSettings()

        Dim ID As Integer = 0

        ' Indices are reassigned only for the default profile; for example, three entries get 0, 1
        ' and 2 in NamedValues order. For any other profile the loop leaves Index untouched, but
        ' ID still counts.
        For Each pc As ExpressionSettings In ScanUtilities.NamedValues
            If ScanUtilities.ActiveProfile.IsDefaultProfile() Then
                pc.Index = ID
            End If
            ID += 1
        Next

        ' Must follow the index assignment, since GetSortPosition below depends on the ordering
        ' this produces.
        ScanUtilities.ActiveProfile.RefreshOrderedEntries()

        '=====================================================================================================
        ' Configure our scope datalog datatable
        '=====================================================================================================
        _reportBuilder = New Text.StringBuilder
        ' The report text gets a header here, one segment per displayed non-looped entry inside
        ' the row loop, and a trailer after the grid is built.
        _reportBuilder.Append(StringTable.GetString(-1388839169))

        ' Starts with five fixed columns, one Integer and four String. One Double column per
        ' distinct element name is added while rows are filled.
        Dim scopedelegate As New DataTable(StringTable.GetString(-1388839234))
        scopedelegate.Columns.Add(StringTable.GetString(-1388879524), GetType(Integer))
        scopedelegate.Columns.Add(StringTable.GetString(-1388879494), GetType(String))
        scopedelegate.Columns.Add(StringTable.GetString(-1388879511), GetType(String))
        scopedelegate.Columns.Add(StringTable.GetString(-1388879552), GetType(String))
        scopedelegate.Columns.Add(StringTable.GetString(-1388839264), GetType(String))
        '=====================================================================================================

        Dim pa As New SourceGrid.Cells.Views.Cell
        ' These view instances and the controller are shared by every row's cells rather than
        ' created per cell.
        pa.BackColor = Color.Transparent

        Dim chc As New SourceGrid.Cells.Views.CheckBox
        chc.CheckBoxAlignment = DevAge.Drawing.ContentAlignment.MiddleLeft
        chc.BackColor = Color.Transparent
        Dim chcc As New RowCheckController(Me)

        With GetDisplayOptions()
            .SuspendLayout()
            Try
                ' Row 0 holds five headers with automatic sorting off, so clicking a header cannot
                ' reorder rows that the profile placed.
                .ColumnsCount = 5
                .Rows.Insert(0)
                Dim ch0 As New SourceGrid.Cells.ColumnHeader(StringTable.GetString(-1388881829))
                ch0.AutomaticSortEnabled = False
                .Item(0, 0) = ch0

                Dim ch1 As New SourceGrid.Cells.ColumnHeader(StringTable.GetString(-1388881843))
                ch1.AutomaticSortEnabled = False
                .Item(0, 1) = ch1

                Dim ch2 As New SourceGrid.Cells.ColumnHeader(StringTable.GetString(-1388881793))
                ch2.AutomaticSortEnabled = False
                .Item(0, 2) = ch2

                Dim ch3 As New SourceGrid.Cells.ColumnHeader(StringTable.GetString(-1388839341))
                ch3.AutomaticSortEnabled = False
                .Item(0, 3) = ch3

                Dim ch4 As New SourceGrid.Cells.ColumnHeader(StringTable.GetString(-1388881810))
                ch4.AutomaticSortEnabled = False
                .Item(0, 4) = ch4

                Dim ic As Integer = 0
                For Each tmp As ExpressionSettings In ScanUtilities.NamedValues

                    ' Row 0 is the header, so sort position p goes to row p + 1, and a position of
                    ' -1 gives 0, which leaves the entry without a row. For example, position 4 on
                    ' a grid with 3 rows: rowint is 5, and InsertRange(3, 5 + 1 - 3) adds 3 rows,
                    ' so row 5 exists. Rows skipped over stay empty.
                    Dim rowint As Integer = ScanUtilities.ActiveProfile.GetSortPosition(tmp) + 1
                    If rowint = 0 Then
                        ' Do nothing
                    Else
                        If .Rows.Count <= rowint Then
                            .Rows.InsertRange(.Rows.Count, rowint + 1 - .Rows.Count)
                        End If

                        ' The checkbox state comes from the profile's stored value for this entry,
                        ' not from IsEnabled.
                        Dim checked As Boolean = CBool(ScanUtilities.ActiveProfile.GetRecordValue(tmp))
                        .Item(rowint, 0) = New SourceGrid.Cells.CheckBox(tmp.SourceName, checked)
                        DirectCast(.Item(rowint, 0), SourceGrid.Cells.ICellVirtual).View = chc
                        ' The stock checkbox controller is removed, so clicks on this cell are
                        ' handled only by the shared RowCheckController.
                        DirectCast(.Item(rowint, 0), SourceGrid.Cells.ICellVirtual).RemoveController(SourceGrid.Cells.Controllers.CheckBox.Default)
                        DirectCast(.Item(rowint, 0), SourceGrid.Cells.ICellVirtual).AddController(chcc)

                        .Item(rowint, 1) = New SourceGrid.Cells.Cell(tmp.GetCommand())
                        DirectCast(.Item(rowint, 1), SourceGrid.Cells.ICellVirtual).View = pa

                        .Item(rowint, 2) = New SourceGrid.Cells.Cell(tmp.GetExpression())
                        DirectCast(.Item(rowint, 2), SourceGrid.Cells.ICellVirtual).View = pa

                        ' Column 3 starts empty for every row.
                        .Item(rowint, 3) = New SourceGrid.Cells.Cell(String.Empty)
                        DirectCast(.Item(rowint, 3), SourceGrid.Cells.ICellVirtual).View = pa

                        .Item(rowint, 4) = New SourceGrid.Cells.Cell(tmp.Label)
                        DirectCast(.Item(rowint, 4), SourceGrid.Cells.ICellVirtual).View = pa

                        ' The row Tag holds the element name so that later code can map a row back
                        ' to its entry.
                        .Rows(rowint).Tag = tmp.ElementName

                        If tmp.IsLooped = False Then
                            ' Only non-looped entries go into the report, each preceded by the
                            ' separator. Any separator text inside the element name is replaced
                            ' first.
                            _reportBuilder.Append(StringTable.GetString(-1388891842) & Replace(tmp.ElementName, StringTable.GetString(-1388891842), StringTable.GetString(-1388903700)))
                        End If

                        ' Add a column
                        If scopedelegate.Columns.Contains(tmp.ElementName) = False Then
                            ' Checking first avoids the exception DataColumnCollection.Add throws
                            ' on a duplicate name when two entries share an element name.
                            scopedelegate.Columns.Add(tmp.ElementName, GetType(Double))
                        End If

                    End If

                Next

                ' Clean up
                For ic = 0 To .Columns.Count - 1
                    ' Autosizing is switched off and fixed widths are applied: 200 for the first
                    ' column, the rest by header text, with the expression column narrower for
                    ' sources containing a particular string.
                    .Columns(ic).AutoSizeMode = SourceGrid.AutoSizeMode.None

                    ' Assumes row 0 holds a ColumnHeader in every column, which the header setup
                    ' above guarantees for all five.
                    Dim ch As SourceGrid.Cells.ColumnHeader = .Item(0, ic)

                    If ic = 0 Then
                        .Columns(ic).Width = 200
                    Else

                        If ch.DisplayText = StringTable.GetString(-1388881843) Then
                            .Columns(ic).Width = 60
                        ElseIf ch.DisplayText = StringTable.GetString(-1388881793) Then
                            If sourceName.Contains(StringTable.GetString(-1388861686)) Then
                                .Columns(ic).Width = 70
                            Else
                                .Columns(ic).Width = 100
                            End If
                        ElseIf ch.DisplayText = StringTable.GetString(-1388839341) Then
                            .Columns(ic).Width = 70
                        ElseIf ch.DisplayText = StringTable.GetString(-1388881810) Then
                            .Columns(ic).Width = 60
                        Else
                            .Columns(ic).Width = 100

                        End If
                    End If
                Next

                ' Row colors are applied while layout is still suspended.
                UpdateRowColors()

            Finally
                ' Layout is resumed in Finally, so the grid is not left suspended if row building
                ' throws.
                .ResumeLayout()
            End Try

        End With

        _reportBuilder.Append(StringTable.GetString(-1388839355))

        ' Setup a dataset
        ScanUtilities.AlarmDataSet = New DataSet
        ' A fresh DataSet holding only this table replaces the previous one on every load.
        ScanUtilities.AlarmDataSet.Tables.Add(scopedelegate)

        ' Remove the loading image from the form
        Cursor.Current = Cursors.Default

        _hasDocuments = True

    End Sub

    ''' <summary>
    ''' rowIndex must point at an entry row (1 or above) whose column 0 holds a checkbox. The header
    ''' row or an empty gap row makes the cast or the assignment fail.
    ''' </summary>
    Private Sub SetRowChecked(ByVal rowIndex As Integer, ByVal isChecked As Boolean)
        Dim cell As SourceGrid.Cells.CheckBox
        cell = CType(GetDisplayOptions()(rowIndex, 0), SourceGrid.Cells.CheckBox)
        cell.Checked = isChecked
    End Sub

    ''' <summary>
    ''' Applies the current selection's edit through ApplyEditToNode while the grid still exists,
    ''' then reloads from the combo box text, with IsRunning picking the alternate values. The
    ''' connected state is reset only when updateState is True.
    ''' </summary>
    Friend Sub RefreshFromSource(ByVal pages As Dictionary(Of String, PageSlot), ByVal updateState As Boolean)

        Dim options As New ColumnOptions(GetSelectedRowIndex())
        ApplyEditToNode(options)

        LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, False)

        If updateState Then
            SetConnectedState(False)
        End If
    End Sub

    '====================================================================================================
    ' Event handlers
    '====================================================================================================
    Private Sub ValidateInput(ByVal sender As Object, ByVal e As EventArgs)
        ' Text of exactly two characters, such as "7E", leaves the other box alone; "7" or "7E0"
        ' clears it.
        If GetHexRequestTextBox().Text.Length <> 2 Then
            GetTextBoxSlot54().Text = String.Empty
        End If
    End Sub

    '====================================================================================================
    ' Registry
    '====================================================================================================
    Public Shared Sub SaveRegistrySetting(ByVal name As String, ByVal value As String)

        ' CreateSubKey opens the key if it exists or creates it, so calling this repeatedly is
        ' harmless. Any exception is swallowed and the value is simply not written, and the
        ' Finally closes whichever key is still held.
        Dim key As RegistryKey = Nothing
        Try
            key = Registry.CurrentUser.CreateSubKey(StringTable.GetString(-1388839305))
            key.CreateSubKey(StringTable.GetString(-1388882966))
            key.Close()

            key = Registry.CurrentUser.CreateSubKey(StringTable.GetString(-1388839322))
            key.SetValue(name, value)

        Catch x As Exception
        Finally
            If key IsNot Nothing Then key.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Ensures the same keys exist as the save routine. A missing value gives defaultValue, but an
    ''' exception inside the Try gives an empty string instead. The first CreateSubKey sits before
    ''' the Try, so a failure there reaches the caller.
    ''' </summary>
    Public Shared Function LoadRegistrySetting(ByVal name As String, ByVal defaultValue As String) As String

        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(StringTable.GetString(-1388839305))
        Try
            key.CreateSubKey(StringTable.GetString(-1388882966))
            key.Close()

            key = Registry.CurrentUser.CreateSubKey(StringTable.GetString(-1388839322))
            ' GetValue returns Object; the result is converted to String on return.
            Return key.GetValue(name, defaultValue)

        Catch ex As Exception
            Return String.Empty
        Finally
            If key IsNot Nothing Then key.Close()
        End Try
    End Function


    ''' <summary>
    ''' Repaints the grid whenever the form is activated; the GotFocus handler below does the same.
    ''' </summary>
    Private Sub HandleRefreshRequest(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        GetDisplayOptions().Refresh()
    End Sub

    ''' <summary>
    ''' Prompts once per modified session, with Cancel as the default button. Cancel stops the
    ''' close, No keeps that session's changes unsaved and moves on, and Yes runs the save handler.
    ''' The handler takes no session argument, so the IsModified check after it decides whether
    ''' closing continues.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If ScanUtilities.OpenSessions IsNot Nothing AndAlso ScanUtilities.OpenSessions.Count > 0 Then

            For Each tmp As DocumentSession In ScanUtilities.OpenSessions
                If tmp.IsModified() Then
                    Select Case MessageBox.Show(StringTable.GetString(-1388888064), StringTable.GetString(-1388887097), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                        Case DialogResult.Cancel
                            e.Cancel = True
                            Return
                        Case DialogResult.No
                            Continue For
                        Case DialogResult.Yes
                            Me.OnSaveMenuClick(Me, New EventArgs)
                            If tmp.IsModified() Then e.Cancel = True : Return
                            tmp.SetModified(False)
                    End Select
                End If
            Next

        End If
    End Sub

    Private Sub HandleRefreshEvent(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        GetDisplayOptions().Refresh()
    End Sub

    Private Sub HandleKeyCommand(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Key value 113 is Keys.F2 and toggles the options window; the key press is suppressed so
        ' the focused control does not also receive it.
        If e.KeyValue = 113 Then
            e.SuppressKeyPress = True
            ToggleOptionsWindow(False)
        ElseIf e.Control Then
            ' All Ctrl shortcuts are ignored while IsStartLabel returns True.
            If IsStartLabel() Then
                Exit Sub
            End If

            Select Case e.KeyCode
                ' Ctrl+U or Ctrl+Up moves the selection one row up and Ctrl+D or Ctrl+Down one row
                ' down. Ctrl+E edits the selected row and Ctrl+A selects all rows.
                Case Keys.U, Keys.Up

                    e.SuppressKeyPress = True
                    StepRow(-1, True)
                Case Keys.D, Keys.Down

                    e.SuppressKeyPress = True
                    StepRow(1, True)
                Case Keys.E

                    e.SuppressKeyPress = True
                    EditSelectedRow()
                Case Keys.A

                    e.SuppressKeyPress = True
                    SelectAllRows()
            End Select
        End If
    End Sub

End Class
