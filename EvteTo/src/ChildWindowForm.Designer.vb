<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class ChildWindowForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then StopGraph()
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlVideo = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pnlVideo
        '
        Me.pnlVideo.BackColor = System.Drawing.Color.Black
        Me.pnlVideo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVideo.Name = "pnlVideo"
        '
        'ChildWindowForm
        '
        Me.ClientSize = New System.Drawing.Size(320, 240)
        Me.Controls.Add(Me.pnlVideo)
        Me.Name = "ChildWindowForm"
        Me.ShowIcon = False
        Me.Text = "Video"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
End Class
