''' <summary>
''' Keeps named profiles of item order and visibility. The default profile is identified by the text
''' of one menu item and keeps its state on the shared entries. Every other profile keeps its state
''' in its own dictionary of PageSlot values, keyed by item name.
''' </summary>
Friend NotInheritable Class ProfileMenuController
    ''' <summary>
    ''' Name of the default profile.
    ''' </summary>
    Private defaultName As String

    ''' <summary>
    ''' Prefix of settings names.
    ''' </summary>
    Private settingsPrefix As String

    ''' <summary>
    ''' Reference to the owning form.
    ''' </summary>
    Private ownerForm As MainForm2

    ''' <summary>
    ''' Visible items of the current profile, sorted by position.
    ''' </summary>
    ''' <remarks>
    ''' Nothing unless the custom order is used.
    ''' </remarks>
    Private orderedEntries As List(Of KeyValuePair(Of String, PageSlot))

    ''' <summary>
    ''' All profiles by name, each with its items by name.
    ''' </summary>
    Private profiles As New Dictionary(Of String, Dictionary(Of String, PageSlot))

    ''' <summary>
    ''' The default name is read once here, so changing that menu item's text later does not change
    ''' which profile counts as the default.
    ''' </summary>
    Public Sub New(ByVal prefix As String, ByVal owner As MainForm2)
        'Set prefix of settings names.
        settingsPrefix = prefix

        'Set reference to the owning form.
        ownerForm = owner

        'Set the default profile name.
        defaultName = ownerForm.GetDefaultProfileMenuItem().Text
    End Sub

    ''' <summary>
    ''' The active name lives on the owning form, not in this class.
    ''' </summary>
    Public Function GetCurrentName() As String
        Return ownerForm.ActiveProfileName
    End Function

    Public Sub SetCurrentName(ByVal name As String)
        ownerForm.ActiveProfileName = name
    End Sub

    ''' <summary>
    ''' Most branches below split on this. True means state is read from and written to the entries;
    ''' false means the dictionary in profiles under the current name.
    ''' </summary>
    Public Function IsDefaultProfile() As Boolean
        Return GetCurrentName() = defaultName
    End Function

    ''' <summary>
    ''' SaveSettings writes item data only for the current profile. The first call keeps the profile
    ''' being left, and the second stores the new one.
    ''' </summary>
    Public Sub CreateProfile(ByVal name As String, ByVal entries As EntryCollection, ByVal store As SettingsStore)
        'Set wait cursor ("hour glass") for whole app
        Cursor.Current = Cursors.WaitCursor

        Try
            Dim namedVisibleItems As Dictionary(Of String, PageSlot)

            'Store state of the profile we are about to leave (i.e. current profile).
            SaveSettings()

            'Add empty list for new profile.
            Try
                ' Add throws on a duplicate name, so an existing profile is never overwritten. The
                ' message is shown and nothing else changes, and the Finally block still restores
                ' the cursor.
                profiles.Add(name, New Dictionary(Of String, PageSlot))

            Catch ex As Exception
                MessageBox.Show(StringTable.GetString(-1388903555))

                Exit Sub
            End Try

            ' A copy of the default profile takes visibility and position from the entries; a copy
            ' of any other profile takes its PageSlot values.
            If IsDefaultProfile() Then
                'The current profile is the default one.
                For Each item As ExpressionSettings In entries
                    namedVisibleItems = profiles.Item(name)

                    namedVisibleItems.Item(item.ElementName) = New PageSlot(item.IsEnabled, item.Index)
                Next
            Else
                'The current profile is not the default one.
                'Add items in same order and with same settings as the currently active profile.
                For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())

                    profiles.Item(name).Item(kvp.Key) = kvp.Value
                Next
            End If

            'Make new profile the active one
            SetCurrentName(name)

            'update display
            SaveSettings()
            ' RefreshOrderedEntries builds a new list only when orderedEntries is Nothing.
            RefreshOrderedEntries()
            SyncMenuItems()

        Finally
            'Restore to default cursor.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Matching is by menu text, so every menu item whose text equals the current name gets the
    ''' check mark.
    ''' </summary>
    Private Sub UpdateCheckMarks()
        Dim marked As Boolean = False

        For Each tsi As ToolStripItem In ownerForm.GetProfilesMenuItem().DropDownItems
            If TypeOf tsi Is ToolStripMenuItem Then
                Dim asMenuItem As ToolStripMenuItem = DirectCast(tsi, ToolStripMenuItem)
                If asMenuItem.Text = GetCurrentName() Then
                    'Current profile
                    asMenuItem.CheckState = CheckState.Checked
                    marked = True

                Else
                    'Not current profile
                    asMenuItem.CheckState = CheckState.Unchecked
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Check profile names, update GUI if neccesary to be in sync with existing profile names.
    ''' </summary>
    Private Sub SyncMenuItems()
        ' This only adds menu items; items of deleted profiles are taken out by RemoveProfileItem.
        Dim key As String
        Dim add As Boolean
        Dim pos As Integer
        Dim newSelectMenuItem As ToolStripMenuItem
        Dim newDeleteMenuItem As ToolStripMenuItem

        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, PageSlot)) In profiles
            key = kvp.Key
            add = True

            'Check if profile exist
            For Each tsi As ToolStripItem In ownerForm.GetProfilesMenuItem().DropDownItems
                ' The menu text is the only link between a menu item and its profile, so a profile
                ' that already has a matching item is skipped.
                If TypeOf tsi Is ToolStripMenuItem AndAlso tsi.Text = key Then
                    add = False
                End If
            Next

            If add Then
                ' The item from GetToolStripMenuItemSlot24 must be in this drop-down at index 1 or
                ' later, because IndexOf returning -1 makes the Insert throw. Example: at index 5,
                ' the new item takes index 4 and the item that was there moves to 5.
                pos = ownerForm.GetProfilesMenuItem().DropDownItems.IndexOf(ownerForm.GetToolStripMenuItemSlot24())

                'Item is not present in list, add it.
                newSelectMenuItem = New ToolStripMenuItem(key)
                ownerForm.GetProfilesMenuItem().DropDownItems.Insert(pos - 1, newSelectMenuItem)
                AddHandler newSelectMenuItem.Click, AddressOf ProfileMenuItem_Click

                newDeleteMenuItem = New ToolStripMenuItem(key)
                ' Each profile gets a twin item with the same text in the delete menu, and both
                ' are found again by text when removed.
                ownerForm.GetDeleteProfileMenuItem().DropDownItems.Add(newDeleteMenuItem)
                AddHandler newDeleteMenuItem.Click, AddressOf DeleteProfileMenuItem_Click
            End If
        Next

        UpdateCheckMarks()
    End Sub

    ''' <summary>
    ''' LoadSettings also hooks this to the default profile's menu item, so that item's text selects
    ''' the default profile.
    ''' </summary>
    Private Sub ProfileMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim newView As ToolStripMenuItem

        newView = DirectCast(sender, ToolStripMenuItem)

        'Set wait cursor ("hour glass") for whole app
        Cursor.Current = Cursors.WaitCursor

        ' SaveSettings must run before the selection changes, while the current name still names
        ' the profile being left.
        Try
            'Store state of the current profile before switching.
            SaveSettings()

            'Set the new profile as the selected one and
            'update GUI to match.
            SetSelectedName(newView.Text)

            ' SetSelectedName writes the chosen name to the settings store; LoadProfile then works
            ' on the profile named by GetCurrentName.
            LoadProfile()

        Finally
            'Restore to default cursor.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub LoadProfile()
        Dim d As Boolean

        ' The custom order flag comes from the store, with False as the fallback. The default
        ' profile passes Nothing because its state is on the entries.
        d = ScanUtilities.AppSettings.GetBool(StringTable.GetString(-1388903723), GetCheckedKey(), d)

        If IsDefaultProfile() Then
            'Switch to default profile.
            ownerForm.RefreshFromSource(Nothing, d)
        Else
            'Switch to named profile.
            ownerForm.RefreshFromSource(profiles(GetCurrentName()), d)
        End If

        UpdateCheckMarks()
    End Sub

    Private Sub RemoveAllProfileItems()
        ' Walks backward so removing an item does not shift the ones still to visit. Index 0 and
        ' the last three items are left in place.
        For i As Integer = (ownerForm.GetProfilesMenuItem().DropDownItems.Count - 4) To 1 Step -1
            RemoveProfileItem(ownerForm.GetProfilesMenuItem().DropDownItems.Item(i).Text, False)
        Next
    End Sub

    ''' <summary>
    ''' Removes only the first item with this text in each menu. Exit For is needed because changing
    ''' the collection while For Each enumerates it would throw on the next step.
    ''' </summary>
    Private Sub RemoveProfileItem(ByVal name As String, ByVal switchToDefault As Boolean)
        For Each tsi As ToolStripItem In ownerForm.GetProfilesMenuItem().DropDownItems
            'Search for existing menu item with this name and remove it.
            If TypeOf tsi Is ToolStripMenuItem AndAlso tsi.Text = name Then
                RemoveHandler tsi.Click, AddressOf ProfileMenuItem_Click
                ownerForm.GetProfilesMenuItem().DropDownItems.Remove(tsi)
                Exit For
            End If
        Next

        For Each tsi As ToolStripItem In ownerForm.GetDeleteProfileMenuItem().DropDownItems
            If TypeOf tsi Is ToolStripMenuItem AndAlso tsi.Text = name Then
                RemoveHandler tsi.Click, AddressOf DeleteProfileMenuItem_Click
                ownerForm.GetDeleteProfileMenuItem().DropDownItems.Remove(tsi)
                Exit For
            End If
        Next

        ' The current name moves to the default only when asked. With switchToDefault False it may
        ' still name a profile that has no menu item.
        If GetCurrentName() = name Then
            If switchToDefault Then
                'Removed profile was active, switch to default profile
                SetCurrentName(defaultName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu items go first, which switches to the default if the deleted profile was active.
    ''' The following SaveSettings then writes the reduced count and no item data for the removed
    ''' name. Keys beyond the count stay in the store, but LoadSettings reads only up to the count.
    ''' </summary>
    Private Sub DeleteProfileMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oldView As ToolStripMenuItem

        oldView = DirectCast(sender, ToolStripMenuItem)

        'Remove old profile
        RemoveProfileItem(oldView.Text, True)

        'Remove it's dictionary
        profiles.Remove(oldView.Text)

        'Save settings and reload.
        SaveSettings()
        LoadProfile()
    End Sub

    ''' <summary>
    ''' Undoes the handler LoadSettings put on the default item and removes profile menu items. The
    ''' profiles dictionary and the current name stay as they are.
    ''' </summary>
    Public Sub Detach()
        'Remove events.
        RemoveHandler ownerForm.GetDefaultProfileMenuItem().Click, AddressOf ProfileMenuItem_Click

        RemoveAllProfileItems()
    End Sub

    ''' <summary>
    ''' Both arguments are Object and are added late bound. first is a display row and first +
    ''' offset is the other row; both are resolved through GetRecordAt.
    ''' </summary>
    Public Sub SwapProfiles(ByVal first As Object, ByVal offset As Object)
        Dim firstEntry As ExpressionSettings
        Dim secondEntry As ExpressionSettings
        Dim firstKey As String
        Dim secondKey As String
        Dim entryBackup As ExpressionSettings

        firstEntry = GetRecordAt(CInt(first))
        secondEntry = GetRecordAt(CInt(first + offset))

        firstKey = firstEntry.ElementName
        secondKey = secondEntry.ElementName

        If IsDefaultProfile() Then
            'Swap the two entries.
            firstEntry = ScanUtilities.NamedValues.FindByKey(firstKey)
            ScanUtilities.NamedValues.UpdateByName(firstKey, ScanUtilities.NamedValues.FindByKey(secondKey))
            ScanUtilities.NamedValues.UpdateByName(secondKey, firstEntry)

            'Update position values
            entryBackup = ScanUtilities.NamedValues.FindByKey(secondKey)
            entryBackup.Index -= offset

            entryBackup = ScanUtilities.NamedValues.FindByKey(firstKey)
            entryBackup.Index += offset
        Else
            'Update position values
            profiles.Item(GetCurrentName())(firstKey) = New PageSlot(
                profiles.Item(GetCurrentName())(firstKey).IsVisible,
                profiles.Item(GetCurrentName())(firstKey).Position + offset)

            ' Positions are exchanged exactly only when they differ by offset. Example: positions
            ' 3 and 4 with offset 1 become 4 and 3. In custom order, hidden items can lie between
            ' two rows, so the gap can be larger.
            profiles.Item(GetCurrentName())(secondKey) = New PageSlot(
                profiles.Item(GetCurrentName())(secondKey).IsVisible,
                profiles.Item(GetCurrentName())(secondKey).Position - offset)
        End If
    End Sub

    ''' <summary>
    ''' fromIndex and toIndex are display rows. In custom order they index the visible list and are
    ''' turned into stored positions first; otherwise row and position are the same.
    ''' </summary>
    Public Sub MoveProfile(ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Dim startPos As Integer
        Dim stopPos As Integer

        If IsChecked() Then
            'Get positions from sorted list of objects.
            startPos = orderedEntries(fromIndex).Value.Position

            stopPos = orderedEntries(toIndex).Value.Position
        Else
            'Use the display rows.
            startPos = fromIndex
            stopPos = toIndex
        End If

        ' The direction comes from the rows, which matches the positions because the visible list
        ' is sorted by position.
        Dim step_ As Integer
        Dim loopStart As Integer
        Dim loopStop As Integer
        Dim startPosStatus As Integer
        'Move an item on the display.
        If fromIndex < toIndex Then
            'Move downward
            step_ = 1
            loopStart = startPos + 1
            loopStop = stopPos
            startPosStatus = stopPos
        Else
            'Move upward
            step_ = -1
            loopStart = startPos - 1
            loopStop = stopPos
            startPosStatus = stopPos
        End If

        If IsDefaultProfile() Then
            'The current profile is the default one.
            ' ..shift all items between the moved item and its destination by 1 up/down
            ' ...and set the moved item to the destination.

            Dim positionToKey As New Dictionary(Of Integer, String)

            ' The position-to-name map is taken before any shift, so each lookup in the loop uses
            ' old positions. If two items share a position, only the last one is kept here.
            For Each item As ExpressionSettings In ScanUtilities.NamedValues
                positionToKey.Item(item.Index) = item.ElementName
            Next

            ' Every position from loopStart to loopStop must exist, or the lookup throws. Example
            ' down from 2 to 5: items at 3, 4, 5 become 2, 3, 4 and the moved item takes 5. Up
            ' from 5 to 2: items at 4, 3, 2 become 5, 4, 3 and the moved item takes 2. In custom
            ' order, hidden items inside the range shift as well.
            For i As Integer = loopStart To loopStop Step step_
                With ScanUtilities.NamedValues.FindByKey(positionToKey(i))
                    .Index -= step_
                End With
            Next

            With ScanUtilities.NamedValues.FindByKey(positionToKey(startPos))
                .Index = startPosStatus
            End With

        Else
            'The item position is stored in a dictionary together with item name.

            Dim positionToKey As New Dictionary(Of Integer, String)

            'Create a dictionary mapping from the current position to an item name key.
            For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())
                ' Same rule as the default branch: the map is built before any position changes.
                positionToKey.Item(kvp.Value.Position()) = kvp.Key
            Next

            ' Shift all items between the moved item and its destination by 1 up/down
            For i As Integer = loopStart To loopStop Step step_
                profiles.Item(GetCurrentName()).Item(positionToKey.Item(i)) = New PageSlot(
                    profiles.Item(GetCurrentName()).Item(positionToKey.Item(i)).IsVisible,
                    profiles.Item(GetCurrentName()).Item(positionToKey.Item(i)).Position - step_)
            Next

            ' Set the moved item to the destination.
            profiles.Item(GetCurrentName()).Item(positionToKey.Item(startPos)) = New PageSlot(
                profiles.Item(GetCurrentName()).Item(positionToKey.Item(startPos)).IsVisible,
                startPosStatus)

        End If

        ' Re-sorts the visible list so rows follow the new positions.
        RefreshOrderedEntries()
    End Sub

    Public Sub SetRecordFlag(ByVal entry As ExpressionSettings, ByVal value As Boolean)

        If IsDefaultProfile() Then
            entry.IsEnabled = value
        Else
            ' Only visibility changes; the position is carried over. Throws KeyNotFoundException
            ' if the item is not in the profile.
            profiles.Item(GetCurrentName())(entry.ElementName) = New PageSlot(
                value,
                profiles.Item(GetCurrentName())(entry.ElementName).Position)
        End If
    End Sub

    Public Function GetRecordFlag(ByVal entry As ExpressionSettings) As Object
        If IsDefaultProfile() Then
            Return entry.IsEnabled
        Else
            Return profiles.Item(GetCurrentName())(entry.ElementName).IsVisible
        End If
    End Function

    ''' <summary>
    ''' The saved state wins; the current check state is only the fallback when nothing was stored.
    ''' </summary>
    Public Sub ToggleChecked()
        'Get saved value
        ownerForm.GetCustomOrderCheckBox().Checked = ScanUtilities.AppSettings.GetBool(StringTable.GetString(-1388903723), GetCheckedKey(), ownerForm.GetCustomOrderCheckBox().Checked)

        RefreshOrderedEntries()
    End Sub

    Public Function IsChecked() As Object
        Return ownerForm.GetCustomOrderCheckBox().Checked
    End Function

#Region "Naming helpers"
    ''' <summary>
    ''' The bare prefix is the key for the active profile name, and every other key extends it.
    ''' </summary>
    Public Function GetKeyPrefix() As String
        'Name of active profile.
        Return settingsPrefix
    End Function

    Public Function GetCountKey() As String
        'Number of profiles.
        Return settingsPrefix & StringTable.GetString(-1388903739)
    End Function

    Public Function GetCheckedKey() As String
        'State of the custom order check box.
        Return settingsPrefix & StringTable.GetString(-1388903690)
    End Function

    ''' <summary>
    ''' Integers are appended as decimal text. Example: GetItemNameKey(2, "A", 7) gives prefix, s,
    ''' "2", s, "A", s, "7", where s is the same StringTable string each time.
    ''' </summary>
    Public Function GetProfileKey(ByVal index As Integer) As String
        'Profile name at index i.
        Return settingsPrefix & StringTable.GetString(-1388903700) & index
    End Function

    Public Function GetProfileNameKey(ByVal index As Integer, ByVal name As String) As String
        'Number of items for
        'profile at index i with name n.
        Return settingsPrefix & StringTable.GetString(-1388903700) & index & StringTable.GetString(-1388903700) & name & StringTable.GetString(-1388903788)
    End Function

    Public Function GetItemNameKey(ByVal index As Integer, ByVal name As String, ByVal pos As Integer) As String
        'Item name at pos. y with profile
        'index i, named n.
        Return settingsPrefix & StringTable.GetString(-1388903700) & index & StringTable.GetString(-1388903700) & name & StringTable.GetString(-1388903700) & pos
    End Function

    Public Function GetItemValueKey(ByVal index As Integer, ByVal name As String, ByVal pos As Integer, ByVal itemName As String) As String
        'Is item at pos y visible with
        'profile index i, named n.
        Return settingsPrefix & StringTable.GetString(-1388903700) & index & StringTable.GetString(-1388903700) & name & StringTable.GetString(-1388903700) & pos & StringTable.GetString(-1388903700) & itemName & StringTable.GetString(-1388903803)
    End Function

    Public Function GetItemIndexKey(ByVal index As Integer, ByVal name As String, ByVal pos As Integer, ByVal itemName As String) As String
        'Order number of item at pos. y
        'with profile index i, named n.
        Return settingsPrefix & StringTable.GetString(-1388903700) & index & StringTable.GetString(-1388903700) & name & StringTable.GetString(-1388903700) & pos & StringTable.GetString(-1388903700) & itemName & StringTable.GetString(-1388903756)
    End Function
