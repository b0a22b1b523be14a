' The grid row being edited: its item and whether the unit text box differs from the item's unit.
Friend Class ColumnOptions
    Private ReadOnly _settings As ExpressionSettings
    Public Sub New(ByVal settings As ExpressionSettings)
        _settings = settings
    End Sub
    ' Grid row 1 is item 0; -1 (no selection) and the header row give no item.
    Public Sub New(ByVal rowIndex As Integer)
        If rowIndex > 0 Then _settings = ScanUtilities.ActiveProfile.GetRecordAt(rowIndex - 1)
    End Sub
    Public Function GetSettings() As ExpressionSettings
        Return _settings
    End Function
    Public Function HasChanges() As Boolean
        If _settings Is Nothing Then Return False
        Dim box As TextBox = ScanUtilities.ActiveConfig.GetTroubleCodeTextBox()
        Return CStr(box.Tag) = _settings.ElementName AndAlso box.Text <> _settings.Unit
    End Function
End Class
