' A GPS receiver the recorder can use: a serial port, named by its port name.
Friend Class CatalogItem

    Friend ReadOnly PortName As String

    Friend Sub New(ByVal code As String)
        PortName = code
    End Sub

    Friend Shared Function GetAvailablePorts() As List(Of CatalogItem)
        Dim list As New List(Of CatalogItem)
        For Each port As String In IO.Ports.SerialPort.GetPortNames()
            list.Add(New CatalogItem(port))
        Next
        Return list
    End Function

    ' A port can always be configured (GPS settings).
    Friend Function CanConfigure() As Boolean
        Return True
    End Function

    ' Opens the GPS settings for this port over the window with the given handle.
    Friend Sub ShowSettings(ByVal owner As IntPtr)
        Dim workspace As MainForm4 = Nothing
        For Each f As Form In Application.OpenForms
            If TypeOf f Is MainForm4 Then workspace = CType(f, MainForm4)
        Next
        Using dlg As New CoordinateForm(workspace)
            dlg.SelectPort(PortName)
            dlg.ShowDialog(Control.FromHandle(owner))
        End Using
    End Sub

    Public Overrides Function ToString() As String
        Return PortName
    End Function
End Class