#End Region

    ''' <summary>
    ''' Writes the name to the settings store only; ActiveProfileName is not changed here.
    ''' </summary>
    Public Sub SetSelectedName(ByVal name As String)
        ScanUtilities.AppSettings.SetValue(
            StringTable.GetString(-1388903723),
            GetKeyPrefix(),
            name)
    End Sub
#Region "Load/save settings"
    ''' <summary>
    ''' All values go into one settings section. Names are written for every profile, but item
    ''' names, visibility and positions only for the current one. Other profiles keep whatever was
    ''' stored earlier under their index.
    ''' </summary>
    Public Sub SaveSettings()
        'Save name of current profile.
        ScanUtilities.AppSettings.SetValue(
            StringTable.GetString(-1388903723),
            GetKeyPrefix(),
            GetCurrentName())

        'Set state of "use custom order"
        ScanUtilities.AppSettings.SetValue(
            StringTable.GetString(-1388903723),
            GetCheckedKey(),
            ownerForm.GetCustomOrderCheckBox().Checked.ToString)

        'Save number of profiles.
        ScanUtilities.AppSettings.SetValue(
            StringTable.GetString(-1388903723),
            GetCountKey(),
            profiles.Count)

        ' i is the profile's place in the dictionary's enumeration. LoadSettings reads profiles
        ' back by the same index, and the item keys embed both i and the name.
        Dim i As Integer = 0
        Dim c As Integer

        'Save settings for each profile.
        '
        'For each profile..
        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, PageSlot)) In profiles
            'Save name of profile.
            ScanUtilities.AppSettings.SetValue(
                StringTable.GetString(-1388903723),
                GetProfileKey(i),
                kvp.Key)

            'Store the state of the selected profile only.
            If GetCurrentName() = kvp.Key Then
                'Store "number of items" for profile.
                ScanUtilities.AppSettings.SetValue(
                    StringTable.GetString(-1388903723),
                    GetProfileNameKey(i, kvp.Key),
                    kvp.Value.Count)

                'Store all item names,"is visible" flags and order numbers
                c = 0
                ' c is only a slot number for the keys; the display order is stored separately as
                ' the position.
                For Each item As KeyValuePair(Of String, PageSlot) In kvp.Value
                    'Save name of item "c".
                    ScanUtilities.AppSettings.SetValue(
                        StringTable.GetString(-1388903723),
                        GetItemNameKey(i, kvp.Key, c),
                        item.Key)

                    'Save "is visible" flag for item "c"
                    ScanUtilities.AppSettings.SetValue(
                        StringTable.GetString(-1388903723),
                        GetItemValueKey(i, kvp.Key, c, item.Key),
                        item.Value.IsVisible.ToString)

                    'Save order number for item "c"
                    ScanUtilities.AppSettings.SetValue(
                        StringTable.GetString(-1388903723),
                        GetItemIndexKey(i, kvp.Key, c, item.Key),
                        item.Value.Position)

                    c += 1
                Next
            End If

            'Next profile
            i += 1
        Next

        ' For the default profile the state lives on the entries, so the form handles that part.
        If IsDefaultProfile() Then
            ownerForm.ProcessEntries()
        End If
    End Sub
