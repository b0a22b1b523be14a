' Stand-in for DirectShowLib (DirectShow interop), which the project needs and no registry here serves; no graph or camera runs.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace DirectShowLib

    Public Enum PinDirection
        Input = 0
        Output = 1
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure PinInfo
        Public filter As IBaseFilter
        Public dir As PinDirection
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

    ' DirectShow is absent here: rendering and source filters fail with E_NOTIMPL; running and stopping an empty graph succeed.
    Public Class FilterGraph
        Implements IFilterGraph2, IMediaControl, IVideoWindow
        Friend Const E_NOTIMPL As Integer = &H80004001
        Public Function RenderFile(ByVal f As String, ByVal p As String) As Integer Implements IGraphBuilder.RenderFile
            Return E_NOTIMPL
        End Function
        Public Function AddSourceFilterForMoniker(ByVal m As IMoniker, ByVal c As IBindCtx, ByVal n As String, ByRef f As IBaseFilter) As Integer Implements IFilterGraph2.AddSourceFilterForMoniker
            Return E_NOTIMPL
        End Function
        Public Function Run() As Integer Implements IMediaControl.Run
            Return 0
        End Function
        Public Function [Stop]() As Integer Implements IMediaControl.Stop
            Return 0
        End Function
        Public Function put_Owner(ByVal o As IntPtr) As Integer Implements IVideoWindow.put_Owner
            Return 0
        End Function
        Public Function put_WindowStyle(ByVal s As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
            Return 0
        End Function
        Public Function SetWindowPosition(ByVal l As Integer, ByVal t As Integer, ByVal w As Integer, ByVal h As Integer) As Integer Implements IVideoWindow.SetWindowPosition
            Return 0
        End Function
    End Class

    Public Class CaptureGraphBuilder2
        Implements ICaptureGraphBuilder2
        Public Function SetFiltergraph(ByVal g As IGraphBuilder) As Integer Implements ICaptureGraphBuilder2.SetFiltergraph
            Return 0
        End Function
        Public Function SetOutputFileName(ByVal t As Guid, ByVal f As String, ByRef b As IBaseFilter, ByRef s As IFileSinkFilter) As Integer Implements ICaptureGraphBuilder2.SetOutputFileName
            Return FilterGraph.E_NOTIMPL
        End Function
        Public Function RenderStream(ByVal c As Guid, ByVal m As Guid, ByVal s As Object, ByVal x As IBaseFilter, ByVal r As IBaseFilter) As Integer Implements ICaptureGraphBuilder2.RenderStream
            Return FilterGraph.E_NOTIMPL
        End Function
    End Class

    ' A capture device; with no DirectShow device enumerator here, no category lists any device.
    Public Class DsDevice
        Public ReadOnly Property Name As String
        Public ReadOnly Property Mon As IMoniker
        Public Shared Function GetDevicesOfCat(ByVal category As Guid) As DsDevice()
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
        reserved1 = 1
        LR = 2
        LRM = 3
        LR1 = 4
        LRM1 = 5
        LR12 = 6
        LRM12 = 7
    End Enum

    <Flags()> Public Enum DvdKaraokeContents As Short
        GuideVocal1 = &H1
        GuideVocal2 = &H2
        GuideMelody1 = &H4
        GuideMelody2 = &H8
        GuideMelodyA = &H10
        GuideMelodyB = &H20
        SoundEffectA = &H40
        SoundEffectB = &H80
    End Enum

End Namespace
