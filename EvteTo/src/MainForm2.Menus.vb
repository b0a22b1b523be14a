Imports System.IO

Partial Friend NotInheritable Class MainForm2
    Inherits Form

#Region "Device"

    Public Sub InitializeDevice()
        Dim loc_count As Integer
        Dim loc_text As String = StringTable.GetString(-1388890381)
        NativeApi.LastStatus = NativeApi.GetDeviceCount(loc_count, loc_text, &H80000000)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388880059))
        End If

        Dim loc_buffer As String = Space(16)
        Dim loc_index As Integer
        NativeApi.LastStatus = NativeApi.ListDeviceByIndex(loc_index, loc_buffer, &H40000001)
        If NativeApi.LastStatus <> 0 Then
            Throw New InvalidOperationException(StringTable.GetString(-1388915927))
        End If
        NativeApi.SerialNumber = Strings.Left(loc_buffer, InStr(1, loc_buffer, StringTable.GetString(-1388890381)) - 1)

        loc_buffer = Space(64)
        NativeApi.LastStatus = NativeApi.ListDeviceByIndex(loc_index, loc_buffer, &H40000002)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864976))
        End If
        NativeApi.Description = Strings.Left(loc_buffer, InStr(1, loc_buffer, StringTable.GetString(-1388890381)) - 1)

        NativeApi.LastStatus = NativeApi.OpenEx(NativeApi.Description, 2, NativeApi.DeviceHandle)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864040))
        End If

        NativeApi.LastStatus = NativeApi.ResetDevice(NativeApi.DeviceHandle)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388915981))
        End If

        NativeApi.LastStatus = NativeApi.PurgeBuffers(NativeApi.DeviceHandle, 3)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388890606))
        End If

        NativeApi.LastStatus = NativeApi.SetBaudRate(NativeApi.DeviceHandle, CInt(GetInputBox().Text))
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864112) & GetInputBox().Text)
        End If

        NativeApi.LastStatus = NativeApi.SetDataCharacteristics(NativeApi.DeviceHandle, 8, 0, 0)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864085))
        End If

        NativeApi.LastStatus = NativeApi.SetFlowControl(NativeApi.DeviceHandle, 0, 0, 0)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864149))
        End If

        NativeApi.LastStatus = NativeApi.SetTimeouts(NativeApi.DeviceHandle, 60000, 60000)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864221))
        End If

        Dim loc_latency As Byte
        NativeApi.LastStatus = NativeApi.GetLatencyTimer(NativeApi.DeviceHandle, loc_latency)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864257))
        End If

        NativeApi.LastStatus = NativeApi.SetLatencyTimer(NativeApi.DeviceHandle, 1)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException(StringTable.GetString(-1388864332))
        End If
    End Sub

#End Region

