Imports System.IO

' Plays a recording: each recorded file in the video window it was recorded from.
Partial Friend NotInheritable Class SessionViewerForm

    Private _recording As WorkspaceSession
    Private _videos As List(Of ChildWindowForm)

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub SetRecording(ByVal recording As WorkspaceSession, ByVal videos As List(Of ChildWindowForm))
        _recording = recording
        _videos = videos
        lblSession.Text = recording.ToString()
    End Sub

    Friend Sub AddClosedHandler(ByVal handler As EventHandler)
        AddHandler Closed, handler
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPlay.Click
        For Each file As String In _recording.fileList
            For Each vid As ChildWindowForm In _videos
                If vid.FilePath = Path.GetFileNameWithoutExtension(file) Then vid.PlayFile(file)
            Next
        Next
    End Sub

    Private Sub cmdStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStop.Click
        For Each vid As ChildWindowForm In _videos
            vid.Stop()
        Next
    End Sub
End Class
