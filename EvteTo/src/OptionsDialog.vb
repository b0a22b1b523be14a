' The real-time options: the Yamaha and Rav4 filters and the two output delays.
Partial Friend NotInheritable Class OptionsDialog

    Public Sub New(ByVal owner As MainForm2)
        InitializeComponent()
        Me.Owner = owner
        chkYamaha.Checked = Bootstrap.YamahaFilter
        chkRav4.Checked = Bootstrap.Rav4Filter
        numDelayA.Value = Bootstrap.OutputDelayA
        numDelayB.Value = Bootstrap.OutputDelayB
    End Sub

    ' The caller writes the filters to the settings; Bootstrap.SaveSettings stores all four on closing.
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Bootstrap.YamahaFilter = chkYamaha.Checked
        Bootstrap.Rav4Filter = chkRav4.Checked
        Bootstrap.OutputDelayA = CInt(numDelayA.Value)
        Bootstrap.OutputDelayB = CInt(numDelayB.Value)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
