' Runs the main form's startup sequence and supports it with ECU list loading, key checking, a
' save prompt and a protocol-change notice. HandleFormLoad first loops until a username and key
' pass IsKeyValid, then builds the OS and log-folder status text and starts the updater. It then
' loads window bounds and settings from mainform.xml into ScanUtilities.AppSettings, which every
' later step reads. Next it rebuilds the ECU maps through LoadFileList, restores the hardware and
' protocol selections, loads native libraries and alarms, and applies the startup panel. Each
' stage has its own Try block, so a failure in one is reported or swallowed and the later stages
' still run.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ConfirmSelection treats Nothing or an empty list as invalid and shows these items, one per
    ''' line, in its save prompt.
    ''' </summary>
    Private ResultItems As ArrayList

    Private Sub HandleFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try
            ' Publishes this form through a shared field before any other startup step runs.
            ScanUtilities.ActiveConfig = Me

        Catch er As Exception
            MsgBox("Error init form " & er.Message)
        End Try
        Dim devKey As String
        Dim regKey As RegistryKey
        Dim userName As String
        ' Runs until the key check passes (Exit Do) or throws; Continue Do restarts the pass and
        ' re-reads the settings just saved from the prompts.
        Do
            Try
                devKey = LoadRegistrySetting("devkey", String.Empty)
            Catch err As Exception
                ScanUtilities.WriteErrorLog("Error loading /DevKey ", err.Message & vbNewLine & err.StackTrace, err.Message, String.Empty)
            End Try
            Try
                ' When no key is stored, falls back to the machine-wide value under HKLM, opened
                ' read-only, and copies it into the user settings; if the subkey is missing,
                ' GetValue throws, the empty catch leaves devKey empty, and the user is prompted
                ' instead.
                If devKey = String.Empty Then
                    regKey = Registry.LocalMachine.OpenSubKey("Software\EvoSupaShpx", False)
                    devKey = regKey.GetValue("devkey", String.Empty)
                    SaveRegistrySetting("devkey", devKey)
                End If
            Catch err As Exception
            End Try
            Try
                userName = LoadRegistrySetting("username", String.Empty)

                If devKey = String.Empty Then
                    userName = Interaction.InputBox("Enter Username (Case Sensitive)")
                    SaveRegistrySetting("username", userName)
                    devKey = Interaction.InputBox("Enter Dev Key")
                    ' Dashes are removed before saving, so "ABCD-EFGH-IJKL" is stored as
                    ' "ABCDEFGHIJKL"; the local devKey keeps its dashes, which IsKeyValid strips
                    ' anyway.
                    SaveRegistrySetting("devkey", Replace(devKey, "-", String.Empty))
                End If
                If IsKeyValid(userName, devKey) = False Then
                    MsgBox("Device key is not valid for this username")
                    userName = Interaction.InputBox("Enter Username (Case Sensitive)")
                    SaveRegistrySetting("username", userName)
                    devKey = Interaction.InputBox("Enter Dev Key")
                    SaveRegistrySetting("devkey", Replace(devKey, "-", String.Empty))
                    Continue Do
                End If
            Catch er As Exception
                MsgBox("DevKey error " & er.Message)
                Application.Exit()
            End Try
            Exit Do
        Loop
        Dim osText As String
        Dim folder As FolderInfo
        Try
            ' Checks run in order, so the Windows 8 test is made before the Windows 7 tests; an
            ' unmatched version shows its numbers, e.g. major 5 minor 1 gives "Windows version
            ' unsupported 5 1".
            If OsInfo.IsWindows8() Then
                osText = "Windows Eight "
            ElseIf OsInfo.IsWindows7() Then
                osText = "Windows 7 "
            ElseIf OsInfo.IsWindows7OrLater() Then
                osText = "Windows Sevin AT "
            Else
                osText = "Windows version unsupported " & Environment.OSVersion.Version.Major.ToString & " " & Environment.OSVersion.Version.Minor.ToString
            End If
            If OsInfo.IsDpiScaled() Then
                osText = osText & "(DPI Scaling Detected) "
            End If
            osText = osText & "* "
            If Not Directory.Exists(ScanUtilities.LogFolder) Then
                MsgBox("Folder:" & ScanUtilities.LogFolder & "is not found.")
                ' Exit Sub is required because Application.Exit returns to its caller, and without
                ' it the rest of startup would run against a missing folder.
                Application.Exit()
                Exit Sub
            End If
            folder = New FolderInfo(ScanUtilities.LogFolder)
            ' Four outcomes: write access and virtualized, write access only, virtualized only
            ' (which also tries to grant Users modify rights and appends a marker on failure), or
            ' neither, which appends the folder object's own text.
            If folder.HasWriteAccess() AndAlso folder.IsVirtualized() Then
                osText = osText & "Supported & WOW64"
            ElseIf folder.HasWriteAccess() Then
                osText = osText & "FileSystem WOW64"
            ElseIf folder.IsVirtualized() Then
                osText = osText & "WOW64"
                Try
                    DirectoryPermissions.GrantUsersModifyAccess(ScanUtilities.LogFolder)
                    osText = osText
                Catch er As Exception
                    osText = osText & "Disabled pr!v32"
                End Try
            Else
                osText = osText & folder.ToString()
            End If
        Catch ex As Exception
            osText = osText & "VerError " & ex.Message
        End Try
        Try
            GetStatusText().Text = osText
        Catch err As Exception
        End Try
        Dim updater As UpdateManager
        Try
            updater = New UpdateManager()
            ' The listener is attached before StartUpdate so that status from the start of the
            ' update reaches SetStatusText.
            updater.AddStatusListener(New UpdateManager.UpdateStatusHandler(AddressOf SetStatusText))
            updater.StartUpdate(userName, devKey)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Error loading /DevKey ", ex.Message, ex.Message, String.Empty)
        End Try

        Try
            ' Every later AppSettings read depends on this store; if creating it throws, those
            ' reads fail inside their own Try blocks.
            ScanUtilities.AppSettings = New SettingsStore(ScanUtilities.LogFolder & "\Config\mainform.xml")
            Top = ScanUtilities.AppSettings.GetInt("version", "top", Me.Top)
            Left = ScanUtilities.AppSettings.GetInt("version", "left", Me.Left)
            Width = ScanUtilities.AppSettings.GetInt("version", "width", 760)
            Height = ScanUtilities.AppSettings.GetInt("version", "height", 570)
            ' Stored bounds are clamped: a negative Top or Left becomes 0, and a width of 400 or
            ' less (e.g. 300) resets to 760, a height of 100 or less to 570.
            If Top < 0 Then Top = 0
            If Left < 0 Then Left = 0
            If Width <= 400 Then Width = 760
            If Height <= 100 Then Height = 570
            If (ScanUtilities.AppSettings.GetString("version", "windowstate", "Normal") = "Maximized") Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            ' With an empty filter no names are added to the combo box, so this call only clears
            ' the list and rebuilds the name-to-file and protocol maps.
            LoadFileList(String.Empty, True, False)
            If ScanUtilities.AppSettings.GetString("pidlist", "mode", "none") = "advanced" Then
                GetAdvancedModeMenuItem().Checked = True
                GetStandardModeMenuItem().Checked = False
            Else
                GetAdvancedModeMenuItem().Checked = False
                GetStandardModeMenuItem().Checked = True
            End If
            ' IsRunning mirrors the advanced-mode menu item just set from the "mode" setting.
            ScanUtilities.IsRunning = GetAdvancedModeMenuItem().Checked

        Catch ex As Exception
            MsgBox("Error loading mainform config " & ex.Message)
        End Try
        Dim hardwareType, protocolName As String
        Try
            SetPrimaryMenuByName(ScanUtilities.AppSettings.GetString("pidlist", "comlist", String.Empty))
            SetSortModeByName(ScanUtilities.AppSettings.GetString("pidlist", "obdlist", String.Empty))
            ' Defaults to a Logs folder under LogFolder; a saved location that no longer exists
            ' falls back to the same default.
            Dim saveLocation As String = ScanUtilities.AppSettings.GetString("pidlist", "savelocn", ScanUtilities.LogFolder & ".\Logs\")


            If Directory.Exists(saveLocation) Then
                SetLogFolder(saveLocation)
            Else
                SetLogFolder(ScanUtilities.LogFolder & ".\Logs\")
            End If

            GetMenuEntry04().Checked = IIf(ScanUtilities.AppSettings.GetString("pidlist", "windowstate", "Normal") = "Maximized", True, False)


            GetLogNameBox().Text = ScanUtilities.AppSettings.GetString("pidlist", "carfavorite", String.Empty)
            hardwareType = ScanUtilities.AppSettings.GetString("pidlist", "confighardwaretype", String.Empty)
            GetPrimaryRadio().Checked = False
            GetAltRadio().Checked = False
            GetUsbDirectRadioButton().Checked = False
            GetPassThruRadioButton().Checked = False

            ' Saved codes map "1" to the primary radio, "2" to the alternate, "0" to USB direct
            ' and "3" to pass-thru; any other value, including empty, is treated as "0".
            Select Case hardwareType
                Case "1"
                    GetPrimaryRadio().Checked = True
                Case "2"
                    GetAltRadio().Checked = True
                Case "0"
                    GetUsbDirectRadioButton().Checked = True
                Case "3"
                    GetPassThruRadioButton().Checked = True
                Case Else
                    hardwareType = "0"
                    GetUsbDirectRadioButton().Checked = True
            End Select

            protocolName = ScanUtilities.AppSettings.GetString("pidlist", "procotolname", String.Empty)
            GetMutiiProtocolCheckBox().Checked = False
            GetDsmCheckBox().Checked = False
            GetSsmProtocolCheckBox().Checked = False
            GetNissanProtocolCheckBox().Checked = False
            GetObdiCheckBox().Checked = False
            GetObdiiProtocolCheckBox().Checked = False
            GetExportCheckBox().Checked = False
            Dim ecuDefault As String = ScanUtilities.AppSettings.GetString("pidlist", "selectedcnm", String.Empty)
            ' Each protocol name checks one box and loads the input text from the key "device" +
            ' Protocol member + "PID", e.g. "LS CAN" reads the key built from Protocol.Nissan. The
            ' VPW case instead builds the key from GetProtocol() and the saved ECU name, and an
            ' unknown name falls back to ISO.
            Select Case protocolName
                Case "ISO"
                    Dim keyName As String = "device" & Protocol.MUTII.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetMutiiProtocolCheckBox().Checked = True
                Case "SAE J1850 PWM"
                    Dim keyName As String = "device" & Protocol.DSM.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetDsmCheckBox().Checked = True
                Case "SAE J1850 VPW"
                    Dim keyName As String = "device" & GetProtocol().ToString & ecuDefault
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetSsmProtocolCheckBox().Checked = True
                Case "LS CAN"
                    Dim keyName As String = "device" & Protocol.Nissan.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetNissanProtocolCheckBox().Checked = True
                Case "UART"
                    Dim keyName As String = "device" & Protocol.OBDI.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetObdiCheckBox().Checked = True
                Case "I2C S-W"
                    Dim keyName As String = "device" & Protocol.OBDII.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetObdiiProtocolCheckBox().Checked = True
                Case "DS II"
                    Dim keyName As String = "device" & Protocol.Holden.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetExportCheckBox().Checked = True
                Case "CAN"
                    Dim keyName As String = "device" & Protocol.CAN.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    GetCanProtocolCheckBox().Checked = True
                Case Else
                    Dim keyName As String = "device" & Protocol.MUTII.ToString & "PID"
                    GetInputBox().Text = ScanUtilities.AppSettings.GetString("pidlist", keyName, String.Empty)
                    protocolName = "ISO"
                    GetMutiiProtocolCheckBox().Checked = True

            End Select

            UpdateButtonColors()
            ' The default is "Maximized", so the item starts checked unless a different value is
            ' stored.
            GetMenuCommand35().Checked = IIf(ScanUtilities.AppSettings.GetString("pidlist", "showcodes", "Maximized") = "Maximized", True, False)
            GetPlaySoundsMenuItem().Checked = IIf(ScanUtilities.AppSettings.GetString("pidlist", "windowstate", "Normal") = "Maximized", True, False)
            GetEcuComboBox().Text = ecuDefault

            Try
                Dim ecuName As String = ScanUtilities.AppSettings.GetString("pidlist", "ecuname", String.Empty)
                For Each item As String In GetTroubleCodeEcuComboBox().Items
                    ' Hyphens in the saved name become '*' before the prefix match, so "ABC-1"
                    ' selects the first item beginning with "ABC*1"; an empty saved name matches
                    ' the first item.
                    If item.StartsWith(ecuName.Replace("-", "*")) Then
                        GetTroubleCodeEcuComboBox().Text = item
                        Exit For
                    End If
                Next
            Catch er As Exception
                MsgBox("Error selecting ecu" & er.Message)
            End Try
        Catch err As Exception
            MsgBox("Error loading mainform config " & err.Message)
        End Try
        Try
            Bootstrap.Initialize()
            ' Both output delays default to 0 when not stored.
            Bootstrap.OutputDelayA = ScanUtilities.AppSettings.GetInt("pidlist", "outputdelaydela", 0)
            Bootstrap.OutputDelayB = ScanUtilities.AppSettings.GetInt("pidlist", "outputdelaydelb", 0)
        Catch er As Exception
            MsgBox("Error loading kernelconfig " & er.Message)
        End Try
        Try
            ' Every exception here, including DllNotFoundException, is swallowed, so startup
            ' continues without the native libraries.
            LoadNativeLibraries()
        Catch ex As DllNotFoundException

        Catch erl As Exception

        End Try
        Try
            ' Alarms are imported, then linked to logs, and only then listed, so the list box
            ' shows the linked set.
            ScanUtilities.ImportAlarmsFromXml(ScanUtilities.LogFolder & "\Config\alarms.xml")
            ScanUtilities.LinkAlarmsToLogs()
            PopulateAlarmListBox()
        Catch err As Exception
            MsgBox("Error settings up form " & err.Message)
        End Try
        Try
            DataHelpers.SharedCalculator.Setup.LoadFromFile()

        Catch ex As Exception
            MsgBox("Errorsetting selected interface " & ex.Message)
        End Try
        'config for start up selection
        If GetUsbDirectRadioButton().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect
        ElseIf GetAltRadio().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.SerialAdapter
        ElseIf GetPrimaryRadio().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.Serial
        ElseIf GetPassThruRadioButton().Checked Then
            ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru
        End If
        Try
            ApplyStartupSelection()
        Catch er As Exception
            MsgBox("Error actiong start up selection " & er.Message)
        End Try
        Try
            GetRefreshTimer().Interval = 3000
            GetScanButton().Focus()
            ' A saved position or size of zero or more overrides the bounds read from
            ' mainform.xml; a negative value leaves those bounds in place.
            If _savedLeft >= 0 Then
                Left = _savedLeft
            End If
            If _savedTop >= 0 Then
                Top = _savedTop
            End If
            If _savedHeight >= 0 Then
                Height = _savedHeight
            End If
            If _savedWidth >= 0 Then
                Width = _savedWidth
            End If

        Catch er As Exception
            MsgBox("Error set positioning " & er.Message)
        End Try
        FinishInitialization()
        ' The enabled flag is set before the first refresh cycle runs.
        _isEnabled = True
        RunRefreshCycle()
        Try
            ' With _showWindow set, the form is shown and scanning is toggled; _autoConnect only
            ' adds closing the options window first, and a failure there is logged without
            ' stopping the scan toggle.
            If _showWindow Then
                Me.Show()
                If _autoConnect Then
                    Try
                        ToggleOptionsWindow(False)
                    Catch ex As Exception
                        ScanUtilities.WriteErrorLog("startcomInit", ex.Message, String.Empty, String.Empty)
                    End Try

                End If
                ToggleScan()

            End If
        Catch er As Exception
            ScanUtilities.WriteErrorLog("strtcomInfo", er.Message, String.Empty, String.Empty)
        End Try
    End Sub
    ''' <summary>
    ''' Parses every *.eml file in the Data folder as XML and visits each map/ecu node; a name is
    ''' added to the combo box when it starts with the filter (matchStart) or contains it, and an
    ''' empty filter adds nothing.
    ''' </summary>
    Public Sub LoadFileList(ByVal filter As String, ByVal clearItems As Boolean, ByVal matchStart As Boolean)
        If clearItems Then GetEcuComboBox().Items.Clear()
        ScanUtilities.ResourceStrings.Clear()
        ScanUtilities.ResourceOverrides.Clear()
        Dim files As New List(Of String)
        Dim foundFiles() As String = Directory.GetFiles(ScanUtilities.LogFolder & "\Data\", "*.eml")
        Dim foundFile As String
        For Each foundFile In foundFiles
            files.Add(foundFile)
        Next
        Dim duplicates As String = String.Empty

        Dim filePath As String
        For Each filePath In files
            Dim doc As New Xml.XmlDocument
            doc.Load(filePath)
            Dim nodes As XmlNodeList = doc.SelectNodes("//map/ecu")
            For Each node As XmlNode In nodes
                If matchStart Then
                    If filter <> String.Empty AndAlso node.Attributes.GetNamedItem("name").Value.StartsWith(filter) Then
                        If node.Attributes.GetNamedItem("name").Value <> String.Empty Then
                            GetEcuComboBox().Items.Add(node.Attributes.GetNamedItem("name").Value)

                        End If

                    End If
                Else
                    If filter <> String.Empty AndAlso node.Attributes.GetNamedItem("name").Value.Contains(filter) Then
                        GetEcuComboBox().Items.Add(node.Attributes.GetNamedItem("name").Value)

                    End If
                End If
                ' ResourceStrings maps each ECU name to the first file that defines it; a repeat
                ' in the same file is ignored, while a repeat in another file is added to the
                ' duplicates report by file name only.
                If ScanUtilities.ResourceStrings.ContainsKey(node.Attributes.GetNamedItem("name").Value) Then
                    If filePath = ScanUtilities.ResourceStrings.Item(node.Attributes.GetNamedItem("name").Value) Then
                    Else
                        duplicates = duplicates & node.Attributes.GetNamedItem("name").Value & " Duplicate Name in File " & filePath.Substring(filePath.LastIndexOf("\") + 1) & vbNewLine

                    End If
                Else
                    ScanUtilities.ResourceStrings.Add(node.Attributes.GetNamedItem("name").Value, filePath)
                    Try
                        If node.Attributes.GetNamedItem("protocol") IsNot Nothing Then
                            ' A comma-separated protocol attribute such as "a,b" maps each entry
                            ' to this ECU name; an exception while adding is swallowed and skips
                            ' the node's remaining entries.
                            Dim protocols() As String = node.Attributes.GetNamedItem("protocol").Value.Split(","c)
                            For Each protocolItem As String In protocols
                                ScanUtilities.ResourceOverrides.Add(protocolItem, node.Attributes.GetNamedItem("name").Value)
                            Next
                        End If
                    Catch er As Exception

                    End Try
                End If

            Next

        Next
        ' All duplicates are collected and reported together in one message after every file has
        ' been read.
        If duplicates <> String.Empty Then

            MsgBox("Duplicate error in file " & duplicates & " In Folder:" & ScanUtilities.LogFolder & "\Data\")
        End If

    End Sub
    Private Function IsKeyValid(ByVal userName As String, ByVal key As String) As Boolean
        IsKeyValid = False

        ' Both values must be non-empty; the first 12 characters of the username's hash must then
        ' equal the key with dashes removed, so a key entered with or without dashes checks the
        ' same. A hash shorter than 12 characters makes Substring throw, which the caller's catch
        ' handles.
        If userName.Length > 0 And key.Length > 0 Then
            Dim hash As String = Hasher.ComputeHash(userName)
            IsKeyValid = hash.Substring(0, 12) = Replace(key, "-", String.Empty)
        End If
    End Function
    ''' <summary>
    ''' Runs on the form's Shown event; the dialog appears unless Tips/showontopup is stored as
    ''' false, and any error is ignored.
    ''' </summary>
    Private Sub HandleOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            If ScanUtilities.AppSettings.GetBool("Tips", "showontopup", True) Then
                Dim donation As New DonationForm
                donation.ShowDialog()
                donation.Dispose()
            End If
        Catch err As Exception
        End Try

    End Sub
    Private Sub ConfirmSelection()
        Try
            If ResultItems Is Nothing OrElse ResultItems.Count = 0 Then
                MessageBox.Show("Instance key is invalid. Please reload config", "Instance key Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            Else
                ' The prompt defaults to No; only Yes saves the config for the current panel state
                ' and the ECU combo box text.
                If MessageBox.Show("The program config has changed. Do you wish to save this config for:" & vbNewLine & Join(ResultItems.ToArray, vbNewLine), "Save config for next run", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    SaveConfigFor(ScanUtilities.LeftPanelState, GetEcuComboBox().Text, False)

                End If

            End If
        Finally
        End Try
    End Sub

    Public Sub RunUpdateCheck(ByVal silent As Boolean)
        Try
            ' The session is reset before the notice is shown, and reset again if anything throws,
            ' after the error is reported as a warning and displayed.
            ResetSession(String.Empty)

            MessageBox.Show("Your Hardware: Supports Multiple protocols on the fly.." & vbNewLine & "You can select another protocol across a single interface.", "Protocol change restart", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Catch ero As Exception
            ReportStatus(ero.Message, LogLevel.Warning)
            MessageBox.Show(ero.Message)
            ResetSession(String.Empty)
        Finally
        End Try
    End Sub


End Class
