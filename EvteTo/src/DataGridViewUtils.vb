''' <summary>
''' Populates WinForms ComboBox and checkbox ListView controls and persists which list items are
''' checked through ScanUtilities.AppSettings, then adds helpers that split and join 16-bit and
''' 32-bit values. FillListView and the two dataset fillers each build the same single-column
''' checkbox list, and every list item's Tag becomes the key suffix for the check state.
''' RestoreCheckedItems and SaveCheckedItems build the settings section and key the same way, so a
''' value saved by one is read back by the other. FillFromDataSet runs RestoreCheckedItems only when
''' the combo already shows the stored selection. The byte and word helpers overlay fields in
''' explicit-layout structures instead of shifting and masking.
''' </summary>
Friend Module FileListHelpers

    Public CurrentProfile As MainForm

    Public LoadedRecords As List(Of RecordInfo)
    Public IsDirty As Boolean

    Public Sub FillFileCombo(ByVal cb As ComboBox)

        cb.Items.Clear()
        Dim di As System.IO.DirectoryInfo
        ' The folder is not checked first, so if it is missing GetFiles throws and the exception
        ' reaches the caller.
        di = New System.IO.DirectoryInfo(ScanUtilities.LogFolder + StringTable.egs(-1388872052))


        ' Each file adds one entry named without its extension, and the entry that matches a fixed
        ' name becomes selected; the fixed entries below are always appended after the file names.
        For Each val As System.IO.FileInfo In di.GetFiles()
            Dim ctrlType = System.IO.Path.GetFileNameWithoutExtension(val.FullName)
            Dim foo = cb.Items.Add(ctrlType)
            If ctrlType = StringTable.egs(-1388902494) Then
                cb.SelectedIndex = foo

            End If
        Next

        cb.Items.Add(StringTable.egs(-1388871827))
        cb.Items.Add(StringTable.egs(-1388871919))
        cb.Items.Add(StringTable.egs(-1388871935))

        cb.Items.Add(StringTable.egs(-1388871877))
        cb.Items.Add(StringTable.egs(-1388871892))
        cb.Items.Add(StringTable.egs(-1388871971))
        cb.Items.Add(StringTable.egs(-1388871999))
        cb.Items.Add(StringTable.egs(-1388871948))
        cb.Items.Add(StringTable.egs(-1388871964))
        cb.Items.Add(StringTable.egs(-1388871960))

        cb.Items.Add(StringTable.egs(-1388872035))
        cb.Items.Add(StringTable.egs(-1389003547))

    End Sub

    ''' <summary>
    ''' Reads one stored flag per list item: the section is controlType plus the selected combo text
    ''' with a fixed substring removed, and the key is pageKey, a separator and the item's Tag. An
    ''' item is checked only when the stored value equals the marker string, so a missing entry
    ''' falls back to the default and stays unchecked.
    ''' </summary>
    Public Sub RestoreCheckedItems(ByRef cb As ComboBox, ByRef lv As ListView, ByVal controlType As String, ByVal pageKey As String)

        Try
            For Each itm As ListViewItem In lv.Items

                itm.Checked = (ScanUtilities.AppSettings.GetString(controlType & Replace(cb.SelectedItem.ToString, StringTable.egs(-1388891874), String.Empty), _
                                      pageKey & StringTable.egs(-1388903700) & itm.Tag.ToString, StringTable.egs(-1388881156)).ToString = StringTable.egs(-1388880523))

            Next
            ' The Tag records which combo selection the check marks were loaded for.
            cb.Tag = cb.SelectedItem.ToString
        Catch ex As Exception
            ' Any failure, such as the combo having no selected item, is logged and the remaining
            ' items are left as they are.
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389003617), ex.Message, String.Empty, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' Writes each item's state with the same section and key scheme that RestoreCheckedItems
    ''' reads, storing one of two marker strings, so a save followed by a restore gives back the
    ''' same check marks.
    ''' </summary>
    Public Sub SaveCheckedItems(ByRef cmbBox As String, ByRef lv As ListView, ByVal controlType As String, ByVal pagekey As String)

        For Each itm As ListViewItem In lv.Items

            Dim checked As String = StringTable.egs(-1388880523)
            If Not itm.Checked Then

                checked = StringTable.egs(-1388881156)
            End If

            ScanUtilities.AppSettings.SetValue(controlType & Replace(cmbBox, StringTable.egs(-1388891874), String.Empty), pagekey & StringTable.egs(-1388903700) & itm.Tag.ToString, checked)

        Next

    End Sub


    Public Sub FillListView(ByRef lv As ListView)

        ' Create some column headers.
        Dim header1 As New ColumnHeader()


        ' Clear out the old data.
        lv.Items.Clear()
        lv.Columns.Clear()


        ' Create header text and alignment. 
        header1.Text = StringTable.egs(-1389003639)
        header1.TextAlign = HorizontalAlignment.Left
        header1.Width = 200

        'add header to listview
        lv.Columns.Add(header1)
        lv.Scrollable = True
        ' Set the View property.
        lv.CheckBoxes = True
        lv.View = View.SmallIcon

        ' The Text shows the source name and the Tag holds the element name, which is the key
        ' suffix used when check states are saved or restored.
        For Each DevicesListItem As ExpressionSettings In ScanUtilities.NamedValues

            Dim itm As New ListViewItem()
            itm.Text = DevicesListItem.SourceName
            itm.Tag = DevicesListItem.ElementName
            lv.Items.Add(itm)

        Next
    End Sub

    ''' <summary>
    ''' fills the listview with the columns found in a data set
    ''' </summary>
    Friend Sub FillFromDataSet(ByRef cb As ComboBox, ByRef lv As ListView, ByRef ds As DataSet, ByRef garch As String)

        ResetListView(lv)

        ' Only the first table is read, and a column whose name is in the fixed list below gets no
        ' item; every other column is shown under its registered source name if NamedValues knows
        ' it, otherwise under its raw column name.
        For Each dc As DataColumn In ds.Tables(0).Columns ' for each of the columns found in the dataset

            Dim rootNode As String = dc.ColumnName

            If rootNode = StringTable.egs(-1388879524) OrElse rootNode = StringTable.egs(-1388879494) Then
            ElseIf rootNode = StringTable.egs(-1388879511) Then
            ElseIf rootNode = StringTable.egs(-1388879552) Then
            ElseIf rootNode = StringTable.egs(-1388839264) Then
            ElseIf rootNode = StringTable.egs(-1388879608) Then
            ElseIf rootNode = StringTable.egs(-1388878899) OrElse rootNode = StringTable.egs(-1388879182) Then
            ElseIf rootNode = StringTable.egs(-1388915114) OrElse rootNode = StringTable.egs(-1388877089) Then
            ElseIf rootNode = StringTable.egs(-1388874400) OrElse rootNode = StringTable.egs(-1388877602) OrElse rootNode = StringTable.egs(-1388878623) OrElse rootNode = StringTable.egs(-1388878675) Then

            Else

                Dim devicesItem As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(dc.ColumnName)
                Dim itm As New ListViewItem()
                If Not devicesItem Is Nothing Then
                    itm.Text = devicesItem.SourceName
                Else : itm.Text = dc.ColumnName
                End If

                itm.Tag = dc.ColumnName
                lv.Items.Add(itm)

            End If

        Next


        ' The stored selection is looked up under a key built from the last character of the
        ' combo's Name, so combos whose names end in different characters keep separate settings.
        Dim cakcChecked As String = ScanUtilities.AppSettings.GetString(StringTable.egs(-1388872128), StringTable.egs(-1389003610) & cb.Name.Substring(cb.Name.Length - 1, 1), StringTable.egs(-1388875243))

        ' When the combo already shows the stored value, the check marks are restored for the
        ' current log name; otherwise only the selection is changed and no check marks are
        ' restored here.
        If cb.SelectedItem IsNot Nothing AndAlso cb.SelectedItem = cakcChecked Then
            cb.SelectedItem = cakcChecked
            RestoreCheckedItems(cb, lv, StringTable.egs(-1389026530) & cb.Name.Substring(cb.Name.Length - 1, 1) & StringTable.egs(-1388903700), AppHost.GetCurrent().GetMainForm().GetLogNameBox().Text)
        Else
            cb.SelectedItem = cakcChecked
        End If

    End Sub

    ''' <summary>
    ''' Builds the same column list as FillFromDataSet but also sets each item's Name, so the stored
    ''' value can be found as a key in lv.Items.
    ''' </summary>
    Friend Sub FillColumnsFromData(ByRef lv As ListView, ByRef ds As DataSet, ByRef attKey As String, ByVal pageKey As String)

        ResetListView(lv)

        For Each dc As DataColumn In ds.Tables(0).Columns ' for each of the columns found in the dataset

            Dim rootNode As String = dc.ColumnName

            If rootNode = StringTable.egs(-1388879524) OrElse rootNode = StringTable.egs(-1388879494) Then
            ElseIf rootNode = StringTable.egs(-1388879511) Then
            ElseIf rootNode = StringTable.egs(-1388879552) Then
            ElseIf rootNode = StringTable.egs(-1388839264) Then
            ElseIf rootNode = StringTable.egs(-1388879608) Then
            ElseIf rootNode = StringTable.egs(-1388878899) OrElse rootNode = StringTable.egs(-1388879182) Then
            ElseIf rootNode = StringTable.egs(-1388915114) OrElse rootNode = StringTable.egs(-1388877089) Then
            ElseIf rootNode = StringTable.egs(-1388874400) OrElse rootNode = StringTable.egs(-1388877602) OrElse rootNode = StringTable.egs(-1388878623) OrElse rootNode = StringTable.egs(-1388878675) Then

            Else

                Dim devicesItem As ExpressionSettings = ScanUtilities.NamedValues.FindByKey(dc.ColumnName)
                Dim itm As New ListViewItem()
                If Not devicesItem Is Nothing Then
                    itm.Text = devicesItem.SourceName
                Else : itm.Text = dc.ColumnName
                End If

                itm.Tag = dc.ColumnName
                itm.Name = dc.ColumnName
                lv.Items.Add(itm)

            End If
        Next

        Dim cakcChecked As String
        Try
            ' At most one item is checked: the one whose Name equals the value stored under
            ' pageKey. If no item has that name, the indexer yields Nothing and the empty Catch
            ' swallows the error, so nothing is checked.
            If Not String.IsNullOrEmpty(pageKey) Then
                cakcChecked = ScanUtilities.AppSettings.GetString(pageKey, StringTable.egs(-1389021061))
                lv.Items(cakcChecked).Checked = True
            End If
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Clears both items and columns before adding the single header, so calling it again never
    ''' stacks duplicate columns.
    ''' </summary>
    Friend Sub ResetListView(ByRef lv As ListView)
        lv.Items.Clear()
        lv.Columns.Clear()

        ' Create some column headers.
        Dim header1 As New ColumnHeader()

        ' Create header text and alignment.
        header1.Text = StringTable.egs(-1389003639)
        header1.TextAlign = HorizontalAlignment.Left
        header1.Width = 200


        'add header to listview
        lv.Columns.Add(header1)
        lv.Scrollable = True

        ' Set the View property.
        lv.CheckBoxes = True
        lv.View = View.SmallIcon

    End Sub

    ''' <summary>
    ''' The value and both bytes share memory, so Low is the first byte in memory, which is the
    ''' low-order byte on little-endian hardware.
    ''' </summary>
    Public Function GetLowByte(ByVal value As UInt16) As Byte
        Dim un As New WordBytes

        un.Value = value
        Return un.Low
    End Function

    Public Function GetHighByte(ByVal value As UInt16) As Byte
        Dim un As New WordBytes

        un.Value = value
        Return un.High

    End Function

    ''' <summary>
    ''' With isFlipped the two bytes are swapped; for example low 0x34, high 0x12 gives 0x1234
    ''' normally and 0x3412 when flipped.
    ''' </summary>
    Public Function MakeWord(ByVal low As Byte, ByVal high As Byte, ByVal isFlipped As Boolean) As UInt16


        Dim un As New WordBytes()
        If isFlipped Then
            un.Low = high
            un.High = low
        Else ' normal
            un.Low = low
            un.High = high
        End If
        Return un.Value
    End Function


    ''' <summary>
    ''' The word is signed, so an input of 65535 (0x0000FFFF) yields -1.
    ''' </summary>
    Public Function ExtractLowShort(ByVal value As Integer) As Int16

        '  returns low word
        Dim un As New IntegerParts

        un.Value = value
        Return un.LowWord
    End Function


    Public Function ExtractHighShort(ByVal value As Integer) As Int16

        '  returns high word
        Dim un As New IntegerParts
        un.Value = value
        Return un.HighWord

    End Function

    ''' <summary>
    ''' The result is sign-extended when widened: 0x0000FFFF gives -1, not 65535.
    ''' </summary>
    Public Function ExtractLowShortAsInt(ByVal value As Integer) As Integer

        '  returns low word
        Return ExtractLowShort(value)

    End Function

    Public Function ExtractHighShortAsInt(ByVal value As Integer) As Integer

        '  returns high word
        Return ExtractHighShort(value)

    End Function

    ''' <summary>
    ''' Builds the integer as HiWord times 65536 plus the low word read as unsigned; for example
    ''' LoWord 1 and HiWord 2 give 131073.
    ''' </summary>
    Public Function MakeInt(ByVal LoWord As Int16, ByVal HiWord As Int16) As Integer


        Dim un As New IntegerParts
        un.LowWord = LoWord
        un.HighWord = HiWord


        Return (un.Value) '// Return data.
    End Function

    ''' <summary>
    ''' Value overlaps both halves, so writing one field changes the others; LowWord at offset 0 is
    ''' the low-order half only on little-endian hardware.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Private Structure IntegerParts ' used to split an integer into two words
        <System.Runtime.InteropServices.FieldOffset(0)> _
        Public Value As Integer
        <System.Runtime.InteropServices.FieldOffset(0)> _
        Public LowWord As Int16
        <System.Runtime.InteropServices.FieldOffset(2)> _
        Public HighWord As Int16

    End Structure

    ''' <summary>
    ''' Value overlaps both bytes in the same way that IntegerParts overlays its two halves.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Private Structure WordBytes ' used to split a word into two bytes
        <System.Runtime.InteropServices.FieldOffset(0)> _
        Public Value As UInt16
        <System.Runtime.InteropServices.FieldOffset(0)> _
        Public Low As Byte
        <System.Runtime.InteropServices.FieldOffset(1)> _
        Public High As Byte

    End Structure

End Module

''' <summary>
''' Holds three fixed Guid values as shared read-only fields; the private constructor keeps the
''' class from being instantiated.
''' </summary>
Friend NotInheritable Class GuidConstants

    Private Sub New()
    End Sub

    Public Shared ReadOnly FirstGuid As System.Guid = New System.Guid(2477617451UI, CType(55968, System.UInt16), CType(20478, System.UInt16), CType(188, Byte), CType(129, Byte), CType(176, Byte), CType(206, Byte), CType(80, Byte), CType(15, Byte), CType(205, Byte), CType(217, Byte))
    Public Shared ReadOnly SecondGuid As System.Guid = New System.Guid(91538589, CType(23300, System.Int16), CType(19221, System.Int16), CType(165, Byte), CType(66, Byte), CType(174, Byte), CType(40, Byte), CType(32, Byte), CType(48, Byte), CType(17, Byte), CType(123, Byte))
    Public Shared ReadOnly ThirdGuid As System.Guid = New System.Guid(2824420613UI, CType(3139, System.UInt16), CType(18820, System.UInt16), CType(154, Byte), CType(99, Byte), CType(151, Byte), CType(175, Byte), CType(158, Byte), CType(2, Byte), CType(196, Byte), CType(192, Byte))

End Class
