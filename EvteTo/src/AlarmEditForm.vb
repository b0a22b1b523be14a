''' <summary>
''' Lets the user create a new alarm or edit an existing one in ScanUtilities.Alarms, using controls
''' that mirror the Alarm fields. The constructor fills the combo boxes from
''' ScanUtilities.NamedValues and the sound folder, then, if given an index, LoadAlarm copies that
''' alarm into the controls. Saving copies the controls back and either replaces the alarm at
''' AlarmIndex or adds a new one. It then relinks alarms to logs, refreshes the owner's alarm list
''' and closes. Editing a value box or picking a sound checks its matching option button.
''' </summary>
Friend Class AlarmEditForm
    ''' <summary>
    ''' A value of -1 means a new alarm. LoadAlarm sets it to an existing position, and saving uses
    ''' it to choose between replacing and adding.
    ''' </summary>
    Public AlarmIndex As Integer = -1

    Public Sub New(ByRef frmP As MainForm2, Optional ByVal intAlarm As Integer = -1)
        MyBase.New()

        ' Saving casts Owner to MainForm2 to refresh its alarm list, so the owner must be that
        ' type.
        Me.Owner = frmP

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        LoadDataLogItems()

        ' This must run after LoadDataLogItems, because setting SelectedItem only selects an item
        ' already in the list.
        If intAlarm >= 0 Then
            LoadAlarm(intAlarm)
        End If
    End Sub

    Public Sub LoadDataLogItems()

        cboDataLogItem.Items.Clear()
        cboAddCustomDataLogItem.Items.Clear()

        ' Both combos come from the same list: the alarm source shows SourceName, and the
        ' custom-expression helper shows ElementName.
        For Each dli As ExpressionSettings In ScanUtilities.NamedValues
            cboDataLogItem.Items.Add(dli.SourceName)
            cboAddCustomDataLogItem.Items.Add(dli.ElementName)
        Next


        cboSoundFile.Items.Clear()

        ' Only the file name is kept, so cmdPlay_Click and the saved SoundFile rely on the same
        ' folder prefix being added again.
        For Each strSoundFile As String In IO.Directory.GetFiles(ScanUtilities.LogFolder & "Evosounds\", "*.wav")
            cboSoundFile.Items.Add(IO.Path.GetFileName(strSoundFile))
        Next

    End Sub

    Public Sub LoadAlarm(ByVal intAlarmIndex As Integer)
        Me.Text = "Modify Existing Alarm"

        AlarmIndex = intAlarmIndex

        Dim objAlarm As Alarm = ScanUtilities.Alarms.Item(AlarmIndex)

        txtAlarmName.Text = objAlarm.AlarmName

        ' The first named value whose command equals the stored RequestID is selected. If none
        ' matches, the combo stays blank.
        For Each dli As ExpressionSettings In ScanUtilities.NamedValues
            If dli.GetCommand() = objAlarm.RequestID Then
                cboDataLogItem.SelectedItem = dli.SourceName
                Exit For
            End If
        Next

        chkAlarmEnabled.Checked = objAlarm.AlarmEnabled
        txtAlarmAbove.Text = CStr(objAlarm.AlarmAbove)
        txtAlarmBelow.Text = CStr(objAlarm.AlarmBelow)
        txtCustomAlarm.Text = objAlarm.CustomAlarm
        ' Setting the threshold texts above may fire their TextChanged handlers and check an
        ' option. These lines then restore the stored choice.
        optAlarmAbove.Checked = objAlarm.optAlarmAbove
        optAlarmBelow.Checked = objAlarm.optAlarmBelow
        optCustomAlarm.Checked = objAlarm.optCustomAlarm

        cboSoundFile.SelectedItem = objAlarm.SoundFile
        txtCommandLine.Text = objAlarm.CommandLine

        ' The first true flag wins. If none is set, any option checked by the text and sound
        ' handlers above stays checked.
        If objAlarm.optPlaySoundFile Then
            optPlaySoundFile.Checked = True
        ElseIf objAlarm.optCommandLine Then
            optCommandLine.Checked = True
        ElseIf objAlarm.optStartDataLogger Then
            optStartDataLogger.Checked = True
        ElseIf objAlarm.optStopDataLogger Then
            optStopDataLogger.Checked = True
        ElseIf objAlarm.Reserved1 Then
            optShowGraph.Checked = True
        End If

    End Sub

    Private Sub cmdSaveAlarm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAlarm.Click
        Dim objAlarm As Alarm

        Try

            If AlarmIndex >= 0 Then
                objAlarm = ScanUtilities.Alarms.Item(AlarmIndex)
            Else
                objAlarm = New Alarm
            End If


            objAlarm.AlarmName = txtAlarmName.Text

            ' With no matching selection, RequestID and LogReference keep their previous values.
            For Each dli As ExpressionSettings In ScanUtilities.NamedValues
                If dli.SourceName = cboDataLogItem.SelectedItem Then
                    objAlarm.RequestID = dli.GetCommand()
                    objAlarm.LogReference = dli.ElementName
                    Exit For
                End If
            Next

            objAlarm.AlarmEnabled = chkAlarmEnabled.Checked

            ' A blank box leaves the old threshold unchanged. Non-numeric text makes CDbl throw,
            ' which the Catch reports while the form stays open.
            If txtAlarmAbove.Text <> String.Empty Then objAlarm.AlarmAbove = CDbl(txtAlarmAbove.Text)
            If txtAlarmBelow.Text <> String.Empty Then objAlarm.AlarmBelow = CDbl(txtAlarmBelow.Text)
            objAlarm.CustomAlarm = txtCustomAlarm.Text

            objAlarm.optAlarmAbove = optAlarmAbove.Checked
            objAlarm.optAlarmBelow = optAlarmBelow.Checked
            objAlarm.optCustomAlarm = optCustomAlarm.Checked

            objAlarm.optPlaySoundFile = optPlaySoundFile.Checked
            objAlarm.optCommandLine = optCommandLine.Checked
            objAlarm.optStartDataLogger = optStartDataLogger.Checked
            objAlarm.optStopDataLogger = optStopDataLogger.Checked
            objAlarm.Reserved1 = optShowGraph.Checked

            objAlarm.SoundFile = CStr(cboSoundFile.SelectedItem)
            objAlarm.CommandLine = txtCommandLine.Text

            If AlarmIndex >= 0 Then
                ScanUtilities.Alarms.Item(AlarmIndex) = objAlarm
            Else
                ScanUtilities.Alarms.AddAlarm(objAlarm)
            End If

        Catch exp As Exception
            MsgBox("Could not save alarm", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Save Error")
            Exit Sub
        End Try


        ' This is reached only after a successful save, because the Catch exits early.
        ScanUtilities.LinkAlarmsToLogs()

        CType(Me.Owner, MainForm2).PopulateAlarmListBox()

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cboAddCustomDataLogItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAddCustomDataLogItem.SelectedIndexChanged
        If IsNothing(cboAddCustomDataLogItem.SelectedItem) = False Then

            ' For example, "[A]" becomes "[A]= <RPM>" when RPM is picked. An empty box becomes "
            ' <RPM>".
            If txtCustomAlarm.Text.Length > 0 Then
                If Microsoft.VisualBasic.Right(txtCustomAlarm.Text, 1) <> "=" Then
                    txtCustomAlarm.Text &= "="
                End If
                txtCustomAlarm.Text &= " <" & cboAddCustomDataLogItem.SelectedItem & ">"
            Else
                txtCustomAlarm.Text &= " <" & cboAddCustomDataLogItem.SelectedItem & ">"
            End If

            ' Clearing the selection lets the same item be picked again. The resulting event is
            ' ignored by the IsNothing check.
            cboAddCustomDataLogItem.SelectedItem = Nothing

        End If
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        If IsNothing(Me.cboSoundFile.SelectedItem) = False Then
            Dim objSound As New Sound
            ' The full path is rebuilt from the folder used in LoadDataLogItems.
            Sound.PlayWaveFile(ScanUtilities.LogFolder & "Evosounds\" & Me.cboSoundFile.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' The handler is bound to the text box, not the option button, so typing a threshold selects
    ''' its option.
    ''' </summary>
    Private Sub optAlarmAbove_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAlarmAbove.TextChanged
        optAlarmAbove.Checked = True
    End Sub

    Private Sub optAlarmBelow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAlarmBelow.TextChanged
        optAlarmBelow.Checked = True
    End Sub

    Private Sub optPlaySoundFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundFile.SelectedIndexChanged
        optPlaySoundFile.Checked = True
    End Sub

    Private Sub optCommandLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommandLine.TextChanged
        optCommandLine.Checked = True
    End Sub

    Private Sub frmAlarms_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtAlarmName.Focus()
    End Sub

    Private Sub frmAlarms_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub txtCustomAlarm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomAlarm.TextChanged
        ' Collapses " = " after "]" or ">" into "=". For example, "<RPM> = " (caret 8) becomes
        ' "<RPM>=" with the caret moved back 2 to 6.
        Dim strNew As String = Replace(Replace(txtCustomAlarm.Text, "] = ", "]="), "> = ", ">=")
        If strNew <> txtCustomAlarm.Text Then
            Dim intCaret As Integer = txtCustomAlarm.SelectionStart - (txtCustomAlarm.Text.Length - strNew.Length)
            ' Setting Text fires this handler again, but the text is already normalised, so it
            ' stops.
            txtCustomAlarm.Text = strNew
            txtCustomAlarm.SelectionStart = Math.Min(strNew.Length, Math.Max(0, intCaret))
        End If
    End Sub
End Class
