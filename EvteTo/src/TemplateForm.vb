' Lets the user pick a gauge template (a .gauge file in the Settings folder beside the log
' folder), preview it in GaugeContainer1, map each gauge pointer or indicator to one named value
' through ContextMenu1, and open a DocumentSession built from those mappings. Loading selects
' "Default" through PopulateTemplates; setting the combo's SelectedIndex raises
' cboTemplates_SelectedIndexChanged, which loads the file, checks its image links, restores the
' saved size and rebuilds the mapping menu. The mapping state lives only in the Checked flags of
' the menu items, and gauges are tied to their menus purely by caption text through
' luReturnMenuByName. The gauge wizard edits the preview container in place, and closing it leads
' to wiz_closed, which saves the template and reloads the list.
Imports Dundas.Gauges.WinControl
Imports System.IO
Imports Dundas.Gauges.Wizard
Imports EvteTo.Globals

Friend NotInheritable Class TemplateForm

    ''' <summary>
    ''' MDI parent for sessions opened by cmdAdd_Click; stays Nothing when the parameterless
    ''' constructor is used, and the session is then shown without an MDI parent.
    ''' </summary>
    Private m_ParentForm As MainForm4

    ''' <summary>
    ''' Stores the caller's form after InitializeComponent so that cmdAdd_Click can later make each
    ''' new session an MDI child of it.
    ''' </summary>
    Sub New(ByRef frm As MainForm4)

        m_ParentForm = Nothing

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ParentForm = frm
    End Sub

    ''' <summary>
    ''' Used when no parent form is supplied, so sessions opened from this form only get the main
    ''' form as Owner.
    ''' </summary>
    Sub New()

        m_ParentForm = Nothing

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Form1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If GaugeContainer1.Height < 10 Or (GaugeContainer1.Width < 10) Then

        End If

    End Sub

    ''' <summary>
    ''' Asks for the "Default" template; if Default.gauge exists in the Settings folder it is
    ''' selected and, through the selection event, previewed at once.
    ''' </summary>
    Private Sub Form1_load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SelectTemplate("Default")
    End Sub

    ''' <summary>
    ''' Thin entry point for callers; the name is compared against file names without the .gauge
    ''' extension.
    ''' </summary>
    Public Sub SelectTemplate(ByVal target_template_name As String)

        Call PopulateTemplates(target_template_name)
    End Sub

    ''' <summary>
    ''' Refills the combo from disk and selects the file whose name without extension equals
    ''' target_template_name; when none matches, nothing is selected and the preview is not
    ''' reloaded. Directory.GetFiles does not promise any order, so the list order follows whatever
    ''' the file system returns.
    ''' </summary>
    Public Sub PopulateTemplates(ByVal target_template_name As String)

        Call cboTemplates.Items.Clear()
        ' The "\..\" step makes Settings a sibling of the log folder, e.g. a LogFolder of
        ' C:\App\Logs gives C:\App\Logs\..\Settings\, which resolves to C:\App\Settings\.
        Dim files() As String = Directory.GetFiles(CStr(ScanUtilities.LogFolder & "\..\Settings\"), "*.gauge")

        Dim i As Integer
        For i = 0 To files.Length - 1
            If Path.GetFileNameWithoutExtension(files(i)) = target_template_name Then
                ' Items.Add returns the new item's index, and assigning it to SelectedIndex raises
                ' SelectedIndexChanged, which loads that template. Example: files A.gauge and
                ' Default.gauge with target "Default" give A at index 0 and Default added at index
                ' 1 and selected.
                cboTemplates.SelectedIndex = cboTemplates.Items.Add(Path.GetFileNameWithoutExtension(files(i)))
            Else
                Call cboTemplates.Items.Add(Path.GetFileNameWithoutExtension(files(i)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the whole context menu for the current preview: one top-level item per pointer of
    ''' every linear and circular gauge, one per state indicator and one per numeric indicator, each
    ''' holding a submenu of all named values, followed by the two image commands. Clearing first
    ''' drops every earlier check mark, so all mappings reset whenever a template is loaded or
    ''' saved. Captions built here must stay identical to the ones OnDatFormTypeChosen and
    ''' cmdAdd_Click rebuild for luReturnMenuByName.
    ''' </summary>
    Public Sub RebuildGaugeMenu()
        'Populate the context menu that allow us to set the "active gauges"
        Me.ContextMenu1.MenuItems.Clear()
        Dim activefroms_menu As System.Windows.Forms.MenuItem
        ' The menu opens with a separator; the variable is then reused for each gauge item created
        ' below.
        activefroms_menu = Me.ContextMenu1.MenuItems.Add("-")
        For Each chosen_gauge As Dundas.Gauges.WinControl.LinearGauge In GaugeContainer1.LinearGauges
            For Each pointer As Dundas.Gauges.WinControl.LinearPointer In chosen_gauge.Pointers
                ' Caption has the form "Set active form for gauge: Gauge1.Pointer1". Two gauges
                ' that produced the same caption would both resolve to the first matching item in
                ' luReturnMenuByName.
                activefroms_menu = Me.ContextMenu1.MenuItems.Add("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)
                AddDataItemMenus(activefroms_menu)
            Next
        Next
        For Each chosen_gauge As Dundas.Gauges.WinControl.CircularGauge In GaugeContainer1.CircularGauges
            For Each pointer As Dundas.Gauges.WinControl.CircularPointer In chosen_gauge.Pointers
                activefroms_menu = Me.ContextMenu1.MenuItems.Add("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)
                AddDataItemMenus(activefroms_menu)
            Next
        Next
        ' State indicators have no pointer collection, so their caption carries only the indicator
        ' name.
        For Each sci As Dundas.Gauges.WinControl.StateIndicator In GaugeContainer1.StateIndicators
            activefroms_menu = Me.ContextMenu1.MenuItems.Add("Set active form for gauge: " & sci.Name)
            AddDataItemMenus(activefroms_menu)
        Next
        For Each ni As Dundas.Gauges.WinControl.NumericIndicator In GaugeContainer1.NumericIndicators
            ' Numeric indicators use the shorter prefix "Set active form for : ", and cmdAdd_Click
            ' looks them up with the same prefix; changing one without the other breaks the
            ' lookup.
            activefroms_menu = Me.ContextMenu1.MenuItems.Add("Set active form for : " & ni.Name)
            AddDataItemMenus(activefroms_menu)
        Next

        ' Clear also removed the designer's image commands, so they are appended again after a
        ' closing separator on every rebuild.
        Me.ContextMenu1.MenuItems.Add("-")
        Me.ContextMenu1.MenuItems.Add(Me.mnuChangeGaugeImages)
        Me.ContextMenu1.MenuItems.Add(Me.mnuSaveGaugeImagestoTemplate)
    End Sub

    ''' <summary>
    ''' Adds one child per entry in ScanUtilities.NamedValues, captioned with its SourceName. That
    ''' caption is later handed to the ScanUtilities lookups to obtain the key and range, so it acts
    ''' as the data item's identifier. All children share OnDatFormTypeChosen; an empty NamedValues
    ''' leaves the gauge item with nothing to map.
    ''' </summary>
    Public Sub AddDataItemMenus(ByVal active_gauge_menu As System.Windows.Forms.MenuItem)

        For Each ft As ExpressionSettings In ScanUtilities.NamedValues
            Call active_gauge_menu.MenuItems.Add(ft.SourceName, New System.EventHandler(AddressOf Me.OnDatFormTypeChosen))
        Next

    End Sub

    ''' <summary>
    ''' Gives each gauge's submenu radio-like behaviour with the option of none: siblings are
    ''' unchecked and the clicked item is toggled, so at most one named value per gauge item is
    ''' checked. It then re-applies the scale range of every linear and circular gauge from its
    ''' checked item, so the preview shows the range the mapping will use.
    ''' </summary>
    Private Sub OnDatFormTypeChosen(ByVal sender As Object, ByVal e As System.EventArgs)
        'When we click menu items, they remain locked in the "checked" position.
        'Therefore, we need to force all but the selected item to uncheck.
        Dim clicked_mnuitem As System.Windows.Forms.MenuItem = CType(sender, System.Windows.Forms.MenuItem)
        ' Parent is the gauge item that owns this submenu, so only the other named values for the
        ' same pointer are cleared; selections on other gauges are untouched.
        For Each mnuitem As System.Windows.Forms.MenuItem In clicked_mnuitem.Parent.MenuItems
            If mnuitem IsNot clicked_mnuitem Then mnuitem.Checked = False
        Next
        'toggle the selection state of the current item.
        If clicked_mnuitem.Checked = True Then
            clicked_mnuitem.Checked = False  'deselect the current item
        Else
            clicked_mnuitem.Checked = True 'select the current item.
        End If
        ' Every gauge is refreshed, not only the clicked one. Pointers of one gauge share
        ' Scales(0), so when several are mapped the last pointer visited wins: Gauge1 with
        ' Pointer1 on A and Pointer2 on B ends with B's range.
        For Each chosen_gauge As Dundas.Gauges.WinControl.LinearGauge In GaugeContainer1.LinearGauges

            For Each pointer As Dundas.Gauges.WinControl.LinearPointer In chosen_gauge.Pointers
                Dim activefroms_menu As System.Windows.Forms.MenuItem
                ' The caption is rebuilt exactly as in RebuildGaugeMenu so the lookup returns the
                ' item made for this pointer; a caption that is not present gives Nothing.
                activefroms_menu = luReturnMenuByName("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)

                For Each mnuitem_bis As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                    If mnuitem_bis.Checked = True Then
                        ' Minimum and maximum come from ScanUtilities lookups on the named value's
                        ' caption; only the first scale of the gauge is changed, and a pointer
                        ' with nothing checked leaves the scale as it was.
                        chosen_gauge.Scales(0).Minimum = ScanUtilities.GetQuaternaryNumber(mnuitem_bis.Text)
                        chosen_gauge.Scales(0).Maximum = ScanUtilities.GetQuinaryNumber(mnuitem_bis.Text)
                        Exit For
                    End If
                Next
            Next
        Next
        ' Same range update for circular gauges; state and numeric indicators get no range update
        ' here because they have no scale.
        For Each chosen_gauge As Dundas.Gauges.WinControl.CircularGauge In GaugeContainer1.CircularGauges
            For Each pointer As Dundas.Gauges.WinControl.CircularPointer In chosen_gauge.Pointers

                Dim activefroms_menu As System.Windows.Forms.MenuItem
                activefroms_menu = luReturnMenuByName("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)

                For Each mnuitem_bis As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                    If mnuitem_bis.Checked = True Then
                        chosen_gauge.Scales(0).Minimum = ScanUtilities.GetQuaternaryNumber(mnuitem_bis.Text)
                        chosen_gauge.Scales(0).Maximum = ScanUtilities.GetQuinaryNumber(mnuitem_bis.Text)
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Validates the selection and refresh rate, stores the form size for this template, then
    ''' builds a DocumentSession holding one GaugeDataItem per mapped pointer or indicator. If
    ''' nothing is mapped it stops with a message; otherwise it registers and shows the session and
    ''' copies the preview's image settings into it.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim target_dataitems_added As Boolean = False
        If Me.cboTemplates.SelectedItem = String.Empty Then
            Call MessageBox.Show("Please select a template to apply. If there is no template available, please create a new template.")
            Call Me.cboTemplates.Focus()
            Exit Sub
        ElseIf Not IsNumeric(txtRefreshRate.Text) Then
            Call MessageBox.Show("The refresh rate value must be a numeric value between 0 and 100.", "EvteTo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call txtRefreshRate.Focus()
            Exit Sub
        ElseIf CInt(txtRefreshRate.Text) > 100 Or CInt(txtRefreshRate.Text) < 0 Then
            Call MessageBox.Show("The refresh rate value must be a numeric value between 0 and 100.", "EvteTo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call txtRefreshRate.Focus()
            Exit Sub
        End If

        ' Size is stored under "<template>.height" and "<template>.width" in the FormLocations
        ' section, where cboTemplates_SelectedIndexChanged reads it back; it is written even if
        ' the mapping check below later refuses to open the session.
        ScanUtilities.AppSettings.SetValue("FormLocations", Me.cboTemplates.Text & ".height", Me.Height)
        ScanUtilities.AppSettings.SetValue("FormLocations", Me.cboTemplates.Text & ".width", Me.Width)

        ' The session receives the template path, two zeros, the preview container's current
        ' height and width, and the validated refresh rate as a Double.
        Dim ftm As New DocumentSession(ScanUtilities.LogFolder & "\..\Settings\" & Me.cboTemplates.Text & ".gauge", 0, 0, Me.GaugeContainer1.Height, Me.GaugeContainer1.Width, CDbl(Me.txtRefreshRate.Text))

        ' For each pointer, only the first checked named value becomes a data item;
        ' OnDatFormTypeChosen keeps at most one checked per gauge item, and Exit For stops the
        ' search there.
        For Each chosen_gauge As Dundas.Gauges.WinControl.LinearGauge In GaugeContainer1.LinearGauges
            For Each pointer As Dundas.Gauges.WinControl.LinearPointer In chosen_gauge.Pointers
                Dim activefroms_menu As System.Windows.Forms.MenuItem
                activefroms_menu = luReturnMenuByName("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)
                For Each mnuitem As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                    If mnuitem.Checked = True Then
                        ' Fields are assigned right after = Nothing, which relies on GaugeDataItem
                        ' being a value type, so each tmp starts as a fresh default value.
                        Dim tmp As GaugeDataItem = Nothing
                        tmp.GaugeType = gType.LinearGauge
                        tmp.GaugeName = chosen_gauge.Name
                        tmp.GaugePointerName = pointer.Name
                        tmp.DataItem = mnuitem.Text
                        ' DataItem keeps the caption, and the key and range are derived from it;
                        ' the gauge's scale is also set so the preview matches what the session is
                        ' given.
                        tmp.DataKey = ScanUtilities.GetStringValue(tmp.DataItem)
                        tmp.Min = ScanUtilities.GetQuaternaryNumber(tmp.DataItem)
                        tmp.Max = ScanUtilities.GetQuinaryNumber(tmp.DataItem)
                        chosen_gauge.Scales(0).Minimum = tmp.Min
                        chosen_gauge.Scales(0).Maximum = tmp.Max
                        ftm.GaugeData.Add(tmp)
                        target_dataitems_added = True
                        Exit For
                    End If
                Next
            Next
        Next
        ' Circular gauges follow the same pattern as linear ones, tagged with gType.CircularGauge.
        For Each chosen_gauge As Dundas.Gauges.WinControl.CircularGauge In GaugeContainer1.CircularGauges
            For Each pointer As Dundas.Gauges.WinControl.CircularPointer In chosen_gauge.Pointers
                Dim activefroms_menu As System.Windows.Forms.MenuItem
                activefroms_menu = luReturnMenuByName("Set active form for gauge: " & chosen_gauge.Name & "." & pointer.Name)
                For Each mnuitem As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                    If mnuitem.Checked = True Then
                        Dim tmp As GaugeDataItem = Nothing
                        tmp.GaugeType = gType.CircularGauge
                        tmp.GaugeName = chosen_gauge.Name
                        tmp.GaugePointerName = pointer.Name
                        tmp.DataItem = mnuitem.Text
                        tmp.DataKey = ScanUtilities.GetStringValue(tmp.DataItem)
                        tmp.Min = ScanUtilities.GetQuaternaryNumber(tmp.DataItem)
                        tmp.Max = ScanUtilities.GetQuinaryNumber(tmp.DataItem)
                        chosen_gauge.Scales(0).Minimum = tmp.Min
                        chosen_gauge.Scales(0).Maximum = tmp.Max
                        ftm.GaugeData.Add(tmp)
                        target_dataitems_added = True
                        Exit For
                    End If
                Next
            Next
        Next

        ' State indicators have no pointers, so the indicator's own name fills GaugePointerName,
        ' and no scale is touched.
        For Each sci As Dundas.Gauges.WinControl.StateIndicator In GaugeContainer1.StateIndicators
            Dim activefroms_menu As System.Windows.Forms.MenuItem
            activefroms_menu = luReturnMenuByName("Set active form for gauge: " & sci.Name)
            For Each mnuitem As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                If mnuitem.Checked = True Then
                    Dim tmp As GaugeDataItem = Nothing
                    tmp.GaugeType = gType.StateIndicator
                    tmp.GaugeName = sci.Name
                    tmp.GaugePointerName = sci.Name
                    tmp.DataItem = mnuitem.Text
                    tmp.DataKey = ScanUtilities.GetStringValue(tmp.DataItem)
                    tmp.Min = ScanUtilities.GetQuaternaryNumber(tmp.DataItem)
                    tmp.Max = ScanUtilities.GetQuinaryNumber(tmp.DataItem)
                    ftm.GaugeData.Add(tmp)
                    target_dataitems_added = True
                    Exit For
                End If
            Next
        Next
        ' Lookup uses the numeric-indicator prefix built in RebuildGaugeMenu; the loop variable
        ' here holds a NumericIndicator despite its name.
        For Each sci As Dundas.Gauges.WinControl.NumericIndicator In GaugeContainer1.NumericIndicators
            Dim activefroms_menu As System.Windows.Forms.MenuItem
            activefroms_menu = luReturnMenuByName("Set active form for : " & sci.Name)
            For Each mnuitem As System.Windows.Forms.MenuItem In activefroms_menu.MenuItems
                If mnuitem.Checked = True Then
                    Dim tmp As GaugeDataItem = Nothing
                    tmp.GaugeType = gType.NumericIndicator
                    tmp.GaugeName = sci.Name
                    tmp.GaugePointerName = sci.Name
                    tmp.DataItem = mnuitem.Text
                    tmp.DataKey = ScanUtilities.GetStringValue(tmp.DataItem)
                    tmp.Min = ScanUtilities.GetQuaternaryNumber(tmp.DataItem)
                    tmp.Max = ScanUtilities.GetQuinaryNumber(tmp.DataItem)
                    ftm.GaugeData.Add(tmp)
                    target_dataitems_added = True
                    Exit For
                End If
            Next
        Next

        ' With no mapping at all, the session built above is neither added to OpenSessions nor
        ' shown.
        If Not target_dataitems_added = True Then
            Call MessageBox.Show("You have not mapped any data items to this template. Please map at least one item before continuing.", "EvteTo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The session is registered before it is shown; its Owner is the application's main form,
        ' and it becomes an MDI child only when a parent form was passed to the constructor.
        ScanUtilities.OpenSessions.Add(ftm)
        ftm.Owner = AppHost.GetCurrent().GetMainForm()
        If Not (Me.m_ParentForm Is Nothing) Then
            ftm.MdiParent = Me.m_ParentForm
        End If
        ftm.Show()

        ' Image settings are copied after Show, pairing the i-th image, gauge and pointer of the
        ' preview with the i-th of the session, so both containers must hold the same collections
        ' in the same order. This carries over image edits made through SetConImage or cleared by
        ' validateTemplateImagesPaths that were never saved to the .gauge file.
        ftm.GaugeContainer1.TopImage = Me.GaugeContainer1.TopImage
        ftm.GaugeContainer1.TopImageTransColor = Color.White
        For i = 0 To Me.GaugeContainer1.Images.Count - 1
            ftm.GaugeContainer1.Images(i).Image = Me.GaugeContainer1.Images(i).Image
            ftm.GaugeContainer1.Images(i).ImageTransColor = Color.White
            ftm.GaugeContainer1.Images(i).ResizeMode = Dundas.Gauges.WinControl.ResizeMode.AutoFit
        Next

        For i = 0 To Me.GaugeContainer1.CircularGauges.Count - 1
            ftm.GaugeContainer1.CircularGauges(i).BackFrame.Image = Me.GaugeContainer1.CircularGauges(i).BackFrame.Image
            ftm.GaugeContainer1.CircularGauges(i).BackFrame.ImageTransColor = Color.White
            ftm.GaugeContainer1.CircularGauges(i).BackFrame.BorderColor = Color.Transparent
            ' The pointer loop bound comes from the session's gauge while values are read from the
            ' preview's gauge with the same indices.
            For j = 0 To ftm.GaugeContainer1.CircularGauges(i).Pointers.Count - 1
                ftm.GaugeContainer1.CircularGauges(i).Pointers(j).Image = Me.GaugeContainer1.CircularGauges(i).Pointers(j).Image
                ftm.GaugeContainer1.CircularGauges(i).Pointers(j).ImageTransColor = Color.White
                ftm.GaugeContainer1.CircularGauges(i).Pointers(j).CapImage = Me.GaugeContainer1.CircularGauges(i).Pointers(j).CapImage
                ftm.GaugeContainer1.CircularGauges(i).Pointers(j).CapImageTransColor = Color.White
            Next
        Next

        ' Linear gauges get backdrop and pointer images copied; they have no cap image to copy.
        For i = 0 To Me.GaugeContainer1.LinearGauges.Count - 1
            ftm.GaugeContainer1.LinearGauges(i).BackFrame.Image = Me.GaugeContainer1.LinearGauges(i).BackFrame.Image
            ftm.GaugeContainer1.LinearGauges(i).BackFrame.ImageTransColor = Color.White
            ftm.GaugeContainer1.LinearGauges(i).BackFrame.BorderColor = Color.Transparent
            For j = 0 To ftm.GaugeContainer1.LinearGauges(i).Pointers.Count - 1
                ftm.GaugeContainer1.LinearGauges(i).Pointers(j).Image = Me.GaugeContainer1.LinearGauges(i).Pointers(j).Image
                ftm.GaugeContainer1.LinearGauges(i).Pointers(j).ImageTransColor = Color.White
            Next
        Next
    End Sub

    ''' <summary>
    ''' Linear search over the top-level items of ContextMenu1 only, comparing the whole caption;
    ''' returns the first match, or Nothing when no caption matches. Submenus are not searched.
    ''' </summary>
    Private Function luReturnMenuByName(ByVal target_mnu_name As String) As System.Windows.Forms.MenuItem
        For Each mnu As System.Windows.Forms.MenuItem In Me.ContextMenu1.MenuItems
            If mnu.Text = target_mnu_name Then
                Return mnu
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Closing discards the current mappings, since they exist only as menu check marks.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the selected .gauge file into the preview. If loading throws, the message is shown and
    ''' the method returns before the image checks, resizing and menu rebuild, leaving the previous
    ''' menu in place. After a load, the size saved by cmdAdd_Click is restored, with the current
    ''' size as the default when no key exists.
    ''' </summary>
    Private Sub cboTemplates_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTemplates.SelectedIndexChanged
        If Me.cboTemplates.SelectedItem <> String.Empty Then
            Try
                GaugeContainer1.Serializer.Load(ScanUtilities.LogFolder & "\..\Settings\" & cboTemplates.Text & ".gauge")
            Catch ex As System.Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            ' The returned flag is ignored; missing images are reported to the user and unlinked
            ' inside the method.
            Call validateTemplateImagesPaths()
            Me.Height = ScanUtilities.AppSettings.GetInt("FormLocations", Me.cboTemplates.Text & ".height", Me.Height)
            Me.Width = ScanUtilities.AppSettings.GetInt("FormLocations", Me.cboTemplates.Text & ".width", Me.Width)
            ' The container is fitted inside the preview group box with fixed margins, measured
            ' after the form size is restored; a group box of 300 by 400 gives a container 280
            ' high and 388 wide.
            Me.GaugeContainer1.Height = Me.groupboxTemplatePreview.Height - 20
            Me.GaugeContainer1.Width = Me.groupboxTemplatePreview.Width - 12
            Me.GaugeContainer1.Visible = True


            ' Each template has its own gauges and pointers, so the mapping menu must be rebuilt
            ' from the newly loaded container.
            Call RebuildGaugeMenu()
        End If
    End Sub
    ''' <summary>
    ''' Checks the container's top image and, for each circular gauge, its backdrop, pointer images
    ''' and pointer cap images; each path whose file does not exist is cleared and reported, and the
    ''' result is False if any link was cleared. Linear gauge images are not examined. Clearing
    ''' changes only the in-memory container until the template is saved again.
    ''' </summary>
    Private Function validateTemplateImagesPaths() As Boolean
        Dim tr As Boolean = True
        Dim tmp_image_path As String = Me.GaugeContainer1.TopImage.ToString
        ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty string, so
        ' an empty path is skipped rather than checked on disk.
        If Not tmp_image_path = Nothing Then
            ' File.Exists resolves a relative path against the current working directory and
            ' returns False for a path it cannot check.
            If Not File.Exists(tmp_image_path) Then
                Me.GaugeContainer1.TopImage = String.Empty
                MsgBox(" The template image, " & tmp_image_path & "  was not found. EvteTo will remove the link to this image in the template, and you will need to re-select or create a new image for this link.")
                tr = False
            End If
        End If
        For i = 0 To Me.GaugeContainer1.CircularGauges.Count - 1
            tmp_image_path = Me.GaugeContainer1.CircularGauges(i).BackFrame.Image
            If Not tmp_image_path = Nothing Then
                If Not File.Exists(tmp_image_path) Then
                    Me.GaugeContainer1.CircularGauges(i).BackFrame.Image = String.Empty
                    MsgBox(" The template image, " & tmp_image_path & "  was not found. EvteTo will remove the link to this image in the template, and you will need to re-select or create a new image for this link.")
                    tr = False
                End If
            End If
            For j = 0 To Me.GaugeContainer1.CircularGauges(i).Pointers.Count - 1
                tmp_image_path = Me.GaugeContainer1.CircularGauges(i).Pointers(j).Image
                If Not tmp_image_path = Nothing Then
                    If Not File.Exists(tmp_image_path) Then
                        Me.GaugeContainer1.CircularGauges(i).Pointers(j).Image = String.Empty
                        MsgBox(" The template image, " & tmp_image_path & "  was not found. EvteTo will remove the link to this image in the template, and you will need to re-select or create a new image for this link.")
                        tr = False
                    End If
                End If
                tmp_image_path = Me.GaugeContainer1.CircularGauges(i).Pointers(j).CapImage
                If Not tmp_image_path = Nothing Then
                    If Not File.Exists(tmp_image_path) Then
                        Me.GaugeContainer1.CircularGauges(i).Pointers(j).CapImage = String.Empty
                        MsgBox(" The image pointer cap, " & tmp_image_path & "  was not found. EvteTo will remove the link to this image in the template, and you will need to re-select or create a new image for this link.")
                        tr = False
                    End If
                End If
            Next
        Next
        Return tr
    End Function

    ''' <summary>
    ''' WithEvents lets wiz_closed handle the Closed event of whichever wizard instance the field
    ''' currently holds; each reassignment below moves the handler to the new instance.
    ''' </summary>
    Private WithEvents wiz As DundasGaugeWizardForm

    ''' <summary>
    ''' Opens the wizard on the preview container itself, so its edits appear in the preview; this
    ''' path passes False to SetGaugeControl, while editing passes True. Closing the wizard triggers
    ''' the save flow in wiz_closed.
    ''' </summary>
    Private Sub cmdCreateNewTemplate_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCreateNewTemplate.LinkClicked
        wiz = New DundasGaugeWizardForm
        wiz.SetGaugeControl(Me.GaugeContainer1, False)
        wiz.Show()
    End Sub

    ''' <summary>
    ''' Saves the preview container as a template and refreshes the list and menu. It also runs from
    ''' mnuSaveGaugeImagestoTemplate_Click, where the sender is a menu item rather than the wizard.
    ''' </summary>
    Private Sub wiz_closed(ByVal sender As Object, ByVal a As System.EventArgs) Handles wiz.Closed

        ' The loop ends after one pass. Cancelling the save dialog and answering No reopens the
        ' template editor, and answering Yes saves the template under its current name, or
        ' Default when none is selected.
        Do
            Dim dlg As SaveFileDialog
            dlg = New SaveFileDialog
            dlg.Title = "Save Template As ..."
            dlg.InitialDirectory = ScanUtilities.LogFolder & "\..\Settings\"
            dlg.Filter = "Template Files|*.gauge"
            dlg.OverwritePrompt = True
            ' Only the chosen file name is kept: picking C:\Temp\Dash.xyz saves
            ' Settings\Dash.gauge, whatever folder was browsed. Reselecting the name through
            ' PopulateTemplates reloads the preview from the file just written.
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Call Me.GaugeContainer1.Serializer.Save(ScanUtilities.LogFolder & "\..\Settings\" & Path.GetFileNameWithoutExtension(dlg.FileName) & ".gauge")
                Call PopulateTemplates(Path.GetFileNameWithoutExtension(dlg.FileName))
                Call RebuildGaugeMenu()
            Else
                ' Answering No reopens the wizard in edit mode and leaves without saving; that
                ' wizard's own close brings the user back here.
                If System.Windows.Forms.MessageBox.Show("Want to save the template in it's existing or default location? (selecting no will cause you to be redirect back into the template editor.", "Save Template", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    wiz = New DundasGaugeWizardForm
                    wiz.SetGaugeControl(Me.GaugeContainer1, True)
                    wiz.Show()
                    Exit Sub
                End If
                ' Falls back to "Default" when the combo holds no text, and overwrites any
                ' existing file of that name without asking.
                Dim tmpl_name As String = Me.cboTemplates.Text
                If tmpl_name = String.Empty Then tmpl_name = "Default"
                Call Me.GaugeContainer1.Serializer.Save(ScanUtilities.LogFolder & "\..\Settings\" & tmpl_name & ".gauge")
                Call PopulateTemplates(tmpl_name)
                Call RebuildGaugeMenu()
            End If
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Editing requires a selected template, because the wizard works on whatever that template
    ''' loaded into the preview.
    ''' </summary>
    Private Sub cmdEditTemplate_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdEditTemplate.LinkClicked
        If Me.cboTemplates.SelectedItem = String.Empty Then
            Call MessageBox.Show("Please select a template to edit.")
            Call Me.cboTemplates.Focus()
        Else
            wiz = New DundasGaugeWizardForm
            wiz.SetGaugeControl(Me.GaugeContainer1, True)
            wiz.Show()
        End If
    End Sub

    ''' <summary>
    ''' Process.Start on a folder path opens it in the shell's file browser, so users can manage
    ''' .gauge files directly.
    ''' </summary>
    Private Sub cmdOpenFolder_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdOpenFolder.LinkClicked
        System.Diagnostics.Process.Start(ScanUtilities.LogFolder & "\..\Settings\")
    End Sub

    ''' <summary>
    ''' Rebuilds the image submenus each time they open. Container images get one item per image;
    ''' each circular gauge gets Set Backdrop Image, Set Pointers Images and Set Pointer Cap Image,
    ''' the last two with one child per pointer; linear gauges get the first two. SetConImage works
    ''' out its target from an item's caption, its ancestors' captions and each level's Index, so
    ''' this order must match the gauge and pointer collection order. Empty categories are disabled.
    ''' </summary>
    Private Sub ContextMenuGaugeContainerImages_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangeGaugeImages.Popup
        Me.mnuContainerImages.MenuItems.Clear()
        Me.mnuCircularGauges.MenuItems.Clear()
        Me.mnuLinearGauges.MenuItems.Clear()
        For Each img As Dundas.Gauges.WinControl.GaugeImage In Me.GaugeContainer1.Images
            Dim submenu As New System.Windows.Forms.MenuItem(img.Name)
            AddHandler submenu.Click, AddressOf Me.SetConImage
            mnuContainerImages.MenuItems.Add(submenu)
        Next
        mnuContainerImages.Enabled = (mnuContainerImages.MenuItems.Count > 0)
        For Each cgauge As Dundas.Gauges.WinControl.CircularGauge In Me.GaugeContainer1.CircularGauges
            Dim submenu As New System.Windows.Forms.MenuItem(cgauge.Name)
            Dim setBkdgMnuItm As New System.Windows.Forms.MenuItem("Set Backdrop Image")
            AddHandler setBkdgMnuItm.Click, AddressOf Me.SetConImage
            Dim SetPointerImgMnuItm As New System.Windows.Forms.MenuItem("Set Pointers Images")
            AddHandler SetPointerImgMnuItm.Click, AddressOf Me.SetConImage
            For Each pnt As Dundas.Gauges.WinControl.CircularPointer In cgauge.Pointers
                Dim mnuitem As New System.Windows.Forms.MenuItem(pnt.Name)
                AddHandler mnuitem.Click, AddressOf Me.SetConImage
                SetPointerImgMnuItm.MenuItems.Add(mnuitem)
            Next
            If SetPointerImgMnuItm.MenuItems.Count = 0 Then
                SetPointerImgMnuItm.Enabled = False
            End If
            Dim setCapImgMnuItm As New System.Windows.Forms.MenuItem("Set Pointer Cap Image")
            AddHandler setCapImgMnuItm.Click, AddressOf Me.SetConImage
            For Each pnt As Dundas.Gauges.WinControl.CircularPointer In cgauge.Pointers
                Dim mnuitem As New System.Windows.Forms.MenuItem(pnt.Name)
                AddHandler mnuitem.Click, AddressOf Me.SetConImage
                setCapImgMnuItm.MenuItems.Add(mnuitem)
            Next
            If setCapImgMnuItm.MenuItems.Count = 0 Then
                setCapImgMnuItm.Enabled = False
            End If
            submenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {setBkdgMnuItm, SetPointerImgMnuItm, setCapImgMnuItm})
            mnuCircularGauges.MenuItems.Add(submenu)
        Next
        mnuCircularGauges.Enabled = (mnuCircularGauges.MenuItems.Count > 0)
        For Each lgauge As Dundas.Gauges.WinControl.LinearGauge In Me.GaugeContainer1.LinearGauges
            Dim submenu As New System.Windows.Forms.MenuItem(lgauge.Name)
            Dim setBkdgMnuItm As New System.Windows.Forms.MenuItem("Set Backdrop Image")
            AddHandler setBkdgMnuItm.Click, AddressOf Me.SetConImage
            Dim SetPointerImgMnuItm As New System.Windows.Forms.MenuItem("Set Pointers Images")
            AddHandler SetPointerImgMnuItm.Click, AddressOf Me.SetConImage
            For Each pnt As Dundas.Gauges.WinControl.LinearPointer In lgauge.Pointers
                Dim mnuitem As New System.Windows.Forms.MenuItem(pnt.Name)
                AddHandler mnuitem.Click, AddressOf Me.SetConImage
                SetPointerImgMnuItm.MenuItems.Add(mnuitem)
            Next
            If SetPointerImgMnuItm.MenuItems.Count = 0 Then
                SetPointerImgMnuItm.Enabled = False
            End If
            submenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {setBkdgMnuItm, SetPointerImgMnuItm})
            mnuLinearGauges.MenuItems.Add(submenu)
        Next
        mnuLinearGauges.Enabled = (mnuLinearGauges.MenuItems.Count > 0)
    End Sub

    ''' <summary>
    ''' Lets the user choose an image file and applies it to the target the clicked item stands for.
    ''' Image.FromFile tests that the file decodes, and Dispose releases the file. After any
    ''' exception the method reports it and calls itself, so the dialog reopens until a valid file
    ''' is chosen or the user cancels, which changes nothing.
    ''' </summary>
    Private Sub SetConImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim openFileDlg As New OpenFileDialog()
        openFileDlg.FileName = String.Empty
        openFileDlg.Filter = "Image files (*.jpg, *.gif, *.png, *.tif, *.emf, *.bmp)|*.jpg;*.gif;*.png;*.tif;*.emf;*.bmp"
        If openFileDlg.ShowDialog() = DialogResult.OK Then
            'need to verify that the selected file is a valid image file.
            Try
                Dim imageTest As System.Drawing.Image = System.Drawing.Image.FromFile(openFileDlg.FileName)
                imageTest.Dispose()
                ' For container images, the clicked item's Index within its submenu equals the
                ' image's index in GaugeContainer1.Images.
                If CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuContainerImages.Text Then
                    Me.GaugeContainer1.Images(CType(sender, System.Windows.Forms.MenuItem).Index).Image = openFileDlg.FileName
                    Me.GaugeContainer1.Images(CType(sender, System.Windows.Forms.MenuItem).Index).ImageTransColor = Color.White
                    Me.GaugeContainer1.Images(CType(sender, System.Windows.Forms.MenuItem).Index).ResizeMode = Dundas.Gauges.WinControl.ResizeMode.AutoFit
                ElseIf CType(sender, System.Windows.Forms.MenuItem).Text = "Set Backdrop Image" Then
                    If CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuCircularGauges.Text Then
                        Me.GaugeContainer1.CircularGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.Image = openFileDlg.FileName
                        Me.GaugeContainer1.CircularGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.ImageTransColor = Color.White
                        Me.GaugeContainer1.CircularGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.BorderColor = Color.Transparent
                    ElseIf CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuLinearGauges.Text Then
                        Me.GaugeContainer1.LinearGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.Image = openFileDlg.FileName
                        Me.GaugeContainer1.LinearGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.ImageTransColor = Color.White
                        Me.GaugeContainer1.LinearGauges(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).BackFrame.BorderColor = Color.Transparent
                    End If
                ElseIf CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = "Set Pointers Images" Then
                    If CType(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuCircularGauges.Text Then
                        Me.GaugeContainer1.CircularGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).Image = openFileDlg.FileName
                        Me.GaugeContainer1.CircularGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).ImageTransColor = Color.White

                    ElseIf CType(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuLinearGauges.Text Then
                        Me.GaugeContainer1.LinearGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).Image = openFileDlg.FileName
                        Me.GaugeContainer1.LinearGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).ImageTransColor = Color.White
                    End If
                ElseIf CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = "Set Pointer Cap Image" Then
                    If CType(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Text = Me.mnuCircularGauges.Text Then
                        Me.GaugeContainer1.CircularGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).CapImage = openFileDlg.FileName
                        Me.GaugeContainer1.CircularGauges(CType(CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.MenuItem).Index).Pointers(CType(sender, System.Windows.Forms.MenuItem).Index).CapImageTransColor = Color.White
                    End If
                End If
            Catch ex As System.Exception
                System.Windows.Forms.MessageBox.Show("Apologies. Either an incorrect file type was selected, or the image cannot be read. Please try again.", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                'and we redirect back to the code to pick another image
                SetConImage(sender, e)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Picks the container's top image with the same decode test and retry as SetConImage.
    ''' Cancelling while a top image is set offers to remove it, with No as the default button.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim openFileDlg As New OpenFileDialog()
        openFileDlg.FileName = String.Empty
        openFileDlg.Filter = "Image files (*.jpg, *.gif, *.png, *.tif, *.emf, *.bmp)|*.jpg;*.gif;*.png;*.tif;*.emf;*.bmp"
        If openFileDlg.ShowDialog() = DialogResult.OK Then
            'need to verify that the selected file is a valid image file.
            Try
                Dim imageTest As System.Drawing.Image = System.Drawing.Image.FromFile(openFileDlg.FileName)
                imageTest.Dispose()
                Me.GaugeContainer1.TopImage = openFileDlg.FileName
                Me.GaugeContainer1.TopImageTransColor = Color.White
            Catch ex As System.Exception
                System.Windows.Forms.MessageBox.Show("Apologies. Either an incorrect file type was selected, or the image cannot be read. Please try again.", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                'and we redirect back to the code to pick another image
                MenuItem2_Click(sender, e)
            End Try
        ElseIf Me.GaugeContainer1.TopImage <> String.Empty Then
            If System.Windows.Forms.MessageBox.Show("Do you want to remove the current top image?", String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Me.GaugeContainer1.TopImage = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves image edits by reusing the save flow of wiz_closed; the sender and event arguments are
    ''' passed through unused.
    ''' </summary>
    Private Sub mnuSaveGaugeImagestoTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveGaugeImagestoTemplate.Click
        wiz_closed(sender, e)
    End Sub

    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub
End Class
