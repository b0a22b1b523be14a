<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunInfoPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.RunNotes = New System.Windows.Forms.TextBox
        Me.Car = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CSVFileName = New System.Windows.Forms.TextBox
        Me.ShowRun = New System.Windows.Forms.CheckBox
        Me.SAE = New System.Windows.Forms.CheckBox
        Me.Barometer = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblAirTemp = New System.Windows.Forms.Label
        Me.txtHeaderBar = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Gear3 = New System.Windows.Forms.RadioButton
        Me.Gear4 = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TireHt = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblOccWeight = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.AirTemp = New System.Windows.Forms.TextBox
        Me.CarWeight = New System.Windows.Forms.TextBox
        Me.OccWeight = New System.Windows.Forms.TextBox
        Me.lblTireHt = New System.Windows.Forms.Label
        Me.lblCarWeight = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.RomId = New System.Windows.Forms.TextBox
        Me.RomFileName = New System.Windows.Forms.TextBox
        Me.MaxHorsePower = New System.Windows.Forms.TextBox
        Me.MaxTorque = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.RomDate = New System.Windows.Forms.TextBox
        Me.MaxHorsePowerLabel = New System.Windows.Forms.Label
        Me.MaxTorqueLabel = New System.Windows.Forms.Label
        Me.viewLog = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Smoothing3 = New System.Windows.Forms.RadioButton
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Smoothing2 = New System.Windows.Forms.RadioButton
        Me.Smoothing1 = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblDeleteRun = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label2.Location = New System.Drawing.Point(208, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Barometer"
        '
        'RunNotes
        '
        Me.RunNotes.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.RunNotes.Location = New System.Drawing.Point(29, 36)
        Me.RunNotes.Name = "RunNotes"
        Me.RunNotes.Size = New System.Drawing.Size(224, 18)
        Me.RunNotes.TabIndex = 0
        '
        'Car
        '
        Me.Car.Font = New System.Drawing.Font("Arial Narrow", 6.0!)
        Me.Car.FormattingEnabled = True
        Me.Car.Items.AddRange(New Object() {"Current Car"})
        Me.Car.Location = New System.Drawing.Point(29, 16)
        Me.Car.Name = "Car"
        Me.Car.Size = New System.Drawing.Size(224, 17)
        Me.Car.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 7.0!)
        Me.Label3.Location = New System.Drawing.Point(6, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Car"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label1.Location = New System.Drawing.Point(6, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Title"
        '
        'CSVFileName
        '
        Me.CSVFileName.BackColor = System.Drawing.Color.Red
        Me.CSVFileName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CSVFileName.Font = New System.Drawing.Font("Arial Narrow", 7.0!)
        Me.CSVFileName.Location = New System.Drawing.Point(104, 0)
        Me.CSVFileName.Name = "CSVFileName"
        Me.CSVFileName.Size = New System.Drawing.Size(481, 12)
        Me.CSVFileName.TabIndex = 8
        Me.CSVFileName.Text = "CSVFIleName"
        '
        'ShowRun
        '
        Me.ShowRun.AutoSize = True
        Me.ShowRun.BackColor = System.Drawing.Color.Red
        Me.ShowRun.Font = New System.Drawing.Font("Arial Narrow", 7.0!)
        Me.ShowRun.Location = New System.Drawing.Point(0, 0)
        Me.ShowRun.Name = "ShowRun"
        Me.ShowRun.Size = New System.Drawing.Size(15, 14)
        Me.ShowRun.TabIndex = 11
        Me.ShowRun.UseVisualStyleBackColor = False
        '
        'SAE
        '
        Me.SAE.AutoSize = True
        Me.SAE.Enabled = False
        Me.SAE.Font = New System.Drawing.Font("Arial Narrow", 6.5!)
        Me.SAE.Location = New System.Drawing.Point(210, 58)
        Me.SAE.Name = "SAE"
        Me.SAE.Size = New System.Drawing.Size(15, 14)
        Me.SAE.TabIndex = 7
        Me.SAE.UseVisualStyleBackColor = True
        '
        'Barometer
        '
        Me.Barometer.BackColor = System.Drawing.Color.White
        Me.Barometer.Enabled = False
        Me.Barometer.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Barometer.Location = New System.Drawing.Point(209, 83)
        Me.Barometer.Name = "Barometer"
        Me.Barometer.Size = New System.Drawing.Size(44, 18)
        Me.Barometer.TabIndex = 9
        Me.Barometer.Text = "-"
        Me.Barometer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label5.Location = New System.Drawing.Point(7, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "HP/T"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label6.Location = New System.Drawing.Point(0, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Temp"
        '
        'lblAirTemp
        '
        Me.lblAirTemp.AutoSize = True
        Me.lblAirTemp.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.lblAirTemp.Location = New System.Drawing.Point(243, 116)
        Me.lblAirTemp.Name = "lblAirTemp"
        Me.lblAirTemp.Size = New System.Drawing.Size(11, 12)
        Me.lblAirTemp.TabIndex = 12
        Me.lblAirTemp.Text = "Ht"
        '
        'txtHeaderBar
        '
        Me.txtHeaderBar.BackColor = System.Drawing.Color.Red
        Me.txtHeaderBar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHeaderBar.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeaderBar.Location = New System.Drawing.Point(-5, -2)
        Me.txtHeaderBar.Name = "txtHeaderBar"
        Me.txtHeaderBar.Size = New System.Drawing.Size(372, 16)
        Me.txtHeaderBar.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label8.Location = New System.Drawing.Point(209, 101)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 12)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Occ Wt"
        '
        'Gear3
        '
        Me.Gear3.AutoSize = True
        Me.Gear3.Enabled = False
        Me.Gear3.Location = New System.Drawing.Point(32, 58)
        Me.Gear3.Name = "Gear3"
        Me.Gear3.Size = New System.Drawing.Size(14, 13)
        Me.Gear3.TabIndex = 16
        Me.Gear3.TabStop = True
        Me.Gear3.UseVisualStyleBackColor = True
        '
        'Gear4
        '
        Me.Gear4.AutoSize = True
        Me.Gear4.Enabled = False
        Me.Gear4.Location = New System.Drawing.Point(56, 58)
        Me.Gear4.Name = "Gear4"
        Me.Gear4.Size = New System.Drawing.Size(14, 13)
        Me.Gear4.TabIndex = 17
        Me.Gear4.TabStop = True
        Me.Gear4.UseVisualStyleBackColor = True
        Me.Gear4.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label9.Location = New System.Drawing.Point(44, 57)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 12)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "4"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label10.Location = New System.Drawing.Point(68, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 12)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "3"
        Me.Label10.Visible = False
        '
        'TireHt
        '
        Me.TireHt.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.TireHt.Location = New System.Drawing.Point(31, 74)
        Me.TireHt.Name = "TireHt"
        Me.TireHt.Size = New System.Drawing.Size(30, 18)
        Me.TireHt.TabIndex = 20
        Me.TireHt.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label11.Location = New System.Drawing.Point(80, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 12)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Barometer"
        '
        'lblOccWeight
        '
        Me.lblOccWeight.AutoSize = True
        Me.lblOccWeight.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.lblOccWeight.Location = New System.Drawing.Point(160, 96)
        Me.lblOccWeight.Name = "lblOccWeight"
        Me.lblOccWeight.Size = New System.Drawing.Size(12, 12)
        Me.lblOccWeight.TabIndex = 22
        Me.lblOccWeight.Text = "lb"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label13.Location = New System.Drawing.Point(224, 59)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 12)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "SAE"
        '
        'AirTemp
        '
        Me.AirTemp.BackColor = System.Drawing.Color.White
        Me.AirTemp.Enabled = False
        Me.AirTemp.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.AirTemp.Location = New System.Drawing.Point(209, 112)
        Me.AirTemp.Name = "AirTemp"
        Me.AirTemp.Size = New System.Drawing.Size(30, 18)
        Me.AirTemp.TabIndex = 24
        Me.AirTemp.Text = "-"
        Me.AirTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CarWeight
        '
        Me.CarWeight.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.CarWeight.Location = New System.Drawing.Point(132, 74)
        Me.CarWeight.Name = "CarWeight"
        Me.CarWeight.Size = New System.Drawing.Size(28, 18)
        Me.CarWeight.TabIndex = 32
        Me.CarWeight.Text = "0"
        Me.CarWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OccWeight
        '
        Me.OccWeight.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.OccWeight.Location = New System.Drawing.Point(132, 93)
        Me.OccWeight.Name = "OccWeight"
        Me.OccWeight.Size = New System.Drawing.Size(28, 18)
        Me.OccWeight.TabIndex = 33
        Me.OccWeight.Text = "100"
        Me.OccWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTireHt
        '
        Me.lblTireHt.AutoSize = True
        Me.lblTireHt.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.lblTireHt.Location = New System.Drawing.Point(61, 76)
        Me.lblTireHt.Name = "lblTireHt"
        Me.lblTireHt.Size = New System.Drawing.Size(12, 12)
        Me.lblTireHt.TabIndex = 34
        Me.lblTireHt.Text = "in"
        '
        'lblCarWeight
        '
        Me.lblCarWeight.AutoSize = True
        Me.lblCarWeight.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.lblCarWeight.Location = New System.Drawing.Point(160, 76)
        Me.lblCarWeight.Name = "lblCarWeight"
        Me.lblCarWeight.Size = New System.Drawing.Size(12, 12)
        Me.lblCarWeight.TabIndex = 35
        Me.lblCarWeight.Text = "lb"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label20.Location = New System.Drawing.Point(75, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 12)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "Occupants"
        '
        'RomId
        '
        Me.RomId.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.RomId.Location = New System.Drawing.Point(28, 112)
        Me.RomId.Name = "Romid"
        Me.RomId.Size = New System.Drawing.Size(50, 18)
        Me.RomId.TabIndex = 38
        '
        'RomFileName
        '
        Me.RomFileName.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.RomFileName.Location = New System.Drawing.Point(5, 131)
        Me.RomFileName.Name = "RomFileName"
        Me.RomFileName.Size = New System.Drawing.Size(247, 18)
        Me.RomFileName.TabIndex = 40
        '
        'MaxHorsePower
        '
        Me.MaxHorsePower.BackColor = System.Drawing.Color.Red
        Me.MaxHorsePower.Font = New System.Drawing.Font("Arial Narrow", 28.0!)
        Me.MaxHorsePower.ForeColor = System.Drawing.Color.White
        Me.MaxHorsePower.Location = New System.Drawing.Point(2, 152)
        Me.MaxHorsePower.Name = "MaxHorsePower"
        Me.MaxHorsePower.Size = New System.Drawing.Size(126, 50)
        Me.MaxHorsePower.TabIndex = 41
        Me.MaxHorsePower.Text = "999"
        Me.MaxHorsePower.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MaxTorque
        '
        Me.MaxTorque.BackColor = System.Drawing.Color.Red
        Me.MaxTorque.Font = New System.Drawing.Font("Arial Narrow", 28.0!)
        Me.MaxTorque.ForeColor = System.Drawing.Color.White
        Me.MaxTorque.Location = New System.Drawing.Point(136, 152)
        Me.MaxTorque.Name = "MaxTorque"
        Me.MaxTorque.Size = New System.Drawing.Size(118, 50)
        Me.MaxTorque.TabIndex = 42
        Me.MaxTorque.Text = "999"
        Me.MaxTorque.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label22.Location = New System.Drawing.Point(2, 115)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(28, 12)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "Date"
        '
        'RomDate
        '
        Me.RomDate.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.RomDate.Location = New System.Drawing.Point(79, 112)
        Me.RomDate.Name = "RomDate"
        Me.RomDate.Size = New System.Drawing.Size(126, 18)
        Me.RomDate.TabIndex = 44
        '
        'MaxHorsePowerLabel
        '
        Me.MaxHorsePowerLabel.AutoSize = True
        Me.MaxHorsePowerLabel.BackColor = System.Drawing.Color.White
        Me.MaxHorsePowerLabel.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.MaxHorsePowerLabel.ForeColor = System.Drawing.Color.Black
        Me.MaxHorsePowerLabel.Location = New System.Drawing.Point(71, 191)
        Me.MaxHorsePowerLabel.Name = "MaxHorsePowerLabel"
        Me.MaxHorsePowerLabel.Size = New System.Drawing.Size(56, 12)
        Me.MaxHorsePowerLabel.TabIndex = 45
        Me.MaxHorsePowerLabel.Text = "Max HP/T"
        '
        'MaxTorqueLabel
        '
        Me.MaxTorqueLabel.AutoSize = True
        Me.MaxTorqueLabel.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.MaxTorqueLabel.Location = New System.Drawing.Point(221, 191)
        Me.MaxTorqueLabel.Name = "MaxTorqueLabel"
        Me.MaxTorqueLabel.Size = New System.Drawing.Size(33, 12)
        Me.MaxTorqueLabel.TabIndex = 46
        Me.MaxTorqueLabel.Text = "Torque"
        '
        'viewLog
        '
        Me.viewLog.AutoSize = True
        Me.viewLog.Font = New System.Drawing.Font("Arial Narrow", 6.75!, System.Drawing.FontStyle.Underline)
        Me.viewLog.ForeColor = System.Drawing.Color.Blue
        Me.viewLog.Location = New System.Drawing.Point(4, 95)
        Me.viewLog.Name = "viewLog"
        Me.viewLog.Size = New System.Drawing.Size(63, 12)
        Me.viewLog.TabIndex = 47
        Me.viewLog.Text = "Smoothing"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Smoothing3)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Smoothing2)
        Me.Panel1.Controls.Add(Me.Smoothing1)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(82, 54)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(124, 20)
        Me.Panel1.TabIndex = 48
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label17.Location = New System.Drawing.Point(112, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(10, 12)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "4"
        Me.Label17.Visible = False
        '
        'Smoothing3
        '
        Me.Smoothing3.AutoSize = True
        Me.Smoothing3.Enabled = False
        Me.Smoothing3.Location = New System.Drawing.Point(100, 4)
        Me.Smoothing3.Name = "Smoothing3"
        Me.Smoothing3.Size = New System.Drawing.Size(14, 13)
        Me.Smoothing3.TabIndex = 37
        Me.Smoothing3.TabStop = True
        Me.Smoothing3.UseVisualStyleBackColor = True
        Me.Smoothing3.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label15.Location = New System.Drawing.Point(88, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 12)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "6"
        Me.Label15.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label16.Location = New System.Drawing.Point(64, 3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 12)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "2"
        Me.Label16.Visible = False
        '
        'Smoothing2
        '
        Me.Smoothing2.AutoSize = True
        Me.Smoothing2.Enabled = False
        Me.Smoothing2.Location = New System.Drawing.Point(76, 4)
        Me.Smoothing2.Name = "Smoothing2"
        Me.Smoothing2.Size = New System.Drawing.Size(14, 13)
        Me.Smoothing2.TabIndex = 34
        Me.Smoothing2.TabStop = True
        Me.Smoothing2.UseVisualStyleBackColor = True
        Me.Smoothing2.Visible = False
        '
        'Smoothing1
        '
        Me.Smoothing1.AutoSize = True
        Me.Smoothing1.Enabled = False
        Me.Smoothing1.Location = New System.Drawing.Point(52, 4)
        Me.Smoothing1.Name = "Smoothing1"
        Me.Smoothing1.Size = New System.Drawing.Size(14, 13)
        Me.Smoothing1.TabIndex = 33
        Me.Smoothing1.TabStop = True
        Me.Smoothing1.UseVisualStyleBackColor = True
        Me.Smoothing1.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial Narrow", 6.75!)
        Me.Label14.Location = New System.Drawing.Point(3, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 12)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Gears:"
        Me.Label14.Visible = False
        '
        'lblDeleteRun
        '
        Me.lblDeleteRun.BackColor = System.Drawing.Color.Red
        Me.lblDeleteRun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDeleteRun.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblDeleteRun.ForeColor = System.Drawing.Color.White
        Me.lblDeleteRun.Location = New System.Drawing.Point(241, -2)
        Me.lblDeleteRun.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDeleteRun.Name = "lblDeleteRun"
        Me.lblDeleteRun.Size = New System.Drawing.Size(14, 15)
        Me.lblDeleteRun.TabIndex = 50
        Me.lblDeleteRun.Text = "#"
        '
        'RunInfoPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblDeleteRun)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.viewLog)
        Me.Controls.Add(Me.MaxTorqueLabel)
        Me.Controls.Add(Me.MaxHorsePowerLabel)
        Me.Controls.Add(Me.RomDate)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.MaxTorque)
        Me.Controls.Add(Me.MaxHorsePower)
        Me.Controls.Add(Me.RomFileName)
        Me.Controls.Add(Me.RomId)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lblCarWeight)
        Me.Controls.Add(Me.lblTireHt)
        Me.Controls.Add(Me.OccWeight)
        Me.Controls.Add(Me.CarWeight)
        Me.Controls.Add(Me.AirTemp)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblOccWeight)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TireHt)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Gear4)
        Me.Controls.Add(Me.Gear3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ShowRun)
        Me.Controls.Add(Me.lblAirTemp)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Barometer)
        Me.Controls.Add(Me.SAE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RunNotes)
        Me.Controls.Add(Me.Car)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CSVFileName)
        Me.Controls.Add(Me.txtHeaderBar)
        Me.Name = "RunInfoPanel"
        Me.Size = New System.Drawing.Size(257, 208)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RunNotes As System.Windows.Forms.TextBox
    Friend WithEvents CSVFileName As System.Windows.Forms.TextBox
    Friend WithEvents ShowRun As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Car As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAirTemp As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Barometer As System.Windows.Forms.TextBox
    Friend WithEvents SAE As System.Windows.Forms.CheckBox
    Friend WithEvents txtHeaderBar As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Gear3 As System.Windows.Forms.RadioButton
    Friend WithEvents Gear4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TireHt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblOccWeight As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents AirTemp As System.Windows.Forms.TextBox
    Friend WithEvents CarWeight As System.Windows.Forms.TextBox
    Friend WithEvents OccWeight As System.Windows.Forms.TextBox
    Friend WithEvents lblTireHt As System.Windows.Forms.Label
    Friend WithEvents lblCarWeight As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents RomId As System.Windows.Forms.TextBox
    Friend WithEvents RomFileName As System.Windows.Forms.TextBox
    Friend WithEvents MaxHorsePower As System.Windows.Forms.TextBox
    Friend WithEvents MaxTorque As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents RomDate As System.Windows.Forms.TextBox
    Friend WithEvents MaxHorsePowerLabel As System.Windows.Forms.Label
    Friend WithEvents MaxTorqueLabel As System.Windows.Forms.Label
    Friend WithEvents viewLog As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Smoothing3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Smoothing2 As System.Windows.Forms.RadioButton
    Friend WithEvents Smoothing1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblDeleteRun As System.Windows.Forms.Label

End Class
