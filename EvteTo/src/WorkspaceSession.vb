' One recording of the video workspace (MainForm4): its time span, description and recorded files.
Public Class WorkspaceSession
    Public StartTime As Date
    Public EndTime As Date
    Public Description As String
    Public fileList As New List(Of String)

    Public Sub New()
    End Sub

    Public Sub New(ByVal startTime As Date, ByVal endTime As Date, ByVal description As String)
        Me.StartTime = startTime
        Me.EndTime = endTime
        Me.Description = description
    End Sub

    Public Overrides Function ToString() As String
        Return StartTime.ToString("g") & " - " & EndTime.ToLongTimeString() & If(String.IsNullOrEmpty(Description), String.Empty, " " & Description)
    End Function
End Class