#Region "Edit Menu"

    Private Sub OnPrimaryMenuClick(ByVal sender As Object, ByVal e As EventArgs)

        GetTextStream9600MenuItem().Checked = False
        GetTextStream19200MenuItem().Checked = False
        GetTextStream115200MenuItem().Checked = False
        GetMultiFrameMenuItem().Checked = False
        GetExtendedFrameMenuItem().Checked = False
        GetLegacyFrameMenuItem().Checked = False
        GetSerialMonitorMenuItem().Checked = False
        GetNoSerialParserMenuItem().Checked = False
        GetStatusFrameParserMenuItem().Checked = False
        GetMenuEntry31().Checked = False

        CType(sender, MenuItem).Checked = True

    End Sub


    Private Sub SetPrimaryMenuByName(ByVal menuitem As String)

        GetTextStream9600MenuItem().Checked = False
        GetTextStream19200MenuItem().Checked = False
        GetTextStream115200MenuItem().Checked = False
        GetMultiFrameMenuItem().Checked = False
        GetExtendedFrameMenuItem().Checked = False
        GetLegacyFrameMenuItem().Checked = False
        GetSerialMonitorMenuItem().Checked = False
        GetNoSerialParserMenuItem().Checked = False
        GetStatusFrameParserMenuItem().Checked = False
        GetMenuEntry31().Checked = False

        Select Case menuitem
            Case StringTable.GetString(-1388916089)
                GetTextStream9600MenuItem().Checked = True
            Case StringTable.GetString(-1388916083)
                GetTextStream19200MenuItem().Checked = True
            Case StringTable.GetString(-1388916036)
                GetTextStream115200MenuItem().Checked = True
            Case StringTable.GetString(-1388860269)
                GetMultiFrameMenuItem().Checked = True
            Case StringTable.GetString(-1388916052)
                GetExtendedFrameMenuItem().Checked = True
            Case StringTable.GetString(-1388916130)
                GetLegacyFrameMenuItem().Checked = True
            Case StringTable.GetString(-1388916156)
                GetNoSerialParserMenuItem().Checked = True
            Case StringTable.GetString(-1388916105)
                GetStatusFrameParserMenuItem().Checked = True
            Case StringTable.GetString(-1388916128)
                GetMenuEntry31().Checked = True
        End Select
    End Sub


    Private Function GetPrimaryMenuName() As String

        If GetTextStream9600MenuItem().Checked = True Then Return StringTable.GetString(-1388916089)
        If GetTextStream19200MenuItem().Checked = True Then Return StringTable.GetString(-1388916083)
        If GetTextStream115200MenuItem().Checked = True Then Return StringTable.GetString(-1388916036)
        If GetMultiFrameMenuItem().Checked = True Then Return StringTable.GetString(-1388860269)
        If GetExtendedFrameMenuItem().Checked = True Then Return StringTable.GetString(-1388916052)
        If GetLegacyFrameMenuItem().Checked = True Then Return StringTable.GetString(-1388916130)
        If GetNoSerialParserMenuItem().Checked = True Then Return StringTable.GetString(-1388916156)
        If GetMenuEntry31().Checked = True Then Return StringTable.GetString(-1388916128)
        Return StringTable.GetString(-1388916105)

    End Function


    Private Sub OnColumnsModeClick(ByVal sender As Object, ByVal e As EventArgs)

        Try
            GetTextStream9600MenuItem().Checked = False
            GetTextStream19200MenuItem().Checked = False
            GetTextStream115200MenuItem().Checked = False
            GetMultiFrameMenuItem().Checked = False
            GetExtendedFrameMenuItem().Checked = False
            GetLegacyFrameMenuItem().Checked = False
            GetSerialMonitorMenuItem().Checked = False
            GetNoSerialParserMenuItem().Checked = False
            GetStatusFrameParserMenuItem().Checked = False

            CType(sender, MenuItem).Checked = True

            For Each loc_expr As ExpressionSettings In ScanUtilities.NamedValues
                If loc_expr.GetCommand() = StringTable.GetString(-1388860185) Then
                    ScanUtilities.ActiveProfile.SetRecordFlag(loc_expr, True)
                Else
                    ScanUtilities.ActiveProfile.SetRecordFlag(loc_expr, False)
                End If
                Dim tmp_CheckBox As SourceGrid.Cells.CheckBox = CType(GetDisplayOptions()(ScanUtilities.ActiveProfile.GetSortPosition(loc_expr) + 1, 0), SourceGrid.Cells.CheckBox)
                tmp_CheckBox.Checked = loc_expr.IsEnabled

            Next
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388916198), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

#End Region

