<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class UpdateChoiceDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdLater = New System.Windows.Forms.Button()
        Me.cmdSkip = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(300, 40)
        Me.lblMessage.Text = "A new version is available. Update now?"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdUpdate.Location = New System.Drawing.Point(12, 60)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(90, 25)
        Me.cmdUpdate.Text = "Update"
        '
        'cmdLater
        '
        Me.cmdLater.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdLater.Location = New System.Drawing.Point(117, 60)
        Me.cmdLater.Name = "cmdLater"
        Me.cmdLater.Size = New System.Drawing.Size(90, 25)
        Me.cmdLater.Text = "Later"
        '
        'cmdSkip
        '
        Me.cmdSkip.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdSkip.Location = New System.Drawing.Point(222, 60)
        Me.cmdSkip.Name = "cmdSkip"
        Me.cmdSkip.Size = New System.Drawing.Size(90, 25)
        Me.cmdSkip.Text = "Skip this version"
        '
        'UpdateChoiceDialog
        '
        Me.AcceptButton = Me.cmdUpdate
        Me.CancelButton = Me.cmdLater
        Me.ClientSize = New System.Drawing.Size(324, 97)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdLater)
        Me.Controls.Add(Me.cmdSkip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdateChoiceDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update"
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents cmdLater As System.Windows.Forms.Button
    Friend WithEvents cmdSkip As System.Windows.Forms.Button
End Class
