Imports System.Threading

Friend NotInheritable Class MainForm5

    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        Try
            Dim strECUFile As String = "ECU Files\Download_"
            Dim dtNow As Date = Now

            ' The month has no leading zero while the day always has two digits, so January to
            ' September give a shorter name than October to December.
            strECUFile = strECUFile & dtNow.ToString("yyyy_M_dd-HHmmss")
            ReadEcuToFile(strECUFile)
        Catch ex As Exception
            ProgressLogger.GetInstance().AppendMessage(ex.Message)
            MsgBox("An error occurred: " & ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            ' ReadEcuToFile raises the thread to Highest, so this is where the priority goes back
            ' to Normal, even after an error.
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Normal
        End Try
    End Sub

    Private Sub cmdWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWrite.Click
        Try
            If Me.listECUs.SelectedIndex = -1 Then
                MsgBox("Please select an ECU from the list of available ECUs")
                Exit Sub
            End If

            ' The list holds bare file names, so the full path is rebuilt from LogFolder, which
            ' must already end with a path separator.
            WriteEcuFromFile(ScanUtilities.LogFolder & "ECU Files\" & Me.listECUs.SelectedItem.ToString)
        Catch ex As Exception
            ProgressLogger.GetInstance().AppendMessage(ex.Message)
            MsgBox("An error occurred: " & ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Normal
        End Try
    End Sub

    Private Sub cmdTestWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestWrite.Click
        Try
            If Me.listECUs.SelectedIndex = -1 Then
                MsgBox("Please select an ECU from the list of available ECUs")
                Exit Sub
            End If

            Me.txtLog.Text = String.Empty
            ' The transfer runs on the UI thread at raised priority until the Finally block resets
            ' it.
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Highest

            TestWriteEEPROM(ScanUtilities.LogFolder & "ECU Files\" & Me.listECUs.SelectedItem.ToString)
        Catch ex As Exception
            ProgressLogger.GetInstance().AppendMessage(ex.Message)
            MsgBox("An error occurred: " & ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Normal
        End Try
    End Sub

    Private Sub cmdCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompare.Click
        Try
            If Me.listECUs.SelectedIndex = -1 Then
                MsgBox("Please select an ECU from the list of available ECUs")
                Exit Sub
            End If

            Me.txtLog.Text = String.Empty
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Highest

            CompareEEPROM(ScanUtilities.LogFolder & "ECU Files\" & Me.listECUs.SelectedItem.ToString)
        Catch ex As Exception
            ProgressLogger.GetInstance().AppendMessage(ex.Message)
            MsgBox("An error occurred: " & ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            Threading.Thread.CurrentThread.Priority = ThreadPriority.Normal
        End Try
    End Sub


    Public Function ReadEcuToFile(ByVal strExportFile As String) As String

        Dim cfg As New ProtocolConfig

        Me.txtLog.Text = String.Empty
        Threading.Thread.CurrentThread.Priority = ThreadPriority.Highest

        ' Index 0 and 1 follow the order of cboECU's items ("EEPROM", "Flash"); reordering the
        ' items changes which chip is configured. With nothing selected the index is -1 and the
        ' run stops.
        Select Case Me.cboECU.SelectedIndex
            Case 0
                cfg.SetDeviceType("24LC02B")
                cfg.SetDeviceDescription("256 Byte EEPROM")
            Case 1
                cfg.SetDeviceType("8SD wide - old immo")
                cfg.SetDeviceDescription("93C46 Soic")
            Case Else
                ProgressLogger.GetInstance().AppendMessage("You must select a device type from the list")
                Return String.Empty
        End Select

        Dim prj As New EcuSession

        If prj.ConnectToPort Then

            ' Only the first unit reported by the connection is used; nothing here lets the user
            ' choose between several connected units.
            prj.SetECUConnection(prj.Connection.GetConnectedEcus()(0))
            prj.SetEEPROMConfig(cfg)

            If prj.ReadEEPROM() Then
                ' The port is closed straight after the read on both branches, so it is already
                ' closed before the file is saved.
                prj.CloseFTDI()
                ' When TimerReady is set, the data just read is not saved and nothing is added to
                ' the list.
                If SystemUtilities.TimerReady Then
                    Return String.Empty
                Else

                    ' A failure to create the folder is ignored here, so the result of
                    ' ExportToFile decides whether the read counts as saved.
                    Try
                        If Not System.IO.Directory.Exists(ScanUtilities.LogFolder & "ECU Files") Then
                            System.IO.Directory.CreateDirectory(ScanUtilities.LogFolder & "ECU Files")
                        End If
                    Catch ex As Exception
                    End Try

                    If cfg.EEPROMData().ExportToFile(ScanUtilities.LogFolder & "ECU Files\" & strExportFile & ".bin") Then
                        Me.listECUs.Items.Add(strExportFile & ".bin")
                        Return ScanUtilities.LogFolder & "ECU Files\" & strExportFile & ".bin"
                    End If

                End If
            Else
                prj.CloseFTDI()
            End If
        End If
        ' Return values: the full saved path on success, String.Empty when no device type is
        ' chosen or TimerReady is set, and Nothing when connecting, reading or exporting fails.
        Return Nothing
    End Function

    Public Sub WriteEcuFromFile(ByVal strFile As String)
        If strFile = String.Empty Then
            Exit Sub
        End If

        If Not System.IO.File.Exists(strFile) Then
            MsgBox("Cannot find file: " & strFile)
            Exit Sub
        End If

        Dim cfg As New ProtocolConfig

        Me.txtLog.Text = String.Empty
        Threading.Thread.CurrentThread.Priority = ThreadPriority.Highest

        Select Case Me.cboECU.SelectedIndex
            Case 0
                cfg.SetDeviceType("24LC02B")
                cfg.SetDeviceDescription("256 Byte EEPROM")
            Case 1
                cfg.SetDeviceType("8SD wide - old immo")
                cfg.SetDeviceDescription("93C46 Soic")
            Case Else
                ProgressLogger.GetInstance().AppendMessage("You must select a device type from the list")
                Exit Sub
        End Select

        Dim prj As New EcuSession

        If prj.ConnectToPort() Then
            prj.SetECUConnection(prj.Connection.GetConnectedEcus()(0))

            prj.SetEEPROMConfig(cfg)

            cfg.EEPROMData().ImportFromFile(strFile)

            prj.WriteEEPROMByNumber()
        End If
    End Sub

    Private Sub TestWriteEEPROM(ByVal strFile As String)
        Dim cfg As New ProtocolConfig

        Select Case Me.cboECU.SelectedIndex
            Case 0
                cfg.SetDeviceType("24LC02B")
                cfg.SetDeviceDescription("256 Byte EEPROM")
            Case 1
                cfg.SetDeviceType("8SD wide - old immo")
                cfg.SetDeviceDescription("93C46 Soic")
            Case Else
                ProgressLogger.GetInstance().AppendMessage("You must select a device type from the list")
                Exit Sub
        End Select

        Dim prj As New EcuSession

        prj.ConnectToPort()
        prj.SetECUConnection(prj.Connection.GetConnectedEcus()(0))

        prj.SetEEPROMConfig(cfg)

        cfg.EEPROMData().ImportFromFile(strFile)

        prj.TestWriteEEPROM()
    End Sub


    Private Sub CompareEEPROM(ByVal strFile As String)
        Dim cfg As New ProtocolConfig

        Select Case Me.cboECU.SelectedIndex
            Case 0
                cfg.SetDeviceType("24LC02B")
                cfg.SetDeviceDescription("256 Byte EEPROM")
            Case 1
                cfg.SetDeviceType("8SD wide - old immo")
                cfg.SetDeviceDescription("93C46 Soic")
            Case Else
                ProgressLogger.GetInstance().AppendMessage("You must select a device type from the list")
                Exit Sub
        End Select

        Dim prj As New EcuSession

        prj.ConnectToPort()
        prj.SetECUConnection(prj.Connection.GetConnectedEcus()(0))

        prj.SetEEPROMConfig(cfg)

        cfg.EEPROMData().ImportFromFile(strFile)

        prj.CompareEEPROM()
    End Sub


    Private Sub MainForm5_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Cleared so SystemUtilities no longer refers to this closed form.
        SystemUtilities.CurrentTimer = Nothing
    End Sub

    Private Sub MainForm5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This is set before PopulateECUs so it is in place even if listing the folder throws.
        SystemUtilities.CurrentTimer = Me
        Try
            PopulateECUs()
            Me.Text = "Eeprom Read/Write" & " - " & ScanUtilities.LogFolder & "ECU Files\"
        Catch ex As Exception
            MsgBox("An error occurred: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub PopulateECUs()
        ' If the folder does not exist this throws; Load catches it, and the window title is then
        ' left unchanged.
        Dim files() As String = System.IO.Directory.GetFiles(ScanUtilities.LogFolder & "ECU Files\")

        For Each strFile As String In files
            ' Only .bin and .hex files are listed, matched without regard to case; "...\ECU
            ' Files\Download_x.BIN" is listed as "Download_x.BIN".
            If strFile.Substring(strFile.LastIndexOf("\")).Replace("\", String.Empty).ToLower.EndsWith(".bin") OrElse strFile.Substring(strFile.LastIndexOf("\")).Replace("\", String.Empty).ToLower.EndsWith(".hex") Then Me.listECUs.Items.Add(strFile.Substring(strFile.LastIndexOf("\")).Replace("\", String.Empty))
        Next
    End Sub

End Class
