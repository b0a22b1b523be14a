<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial NotInheritable Class DraggablePanel
    Inherits HeatGridControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleBar = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TitleBar
        '
        Me.TitleBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleBar.AutoSize = True
        Me.TitleBar.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.TitleBar.Name = "TitleBar"
        Me.TitleBar.Size = New System.Drawing.Size(100, 30)
        Me.TitleBar.TabIndex = 0
        Me.TitleBar.Text = "DockableControlProto1"
        '
        'DockableControlProto1
        '
        Me.Size = New System.Drawing.Size(560, 410)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TitleBar As System.Windows.Forms.Label

End Class
