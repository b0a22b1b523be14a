' The connect stage of a scan: opens the chosen adapter, runs the protocol's reader through the
' window's callbacks (as MainForm2.OpenSession does) and reports ready, failure or progress.
Imports System.IO
Imports System.IO.Ports
Friend Class Recorder
    Public Delegate Sub ErrorHandler(ByVal sender As Object, ByVal e As ErrorArgs)
    Public Delegate Sub ProgressHandler(ByVal sender As Object, ByVal e As ProgressArgs)
    Public Delegate Sub SampleHandler(ByVal sender As Object, ByVal e As SampleArgs)
    Public Delegate Sub ValueHandler(ByVal sender As Object, ByVal e As ValueArgs)
    Public Delegate Sub AdapterSetup(ByVal baudRate As Integer, ByVal isSSM4 As Boolean)
    Public Delegate Sub Action()
    Public Delegate Function TextReader() As String
    Public Delegate Function Reader(ByVal command As String) As ReadResult
    Public Delegate Function DiagnosticReader(ByVal command As String, ByVal fromUser As Boolean) As ReadResult
    Public Delegate Sub FlagSetter(ByVal value As Boolean)
    Public Delegate Function FlagGetter() As Boolean
    Public Delegate Sub TextSink(ByVal text As String, ByVal level As MainForm2.LogLevel)

    Private _error As ErrorHandler
    Private _progress As ProgressHandler
    Private _sampleReady As SampleHandler
    Private _valueChanged As ValueHandler
    Private _configure As AdapterSetup
    Private _configureDefault As Action
    Private _rawRead As TextReader
    Private _idle, _timed, _startup, _standby, _obd, _command, _ecuInfo, _ssm, _fallback As Reader
    Private _diagnostic As DiagnosticReader
    Private _keepOpenSet, _activeSet, _pause As FlagSetter
    Private _keepOpenGet, _activeGet As FlagGetter
    Private _status, _log As TextSink
    Private _fileName, _speed, _portName As String
    Private _append, _fastMode, _logRaw As Boolean
    Private _panelState As ScanUtilities.PanelState
    Private _parity As Parity
    Private _stopBits As StopBits
    Private _protocol As MainForm2.Protocol
    Private _maxSize As Long
    Private _cancelled, _completed As Boolean

    Public Sub SetErrorCallback(ByVal value As ErrorHandler)
        _error = value
    End Sub
    Public Sub SetProgressCallback(ByVal value As ProgressHandler)
        _progress = value
    End Sub
    Public Sub SetSampleReadyCallback(ByVal value As SampleHandler)
        _sampleReady = value
    End Sub
    Public Sub SetValueChangedCallback(ByVal value As ValueHandler)
        _valueChanged = value
    End Sub
    Public Sub SetConfigureAdapterCallback(ByVal value As AdapterSetup)
        _configure = value
    End Sub
    Public Sub SetDefaultAdapterCallback(ByVal value As Action)
        _configureDefault = value
    End Sub
    Public Sub SetRawReadCallback(ByVal value As TextReader)
        _rawRead = value
    End Sub
    Public Sub SetIdleCallback(ByVal value As Reader)
        _idle = value
    End Sub
    Public Sub SetTimedCallback(ByVal value As Reader)
        _timed = value
    End Sub
    Public Sub SetStartupCallback(ByVal value As Reader)
        _startup = value
    End Sub
    Public Sub SetStandbyCallback(ByVal value As Reader)
        _standby = value
    End Sub
    Public Sub SetObdReader(ByVal value As Reader)
        _obd = value
    End Sub
    Public Sub SetCommandCallback(ByVal value As Reader)
        _command = value
    End Sub
    Public Sub SetEcuInfoReader(ByVal value As Reader)
        _ecuInfo = value
    End Sub
    Public Sub SetSsmReader(ByVal value As Reader)
        _ssm = value
    End Sub
    Public Sub SetFallbackReader(ByVal value As Reader)
        _fallback = value
    End Sub
    Public Sub SetDiagnosticCallback(ByVal value As DiagnosticReader)
        _diagnostic = value
    End Sub
    Public Sub SetKeepOpenSetter(ByVal value As FlagSetter)
        _keepOpenSet = value
    End Sub
    Public Sub SetKeepOpenGetter(ByVal value As FlagGetter)
        _keepOpenGet = value
    End Sub
    Public Sub SetActiveSetter(ByVal value As FlagSetter)
        _activeSet = value
    End Sub
    Public Sub SetActiveGetter(ByVal value As FlagGetter)
        _activeGet = value
    End Sub
    Public Sub SetStatusCallback(ByVal value As TextSink)
        _status = value
    End Sub
    Public Sub SetLogCallback(ByVal value As TextSink)
        _log = value
    End Sub
    Public Sub SetPauseCallback(ByVal value As FlagSetter)
        _pause = value
    End Sub
    Public Sub SetFileName(ByVal value As String)
        _fileName = value
    End Sub
    Public Sub SetAppend(ByVal value As Boolean)
        _append = value
    End Sub
    Public Sub SetPanelState(ByVal value As ScanUtilities.PanelState)
        _panelState = value
    End Sub
    Public Sub SetSpeed(ByVal value As String)
        _speed = value
    End Sub
    Public Sub SetParity(ByVal value As Parity)
        _parity = value
    End Sub
    Public Sub SetStopBits(ByVal value As StopBits)
        _stopBits = value
    End Sub
    Public Sub SetPortName(ByVal value As String)
        _portName = value
    End Sub
    Public Sub SetProtocol(ByVal value As MainForm2.Protocol)
        _protocol = value
    End Sub
    Public Sub SetFastMode(ByVal value As Boolean)
        _fastMode = value
    End Sub
    Public Sub SetMaxSize(ByVal value As Long)
        _maxSize = value
    End Sub
    Public Sub SetLogRaw(ByVal value As Boolean)
        _logRaw = value
    End Sub
    Public Sub SetCancelled(ByVal value As Boolean)
        _cancelled = value
    End Sub
    Public Function IsCompleted() As Boolean
        Return _completed
    End Function

    Public Sub Run()
        Try
            _pause(False)
            _progress(Me, New ProgressArgs(0))
            Select Case _panelState
                Case ScanUtilities.PanelState.Serial, ScanUtilities.PanelState.SerialAdapter
                    Dim baud As Integer = If(_panelState = ScanUtilities.PanelState.Serial, CInt(_speed), 9600)
                    ScanUtilities.SerialConnection = New SerialPort(_portName, baud, _parity, 8, _stopBits)
                    ScanUtilities.SerialConnection.Open()
                Case Else
                    If _protocol = MainForm2.Protocol.SSM Then
                        _configure(0, True)
                    ElseIf _protocol = MainForm2.Protocol.DSM Then
                        _configure(10400, False)
                    Else
                        _configureDefault()
                    End If
            End Select
            _status(StringTable.GetString(-1388864435), MainForm2.LogLevel.Normal)
            _keepOpenSet(False)
            If _cancelled Then Throw New OperationCanceledException()
            Select Case _protocol
                Case MainForm2.Protocol.OBDII : _obd(String.Empty)
                Case MainForm2.Protocol.CAN : _command(String.Empty)
                Case MainForm2.Protocol.SSM, MainForm2.Protocol.SSMII : _ssm(String.Empty)
                Case MainForm2.Protocol.MUTII : _diagnostic(String.Empty, False)
                Case MainForm2.Protocol.Chrysler : _timed(String.Empty)
                Case MainForm2.Protocol.DSM : _startup(String.Empty)
                Case MainForm2.Protocol.OBDI : _ecuInfo(String.Empty)
                Case MainForm2.Protocol.Holden : _idle(String.Empty)
                Case MainForm2.Protocol.Nissan : _standby(String.Empty)
                Case Else : _fallback(String.Empty)
            End Select
            _progress(Me, New ProgressArgs(100))
            If _cancelled Then Throw New OperationCanceledException()
            If Not _keepOpenGet() Then
                If _fastMode Then Sound.PlayWaveFile(ScanUtilities.LogFolder & StringTable.GetString(-1388864457))
                _log(StringTable.GetString(-1388863531), MainForm2.LogLevel.Normal)
                _activeSet(True)
                If _logRaw AndAlso Not String.IsNullOrEmpty(_fileName) Then WriteRaw()
                _completed = True
                _sampleReady(Me, New SampleArgs(_activeGet()))
            Else
                _status(StringTable.GetString(-1388863500), MainForm2.LogLevel.Normal)
                _pause(True)
                _completed = True
                _error(Me, New ErrorArgs(New Exception(StringTable.GetString(-1388863500)), False))
            End If
        Catch ex As Exception
            _completed = True
            _error(Me, New ErrorArgs(ex, False))
        End Try
    End Sub

    ' The bytes waiting after the connect go to the raw log, which stops growing at _maxSize (0: no limit).
    Private Sub WriteRaw()
        If _maxSize > 0 AndAlso File.Exists(_fileName) AndAlso New FileInfo(_fileName).Length >= _maxSize Then Return
        Using writer As New StreamWriter(_fileName, _append)
            writer.WriteLine(_rawRead())
        End Using
    End Sub
End Class
