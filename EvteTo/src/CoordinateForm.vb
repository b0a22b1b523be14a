' GPS settings of the video workspace: the receiver's port and baud rate, kept in the workspace's registry key.
Partial Friend NotInheritable Class CoordinateForm

    Private ReadOnly _workspace As MainForm4

    Public Sub New(ByVal workspace As MainForm4)
        InitializeComponent()
        _workspace = workspace
        For Each item As CatalogItem In CatalogItem.GetAvailablePorts()
            cboPort.Items.Add(item.PortName)
        Next
        cboPort.Text = workspace.ReadRegistryValue("GPSPort", String.Empty)
        cboBaud.SelectedItem = workspace.ReadRegistryValue("GPSBaud", "4800")
    End Sub

    Friend Sub SelectPort(ByVal port As String)
        cboPort.Text = port
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        _workspace.SaveRegistryValue("GPSPort", cboPort.Text)
        _workspace.SaveRegistryValue("GPSBaud", CStr(cboBaud.SelectedItem))
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
