Partial Class TemplateForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim InputValue1 As Dundas.Gauges.WinControl.InputValue = New Dundas.Gauges.WinControl.InputValue
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateForm))
        Me.cboTemplates = New System.Windows.Forms.ComboBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdCreateNewTemplate = New System.Windows.Forms.LinkLabel
        Me.groupboxTemplatePreview = New System.Windows.Forms.GroupBox
        Me.GaugeContainer1 = New Dundas.Gauges.WinControl.GaugeContainer
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuChangeGaugeImages = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuContainerImages = New System.Windows.Forms.MenuItem
        Me.mnuCircularGauges = New System.Windows.Forms.MenuItem
        Me.mnuLinearGauges = New System.Windows.Forms.MenuItem
        Me.mnuSaveGaugeImagestoTemplate = New System.Windows.Forms.MenuItem
        Me.cmdEditTemplate = New System.Windows.Forms.LinkLabel
        Me.cmdOpenFolder = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtZoom = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRefreshRate = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.txtRefreshRate = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.groupboxTemplatePreview.SuspendLayout()
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboTemplates
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboTemplates, 3)
        Me.cboTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboTemplates.DropDownWidth = 70
        Me.cboTemplates.ItemHeight = 13
        Me.cboTemplates.Location = New System.Drawing.Point(3, 18)
        Me.cboTemplates.MaxDropDownItems = 25
        Me.cboTemplates.Name = "cboTemplates"
        Me.cboTemplates.Size = New System.Drawing.Size(277, 21)
        Me.cboTemplates.TabIndex = 0
        '
        'lblTemplate
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblTemplate, 3)
        Me.lblTemplate.Location = New System.Drawing.Point(3, 0)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(139, 15)
        Me.lblTemplate.TabIndex = 3
        Me.lblTemplate.Text = "Select a Template:"
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.AutoSize = True
        Me.cmdAdd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdAdd.Location = New System.Drawing.Point(3, 3)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(356, 28)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancel.Location = New System.Drawing.Point(365, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(124, 28)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Close"
        '
        'cmdCreateNewTemplate
        '
        Me.cmdCreateNewTemplate.Location = New System.Drawing.Point(183, 40)
        Me.cmdCreateNewTemplate.Name = "cmdCreateNewTemplate"
        Me.cmdCreateNewTemplate.Size = New System.Drawing.Size(66, 17)
        Me.cmdCreateNewTemplate.TabIndex = 8
        Me.cmdCreateNewTemplate.TabStop = True
        Me.cmdCreateNewTemplate.Text = "New Template..."
        Me.cmdCreateNewTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'groupboxTemplatePreview
        '
        Me.groupboxTemplatePreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupboxTemplatePreview.BackColor = System.Drawing.SystemColors.Control
        Me.groupboxTemplatePreview.Controls.Add(Me.GaugeContainer1)
        Me.groupboxTemplatePreview.Location = New System.Drawing.Point(7, 78)
        Me.groupboxTemplatePreview.Name = "groupboxTemplatePreview"
        Me.groupboxTemplatePreview.Size = New System.Drawing.Size(479, 343)
        Me.groupboxTemplatePreview.TabIndex = 9
        Me.groupboxTemplatePreview.TabStop = False
        Me.groupboxTemplatePreview.Text = "Template Preview"
        '
        'GaugeContainer1
        '
        Me.GaugeContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GaugeContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.GaugeContainer1.BackFrame.FrameShape = Dundas.Gauges.WinControl.BackFrameShape.Rectangular
        Me.GaugeContainer1.BackFrame.FrameStyle = Dundas.Gauges.WinControl.BackFrameStyle.None
        Me.GaugeContainer1.ContextMenu = Me.ContextMenu1
        Me.GaugeContainer1.InternalBackgroundPaint = False
        Me.GaugeContainer1.Location = New System.Drawing.Point(6, 17)
        Me.GaugeContainer1.MinimumSize = New System.Drawing.Size(25, 25)
        Me.GaugeContainer1.Name = "GaugeContainer1"
        Me.GaugeContainer1.Size = New System.Drawing.Size(462, 314)
        Me.GaugeContainer1.TabIndex = 1
        InputValue1.Name = "InputValue1"
        Me.GaugeContainer1.Values.Add(InputValue1)
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuChangeGaugeImages, Me.mnuSaveGaugeImagestoTemplate})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "State Imdicators"
        '
        'mnuChangeGaugeImages
        '
        Me.mnuChangeGaugeImages.Index = 1
        Me.mnuChangeGaugeImages.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuContainerImages, Me.mnuCircularGauges, Me.mnuLinearGauges})
        Me.mnuChangeGaugeImages.Text = "Change Gauge Images"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Container Images"
        '
        'mnuContainerImages
        '
        Me.mnuContainerImages.Index = 1
        Me.mnuContainerImages.Text = "Change Gauge Images"
        '
        'mnuCircularGauges
        '
        Me.mnuCircularGauges.Index = 2
        Me.mnuCircularGauges.Text = "Circular Gauges"
        '
        'mnuLinearGauges
        '
        Me.mnuLinearGauges.Index = 3
        Me.mnuLinearGauges.Text = "Linear Gauges"
        '
        'mnuSaveGaugeImagestoTemplate
        '
        Me.mnuSaveGaugeImagestoTemplate.Index = 2
        Me.mnuSaveGaugeImagestoTemplate.Text = "Save Gauge Images as Template"
        '
        'cmdEditTemplate
        '
        Me.cmdEditTemplate.Location = New System.Drawing.Point(3, 40)
        Me.cmdEditTemplate.Name = "cmdEditTemplate"
        Me.cmdEditTemplate.Size = New System.Drawing.Size(76, 17)
        Me.cmdEditTemplate.TabIndex = 10
        Me.cmdEditTemplate.TabStop = True
        Me.cmdEditTemplate.Text = "Edit Template..."
        Me.cmdEditTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.Location = New System.Drawing.Point(98, 40)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(69, 15)
        Me.cmdOpenFolder.TabIndex = 12
        Me.cmdOpenFolder.TabStop = True
        Me.cmdOpenFolder.Text = "Open Folder"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(401, -59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 19)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Zoom:"
        Me.Label1.Visible = False
        '
        'txtZoom
        '
        Me.txtZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtZoom.Location = New System.Drawing.Point(404, -43)
        Me.txtZoom.Name = "txtZoom"
        Me.txtZoom.Size = New System.Drawing.Size(38, 22)
        Me.txtZoom.TabIndex = 18
        Me.txtZoom.Text = "100%"
        Me.txtZoom.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(448, -40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 20)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "%"
        Me.Label2.Visible = False
        '
        'lblRefreshRate
        '
        Me.lblRefreshRate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblRefreshRate, 2)
        Me.lblRefreshRate.Location = New System.Drawing.Point(331, 0)
        Me.lblRefreshRate.Name = "lblRefreshRate"
        Me.lblRefreshRate.Size = New System.Drawing.Size(113, 15)
        Me.lblRefreshRate.TabIndex = 23
        Me.lblRefreshRate.Text = "Refresh Rate (0 - 100):"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label3.Location = New System.Drawing.Point(383, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 25)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "seconds"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.49685!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.40042!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.21849!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.40042!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.15723!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblTemplate, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRefreshRate, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboTemplates, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtRefreshRate, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCreateNewTemplate, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOpenFolder, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdEditTemplate, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.MaximumSize = New System.Drawing.Size(0, 57)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(0, 57)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 38.23529!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 61.76471!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(492, 57)
        Me.TableLayoutPanel1.TabIndex = 25
        '
        'txtRefreshRate
        '
        Me.txtRefreshRate.Dock = System.Windows.Forms.DockStyle.Right
        Me.txtRefreshRate.Location = New System.Drawing.Point(334, 18)
        Me.txtRefreshRate.Name = "txtRefreshRate"
        Me.txtRefreshRate.Size = New System.Drawing.Size(31, 22)
        Me.txtRefreshRate.TabIndex = 22
        Me.txtRefreshRate.Text = "15"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 73.6952!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.3048!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAdd, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdCancel, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 427)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(492, 34)
        Me.TableLayoutPanel2.TabIndex = 26
        '
        'TemplateForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(492, 461)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.txtZoom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.groupboxTemplatePreview)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TemplateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Templates"
        Me.groupboxTemplatePreview.ResumeLayout(False)
        CType(Me.GaugeContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuSaveGaugeImagestoTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtRefreshRate As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCreateNewTemplate As System.Windows.Forms.LinkLabel
    Friend WithEvents groupboxTemplatePreview As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEditTemplate As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents txtZoom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOpenFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents GaugeContainer1 As Dundas.Gauges.WinControl.GaugeContainer
    Friend WithEvents lblRefreshRate As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mnuChangeGaugeImages As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContainerImages As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCircularGauges As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLinearGauges As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
End Class
