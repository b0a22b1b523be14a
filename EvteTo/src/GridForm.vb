Partial Class GridForm

    Public Sub New()
        ' This runs after InitializeComponent, so the values below replace the designer's
        ' settings. Dock stays Fill as set there.
        Me.InitializeComponent()
        ' Cells use a 7-point font, smaller than the 8.25-point control font set two lines below,
        ' so cell text is drawn smaller than the rest of the control.
        Me.BaseGrid1.SetCellFont(New Font(StringTable.egs(-1388917041), 7.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)))
        Me.BaseGrid1.SetValueFormat(StringTable.egs(-1388889401))
        Me.BaseGrid1.Font = New Font(StringTable.egs(-1388900732), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.BaseGrid1.SetXAxisLabel(StringTable.egs(-1388917007))
        Me.BaseGrid1.SetValueMode(HeatGridControl.ValueMode.CellValue)
        ' With Dock set to Fill, WinForms layout overrides this location and the size below
        ' whenever the parent lays out its children.
        Me.BaseGrid1.Location = New Point(3, 192)
        Me.BaseGrid1.Margin = New Padding(3, 15, 3, 3)
        Me.BaseGrid1.Name = StringTable.egs(-1389023081)
        Me.BaseGrid1.Size = New Size(768, 200)
        Me.BaseGrid1.TabIndex = 58
        Me.BaseGrid1.Text = StringTable.egs(-1388917102)
        Me.BaseGrid1.SetNumberFormat(StringTable.egs(-1389023114))
        Me.BaseGrid1.SetYAxisLabel(StringTable.egs(-1388917115))
    End Sub

End Class
