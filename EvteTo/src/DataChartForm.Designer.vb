<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataChartForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ChartArea1 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea
        Dim Legend1 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuZoomOut = New System.Windows.Forms.MenuItem
        Me.mnuEnableHorizontalZooming = New System.Windows.Forms.MenuItem
        Me.pnlDataItems = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.cboFavourites1 = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboFavourites2 = New System.Windows.Forms.ComboBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Chart1 = New Dundas.Charting.WinControl.Chart
        Me.cmdLoadLog2 = New System.Windows.Forms.Button
        Me.cmdLoadLog1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboChartTemplate = New System.Windows.Forms.ComboBox
        Me.cmdZoomOut = New System.Windows.Forms.Button
        Me.cboRuns = New System.Windows.Forms.ComboBox
        Me.lblLimitValuesTo = New System.Windows.Forms.Label
        Me.lblDataSummary = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlDataItems.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoomOut, Me.mnuEnableHorizontalZooming})
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Index = 0
        Me.mnuZoomOut.Text = "Lay Out Graph"
        '
        'mnuEnableHorizontalZooming
        '
        Me.mnuEnableHorizontalZooming.Index = 1
        Me.mnuEnableHorizontalZooming.Text = "&Enable Horizontal Zooming"
        '
        'pnlDataItems
        '
        Me.pnlDataItems.Controls.Add(Me.TabControl1)
        Me.pnlDataItems.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDataItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlDataItems.Name = "pnlDataItems"
        Me.pnlDataItems.Size = New System.Drawing.Size(152, 614)
        Me.pnlDataItems.TabIndex = 8
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(152, 612)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.cboFavourites1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(144, 586)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Primary"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Location = New System.Drawing.Point(0, 28)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(144, 556)
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'cboFavourites1
        '
        Me.cboFavourites1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFavourites1.Items.AddRange(New Object() {"", "Common", "Custom A", "Custom B", "Custom C", "Custom D", "Custom E", "Custom F", "Eco DAQ", "SSM Update"})
        Me.cboFavourites1.Location = New System.Drawing.Point(0, 0)
        Me.cboFavourites1.MaxDropDownItems = 10
        Me.cboFavourites1.Name = "cboFavourites1"
        Me.cboFavourites1.Size = New System.Drawing.Size(146, 21)
        Me.cboFavourites1.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cboFavourites2)
        Me.TabPage2.Controls.Add(Me.ListView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(144, 680)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Comparison"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cboFavourites2
        '
        Me.cboFavourites2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFavourites2.Items.AddRange(New Object() {"", "Common", "Custom A", "Custom B", "Custom C", "Custom D", "Custom E", "Custom F", "Eco DAQ", "SSM Update"})
        Me.cboFavourites2.Location = New System.Drawing.Point(0, 0)
        Me.cboFavourites2.MaxDropDownItems = 10
        Me.cboFavourites2.Name = "cboFavourites2"
        Me.cboFavourites2.Size = New System.Drawing.Size(145, 21)
        Me.cboFavourites2.TabIndex = 9
        '
        'ListView2
        '
        Me.ListView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Location = New System.Drawing.Point(0, 28)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(142, 650)
        Me.ListView2.TabIndex = 8
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(152, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 614)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 100
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(0, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(582, 614)
        Me.Splitter2.TabIndex = 44
        Me.Splitter2.TabStop = False
        '
        'Chart1
        '
        Me.Chart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Chart1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Chart1.BorderLineColor = System.Drawing.Color.LightSlateGray
        Me.Chart1.BorderSkin.FrameBackColor = System.Drawing.Color.SteelBlue
        Me.Chart1.BorderSkin.FrameBackGradientEndColor = System.Drawing.Color.LightBlue
        Me.Chart1.BorderSkin.PageColor = System.Drawing.SystemColors.Control
        Me.Chart1.BorderSkin.SkinStyle = Dundas.Charting.WinControl.BorderSkinStyle.Emboss
        ChartArea1.BackColor = System.Drawing.Color.AliceBlue
        ChartArea1.BorderColor = System.Drawing.Color.Empty
        ChartArea1.CursorX.UserEnabled = True
        ChartArea1.CursorX.UserSelection = True
        ChartArea1.Name = "Default"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.ContextMenu = Me.ContextMenu1
        Legend1.Alignment = System.Drawing.StringAlignment.Far
        Legend1.BackColor = System.Drawing.Color.Lavender
        Legend1.BorderColor = System.Drawing.Color.Gray
        Legend1.Docking = Dundas.Charting.WinControl.LegendDocking.Top
        Legend1.Name = "Default"
        Legend1.ShadowOffset = 2
        Legend1.TextWrapThreshold = 0
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(3, 68)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = Dundas.Charting.WinControl.ChartColorPalette.Berry
        Me.Chart1.Size = New System.Drawing.Size(580, 506)
        Me.Chart1.SuppressExceptions = True
        Me.Chart1.TabIndex = 45
        '
        'cmdLoadLog2
        '
        Me.cmdLoadLog2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadLog2.Location = New System.Drawing.Point(484, 583)
        Me.cmdLoadLog2.Name = "cmdLoadLog2"
        Me.cmdLoadLog2.Size = New System.Drawing.Size(96, 28)
        Me.cmdLoadLog2.TabIndex = 46
        Me.cmdLoadLog2.Text = "Load .CSV File"
        '
        'cmdLoadLog1
        '
        Me.cmdLoadLog1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadLog1.Location = New System.Drawing.Point(382, 581)
        Me.cmdLoadLog1.Name = "cmdLoadLog1"
        Me.cmdLoadLog1.Size = New System.Drawing.Size(96, 30)
        Me.cmdLoadLog1.TabIndex = 47
        Me.cmdLoadLog1.Text = "Load .CSV File"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 18)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Chart Template"
        '
        'cboChartTemplate
        '
        Me.cboChartTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboChartTemplate.Location = New System.Drawing.Point(99, 8)
        Me.cboChartTemplate.Name = "cboChartTemplate"
        Me.cboChartTemplate.Size = New System.Drawing.Size(394, 21)
        Me.cboChartTemplate.TabIndex = 49
        '
        'cmdZoomOut
        '
        Me.cmdZoomOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdZoomOut.Location = New System.Drawing.Point(499, 7)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.Size = New System.Drawing.Size(72, 24)
        Me.cmdZoomOut.TabIndex = 50
        Me.cmdZoomOut.Text = "Lay Out Graph"
        '
        'cboRuns
        '
        Me.cboRuns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRuns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRuns.FormattingEnabled = True
        Me.cboRuns.Location = New System.Drawing.Point(99, 38)
        Me.cboRuns.Name = "cboRuns"
        Me.cboRuns.Size = New System.Drawing.Size(252, 21)
        Me.cboRuns.TabIndex = 51
        '
        'lblLimitValuesTo
        '
        Me.lblLimitValuesTo.AutoSize = True
        Me.lblLimitValuesTo.Location = New System.Drawing.Point(8, 42)
        Me.lblLimitValuesTo.Name = "lblLimitValuesTo"
        Me.lblLimitValuesTo.Size = New System.Drawing.Size(86, 13)
        Me.lblLimitValuesTo.TabIndex = 52
        Me.lblLimitValuesTo.Text = "Limit Values To:"
        '
        'lblDataSummary
        '
        Me.lblDataSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDataSummary.AutoSize = True
        Me.lblDataSummary.Location = New System.Drawing.Point(379, 42)
        Me.lblDataSummary.Name = "lblDataSummary"
        Me.lblDataSummary.Size = New System.Drawing.Size(71, 13)
        Me.lblDataSummary.TabIndex = 53
        Me.lblDataSummary.Text = "Data Summary"
        '
        'ComboBox3
        '
        Me.ComboBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Average", "Minimum", "Maximum"})
        Me.ComboBox3.Location = New System.Drawing.Point(453, 37)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(119, 21)
        Me.ComboBox3.TabIndex = 55
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ComboBox3)
        Me.Panel1.Controls.Add(Me.lblDataSummary)
        Me.Panel1.Controls.Add(Me.lblLimitValuesTo)
        Me.Panel1.Controls.Add(Me.cboRuns)
        Me.Panel1.Controls.Add(Me.cmdZoomOut)
        Me.Panel1.Controls.Add(Me.cboChartTemplate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cmdLoadLog1)
        Me.Panel1.Controls.Add(Me.cmdLoadLog2)
        Me.Panel1.Controls.Add(Me.Chart1)
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(155, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(583, 614)
        Me.Panel1.TabIndex = 12
        '
        'DataChartForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(738, 614)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlDataItems)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ChartForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvteTo Graph Window"
        Me.pnlDataItems.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Chart1 As Dundas.Charting.WinControl.Chart
    Friend WithEvents cmdLoadLog2 As System.Windows.Forms.Button
    Friend WithEvents cmdLoadLog1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboChartTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents cmdZoomOut As System.Windows.Forms.Button
    Friend WithEvents cboRuns As System.Windows.Forms.ComboBox
    Friend WithEvents lblLimitValuesTo As System.Windows.Forms.Label
    Friend WithEvents lblDataSummary As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents cmdMapTracer As System.Windows.Forms.Button
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents pnlDataItems As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkSync As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cboFavourites1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFavourites2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkDisplayLogData As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents mnuZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents lblPowerHelp As System.Windows.Forms.Label
    Friend WithEvents mnuEnableHorizontalZooming As System.Windows.Forms.MenuItem
End Class