#End Region
#Region "Custom order"
    ''' <summary>
    ''' Only the current named profile changes. Items missing from NamedValues are dropped, and new
    ''' ones go first and visible. Kept items follow in their old order with consecutive positions.
    ''' </summary>
    Public Sub ReconcileProfiles()
        If IsDefaultProfile() Then
            'Nothing to reconcile for the default profile.
            Exit Sub
        End If
        'The current profile is a custom profile.
        'Make it in sync with the entries by
        'adding items to it if needed.
        Dim items As New List(Of String)
        Dim newItems As New List(Of String)

        ' Holds the old position and name of each kept item so they can be renumbered in that
        ' order.
        Dim incomingItems As New List(Of KeyValuePair(Of Integer, String))

        Dim added As Boolean
        For Each part As ExpressionSettings In ScanUtilities.NamedValues
            added = False

            For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())
                If part.ElementName = kvp.Key Then
                    'Old item
                    items.Add(part.ElementName)

                    'Keep state
                    incomingItems.Add(New KeyValuePair(Of Integer, String)(kvp.Value.Position, kvp.Key))

                    added = True
                    Exit For
                End If
            Next
            If added = False Then
                'New item
                newItems.Add(part.ElementName)
            End If
        Next
        'Find deprecated items
        Dim ends As New List(Of String)
        ' Names to drop are gathered first because removing from the dictionary while enumerating
        ' it would throw.
        For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())
            If items.IndexOf(kvp.Key) = -1 Then
                ends.Add(kvp.Key)
            End If
        Next
        'Remove deprecated items
        For Each item As String In ends
            profiles.Item(GetCurrentName()).Remove(item)
        Next

        'We keep new items at beginning and map other ones after them.
        incomingItems.Sort(New ByKeyComparer)

        Dim _newItemsNr As Integer = newItems.Count

        ' Example: with two new items and kept items at old positions 0, 5 and 9, the kept ones
        ' become 2, 3 and 4 and the new ones 0 and 1. Kept items with equal old positions end in
        ' no fixed order, as List.Sort is not stable.
        For i As Integer = 0 To items.Count - 1
            profiles.Item(GetCurrentName()).Item(incomingItems.Item(i).Value) = New PageSlot(profiles.Item(GetCurrentName()).Item(incomingItems.Item(i).Value).IsVisible, i + _newItemsNr)
        Next
        Dim p As Integer = 0
        For Each item As String In newItems
            profiles.Item(GetCurrentName()).Item(item) = New PageSlot(True, p)
            p += 1
        Next

    End Sub
