<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.tabRow = New System.Windows.Forms.TabPage()
        Me.gridRow = New System.Windows.Forms.DataGridView()
        Me.tabLog = New System.Windows.Forms.TabPage()
        Me.ViewTabs = New System.Windows.Forms.TabControl()
        Me.tabTable = New System.Windows.Forms.TabPage()
        Me.gridLog = New System.Windows.Forms.DataGridView()
        Me.tabRecord = New System.Windows.Forms.TabPage()
        Me.gridRecord = New System.Windows.Forms.DataGridView()
        Me.MainTabs.SuspendLayout()
        Me.tabRow.SuspendLayout()
        Me.tabLog.SuspendLayout()
        Me.ViewTabs.SuspendLayout()
        Me.tabTable.SuspendLayout()
        Me.tabRecord.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.tabRow)
        Me.MainTabs.Controls.Add(Me.tabLog)
        Me.MainTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabs.Name = "MainTabs"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.TabIndex = 0
        '
        'tabRow
        '
        Me.tabRow.Controls.Add(Me.gridRow)
        Me.tabRow.Name = "tabRow"
        Me.tabRow.Text = "Current values"
        '
        'gridRow
        '
        Me.gridRow.AllowUserToAddRows = False
        Me.gridRow.AllowUserToDeleteRows = False
        Me.gridRow.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridRow.ColumnCount = 2
        Me.gridRow.Columns(0).HeaderText = "Parameter"
        Me.gridRow.Columns(1).HeaderText = "Value"
        Me.gridRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridRow.Name = "gridRow"
        Me.gridRow.ReadOnly = True
        Me.gridRow.RowHeadersVisible = False
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.ViewTabs)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Text = "Log file"
        '
        'ViewTabs
        '
        Me.ViewTabs.Controls.Add(Me.tabTable)
        Me.ViewTabs.Controls.Add(Me.tabRecord)
        Me.ViewTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewTabs.Name = "ViewTabs"
        Me.ViewTabs.SelectedIndex = 0
        '
        'tabTable
        '
        Me.tabTable.Controls.Add(Me.gridLog)
        Me.tabTable.Name = "tabTable"
        Me.tabTable.Text = "Table"
        '
        'gridLog
        '
        Me.gridLog.AllowUserToAddRows = False
        Me.gridLog.AllowUserToDeleteRows = False
        Me.gridLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridLog.MultiSelect = False
        Me.gridLog.Name = "gridLog"
        Me.gridLog.ReadOnly = True
        Me.gridLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'tabRecord
        '
        Me.tabRecord.Controls.Add(Me.gridRecord)
        Me.tabRecord.Name = "tabRecord"
        Me.tabRecord.Text = "Record"
        '
        'gridRecord
        '
        Me.gridRecord.AllowUserToAddRows = False
        Me.gridRecord.AllowUserToDeleteRows = False
        Me.gridRecord.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridRecord.ColumnCount = 2
        Me.gridRecord.Columns(0).HeaderText = "Parameter"
        Me.gridRecord.Columns(1).HeaderText = "Value"
        Me.gridRecord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridRecord.Name = "gridRecord"
        Me.gridRecord.ReadOnly = True
        Me.gridRecord.RowHeadersVisible = False
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(360, 480)
        Me.Controls.Add(Me.MainTabs)
        Me.Name = "MainForm"
        Me.ShowInTaskbar = False
        Me.Text = "Live data"
        Me.tabRecord.ResumeLayout(False)
        Me.tabTable.ResumeLayout(False)
        Me.ViewTabs.ResumeLayout(False)
        Me.tabLog.ResumeLayout(False)
        Me.tabRow.ResumeLayout(False)
        Me.MainTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents tabRow As System.Windows.Forms.TabPage
    Friend WithEvents gridRow As System.Windows.Forms.DataGridView
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents ViewTabs As System.Windows.Forms.TabControl
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents gridLog As System.Windows.Forms.DataGridView
    Friend WithEvents tabRecord As System.Windows.Forms.TabPage
    Friend WithEvents gridRecord As System.Windows.Forms.DataGridView
End Class