#Region "Sort"

    Private Sub OnSortMenuClick(ByVal sender As Object, ByVal e As EventArgs)

        Try

            GetPortChoice1MenuItem().Checked = False
            GetPortChoice2MenuItem().Checked = False
            GetPortChoice3MenuItem().Checked = False
            GetPortChoice4MenuItem().Checked = False
            GetPortChoice5MenuItem().Checked = False
            GetPortChoice6MenuItem().Checked = False
            GetPortChoice7MenuItem().Checked = False
            GetPortChoice8MenuItem().Checked = False
            GetPortChoice9MenuItem().Checked = False

            CType(sender, MenuItem).Checked = True

        Catch ex As System.Exception

            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388916216), ex.Message, String.Empty, String.Empty)

        End Try

    End Sub


    Private Sub SetSortModeByName(ByVal menuItem_ As String)

        GetPortChoice1MenuItem().Checked = False
        GetPortChoice2MenuItem().Checked = False
        GetPortChoice3MenuItem().Checked = False
        GetPortChoice4MenuItem().Checked = False
        GetPortChoice5MenuItem().Checked = False
        GetPortChoice6MenuItem().Checked = False
        GetPortChoice7MenuItem().Checked = False
        GetPortChoice8MenuItem().Checked = False
        GetPortChoice9MenuItem().Checked = False

        Select Case menuItem_
            Case StringTable.GetString(-1388865276)
                GetPortChoice1MenuItem().Checked = True
            Case StringTable.GetString(-1388865269)
                GetPortChoice2MenuItem().Checked = True
            Case StringTable.GetString(-1388865218)
                GetPortChoice3MenuItem().Checked = True
            Case StringTable.GetString(-1388865243)
                GetPortChoice4MenuItem().Checked = True
            Case StringTable.GetString(-1388865240)
                GetPortChoice5MenuItem().Checked = True
            Case StringTable.GetString(-1388865313)
                GetPortChoice6MenuItem().Checked = True
            Case StringTable.GetString(-1388865342)
                GetPortChoice7MenuItem().Checked = True
            Case StringTable.GetString(-1388865335)
                GetPortChoice8MenuItem().Checked = True
            Case StringTable.GetString(-1388865284)
                GetPortChoice9MenuItem().Checked = True
        End Select
    End Sub


    Private Function GetSortModeName() As String

        If GetPortChoice1MenuItem().Checked = True Then Return StringTable.GetString(-1388865276)
        If GetPortChoice2MenuItem().Checked = True Then Return StringTable.GetString(-1388865269)
        If GetPortChoice3MenuItem().Checked = True Then Return StringTable.GetString(-1388865218)
        If GetPortChoice4MenuItem().Checked = True Then Return StringTable.GetString(-1388865243)
        If GetPortChoice5MenuItem().Checked = True Then Return StringTable.GetString(-1388865240)
        If GetPortChoice6MenuItem().Checked = True Then Return StringTable.GetString(-1388865313)
        If GetPortChoice7MenuItem().Checked = True Then Return StringTable.GetString(-1388865342)
        If GetPortChoice8MenuItem().Checked = True Then Return StringTable.GetString(-1388865335)
        If GetPortChoice9MenuItem().Checked = True Then Return StringTable.GetString(-1388865284)
        Return StringTable.GetString(-1388865276)

    End Function

#End Region

