''' <summary>
''' Lists attached devices in a combo box when the form loads and records the user's choice in
''' shared ScanUtilities fields. OK passes the selected index on, and Cancel stores -1 instead.
''' </summary>
Friend NotInheritable Class DeviceSelectionForm
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If chkAlways.Checked Then
            ScanUtilities.ActiveIndex = cboFTDIDevice.SelectedIndex
        End If
        ' SelectedIndex is -1 when nothing is selected, which is the same value Cancel stores.
        ScanUtilities.RetryCount = cboFTDIDevice.SelectedIndex
        Me.Close()

    End Sub

    Private Sub frmFTDI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim DevCount As Integer
        Dim strString As String = ""
        Dim SerialString As String
        Dim l As Integer

        ' Every nonzero status from the native library counts as failure.
        NativeApi.LastStatus = NativeApi.GetDeviceCount(DevCount, strString, Integer.MinValue)
        If NativeApi.LastStatus <> 0 Then
            Throw New ApplicationException("Error creating device list.  Ensure that the EvteTo.vy.hmm library is in the \Windows\System32 directory.")
        End If

        For l = 0 To DevCount - 1
            SerialString = Space(64)
            NativeApi.LastStatus = NativeApi.ListDeviceByIndex(l, SerialString, &H40000002)
            If NativeApi.LastStatus <> 0 Then
                ' The placeholder keeps each combo box index equal to its device index, so the
                ' chosen index still names the right device.
                cboFTDIDevice.Items.Add("?")
            Else
                cboFTDIDevice.Items.Add(SerialString)
            End If
        Next
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ScanUtilities.RetryCount = -1
        Me.Close()

    End Sub
End Class
