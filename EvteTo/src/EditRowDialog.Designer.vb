<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class EditRowDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblElement = New System.Windows.Forms.Label()
        Me.txtElement = New System.Windows.Forms.TextBox()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.lblExpression = New System.Windows.Forms.Label()
        Me.txtExpression = New System.Windows.Forms.TextBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.lblMinimum = New System.Windows.Forms.Label()
        Me.txtMinimum = New System.Windows.Forms.TextBox()
        Me.lblMaximum = New System.Windows.Forms.Label()
        Me.txtMaximum = New System.Windows.Forms.TextBox()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Dim y As Integer = 12
        For Each pair As System.Windows.Forms.Control() In New System.Windows.Forms.Control()() {
            New System.Windows.Forms.Control() {Me.lblName, Me.txtName}, New System.Windows.Forms.Control() {Me.lblElement, Me.txtElement},
            New System.Windows.Forms.Control() {Me.lblCommand, Me.txtCommand}, New System.Windows.Forms.Control() {Me.lblExpression, Me.txtExpression},
            New System.Windows.Forms.Control() {Me.lblUnit, Me.txtUnit}, New System.Windows.Forms.Control() {Me.lblMinimum, Me.txtMinimum},
            New System.Windows.Forms.Control() {Me.lblMaximum, Me.txtMaximum}}
            pair(0).Location = New System.Drawing.Point(12, y + 3)
            pair(0).Size = New System.Drawing.Size(90, 20)
            pair(1).Location = New System.Drawing.Point(105, y)
            pair(1).Size = New System.Drawing.Size(250, 20)
            Me.Controls.Add(pair(0))
            Me.Controls.Add(pair(1))
            y += 28
        Next
        Me.lblName.Text = "Name"
        Me.txtName.Name = "txtName"
        Me.lblElement.Text = "Log column"
        Me.txtElement.Name = "txtElement"
        Me.lblCommand.Text = "Request"
        Me.txtCommand.Name = "txtCommand"
        Me.lblExpression.Text = "Expression"
        Me.txtExpression.Name = "txtExpression"
        Me.lblUnit.Text = "Unit"
        Me.txtUnit.Name = "txtUnit"
        Me.lblMinimum.Text = "Minimum"
        Me.txtMinimum.Name = "txtMinimum"
        Me.lblMaximum.Text = "Maximum"
        Me.txtMaximum.Name = "txtMaximum"
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(12, y + 4)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdNew.Text = "New"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(199, y + 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.Text = "Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(280, y + 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.Text = "Cancel"
        '
        'EditRowDialog
        '
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(367, y + 40)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditRowDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parameter"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblElement As System.Windows.Forms.Label
    Friend WithEvents txtElement As System.Windows.Forms.TextBox
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents lblExpression As System.Windows.Forms.Label
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents txtUnit As System.Windows.Forms.TextBox
    Friend WithEvents lblMinimum As System.Windows.Forms.Label
    Friend WithEvents txtMinimum As System.Windows.Forms.TextBox
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents txtMaximum As System.Windows.Forms.TextBox
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
