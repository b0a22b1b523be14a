''' <summary>
''' Edits the vehicle and dyno settings held in DataHelpers.SharedCalculator.Setup through a dialog.
''' On load it builds a fixed list of metric vehicle presets, fills the preset and dyno-type lists,
''' and copies the current shared profile into the text boxes. Choosing a preset overwrites the
''' drivetrain and body fields, while typing in those fields switches the preset back to "Other".
''' The unit radio buttons convert the shown values in place and relabel them. OK and Apply both
''' build a new profile from the boxes, replace the shared setup, save it to file and ask an owning
''' MainForm to reload its log; OK then closes the form. Boolean flags stop the preset list, the
''' dyno-type list and the correction-factor box from retriggering each other's handlers while code
''' changes them.
''' </summary>
Friend NotInheritable Class VehicleSettingsForm

    ''' <summary>
    ''' Created on the first AddPreset call and filled once, in Load; cboPreset_SelectedIndexChanged
    ''' searches it by name.
    ''' </summary>
    Private mPresets As DataHelpers.SetupCollection 'list of available vehicle presets
    ''' <summary>
    ''' Busy flag shared by OK and Apply: set while a save runs so a second click, which
    ''' Application.DoEvents can let through, returns at once instead of saving twice.
    ''' </summary>
    Private mcOK As Boolean
    ''' <summary>
    ''' Set only while txtCorrectionFactor_TextChanged changes the dyno-type list, so
    ''' cboDynoType_SelectedIndexChanged does not write a fixed factor back over the text the user
    ''' just typed.
    ''' </summary>
    Private mcEventDisable As Boolean
    ''' <summary>
    ''' Last correction factor that matched neither fixed dyno type, restored when "Other" is picked
    ''' again; until then it is Nothing, which VB string comparison treats as equal to String.Empty.
    ''' </summary>
    Private mcCustomCorrectionFactor As String
    ''' <summary>
    ''' True while code (not the user) sets cboPreset.SelectedItem, so the preset handler does not
    ''' overwrite the text boxes with preset values.
    ''' </summary>
    Private mcPresetChanging As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Arguments go to SetAll positionally, so the order in each Load call must match this
    ''' parameter list. No duplicate check is made; with two presets of the same name, the preset
    ''' handler uses the first one it finds in the collection.
    ''' </summary>
    Private Sub AddPreset(ByVal isMetric As Boolean, ByVal presetName As String, ByVal vehicleWeight As Integer, ByVal contentsWeight As Integer, ByVal tyreDiameter As Double, ByVal gearRatio1 As Double, ByVal gearRatio2 As Double, ByVal gearRatio3 As Double, ByVal gearRatio4 As Double, ByVal gearRatio5 As Double, ByVal gearRatio6 As Double, ByVal driveMode As Integer, ByVal finalDrive As Double, ByVal frontalArea As Double, ByVal dragCoefficient As Double)
        ' The collection is created lazily, so it exists only once Load has added at least one
        ' preset.
        If mPresets Is Nothing Then mPresets = New DataHelpers.SetupCollection
        'Add a preset to list of available presets
        Dim preset As New ScanUtilities.MeasurementProfile
        preset.SetAll(isMetric, presetName, vehicleWeight, contentsWeight, tyreDiameter, gearRatio1, gearRatio2, gearRatio3, gearRatio4, gearRatio5, gearRatio6, driveMode, finalDrive, frontalArea, dragCoefficient)
        mPresets.AddSetup(preset)
    End Sub

    Private Sub VehicleSettingsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Create list of available vehicle presets here

        AddPreset(True, "Honda Insight MY2001", 1260, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        ' Every preset passes True for isMetric, so weights, tyre diameter and frontal area here
        ' are metric values. Several entries pass 0.0 as the sixth gear ratio.
        AddPreset(True, "Honda Insight MY2002", 1280, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY2003", 1280, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY2004", 1300, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY2005", 1350, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY2006", 1370, 70, 63.0, 2.785, 1.96, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY1999", 1260, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight MY2000", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2006", 1270, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2007", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2001", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2002", 1270, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2003", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2004", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight IMA MY2005", 1300, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight LE MY1999", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight LE MY2000", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight LE MY2001", 1300, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight LE MY2002", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight LE MY2006", 1310, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 1.99, 0.36)
        AddPreset(True, "Honda Insight Electric Auto", 1360, 70, 63.0, 2.785, 1.96, 1.444, 1.096, 0.825, 0.0, 3, 4.875, 1.99, 0.36)
        AddPreset(True, "Honda Insight Electric Manual", 1380, 70, 63.0, 2.785, 1.96, 1.444, 1.096, 0.825, 0.0, 3, 4.875, 1.99, 0.36)
        AddPreset(True, "Honda Odyssey IMA MY2002", 1260, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey IMA MY2003", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey IMA MY2004", 1280, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey MY2001", 1270, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey MY2003", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey MY1999", 1300, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey MY2000", 1290, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey MY2002", 1310, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey LX IMA MY2005", 1360, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey LX IMA MY2006", 1380, 70, 63.0, 2.785, 1.95, 1.407, 1.031, 0.761, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey IMA EX MY2005", 1357, 70, 64.34, 2.785, 1.95, 1.444, 1.096, 0.825, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Odyssey IMA EX MY2006", 1320, 70, 64.34, 2.785, 1.95, 1.444, 1.096, 0.825, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Civic Coupe 2006", 1480, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Civic Sedan 2006", 1476, 70, 64.34, 2.928, 1.95, 1.421, 1.0, 0.72, 0.0, 3, 4.443, 2.17, 0.38)
        AddPreset(True, "Honda Civic Hybrid Auto", 1400, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Civic Hybrid Manual", 1430, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Accord TYPE-S 2005", 1440, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Accord LX 2006", 1480, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Accord VP 2006", 1470, 70, 64.34, 2.928, 1.95, 1.407, 1.031, 0.72, 0.0, 3, 4.529, 2.17, 0.38)
        AddPreset(True, "Honda Accord V6 5 Speed 2006", 1490, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.693, 3, 4.583, 2.17, 0.38)
        AddPreset(True, "Honda Accord V6 6 Speed 2006", 1490, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.693, 3, 4.583, 2.32, 0.36)
        AddPreset(True, "Honda Civic CX DX 1992", 1330, 70, 64.34, 2.785, 1.95, 1.444, 1.096, 0.761, 0.0, 3, 4.529, 2.32, 0.36)
        AddPreset(True, "Honda Civic EX HX 1992", 1360, 70, 64.34, 2.785, 1.95, 1.444, 1.096, 0.761, 0.0, 3, 4.529, 2.32, 0.36)
        AddPreset(True, "Honda Civic LX 1992", 1370, 70, 64.34, 2.785, 1.95, 1.444, 1.096, 0.761, 0.0, 3, 4.529, 2.32, 0.36)
        AddPreset(True, "Honda Accord Coupe LX 1993", 1390, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.0, 3, 4.583, 2.32, 0.36)
        AddPreset(True, "Honda Accord Coupe EX 1993", 1380, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.0, 3, 4.583, 2.32, 0.36)
        AddPreset(True, "Honda Accord Coupe EXL 1993", 1410, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.0, 3, 4.583, 2.32, 0.36)
        AddPreset(True, "Honda Accord Sedan LX 1993", 1400, 70, 64.34, 2.909, 1.944, 1.434, 1.1, 0.868, 0.0, 3, 4.583, 2.32, 0.36)
        AddPreset(True, "Honda Accord DX 1985", 1520, 70, 65.33, 2.857, 1.95, 1.444, 1.096, 0.761, 0.761, 3, 4.687, 2.13, 0.34)
        AddPreset(True, "Honda T600 Pickup 4WD 1985", 1630, 70, 65.33, 3.655, 2.368, 1.754, 1.322, 1.008, 0.775, 3, 4.062, 2.13, 0.34)
        AddPreset(True, "Honda T600 Pickup 2WD 1985", 1630, 70, 65.33, 3.655, 2.368, 1.754, 1.322, 1.008, 0.775, 3, 4.062, 2.13, 0.34)
        AddPreset(True, "Honda CBR1100 MY2000", 1374, 70, 65.96, 1.333, 1.333, 1.333, 1.028, 1.028, 1.028, 3, 4.235, 2.13, 0.34)
        AddPreset(True, "Honda CBR1100 MY2001", 1387, 70, 65.96, 1.074, 1.074, 1.074, 0.832, 0.832, 0.832, 3, 6.12, 2.13, 0.34)
        AddPreset(True, "Honda CBR1100 MY2002", 1570, 70, 65.07, 1.754, 1.754, 1.754, 1.322, 1.322, 1.322, 3, 4.062, 2.13, 0.34)
        AddPreset(True, "Honda CBR1100XX Blackbird", 1719, 70, 65.2, 1.103, 1.103, 1.103, 0.823, 0.823, 0.823, 3, 3.972, 2.01, 0.33)
        AddPreset(True, "Honda CBR954RR", 1719, 70, 65.3, 1.241, 1.241, 1.241, 0.918, 0.918, 0.918, 3, 3.869, 2.01, 0.33)
        AddPreset(True, "Honda Prelude Type SH MY1985", 1520, 70, 63.42, 1.761, 1.761, 1.761, 1.346, 1.346, 1.346, 3, 3.9, 2.06, 0.33)
        AddPreset(True, "Honda Prelude MY1986", 1520, 70, 63.42, 1.521, 1.521, 1.521, 1.137, 1.137, 1.137, 3, 3.9, 2.06, 0.33)
        AddPreset(True, "Honda Prelude XX Type S 1987", 1535, 70, 63.42, 1.521, 1.521, 1.521, 1.137, 1.137, 1.137, 3, 3.9, 2.06, 0.36)
        AddPreset(True, "Honda Prelude XX Type SH 1988", 1530, 70, 63.42, 1.521, 1.521, 1.521, 1.137, 1.137, 1.137, 3, 3.9, 2.06, 0.32)
        AddPreset(True, "Honda Integra GSi Coupe MY1991", 1447, 70, 63.68, 1.296, 1.296, 1.296, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.34)
        AddPreset(True, "Honda Integra GSi VTEC MY1992-93", 1463, 70, 64.31, 1.296, 1.296, 1.296, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.36)
        AddPreset(True, "Honda Integra GSR VTEC MY1994-95", 1399, 70, 63.2, 1.366, 1.366, 1.366, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.33)
        AddPreset(True, "Honda Integra LS MY1996", 1448, 70, 62.53, 1.366, 1.366, 1.366, 0.972, 0.972, 0.972, 3, 3.7, 2.06, 0.33)
        AddPreset(True, "Honda Integra Type R DC2 MY1997-01", 1447, 70, 63.68, 1.296, 1.296, 1.296, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.32)
        AddPreset(True, "Honda Integra GS-R MY2000-01", 1463, 70, 64.31, 1.296, 1.296, 1.296, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.32)
        AddPreset(True, "Honda Integra Type R DC5 MY2002", 1436, 70, 63.2, 1.366, 1.366, 1.366, 0.972, 0.972, 0.972, 3, 3.9, 2.06, 0.33)
        AddPreset(True, "Honda Integra Type R DC5 MY2003-06", 1540, 70, 62.53, 1.366, 1.366, 1.366, 0.972, 0.972, 0.972, 3, 3.7, 2.06, 0.33)
        AddPreset(True, "Honda NSX-T MY2005-06 Manual w/Paddle Shift", 1733, 70, 71.2, 4.056, 2.301, 1.595, 1.248, 1.001, 0.796, 3, 3.7, 2.09, 0.26)

        ' "Other" is added before the preset names, so it is the first entry; it matches no preset
        ' name, and selecting it leaves the fields as they are.
        cboPreset.Items.Add("Other")
        For Each item As ScanUtilities.MeasurementProfile In mPresets
            cboPreset.Items.Add(item.ProfileName)
        Next
        ' The guard stops the preset handler from copying the chosen preset's values into the
        ' boxes; the saved profile's own values are loaded below instead.
        mcPresetChanging = True
        ' OrElse keeps ProfileName from being read when there is no shared setup. A saved profile
        ' with an empty name shows as "Other".
        If DataHelpers.SharedCalculator.Setup Is Nothing OrElse DataHelpers.SharedCalculator.Setup.ProfileName = String.Empty Then
            cboPreset.SelectedItem = "Other"
        Else
            cboPreset.SelectedItem = DataHelpers.SharedCalculator.Setup.ProfileName
        End If
        mcPresetChanging = False

        cboDynoType.Items.Add("Dyno Dynamics")
        cboDynoType.Items.Add("Mustang")
        cboDynoType.Items.Add("Other")

        ' With no shared setup the method stops here, leaving the boxes unfilled and SetLabels not
        ' yet called, so the unit labels keep their designer text.
        If DataHelpers.SharedCalculator.Setup Is Nothing = True Then
            MessageBox.Show("No dyno settings for current dyno")
            Exit Sub
        End If
        ' Each box is filled from the profile member shown; SaveVehicle writes the same members
        ' back from the same boxes, so the two mappings must stay in step.
        Dim settings As ScanUtilities.MeasurementProfile = DataHelpers.SharedCalculator.Setup
        optMetric.Checked = settings.IsMetric()
        optImperial.Checked = Not settings.IsMetric()
        txtGearRatio1.Text = CStr(settings.ZeroOffset)
        txtGearRatio2.Text = CStr(settings.SpanValue)
        txtGearRatio3.Text = CStr(settings.LowLimit)
        txtGearRatio4.Text = CStr(settings.HighLimit)
        txtGearRatio5.Text = CStr(settings.WarningLevel)
        txtGearRatio6.Text = CStr(settings.AlarmLevel)
        txtGearRatioFinal.Text = CStr(settings.Tolerance)
        txtDragCoEfficient.Text = CStr(settings.Factor)
        txtFrontalArea.Text = CStr(settings.GetArea())
        ' Vehicle weight, contents weight and tyre diameter are loaded only for a named profile;
        ' otherwise those boxes keep their designer text.
        If DataHelpers.SharedCalculator.Setup.ProfileName <> String.Empty Then
            txtVehicleWeight.Text = CStr(settings.GetWeight())
            txtContentsWeight.Text = CStr(settings.GetTargetWeight())
            txtTyreDiameter.Text = CStr(settings.GetLength())
        End If
        txtAtmosphericPressure.Text = CStr(settings.GetVolume())
        txtTemperature.Text = CStr(settings.GetTemperature())
        Try
            cboDynoType.SelectedItem = settings.Remarks
        Catch ex As Exception
        End Try
        ' This comes after the dyno type on purpose. For example, Remarks "Mustang" first writes
        ' "1.15"; then a saved gain of 1.2 sets the text to "1.2", whose TextChanged handler
        ' switches the list to "Other" and stores "1.2" as the custom factor.
        txtCorrectionFactor.Text = CStr(settings.CalibrationGain)
        chkUseSAECorrection.Checked = settings.IsReversed
        chkExcludeDragHorsePower.Checked = settings.ShowGraph
        ' Labels are set last so they match the radio state loaded from the profile.
        SetLabels()
    End Sub

    ''' <summary>
    ''' The radio button's Checked state has already changed by the time Click fires, so the
    ''' direction of conversion follows the newly chosen unit. If the user declines the prompt, the
    ''' text stays as it was, but UnitOptionChanged still calls SetLabels afterward.
    ''' </summary>
    Private Sub UnitChanged(ByVal confirm As Boolean)
        If confirm = True AndAlso MsgBox("Convert unit to " & IIf(optImperial.Checked = True, optImperial.Text, optMetric.Text) & "?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        ' Each field is parsed and rewritten in turn. If a parse fails partway, the fields before
        ' it stay converted, the later ones do not, and only the message is shown.
        Try
            ' Example: 1260 kg × 2.2046226 = 2777.8, rounded to 2778 lb, and back 2778 / 2.2046226
            ' = 1260.08, rounded to 1260. Frontal area 1.99 m² becomes 21.4 sqft (one decimal) and
            ' comes back as 1.99. A temperature of 20 °C becomes 68 °F.
            If optImperial.Checked = True Then
                'Convert from metric to imperial

                'Frontal area convert from sq. meters to sq. feet
                txtFrontalArea.Text = CStr(Math.Round(Double.Parse(txtFrontalArea.Text) * 10.76391041670972, 1))

                'Weights convert from kg to pound
                txtVehicleWeight.Text = CStr(Math.Round(Double.Parse(txtVehicleWeight.Text) * 2.2046226, 0))
                txtContentsWeight.Text = CStr(Math.Round(Double.Parse(txtContentsWeight.Text) * 2.2046226, 0))

                'Tyre diameter convert from mm to inches
                txtTyreDiameter.Text = CStr(Math.Round(Double.Parse(txtTyreDiameter.Text) * 0.3937007874015748, 2))

                'Atmospheric pressure convert from kPa to Hg
                txtAtmosphericPressure.Text = CStr(Math.Round(Double.Parse(txtAtmosphericPressure.Text) / 3.38638787212593, 3))

                'Temperature convert from deg. C to F
                txtTemperature.Text = CStr(Math.Round(Double.Parse(txtTemperature.Text) * 1.8 + 32, 2))

            Else
                'Convert from imperial to metric

                'Frontal area convert from sq. feet to sq. meters
                txtFrontalArea.Text = CStr(Math.Round(Double.Parse(txtFrontalArea.Text) / 10.76391041670972, 2))

                'Weights convert from pound to kg
                txtVehicleWeight.Text = CStr(Math.Round(Double.Parse(txtVehicleWeight.Text) / 2.2046226, 0))
                txtContentsWeight.Text = CStr(Math.Round(Double.Parse(txtContentsWeight.Text) / 2.2046226, 0))

                'Tyre diameter convert from inches to mm
                txtTyreDiameter.Text = CStr(Math.Round(Double.Parse(txtTyreDiameter.Text) / 0.3937007874015748, 2))

                'Atmospheric pressure convert from Hg to kPa
                txtAtmosphericPressure.Text = CStr(Math.Round(Double.Parse(txtAtmosphericPressure.Text) * 3.38638787212593, 3))

                'Temperature convert from deg. F to C
                txtTemperature.Text = CStr(Math.Round((Double.Parse(txtTemperature.Text) - 32) / 1.8, 2))

            End If

        Catch ex As Exception
            ' Only the first failing field is reported; the exception text is not shown.
            MsgBox("Cannot convert!", MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons and always asks for confirmation;
    ''' UnitOptionChanged(False) is the way to convert without asking.
    ''' </summary>
    Private Sub optMetric_Click(ByVal sender As Object, ByVal e As EventArgs) Handles optMetric.Click, optImperial.Click
        UnitOptionChanged(True)
    End Sub

    ''' <summary>
    ''' Conversion runs before relabeling, so the labels change even when the conversion is declined
    ''' or fails.
    ''' </summary>
    Private Sub UnitOptionChanged(ByVal confirm As Boolean)
        UnitChanged(confirm)
        SetLabels()
    End Sub

    ''' <summary>
    ''' Only the unit captions change here; the values are converted by UnitChanged.
    ''' </summary>
    Private Sub SetLabels()

        If optImperial.Checked = True Then
            lblUnitVehicleWeight.Text = "Lbs"
            lblUnitContentsWeight.Text = "Lbs"
            lblUnitTyreDiameter.Text = "in."
            lblUnitFrontalArea.Text = "sqft"
            lblUnitAtmosphericPressure.Text = "Hg"
            lblUnitTemperature.Text = "°F"
        Else
            lblUnitVehicleWeight.Text = "Kg"
            lblUnitContentsWeight.Text = "Kg"
            lblUnitTyreDiameter.Text = "mm."
            lblUnitFrontalArea.Text = "m²"
            lblUnitAtmosphericPressure.Text = "kPa"
            lblUnitTemperature.Text = "°C"
        End If

    End Sub

    ''' <summary>
    ''' Runs only for user selections, because Load and the KeyUp handler set mcPresetChanging while
    ''' they change the list.
    ''' </summary>
    Private Sub cboPreset_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPreset.SelectedIndexChanged
        If mcPresetChanging = True Then Exit Sub

        For Each preset As ScanUtilities.MeasurementProfile In mPresets
            ' SelectedItem is an Object compared with a String, and the loop stops at the first
            ' name that matches. "Other" matches nothing, so picking it changes no field.
            If preset.ProfileName = cboPreset.SelectedItem Then
                ' The unit flag is set on the stored preset object itself before its Get* readers
                ' are called, so the preset kept in mPresets carries the form's current unit
                ' choice from then on.
                preset.SetMetric(optMetric.Checked)

                ' Contents weight, pressure, temperature, correction factor, dyno type and the
                ' check boxes are not touched, so they keep whatever values they already had.
                txtGearRatio1.Text = CStr(preset.ZeroOffset)
                txtGearRatio2.Text = CStr(preset.SpanValue)
                txtGearRatio3.Text = CStr(preset.LowLimit)
                txtGearRatio4.Text = CStr(preset.HighLimit)
                txtGearRatio5.Text = CStr(preset.WarningLevel)
                txtGearRatio6.Text = CStr(preset.AlarmLevel)
                txtGearRatioFinal.Text = CStr(preset.Tolerance)
                txtDragCoEfficient.Text = CStr(preset.Factor)
                txtFrontalArea.Text = CStr(preset.GetArea())
                txtVehicleWeight.Text = CStr(preset.GetWeight())
                txtTyreDiameter.Text = CStr(preset.GetLength())

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes without saving; the shared setup changes only through SaveVehicle.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' mcOK stops a re-entrant click while DoEvents repaints the button text between steps.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If mcOK = True Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            mcOK = True
            cmdOK.Text = "Updating..."
            Application.DoEvents()

            ' The setup is saved before the owner reloads its log, so the reload sees the new
            ' values.
            SaveVehicle()
            cmdOK.Text = "Saving EvoMaps..."
            Application.DoEvents()

            ' Only a MainForm owner is told to reload; with any other owner, or none, the save
            ' still happens.
            If TypeOf Owner Is MainForm Then
                Dim ownerForm As MainForm = DirectCast(Owner, MainForm)
                ownerForm.ReloadLog()
            End If

            cmdOK.Text = "After Update"
            Application.DoEvents()
            mcOK = False
            ' The form closes only on success. On an exception the Catch shows the message and
            ' resets mcOK, and the form stays open for corrections.
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error updating: " & ex.Message)
            mcOK = False
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh profile entirely from the controls rather than editing the shared one, so
    ''' members not copied here take the new object's default values, apart from SampleCount and
    ''' DecimalPlaces, which are carried over.
    ''' </summary>
    Private Sub SaveVehicle()
        Dim preset As New ScanUtilities.MeasurementProfile
        preset.SetMetric(optMetric.Checked)
        ' A null SelectedItem makes ToString throw; the empty Catch swallows it and ProfileName
        ' keeps the new object's default.
        Try
            preset.ProfileName = cboPreset.SelectedItem.ToString
        Catch ex As Exception
        End Try
        preset.ZeroOffset = CDbl(txtGearRatio1.Text)
        preset.SpanValue = CDbl(txtGearRatio2.Text)
        preset.LowLimit = CDbl(txtGearRatio3.Text)
        preset.HighLimit = CDbl(txtGearRatio4.Text)
        preset.WarningLevel = CDbl(txtGearRatio5.Text)
        preset.AlarmLevel = CDbl(txtGearRatio6.Text)
        preset.Tolerance = CDbl(txtGearRatioFinal.Text)
        preset.Factor = CDbl(txtDragCoEfficient.Text)
        preset.SetArea(CDbl(txtFrontalArea.Text))
        preset.CalibrationGain = CDbl(txtCorrectionFactor.Text)
        ' CInt rounds fractional text to the nearest whole number, with halves going to the even
        ' number: "1260.5" becomes 1260.
        preset.SetWeight(CInt(txtVehicleWeight.Text))
        preset.SetTargetWeight(CInt(txtContentsWeight.Text))
        preset.SetLength(CDbl(txtTyreDiameter.Text))
        preset.SetVolume(CDbl(txtAtmosphericPressure.Text))
        preset.SetTemperature(CDbl(txtTemperature.Text))
        preset.CalibrationGain = CDbl(txtCorrectionFactor.Text)
        Try
            preset.Remarks = cboDynoType.SelectedItem.ToString
        Catch ex As Exception
        End Try
        preset.IsReversed = chkUseSAECorrection.Checked
        preset.ShowGraph = chkExcludeDragHorsePower.Checked
        ' This reads the current shared setup, so if none exists this line throws and the caller
        ' reports "Error updating".
        preset.SampleCount = DataHelpers.SharedCalculator.Setup.SampleCount
        preset.DecimalPlaces = DataHelpers.SharedCalculator.Setup.DecimalPlaces
        ' The shared setup is replaced only after every field has parsed, and it is then written
        ' to file.
        DataHelpers.SharedCalculator.Setup = preset

        DataHelpers.SharedCalculator.Setup.SaveToFile()

    End Sub

    ''' <summary>
    ''' Same save path as OK, but the form stays open; the Finally block resets the flag and the
    ''' button text whether the save worked or not.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
        If mcOK = True Then Exit Sub
        Try
            mcOK = True
            Cursor = Cursors.WaitCursor
            cmdApply.Text = "Updating..."
            Application.DoEvents()

            'Save vehicle settings
            SaveVehicle()

            cmdApply.Text = "Saving EvoMaps..."
            Application.DoEvents()

            ' On success the owning MainForm reloads its log with the settings just saved.
            If TypeOf Owner Is MainForm Then
                Dim ownerForm As MainForm = DirectCast(Owner, MainForm)
                ownerForm.ReloadLog()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error updating: " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
            cmdApply.Text = "After Update"
            mcOK = False
        End Try
    End Sub

    ''' <summary>
    ''' Maps each dyno type to a correction factor. Any exception, such as a null selection or a
    ''' missing shared setup, is swallowed.
    ''' </summary>
    Private Sub cboDynoType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDynoType.SelectedIndexChanged
        Try
            ' Skipped when the change came from txtCorrectionFactor_TextChanged, so typed text is
            ' not replaced by a fixed factor.
            If mcEventDisable = True Then Exit Sub
            Dim dynoType As String = cboDynoType.SelectedItem.ToString()
            Select Case dynoType
                Case "Dyno Dynamics"
                    txtCorrectionFactor.Text = "1.125"
                Case "Mustang"
                    txtCorrectionFactor.Text = "1.15"
                Case "Other"
                    ' "Other" restores the last custom factor if one was typed, otherwise the
                    ' saved profile's calibration gain.
                    If mcCustomCorrectionFactor <> String.Empty Then
                        txtCorrectionFactor.Text = mcCustomCorrectionFactor
                    Else
                        Dim settings As ScanUtilities.MeasurementProfile = DataHelpers.SharedCalculator.Setup
                        txtCorrectionFactor.Text = CStr(settings.CalibrationGain)
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the dyno-type list in step with the typed factor. Assigning the text also re-enters
    ''' cboDynoType_SelectedIndexChanged, which exits early while mcEventDisable is set.
    ''' </summary>
    Private Sub txtCorrectionFactor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCorrectionFactor.TextChanged
        mcEventDisable = True
        Try
            Dim factorText As String = txtCorrectionFactor.Text
            ' The match is on exact text: "1.125" selects the first dyno type, but "1.1250" or
            ' "1.150" falls to "Other" and is stored as the custom factor.
            Select Case factorText
                Case "1.125"
                    cboDynoType.SelectedItem = "Dyno Dynamics"
                Case "1.15"
                    cboDynoType.SelectedItem = "Mustang"
                Case Else
                    cboDynoType.SelectedItem = "Other"
                    mcCustomCorrectionFactor = txtCorrectionFactor.Text
            End Select
        Catch ex As Exception
        Finally
            ' Cleared in Finally so a failed selection cannot leave the dyno-type handler switched
            ' off for good.
            mcEventDisable = False
        End Try
    End Sub

    ''' <summary>
    ''' Any key released in the gear-ratio, final-drive, frontal-area or drag-coefficient boxes
    ''' (even Tab or an arrow key) marks the values as custom. Weight, tyre diameter and the
    ''' remaining boxes are not wired here, so editing them keeps the preset name.
    ''' </summary>
    Private Sub txtTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtGearRatio1.KeyUp, txtGearRatio2.KeyUp, txtGearRatio3.KeyUp, txtGearRatio4.KeyUp, txtGearRatio5.KeyUp, txtGearRatio6.KeyUp, txtGearRatioFinal.KeyUp, txtFrontalArea.KeyUp, txtDragCoEfficient.KeyUp
        Try
            ' The guard keeps the preset handler from running, so switching to "Other" does not
            ' reload or clear what was just typed.
            mcPresetChanging = True

            cboPreset.SelectedItem = "Other"
        Catch ex As Exception
        Finally
            mcPresetChanging = False
        End Try
    End Sub

End Class