#Region "Save & open datafiles chart & table"

    Public Sub OnSaveClick(ByVal sender As Object, ByVal e As EventArgs)

        Try
            PromptSaveAs()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388916185), ex.Message, String.Empty, String.Empty)
        End Try

    End Sub

    Private Sub PromptSaveAs()
        If ScanUtilities.OpenSessions.Count = 0 Then
            MessageBox.Show(StringTable.GetString(-1388915237))
            Exit Sub
        End If

        Dim loc_SaveFileDialog As New SaveFileDialog
        loc_SaveFileDialog.Title = StringTable.GetString(-1388915203)
        loc_SaveFileDialog.InitialDirectory = ScanUtilities.LogFolder & StringTable.GetString(-1388915297)
        loc_SaveFileDialog.Filter = StringTable.GetString(-1388915320)
        loc_SaveFileDialog.OverwritePrompt = True

        If loc_SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _currentFilePath = loc_SaveFileDialog.FileName
            SaveSessionToFile(_currentFilePath)

        End If

    End Sub


    Private Sub SaveSessionToFile(ByVal localfilename As String)
        Try
            Dim tblMain As New DataTable()
            tblMain.Columns.Add(StringTable.GetString(-1388915287), GetType(Int32))
            tblMain.Columns.Add(StringTable.GetString(-1388915361), GetType(Int32))
            tblMain.Columns.Add(StringTable.GetString(-1388915390), GetType(Int32))
            tblMain.Columns.Add(StringTable.GetString(-1388915338), GetType(Int32))
            tblMain.Columns.Add(StringTable.GetString(-1388915333), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915425), GetType(Double))
            tblMain.Columns.Add(StringTable.GetString(-1388915402), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915497), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915513), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915465), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915481), GetType(String))
            tblMain.Columns.Add(StringTable.GetString(-1388915561), GetType(String))

            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                Dim rowDest As DataRow = tblMain.NewRow()
                rowDest.Item(StringTable.GetString(-1388915287)) = loc_session.Top
                rowDest.Item(StringTable.GetString(-1388915361)) = loc_session.Left
                rowDest.Item(StringTable.GetString(-1388915390)) = loc_session.GetChartControl().Width
                rowDest.Item(StringTable.GetString(-1388915338)) = loc_session.GetChartControl().Height
                rowDest.Item(StringTable.GetString(-1388915333)) = Path.GetFileNameWithoutExtension(loc_session.GetFileName())
                rowDest.Item(StringTable.GetString(-1388915425)) = loc_session.ScaleFactor
                rowDest.Item(StringTable.GetString(-1388915402)) = ScanUtilities.SerializeToSoap(loc_session.GaugeData)
                rowDest.Item(StringTable.GetString(-1388915497)) = loc_session.Caption
                rowDest.Item(StringTable.GetString(-1388915513)) = loc_session.Status.ToString
                rowDest.Item(StringTable.GetString(-1388915465)) = String.Empty
                rowDest.Item(StringTable.GetString(-1388915481)) = String.Empty
                rowDest.Item(StringTable.GetString(-1388915561)) = String.Empty
                tblMain.Rows.Add(rowDest)
            Next

            Dim ds As DataSet = New DataSet
            ds.Tables.Add(tblMain)

            ds.WriteXml(localfilename)

            Dim loc_doc As DocumentSession
            For Each loc_doc In ScanUtilities.OpenSessions
                loc_doc.SetModified(False)

            Next

        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915577), ex.Message, ex.Message, String.Empty)

        End Try
    End Sub


    Public Sub LoadSessionFromFile(ByVal fileName As String)

        Try

            Dim loc_doc As DocumentSession
            For Each loc_doc In ScanUtilities.OpenSessions
                If loc_doc.IsModified() Then
                    Select Case MessageBox.Show(StringTable.GetString(-1388888064), StringTable.GetString(-1388887097), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                        Case Windows.Forms.DialogResult.No
                            Continue For
                        Case Windows.Forms.DialogResult.Cancel
                            Exit Sub
                        Case Windows.Forms.DialogResult.Yes
                            OnSaveMenuClick(Me, New EventArgs())
                            If loc_doc.IsModified() Then Exit Sub
                            loc_doc.SetModified(False)

                    End Select
                End If

            Next

            Dim loc_ds As New DataSet
            loc_ds.ReadXml(fileName)

            If loc_ds.Tables.Count = 0 Then
                MessageBox.Show(StringTable.GetString(-1388915522))
                Exit Sub
            End If

            Dim loc_open As DocumentSession
            For Each loc_open In ScanUtilities.OpenSessions
                loc_open.Dispose()

            Next

            ScanUtilities.OpenSessions.Clear()

            Dim loc_tblMain As DataTable = loc_ds.Tables.Item(0)

            Dim row As DataRow
            For Each row In loc_tblMain.Rows

                Dim loc_resultPath As String = ScanUtilities.LogFolder & StringTable.GetString(-1388902057) & Path.GetFileNameWithoutExtension(CStr(row(StringTable.GetString(-1388915333)))) & StringTable.GetString(-1388902389)

                Dim loc_top As Integer = CInt(row(StringTable.GetString(-1388915287)))
                Dim loc_left As Integer = CInt(row(StringTable.GetString(-1388915361)))
                Dim loc_height As Integer = CInt(row(StringTable.GetString(-1388915338)))
                Dim loc_width As Integer = CInt(row(StringTable.GetString(-1388915390)))
                Dim loc_scale As Double = CDbl(row(StringTable.GetString(-1388915425)))
                Dim dynamic_lines As ArrayList = CType(ScanUtilities.DeserializeFromSoap(CStr(row(StringTable.GetString(-1388915402)))), ArrayList)
                Dim loc_caption As String = CStr(row(StringTable.GetString(-1388915497)))
                Dim loc_chartStatus As String = CStr(row(StringTable.GetString(-1388915513)))


                Dim loc_session As DocumentSession = New DocumentSession(loc_resultPath, loc_top, loc_left, loc_height, loc_width, loc_scale, dynamic_lines, loc_caption, loc_chartStatus, Me)

                ScanUtilities.OpenSessions.Add(loc_session)
                loc_session.Show()

            Next

            _currentFilePath = fileName

        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915625), ex.Message, ex.Message, String.Empty)

        End Try

    End Sub


    Public Sub OnSaveMenuClick(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If _currentFilePath = String.Empty = True Then
                PromptSaveAs()

            Else
                SaveSessionToFile(_currentFilePath)

            End If

        Catch ex As System.Exception

            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915634), ex.Message, String.Empty, String.Empty)

        End Try
    End Sub


    Public Sub OnOpenClick(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim loc_OpenFileDialog As New OpenFileDialog
            loc_OpenFileDialog.InitialDirectory = ScanUtilities.LogFolder & StringTable.GetString(-1388915297)

            If DialogResult.OK = loc_OpenFileDialog.ShowDialog Then
                LoadSessionFromFile(loc_OpenFileDialog.FileName)
            End If

        Catch ex As System.Exception

            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915612), ex.Message, String.Empty, String.Empty)

        End Try

    End Sub

