' Stand-in for DirectShowLib (DirectShow interop), which the project needs and no registry here serves: one plain camera, no codec.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace DirectShowLib

    Public Enum PinDirection
        Input = 0
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure PinInfo
        Public filter As IBaseFilter
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public name As String
    End Structure

    Public Interface IPin
        Function ConnectedTo(ByRef ppPin As IPin) As Integer
        Function QueryPinInfo(ByRef pInfo As PinInfo) As Integer
        Function QueryDirection(ByRef pPinDir As PinDirection) As Integer
    End Interface

    Public Interface IEnumPins
        Function [Next](ByVal cPins As Integer, <Out()> ByVal ppPins As IPin(), ByVal pcFetched As IntPtr) As Integer
    End Interface

    Public Interface IBaseFilter
        Function EnumPins(ByRef ppEnum As IEnumPins) As Integer
    End Interface

    Public Interface IKsPropertySet
        Function [Get](ByVal guidPropSet As Guid, ByVal dwPropID As Integer, ByVal pInstanceData As IntPtr, ByVal cbInstanceData As Integer, ByVal pPropData As IntPtr, ByVal cbPropData As Integer, ByRef pcbReturned As Integer) As Integer
    End Interface

    Public Interface IFileSinkFilter
    End Interface

    Public Interface IGraphBuilder
        Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer
    End Interface

    Public Interface IFilterGraph2
        Inherits IGraphBuilder
        Function AddSourceFilterForMoniker(ByVal pMoniker As IMoniker, ByVal pCtx As IBindCtx, ByVal lpcwstrFilterName As String, ByRef ppFilter As IBaseFilter) As Integer
    End Interface

    Public Interface IMediaControl
        Function Run() As Integer
        Function [Stop]() As Integer
    End Interface

    <Flags()> Public Enum WindowStyle
        ClipChildren = &H2000000
        ClipSiblings = &H4000000
        Child = &H40000000
    End Enum

    Public Interface IVideoWindow
        Function put_Owner(ByVal Owner As IntPtr) As Integer
        Function put_WindowStyle(ByVal style As WindowStyle) As Integer
        Function SetWindowPosition(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer
    End Interface

    Public Interface ICaptureGraphBuilder2
        Function SetFiltergraph(ByVal pfg As IGraphBuilder) As Integer
        Function SetOutputFileName(ByVal pType As Guid, ByVal lpstrFile As String, ByRef ppbf As IBaseFilter, ByRef ppSink As IFileSinkFilter) As Integer
        Function RenderStream(ByVal PinCategory As Guid, ByVal MediaType As Guid, ByVal pSource As Object, ByVal pfCompressor As IBaseFilter, ByVal pfRenderer As IBaseFilter) As Integer
    End Interface

    ' A graph on the one stand-in camera: paints colour bars into its owner window while it runs, and on Stop writes
    ' what it recorded to its file sink as a small text file (header, device, start, stop, frame count), no codec.
    Public Class FilterGraph
        Implements IFilterGraph2, IMediaControl, IVideoWindow
        Friend Const E_NOTIMPL As Integer = &H80004001
        Friend Const Header As String = "DirectShowLib stand-in recording 1"
        Friend Source As StandInFilter
        Friend Writer As FileSink
        Friend Rendered As Boolean
        Private _label As String
        Private _owner As Control
        Private _rect As Rectangle
        Private _start As Date
        Private _running As Boolean
        Public Function RenderFile(ByVal f As String, ByVal p As String) As Integer Implements IGraphBuilder.RenderFile
            If Not IO.File.Exists(f) Then Return &H80070002
            Dim lines() As String = IO.File.ReadAllLines(f)
            If lines.Length < 5 OrElse lines(0) <> Header Then Return &H80040240
            _label = lines(1) & " " & lines(4)
            Rendered = True
            Return 0
        End Function
        Public Function AddSourceFilterForMoniker(ByVal m As IMoniker, ByVal c As IBindCtx, ByVal n As String, ByRef f As IBaseFilter) As Integer Implements IFilterGraph2.AddSourceFilterForMoniker
            Source = New StandInFilter With {.Name = n}
            f = Source
            Return 0
        End Function
        Public Function Run() As Integer Implements IMediaControl.Run
            If _running Then Return 0
            _running = True
            _start = Date.Now
            If Source IsNot Nothing Then _label = Source.Name
            If Rendered AndAlso _owner IsNot Nothing Then
                AddHandler _owner.Paint, AddressOf PaintBars
                _owner.Invalidate()
            End If
            Return 0
        End Function
        Public Function [Stop]() As Integer Implements IMediaControl.Stop
            If Not _running Then Return 0
            _running = False
            If _owner IsNot Nothing Then
                RemoveHandler _owner.Paint, AddressOf PaintBars
                _owner.Invalidate()
            End If
            If Writer IsNot Nothing Then IO.File.WriteAllLines(Writer.Name, {Header, "device=" & Source.Name, "start=" & _start.ToString("o"), "stop=" & Date.Now.ToString("o"), "frames=" & CLng((Date.Now - _start).TotalSeconds * 30)})
            Return 0
        End Function
        Private Sub PaintBars(ByVal sender As Object, ByVal e As PaintEventArgs)
            Dim bars() As Brush = {Brushes.White, Brushes.Yellow, Brushes.Cyan, Brushes.Lime, Brushes.Magenta, Brushes.Red, Brushes.Blue}
            For i As Integer = 0 To bars.Length - 1
                e.Graphics.FillRectangle(bars(i), _rect.X + CSng(i * _rect.Width / bars.Length), _rect.Y, CSng(_rect.Width / bars.Length), _rect.Height)
            Next
            e.Graphics.DrawString(_label, SystemFonts.DefaultFont, Brushes.Black, _rect.X + 4, _rect.Y + 4)
        End Sub
        Public Function put_Owner(ByVal o As IntPtr) As Integer Implements IVideoWindow.put_Owner
            _owner = If(o = IntPtr.Zero, Nothing, Control.FromHandle(o))
            Return 0
        End Function
        Public Function put_WindowStyle(ByVal s As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
            Return 0
        End Function
        Public Function SetWindowPosition(ByVal l As Integer, ByVal t As Integer, ByVal w As Integer, ByVal h As Integer) As Integer Implements IVideoWindow.SetWindowPosition
            _rect = New Rectangle(l, t, w, h)
            If _running AndAlso _owner IsNot Nothing Then _owner.Invalidate()
            Return 0
        End Function
    End Class

    ' Builds on a FilterGraph: the capture stream goes to a file sink, any other stream to the graph's window.
    Public Class CaptureGraphBuilder2
        Implements ICaptureGraphBuilder2
        Private _graph As FilterGraph
        Public Function SetFiltergraph(ByVal g As IGraphBuilder) As Integer Implements ICaptureGraphBuilder2.SetFiltergraph
            _graph = g
            Return 0
        End Function
        Public Function SetOutputFileName(ByVal t As Guid, ByVal f As String, ByRef b As IBaseFilter, ByRef s As IFileSinkFilter) As Integer Implements ICaptureGraphBuilder2.SetOutputFileName
            Dim sink As New FileSink With {.Name = f}
            b = sink
            s = sink
            Return 0
        End Function
        Public Function RenderStream(ByVal c As Guid, ByVal m As Guid, ByVal s As Object, ByVal x As IBaseFilter, ByVal r As IBaseFilter) As Integer Implements ICaptureGraphBuilder2.RenderStream
            If TypeOf r Is FileSink Then _graph.Writer = r Else _graph.Rendered = True
            Return 0
        End Function
    End Class

    ' A filter of the stand-in graph, named after its device or file; it exposes no pins.
    Friend Class StandInFilter
        Implements IBaseFilter
        Public Name As String
        Public Function EnumPins(ByRef e As IEnumPins) As Integer Implements IBaseFilter.EnumPins
            Return FilterGraph.E_NOTIMPL
        End Function
    End Class

    Friend Class FileSink
        Inherits StandInFilter
        Implements IFileSinkFilter
    End Class

    ' The one stand-in camera; it has no COM moniker, so a graph binds any moniker to it.
    Public Class DsDevice
        Public ReadOnly Property Name As String = "Stand-in camera"
        Public ReadOnly Property Mon As IMoniker
        Public Shared Function GetDevicesOfCat(ByVal category As Guid) As DsDevice()
            If category = FilterCategory.VideoInputDevice Then Return {New DsDevice}
            Return New DsDevice() {}
        End Function
    End Class

    Public NotInheritable Class DsError
        Public Shared Sub ThrowExceptionForHR(ByVal hr As Integer)
            If hr < 0 Then Marshal.ThrowExceptionForHR(hr)
        End Sub
    End Class

    Public NotInheritable Class FilterCategory
        Public Shared ReadOnly VideoInputDevice As New Guid("860bb310-5d01-11d0-bd3b-00a0c911ce86")
    End Class

    Public NotInheritable Class PinCategory
        Public Shared ReadOnly Capture As New Guid("fb6c4281-0353-11d1-905f-0000c0cc16ba")
        Public Shared ReadOnly Preview As New Guid("fb6c4282-0353-11d1-905f-0000c0cc16ba")
    End Class

    Public NotInheritable Class MediaType
        Public Shared ReadOnly Video As New Guid("73646976-0000-0010-8000-00aa00389b71")
    End Class

    Public NotInheritable Class MediaSubType
        Public Shared ReadOnly Asf As New Guid("3db80f90-9412-11d1-aded-0000f8754b99")
    End Class

End Namespace

Namespace DirectShowLib.Dvd

    Public Enum DvdKaraokeAssignment
        reserved0 = 0
    End Enum

    Public Enum DvdKaraokeContents As Short
        GuideVocal1 = &H1
    End Enum

End Namespace
