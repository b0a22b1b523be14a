Imports DirectShowLib

' A video window of the workspace: previews a capture device, records it to an ASF file, or plays a recording.
Partial Friend NotInheritable Class ChildWindowForm

    Friend FilePath As String = String.Empty
    Friend WindowType As String = String.Empty
    Private _session As String = "0"
    Private _graph As IFilterGraph2
    Private _recordFile As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Function GetSessionNum() As String
        Return _session
    End Function

    ' windowType is the capture device's name, session its position among the devices.
    Friend Sub SetWindowInfo(ByVal windowType As String, ByVal session As String)
        Me.WindowType = windowType
        _session = session
    End Sub

    ' Takes the first capture device and the first free name "VideoN", then starts the preview.
    Friend Sub SetFileName_and_Start()
        SetWindowInfo(DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)(0).Name, "0")
        Dim n As Integer = 1
        Dim used As New List(Of String)
        For Each f As Form In MdiParent.MdiChildren
            If TypeOf f Is ChildWindowForm Then used.Add(CType(f, ChildWindowForm).FilePath)
        Next
        While used.Contains("Video" & n)
            n += 1
        End While
        SetVideoFile("Video" & n)
    End Sub

    ' Names the window (its recordings are named after it), shows it and starts the preview.
    Friend Sub SetVideoFile(ByVal name As String)
        FilePath = name
        Text = name
        Show()
        RestartAll()
    End Sub

    ' The device named WindowType, else the one at position GetSessionNum.
    Private Function FindDevice() As DsDevice
        Dim devices As DsDevice() = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)
        For Each d As DsDevice In devices
            If d.Name = WindowType Then Return d
        Next
        Return devices(CInt(Val(_session)))
    End Function

    ' Builds the capture graph: preview into this window and, with a file name, capture to that ASF file.
    Private Sub BuildGraph(ByVal recordFile As String)
        StopGraph()
        _graph = CType(New FilterGraph(), IFilterGraph2)
        Dim builder As ICaptureGraphBuilder2 = CType(New CaptureGraphBuilder2(), ICaptureGraphBuilder2)
        DsError.ThrowExceptionForHR(builder.SetFiltergraph(_graph))
        Dim source As IBaseFilter = Nothing
        DsError.ThrowExceptionForHR(_graph.AddSourceFilterForMoniker(FindDevice().Mon, Nothing, WindowType, source))
        If recordFile IsNot Nothing Then
            Dim mux As IBaseFilter = Nothing
            Dim sink As IFileSinkFilter = Nothing
            DsError.ThrowExceptionForHR(builder.SetOutputFileName(MediaSubType.Asf, recordFile, mux, sink))
            DsError.ThrowExceptionForHR(builder.RenderStream(PinCategory.Capture, MediaType.Video, source, Nothing, mux))
        End If
        DsError.ThrowExceptionForHR(builder.RenderStream(PinCategory.Preview, MediaType.Video, source, Nothing, Nothing))
        ShowInWindow()
    End Sub

    Private Sub ShowInWindow()
        Dim w As IVideoWindow = CType(_graph, IVideoWindow)
        w.put_Owner(pnlVideo.Handle)
        w.put_WindowStyle(WindowStyle.Child Or WindowStyle.ClipChildren Or WindowStyle.ClipSiblings)
        w.SetWindowPosition(0, 0, pnlVideo.ClientSize.Width, pnlVideo.ClientSize.Height)
    End Sub

    Private Sub RunGraph()
        DsError.ThrowExceptionForHR(CType(_graph, IMediaControl).Run())
    End Sub

    Private Sub StopGraph()
        If _graph Is Nothing Then Return
        CType(_graph, IMediaControl).Stop()
        CType(_graph, IVideoWindow).put_Owner(IntPtr.Zero)
        _graph = Nothing
    End Sub

    ' Prepares the recording; StartData starts it, so that all windows start together.
    Friend Sub StartRecording(ByVal fileName As String, ByVal profile As Integer)
        _recordFile = fileName
        BuildGraph(fileName)
    End Sub

    Friend Sub StartData()
        RunGraph()
    End Sub

    ' Ends the recording, returns its file and goes back to the preview.
    Friend Function StopRecording() As String
        Dim f As String = _recordFile
        _recordFile = Nothing
        RestartAll()
        Return f
    End Function

    Friend Sub [Stop]()
        StopGraph()
    End Sub

    Friend Sub RestartAll()
        BuildGraph(Nothing)
        RunGraph()
    End Sub

    ' Plays a recorded file in this window (the session viewer).
    Friend Sub PlayFile(ByVal fileName As String)
        StopGraph()
        _graph = CType(New FilterGraph(), IFilterGraph2)
        DsError.ThrowExceptionForHR(_graph.RenderFile(fileName, Nothing))
        ShowInWindow()
        RunGraph()
    End Sub

    Private Sub pnlVideo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlVideo.Resize
        If _graph IsNot Nothing Then CType(_graph, IVideoWindow).SetWindowPosition(0, 0, pnlVideo.ClientSize.Width, pnlVideo.ClientSize.Height)
    End Sub
End Class