#End Region
#Region "Load profiles"
    ''' <summary>
    ''' Call once per Detach, because each call adds the click handler again. Any exception ends the
    ''' load silently, so later steps such as the menu sync do not run.
    ''' </summary>
    Public Sub LoadSettings()
        Dim viewCount As Integer
        Dim name As String
        Dim itemCount As Integer
        Dim itemName As String
        Dim isVisible As Boolean
        Dim position As Integer

        Try
            'Add event handlers
            AddHandler ownerForm.GetDefaultProfileMenuItem().Click, AddressOf ProfileMenuItem_Click

            'Set current profile to saved choice, or default profile if none was saved earlier on.
            SetCurrentName(ScanUtilities.AppSettings.GetString(
                StringTable.GetString(-1388903723),
                GetKeyPrefix(),
                defaultName))

            'Get number of profiles
            viewCount = ScanUtilities.AppSettings.GetInt(
                StringTable.GetString(-1388903723),
                GetCountKey(),
                viewCount)

            ' Assigning through Item replaces a profile with a repeated name instead of throwing.
            ' Only the current profile's items are read; all others stay empty dictionaries.
            For i As Integer = 0 To viewCount - 1
                'Get name of profile at index i
                name = ScanUtilities.AppSettings.GetString(
                    StringTable.GetString(-1388903723),
                    GetProfileKey(i),
                    name)

                'Add new empty dictionary for new named settings.
                profiles.Item(name) = New Dictionary(Of String, PageSlot)

                'Get the settings for the selected profile only.
                If GetCurrentName() = name Then
                    'Get number of items saved for this profile
                    itemCount = ScanUtilities.AppSettings.GetInt(
                        StringTable.GetString(-1388903723),
                        GetProfileNameKey(i, name),
                        itemCount)

                    'Get all item names, "is visible" flags and order numbers.
                    For j As Integer = 0 To itemCount - 1
                        'Get name for item number j in profile number i
                        itemName = ScanUtilities.AppSettings.GetString(
                            StringTable.GetString(-1388903723),
                            GetItemNameKey(i, name, j),
                            itemName)

                        isVisible = ScanUtilities.AppSettings.GetBool(
                            StringTable.GetString(-1388903723),
                            GetItemValueKey(i, name, j, itemName),
                            isVisible)

                        'Get order number for "item number j in profile i"
                        position = ScanUtilities.AppSettings.GetInt(
                            StringTable.GetString(-1388903723),
                            GetItemIndexKey(i, name, j, itemName),
                            position)

                        'Save settings for "item number j in profile i".
                        profiles.Item(name).Item(itemName) = New PageSlot(isVisible, position)
                    Next
                End If
            Next

            'Merge current items with current profile settings.
            ReconcileProfiles()

            ' For the default profile the form reads its state onto the entries.
            If IsDefaultProfile() Then
                ownerForm.UpdateEntryStates(settingsPrefix)
            End If

            ' Runs after ReconcileProfiles so the visible list is built from reconciled positions.
            RefreshOrderedEntries()

            SyncMenuItems()

        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region " Custom order collection "
    ''' <summary>
    ''' Builds the visible list only when it is Nothing. Later calls refresh each entry's value and
    ''' re-sort but keep the same names: an item shown or hidden since the build stays in or out
    ''' until unchecking custom order resets the list.
    ''' </summary>
    Public Sub RefreshOrderedEntries()
        'Create a list of the visible items in display order.

        If IsChecked() Then
            If orderedEntries Is Nothing Then
                'Create new list
                orderedEntries = New List(Of KeyValuePair(Of String, PageSlot))

                If IsDefaultProfile() Then
                    For Each item As ExpressionSettings In ScanUtilities.NamedValues
                        'For each item in underlying object
                        If item.IsEnabled Then
                            'Only add the visible ones.
                            'Create an element for the list.
                            Dim state As New PageSlot(item.IsEnabled, item.Index)
                            Dim element As New KeyValuePair(Of String, PageSlot)(item.ElementName, state)

                            orderedEntries.Add(element)
                        End If
                    Next
                Else
                    For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())

                        'For each item in underlying object
                        If kvp.Value.IsVisible Then
                            'Only add the visible ones.
                            orderedEntries.Add(kvp)
                        End If
                    Next
                End If
            Else
                'Update current list with new order or visibility status.
                If IsDefaultProfile() Then
                    ' Each pair holds its own PageSlot taken at build time, so it is rebuilt from
                    ' the entry.
                    For i As Integer = 0 To orderedEntries.Count - 1
                        Dim state As PageSlot
                        Dim element As KeyValuePair(Of String, PageSlot)
                        Dim entry As ExpressionSettings

                        'For each pre-sorted object
                        With orderedEntries.Item(i)
                            'Get arrangement position from underlying object and create
                            'the data to use in the list.
                            entry = ScanUtilities.NamedValues.FindByKey(.Key)
                            state = New PageSlot(entry.IsEnabled, entry.Index)

                            element = New KeyValuePair(Of String, PageSlot)(.Key, state)

                            'Update list.
                            orderedEntries.Item(i) = element
                        End With
                    Next
                Else
                    ' Throws if a name in the list has since been removed from the profile.
                    For i As Integer = 0 To orderedEntries.Count - 1
                        With orderedEntries.Item(i)
                            'Update list, the order is not changed.
                            orderedEntries.Item(i) = New KeyValuePair(Of String, PageSlot)(.Key, profiles.Item(GetCurrentName()).Item(.Key))
                        End With
                    Next
                End If
            End If

            'Sort the list
            orderedEntries.Sort(New ByEntryIndexComparer)
        Else
            orderedEntries = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Needs the list, which exists only while custom order is checked. Returns the row as a boxed
    ''' Integer, or -1.
    ''' </summary>
    Public Function IndexOfEntry(ByVal name As String) As Object
        'Find position of item in sorted list.
        Dim i As Integer

        For i = 0 To orderedEntries.Count - 1
            If orderedEntries(i).Key = name Then
                Return i
            End If
        Next

        'Item name not found.
        Return -1
    End Function

    ''' <summary>
    ''' In custom order the result is a row in the visible list; otherwise it is a stored position.
    ''' The two differ when hidden items come first.
    ''' </summary>
    Public Function GetRecordOrder(ByVal entry As ExpressionSettings, ByVal position As Integer) As Integer
        'Detect if we are using the custom sort order
        If IsChecked() Then
            'Yes, we are using a custom order

            'Find the place of the item in the sorted list. Use item name as unique key.
            Return IndexOfEntry(entry.ElementName)
        Else
            'No, we are not using a custom order

            If IsDefaultProfile() Then
                'The default profile, return the current position.
                Return entry.Index

            Else
                'Not the default profile, return position from dictionary
                Return profiles.Item(GetCurrentName())(entry.ElementName).Position
            End If

        End If
    End Function

    Public Function GetSortPosition(ByVal entry As ExpressionSettings) As Integer
        'Detect if we are using the custom sort order

        If IsChecked() Then
            'Use the custom order
            Return IndexOfEntry(entry.ElementName)
        Else
            'Not custom order, get the current position
            Return GetStoredIndex(entry)
        End If
    End Function

    Public Function GetStoredIndex(ByVal entry As ExpressionSettings) As Integer
        'Get display position number of item.

        If IsDefaultProfile() Then
            Return entry.Index
        Else
            Return profiles.Item(GetCurrentName())(entry.ElementName).Position
        End If
    End Function

    Public Function GetRecordValue(ByVal entry As ExpressionSettings) As Object
        'Get visibility status of item.

        If IsDefaultProfile() Then
            Return entry.IsEnabled
        Else
            Return profiles.Item(GetCurrentName())(entry.ElementName).IsVisible
        End If
    End Function

    ''' <summary>
    ''' A row is turned into a stored position, through the visible list in custom order. For a
    ''' named profile, the first item with that position is returned, or Nothing if none has it.
    ''' </summary>
    Public Function GetRecordAt(ByVal index As Integer) As ExpressionSettings
        'Returns the item that matches the position
        'on the display.

        Dim position As Integer = index

        If IsChecked() Then
            position = orderedEntries(index).Value.Position
        End If
        If IsDefaultProfile() Then
            Return ScanUtilities.NamedValues.FindById(position)
        Else
            For Each kvp As KeyValuePair(Of String, PageSlot) In profiles.Item(GetCurrentName())
                If kvp.Value.Position = position Then
                    Return ScanUtilities.NamedValues.FindByKey(kvp.Key)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Orders by the Integer key, ascending.
    ''' </summary>
    Public NotInheritable Class ByKeyComparer
        Implements IComparer(Of KeyValuePair(Of Integer, String))

        Public Function Compare(ByVal x As System.Collections.Generic.KeyValuePair(Of Integer, String), ByVal y As System.Collections.Generic.KeyValuePair(Of Integer, String)) As Integer Implements System.Collections.Generic.IComparer(Of System.Collections.Generic.KeyValuePair(Of Integer, String)).Compare
            Return x.Key.CompareTo(y.Key)
        End Function
    End Class

    ''' <summary>
    ''' Orders by Position, ascending; List.Sort leaves ties in no fixed order.
    ''' </summary>
    Public NotInheritable Class ByEntryIndexComparer
        Implements IComparer(Of KeyValuePair(Of String, PageSlot))

        Public Function Compare(ByVal x As System.Collections.Generic.KeyValuePair(Of String, PageSlot), ByVal y As System.Collections.Generic.KeyValuePair(Of String, PageSlot)) As Integer Implements System.Collections.Generic.IComparer(Of System.Collections.Generic.KeyValuePair(Of String, PageSlot)).Compare
            Return x.Value.Position.CompareTo(y.Value.Position)
        End Function
    End Class
#End Region
End Class
