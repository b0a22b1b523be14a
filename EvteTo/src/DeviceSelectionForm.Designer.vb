Partial Class DeviceSelectionForm
    Inherits System.Windows.Forms.Form

    'Forms overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cboFTDIDevice As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAlways As System.Windows.Forms.CheckBox

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cboFTDIDevice = New System.Windows.Forms.ComboBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkAlways = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(266, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select which USB to Serial converter you want to use for communication with your " & _
            "OBD2 device."
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(82, 91)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(98, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cboFTDIDevice
        '
        Me.cboFTDIDevice.Location = New System.Drawing.Point(11, 39)
        Me.cboFTDIDevice.Name = "cboFTDIDevice"
        Me.cboFTDIDevice.Size = New System.Drawing.Size(272, 21)
        Me.cboFTDIDevice.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'chkAlways
        '
        Me.chkAlways.Location = New System.Drawing.Point(115, 63)
        Me.chkAlways.Name = "chkAlways"
        Me.chkAlways.Size = New System.Drawing.Size(165, 18)
        Me.chkAlways.TabIndex = 4
        Me.chkAlways.Text = "Always use this device"
        '
        'frmFTDI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(289, 121)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkAlways)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboFTDIDevice)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFTDI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select USB to Serial converter"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
