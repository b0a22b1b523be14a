Option Strict Off
Option Explicit On
Friend NotInheritable Class ProgressForm

    Dim _maxAmountOfDataPoints As Integer
    Dim _dataSet As DataSet

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf LoadingDynoChartDataForm_Load
    End Sub

    Public Sub New(ByVal pMaxAmountOfDataPoints As Integer, ByVal pDataSet As DataSet)
        InitializeComponent()
        Me._maxAmountOfDataPoints = pMaxAmountOfDataPoints
        Me._dataSet = pDataSet
        AddHandler Me.Load, AddressOf LoadingDynoChartDataForm_Load
    End Sub

    Friend Sub ReportProgress(ByVal maxCount As Integer, ByVal currentCount As Integer, ByVal text As String)
        If maxCount > 0 Then
            Label1.Text = text
            lblPercent.Text = CStr(Math.Round(currentCount / maxCount * 100)) & "%"
            Label1.Update()
            Label1.Invalidate()
            lblPercent.Update()
            lblPercent.Invalidate()
        End If
    End Sub

    ' Shows how much of the point limit the data set's first table fills.
    Private Sub LoadingDynoChartDataForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        If _dataSet IsNot Nothing Then ReportProgress(_maxAmountOfDataPoints, _dataSet.Tables(0).Rows.Count, Label1.Text)
    End Sub

    Private Sub DynoChartForm_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Not e.Error Is Nothing Then
            Call ScanUtilities.WriteErrorLog("Error!", e.Error.Message, e.Error.Message, String.Empty)
        End If

        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnSkipLoadingDynoChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSkipLoadingDynoChart.Click
        ScanUtilities.IsDebugMode = True
    End Sub
End Class
