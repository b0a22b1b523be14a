<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class SessionViewerForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSession = New System.Windows.Forms.Label()
        Me.cmdPlay = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSession
        '
        Me.lblSession.Location = New System.Drawing.Point(8, 8)
        Me.lblSession.Name = "lblSession"
        Me.lblSession.Size = New System.Drawing.Size(300, 20)
        '
        'cmdPlay
        '
        Me.cmdPlay.Location = New System.Drawing.Point(8, 34)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(75, 23)
        Me.cmdPlay.Text = "Play"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(89, 34)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(75, 23)
        Me.cmdStop.Text = "Stop"
        '
        'SessionViewerForm
        '
        Me.ClientSize = New System.Drawing.Size(316, 66)
        Me.Controls.Add(Me.lblSession)
        Me.Controls.Add(Me.cmdPlay)
        Me.Controls.Add(Me.cmdStop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "SessionViewerForm"
        Me.Text = "Recording"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblSession As System.Windows.Forms.Label
    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
End Class