#End Region

#Region "Commands"

    Private Sub OnOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        Dim loc_options As New ColumnOptions(GetSelectedRowIndex())
        Me.ApplyEditToNode(loc_options)
        Bootstrap.SaveSettings()
    End Sub

    Private Sub OnExecuteClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleScan()
    End Sub

    Private Sub OnToggleCheckClick(ByVal sender As Object, ByVal e As EventArgs)
        GetMenuCommand35().Checked = Not GetMenuCommand35().Checked
    End Sub

    Private Sub OnMinimizeClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleMinimize()
    End Sub

    Private Sub OnToggleWindowsClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleAllWindowsVisible()
    End Sub

    Private Sub OnToggleSecondaryClick(ByVal sender As Object, ByVal e As EventArgs)
        ToggleSecondaryWindows()
    End Sub

#End Region

#Region "Window menu"

    Friend Sub ShowAllWindows(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                loc_session.Visible = True
            Next
            If WindowState = FormWindowState.Normal Then Activate()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub ShowAllDocuments(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                loc_session.Visible = True
            Next
            If WindowState = FormWindowState.Normal Then Activate()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub HideAllWindows(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                loc_session.Visible = False
            Next
            If WindowState = FormWindowState.Normal Then Activate()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub HideAllDocuments(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                loc_session.Visible = False
            Next
            If WindowState = FormWindowState.Normal Then Activate()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub ToggleMinimize()
        Try
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
                Activate()
            Else
                WindowState = FormWindowState.Minimized
            End If
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915657), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub ToggleAllWindowsVisible()
        Try
            Dim loc_session As DocumentSession
            For Each loc_session In ScanUtilities.OpenSessions
                loc_session.Visible = Not loc_session.Visible
            Next
            If WindowState = FormWindowState.Normal Then Activate()
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub ToggleOptionsWindow(ByVal hideIfVisible As Boolean)
        Try
            If hideIfVisible AndAlso ToolWindow IsNot Nothing AndAlso ToolWindow.Visible Then
                ToolWindow.Visible = False
                Exit Sub
            End If

            If ToolWindow IsNot Nothing AndAlso Not ToolWindow.IsDisposed Then
                ToolWindow.Visible = True
                If ToolWindow.WindowState = FormWindowState.Minimized Then ToolWindow.Activate()
                ToolWindow.BringToFront()
            Else
                ToolWindow = New MainForm()
                ToolWindow.ParentMainForm = Me
                ToolWindow.Show()
            End If
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915686), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

    Friend Sub ToggleSecondaryWindows()
        Try
            Dim loc_chart As ChartForm
            For Each loc_chart In ScanUtilities.ReceivedFrames
                loc_chart.Visible = Not loc_chart.Visible
            Next
        Catch ex As System.Exception
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388915679), ex.Message, String.Empty, String.Empty)
        End Try
    End Sub

#End Region

#Region "View mode"

    Private Sub OnPrimaryModeClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not GetAdvancedModeMenuItem().Checked Then
                GetAdvancedModeMenuItem().Checked = True
                GetStandardModeMenuItem().Checked = False
            End If

            ScanUtilities.ActiveProfile.SaveSettings()
            ScanUtilities.IsRunning = GetAdvancedModeMenuItem().Checked
            LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)

        Catch ex As System.Exception
            Cursor.Current = Cursors.Default
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388914726), ex.Message, String.Empty, String.Empty)

        End Try

    End Sub


    Private Sub OnSecondaryModeClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not GetStandardModeMenuItem().Checked Then
                GetStandardModeMenuItem().Checked = True
                GetAdvancedModeMenuItem().Checked = False
            End If

            ScanUtilities.ActiveProfile.SaveSettings()
            ScanUtilities.IsRunning = GetAdvancedModeMenuItem().Checked
            LoadGrid(GetEcuComboBox().Text, ScanUtilities.IsRunning, True)

        Catch ex As System.Exception
            Cursor.Current = Cursors.Default
            ScanUtilities.WriteErrorLog(StringTable.GetString(-1388914700), ex.Message, String.Empty, String.Empty)

        End Try

    End Sub

#End Region

End Class
