' The video/GPS workspace's jobs (MainForm4): a video window recorded and its recording listed, a gauge from a template.
Imports EvteTo.Globals

Public Class WorkspaceTests

    ' Clicks item while a timer OKs the recorder's dialog and closes any other modal one (an error box); returns those.
    Private Shared Function Click(ByVal item As ToolStripItem) As List(Of Form)
        Dim errors As New List(Of Form)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           If TypeOf f Is ExportDialog Then CType(f, ExportDialog).ButtonOK.PerformClick() Else errors.Add(f) : f.Close()
                                       Next
                                   End Sub
            timer.Start()
            item.PerformClick()
        End Using
        Return errors
    End Function

    <Fact>
    Public Sub VideoWindowIsRecordedAndTheRecordingListedAndPlayed()
        NewDataFolder()
        Dim form As New MainForm4
        form.Show()
        ' A first start has no saved state; the title image and the recordings menu are still set up.
        Assert.NotNull(form.BackgroundImage)
        Assert.False(form.RecordingsToolStripMenuItem.Available)
        Assert.Empty(Click(form.AddVideoWindowToolStripMenuItem))
        Dim video As ChildWindowForm = form.MdiChildren.OfType(Of ChildWindowForm)().Single()
        Assert.Equal("Video1", video.FilePath)

        Assert.Empty(Click(form.RecordToolStripMenuItem))
        Assert.False(form.AddVideoWindowToolStripMenuItem.Enabled)
        Assert.Empty(Click(form.RecordToolStripMenuItem))

        ' The stop lists one recording holding the window's file, under LogFolder\Recordings\<time>\.
        Dim item As ToolStripItem = form.RecordingsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single()
        Dim file As String = CType(item.Tag, WorkspaceSession).fileList.Single()
        Assert.StartsWith(ScanUtilities.LogFolder & "Recordings\", file)
        Assert.EndsWith("\Video1.ASF", file)
        Assert.True(IO.File.Exists(file))

        ' The listed recording opens a viewer that plays the file in the window it came from.
        Assert.Empty(Click(item))
        Dim viewer As SessionViewerForm = form.MdiChildren.OfType(Of SessionViewerForm)().Single()
        viewer.cmdPlay.PerformClick()
        viewer.cmdStop.PerformClick()
    End Sub

    <Fact>
    Public Sub GaugeIsAddedFromATemplateWithOneMappedPointer()
        Dim folder As String = NewDataFolder()
        ScanUtilities.AppSettings = New SettingsStore(folder & "\Config\mainform.xml")
        Dim speed As New ExpressionSettings With {.SourceName = "Speed", .ElementName = "speed", .Minimum = 0, .Maximum = 240}
        ScanUtilities.NamedValues.Add(speed)

        Dim form As New MainForm4
        Try
            form.Show()
            form.AddGaugeToolStripMenuItem.PerformClick()
            ' The template shipped in LogFolder\..\Settings is listed.
            Dim template As TemplateForm = Application.OpenForms.OfType(Of TemplateForm)().Last()
            Assert.Equal({"Dial"}, template.cboTemplates.Items.Cast(Of String)())
            template.SelectTemplate("Dial")
            Dim mapping As MenuItem = template.ContextMenu1.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text.EndsWith("Dial.Pointer"))
            mapping.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Speed").PerformClick()
            Assert.Empty(DismissingDialogs(Sub() template.cmdAdd.PerformClick()))

            Dim gauge As DocumentSession = form.MdiChildren.OfType(Of DocumentSession)().Single()
            Assert.Equal("Dial", gauge.Text)
            Dim data As GaugeDataItem = gauge.GaugeData.Cast(Of GaugeDataItem)().Single()
            Assert.Equal({"Dial", "Pointer", "speed"}, {data.GaugeName, data.GaugePointerName, data.DataKey})
            Assert.Equal(240, gauge.GaugeContainer1.CircularGauges("Dial").Scales(0).Maximum)
            Assert.Contains(gauge, ScanUtilities.OpenSessions)
        Finally
            ScanUtilities.NamedValues.Remove(speed)
            ScanUtilities.OpenSessions.RemoveAll(Function(x) x.MdiParent Is form)
        End Try
    End Sub

End Class
