''' <summary>
''' Shows one run's settings and identity in a panel. When the shared calculator has a setup, the
''' constructor fills the profile, gear, weights, barometer, temperature and unit labels from it,
''' and shows details of the ROM file. Each panel carries a run index. Setting the index renumbers
''' the notes caption and picks a color from a fixed palette, which is then painted onto several
''' header controls. Clicking the delete label detaches the panel from its parent and only then
''' raises Removed with the index. Clicks on the car, tire height and weight fields open the vehicle
''' settings dialog modally, and any failure is written to the error log.
''' </summary>
Public NotInheritable Class RunInfoPanel
    Public RunTable As DataTable
    ''' <summary>
    ''' Holds the last color applied by SetSelectedColor, which GetSelectedColor returns.
    ''' </summary>
    Private selcolor As Color

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If DataHelpers.SharedCalculator.Setup IsNot Nothing Then
            LoadRunDetails()
            Dim fname As String
            ' If the ROM id lookup throws, fname stays Nothing and that is what RomId receives.
            Try
                fname = ScanUtilities.ActiveConfig.Rom.IdFile
                fname = System.IO.Path.GetFileNameWithoutExtension(fname)
            Catch ex As Exception

            End Try
            Dim csvname As String
            Dim tdate As String
            Try
                csvname = ScanUtilities.ActiveConfig.Rom.FilePath
                ' The inner Try lets a failing timestamp read still trim csvname to its file name,
                ' leaving tdate as Nothing.
                Try
                    ' "hh" gives a 12-hour hour with no AM/PM marker.
                    tdate = Format(System.IO.File.GetLastWriteTime(csvname), "hh:mm MMM dd, yyyy")
                Catch ex As Exception

                End Try
                csvname = System.IO.Path.GetFileName(csvname)
            Catch ex As Exception

            End Try
            Me.RomDate.Text = tdate
            Me.RomId.Text = fname
            Me.RomFileName.Text = csvname
            ' Stamps the panel with its creation time down to tenths of a second.
            Me.CSVFileName.Text = Format(Date.Now, "hh:mm:ss.f")
            Try
                Me.Car.Items.Clear()
                Me.Car.Items.Add(DataHelpers.SharedCalculator.Setup.ProfileName)
                Me.Car.SelectedIndex = 0
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Copies the shared setup into the input fields and returns at once when there is no setup, so
    ''' callers need not check first.
    ''' </summary>
    Friend Sub LoadRunDetails()
        If DataHelpers.SharedCalculator.Setup Is Nothing Then
            Return
        End If
        Me.Car.Items.Clear()
        Me.Car.Items.Add(DataHelpers.SharedCalculator.Setup.ProfileName)
        Me.Car.SelectedIndex = 0
        ' Only a SampleCount of exactly 4 selects Gear4; every other value, including 0, selects
        ' Gear3.
        If DataHelpers.SharedCalculator.Setup.SampleCount = 4 Then
            Me.Gear4.Checked = True
        Else
            Me.Gear3.Checked = True
        End If
        ' Checking Smoothing3 here makes GetGearMultiplier return twice that option's caption
        ' value.
        SelectGear(6)
        Me.TireHt.Text = CStr(DataHelpers.SharedCalculator.Setup.GetLength())
        Me.CarWeight.Text = CStr(DataHelpers.SharedCalculator.Setup.GetWeight())
        Me.OccWeight.Text = CStr(DataHelpers.SharedCalculator.Setup.GetTargetWeight())

        Me.Barometer.Text = CStr(DataHelpers.SharedCalculator.Setup.GetVolume())
        Me.AirTemp.Text = CStr(DataHelpers.SharedCalculator.Setup.GetTemperature())
        Me.SAE.Checked = DataHelpers.SharedCalculator.Setup.IsReversed
        ' The caption is 1-based, so index 0 shows "Run 1".
        Me.RunNotes.Text = "Run " & (GetSelectedIndex() + 1).ToString
        ' The two branches differ only in the horsepower label's text and alignment and the air
        ' temperature unit label.
        If DataHelpers.SharedCalculator.Setup.IsMetric() Then
            Me.MaxHorsePowerLabel.Text = "Former ROM Name"
            Me.MaxHorsePowerLabel.TextAlign = ContentAlignment.TopRight
            Me.MaxTorqueLabel.Text = "Torque"
            Me.lblCarWeight.Text = "lb"
            Me.lblOccWeight.Text = "lb"
            Me.lblTireHt.Text = "in"
            Me.lblAirTemp.Text = "SAE MOD"
        Else
            Me.MaxHorsePowerLabel.Text = "Current ROM Name"
            Me.MaxHorsePowerLabel.TextAlign = ContentAlignment.TopLeft
            Me.MaxTorqueLabel.Text = "Torque"
            Me.lblCarWeight.Text = "lb"
            Me.lblOccWeight.Text = "lb"
            Me.lblTireHt.Text = "in"
            Me.lblAirTemp.Text = "Ht"
        End If

    End Sub


    ''' <summary>
    ''' Converts the checked option's caption to a number implicitly and doubles it, so a caption of
    ''' "3" returns 6. With no option checked it returns 1, and a non-numeric caption throws during
    ''' conversion.
    ''' </summary>
    Public Function GetGearMultiplier() As Integer
        If Me.Smoothing1.Checked Then
            Return Me.Smoothing1.Text * 2
        ElseIf Me.Smoothing2.Checked Then
            Return Me.Smoothing2.Text * 2
        ElseIf Me.Smoothing3.Checked Then
            Return Me.Smoothing3.Text * 2
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Only 2, 4 and 6 are mapped; any other value leaves the current selection unchanged.
    ''' </summary>
    Public Sub SelectGear(ByVal vSetTo As Integer)
        Select Case vSetTo
            Case 2
                Me.Smoothing1.Checked = True
            Case 4
                Me.Smoothing2.Checked = True
            Case 6
                Me.Smoothing3.Checked = True
        End Select
    End Sub


    Private Index As Integer


    Public Function GetSelectedIndex() As Integer
        Return Index
    End Function

    ''' <summary>
    ''' Index must be stored before UpdateColorFromIndex runs, because that method reads it back
    ''' through GetSelectedIndex.
    ''' </summary>
    Public Sub SetSelectedIndex(ByVal vIndex As Integer)
        Me.RunNotes.Text = "Run " & (vIndex + 1).ToString
        Index = vIndex
        UpdateColorFromIndex()
    End Sub


    Public Function GetSelectedColor() As Color
        Return selcolor
    End Function
    ''' <summary>
    ''' Applies the given color directly to six controls and does not check it against the index
    ''' palette.
    ''' </summary>
    Public Sub SetSelectedColor(ByVal vColor As Color)
        Me.selcolor = vColor
        Me.ShowRun.BackColor = vColor
        Me.CSVFileName.BackColor = vColor
        Me.MaxHorsePower.BackColor = vColor
        Me.MaxTorque.BackColor = vColor
        Me.txtHeaderBar.BackColor = vColor
        Me.lblDeleteRun.BackColor = vColor
    End Sub

    Public Event Removed As RemovedHandler

    Public Sub AddRemovedHandler(ByVal handler As RemovedHandler)
        AddHandler Removed, handler
    End Sub

    Private Sub DeleteRun(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDeleteRun.Click
        RaiseRemoved()

    End Sub

    ''' <summary>
    ''' The panel leaves its parent before the event fires, so handlers see it already removed. With
    ''' no parent, only the event is raised.
    ''' </summary>
    Public Sub RaiseRemoved()
        Dim parentControl As Control = Me.Parent
        If Me.Parent IsNot Nothing Then
            parentControl.Controls.Remove(Me)
        End If
        RaiseEvent Removed(Me, GetSelectedIndex())
    End Sub

    ''' <summary>
    ''' Indexes 0 to 9 each get their own color. Any other value, negatives included, falls back to
    ''' index 0's color, so index 10 looks the same as run 1.
    ''' </summary>
    Public Function UpdateColorFromIndex() As Color
        Dim tempColor As Color
        Select Case GetSelectedIndex()
            Case 0
                tempColor = Color.FromArgb(255, 255, 55, 0)

            Case 1
                tempColor = Color.FromArgb(255, 0, 102, 204)

            Case 2
                tempColor = Color.FromArgb(255, 0, 153, 0)

            Case 3
                tempColor = Color.Orange

            Case 4
                tempColor = Color.Chartreuse

            Case 5
                tempColor = Color.FromArgb(255, 173, 127, 168)

            Case 6
                tempColor = Color.HotPink

            Case 7
                tempColor = Color.MediumSpringGreen

            Case 8
                tempColor = Color.SkyBlue

            Case 9
                tempColor = Color.Brown

            Case Else
                tempColor = Color.FromArgb(255, 255, 55, 0)

        End Select
        SetSelectedColor(tempColor)
        Return tempColor
    End Function

    Private Sub ShowCarInfoForm(ByVal sender As Object, ByVal e As EventArgs) Handles Car.Click
        Try
            ' The panel is the dialog's owner, and Using disposes the form once it closes.
            Using Car As New VehicleSettingsForm
                Car.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Car tune-up not possible", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    Private Sub ShowVersionForm(ByVal sender As Object, ByVal e As EventArgs) Handles viewLog.Click
        Try
            ' Opens the file named by LastFileName with the shell's default handler; a missing
            ' file or bad path ends up in the error log.
            System.Diagnostics.Process.Start(ScanUtilities.LastFileName)

        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Could not show feedback", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same settings dialog as a click on the car field.
    ''' </summary>
    Private Sub ShowTireHeightForm(ByVal sender As Object, ByVal e As EventArgs) Handles TireHt.Click
        Try
            Using Car0 As New VehicleSettingsForm
                Car0.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Car tune-up not possible", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same settings dialog as a click on the car field.
    ''' </summary>
    Private Sub ShowCarWeightForm(ByVal sender As Object, ByVal e As EventArgs) Handles CarWeight.Click
        Try
            Using Car0 As New VehicleSettingsForm
                Car0.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Car tune-up not possible", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same settings dialog as a click on the car field.
    ''' </summary>
    Private Sub ShowOccWeightForm(ByVal sender As Object, ByVal e As EventArgs) Handles OccWeight.Click
        Try
            Using Car0 As New VehicleSettingsForm
                Car0.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ScanUtilities.WriteErrorLog("Car tune-up not possible", ex.Message, ex.Message, String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is the removed panel and eIndex is its run index at the moment of removal.
    ''' </summary>
    Public Delegate Sub RemovedHandler(ByVal sender As Object, ByVal eIndex As Integer)

End Class
