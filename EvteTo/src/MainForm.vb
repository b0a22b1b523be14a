' The live-data tool window (F2): the current record while logging, and a log file's records.
Partial Friend NotInheritable Class MainForm

    Friend ParentMainForm As MainForm2
    Friend SourceChartForm As ChartForm
    Private _log As DataTable
    Private _fileName As String = String.Empty
    Private _index As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Function GetMainTabs() As TabControl
        Return MainTabs
    End Function

    Friend Function GetViewTabs() As TabControl
        Return ViewTabs
    End Function

    ' Lists every column of the record with its value; rows are kept when the columns stay the same.
    Private Shared Sub FillGrid(ByVal grid As DataGridView, ByVal row As DataRow)
        Dim cols As DataColumnCollection = row.Table.Columns
        If grid.Rows.Count <> cols.Count Then
            grid.Rows.Clear()
            For Each c As DataColumn In cols
                grid.Rows.Add(c.ColumnName, String.Empty)
            Next
        End If
        For i As Integer = 0 To cols.Count - 1
            grid.Rows(i).Cells(0).Value = cols(i).ColumnName
            grid.Rows(i).Cells(1).Value = Convert.ToString(row(i))
        Next
    End Sub

    Friend Sub ShowRow(ByVal row As DataRow)
        FillGrid(gridRow, row)
    End Sub

    Friend Sub LoadFile(ByVal path As String, ByVal index As Integer)
        Dim ds As DataSet = ScanUtilities.ActiveConfig.ReadCsvFile(path)
        _log = If(ds Is Nothing, Nothing, ds.Tables(0))
        _fileName = path
        gridLog.DataSource = _log
        Text = IO.Path.GetFileName(path)
        ShowRecord(index)
    End Sub

    Private Sub ShowRecord(ByVal index As Integer)
        _index = index
        If _log IsNot Nothing AndAlso index >= 0 AndAlso index < _log.Rows.Count Then FillGrid(gridRecord, _log.Rows(index))
    End Sub

    Private Sub gridLog_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles gridLog.SelectionChanged
        If gridLog.CurrentRow IsNot Nothing Then ShowRecord(gridLog.CurrentRow.Index)
    End Sub

    ' Re-reads the log file after the vehicle settings change.
    Friend Sub ReloadLog()
        If _fileName <> String.Empty Then LoadFile(_fileName, _index)
    End Sub

    ' The highest torque in the loaded log, or NaN when there is none.
    Friend Function getConfigPeakTorque() As Double
        Dim col As String = StringTable.egs(-1388877602)
        If _log Is Nothing OrElse Not _log.Columns.Contains(col) Then Return Double.NaN
        Dim peak As Double = Double.NaN
        For Each r As DataRow In _log.Rows
            If Not IsDBNull(r(col)) AndAlso (Double.IsNaN(peak) OrElse CDbl(r(col)) > peak) Then peak = CDbl(r(col))
        Next
        Return peak
    End Function
End Class
