' The other windows the main window opens (gauge workspace, tool window, row editor, options, tips), behind the licence gate.
Imports Dundas.Gauges.WinControl
Imports EvteTo.Globals

Public Class WindowTests

    Private Shared Function Record(ByVal column As String, ByVal value As Double) As DataRecord
        Dim table As New DataTable
        table.Columns.Add(column, GetType(Double))
        Dim r As New DataRecord
        r.SetRow(table.Rows.Add(value))
        Return r
    End Function

    <Fact>
    Public Sub SavedGaugeWorkspaceReopensWithItsWindowsAndGaugesFollowLoggedValues()
        Dim form As MainForm2 = OpenMainWindow()
        Dim folder As String = ScanUtilities.LogFolder
        Dim gauges As New GaugeContainer
        Dim dial As New CircularGauge With {.Name = "rpm"}
        dial.Pointers.Add(New CircularPointer With {.Name = "needle"})
        dial.Scales.Add(New GaugeScale)
        gauges.CircularGauges.Add(dial)
        gauges.Serializer.Save(folder & "dash.xml")
        ' The workspace keeps the bare name; a reopened gauge is read from LogFolder & hidden prefix & name & hidden extension.
        gauges.Serializer.Save(folder & StringTable.GetString(-1388902057) & "dash" & StringTable.GetString(-1388902389))
        Dim saved As New DocumentSession(folder & "dash.xml", 40, 30, 200, 300, 1.5)
        saved.GaugeData.Add(New GaugeDataItem With {.GaugeType = gType.CircularGauge, .GaugeName = "rpm", .GaugePointerName = "needle", .DataKey = "RPM", .Min = 0, .Max = 7000})
        ScanUtilities.OpenSessions.Clear()
        ScanUtilities.OpenSessions.Add(saved)
        CallPrivate(form, "SaveSessionToFile", folder & "Settings\dash.xml")

        form.LoadSessionFromFile(folder & "Settings\dash.xml")
        Dim session As DocumentSession = Assert.Single(ScanUtilities.OpenSessions)
        Try
            Assert.True(saved.IsDisposed And session.Visible)
            Dim reopened As CircularGauge = session.GetChartControl().CircularGauges("rpm")
            Assert.Equal(7000.0, reopened.Scales(0).Maximum)
            form.OnTableRecordReceived(Nothing, Record("RPM", 4000))
            Assert.Equal(4000.0, reopened.Pointers("needle").Value)
        Finally
            session.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MissingWorkspaceFileKeepsTheOpenWindowsAndReportsTheError()
        Dim form As MainForm2 = OpenMainWindow()
        Dim file As String = ScanUtilities.LogFolder & "dash.xml"
        Call New GaugeContainer().Serializer.Save(file)
        Dim open As New DocumentSession(file, 0, 0, 100, 100, 1)
        ScanUtilities.OpenSessions.Clear()
        ScanUtilities.OpenSessions.Add(open)
        Assert.Single(DismissingDialogs(Sub() form.LoadSessionFromFile(ScanUtilities.LogFolder & "Settings\none.xml")))
        Assert.False(open.IsDisposed)
        Assert.Same(open, Assert.Single(ScanUtilities.OpenSessions))
        Assert.True(IO.File.Exists(ScanUtilities.LogFolder & StringTable.egs(-1388865580)))
    End Sub

    <Fact>
    Public Sub ToolWindowShowsTheCurrentRow()
        Dim form As MainForm2 = OpenMainWindow()
        form.ToolWindowMenuItem.PerformClick()
        Assert.True(form.ToolWindow.Visible)
        CallPrivate(form, "UpdatePopupView", Record("RPM", 4000))
        Dim row As DataGridViewRow = Assert.Single(form.ToolWindow.gridRow.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow))
        Assert.Equal({"RPM", "4000"}, {row.Cells(0).Value, row.Cells(1).Value})
        form.ToolWindow.Hide()
    End Sub

    <Fact>
    Public Sub RowEditorSavesOnlyIntoAParameterListItFinds()
        Dim form As MainForm2 = OpenMainWindow()
        form.LoadFileList("Normal Collect", False, True)
        form.EcuComboBox.SelectedItem = "Normal Collect A"
        Dim catalog As String = ScanUtilities.ResourceStrings("Normal Collect A")
        Dim before As String = IO.File.ReadAllText(catalog)
        Dim editor As New EditRowDialog(form.EcuComboBox.Text, 0)
        editor.txtName.Text = "Boost"
        ' Under the placeholder strings the catalog's parameter list (a hidden XPath) is never found, so Save stops at its error box.
        Assert.Single(DismissingDialogs(Sub() CallPrivate(editor, "cmdSave_Click", editor, EventArgs.Empty)))
        Assert.NotEqual(DialogResult.OK, editor.DialogResult)
        Assert.Equal(before, IO.File.ReadAllText(catalog))
    End Sub

    <Fact>
    Public Sub OptionsDialogStoresItsSettings()
        Dim form As MainForm2 = OpenMainWindow()
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each options As OptionsDialog In Application.OpenForms.OfType(Of OptionsDialog)().ToList()
                                           options.chkYamaha.Checked = True
                                           options.numDelayA.Value = 25
                                           options.cmdOK.PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            form.OptionsMenuItem.PerformClick()
        End Using
        CallPrivate(form, "OnOptionsClick", form, EventArgs.Empty)
        ' A value keeps its own '=' signs and non-ASCII letters.
        ScanUtilities.AppSettings.SetValue("Tips", "note", "a=b " & ChrW(252))
        ScanUtilities.AppSettings.SaveToFile()
        Dim stored As New SettingsStore(ScanUtilities.LogFolder & "\Config\mainform.xml")
        Assert.Equal("a=b " & ChrW(252), stored.GetString("Tips", "note", String.Empty))
        Assert.True(stored.GetBool("Realtime", "Yamaha Filter", False))
        Assert.Equal(25, stored.GetInt("pidlist", "outputdelaydela", 0))
    End Sub

    <Fact>
    Public Sub TipsDialogShowsTheTipsFile()
        Dim form As MainForm2 = OpenMainWindow()
        IO.File.WriteAllText(ScanUtilities.LogFolder & "tips.xml", "<?xml version=""1.0""?><tips><tip><msgtext>A</msgtext><donateinc>first</donateinc></tip><tip><msgtext>B</msgtext><donateinc>second</donateinc></tip></tips>")
        Dim tips As DonationForm = Assert.IsType(Of DonationForm)(Assert.Single(DismissingDialogs(Sub() CallPrivate(form, "HandleOptionsClick", form, EventArgs.Empty))))
        Assert.Equal({"A", "first"}, {tips.Label1.Text, tips.Label2.Text})
        CallPrivate(tips, "next_tip_button_click", tips, EventArgs.Empty)
        Assert.Equal({"B", "second"}, {tips.Label1.Text, tips.Label2.Text})
    End Sub

    <Fact>
    Public Sub UntickingShowTipsKeepsTheTipsDialogFromOpeningAtTheNextStart()
        Dim form As MainForm2 = OpenMainWindow()
        Dim tips As New DonationForm
        tips.Show()
        tips.CheckBox1.Checked = False
        tips.Close()
        Assert.Empty(DismissingDialogs(Sub() CallPrivate(form, "HandleOptionsClick", form, EventArgs.Empty)))
    End Sub

    <Fact>
    Public Sub TipsDialogCopesWithAnEmptyOrTiplessFile()
        Dim form As MainForm2 = OpenMainWindow()
        Dim file As String = ScanUtilities.LogFolder & "tips.xml"
        IO.File.WriteAllText(file, String.Empty)
        Assert.Contains(DismissingDialogs(Sub() CallPrivate(form, "HandleOptionsClick", form, EventArgs.Empty)), Function(d) Not TypeOf d Is DonationForm)
        IO.File.WriteAllText(file, "<?xml version=""1.0""?><tips/>")
        Assert.IsType(Of DonationForm)(Assert.Single(DismissingDialogs(Sub() CallPrivate(form, "HandleOptionsClick", form, EventArgs.Empty))))
    End Sub

End Class
