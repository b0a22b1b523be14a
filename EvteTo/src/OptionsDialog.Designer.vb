<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class OptionsDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkYamaha = New System.Windows.Forms.CheckBox()
        Me.chkRav4 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numDelayA = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numDelayB = New System.Windows.Forms.NumericUpDown()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.numDelayA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDelayB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkYamaha
        '
        Me.chkYamaha.Location = New System.Drawing.Point(12, 12)
        Me.chkYamaha.Name = "chkYamaha"
        Me.chkYamaha.Size = New System.Drawing.Size(240, 20)
        Me.chkYamaha.Text = "Yamaha filter"
        '
        'chkRav4
        '
        Me.chkRav4.Location = New System.Drawing.Point(12, 38)
        Me.chkRav4.Name = "chkRav4"
        Me.chkRav4.Size = New System.Drawing.Size(240, 20)
        Me.chkRav4.Text = "Rav4 filter"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.Text = "Output delay A (ms)"
        '
        'numDelayA
        '
        Me.numDelayA.Location = New System.Drawing.Point(170, 66)
        Me.numDelayA.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelayA.Name = "numDelayA"
        Me.numDelayA.Size = New System.Drawing.Size(82, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.Text = "Output delay B (ms)"
        '
        'numDelayB
        '
        Me.numDelayB.Location = New System.Drawing.Point(170, 94)
        Me.numDelayB.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDelayB.Name = "numDelayB"
        Me.numDelayB.Size = New System.Drawing.Size(82, 20)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(96, 128)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(177, 128)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.Text = "Cancel"
        '
        'OptionsDialog
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(264, 163)
        Me.Controls.Add(Me.chkYamaha)
        Me.Controls.Add(Me.chkRav4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numDelayA)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numDelayB)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        CType(Me.numDelayA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDelayB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents chkYamaha As System.Windows.Forms.CheckBox
    Friend WithEvents chkRav4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numDelayA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numDelayB As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
