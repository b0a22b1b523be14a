<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class DocumentSession
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GaugeContainer1 = New Dundas.Gauges.WinControl.GaugeContainer
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GaugeContainer1
        '
        Me.GaugeContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.GaugeContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeContainer1.Name = "GaugeContainer1"
        '
        'DocumentSession
        '
        Me.ClientSize = New System.Drawing.Size(300, 300)
        Me.Controls.Add(Me.GaugeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "DocumentSession"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents GaugeContainer1 As Dundas.Gauges.WinControl.GaugeContainer
End Class
