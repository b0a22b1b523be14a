<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm5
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm5))
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.listECUs = New System.Windows.Forms.ListBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.cmdWrite = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lbl = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdTestWrite = New System.Windows.Forms.Button()
        Me.cmdCompare = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtInitCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboECU = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmdRead
        '
        Me.cmdRead.Location = New System.Drawing.Point(245, 6)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(132, 26)
        Me.cmdRead.TabIndex = 0
        Me.cmdRead.Text = "Read"
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'listECUs
        '
        Me.listECUs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.listECUs.FormattingEnabled = True
        Me.listECUs.Location = New System.Drawing.Point(4, 23)
        Me.listECUs.Name = "listECUs"
        Me.listECUs.Size = New System.Drawing.Size(235, 433)
        Me.listECUs.TabIndex = 1
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(245, 88)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(521, 323)
        Me.txtLog.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Safety Validation"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(4, 373)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(235, 23)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Select ECU Page"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(4, 402)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(235, 23)
        Me.Button4.TabIndex = 6
        Me.Button4.Tag = ""
        Me.Button4.Text = "Run Error Log"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(4, 432)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(235, 23)
        Me.Button5.TabIndex = 6
        Me.Button5.Tag = ""
        Me.Button5.Text = "Export as CSV"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'cmdWrite
        '
        Me.cmdWrite.Location = New System.Drawing.Point(383, 6)
        Me.cmdWrite.Name = "cmdWrite"
        Me.cmdWrite.Size = New System.Drawing.Size(124, 26)
        Me.cmdWrite.TabIndex = 0
        Me.cmdWrite.Text = "Write"
        Me.cmdWrite.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(246, 417)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(520, 22)
        Me.ProgressBar1.TabIndex = 7
        '
        'lbl
        '
        Me.lbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(300, 442)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(0, 13)
        Me.lbl.TabIndex = 8
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(243, 442)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(38, 13)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = "Status"
        '
        'cmdTestWrite
        '
        Me.cmdTestWrite.Location = New System.Drawing.Point(513, 6)
        Me.cmdTestWrite.Name = "cmdTestWrite"
        Me.cmdTestWrite.Size = New System.Drawing.Size(124, 26)
        Me.cmdTestWrite.TabIndex = 10
        Me.cmdTestWrite.Text = "Test Write"
        Me.cmdTestWrite.UseVisualStyleBackColor = True
        '
        'cmdCompare
        '
        Me.cmdCompare.Location = New System.Drawing.Point(643, 6)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(124, 26)
        Me.cmdCompare.TabIndex = 11
        Me.cmdCompare.Text = "Compare"
        Me.cmdCompare.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(265, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Please enter Initialise code to Test Write and write data"
        '
        'txtInitCode
        '
        Me.txtInitCode.Location = New System.Drawing.Point(511, 65)
        Me.txtInitCode.Name = "txtInitCode"
        Me.txtInitCode.Size = New System.Drawing.Size(59, 22)
        Me.txtInitCode.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(245, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Select file instead"
        '
        'cboECU
        '
        Me.cboECU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboECU.Items.AddRange(New Object() {"EEPROM", "Flash"})
        Me.cboECU.Location = New System.Drawing.Point(343, 38)
        Me.cboECU.Name = "cboECU"
        Me.cboECU.Size = New System.Drawing.Size(423, 21)
        Me.cboECU.TabIndex = 19
        '
        'MainForm5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 458)
        Me.Controls.Add(Me.cboECU)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtInitCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCompare)
        Me.Controls.Add(Me.cmdTestWrite)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.listECUs)
        Me.Controls.Add(Me.cmdWrite)
        Me.Controls.Add(Me.cmdRead)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm5"
        Me.Text = "Eeprom Read/Write"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdRead As System.Windows.Forms.Button
    Friend WithEvents listECUs As System.Windows.Forms.ListBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents cmdWrite As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdTestWrite As System.Windows.Forms.Button
    Friend WithEvents cmdCompare As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtInitCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboECU As System.Windows.Forms.ComboBox
End Class
