<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class GridForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BaseGrid1 = New DraggablePanel()
        Me.SuspendLayout()
        '
        'BaseGrid1
        '
        Me.BaseGrid1.SetCellFont(New System.Drawing.Font(StringTable.egs(-1388900732), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))
        Me.BaseGrid1.SetValueFormat(StringTable.egs(-1388889401))
        Me.BaseGrid1.Cursor = System.Windows.Forms.Cursors.Default
        Me.BaseGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BaseGrid1.Font = New System.Drawing.Font(StringTable.egs(-1388900732), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseGrid1.SetXAxisLabel(Nothing)
        Me.BaseGrid1.SetCaption(String.Empty)
        Me.BaseGrid1.SetDragging(False)
        Me.BaseGrid1.SetValueMode(HeatGridControl.ValueMode.CellValue)
        Me.BaseGrid1.Location = New System.Drawing.Point(0, 0)
        Me.BaseGrid1.SetBorderColor(System.Drawing.Color.Black)
        Me.BaseGrid1.SetTitleForeColor(System.Drawing.Color.White)
        Me.BaseGrid1.SetContentBackColor(System.Drawing.Color.AliceBlue)
        Me.BaseGrid1.SetTitleBackColor(System.Drawing.Color.Black)
        Me.BaseGrid1.SetOuterBorderStyle(System.Windows.Forms.BorderStyle.FixedSingle)
        Me.BaseGrid1.Name = StringTable.egs(-1389014429)
        Me.BaseGrid1.Size = New System.Drawing.Size(699, 496)
        Me.BaseGrid1.SetInnerBorderStyle(System.Windows.Forms.BorderStyle.Fixed3D)
        Me.BaseGrid1.TabIndex = 0
        Me.BaseGrid1.Text = StringTable.egs(-1389014429)
        Me.BaseGrid1.SetNumberFormat(Nothing)
        Me.BaseGrid1.SetYAxisLabel(Nothing)
        '
        'GridForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 496)
        Me.Controls.Add(Me.BaseGrid1)
        Me.Name = StringTable.egs(-1389014509)
        Me.Text = StringTable.egs(-1389014509)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BaseGrid1 As DraggablePanel
End Class
