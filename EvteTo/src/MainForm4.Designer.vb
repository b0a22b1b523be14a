<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm4
    Inherits System.Windows.Forms.Form

    Dim components As System.ComponentModel.IContainer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadTrackGIFImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents AddGaugeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddVideoWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPSSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecordingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LoadTrackGIFImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddGaugeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddVideoWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPSSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecordingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadTrackGIFImageToolStripMenuItem, Me.AddGaugeToolStripMenuItem, Me.AddVideoWindowToolStripMenuItem, Me.GPSSettingsToolStripMenuItem, Me.RecordToolStripMenuItem, Me.RecordingsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(259, 136)
        '
        'LoadTrackGIFImageToolStripMenuItem
        '
        Me.LoadTrackGIFImageToolStripMenuItem.Name = "LoadTrackGIFImageToolStripMenuItem"
        Me.LoadTrackGIFImageToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.LoadTrackGIFImageToolStripMenuItem.Text = "Load Background Image"
        '
        'AddGaugeToolStripMenuItem
        '
        Me.AddGaugeToolStripMenuItem.Name = "AddGaugeToolStripMenuItem"
        Me.AddGaugeToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.AddGaugeToolStripMenuItem.Text = "Add Gauge"
        '
        'AddVideoWindowToolStripMenuItem
        '
        Me.AddVideoWindowToolStripMenuItem.Name = "AddVideoWindowToolStripMenuItem"
        Me.AddVideoWindowToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.AddVideoWindowToolStripMenuItem.Text = "Add Video Window"
        '
        'GPSSettingsToolStripMenuItem
        '
        Me.GPSSettingsToolStripMenuItem.Name = "GPSSettingsToolStripMenuItem"
        Me.GPSSettingsToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.GPSSettingsToolStripMenuItem.Text = "GPS Settings"
        '
        'RecordToolStripMenuItem
        '
        Me.RecordToolStripMenuItem.Name = "RecordToolStripMenuItem"
        Me.RecordToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.RecordToolStripMenuItem.Text = "Start Recording"
        '
        'RecordingsToolStripMenuItem
        '
        Me.RecordingsToolStripMenuItem.Name = "RecordingsToolStripMenuItem"
        Me.RecordingsToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.RecordingsToolStripMenuItem.Text = "Recordings"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Images|*.bmp;*.tif;*.gif;*.jpg;*.jpeg|All files| *.*"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(317, 245)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 17)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'MainForm4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(876, 644)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.PictureBox1)
        Me.IsMdiContainer = True
        Me.Name = "mdiParent1"
        Me.ShowIcon = False
        Me.Text = "EvteTo"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
