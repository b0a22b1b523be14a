<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm7
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnGetChipID = New System.Windows.Forms.Button()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.cmdProgramSerial = New System.Windows.Forms.Button()
        Me.txtSerials = New System.Windows.Forms.TextBox()
        Me.cmdChipIDLoop = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGetChipID
        '
        Me.btnGetChipID.Location = New System.Drawing.Point(12, 6)
        Me.btnGetChipID.Name = "btnGetChipID"
        Me.btnGetChipID.Size = New System.Drawing.Size(61, 37)
        Me.btnGetChipID.TabIndex = 0
        Me.btnGetChipID.Text = "Get Chip ID"
        Me.btnGetChipID.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtResult.Location = New System.Drawing.Point(12, 49)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResult.Size = New System.Drawing.Size(222, 379)
        Me.txtResult.TabIndex = 1
        '
        'cmdProgramSerial
        '
        Me.cmdProgramSerial.Location = New System.Drawing.Point(253, 10)
        Me.cmdProgramSerial.Name = "cmdProgramSerial"
        Me.cmdProgramSerial.Size = New System.Drawing.Size(127, 28)
        Me.cmdProgramSerial.TabIndex = 2
        Me.cmdProgramSerial.Text = "Program Seial Number"
        Me.cmdProgramSerial.UseVisualStyleBackColor = True
        '
        'txtSerials
        '
        Me.txtSerials.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSerials.Location = New System.Drawing.Point(253, 44)
        Me.txtSerials.Multiline = True
        Me.txtSerials.Name = "txtSerials"
        Me.txtSerials.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSerials.Size = New System.Drawing.Size(179, 384)
        Me.txtSerials.TabIndex = 3
        '
        'cmdChipIDLoop
        '
        Me.cmdChipIDLoop.Location = New System.Drawing.Point(79, 6)
        Me.cmdChipIDLoop.Name = "cmdChipIDLoop"
        Me.cmdChipIDLoop.Size = New System.Drawing.Size(82, 37)
        Me.cmdChipIDLoop.TabIndex = 4
        Me.cmdChipIDLoop.Text = "Loop CHIP ID"
        Me.cmdChipIDLoop.UseVisualStyleBackColor = True
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(167, -2)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(38, 45)
        Me.lblCount.TabIndex = 5
        Me.lblCount.Text = "0"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 438)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(445, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'MainForm7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 460)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.cmdChipIDLoop)
        Me.Controls.Add(Me.txtSerials)
        Me.Controls.Add(Me.cmdProgramSerial)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.btnGetChipID)
        Me.Name = "MainForm7"
        Me.Text = "MainForm7"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGetChipID As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents cmdProgramSerial As System.Windows.Forms.Button
    Friend WithEvents txtSerials As System.Windows.Forms.TextBox
    Friend WithEvents cmdChipIDLoop As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
