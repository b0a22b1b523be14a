' The main window's jobs, run behind the licence gate (TestData.OpenMainWindow).
Imports System.Reflection

Public Class MainWindowTests

    ' Presses Ctrl+key on the window (its KeyDown) and returns the grid row then selected (-1: none).
    Private Shared Function Press(ByVal form As MainForm2, ByVal key As Keys) As Integer
        CallPrivate(form, "OnKeyDown", New KeyEventArgs(Keys.Control Or key))
        Return CInt(CallPrivate(form, "GetSelectedRowIndex"))
    End Function

    ' Data rows as LoadGrid builds them from a readable catalog (the hidden element names leave it none here).
    Private Shared Function WithRows(ByVal form As MainForm2, ByVal count As Integer) As MainForm2
        For i As Integer = 0 To count - 1
            ScanUtilities.NamedValues.Add(New ExpressionSettings With {.Index = i, .ElementName = "e" & i, .Unit = "u" & i})
            form.DisplayOptions.Rows.Insert(i + 1)
        Next
        Return form
    End Function

    Private Shared Function ChooseEcu(ByVal form As MainForm2) As MainForm2
        form.LoadFileList("Normal Collect", False, True)
        form.EcuComboBox.SelectedItem = "Normal Collect A"
        Return form
    End Function

    <Fact>
    Public Sub TroubleCodeTitlesKeepTwoHexDigitsPerByte()
        Dim form As MainForm2 = OpenMainWindow()
        Assert.StartsWith("Title: 0123/0", form.BuildFrameCommand(&H1, &H23, String.Empty))
        Assert.StartsWith("Title: 1203/0", form.BuildFrameCommand(&H12, &H3, String.Empty))
    End Sub

    <Fact>
    Public Sub CommandLineOptionsApplyToTheWindow()
        Dim form As MainForm2 = OpenMainWindow()
        Dim folder As String = ScanUtilities.LogFolder
        ' A session saved to Settings\road.xml and a one-alarm layout in Layouts\road.xml, by the program's own savers.
        ' The session keeps its gauge file's bare name ("dash") and reopens it from the hidden folder and extension.
        Dim gauges As New Dundas.Gauges.WinControl.GaugeContainer
        gauges.Serializer.Save(folder & "dash.xml")
        gauges.Serializer.Save(folder & StringTable.GetString(-1388902057) & "dash" & StringTable.GetString(-1388902389))
        ScanUtilities.OpenSessions.Clear()
        ScanUtilities.OpenSessions.Add(New DocumentSession(folder & "dash.xml", 40, 30, 200, 300, 1.5))
        GetType(MainForm2).GetField("_currentFilePath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, folder & "Settings\road.xml")
        form.OnSaveMenuClick(form, EventArgs.Empty)
        ScanUtilities.Alarms = New AlarmCollection
        ScanUtilities.Alarms.AddAlarm(New Alarm With {.AlarmName = "Boost"})
        ScanUtilities.ExportAlarmsToXml(folder & "Layouts\road.xml")
        ScanUtilities.Alarms = New AlarmCollection

        ScanUtilities.ReceivedFrames.Clear()

        Dim command() As String = {"-MAF0=10", "/SparkAddID:20", "-SparkAddAdv", "900", "-SparkAddRetard=600", "-DontAutoPID", "-IncludeCaro", "-ConfigFile=road.xml", "-Layout=road.xml", "-Stat1Row=30", "-Stat1Column=40", "-Stat1Dx=300", "-Stat1Dy=200", "-Stat1Text=1"}
        Program.ApplyCommandLine(form, command)
        form.PopulateAlarmListBox()

        Assert.Equal({10, 20, 900, 600}, {form._savedLeft, form._savedTop, form._savedWidth, form._savedHeight})
        Assert.True(form._showWindow And form._autoConnect)
        Dim session As DocumentSession = Assert.Single(ScanUtilities.OpenSessions)
        Assert.Equal({40, 30, 1.5}, {session.Top, session.Left, session.ScaleFactor})
        Assert.Equal({"Boost"}, form.AlarmListBox.Items.Cast(Of String)())
        Dim chart As ChartForm = Assert.IsType(Of ChartForm)(Assert.Single(ScanUtilities.ReceivedFrames))
        Assert.Equal(New Drawing.Point(30, 40), chart.Location)
    End Sub

    <Fact>
    Public Sub EcuListComesFromTheDataFolder()
        Dim form As MainForm2 = OpenMainWindow()
        form.LoadFileList("Normal Collect", False, True)
        Assert.Equal({"Normal Collect A", "Normal Collect B"}, form.EcuComboBox.Items.Cast(Of String)())
        Assert.Equal("ecu.eml", Path.GetFileName(ScanUtilities.ResourceStrings("Normal Collect B")))
        Assert.Equal("Normal Collect A", ScanUtilities.ResourceOverrides("MUTII"))
    End Sub

    <Fact>
    Public Sub ChoosingAnEcuFillsTheGridThroughLoadGrid()
        Dim form As MainForm2 = OpenMainWindow()
        form.DisplayOptions.Rows.Clear()
        form.DisplayOptions.ColumnsCount = 0
        ChooseEcu(form)
        ' Rows need the catalog's hidden element names; the header is what LoadGrid builds here.
        Assert.Equal(1, form.DisplayOptions.Rows.Count)
        Assert.Equal(5, form.DisplayOptions.ColumnsCount)
        Assert.Equal(StringTable.GetString(-1388881829), form.DisplayOptions(0, 0).Value)
        Assert.Equal(StringTable.GetString(-1388881810), form.DisplayOptions(0, 4).Value)
        Assert.NotNull(ScanUtilities.ActiveProfile)
    End Sub

    <Fact>
    Public Sub WiredMenuItemsReachTheirHandlers()
        Dim form As MainForm2 = OpenMainWindow()
        Dim was As Boolean = form.MenuCommand35.Checked
        form.MenuCommand35.PerformClick()
        Assert.NotEqual(was, form.MenuCommand35.Checked)
        form.PortChoice3MenuItem.PerformClick()
        Assert.Equal({False, False, True}, {form.PortChoice1MenuItem.Checked, form.PortChoice2MenuItem.Checked, form.PortChoice3MenuItem.Checked})
    End Sub

    <Fact>
    Public Sub RowMoveKeysMoveTheSelectedRow()
        Dim form As MainForm2 = WithRows(ChooseEcu(OpenMainWindow()), 3)
        Assert.Equal({1, 1, 2, 3, 3}, {Press(form, Keys.A), Press(form, Keys.U), Press(form, Keys.D), Press(form, Keys.D), Press(form, Keys.Down)})
    End Sub

    <Fact>
    Public Sub RowEditKeyOpensTheRowEditorThenReloadsTheGrid()
        Dim form As MainForm2 = WithRows(ChooseEcu(OpenMainWindow()), 2)
        Assert.IsType(Of EditRowDialog)(Assert.Single(DismissingDialogs(Sub() Press(form, Keys.E))))
        Assert.Equal(1, form.DisplayOptions.Rows.Count)
    End Sub

    <Fact>
    Public Sub RowKeysAreIgnoredWhileScanning()
        Dim form As MainForm2 = WithRows(ChooseEcu(OpenMainWindow()), 2)
        form.ScanButton.Text = StringTable.GetText(-1388891829)
        Assert.Equal(-1, Press(form, Keys.A))
        Assert.Empty(DismissingDialogs(Sub() Press(form, Keys.E)))
    End Sub

    <Fact>
    Public Sub EditKeyWithoutAnEcuReportsTheError()
        Dim form As MainForm2 = OpenMainWindow()
        Dim dialogs As List(Of Form) = DismissingDialogs(Sub() Press(form, Keys.E))
        Assert.IsNotType(Of EditRowDialog)(Assert.Single(dialogs))
        Assert.True(File.Exists(ScanUtilities.LogFolder & StringTable.egs(-1388865580)))
    End Sub

    <Fact>
    Public Sub EcuListFailsOnAMissingOrBrokenDataFolder()
        Dim form As MainForm2 = OpenMainWindow()
        Dim data As String = ScanUtilities.LogFolder & "Data"
        File.WriteAllText(data & "\broken.eml", "<map><ecu")
        Assert.ThrowsAny(Of Xml.XmlException)(Sub() form.LoadFileList("Normal Collect", True, True))
        Directory.Delete(data, True)
        Assert.Throws(Of DirectoryNotFoundException)(Sub() form.LoadFileList("Normal Collect", True, True))
    End Sub

    <Fact>
    Public Sub EcuNamesFilterByPrefixOrSubstringAndWarnOnDuplicates()
        Dim form As MainForm2 = OpenMainWindow()
        form.LoadFileList("Collect B", True, True)
        Assert.Empty(form.EcuComboBox.Items)
        form.LoadFileList("Collect B", True, False)
        Assert.Equal({"Normal Collect B"}, form.EcuComboBox.Items.Cast(Of String)())
        File.Copy(ScanUtilities.LogFolder & "Data\ecu.eml", ScanUtilities.LogFolder & "Data\copy.eml")
        Assert.Single(DismissingDialogs(Sub() form.LoadFileList(String.Empty, True, False)))
        Assert.Equal(2, ScanUtilities.ResourceStrings.Count)
    End Sub

End Class
