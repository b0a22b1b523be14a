' Shared set-up: a temp copy of the data folder, and a MainForm2 started behind the licence gate.
Imports System.Reflection

Friend Module TestData

    ' Copies EvteTo/data into a new temp folder, with EvteTo/Settings beside it (the workspace's gauge
    ' templates, read from LogFolder\..\Settings), makes the copy ScanUtilities.LogFolder, returns it.
    Friend Function NewDataFolder() As String
        Dim source As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(source, "EvteTo", "data"))
            source = Path.GetDirectoryName(source.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim root As String = Path.Combine(Path.GetTempPath(), "evteto-" & Guid.NewGuid().ToString("N"))
        CopyFolder(Path.Combine(source, "EvteTo", "Settings"), Path.Combine(root, "Settings"))
        Dim target As String = Path.Combine(root, "data")
        CopyFolder(Path.Combine(source, "EvteTo", "data"), target)
        ScanUtilities.LogFolder = target & "\"
        Return target
    End Function

    Private Sub CopyFolder(ByVal source As String, ByVal target As String)
        For Each dir As String In Directory.GetDirectories(source, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(target & dir.Substring(source.Length))
        Next
        Directory.CreateDirectory(target)
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            IO.File.Copy(file, target & file.Substring(source.Length))
        Next
    End Sub

    ' Builds MainForm2 on a fresh data folder (unless given one) and runs, in order, what HandleFormLoad runs
    ' after the licence gate, with the defaults an empty Config\mainform.xml gives.
    Friend Function OpenMainWindow(Optional ByVal dataFolder As String = Nothing) As MainForm2
        If dataFolder Is Nothing Then NewDataFolder() Else ScanUtilities.LogFolder = dataFolder & "\"
        Dim form As New MainForm2
        ScanUtilities.ActiveConfig = form
        ScanUtilities.AppSettings = New SettingsStore(ScanUtilities.LogFolder & "\Config\mainform.xml")
        form.LoadFileList(String.Empty, True, False)
        CallPrivate(form, "SetPrimaryMenuByName", String.Empty)
        CallPrivate(form, "SetSortModeByName", String.Empty)
        CallPrivate(form, "SetLogFolder", ScanUtilities.LogFolder & ".\Logs\")
        form.UsbDirectRadioButton.Checked = True
        CallPrivate(form, "UpdateButtonColors")
        Bootstrap.Initialize()
        ScanUtilities.ImportAlarmsFromXml(ScanUtilities.LogFolder & "\Config\alarms.xml")
        ScanUtilities.LinkAlarmsToLogs()
        form.PopulateAlarmListBox()
        DataHelpers.SharedCalculator.Setup.LoadFromFile()
        ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect
        CallPrivate(form, "ApplyStartupSelection")
        CallPrivate(form, "FinishInitialization")
        GetType(MainForm2).GetField("_isEnabled", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, True)
        CallPrivate(form, "RunRefreshCycle")
        Return form
    End Function

    ' Calls a method of any visibility on target (most of MainForm2's steps and handlers are Private).
    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ' Runs action while a timer closes each modal dialog it opens (MsgBox, ShowDialog); returns the dialogs closed.
    Friend Function DismissingDialogs(ByVal action As Action) As List(Of Form)
        Dim closed As New List(Of Form)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           closed.Add(f)
                                           f.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return closed
    End Function

End Module
