<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueEditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValueEditForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtNewValue = New System.Windows.Forms.TextBox()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.lblValueCalc = New System.Windows.Forms.Label()
        Me.txtWantedAFR = New System.Windows.Forms.TextBox()
        Me.txtCurrentAFR = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdbHexValue = New System.Windows.Forms.RadioButton()
        Me.rdbNormalValue = New System.Windows.Forms.RadioButton()
        Me.txtHexValue = New System.Windows.Forms.TextBox()
        Me.rdbMultiplier = New System.Windows.Forms.RadioButton()
        Me.txtSave = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkSmooth = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(190, 193)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtNewValue
        '
        Me.txtNewValue.Location = New System.Drawing.Point(6, 62)
        Me.txtNewValue.Name = "txtNewValue"
        Me.txtNewValue.Size = New System.Drawing.Size(141, 22)
        Me.txtNewValue.TabIndex = 1
        '
        'lblInstructions
        '
        Me.lblInstructions.Location = New System.Drawing.Point(4, 7)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(332, 28)
        Me.lblInstructions.TabIndex = 2
        Me.lblInstructions.Text = "Instructions to user"
        '
        'lblValueCalc
        '
        Me.lblValueCalc.AutoSize = True
        Me.lblValueCalc.Location = New System.Drawing.Point(134, 143)
        Me.lblValueCalc.Name = "lblValueCalc"
        Me.lblValueCalc.Size = New System.Drawing.Size(151, 13)
        Me.lblValueCalc.TabIndex = 4
        Me.lblValueCalc.Text = "0% difference between curves"
        Me.lblValueCalc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWantedAFR
        '
        Me.txtWantedAFR.Location = New System.Drawing.Point(80, 158)
        Me.txtWantedAFR.Name = "txtWantedAFR"
        Me.txtWantedAFR.Size = New System.Drawing.Size(52, 22)
        Me.txtWantedAFR.TabIndex = 3
        Me.txtWantedAFR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurrentAFR
        '
        Me.txtCurrentAFR.Location = New System.Drawing.Point(79, 125)
        Me.txtCurrentAFR.Name = "txtCurrentAFR"
        Me.txtCurrentAFR.Size = New System.Drawing.Size(53, 22)
        Me.txtCurrentAFR.TabIndex = 2
        Me.txtCurrentAFR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 161)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Desired AFR"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Current AFR"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(99, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "<"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdbHexValue
        '
        Me.rdbHexValue.AutoSize = True
        Me.rdbHexValue.Location = New System.Drawing.Point(186, 39)
        Me.rdbHexValue.Margin = New System.Windows.Forms.Padding(2)
        Me.rdbHexValue.Name = "rdbHexValue"
        Me.rdbHexValue.Size = New System.Drawing.Size(128, 17)
        Me.rdbHexValue.TabIndex = 10
        Me.rdbHexValue.Text = "Value was in &BE form"
        Me.rdbHexValue.UseVisualStyleBackColor = True
        '
        'rdbNormalValue
        '
        Me.rdbNormalValue.AutoSize = True
        Me.rdbNormalValue.Checked = True
        Me.rdbNormalValue.Location = New System.Drawing.Point(6, 39)
        Me.rdbNormalValue.Margin = New System.Windows.Forms.Padding(2)
        Me.rdbNormalValue.Name = "rdbNormalValue"
        Me.rdbNormalValue.Size = New System.Drawing.Size(149, 17)
        Me.rdbNormalValue.TabIndex = 10
        Me.rdbNormalValue.TabStop = True
        Me.rdbNormalValue.Text = "Value was in &Normal form"
        Me.rdbNormalValue.UseVisualStyleBackColor = True
        '
        'txtHexValue
        '
        Me.txtHexValue.Enabled = False
        Me.txtHexValue.Location = New System.Drawing.Point(186, 62)
        Me.txtHexValue.Name = "txtHexValue"
        Me.txtHexValue.Size = New System.Drawing.Size(150, 22)
        Me.txtHexValue.TabIndex = 11
        '
        'rdbMultiplier
        '
        Me.rdbMultiplier.AutoSize = True
        Me.rdbMultiplier.Location = New System.Drawing.Point(5, 102)
        Me.rdbMultiplier.Margin = New System.Windows.Forms.Padding(2)
        Me.rdbMultiplier.Name = "rdbMultiplier"
        Me.rdbMultiplier.Size = New System.Drawing.Size(303, 17)
        Me.rdbMultiplier.TabIndex = 14
        Me.rdbMultiplier.Text = "Scale by multiplier calculated from current &3D curve"
        Me.rdbMultiplier.UseVisualStyleBackColor = True
        '
        'txtSave
        '
        Me.txtSave.Location = New System.Drawing.Point(282, 141)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(52, 22)
        Me.txtSave.TabIndex = 15
        Me.txtSave.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(281, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Difference"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSmooth
        '
        Me.chkSmooth.AutoSize = True
        Me.chkSmooth.Location = New System.Drawing.Point(7, 203)
        Me.chkSmooth.Name = "chkSmooth"
        Me.chkSmooth.Size = New System.Drawing.Size(172, 17)
        Me.chkSmooth.TabIndex = 17
        Me.chkSmooth.Text = "&Smoothen newly created values"
        Me.chkSmooth.UseVisualStyleBackColor = True
        '
        'ValueEditForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(342, 227)
        Me.Controls.Add(Me.chkSmooth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSave)
        Me.Controls.Add(Me.rdbMultiplier)
        Me.Controls.Add(Me.txtHexValue)
        Me.Controls.Add(Me.rdbNormalValue)
        Me.Controls.Add(Me.rdbHexValue)
        Me.Controls.Add(Me.txtCurrentAFR)
        Me.Controls.Add(Me.txtWantedAFR)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblValueCalc)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.txtNewValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MultiplierConverter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Multiplier Converter"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtNewValue As System.Windows.Forms.TextBox
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lblValueCalc As System.Windows.Forms.Label
    Friend WithEvents txtWantedAFR As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentAFR As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdbHexValue As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNormalValue As System.Windows.Forms.RadioButton
    Friend WithEvents txtHexValue As System.Windows.Forms.TextBox
    Friend WithEvents rdbMultiplier As System.Windows.Forms.RadioButton
    Friend WithEvents txtSave As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSmooth As System.Windows.Forms.CheckBox

End Class
