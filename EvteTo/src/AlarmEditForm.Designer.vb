Partial Class AlarmEditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAlarmName As System.Windows.Forms.Label
    Friend WithEvents chkAlarmEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDataLogItem As System.Windows.Forms.ComboBox
    Friend WithEvents cboAddCustomDataLogItem As System.Windows.Forms.ComboBox
    Friend WithEvents cboSoundFile As System.Windows.Forms.ComboBox
    Friend WithEvents txtCommandLine As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtAlarmName As System.Windows.Forms.TextBox
    Friend WithEvents txtAlarmBelow As System.Windows.Forms.TextBox
    Friend WithEvents txtAlarmAbove As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomAlarm As System.Windows.Forms.TextBox
    Friend WithEvents optCustomAlarm As System.Windows.Forms.RadioButton
    Friend WithEvents optAlarmBelow As System.Windows.Forms.RadioButton
    Friend WithEvents optAlarmAbove As System.Windows.Forms.RadioButton
    Friend WithEvents optCommandLine As System.Windows.Forms.RadioButton
    Friend WithEvents optPlaySoundFile As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSaveAlarm As System.Windows.Forms.Button
    Friend WithEvents optStartDataLogger As System.Windows.Forms.RadioButton
    Friend WithEvents optStopDataLogger As System.Windows.Forms.RadioButton
    Friend WithEvents optShowGraph As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPlay As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlarmEditForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtAlarmBelow = New System.Windows.Forms.TextBox
        Me.txtAlarmAbove = New System.Windows.Forms.TextBox
        Me.cboAddCustomDataLogItem = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCustomAlarm = New System.Windows.Forms.TextBox
        Me.optCustomAlarm = New System.Windows.Forms.RadioButton
        Me.optAlarmBelow = New System.Windows.Forms.RadioButton
        Me.optAlarmAbove = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optShowGraph = New System.Windows.Forms.RadioButton
        Me.optStopDataLogger = New System.Windows.Forms.RadioButton
        Me.optStartDataLogger = New System.Windows.Forms.RadioButton
        Me.cmdPlay = New System.Windows.Forms.Button
        Me.txtCommandLine = New System.Windows.Forms.TextBox
        Me.cboSoundFile = New System.Windows.Forms.ComboBox
        Me.optCommandLine = New System.Windows.Forms.RadioButton
        Me.optPlaySoundFile = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboDataLogItem = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAlarmName = New System.Windows.Forms.TextBox
        Me.lblAlarmName = New System.Windows.Forms.Label
        Me.chkAlarmEnabled = New System.Windows.Forms.CheckBox
        Me.cmdSaveAlarm = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtAlarmBelow)
        Me.GroupBox1.Controls.Add(Me.txtAlarmAbove)
        Me.GroupBox1.Controls.Add(Me.cboAddCustomDataLogItem)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtCustomAlarm)
        Me.GroupBox1.Controls.Add(Me.optCustomAlarm)
        Me.GroupBox1.Controls.Add(Me.optAlarmBelow)
        Me.GroupBox1.Controls.Add(Me.optAlarmAbove)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(452, 123)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Alarms"
        '
        'txtAlarmBelow
        '
        Me.txtAlarmBelow.Location = New System.Drawing.Point(220, 46)
        Me.txtAlarmBelow.Name = "txtAlarmBelow"
        Me.txtAlarmBelow.Size = New System.Drawing.Size(48, 20)
        Me.txtAlarmBelow.TabIndex = 4
        '
        'txtAlarmAbove
        '
        Me.txtAlarmAbove.Location = New System.Drawing.Point(220, 19)
        Me.txtAlarmAbove.Name = "txtAlarmAbove"
        Me.txtAlarmAbove.Size = New System.Drawing.Size(48, 20)
        Me.txtAlarmAbove.TabIndex = 3
        '
        'cboAddCustomDataLogItem
        '
        Me.cboAddCustomDataLogItem.Location = New System.Drawing.Point(140, 95)
        Me.cboAddCustomDataLogItem.Name = "cboAddCustomDataLogItem"
        Me.cboAddCustomDataLogItem.Size = New System.Drawing.Size(306, 21)
        Me.cboAddCustomDataLogItem.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "Use the Custom Condition field to specify complex reasons for triggering the ala" & _
            "rm.(For experts only)"
        Me.Label2.Location = New System.Drawing.Point(25, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 18)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Add Data Logger Item"
        '
        'txtCustomAlarm
        '
        Me.txtCustomAlarm.Location = New System.Drawing.Point(73, 72)
        Me.txtCustomAlarm.Name = "txtCustomAlarm"
        Me.txtCustomAlarm.Size = New System.Drawing.Size(372, 20)
        Me.txtCustomAlarm.TabIndex = 5
        Me.txtCustomAlarm.Text = "new"
        '
        'optCustomAlarm
        '
        Me.optCustomAlarm.Location = New System.Drawing.Point(10, 74)
        Me.optCustomAlarm.Name = "optCustomAlarm"
        Me.optCustomAlarm.Size = New System.Drawing.Size(108, 15)
        Me.optCustomAlarm.TabIndex = 7
        Me.optCustomAlarm.Text = "Custom Condition"
        '
        'optAlarmBelow
        '
        Me.optAlarmBelow.Location = New System.Drawing.Point(10, 47)
        Me.optAlarmBelow.Name = "optAlarmBelow"
        Me.optAlarmBelow.Size = New System.Drawing.Size(209, 18)
        Me.optAlarmBelow.TabIndex = 6
        Me.optAlarmBelow.Text = "Go off when item value drops below"
        '
        'optAlarmAbove
        '
        Me.optAlarmAbove.Checked = True
        Me.optAlarmAbove.Location = New System.Drawing.Point(10, 18)
        Me.optAlarmAbove.Name = "optAlarmAbove"
        Me.optAlarmAbove.Size = New System.Drawing.Size(212, 22)
        Me.optAlarmAbove.TabIndex = 5
        Me.optAlarmAbove.TabStop = True
        Me.optAlarmAbove.Text = "Go off when item value goes above"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optShowGraph)
        Me.GroupBox2.Controls.Add(Me.optStopDataLogger)
        Me.GroupBox2.Controls.Add(Me.optStartDataLogger)
        Me.GroupBox2.Controls.Add(Me.cmdPlay)
        Me.GroupBox2.Controls.Add(Me.txtCommandLine)
        Me.GroupBox2.Controls.Add(Me.cboSoundFile)
        Me.GroupBox2.Controls.Add(Me.optCommandLine)
        Me.GroupBox2.Controls.Add(Me.optPlaySoundFile)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 211)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(452, 159)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Actions"
        '
        'optShowGraph
        '
        Me.optShowGraph.Location = New System.Drawing.Point(10, 76)
        Me.optShowGraph.Name = "optShowGraph"
        Me.optShowGraph.Size = New System.Drawing.Size(438, 21)
        Me.optShowGraph.TabIndex = 12
        Me.optShowGraph.Text = "Open graph when Alarm goes off"
        Me.optShowGraph.Visible = False
        '
        'optStopDataLogger
        '
        Me.optStopDataLogger.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.optStopDataLogger.Location = New System.Drawing.Point(10, 102)
        Me.optStopDataLogger.Name = "optStopDataLogger"
        Me.optStopDataLogger.Size = New System.Drawing.Size(436, 21)
        Me.optStopDataLogger.TabIndex = 11
        Me.optStopDataLogger.Text = "Open graph and stop data logger"
        Me.optStopDataLogger.UseVisualStyleBackColor = False
        Me.optStopDataLogger.Visible = False
        '
        'optStartDataLogger
        '
        Me.optStartDataLogger.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.optStartDataLogger.Location = New System.Drawing.Point(10, 129)
        Me.optStartDataLogger.Name = "optStartDataLogger"
        Me.optStartDataLogger.Size = New System.Drawing.Size(436, 21)
        Me.optStartDataLogger.TabIndex = 10
        Me.optStartDataLogger.Text = "Start Data Logger"
        Me.optStartDataLogger.UseVisualStyleBackColor = False
        Me.optStartDataLogger.Visible = False
        '
        'cmdPlay
        '
        Me.cmdPlay.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlay.Location = New System.Drawing.Point(410, 22)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(37, 21)
        Me.cmdPlay.TabIndex = 8
        Me.cmdPlay.Text = "Play"
        '
        'txtCommandLine
        '
        Me.txtCommandLine.Location = New System.Drawing.Point(125, 49)
        Me.txtCommandLine.Name = "txtCommandLine"
        Me.txtCommandLine.Size = New System.Drawing.Size(321, 20)
        Me.txtCommandLine.TabIndex = 9
        '
        'cboSoundFile
        '
        Me.cboSoundFile.Location = New System.Drawing.Point(110, 22)
        Me.cboSoundFile.Name = "cboSoundFile"
        Me.cboSoundFile.Size = New System.Drawing.Size(299, 21)
        Me.cboSoundFile.TabIndex = 7
        '
        'optCommandLine
        '
        Me.optCommandLine.Location = New System.Drawing.Point(10, 49)
        Me.optCommandLine.Name = "optCommandLine"
        Me.optCommandLine.Size = New System.Drawing.Size(120, 21)
        Me.optCommandLine.TabIndex = 1
        Me.optCommandLine.Text = "Command Line"
        '
        'optPlaySoundFile
        '
        Me.optPlaySoundFile.Checked = True
        Me.optPlaySoundFile.Location = New System.Drawing.Point(10, 24)
        Me.optPlaySoundFile.Name = "optPlaySoundFile"
        Me.optPlaySoundFile.Size = New System.Drawing.Size(105, 18)
        Me.optPlaySoundFile.TabIndex = 0
        Me.optPlaySoundFile.TabStop = True
        Me.optPlaySoundFile.Text = "Play Sound File"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboDataLogItem)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.txtAlarmName)
        Me.GroupBox3.Controls.Add(Me.lblAlarmName)
        Me.GroupBox3.Controls.Add(Me.chkAlarmEnabled)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(452, 69)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Information"
        '
        'cboDataLogItem
        '
        Me.cboDataLogItem.Location = New System.Drawing.Point(115, 41)
        Me.cboDataLogItem.Name = "cboDataLogItem"
        Me.cboDataLogItem.Size = New System.Drawing.Size(332, 21)
        Me.cboDataLogItem.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Watch Data Log Item"
        '
        'txtAlarmName
        '
        Me.txtAlarmName.Location = New System.Drawing.Point(80, 16)
        Me.txtAlarmName.Name = "txtAlarmName"
        Me.txtAlarmName.Size = New System.Drawing.Size(260, 20)
        Me.txtAlarmName.TabIndex = 0
        '
        'lblAlarmName
        '
        Me.lblAlarmName.Location = New System.Drawing.Point(8, 19)
        Me.lblAlarmName.Name = "lblAlarmName"
        Me.lblAlarmName.Size = New System.Drawing.Size(83, 15)
        Me.lblAlarmName.TabIndex = 12
        Me.lblAlarmName.Text = "Description"
        '
        'chkAlarmEnabled
        '
        Me.chkAlarmEnabled.Checked = True
        Me.chkAlarmEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAlarmEnabled.Location = New System.Drawing.Point(347, 19)
        Me.chkAlarmEnabled.Name = "chkAlarmEnabled"
        Me.chkAlarmEnabled.Size = New System.Drawing.Size(101, 15)
        Me.chkAlarmEnabled.TabIndex = 1
        Me.chkAlarmEnabled.Text = "Enabled"
        '
        'cmdSaveAlarm
        '
        Me.cmdSaveAlarm.Location = New System.Drawing.Point(230, 376)
        Me.cmdSaveAlarm.Name = "cmdSaveAlarm"
        Me.cmdSaveAlarm.Size = New System.Drawing.Size(109, 24)
        Me.cmdSaveAlarm.TabIndex = 13
        Me.cmdSaveAlarm.Text = "Save Alarm"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(345, 376)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(111, 24)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        '
        'AlarmEditForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(463, 405)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSaveAlarm)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AlarmEditForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alarm Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
