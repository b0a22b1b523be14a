' Reads values for the items in ScanUtilities.NamedValues from a device over a serial connection,
' NativeApi or PassThruApi, turns each reply into a number and publishes the results row by row.
' The host supplies its I/O and UI through the Set delegate setters, which the loops call without
' Nothing checks, and then calls RunScan. RunScan hands over to RunStreamLoop when
' ScanUtilities.IsInitialized; otherwise it reads each item by protocol, replays a recorded
' DataSet or parses serial bytes with the Parse methods. Each enabled item ends in one emit step
' that raises RaiseItemReady and stores the value in the row and CSV line, and finished rows go to
' the sinks and alarms.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Scan state lives in instance fields such as _rxBuffer, _bufferCount and _debugWriter rather than
''' in locals. Bytes left over by one Parse call are therefore seen by the next Parse call on the
''' same instance, whichever parser it is, and RunScan's verbose writer is reachable from
''' ParseLegacyFrame.
''' </summary>
Friend NotInheritable Class ObdLogger
    Implements IDisposable

#Region "variables"
    ''' <summary>
    ''' RunScan opens this in append mode on _logPath, and only when verbose is set.
    ''' ParseLegacyFrame writes buffer sizes to it, and the Finally blocks of both loops flush and
    ''' close it.
    ''' </summary>
    Private _debugWriter As StreamWriter = Nothing
    ''' <summary>
    ''' Accumulates serial bytes across calls for every Parse method and WaitForData. Each call
    ''' grows it by BytesToRead with ReDim Preserve and reads the new bytes into the tail. A decoded
    ''' frame sets it back to Nothing, dropping every byte, including any after the frame; until
    ''' then the bytes keep piling up.
    ''' </summary>
    Private _rxBuffer As Byte()
    ''' <summary>
    ''' Number of valid bytes at the front of _rxBuffer. Only ParseTextStream keeps it, because that
    ''' parser compacts the leftover tail to the front instead of dropping the whole buffer.
    ''' </summary>
    Friend _bufferCount As Integer
    Private _disposed As Boolean = False
    ''' <summary>
    ''' Each parser calls this with a baud rate before it starts. A True result marks value -998,
    ''' but parsing still runs, and a decoded frame overwrites that mark.
    ''' </summary>
    Private _delayCheck As DelayCheck
    Private _refreshAction As RefreshAction
    ''' <summary>
    ''' Invoked once per emitted item, just before the stream text is built from _counterGetter and
    ''' _queueSizeGetter.
    ''' </summary>
    Private _endCycle As ObjectGetter
    Private _counterGetter As CounterGetter
    Private _queueSizeGetter As SizeGetter
    Private _stateGetter As StateGetter
    Private _currentCodeGetter As TextGetter
    Private _sourceTextGetter As SourceTextGetter
    Private _readIntGetter As IntGetter
    Private _flagGetter As FlagGetter
    Private _resetAction As VoidAction
    Private _lockAction As LockAction
    Private _sampleCounter As LongGetter
    ''' <summary>
    ''' Yields the DataRow that one loop fills. If it throws, either loop raises an error and
    ''' returns without a status event.
    ''' </summary>
    Private _rowReader As RowReader
    ''' <summary>
    ''' _rowSink, _sendSink, _itemSink and _sendSink2 receive each finished row, in that order, at
    ''' the end of every loop.
    ''' </summary>
    Private _rowSink As RowSink
    Private _sendSink As ItemSink2
    Private _sendSink2 As ItemSink4
    Private _itemSink As ItemSink
    Private _pairSender As PairTextSource
    Private _requestSender As RequestSender
    Private _ackSender As AckSender
    Private _headerSender As TextSink
    Private _tripleSender As TripleSender
    Private _wordReader As WordReader
    Private _byteWriter As ByteWriter
    Private _arrayGetter As ArrayGetter
    Private _diagnosticHandler As DiagnosticHandler
    Private _ready As Boolean = False
    ''' <summary>
    ''' Polled throughout both loops and during the replay wait. SetCancelled(True) stops a scan at
    ''' the next check, after which RaiseStatus still reports completion.
    ''' </summary>
    Private _cancelled As Boolean = False
    ''' <summary>
    ''' Base time for replay: a recorded row is released at this time plus the row's offset from the
    ''' first recorded row.
    ''' </summary>
    Private _startTime As DateTime
    Private _finished As Boolean = False
    Private _verbose As Boolean = False
    Private _logPath As String = String.Empty
    ''' <summary>
    ''' WaitForData converts this text with CInt and passes it to _delayCheck as its baud rate.
    ''' </summary>
    Private _sourceKey As String = String.Empty
    ''' <summary>
    ''' Source for replay. RunScan reads Tables(0) row by row while _flagGetter reports replay, and
    ''' stops with a status event when the rows run out.
    ''' </summary>
    Private _dataSet As DataSet
    Private _useDataSet As Boolean = False
    Private _useSlowBaud As Boolean = False
    Private _useFastBaud As Boolean = False
    Private _useBlockRead As Boolean = False
    Private _useDualPass As Boolean = False
    Private _useExtendedPass As Boolean = False
    Private _devicePoll As Boolean = False
    Private _readA As Boolean = False
    Private _readB As Boolean = False
    Private _bypass As Boolean = False
    Private _csvWriter As StreamWriter = Nothing
    ''' <summary>
    ''' When set, each loop builds a CSV line and writes it to _csvWriter, if one was supplied.
    ''' </summary>
    Private _recordEnabled As Boolean = False
    Private _canOnly As Boolean = False
    Private _loadedData As DataSet
    Private _elapsedTicks As Long
    ''' <summary>
    ''' Passed back in every ScanDoneArgs raised at the end of a scan, on success or on error.
    ''' </summary>
    Private _scanMode As MainForm2.MessageStyle = MainForm2.MessageStyle.NoneSpecified
    Private _hasReference As Boolean = False
    ''' <summary>
    ''' RunScan compares this against string-table names. One name routes MUTII and OBDI commands
    ''' through ParseHexByte and MainForm2.FormatHex, and a name containing another text selects the
    ''' header-based SSM request form.
    ''' </summary>
    Private _protocolName As String = String.Empty
    Private _protocol As MainForm2.Protocol = MainForm2.Protocol.None
    Private _selectedName As String = String.Empty
    Private _columnMap As OrderedDictionary
    Private _busy As Boolean = False
    Private _statusHandlers As StatusEventHandler
    Private _valueHandlers As ValueEventHandler
    Private _itemReadyHandlers As ItemReadyHandler
    Private _errorHandlers As ErrorEventHandler
    Private _itemErrorHandlers As ItemErrorHandler
    Private _itemNotifyHandlers As ItemNotifyHandler
    Private _itemSinkHandlers As ItemSink3
    ''' <summary>
    ''' New Byte(4096) gives 4097 elements, because a Visual Basic array bound is the last index.
    ''' </summary>
    Private _scratch As Byte() = New Byte(4096) {}
#End Region

    ''' <summary>
    ''' Win32 high-resolution timer frequency in ticks per second. DelayMilliseconds stores it in
    ''' ScanUtilities.PerfFrequency, which the loops also divide by for the elapsed column.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceFrequency", SetLastError:=True)>
    Public Shared Function QueryPerformanceFrequency(<Out()> ByRef frequency As Long) As Boolean
    End Function

    ''' <summary>
    ''' Current tick count of the same timer. The loops subtract ScanUtilities.PerfCounter from it
    ''' for the elapsed column, and a False return ends the scan with an error.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceCounter", SetLastError:=True)>
    Public Shared Function QueryPerformanceCounter(<Out()> ByRef counter As Long) As Boolean
    End Function

#Region "events"
    ''' <summary>
    ''' Copies the handler field to a local before the Nothing check, so a concurrent
    ''' RemoveStatusHandler cannot clear it between the check and the call. The other Raise methods
    ''' follow the same pattern and also return Nothing.
    ''' </summary>
    Public Function RaiseStatus(ByVal sender As Object, ByVal e As ScanDoneArgs) As Object
        Dim handler As StatusEventHandler = _statusHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    Public Function RaiseValue(ByVal sender As Object, ByVal e As ProgressArgs) As Object
        Dim handler As ValueEventHandler = _valueHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    Public Function RaiseItemReady(ByVal sender As Object, ByVal e As DataRecord) As Object
        Dim handler As ItemReadyHandler = _itemReadyHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    Public Function RaiseItemError(ByVal sender As Object, ByVal e As DataRecord) As Object
        Dim handler As ItemErrorHandler = _itemErrorHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    Public Function RaiseItemNotify(ByVal sender As Object, ByVal e As DataRecord) As Object
        Dim handler As ItemNotifyHandler = _itemNotifyHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    Public Function RaiseError(ByVal sender As Object, ByVal e As ErrorArgs) As Object
        Dim handler As ErrorEventHandler = _errorHandlers
        If handler IsNot Nothing Then handler.Invoke(sender, e)
        Return Nothing
    End Function

    ''' <summary>
    ''' Synchronized locks on the instance, so concurrent adds and removes on the same handler list
    ''' cannot lose an update. Delegate.Combine builds a new list, and Delegate.Remove drops the
    ''' last matching entry.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddStatusHandler(ByVal handler As StatusEventHandler)
        _statusHandlers = DirectCast([Delegate].Combine(_statusHandlers, handler), StatusEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveStatusHandler(ByVal handler As StatusEventHandler)
        _statusHandlers = DirectCast([Delegate].Remove(_statusHandlers, handler), StatusEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddValueHandler(ByVal handler As ValueEventHandler)
        _valueHandlers = DirectCast([Delegate].Combine(_valueHandlers, handler), ValueEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveValueHandler(ByVal handler As ValueEventHandler)
        _valueHandlers = DirectCast([Delegate].Remove(_valueHandlers, handler), ValueEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddItemReadyHandler(ByVal handler As ItemReadyHandler)
        _itemReadyHandlers = DirectCast([Delegate].Combine(_itemReadyHandlers, handler), ItemReadyHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveItemReadyHandler(ByVal handler As ItemReadyHandler)
        _itemReadyHandlers = DirectCast([Delegate].Remove(_itemReadyHandlers, handler), ItemReadyHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddErrorHandler(ByVal handler As ErrorEventHandler)
        _errorHandlers = DirectCast([Delegate].Combine(_errorHandlers, handler), ErrorEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveErrorHandler(ByVal handler As ErrorEventHandler)
        _errorHandlers = DirectCast([Delegate].Remove(_errorHandlers, handler), ErrorEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddItemErrorHandler(ByVal handler As ItemErrorHandler)
        _itemErrorHandlers = DirectCast([Delegate].Combine(_itemErrorHandlers, handler), ItemErrorHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveItemErrorHandler(ByVal handler As ItemErrorHandler)
        _itemErrorHandlers = DirectCast([Delegate].Remove(_itemErrorHandlers, handler), ItemErrorHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddItemNotifyHandler(ByVal handler As ItemNotifyHandler)
        _itemNotifyHandlers = DirectCast([Delegate].Combine(_itemNotifyHandlers, handler), ItemNotifyHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveItemNotifyHandler(ByVal handler As ItemNotifyHandler)
        _itemNotifyHandlers = DirectCast([Delegate].Remove(_itemNotifyHandlers, handler), ItemNotifyHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddItemSinkHandler(ByVal handler As ItemSink3)
        _itemSinkHandlers = DirectCast([Delegate].Combine(_itemSinkHandlers, handler), ItemSink3)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveItemSinkHandler(ByVal handler As ItemSink3)
        _itemSinkHandlers = DirectCast([Delegate].Remove(_itemSinkHandlers, handler), ItemSink3)
    End Sub
#End Region

#Region "settings"
    ''' <summary>
    ''' RunScan refuses to start with Protocol.None; otherwise it branches on this value for every
    ''' item it reads.
    ''' </summary>
    Friend Function GetProtocol() As MainForm2.Protocol
        Return _protocol
    End Function
    Friend Sub SetProtocol(ByVal value As MainForm2.Protocol)
        _protocol = value
    End Sub
    Public Function GetBusy() As Boolean
        Return _busy
    End Function
    Public Sub SetBusy(ByVal value As Boolean)
        _busy = value
    End Sub
    Public Function GetColumnMap() As OrderedDictionary
        Return _columnMap
    End Function
    Public Sub SetColumnMap(ByVal value As OrderedDictionary)
        _columnMap = value
    End Sub
    Public Function GetSelectedName() As String
        Return _selectedName
    End Function
    Public Sub SetSelectedName(ByVal value As String)
        _selectedName = value
    End Sub
    ''' <summary>
    ''' The delegate setters from here on store callbacks that the scan loops call with no Nothing
    ''' check. Every callback that the chosen protocol and mode reach must therefore be set before
    ''' RunScan starts.
    ''' </summary>
    Public Sub SetDiagnosticHandler(ByVal value As DiagnosticHandler)
        _diagnosticHandler = value
    End Sub
    Public Sub SetArrayGetter(ByVal value As ArrayGetter)
        _arrayGetter = value
    End Sub
    Public Sub SetByteWriter(ByVal value As ByteWriter)
        _byteWriter = value
    End Sub
    Public Sub SetWordReader(ByVal value As WordReader)
        _wordReader = value
    End Sub
    Public Sub SetHeaderSender(ByVal value As TextSink)
        _headerSender = value
    End Sub
    Public Sub SetTripleSender(ByVal value As TripleSender)
        _tripleSender = value
    End Sub
    Public Sub SetAckSender(ByVal value As AckSender)
        _ackSender = value
    End Sub
    Public Sub SetPairSender(ByVal value As PairTextSource)
        _pairSender = value
    End Sub
    Public Sub SetRequestSender(ByVal value As RequestSender)
        _requestSender = value
    End Sub
    Public Sub SetSendSink(ByVal value As ItemSink2)
        _sendSink = value
    End Sub
    Public Sub SetSendSink2(ByVal value As ItemSink4)
        _sendSink2 = value
    End Sub
    Public Sub SetItemSink(ByVal value As ItemSink)
        _itemSink = value
    End Sub
    Public Sub SetDelayCheck(ByVal value As DelayCheck)
        _delayCheck = value
    End Sub
    Public Sub SetRowSink(ByVal value As RowSink)
        _rowSink = value
    End Sub
    Public Sub SetRowReader(ByVal value As RowReader)
        _rowReader = value
    End Sub
    Public Sub SetRefreshAction(ByVal value As RefreshAction)
        _refreshAction = value
    End Sub
    Public Sub SetEndCycle(ByVal value As ObjectGetter)
        _endCycle = value
    End Sub
    Public Sub SetCounterGetter(ByVal value As CounterGetter)
        _counterGetter = value
    End Sub
    Public Sub SetQueueSizeGetter(ByVal value As SizeGetter)
        _queueSizeGetter = value
    End Sub
    Public Sub SetStateGetter(ByVal value As StateGetter)
        _stateGetter = value
    End Sub
    Public Sub SetCurrentCodeGetter(ByVal value As TextGetter)
        _currentCodeGetter = value
    End Sub
    Public Sub SetSourceTextGetter(ByVal value As SourceTextGetter)
        _sourceTextGetter = value
    End Sub
    Public Sub SetReadIntGetter(ByVal value As IntGetter)
        _readIntGetter = value
    End Sub
    Public Sub SetFlagGetter(ByVal value As FlagGetter)
        _flagGetter = value
    End Sub
    Public Sub SetResetAction(ByVal value As VoidAction)
        _resetAction = value
    End Sub
    Public Sub SetLockAction(ByVal value As LockAction)
        _lockAction = value
    End Sub
    Public Sub SetSampleCounter(ByVal value As LongGetter)
        _sampleCounter = value
    End Sub
    Public Function GetSourceKey() As String
        Return _sourceKey
    End Function
    Public Sub SetSourceKey(ByVal value As String)
        _sourceKey = value
    End Sub
    Public Function GetDataSet() As DataSet
        Return _dataSet
    End Function
    Public Sub SetDataSet(ByVal value As DataSet)
        _dataSet = value
    End Sub
    ''' <summary>
    ''' RunScan tests the stop-command mode flags in the order _readA, _readB, _bypass,
    ''' _useDualPass, _useExtendedPass, _useDataSet, _useSlowBaud, _useFastBaud, _useBlockRead,
    ''' _devicePoll, and acts only on the first one that is set. The three text modes read at 9600,
    ''' 19200 and 115200.
    ''' </summary>
    Public Function GetUseDataSet() As Boolean
        Return _useDataSet
    End Function
    Public Sub SetUseDataSet(ByVal value As Boolean)
        _useDataSet = value
    End Sub
    Public Function GetUseSlowBaud() As Boolean
        Return _useSlowBaud
    End Function
    Public Sub SetUseSlowBaud(ByVal value As Boolean)
        _useSlowBaud = value
    End Sub
    Public Function GetUseFastBaud() As Boolean
        Return _useFastBaud
    End Function
    Public Sub SetUseFastBaud(ByVal value As Boolean)
        _useFastBaud = value
    End Sub
    Public Function GetUseDualPass() As Boolean
        Return _useDualPass
    End Function
    Public Sub SetUseDualPass(ByVal value As Boolean)
        _useDualPass = value
    End Sub
    Public Function GetUseExtendedPass() As Boolean
        Return _useExtendedPass
    End Function
    Public Sub SetUseExtendedPass(ByVal value As Boolean)
        _useExtendedPass = value
    End Sub
    Public Function GetUseBlockRead() As Boolean
        Return _useBlockRead
    End Function
    Public Sub SetUseBlockRead(ByVal value As Boolean)
        _useBlockRead = value
    End Sub
    Public Function GetDevicePoll() As Boolean
        Return _devicePoll
    End Function
    Public Sub SetDevicePoll(ByVal value As Boolean)
        _devicePoll = value
    End Sub
    ''' <summary>
    ''' The caller supplies and owns this writer. The loops only write and flush through a
    ''' TextWriter.Synchronized wrapper and never close it.
    ''' </summary>
    Public Function GetCsvWriter() As StreamWriter
        Return _csvWriter
    End Function
    Public Sub SetCsvWriter(ByVal value As StreamWriter)
        _csvWriter = value
    End Sub
    Public Function GetRecordEnabled() As Boolean
        Return _recordEnabled
    End Function
    Public Sub SetRecordEnabled(ByVal value As Boolean)
        _recordEnabled = value
    End Sub
    Public Function GetCanOnly() As Boolean
        Return _canOnly
    End Function
    Public Sub SetCanOnly(ByVal value As Boolean)
        _canOnly = value
    End Sub
    Public Function GetLogPath() As String
        Return _logPath
    End Function
    ''' <summary>
    ''' Rejects Nothing and empty text with ArgumentNullException. RunScan separately checks for an
    ''' empty path before it opens the debug log in verbose mode.
    ''' </summary>
    Public Sub SetLogPath(ByVal value As String)
        If String.IsNullOrEmpty(value) Then Throw New ArgumentNullException(StringTable.egs(-1389013419))
        _logPath = value
    End Sub
    Public Function GetVerbose() As Boolean
        Return _verbose
    End Function
    Public Sub SetVerbose(ByVal value As Boolean)
        _verbose = value
    End Sub
    Public Function GetCancelled() As Boolean
        Return _cancelled
    End Function
    Public Sub SetCancelled(ByVal value As Boolean)
        _cancelled = value
    End Sub
    Public Function GetStartTime() As DateTime
        Return _startTime
    End Function
    Public Sub SetStartTime(ByVal value As DateTime)
        _startTime = value
    End Sub
    ''' <summary>
    ''' When set, RunScan skips the end-of-loop MUTII code request and pauses 5 ms before passing
    ''' each row to the sinks.
    ''' </summary>
    Public Function GetFinished() As Boolean
        Return _finished
    End Function
    Public Sub SetFinished(ByVal value As Boolean)
        _finished = value
    End Sub
    Public Function GetLoadedData() As DataSet
        Return _loadedData
    End Function
    ''' <summary>
    ''' Throws ArgumentNullException on Nothing, so loaded data can be replaced through this setter
    ''' but not cleared.
    ''' </summary>
    Public Sub SetLoadedData(ByVal value As DataSet)
        If value Is Nothing Then Throw New ArgumentNullException(StringTable.egs(-1389013393))
        _loadedData = value
    End Sub
    Public Function GetElapsedTicks() As Long
        Return _elapsedTicks
    End Function
    Public Sub SetElapsedTicks(ByVal value As Long)
        _elapsedTicks = value
    End Sub
    Friend Function GetScanMode() As MainForm2.MessageStyle
        Return _scanMode
    End Function
    Friend Sub SetScanMode(ByVal value As MainForm2.MessageStyle)
        _scanMode = value
    End Sub
    Public Function GetHasReference() As Boolean
        Return _hasReference
    End Function
    Public Sub SetHasReference(ByVal value As Boolean)
        _hasReference = value
    End Sub
    Public Function GetProtocolName() As String
        Return _protocolName
    End Function
    Public Sub SetProtocolName(ByVal value As String)
        _protocolName = value
    End Sub
    Public Function GetReady() As Boolean
        Return _ready
    End Function
    Public Sub SetReady(ByVal value As Boolean)
        _ready = value
    End Sub
    ''' <summary>
    ''' With _readA set, stop-command items run no parser, so their value stays -999 and they keep
    ''' their last stored text.
    ''' </summary>
    Public Function GetReadA() As Boolean
        Return _readA
    End Function
    Public Sub SetReadA(ByVal value As Boolean)
        _readA = value
    End Sub
    ''' <summary>
    ''' _readB and _bypass also enable the pause-command items, which read the data words and
    ''' response value that the last stop-command parse left in RunScan's locals.
    ''' </summary>
    Public Function GetReadB() As Boolean
        Return _readB
    End Function
    Public Sub SetReadB(ByVal value As Boolean)
        _readB = value
    End Sub
    ''' <summary>
    ''' Selects ParseDtcFrame for stop-command items when _readA and _readB are both clear.
    ''' </summary>
    Public Function GetBypass() As Boolean
        Return _bypass
    End Function
    Public Sub SetBypass(ByVal value As Boolean)
        _bypass = value
    End Sub
#End Region

    ''' <summary>
    ''' There is nothing to release in either mode; the public Dispose calls this with True.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
    End Sub

    ''' <summary>
    ''' Marks the instance disposed and suppresses finalization. The CSV writer and any open debug
    ''' writer are left as they are.
    ''' </summary>
    Protected Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        _disposed = True
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Decodes the first complete status frame found by scanning _rxBuffer from its start. value
    ''' receives the decoded address, data and dataCount receive the payload words, and message
    ''' receives a response description. status is set to -998 when the frame carries no payload. On
    ''' a decode error the buffered bytes are logged and value becomes -998; the exception does not
    ''' reach the caller.
    ''' </summary>
    Protected Sub ParseStatusFrame(ByRef value As Double, ByRef status As Double, ByRef data() As Double, ByRef dataCount As Double, ByRef message As String)
        ' A True from _delayCheck marks -998 only provisionally; a frame found below overwrites
        ' it.
        If _delayCheck.Invoke(19200) Then value = -998
        Try
            ' Appends whatever the port holds now: the array grows by the available count and Read
            ' fills the new tail. Partial frames therefore survive until a later call completes
            ' them.
            Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
            If available > 0 Then
                ' New Byte(-1) {} is an empty array, so the ReDim below can compute the new size
                ' from a Length of 0.
                If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
            End If
            If _rxBuffer IsNot Nothing Then
                ' Stops six bytes short of the end, because a header needs its two header bytes
                ' plus four result bytes after them. Buffers of fewer than seven bytes skip the
                ' scan entirely.
                For i As Integer = 0 To UBound(_rxBuffer) - 6
                    'Check header and command byte
                    If (_rxBuffer(i) And 128) <> 0 AndAlso (_rxBuffer(i) And 32) <> 0 AndAlso (_rxBuffer(i) And 2) <> 0 AndAlso (_rxBuffer(i + 1) And 128) <> 0 AndAlso _rxBuffer.Length - i >= 6 Then
                        ' Bit 0 of the first header byte supplies 128, and the low seven bits of
                        ' the second byte supply the rest. Bytes 162 and 132 give 0 * 128 + 4 = 4,
                        ' while 163 and 132 give 132.
                        Dim frameLength As Integer = (_rxBuffer(i) And 1) * 128 + (_rxBuffer(i + 1) And 127)
                        ' A frame of length n spans n * 2 + 2 bytes from i, so length 4 needs 10
                        ' bytes. If fewer are present the frame is incomplete and scanning
                        ' continues.
                        If _rxBuffer.Length - i >= frameLength * 2 + 2 Then
                            'Check result byte
                            If (_rxBuffer(i + 2) And 60) > 0 Then
                                ' A non-zero response field marks the reading as failed and turns
                                ' the four result bytes into text; data and dataCount are left
                                ' untouched.
                                value = -998
                                message = DescribeResponse(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                            ElseIf frameLength > 2 Then
                                ' Payload words start six bytes in and run in pairs up to n * 2,
                                ' so a frame of length n yields n - 2 words; length 4 gives words
                                ' at i + 6 and i + 8. A frame with more words than data can hold
                                ' throws, and the catch then sets -998.
                                value = DecodeAddress(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                                dataCount = 0
                                For j As Integer = 6 To frameLength * 2 Step 2
                                    dataCount += 1
                                    data(CInt(dataCount - 1)) = DecodeWord(_rxBuffer(i + j), _rxBuffer(i + j + 1))
                                Next
                                message = String.Empty
                            Else
                                ' A frame of length 2 or less carries only the result bytes, so
                                ' status is marked -998 and dataCount is reset to 0.
                                value = DecodeAddress(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                                status = -998
                                dataCount = 0
                                message = String.Empty
                            End If
                            ' Drops the whole buffer once a frame is decoded, so the next call
                            ' starts from newly arrived bytes only.
                            _rxBuffer = Nothing
                            Exit For
                        Else
                            ' Not enough bytes have arrived for the frame yet: value is marked
                            ' -999 and the bytes stay for the next call.
                            value = -999
                        End If
                    Else
                        ' Every non-header position also writes -999. With seven or more bytes and
                        ' no frame, the result is therefore -999, even if _delayCheck had marked
                        ' -998.
                        value = -999
                    End If
                Next
            End If
        Catch ex As Exception
            ' Logs the message and then the buffered bytes, one per error entry. The buffer is
            ' kept, so the same bytes are scanned again on the next call.
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389033301), ex.Message, String.Empty, String.Empty)
            If _rxBuffer IsNot Nothing Then
                For k As Integer = 0 To UBound(_rxBuffer) - 1
                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389033394), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                Next
            End If
            value = -998
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same frame decoding as ParseStatusFrame but has no status output; a frame of length
    ''' 2 or less yields only the address value and dataCount 0. With verbose logging and an open
    ''' debug writer, each call that has bytes writes a time stamp and the buffer's upper bound.
    ''' </summary>
    Protected Sub ParseLegacyFrame(ByRef value As Double, ByRef data() As Double, ByRef dataCount As Double, ByRef message As String)
        If _delayCheck.Invoke(19200) Then value = -998
        Try
            Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
            If available > 0 Then
                If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
            End If
            If _rxBuffer IsNot Nothing Then
                ' Uses And rather than AndAlso, so GetVerbose and the Nothing test are both
                ' evaluated. The write happens only when both are True.
                If GetVerbose() And _debugWriter IsNot Nothing Then _debugWriter.WriteLine(Now.ToString(StringTable.egs(-1388866754)) & StringTable.egs(-1389013490) & CStr(UBound(_rxBuffer)))
                For i As Integer = 0 To UBound(_rxBuffer) - 6
                    'Check header and command byte
                    If (_rxBuffer(i) And 128) <> 0 AndAlso (_rxBuffer(i) And 32) <> 0 AndAlso (_rxBuffer(i) And 2) <> 0 AndAlso (_rxBuffer(i + 1) And 128) <> 0 AndAlso _rxBuffer.Length - i >= 6 Then
                        ' Header and length rules match ParseStatusFrame: bit 0 of the first byte
                        ' supplies 128, and the second byte's low seven bits supply the rest.
                        Dim frameLength As Integer = (_rxBuffer(i) And 1) * 128 + (_rxBuffer(i + 1) And 127)
                        If _rxBuffer.Length - i >= frameLength * 2 + 2 Then
                            'Check result byte
                            If (_rxBuffer(i + 2) And 60) > 0 Then
                                value = -998
                                message = DescribeResponse(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                            ElseIf frameLength > 2 Then
                                value = DecodeAddress(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                                dataCount = 0
                                For j As Integer = 6 To frameLength * 2 Step 2
                                    dataCount += 1
                                    data(CInt(dataCount - 1)) = DecodeWord(_rxBuffer(i + j), _rxBuffer(i + j + 1))
                                Next
                                message = String.Empty
                            Else
                                value = DecodeAddress(_rxBuffer(i + 2), _rxBuffer(i + 3), _rxBuffer(i + 4), _rxBuffer(i + 5))
                                dataCount = 0
                                message = String.Empty
                            End If
                            ' As in ParseStatusFrame, a decoded frame discards the whole buffer,
                            ' including any bytes after it.
                            _rxBuffer = Nothing
                            Exit For
                        Else
                            value = -999
                        End If
                    Else
                        value = -999
                    End If
                Next
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389033301), ex.Message, String.Empty, String.Empty)
            If _rxBuffer IsNot Nothing Then
                For k As Integer = 0 To UBound(_rxBuffer) - 1
                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389033394), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                Next
            End If
            value = -998
        End Try
    End Sub

    ''' <summary>
    ''' Combines a 10-bit reading with a 3-bit multiplier. Bits 0 to 2 of bytex and bits 0 to 6 of
    ''' bytey form the reading, bits 3 to 5 of bytex form the multiplier, and the product is scaled
    ''' by 5 / 1023. bytex 11 and bytey 127 give reading 511, multiplier 1 and about 2.4976; a
    ''' multiplier of 0 gives 0.
    ''' </summary>
    Public Shared Function DecodeVoltage(ByVal bytex As Byte, ByVal bytey As Byte) As Double
        Dim result As Double = (bytex And 7) * 128 + (bytey And 127)
        Dim exponent As Double = (bytex And 56) \ 8
        Dim output As Double = result * exponent * 5 / 1023
        Return output
    End Function

    ''' <summary>
    ''' Places the low three bits of bytex above the low seven bits of bytey, giving 0 to 1023; 3
    ''' and 100 give 3 * 128 + 100 = 484. The higher bits of both bytes are ignored.
    ''' </summary>
    Public Shared Function DecodeWord(ByVal bytex As Byte, ByVal bytey As Byte) As Double
        Dim result As Double = (bytex And 7) * 128 + (bytey And 127)
        Return result
    End Function

    ''' <summary>
    ''' Only the last two bytes enter the result. The low six bits of bytez above the low seven of
    ''' bytea give 0 to 8191; this is offset by 500, multiplied by 147 and divided by 10000. bytez 1
    ''' and bytea 0 give (128 + 500) * 147 / 10000 = 9.2316.
    ''' </summary>
    Private Function DecodeAddress(ByVal bytex As Byte, ByVal bytey As Byte, ByVal bytez As Byte, ByVal bytea As Byte) As Double
        Dim maximum As Double = 147
        Dim ecuValue As Double = (bytez And 63) * 128 + (bytea And 127)
        Return Convert.ToDouble((ecuValue + 500) * maximum) / 10000
    End Function

    ''' <summary>
    ''' Bits 2 to 5 of bytex select the response code, and the last two bytes form the same 13-bit
    ''' number that DecodeAddress uses. bytex 20 gives code (20 And 60) \ 4 = 5. Codes 0 and 11 to
    ''' 15 give an empty text, which callers treat as no error.
    ''' </summary>
    Private Function DescribeResponse(ByVal bytex As Byte, ByVal bytey As Byte, ByVal bytez As Byte, ByVal bytea As Byte) As String
        Dim responseCode As Double = (bytex And 60) \ 4
        Dim ecuCode As Double = (bytez And 63) * 128 + (bytea And 127)
        Select Case responseCode
            Case 0
                Return String.Empty
            Case 1
                ' Codes 1, 4 and 7 show the number in tenths, so 1234 appears as 123.4 between two
                ' string-table texts. Codes 5, 6, 8, 9 and 10 show it whole, and codes 2 and 3
                ' show only fixed text.
                Return StringTable.egs(-1388842334) & (ecuCode / 10).ToString() & StringTable.egs(-1388903947)
            Case 2
                Return StringTable.egs(-1388842413)
            Case 3
                Return StringTable.egs(-1388842369)
            Case 4
                Return StringTable.egs(-1388842448) & (ecuCode / 10).ToString() & StringTable.egs(-1388903947)
            Case 5
                Return StringTable.egs(-1388842449) & CStr(ecuCode)
            Case 6
                Return StringTable.egs(-1388841534) & ecuCode.ToString()
            Case 7
                Return StringTable.egs(-1388841487) & (ecuCode / 10).ToString() & StringTable.egs(-1388903947)
            Case 8
                Return StringTable.egs(-1389033362) & CStr(ecuCode)
            Case 9
                Return StringTable.egs(-1389033442) & CStr(ecuCode)
            Case 10
                Return StringTable.egs(-1389033460) & CStr(ecuCode)
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Parses line-terminated numeric text rather than binary frames, keeping unused bytes in
    ''' _rxBuffer with _bufferCount as the fill level. It searches backward from the newest byte for
    ''' a carriage return (13) that fits one of four layouts. It then builds the number from fixed
    ''' character positions before the return and moves the bytes after it to the front. Unlike the
    ''' binary parsers it rethrows after logging, so RunScan's handler shows the error in the status
    ''' text.
    ''' </summary>
    Protected Sub ParseTextStream(ByRef value As Double, ByVal baud As Integer)
        If _delayCheck.Invoke(baud) Then value = -998
        Try
            Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
            If available > 0 Then
                If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                ' Sizes the array from _bufferCount rather than from its Length. Slots past the
                ' fill level are dropped, and the new bytes land directly after the valid ones.
                ReDim Preserve _rxBuffer(_bufferCount + available - 1)
                Dim readCount As Integer = ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
                ' Counts what Read actually returned, which can be fewer bytes than BytesToRead
                ' reported.
                _bufferCount += readCount
            End If
            If _bufferCount > 0 Then
                ' Walks backward so the most recent complete line wins; the first layout that
                ' matches ends the search.
                For i As Integer = _bufferCount - 1 To 0 Step -1
                    Dim text As New StringBuilder()
                    ' First layout: '.' (46) sits two bytes before the return, with two characters
                    ' ahead of it, as in the bytes 1 2 . 5 CR. The characters at i - 4, i - 3 and
                    ' i - 1 are joined around a string-table separator and converted with CDbl, so
                    ' a non-numeric character there throws.
                    If _rxBuffer(i) = 13 AndAlso i - 4 >= 0 AndAlso _rxBuffer(i - 2) = 46 Then
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 4, 1))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 3, 1))
                        text.Append(StringTable.egs(-1388895021))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 1, 1))
                        If text.ToString().Length > 2 Then value = CDbl(text.ToString())
                        ' Shifts the bytes after the return to the front and sets _bufferCount to
                        ' their number. With 10 bytes and the return at index 6, bytes 7 to 9 move
                        ' to 0 to 2 and the count becomes 3.
                        Dim target As Integer = 0
                        For k As Integer = i + 1 To _bufferCount - 1
                            _rxBuffer(target) = _rxBuffer(k)
                            target += 1
                        Next
                        _bufferCount = target
                        Exit For
                    End If
                    ' Second layout, with one character before '.'. The first layout already
                    ' catches any return at index 4 or later that has '.' two bytes back, so this
                    ' one can only match a return at index 3.
                    If _rxBuffer(i) = 13 AndAlso i - 3 >= 0 AndAlso _rxBuffer(i - 2) = 46 Then
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 3, 1))
                        text.Append(StringTable.egs(-1388895021))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 1, 1))
                        If text.ToString().Length > 2 Then value = CDbl(text.ToString())
                        Dim target As Integer = 0
                        For k As Integer = i + 1 To _bufferCount - 1
                            _rxBuffer(target) = _rxBuffer(k)
                            target += 1
                        Next
                        _bufferCount = target
                        Exit For
                    End If
                    ' Third layout: ',' (44) twelve bytes and '.' sixteen bytes before the return.
                    ' The character at i - 17 and the three at i - 15 to i - 13 form the number,
                    ' which is then multiplied by 14.7.
                    If _rxBuffer(i) = 13 AndAlso i - 17 >= 0 AndAlso _rxBuffer(i - 12) = 44 AndAlso _rxBuffer(i - 16) = 46 Then
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 17, 1))
                        text.Append(StringTable.egs(-1388895021))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 15, 1))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 14, 1))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 13, 1))
                        value = CDbl(text.ToString())
                        value = value * 14.7
                        Dim target As Integer = 0
                        For k As Integer = i + 1 To _bufferCount - 1
                            _rxBuffer(target) = _rxBuffer(k)
                            target += 1
                        Next
                        _bufferCount = target
                        Exit For
                    End If
                    ' Fourth layout: a tab (9) sixteen bytes and '.' twenty bytes before the
                    ' return. The number is read from i - 21 and from i - 19 to i - 17, and is
                    ' likewise multiplied by 14.7.
                    If _rxBuffer(i) = 13 AndAlso i - 21 >= 0 AndAlso _rxBuffer(i - 16) = 9 AndAlso _rxBuffer(i - 20) = 46 Then
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 21, 1))
                        text.Append(StringTable.egs(-1388895021))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 19, 1))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 18, 1))
                        text.Append(Encoding.ASCII.GetChars(_rxBuffer, i - 17, 1))
                        value = CDbl(text.ToString())
                        value = value * 14.7
                        Dim target As Integer = 0
                        For k As Integer = i + 1 To _bufferCount - 1
                            _rxBuffer(target) = _rxBuffer(k)
                            target += 1
                        Next
                        _bufferCount = target
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' Logs the message and a dump of the valid bytes, each formatted with a string-table
            ' format and separator, then sets -998 and rethrows. The buffer and _bufferCount are
            ' kept as they were.
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389013462), ex.Message, String.Empty, String.Empty)
            Dim dump As New StringBuilder()
            For k As Integer = 0 To _bufferCount - 1
                dump.Append(_rxBuffer(k).ToString(StringTable.egs(-1388867321)) & StringTable.egs(-1388891874))
            Next
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389012543), StringTable.egs(-1389012491) & dump.ToString(), String.Empty, String.Empty)
            value = -998
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Scans _rxBuffer for four-byte groups that start with a byte whose bit 7 is set, decoding
    ''' each with DescribeResponse or DecodeAddress. The data, dataCount and status parameters are
    ''' accepted but not written. Errors are logged together with the buffered bytes and leave value
    ''' -998 without reaching the caller.
    ''' </summary>
    Protected Sub ParseDtcFrame(ByRef value As Double, ByRef status As Double, ByRef data() As Double, ByRef dataCount As Double, ByRef message As String)
        If _delayCheck.Invoke(19200) Then value = -998
        Try
            Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
            If available > 0 Then
                If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
            End If
            If _rxBuffer IsNot Nothing Then
                ' Scans from the newest byte backward, so the most recent group is met first. A
                ' start needs four bytes after it, so the last four positions are never taken as a
                ' start.
                For i As Integer = UBound(_rxBuffer) To 0 Step -1
                    If (_rxBuffer(i) And 128) <> 0 AndAlso UBound(_rxBuffer) - i >= 4 Then
                        ' A response code sets -998 and message, but it does not stop the scan. An
                        ' earlier well-formed group can still overwrite value and clear message;
                        ' otherwise the buffer is kept.
                        If (_rxBuffer(i) And 60) > 0 Then
                            value = -998
                            message = DescribeResponse(_rxBuffer(i), _rxBuffer(i + 1), _rxBuffer(i + 2), _rxBuffer(i + 3))
                        Else
                            ' Uses the same 13-bit decoding as the frame parsers; only this path
                            ' drops the buffer.
                            value = DecodeAddress(_rxBuffer(i), _rxBuffer(i + 1), _rxBuffer(i + 2), _rxBuffer(i + 3))
                            message = String.Empty
                            _rxBuffer = Nothing
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389033301), ex.Message, String.Empty, String.Empty)
            If _rxBuffer IsNot Nothing Then
                For k As Integer = 0 To UBound(_rxBuffer) - 1
                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389033394), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                Next
            End If
            value = -998
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the newest 13-byte record that starts with the bytes 0, 1, 2, filling seven outputs
    ''' from fixed offsets. Each field has its own Try that logs the bytes involved, so a failing
    ''' field leaves its output unchanged while the other fields are still filled. The outer Try
    ''' discards anything that escapes, so the caller never sees an exception.
    ''' </summary>
    Protected Sub ParseMultiFrame(ByRef value As Double, ByRef rawWord As Double, ByRef rpm As Double, ByRef signedTenths As Double, ByRef rawByte As Double, ByRef volts As Double, ByRef lastByte As Double)
        Try
            ' Passes 9600 to _delayCheck, where the status and DTC parsers pass 19200.
            If _delayCheck.Invoke(9600) Then value = -998
            Try
                Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
                If available > 0 Then
                    If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                    ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                    ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
                End If
                If _rxBuffer IsNot Nothing Then
                    ' Walks backward from the last byte so the newest record wins; a start needs
                    ' twelve bytes after it, up to start + 12.
                    For start As Integer = UBound(_rxBuffer) To 0 Step -1
                        ' Both comparisons joined by And are evaluated. The AndAlso still keeps
                        ' start + 1 and start + 2 from being read unless the marker byte and the
                        ' length test pass.
                        If (_rxBuffer(start) = 0 And start + 12 <= UBound(_rxBuffer)) AndAlso (_rxBuffer(start + 1) = 1 And _rxBuffer(start + 2) = 2) Then
                            ' Byte 3 is in tenths: 120 gives 12.
                            value = Convert.ToDouble(_rxBuffer(start + 3)) / 10
                            Try
                                ' Bytes 4 and 5 are little-endian: 16 and 2 give 16 + 2 * 256 =
                                ' 528.
                                rawWord = Convert.ToDouble(_rxBuffer(start + 4)) + Convert.ToDouble(_rxBuffer(start + 5)) * 256
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012499), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 4).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 5).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012499), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Divides 60 by twice the little-endian count in bytes 6 and 7
                                ' times 26.0416 * 0.000001. A count of 1000 gives 60 / 0.0520832,
                                ' about 1152. A count of 0 divides by zero in Double and yields
                                ' infinity, which the emit step later turns into 0.
                                rpm = 60 / (2 * (Convert.ToDouble(_rxBuffer(start + 6)) + Convert.ToDouble(_rxBuffer(start + 7)) * 256) * 26.0416 * 0.000001)
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012598), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 6).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 7).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012598), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Bit 7 of byte 9 is a sign, and its low seven bits sit above byte
                                ' 8, in tenths. Bytes 10 and 129 give -(10 + 1 * 256) / 10 =
                                ' -26.6.
                                If (CLng(Convert.ToDouble(_rxBuffer(start + 9))) And 128) > 0 Then
                                    signedTenths = -1 * ((Convert.ToDouble(_rxBuffer(start + 8)) + Convert.ToDouble(_rxBuffer(start + 9) And 127) * 256) / 10)
                                Else
                                    signedTenths = (Convert.ToDouble(_rxBuffer(start + 8)) + Convert.ToDouble(_rxBuffer(start + 9) And 127) * 256) / 10
                                End If
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012552), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 8).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 9).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012552), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Byte 10 is passed through unchanged.
                                rawByte = Convert.ToDouble(_rxBuffer(start + 10))
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012652), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 10).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012652), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Scales byte 11 to 0 to 5 and rounds to two places: 128 gives
                                ' 2.51.
                                volts = Math.Round(Convert.ToDouble(_rxBuffer(start + 11)) * 5 / 255, 2)
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012670), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 11).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012670), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Byte 12 is passed through unchanged.
                                lastByte = Convert.ToDouble(_rxBuffer(start + 12))
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012610), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 12).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012610), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            ' A decoded record drops the whole buffer, as in the frame parsers.
                            _rxBuffer = Nothing
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Reached when the buffer handling itself fails: the message and the buffered
                ' bytes are logged and value becomes -998.
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389012629), ex.Message, String.Empty, String.Empty)
                If _rxBuffer IsNot Nothing Then
                    For k As Integer = 0 To UBound(_rxBuffer) - 1
                        ScanUtilities.WriteErrorLog(StringTable.egs(-1389012722), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                    Next
                End If
                value = -998
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same record layout and field decoding as ParseMultiFrame, extended to 17 bytes.
    ''' Bytes 14 to 16 add a signed value with a decimal-place count, and lastByte still comes from
    ''' byte 12.
    ''' </summary>
    Protected Sub ParseExtendedFrame(ByRef value As Double, ByRef rawWord As Double, ByRef rpm As Double, ByRef signedTenths As Double, ByRef rawByte As Double, ByRef volts As Double, ByRef scaledValue As Double, ByRef lastByte As Double)
        Try
            If _delayCheck.Invoke(9600) Then value = -998
            Try
                Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
                If available > 0 Then
                    If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                    ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                    ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
                End If
                If _rxBuffer IsNot Nothing Then
                    For start As Integer = UBound(_rxBuffer) To 0 Step -1
                        ' A start needs sixteen bytes after it, so the record ends at start + 16.
                        If (_rxBuffer(start) = 0 And start + 16 <= UBound(_rxBuffer)) AndAlso (_rxBuffer(start + 1) = 1 And _rxBuffer(start + 2) = 2) Then
                            value = Convert.ToDouble(_rxBuffer(start + 3)) / 10
                            Try
                                rawWord = Convert.ToDouble(_rxBuffer(start + 4)) + Convert.ToDouble(_rxBuffer(start + 5)) * 256
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012499), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 4).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 5).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012499), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                rpm = 60 / (2 * (Convert.ToDouble(_rxBuffer(start + 6)) + Convert.ToDouble(_rxBuffer(start + 7)) * 256) * 26.0416 * 0.000001)
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012598), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 6).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 7).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012598), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                If (CLng(Convert.ToDouble(_rxBuffer(start + 9))) And 128) > 0 Then
                                    signedTenths = -1 * ((Convert.ToDouble(_rxBuffer(start + 8)) + Convert.ToDouble(_rxBuffer(start + 9) And 127) * 256) / 10)
                                Else
                                    signedTenths = (Convert.ToDouble(_rxBuffer(start + 8)) + Convert.ToDouble(_rxBuffer(start + 9) And 127) * 256) / 10
                                End If
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012552), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 8).ToString() & StringTable.egs(-1388879314) & _rxBuffer(start + 9).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012552), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                rawByte = Convert.ToDouble(_rxBuffer(start + 10))
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012652), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 10).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012652), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                volts = Math.Round(Convert.ToDouble(_rxBuffer(start + 11)) * 5 / 255, 2)
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012670), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 11).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012670), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                ' Bit 7 of byte 15 is a sign, and its low seven bits sit above
                                ' byte 14. Bytes 10 and 130 give -(2 * 256 + 10) = -522.
                                If (_rxBuffer(start + 15) And 128) <> 0 Then
                                    scaledValue = -1 * ((_rxBuffer(start + 15) And 127) * 256 + _rxBuffer(start + 14))
                                Else
                                    scaledValue = _rxBuffer(start + 15) * 256 + _rxBuffer(start + 14)
                                End If
                                ' The low four bits of byte 16 are capped at 4 and reduced by one
                                ' when above 0; the result picks the divisor 1, 10, 100 or 1000. A
                                ' value of 3 gives 2 and divisor 100, turning -522 into -5.22,
                                ' while 0 and 1 both leave the value whole.
                                Dim decimals As Integer = Math.Max(0, Math.Min(_rxBuffer(start + 16) And 15, 4))
                                If decimals > 0 Then decimals -= 1
                                Select Case decimals
                                    Case 0
                                        decimals = 1
                                    Case 1
                                        decimals = 10
                                    Case 2
                                        decimals = 100
                                    Case 3
                                        decimals = 1000
                                End Select
                                If decimals <> 1 Then scaledValue = scaledValue / decimals
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012690), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 14).ToString() & StringTable.egs(-1388891874) & _rxBuffer(start + 15).ToString() & StringTable.egs(-1388891874) & _rxBuffer(start + 16).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012690), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            Try
                                lastByte = Convert.ToDouble(_rxBuffer(start + 12))
                            Catch ex As Exception
                                Try
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012610), ex.Message & StringTable.egs(-1389012581) & _rxBuffer(start + 12).ToString(), String.Empty, String.Empty)
                                Catch logEx As Exception
                                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012610), ex.Message, String.Empty, String.Empty)
                                End Try
                            End Try
                            _rxBuffer = Nothing
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389012629), ex.Message, String.Empty, String.Empty)
                If _rxBuffer IsNot Nothing Then
                    For k As Integer = 0 To UBound(_rxBuffer) - 1
                        ScanUtilities.WriteErrorLog(StringTable.egs(-1389012722), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                    Next
                End If
                value = -998
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Diagnostic read that writes every buffered byte to the log as its own line, then empties the
    ''' buffer and blocks for five seconds. It never sets value except to -998. _sourceKey is
    ''' converted with CInt before the Try, so non-numeric text throws to the caller, where RunScan
    ''' shows it in the status text.
    ''' </summary>
    Protected Sub WaitForData(ByRef value As Double)
        If _delayCheck.Invoke(CInt(_sourceKey)) Then value = -998
        Try
            ' Lets pending window messages run before the port is read.
            Application.DoEvents()
            Dim available As Integer = ScanUtilities.SerialConnection.BytesToRead
            If available > 0 Then
                If _rxBuffer Is Nothing Then _rxBuffer = New Byte(-1) {}
                ReDim Preserve _rxBuffer(_rxBuffer.Length + available - 1)
                ScanUtilities.SerialConnection.Read(_rxBuffer, _rxBuffer.Length - available, available)
            End If
            If _rxBuffer IsNot Nothing Then
                For k As Integer = 0 To UBound(_rxBuffer)
                    ScanUtilities.WriteLogLine(_rxBuffer(k).ToString(StringTable.egs(-1388891890)))
                Next
                _rxBuffer = Nothing
            End If
            ' Each call holds the loop for five seconds, so every stop-command item in this mode
            ' adds that delay to a loop.
            Thread.Sleep(5000)
        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389012774), ex.Message, String.Empty, String.Empty)
            If _rxBuffer IsNot Nothing Then
                For k As Integer = 0 To UBound(_rxBuffer)
                    ScanUtilities.WriteErrorLog(StringTable.egs(-1389012751), CStr(_rxBuffer(k)), String.Empty, String.Empty)
                Next
                _rxBuffer = Nothing
            End If
            value = -998
        End Try
    End Sub

    ''' <summary>
    ''' Loop used when ScanUtilities.IsInitialized. No device is contacted: each enabled item gets a
    ''' per-item counter kept in Tolerance, or a value that ScanUtilities.EvaluateExpression
    ''' computes from the current row. Values are emitted and recorded as in RunScan. The loop runs
    ''' until cancelled and ends with RaiseStatus, or with RaiseError when a step throws.
    ''' </summary>
    Public Sub RunStreamLoop()
        Dim value As Double
        Dim record As DataRecord = Nothing
        Dim counter As Long = 0
        ' Every counter starts at 1, so the first read raises it to 2.
        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            setting.Tolerance = 1
        Next
        Try
            ' -999999 marks a first pass for Repeat; the Level check below turns it into a read
            ' and a reset to Level.
            For Each setting As ExpressionSettings In ScanUtilities.NamedValues
                setting.IsActive = True
                setting.Repeat = -999999
            Next
            While Not GetCancelled()
                Dim line As New StringBuilder()
                Dim row As DataRow
                Try
                    ' A fresh row is fetched for each loop. If no row can be obtained, the loop
                    ' ends with an error and no status event.
                    row = _rowReader.Invoke()
                Catch ex As Exception
                    RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389012847), ex), True))
                    Return
                End Try
                For Each setting As ExpressionSettings In ScanUtilities.NamedValues
                    ' Clears PassThruApi.Flags before each item, as RunScan does, where the same
                    ' field counts send retries.
                    PassThruApi.Flags = 0
                    ' Exit While leaves the loop without emitting the row, so a cancelled loop's
                    ' partial values never reach the sinks.
                    If GetCancelled() Then Exit While
                    If setting.IsEnabled And Not GetCancelled() Then
                        value = -999
                        'Only read the item every Level loops
                        If setting.Level > 1 Then
                            ' Skips reads between due loops. With Level 3 and Position 1 the item
                            ' is read on loops 1, 5, 8 and 11: the first pass resets Repeat to 3,
                            ' the active phase waits until Repeat reaches -Position, and after
                            ' that the item counts down from Level each time. Skipped loops jump
                            ' to the emit step with value -999, so the last stored text is reused.
                            setting.Repeat -= 1
                            If setting.Repeat <= -999999 Then
                                setting.Repeat = setting.Level
                            ElseIf setting.IsActive Then
                                If setting.Repeat <= 0 - setting.Position Then
                                    setting.IsActive = False
                                    setting.Repeat = setting.Level
                                Else
                                    GoTo EmitValue
                                End If
                            ElseIf setting.Repeat <= 0 Then
                                setting.Repeat = setting.Level
                            Else
                                GoTo EmitValue
                            End If
                        End If
                        ' Tolerance grows by one on each read, whatever DefaultCount is, and
                        ' becomes the value when IsZeroExpression is set.
                        If setting.DefaultCount = 2 Then
                            setting.Tolerance = setting.Tolerance + 1
                        Else
                            setting.Tolerance = setting.Tolerance + 1
                        End If
                        value = setting.Tolerance
                        If Not setting.IsZeroExpression Then
                            Try
                                ' Bit-range items treat the first non-empty regex match in the
                                ' expression as a column reference. The string-table markers are
                                ' stripped from it to get the column name, and that column is read
                                ' from this row.
                                If setting.IsValid Then
                                    Dim expression As String = setting.GetExpression()
                                    Dim replaced As String = String.Empty
                                    Dim bits As UInteger = 0
                                    If expression.Contains(StringTable.egs(-1388875709)) Then
                                        Dim pattern As New Regex(StringTable.egs(-1388914708), RegexOptions.Singleline)
                                        Dim matches As MatchCollection = pattern.Matches(expression)
                                        For Each match As Match In matches
                                            If match.Groups(0).Value <> String.Empty Then
                                                Try
                                                    ' Shifts the column value right by RangeLength and
                                                    ' keeps RangeEnd bits: 4660 shifted by 4 is 291, and
                                                    ' with RangeEnd 8 the mask 255 leaves 35. A failing
                                                    ' conversion is ignored and leaves bits at 0.
                                                    bits = CUInt((row(Replace(Replace(match.Groups(0).Value, StringTable.egs(-1388875709), String.Empty), StringTable.egs(-1388914786), String.Empty)) >> setting.RangeLength) And (Math.Pow(2, setting.RangeEnd) - 1))
                                                Catch ex As Exception
                                                End Try
                                                Try
                                                    ' For the three fixed-scale kinds the expression is
                                                    ' not rewritten, because their value below comes
                                                    ' from bits alone.
                                                    If Not (setting.IsLeadingRange OrElse setting.IsTrailingRange OrElse setting.IsFixedRange) Then
                                                        replaced = Replace(setting.GetExpression(), match.Groups(0).Value & setting.MatchText, bits.ToString())
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' A zero field whose rewritten expression ends in one of two
                                    ' string-table texts gives 0 directly instead of being
                                    ' evaluated.
                                    If bits = 0 AndAlso (replaced.EndsWith(StringTable.egs(-1389006960)) OrElse replaced.EndsWith(StringTable.egs(-1389012803))) Then
                                        value = 0
                                    ElseIf setting.IsLeadingRange Then
                                        ' Fixed scales: with bits 128 the first gives 128 *
                                        ' 0.1953125 - 25 = 0, the second gives 200 and the third
                                        ' gives 1000.
                                        value = bits * 0.1953125 - 25
                                    ElseIf setting.IsTrailingRange Then
                                        value = bits * 1.5625
                                    ElseIf setting.IsFixedRange Then
                                        value = bits * 7.8125
                                    Else
                                        ' Otherwise the expression, with the match replaced by the
                                        ' bit value, is evaluated against the row.
                                        value = CDbl(ScanUtilities.EvaluateExpression(replaced, row, CInt(bits)))
                                    End If
                                ElseIf setting.GetExpression().Contains(StringTable.egs(-1388875709)) AndAlso setting.GetExpression().Contains(StringTable.egs(-1389012832)) Then
                                    Dim text As String = setting.GetExpression()
                                    Try
                                        Dim sourceValue As Integer = CInt(_sourceTextGetter.Invoke())
                                        text = Replace(text, StringTable.egs(-1389012832), sourceValue.ToString())
                                    Catch ex As Exception
                                        text = Replace(text, StringTable.egs(-1389012832), StringTable.egs(-1388858959))
                                    End Try
                                    ' Here the third argument is the current counter value, not a
                                    ' device reading.
                                    value = CDbl(ScanUtilities.EvaluateExpression(text, row, CInt(value)))
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(value)))
                                End If
                            Catch ex As Exception
                                ' Rethrows with the item's source name, expression, current value
                                ' and two row columns appended. This ends the whole loop through
                                ' the outer handler.
                                Dim sourceText As String = String.Empty
                                Dim targetText As String = String.Empty
                                If row IsNot Nothing AndAlso row(StringTable.egs(-1388879846)) IsNot Nothing Then sourceText = CStr(row(StringTable.egs(-1388879846)))
                                If row IsNot Nothing AndAlso row(StringTable.egs(-1389012904)) IsNot Nothing Then targetText = CStr(row(StringTable.egs(-1389012904)))
                                Throw New Exception(ex.Message & StringTable.egs(-1389008887) & setting.SourceName & StringTable.egs(-1389008857) & setting.GetExpression() & StringTable.egs(-1389012914) & CStr(value) & StringTable.egs(-1389012865) & sourceText & StringTable.egs(-1389012896) & targetText)
                            End Try
                        End If
                        ' For this fixed list of element names the counter wraps: once it passes
                        ' 300 it restarts from 0, so the next read yields 1.
                        Select Case setting.ElementName.ToUpper()
                            Case StringTable.egs(-1388918279), StringTable.egs(-1388918292), StringTable.egs(-1388918373), StringTable.egs(-1388918390),
                                 StringTable.egs(-1388918341), StringTable.egs(-1388918442), StringTable.egs(-1388918440), StringTable.egs(-1388918454),
                                 StringTable.egs(-1388918405), StringTable.egs(-1388918420), StringTable.egs(-1388918498), StringTable.egs(-1388918528),
                                 StringTable.egs(-1388918480), StringTable.egs(-1388918488)
                                If value > 300 Then setting.Tolerance = 0
                        End Select
' Shared exit for items that were read and items that were skipped; value -999 here means there is
' no new reading.
EmitValue:
                        ' NaN and infinity become 0, so the grid, row and CSV never receive them.
                        If Double.IsNaN(value) Then value = 0
                        If Double.IsInfinity(value) Then value = 0
                        ' One DataRecord is reused for every item's notification, so a handler
                        ' that keeps it will see it reset by the next item.
                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                        record.SetKey(setting)
                        If Not GetCancelled() Then
                            ' Only a real reading updates setting.Key and the grid text; -999
                            ' leaves the last stored text in place.
                            If value <> -999 Then
                                setting.Key = value.ToString()
                                record.SetGridText(value.ToString())
                            End If
                            _endCycle.Invoke()
                            ' The stream text reports _counterGetter and, when _queueSizeGetter is
                            ' above zero, the queue size too. Each getter is called again for the
                            ' text rather than cached.
                            If _queueSizeGetter.Invoke() > 0 Then
                                record.SetStreamText(StringTable.egs(-1388919889) & CStr(_counterGetter.Invoke()) & StringTable.egs(-1389012971) & CStr(_queueSizeGetter.Invoke()) & StringTable.egs(-1389012963))
                            Else
                                record.SetStreamText(StringTable.egs(-1388919889) & CStr(_counterGetter.Invoke()) & StringTable.egs(-1388891509))
                            End If
                            RaiseItemReady(Me, record)
                        End If
                    End If
                    ' For this one command, an item with no stored text yet counts as 0, so the
                    ' -999 branch below does not try to convert empty text.
                    If setting.GetCommand() = StringTable.egs(-1388860185) AndAlso setting.Key = String.Empty Then value = 0
                    ' -999 falls back to the last stored text and -998 to 0, so the row and CSV
                    ' get a number; a skipped item whose Key is 12.5 writes 12.5 again.
                    If value = -999 Then
                        value = CDbl(setting.Key)
                    ElseIf value = -998 Then
                        value = 0
                    End If
                    ' Later bit-range items that read this column see this loop's value only if
                    ' they come after this item in NamedValues.
                    If setting.IsEnabled Then row(setting.ElementName) = value
                    If _recordEnabled Then
                        ' Looped items are left out of the CSV line entirely. Disabled items still
                        ' add an empty field, so later columns keep their positions.
                        If setting.IsLooped Then Continue For
                        If setting.IsEnabled Then
                            ' The field separator text goes before each value, and any occurrence
                            ' of it inside the formatted value is replaced with another
                            ' string-table text.
                            line.Append(StringTable.egs(-1388891842) & Replace(value.ToString(), StringTable.egs(-1388891842), StringTable.egs(-1388895021)))
                        Else
                            line.Append(StringTable.egs(-1388891842))
                        End If
                    End If
                Next
                ' Two formats of Now fill the clock and time fields of the CSV line and the row.
                Dim clockText As String = Format(Now, StringTable.egs(-1388866815))
                Dim timeText As String = Format(Now, StringTable.egs(-1388866754))
                line.Append(StringTable.egs(-1388891842))
                ' Elapsed time needs the performance counter. If the counter cannot be read, the
                ' loop raises an error and returns without a status event.
                If Not QueryPerformanceCounter(counter) Then
                    RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389012991)), False))
                    Return
                End If
                ' Seconds since ScanUtilities.PerfCounter, rounded to five places: a difference of
                ' 2,500,000 ticks at a frequency of 1,000,000 gives 2.5.
                Dim elapsed As Double = Math.Round((counter - ScanUtilities.PerfCounter) / ScanUtilities.PerfFrequency, 5)
                ' The CSV write runs only when recording is on, a writer has been supplied and the
                ' scan is not cancelled. _lockAction is invoked first, and the writer is wrapped
                ' with TextWriter.Synchronized for the write.
                If _recordEnabled And _csvWriter IsNot Nothing AndAlso Not GetCancelled() Then
                    _lockAction.Invoke()
                    Dim writer As TextWriter = TextWriter.Synchronized(_csvWriter)
                    writer.WriteLine(CStr(_sampleCounter.Invoke()) & StringTable.egs(-1388891842) & clockText & StringTable.egs(-1388891842) & timeText & StringTable.egs(-1388891842) & Replace(elapsed.ToString(), StringTable.egs(-1388891842), StringTable.egs(-1388895021)) & StringTable.egs(-1388891842) & line.ToString())
                    ' Flushes only when the sample number is a multiple of 4000; other lines stay
                    ' in the writer's buffer until then.
                    If _sampleCounter.Invoke() Mod 4000 = 0 Then writer.Flush()
                End If
                ' The four fixed columns, whose names come from the string table, receive the
                ' sample number, clock, time and elapsed seconds.
                row(StringTable.egs(-1388879524)) = _sampleCounter.Invoke()
                row(StringTable.egs(-1388879494)) = clockText
                row(StringTable.egs(-1388879511)) = timeText
                row(StringTable.egs(-1388879552)) = elapsed.ToString()
                ' The finished row goes to _rowSink first, then a DataRecord carrying it goes to
                ' the three record sinks in turn.
                _rowSink.Invoke(row)
                ' The next loop's first item resets and reuses this same DataRecord, so a sink
                ' that keeps it sees its contents replaced.
                record = New DataRecord()
                record.SetRow(row)
                _sendSink.Invoke(record)
                _itemSink.Invoke(record)
                _sendSink2.Invoke(record)
                ' Enabled custom alarms are tested against the whole row once per loop, after all
                ' the sinks have run.
                For Each alarm As EvteTo.Alarm In ScanUtilities.Alarms
                    If alarm.optCustomAlarm AndAlso alarm.AlarmEnabled Then alarm.Trigger(row)
                Next
            End While
            ' Reached on cancellation, which is the only normal way out of the loop.
            RaiseStatus(Me, New ScanDoneArgs(_scanMode))
        Catch ex As Exception
            ' A message starting with one string-table text also shows a message box before the
            ' error is raised with a ScanDoneArgs.
            If ex.Message.StartsWith(StringTable.egs(-1389012002)) Then MsgBox(StringTable.egs(-1389011977))
            RaiseError(Me, New ErrorArgs(ex, New ScanDoneArgs(_scanMode)))
        Finally
            ' Closes any debug writer still assigned; this loop never opens one itself.
            If _debugWriter IsNot Nothing Then
                _debugWriter.Flush()
                _debugWriter.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for a scan; when ScanUtilities.IsInitialized it runs RunStreamLoop instead.
    ''' Otherwise each loop gets a row and, during replay, waits for the next recorded row. Every
    ''' enabled item is then read by the first matching branch, in the order replay, stop-command
    ''' parse, pause and reset items, auxiliary device, then protocol, and is emitted at EmitValue.
    ''' Finally the loop writes the CSV line and passes the row to the sinks and alarms.
    ''' </summary>
    Public Sub RunScan()
        Dim replayIndex As Integer
        Dim firstTime As DateTime
        Dim value As Double
        Dim dataCount As Integer
        Dim statusMessage As String = Nothing
        Dim hasStatusError As Boolean
        Dim record As DataRecord = Nothing
        Dim dtcMessage As String = Nothing
        ' The outputs of ParseMultiFrame and ParseExtendedFrame live here across items and loops,
        ' so reset-command items read whatever the last stop-command parse left.
        Dim rawWord, rpm, signedTenths, rawByte, volts, scaledValue, lastByte As Double
        Dim blockMessage As String = Nothing
        ' Declared outside the loop, so a CAN item whose command skips the request keeps the
        ' number decoded for an earlier CAN item.
        Dim canValue As Double
        Dim csvWriter As TextWriter = Nothing
        If ScanUtilities.IsInitialized Then
            RunStreamLoop()
        Else
            ' The stop-command parsers write responseValue and data, and the pause-command items
            ' read them; data holds 100 words.
            Dim responseValue As Double = -999
            Dim data(99) As Double
            Dim replayRow As DataRow = Nothing
            Dim counter As Long = 0

            ' Lookup table indexed directly by the integer _readIntGetter returns after the
            ' matching command. Its entries fall from 184 to -59, and an index beyond its last
            ' entry throws.
            Dim currentRDRPtoOBDPIDConversion() As Integer = {184, 180, 175, 171, 167, 163, 158, 154, 150, 146, 141, 137, 133, 129, _
                    124, 120, 116, 114, 112, 110, 108, 106, 104, 102, 100, 99, 97, 95, 93, 91, 89, 87, 85, 84, 83, 82, 81, 80, 79, 78, 76, 75, 74, _
                    73, 72, 71, 70, 69, 68, 67, 66, 66, 65, 64, 63, 63, 62, 61, 60, 60, 59, 58, 57, 57, 56, 55, 55, 54, 53, 53, 52, 52, 51, 50, _
                    50, 49, 48, 48, 47, 47, 46, 45, 45, 44, 44, 43, 43, 42, 42, 41, 41, 40, 40, 39, 39, 38, 38, 37, 37, 36, 36, 35, 35, 34, 34, _
                    33, 33, 32, 32, 31, 31, 30, 30, 30, 29, 29, 28, 28, 27, 27, 26, 26, 26, 25, 25, 24, 24, 23, 23, 23, 22, 22, 21, 21, 20, 20, _
                    19, 19, 19, 18, 18, 17, 17, 16, 16, 16, 15, 15, 14, 14, 14, 13, 12, 12, 12, 11, 11, 10, 10, 9, 9, 9, 8, 8, 7, 7, 6, 6, 5, _
                    5, 5, 4, 4, 3, 3, 2, 2, 1, 1, 0, 0, -1, -1, -2, -2, -3, -3, -4, -5, -5, -6, -6, -7, -8, -8, -9, -10, -10, -11, _
                    -11, -12, -13, -13, -14, -15, -15, -16, -16, -17, -18, -19, -20, -21, -21, -22, -23, -24, -25, -26, -27, -28, -28, -29, -30, _
                    -31, -33, -35, -36, -38, -40, -42, -43, -45, -47, -49, -50, -52, -54, -56, -57, -59, -59, -59, -59, -59, -59, -59, -59, -59, _
                    -59, -59, -59, -59, -59, -59, -59}

            ' Second lookup table, used the same way for another command, with entries falling
            ' from 158 to -104.
            Dim currentRDRPtoTemp() As Integer = {158, 155, 152, 149, 146, 143, 140, 137, 134, 131, 128, 125, 122, 119, 116, 113, 110, 108, _
                    106, 104, 102, 101, 99, 97, 95, 93, 91, 89, 87, 86, 84, 82, 80, 79, 78, 77, 76, 75, 74, 73, 72, 71, 70, 69, 68, 67, 66, 65, _
                    64, 63, 62, 62, 61, 60, 59, 59, 58, 57, 56, 56, 55, 54, 53, 53, 52, 51, 51, 50, 50, 49, 49, 48, 47, 46, 46, 46, 45, 45, 44, _
                    44, 43, 42, 42, 41, 41, 40, 40, 39, 39, 38, 38, 37, 37, 36, 36, 35, 35, 35, 34, 34, 33, 33, 32, 32, 31, 31, 30, 30, 30, 29, _
                    28, 28, 28, 28, 27, 27, 26, 26, 25, 25, 24, 24, 24, 23, 23, 22, 22, 21, 21, 21, 20, 20, 19, 19, 19, 18, 18, 18, 17, 17, 16, _
                    16, 16, 15, 15, 15, 14, 14, 13, 13, 12, 12, 11, 11, 11, 10, 10, 10, 9, 8, 8, 8, 7, 7, 6, 6, 5, 5, 4, 4, 4, 3, 3, 2, 2, 1, 1, _
                    0, 0, -1, -1, -2, -2, -3, -3, -4, -4, -5, -5, -6, -6, -7, -7, -8, -8, -9, -9, -10, -10, -11, -12, -12, -13, -13, -14, -14, _
                    -15, -15, -16, -17, -18, -18, -19, -20, -21, -22, -23, -23, -24, -25, -26, -27, -27, -28, -29, -31, -33, -35, -37, -38, -40, _
                    -42, -44, -46, -48, -50, -52, -53, -55, -57, -59, -62, -65, -68, -71, -74, -77, -80, -83, -86, -89, -92, -95, -98, -101, -104}

            ' Request texts chosen by the number after the first three characters of a CAN
            ' address; several positions hold the same text.
            Dim dtcCodes() As String = {StringTable.egs(-1389012159), StringTable.egs(-1389012108), StringTable.egs(-1389012159), StringTable.egs(-1389012159), _
                    StringTable.egs(-1389012101), StringTable.egs(-1389012101), StringTable.egs(-1389012114), StringTable.egs(-1389012203), _
                    StringTable.egs(-1389012203), StringTable.egs(-1389012200), StringTable.egs(-1389012200), StringTable.egs(-1389012209), _
                    StringTable.egs(-1389012209), StringTable.egs(-1389012174), StringTable.egs(-1389012174), StringTable.egs(-1389012167), _
                    StringTable.egs(-1389012180), StringTable.egs(-1389012180), StringTable.egs(-1389012269), StringTable.egs(-1389012269), _
                    StringTable.egs(-1389012282), StringTable.egs(-1389012282), StringTable.egs(-1389012275), StringTable.egs(-1389012240), _
                    StringTable.egs(-1389012249), StringTable.egs(-1389012246), StringTable.egs(-1389012335), StringTable.egs(-1389012348), _
                    StringTable.egs(-1389012341), StringTable.egs(-1389012310), StringTable.egs(-1389012403), StringTable.egs(-1389012372), _
                    StringTable.egs(-1389012465), StringTable.egs(-1389012434), StringTable.egs(-1389011519), StringTable.egs(-1389011488), _
                    StringTable.egs(-1389011581)}

            ' Caches CAN responses by request text within one loop, so items reading different
            ' bytes of one response send a single request. It is cleared at the start of every CAN
            ' loop.
            Dim dtcCache As New Dictionary(Of String, Integer())
            Try
                ' Protocol.None ends the scan at once with an error and no status event.
                If GetProtocol() = MainForm2.Protocol.None Then
                    RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389013324)), False))
                    Return
                End If
                ' Verbose mode needs a log path; the writer appends to that file and is closed in
                ' Finally.
                If GetVerbose() Then
                    If String.IsNullOrEmpty(_logPath) Then
                        RaiseError(Me, New ErrorArgs(New ArgumentNullException(StringTable.egs(-1389011550)), True))
                        Return
                    End If
                    _debugWriter = New StreamWriter(_logPath, True)
                    If _debugWriter Is Nothing Then
                        RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389011708) & _logPath & StringTable.egs(-1389011746)), True))
                        Return
                    End If
                End If
                ' replaying is read once per scan, so the replay branches do not change mid-scan,
                ' although the end-of-loop test calls _flagGetter again.
                Dim replaying As Boolean = _flagGetter.Invoke()
                For Each setting As ExpressionSettings In ScanUtilities.NamedValues
                    setting.IsActive = True
                    setting.Repeat = -999999
                Next
                While Not GetCancelled()
                    Dim line As New StringBuilder()
                    Dim row As DataRow
                    Try
                        row = _rowReader.Invoke()
                    Catch ex As Exception
                        RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389012847), ex), True))
                        Return
                    End Try
                    If replaying Then
                        If _dataSet IsNot Nothing AndAlso _dataSet.Tables.Count <> 0 Then
                            Try
                                ' Rows are taken in order. Indexing past the last row throws,
                                ' which sets replayRow to Nothing and ends the scan with a status
                                ' event.
                                replayRow = _dataSet.Tables(0).Rows(replayIndex)
                                replayIndex += 1
                            Catch ex As Exception
                                replayRow = Nothing
                            End Try
                        End If
                        If replayRow Is Nothing Then
                            RaiseStatus(Me, New ScanDoneArgs(_scanMode))
                            Return
                        End If
                        ' The first replayed row's time is the zero point for pacing.
                        If firstTime = DateTime.MinValue Then firstTime = CDate(replayRow(StringTable.egs(-1388879511)))
                        Dim startOffset As Double = _startTime.ToOADate()
                        Dim rowTime As DateTime = CDate(replayRow(StringTable.egs(-1388879511)))
                        ' Converts through OLE Automation dates so the offsets add directly: a row
                        ' stamped 2.5 seconds after the first row is released 2.5 seconds after
                        ' _startTime. The wait polls every millisecond and returns with a status
                        ' event on cancellation.
                        Dim dueTime As DateTime = DateTime.FromOADate(startOffset + rowTime.ToOADate() - firstTime.ToOADate())
                        While dueTime > Now
                            Thread.Sleep(1)
                            If GetCancelled() Then
                                RaiseStatus(Me, New ScanDoneArgs(_scanMode))
                                Return
                            End If
                        End While
                    End If
                    ' CAN responses are reused only inside one loop.
                    If GetProtocol() = MainForm2.Protocol.CAN Then dtcCache.Clear()
                    For Each setting As ExpressionSettings In ScanUtilities.NamedValues
                        ' PassThruApi.Flags counts send retries for this item. It is cleared here,
                        ' before the Retry label, so a retry does not reset it.
                        PassThruApi.Flags = 0
Retry:
                        ' Cancellation leaves the loop without emitting the partial row.
                        If GetCancelled() Then Exit While
                        ' Disabled items skip reading and emitting, but they still add an empty
                        ' CSV field at AfterRead.
                        If Not (setting.IsEnabled And Not GetCancelled()) Then GoTo AfterRead
                        ' An item with Index -1 shows a message box on every loop but is still
                        ' read.
                        If setting.Index = -1 Then MsgBox(StringTable.egs(-1389011769))
                        value = -999
                        'Only read the item every Level loops
                        If setting.Level > 1 Then
                            ' Follows the same Level and Position schedule as RunStreamLoop: Level
                            ' 3 with Position 1 reads on loops 1, 5, 8 and 11, and skipped loops
                            ' reuse the last stored text.
                            setting.Repeat -= 1
                            If setting.Repeat <= -999999 Then
                                setting.Repeat = setting.Level
                            ElseIf setting.IsActive Then
                                If setting.Repeat <= 0 - setting.Position Then
                                    setting.IsActive = False
                                    setting.Repeat = setting.Level
                                Else
                                    GoTo EmitValue
                                End If
                            ElseIf setting.Repeat <= 0 Then
                                setting.Repeat = setting.Level
                            Else
                                GoTo EmitValue
                            End If
                        End If

                        'Replay of a recorded log
                        If replaying Then
                            If replayRow Is Nothing Then
                                RaiseStatus(Me, New ScanDoneArgs(_scanMode))
                                Return
                            End If
                            Try
                                ' A DBNull cell or a missing column leaves -999, so the item keeps
                                ' its last stored text. A replayed value skips every device branch
                                ' below.
                                If Not IsDBNull(replayRow(setting.ElementName)) Then value = CDbl(replayRow(setting.ElementName))
                            Catch ex As Exception
                            End Try
                            GoTo EmitValue
                        End If

                        ' Stop-command items run the one parser selected by the mode flags. Its
                        ' outputs land in locals that later pause and reset items read, so those
                        ' items see this loop's values only when they come after this item in
                        ' NamedValues.
                        If setting.IsStopCommand Then
                            If _readA Then
                            ElseIf _readB Then
                                Try
                                    ParseStatusFrame(value, responseValue, data, dataCount, statusMessage)
                                    ' Every failing read raises an error record. hasStatusError
                                    ' then makes the first clean read after a failure raise one
                                    ' clearing record.
                                    If statusMessage <> String.Empty Then
                                        hasStatusError = True
                                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                        record.SetKey(setting)
                                        record.SetSecondaryText(StringTable.egs(-1389011720))
                                        record.SetText(statusMessage)
                                        RaiseItemReady(Me, record)
                                    ElseIf hasStatusError Then
                                        hasStatusError = False
                                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                        record.SetKey(setting)
                                        record.SetSecondaryText(StringTable.egs(-1388861529))
                                        record.SetText(StringTable.egs(-1388891874))
                                        RaiseItemReady(Me, record)
                                    End If
                                Catch ex As Exception
                                    If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                    record.SetKey(setting)
                                    record.SetSecondaryText(StringTable.egs(-1389011816))
                                    record.SetText(ex.Message)
                                    RaiseItemReady(Me, record)
                                End Try
                            ElseIf _bypass Then
                                Try
                                    ' Uses the same error and clear reporting as the status parse,
                                    ' with the DTC message; an exception from ParseDtcFrame is
                                    ' discarded here.
                                    ParseDtcFrame(value, responseValue, data, dataCount, dtcMessage)
                                    If dtcMessage <> String.Empty Then
                                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                        record.SetKey(setting)
                                        record.SetSecondaryText(StringTable.egs(-1389011720))
                                        record.SetText(dtcMessage)
                                        hasStatusError = True
                                        RaiseItemReady(Me, record)
                                    ElseIf hasStatusError Then
                                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                        record.SetKey(setting)
                                        record.SetSecondaryText(StringTable.egs(-1388861529))
                                        record.SetText(String.Empty)
                                        hasStatusError = False
                                        RaiseItemReady(Me, record)
                                    End If
                                Catch ex As Exception
                                End Try
                            ElseIf _useDualPass Then
                                Try
                                    ParseMultiFrame(value, rawWord, rpm, signedTenths, rawByte, volts, lastByte)
                                Catch ex As Exception
                                    ' Exceptions that reach here, such as those ParseTextStream
                                    ' rethrows, are shown in the ActiveConfig status text and do
                                    ' not stop the scan.
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011781) & ex.Message
                                End Try
                            ElseIf _useExtendedPass Then
                                Try
                                    ParseExtendedFrame(value, rawWord, rpm, signedTenths, rawByte, volts, scaledValue, lastByte)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011799) & ex.Message
                                End Try
                            ElseIf _useDataSet Then
                                Try
                                    ' Text mode at 9600; the slow and fast text modes below call
                                    ' the same parser at 19200 and 115200.
                                    ParseTextStream(value, 9600)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011901) & ex.Message
                                End Try
                            ElseIf _useSlowBaud Then
                                Try
                                    ParseTextStream(value, 19200)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011901) & ex.Message
                                End Try
                            ElseIf _useFastBaud Then
                                Try
                                    ParseTextStream(value, 115200)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011901) & ex.Message
                                End Try
                            ElseIf _useBlockRead Then
                                Try
                                    ParseLegacyFrame(value, data, dataCount, blockMessage)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011855) & ex.Message
                                End Try
                            ElseIf _devicePoll Then
                                Try
                                    ' Blocks for five seconds on every call, as WaitForData does.
                                    WaitForData(value)
                                Catch ex As Exception
                                    ScanUtilities.ActiveConfig.GetStatusText().Text = StringTable.egs(-1389011857) & ex.Message
                                End Try
                            End If
                            ' Stop-command items are emitted with whatever value the parser left:
                            ' -999 keeps the last text and -998 shows as 0.
                            GoTo EmitValue
                        End If

                        If setting.IsPauseCommand AndAlso setting.ElementName = StringTable.egs(-1389011941) AndAlso (_readB Or _bypass) Then
                            ' Reads the first payload word stored by the last status parse; with
                            ' dataCount 0 the item keeps its last text.
                            If dataCount > 0 Then value = data(0) Else value = -999
                            GoTo EmitValue
                        End If
                        If setting.IsPauseCommand AndAlso setting.ElementName = StringTable.egs(-1389011956) AndAlso (_readB Or _bypass) Then
                            ' Takes the status value from the last ParseStatusFrame call, which is
                            ' -998 when that frame had no payload.
                            value = responseValue
                            GoTo EmitValue
                        End If
                        ' The number after a string-table prefix in the element name is a 1-based
                        ' word index, so a suffix of 3 reads data(2). The word is used raw or as
                        ' the argument to the item's expression, and a bad index or failed
                        ' evaluation leaves -999.
                        If setting.IsPauseCommand AndAlso setting.ElementName.StartsWith(StringTable.egs(-1389011907)) AndAlso (_readB Or _bypass) Then
                            Try
                                If dataCount > 0 Then
                                    If setting.IsZeroExpression Then
                                        value = data(Convert.ToInt32(setting.ElementName.Replace(StringTable.egs(-1389011907), String.Empty)) - 1)
                                    Else
                                        value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(data(Convert.ToInt32(setting.ElementName.Replace(StringTable.egs(-1389011907), String.Empty)) - 1))))
                                    End If
                                End If
                            Catch ex As Exception
                                value = -999
                            End Try
                            GoTo EmitValue
                        End If

                        ' Reset-command items take one of the seven values decoded by the last
                        ' ParseMultiFrame or ParseExtendedFrame call, matched by element name.
                        ' scaledValue changes only in extended mode.
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389011922) Then
                            value = rawWord
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389007238) Then
                            value = signedTenths
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389010989) Then
                            value = rpm
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389011004) Then
                            value = rawByte
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389010999) Then
                            value = volts
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389010952) Then
                            value = scaledValue
                            GoTo EmitValue
                        End If
                        If setting.IsResetCommand AndAlso setting.ElementName = StringTable.egs(-1389010965) Then
                            value = lastByte
                            GoTo EmitValue
                        End If

                        ' Items with the stop prefix go to the auxiliary device when one is
                        ' selected. The channel lookup runs once, on the first read, while Mode is
                        ' 0 and Kind is None.
                        If setting.HasStopPrefix AndAlso DeviceState.AuxDeviceIndex >= 0 Then
                            Try
                                If setting.Mode = 0 AndAlso setting.Kind = DeviceState.LookupResult.None Then
                                    DeviceState.LookupChannel(setting.ElementName, setting.Mode, setting.Kind)
                                    ' A name the device does not know throws here, and the handler
                                    ' below reports it before releasing the device handle.
                                    If setting.Kind = DeviceState.LookupResult.NotFound Then Throw New Exception(StringTable.egs(-1389011045) & setting.ElementName & StringTable.egs(-1389011009))
                                End If
                                Dim deviceMessage As String = String.Empty
                                DeviceState.ReadChannel(setting.Mode, setting.Kind, value, deviceMessage)
                                ' Device messages use the same error and clear reporting as the
                                ' stop-command parsers.
                                If deviceMessage <> String.Empty Then
                                    If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                    record.SetKey(setting)
                                    record.SetSecondaryText(StringTable.egs(-1389011083))
                                    record.SetText(deviceMessage)
                                    hasStatusError = True
                                    RaiseItemReady(Me, record)
                                ElseIf hasStatusError Then
                                    If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                    record.SetKey(setting)
                                    record.SetSecondaryText(StringTable.egs(-1388861529))
                                    record.SetText(String.Empty)
                                    hasStatusError = False
                                    RaiseItemReady(Me, record)
                                End If
                            Catch ex As Exception
                                ' Any device error is reported as a record, the device handle is
                                ' released and cleared, and the item reads -998, which is emitted
                                ' as 0.
                                If record Is Nothing Then record = New DataRecord() Else record.Reset()
                                record.SetKey(setting)
                                record.SetSecondaryText(StringTable.egs(-1389011089))
                                record.SetText(ex.Message)
                                RaiseItemReady(Me, record)
                                Try
                                    NativeApi.LastStatus = NativeApi.ReleaseHandle(DeviceState.DeviceHandle)
                                Catch ex2 As Exception
                                Finally
                                    ' DeviceState.DeviceHandle is cleared in Finally even when the call
                                    ' that uses it throws.
                                    DeviceState.DeviceHandle = 0
                                End Try
                                value = -998
                            End Try
                            GoTo EmitValue
                        End If

                        ' MUTII and OBDI items send hex commands and read the reply through
                        ' _readIntGetter. Start-command items skip the send and only compute from
                        ' the current read.
                        If GetProtocol() = MainForm2.Protocol.MUTII OrElse GetProtocol() = MainForm2.Protocol.OBDI Then
                            If Not setting.IsStartCommand Then
                                ' Two fixed commands send a string-table prefix, the item
                                ' description and the command, then ask _pairSender for 7 or 8
                                ' bytes with 6 already sent.
                                If setting.GetCommand() = StringTable.egs(-1388843421) Then
                                    SendHexCommand(StringTable.egs(-1388866706) & setting.Description & StringTable.egs(-1388843421), 12)
                                    _pairSender.Invoke(7, 6)
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                    GoTo EmitValue
                                End If
                                If setting.GetCommand() = StringTable.egs(-1389033110) Then
                                    SendHexCommand(StringTable.egs(-1388866706) & setting.Description & StringTable.egs(-1389033110), 12)
                                    _pairSender.Invoke(8, 6)
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                    GoTo EmitValue
                                End If
                                If setting.Filter <> String.Empty Then
                                    ' For this protocol name the command text goes through
                                    ' ParseHexByte and MainForm2.FormatHex before it is sent.
                                    If _protocolName = StringTable.egs(-1388861666) Then
                                        SendHexCommand(MainForm2.FormatHex(ParseHexByte(setting.GetCommand())), 12)
                                    Else
                                        SendHexCommand(setting.GetCommand(), 12)
                                    End If
                                    ' Each half is sent, _resetAction runs, and _readIntGetter
                                    ' supplies one byte. The two bytes are combined as high * 256
                                    ' + low, so 2 and 10 give 522, and the result is passed to
                                    ' _byteWriter before the expression is evaluated.
                                    _resetAction.Invoke()
                                    Dim highByte As Integer = _readIntGetter.Invoke()
                                    If _protocolName = StringTable.egs(-1388861666) Then
                                        SendHexCommand(MainForm2.FormatHex(ParseHexByte(setting.Filter)), 12)
                                    Else
                                        SendHexCommand(setting.Filter, 12)
                                    End If
                                    _resetAction.Invoke()
                                    Dim lowByte As Integer = _readIntGetter.Invoke()
                                    _byteWriter.Invoke(256 * highByte + lowByte)
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                    GoTo EmitValue
                                End If
                                ' For multi-byte replies, DefaultCount + 1 bytes are requested and
                                ' each indexed placeholder in the expression is replaced by the
                                ' matching element of _arrayGetter; DefaultCount 2 fills
                                ' placeholders 0 and 1.
                                If setting.DefaultCount <> 1 Then
                                    If _protocolName = StringTable.egs(-1388861666) Then
                                        SendHexCommand(MainForm2.FormatHex(ParseHexByte(setting.GetCommand())), 12)
                                    Else
                                        SendHexCommand(setting.GetCommand(), 12)
                                    End If
                                    ' While Flags is 2 or less, a failed request increments it and
                                    ' jumps back to Retry to resend. The fourth attempt runs
                                    ' unguarded, so its failure ends the scan.
                                    If PassThruApi.Flags <= 2 Then
                                        Try
                                            _requestSender.Invoke(setting.DefaultCount + 1)
                                        Catch ex As Exception
                                            PassThruApi.Flags = CUInt(PassThruApi.Flags + 1)
                                            GoTo Retry
                                        End Try
                                    Else
                                        _requestSender.Invoke(setting.DefaultCount + 1)
                                    End If
                                    Dim expression As String = setting.GetExpression()
                                    For index As Integer = 0 To setting.DefaultCount - 1
                                        expression = Replace(expression, StringTable.egs(-1388875709) & CStr(index) & StringTable.egs(-1388914786), CStr(_arrayGetter.Invoke()(index)))
                                    Next
                                    value = CDbl(ScanUtilities.EvaluateExpression(expression, row, _readIntGetter.Invoke()))
                                    GoTo EmitValue
                                End If
                                ' For long MUTII commands only a fixed command is sent and 2 bytes
                                ' are requested; value stays -999, so the item keeps its last
                                ' text.
                                If setting.GetCommand().Length > 2 AndAlso GetProtocol() = MainForm2.Protocol.MUTII Then
                                    SendHexCommand(StringTable.egs(-1388867954), 12)
                                    If PassThruApi.Flags <= 2 Then
                                        Try
                                            _requestSender.Invoke(2)
                                        Catch ex As Exception
                                            PassThruApi.Flags = CUInt(PassThruApi.Flags + 1)
                                            GoTo Retry
                                        End Try
                                    Else
                                        _requestSender.Invoke(2)
                                    End If
                                    GoTo EmitValue
                                End If
                                If _protocolName = StringTable.egs(-1388861666) Then
                                    SendHexCommand(MainForm2.FormatHex(ParseHexByte(setting.GetCommand())), 12)
                                Else
                                    SendHexCommand(setting.GetCommand(), 12)
                                End If
                                If PassThruApi.Flags <= 2 Then
                                    Try
                                        _requestSender.Invoke(2)
                                    Catch ex As Exception
                                        PassThruApi.Flags = CUInt(PassThruApi.Flags + 1)
                                        GoTo Retry
                                    End Try
                                Else
                                    _requestSender.Invoke(2)
                                End If
                                ' Two commands have their byte remapped through the lookup tables
                                ' and written back with _byteWriter before the value is computed.
                                If setting.GetCommand() = StringTable.egs(-1388840694) Then
                                    _byteWriter.Invoke(currentRDRPtoTemp(_readIntGetter.Invoke()))
                                ElseIf setting.GetCommand() = StringTable.egs(-1388866695) Then
                                    _byteWriter.Invoke(currentRDRPtoOBDPIDConversion(_readIntGetter.Invoke()))
                                End If
                            End If
                            ' The value comes from the first of these that applies: the raw byte,
                            ' the item's own GetValue, the expression with the source placeholder
                            ' filled, or the plain expression.
                            If setting.IsZeroExpression Then
                                value = _readIntGetter.Invoke()
                            ElseIf setting.IsParsed Then
                                value = setting.GetValue(_readIntGetter.Invoke())
                            ElseIf setting.GetExpression().Contains(StringTable.egs(-1388875709)) AndAlso setting.GetExpression().Contains(StringTable.egs(-1389012832)) Then
                                Dim text As String = setting.GetExpression()
                                Try
                                    Dim sourceValue As Integer = CInt(_sourceTextGetter.Invoke())
                                    text = Replace(text, StringTable.egs(-1389012832), sourceValue.ToString())
                                Catch ex As Exception
                                    text = Replace(text, StringTable.egs(-1389012832), StringTable.egs(-1388858959))
                                End Try
                                value = CDbl(ScanUtilities.EvaluateExpression(text, row, _readIntGetter.Invoke()))
                            Else
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                            End If
                            GoTo EmitValue
                        End If

                        ' CAN items build a request from the address, wait for a matching reply,
                        ' and assemble canValue from the reply bytes. Commands containing one
                        ' string-table text skip all of this and reuse canValue.
                        If GetProtocol() = MainForm2.Protocol.CAN Then
                            If Not setting.GetCommand().Contains(StringTable.egs(-1389008455)) Then
                                Dim address As String
                                Dim byteCount As Integer
                                ' A non-empty Prefix overrides the command, and Limit then serves
                                ' as the byte count.
                                If setting.Prefix.Length > 0 Then
                                    address = setting.Prefix
                                    byteCount = setting.Limit
                                Else
                                    address = setting.GetCommand()
                                    byteCount = setting.DefaultCount
                                End If
                                Dim dtcCode As String = String.Empty
                                Dim response(11) As Integer
                                Dim request As String = String.Empty
                                ' The text after the first three characters holds two numbers
                                ' split by '-'. For an address whose text there is 12-1, the
                                ' request is dtcCodes(12) and the reply byte offset is 1. A code
                                ' already in dtcCache sends nothing.
                                If address.StartsWith(StringTable.egs(-1388861692)) AndAlso address.Length >= 4 Then
                                    dtcCode = dtcCodes(Convert.ToInt32(address.Substring(3).Split("-"c)(0)))
                                    If dtcCode <> String.Empty AndAlso dtcCache.ContainsKey(dtcCode) Then
                                    ElseIf dtcCode.Length > 4 Then
                                        request = dtcCode
                                    Else
                                        request = StringTable.egs(-1388866744) & dtcCode
                                    End If
                                ElseIf address.StartsWith(StringTable.egs(-1388874137)) Then
                                    ' Another address prefix sends a fixed text, the address, and
                                    ' the byte count formatted with a string-table format.
                                    ' Single-byte replies for this prefix are read at index 6
                                    ' instead of 7.
                                    request = StringTable.egs(-1389011186) & address & byteCount.ToString(StringTable.egs(-1388867321))
                                ElseIf address.Length = 4 Then
                                    ' Plain addresses choose the request form by length. Four
                                    ' characters get one prefix, three use their first two
                                    ' characters, two are used whole, and any other length gets a
                                    ' third prefix.
                                    request = StringTable.egs(-1388866744) & address
                                ElseIf address.Length = 3 Then
                                    request = StringTable.egs(-1389011137) & address.Substring(0, 2)
                                ElseIf address.Length = 2 Then
                                    request = StringTable.egs(-1389011137) & address
                                Else
                                    request = StringTable.egs(-1389011158) & address
                                End If
                                If Not (dtcCode <> String.Empty AndAlso dtcCache.ContainsKey(dtcCode)) Then
                                    SendHexCommand(request, 12)
                                    ' Up to 20 reads look for the expected reply bytes. If none
                                    ' matches, the request is sent once more for another 20 reads
                                    ' before the item gives up with -999.
                                    Dim attempts As Integer = 20
                                    Try
                                        WaitForResponse(StringTable.egs(-1388866695), StringTable.egs(-1388866793), StringTable.egs(-1388866695), StringTable.egs(-1388843416), attempts)
                                    Catch ex As Exception
                                        Try
                                            SendHexCommand(request, 12)
                                            WaitForResponse(StringTable.egs(-1388866695), StringTable.egs(-1388866793), StringTable.egs(-1388866695), StringTable.egs(-1388843416), attempts)
                                        Catch ex2 As Exception
                                            value = -999
                                            ' This one command is locked and disabled after both
                                            ' tries fail, so later loops skip it.
                                            If setting.GetCommand() = StringTable.egs(-1389011235) Then
                                                setting.IsLocked = True
                                                setting.IsEnabled = False
                                            End If
                                            GoTo EmitValue
                                        End Try
                                    End Try
                                    ' Stores a copy of the first 12 reply values, fetched element
                                    ' by element through _arrayGetter, under the request code.
                                    If dtcCode <> String.Empty Then
                                        For k As Integer = 0 To 11
                                            response(k) = _arrayGetter.Invoke()(k)
                                        Next
                                        dtcCache(dtcCode) = response
                                    End If
                                End If
                                Dim offset As Integer
                                If dtcCode <> String.Empty Then
                                    ' The second number after '-' is the byte offset into the
                                    ' response.
                                    offset = Convert.ToInt32(address.Substring(3).Split("-"c)(1))
                                Else
                                    offset = 0
                                End If
                                canValue = 0
                                ' Single-byte values come from index 7 plus the offset, or from
                                ' index 6 for the alternate prefix.
                                If byteCount = 1 Then
                                    If dtcCode <> String.Empty AndAlso dtcCache.ContainsKey(dtcCode) Then
                                        canValue = dtcCache(dtcCode)(7 + offset)
                                    ElseIf address.StartsWith(StringTable.egs(-1388874137)) Then
                                        canValue = _arrayGetter.Invoke()(6)
                                    Else
                                        canValue = _arrayGetter.Invoke()(7 + offset)
                                    End If
                                ElseIf Not setting.IsValid Then
                                    If dtcCode <> String.Empty AndAlso dtcCache.ContainsKey(dtcCode) Then
                                        For k As Integer = 0 To byteCount - 1
                                            canValue += Math.Pow(2, k * 8) * dtcCache(dtcCode)(7 + offset + (byteCount - 1) - k)
                                        Next
                                    ElseIf address.StartsWith(StringTable.egs(-1388874137)) Then
                                        For k As Integer = 0 To byteCount - 1
                                            canValue += Math.Pow(2, k * 8) * _arrayGetter.Invoke()(6 + offset + (byteCount - 1) - k)
                                        Next
                                    Else
                                        For k As Integer = 0 To byteCount - 1
                                            canValue += Math.Pow(2, k * 8) * _arrayGetter.Invoke()(7 + offset + (byteCount - 1) - k)
                                        Next
                                    End If
                                End If
                                ' IsAbsolute reads the value as two's complement for 1, 2 or 4
                                ' bytes, so 200 becomes -56 and 40000 becomes -25536. Other widths
                                ' stay unsigned.
                                If setting.IsAbsolute Then
                                    If byteCount = 1 And canValue > 127 Then
                                        canValue -= 256
                                    ElseIf byteCount = 2 And canValue > 32767 Then
                                        canValue -= 65536
                                    ElseIf byteCount = 4 And canValue > 2147483647.0 Then
                                        canValue -= 4294967296.0
                                    End If
                                End If
                            End If
                            ' canValue is used raw when there is no expression and either no
                            ' template or a template equal to one string-table text. Otherwise the
                            ' first that applies is used: GetValue, the template then the
                            ' expression, the bit-range rules, or the expression.
                            If setting.IsZeroExpression AndAlso setting.Template.Length = 0 Then
                                value = canValue
                            ElseIf setting.IsZeroExpression AndAlso setting.Template = StringTable.egs(-1388889598) Then
                                value = canValue
                            ElseIf setting.IsParsed Then
                                value = setting.GetValue(CInt(canValue))
                            ElseIf setting.Template.Length > 0 Then
                                ' The template is evaluated first, and its result, converted with
                                ' CInt, feeds the item's expression when it has one.
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.Template, row, CInt(canValue)))
                                If Not setting.IsZeroExpression AndAlso setting.GetExpression().Length > 0 Then value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(value)))
                            ElseIf setting.IsValid Then
                                Dim expression As String = setting.GetExpression()
                                Dim replaced As String = String.Empty
                                Dim bits As UInteger = 0
                                If expression.Contains(StringTable.egs(-1388875709)) Then
                                    Dim pattern As New Regex(StringTable.egs(-1388914708), RegexOptions.Singleline)
                                    Dim matches As MatchCollection = pattern.Matches(expression)
                                    For Each match As Match In matches
                                        If match.Groups(0).Value <> String.Empty Then
                                            Try
                                                bits = CUInt((row(Replace(Replace(match.Groups(0).Value, StringTable.egs(-1388875709), String.Empty), StringTable.egs(-1388914786), String.Empty)) >> setting.RangeLength) And (Math.Pow(2, setting.RangeEnd) - 1))
                                            Catch ex As Exception
                                                ScanUtilities.WriteErrorLog(StringTable.egs(-1389011249), CStr(StringTable.egs(-1389011231) & setting.RangeLength & StringTable.egs(-1388891842) & setting.RangeEnd & StringTable.egs(-1389011315) & row(Replace(Replace(match.Groups(0).Value, StringTable.egs(-1388875709), String.Empty), StringTable.egs(-1388914786), String.Empty)) & StringTable.egs(-1389011269) & setting.ElementName), String.Empty, String.Empty)
                                            End Try
                                            Try
                                                replaced = Replace(setting.GetExpression(), match.Groups(0).Value & setting.MatchText, bits.ToString())
                                            Catch ex As Exception
                                                ScanUtilities.WriteErrorLog(StringTable.egs(-1389011249), StringTable.egs(-1389011281) & match.Groups(0).Value & setting.MatchText & StringTable.egs(-1389011332) & bits.ToString() & StringTable.egs(-1389011269) & setting.ElementName, String.Empty, String.Empty)
                                            End Try
                                            Exit For
                                        End If
                                    Next
                                End If
                                If bits = 0 AndAlso (replaced.EndsWith(StringTable.egs(-1389006960)) OrElse replaced.EndsWith(StringTable.egs(-1389012803))) Then
                                    value = 0
                                ElseIf setting.IsLeadingRange Then
                                    value = bits * 0.1953125 - 25
                                ElseIf setting.IsTrailingRange Then
                                    value = bits * 1.5625
                                ElseIf setting.IsFixedRange Then
                                    value = bits * 7.8125
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(replaced, row, CInt(bits)))
                                End If
                            ElseIf Not setting.ContainsPlaceholder Then
                                ' An expression without a placeholder is evaluated with 0 as its
                                ' argument.
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, 0))
                            Else
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(canValue)))
                            End If
                            GoTo EmitValue
                        End If

                        ' Chrysler items request one byte while retries remain. On failure a fixed
                        ' command is sent and, after a 1 ms delay, the item retries from Retry.
                        ' Once three retries are used, the request asks for 2 bytes and is
                        ' unguarded.
                        If GetProtocol() = MainForm2.Protocol.Chrysler Then
                            SendHexCommand(setting.GetCommand(), 12)
                            If PassThruApi.Flags <= 2 Then
                                Try
                                    _requestSender.Invoke(1)
                                Catch ex As Exception
                                    PassThruApi.Flags = CUInt(PassThruApi.Flags + 1)
                                    SendHexCommand(StringTable.egs(-1388868031), 12)
                                    DelayMilliseconds(1)
                                    GoTo Retry
                                End Try
                            Else
                                _requestSender.Invoke(2)
                            End If
                            If setting.IsZeroExpression Then
                                value = _readIntGetter.Invoke()
                            ElseIf setting.IsParsed Then
                                value = setting.GetValue(_readIntGetter.Invoke())
                            Else
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                            End If
                            GoTo EmitValue
                        End If

                        ' DSM items pause ScanUtilities.SampleIndex milliseconds before each send
                        ' and take the reply byte at index 4 of _arrayGetter, writing it through
                        ' _byteWriter before the value is computed.
                        If GetProtocol() = MainForm2.Protocol.DSM Then
                            If setting.Filter <> String.Empty Then
                                DelayMilliseconds(ScanUtilities.SampleIndex)
                                SendFormattedCommand(True, StringTable.egs(-1389011433) & setting.GetCommand(), True, 6)
                                ' Two sends give the high and low halves, which are combined as
                                ' high * 256 + low.
                                Dim highByte As Integer = _arrayGetter.Invoke()(4)
                                DelayMilliseconds(ScanUtilities.SampleIndex)
                                SendFormattedCommand(True, StringTable.egs(-1389011433) & setting.Filter, True, 6)
                                Dim lowByte As Integer = _arrayGetter.Invoke()(4)
                                _byteWriter.Invoke(256 * highByte + lowByte)
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                            ElseIf setting.DefaultCount <> 1 Then
                                ' Multi-byte DSM items are not read; the -999 keeps their last
                                ' text.
                                value = -999
                            ElseIf setting.GetCommand().Length > 2 Then
                                DelayMilliseconds(ScanUtilities.SampleIndex)
                                ' Long commands send one fixed string-table command rather than
                                ' the item's own command.
                                SendFormattedCommand(True, StringTable.egs(-1389011428), True, 6)
                                _byteWriter.Invoke(_arrayGetter.Invoke()(4))
                                If setting.IsZeroExpression Then
                                    value = _readIntGetter.Invoke()
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                End If
                            Else
                                DelayMilliseconds(ScanUtilities.SampleIndex)
                                SendFormattedCommand(True, StringTable.egs(-1389011433) & setting.GetCommand(), True, 6)
                                _byteWriter.Invoke(_arrayGetter.Invoke()(4))
                                If setting.GetCommand() = StringTable.egs(-1388840694) Then
                                    _byteWriter.Invoke(currentRDRPtoTemp(_readIntGetter.Invoke()))
                                ElseIf setting.GetCommand() = StringTable.egs(-1388866695) Then
                                    _byteWriter.Invoke(currentRDRPtoOBDPIDConversion(_readIntGetter.Invoke()))
                                End If
                                If setting.IsZeroExpression Then
                                    value = _readIntGetter.Invoke()
                                ElseIf setting.IsParsed Then
                                    value = setting.GetValue(_readIntGetter.Invoke())
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                End If
                            End If
                        ElseIf GetProtocol() = MainForm2.Protocol.SSM AndAlso _protocolName.Contains(StringTable.egs(-1388861659)) Then
                            If setting.Filter <> String.Empty Then
                                ' Command and filter are each left-padded with zeros to six
                                ' characters after a string-table header, so a command 1A becomes
                                ' 00001A.
                                _headerSender.Invoke(StringTable.egs(-1389011453) & setting.GetCommand().PadLeft(6, "0"c) & setting.Filter.PadLeft(6, "0"c))
                                _wordReader.Invoke(13)
                                If setting.IsZeroExpression Then
                                    ' The two bytes are combined as byte 1 * 256 + byte 2.
                                    ' Example: 2 and 10 give 522.
                                    value = _arrayGetter.Invoke()(1) * 256 + _arrayGetter.Invoke()(2)
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _arrayGetter.Invoke()(1) * 256 + _arrayGetter.Invoke()(2)))
                                End If
                            Else
                                _headerSender.Invoke(StringTable.egs(-1389011453) & setting.GetCommand().PadLeft(6, "0"c))
                                ' A single address asks _wordReader for 10 and uses reply byte 1;
                                ' the two-address form above asks for 13 and combines bytes 1 and
                                ' 2.
                                _wordReader.Invoke(10)
                                If setting.IsZeroExpression Then
                                    value = _arrayGetter.Invoke()(1)
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _arrayGetter.Invoke()(1)))
                                End If
                            End If
                        ElseIf GetProtocol() = MainForm2.Protocol.SSM Then
                            If setting.Filter <> String.Empty Then
                                ' Plain SSM items send through _tripleSender with fixed first and
                                ' last texts; a single address is left-padded to four characters.
                                _tripleSender.Invoke(StringTable.egs(-1388863989), setting.GetCommand() & setting.Filter, StringTable.egs(-1388881255))
                                If setting.IsZeroExpression Then
                                    value = _readIntGetter.Invoke()
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                End If
                            Else
                                _tripleSender.Invoke(StringTable.egs(-1388863989), setting.GetCommand().PadLeft(4, "0"c), StringTable.egs(-1388881255))
                                If setting.IsZeroExpression Then
                                    value = _readIntGetter.Invoke()
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, _readIntGetter.Invoke()))
                                End If
                            End If
                        ElseIf GetProtocol() = MainForm2.Protocol.OBDII Then
                            ' This fixed command sends a fixed formatted request expecting 10
                            ' reply bytes and evaluates the expression with 0.
                            If setting.GetCommand().Length >= 4 AndAlso setting.GetCommand() = StringTable.egs(-1389008455) Then
                                SendFormattedCommand(True, StringTable.egs(-1388871375), True, 10)
                                value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, 0))
                            Else
                                Dim pid As String
                                Dim pidLength As Integer
                                If setting.Prefix.Length > 0 Then
                                    pid = setting.Prefix
                                    pidLength = setting.Limit
                                Else
                                    pid = setting.GetCommand()
                                    pidLength = setting.DefaultCount
                                End If
                                ' Sends a string-table prefix and the first two characters of the
                                ' pid with a checksum, expecting 6 + pidLength reply bytes.
                                SendFormattedCommand(True, StringTable.egs(-1388868533) & pid.Substring(0, 2), True, 6 + pidLength)
                                If pidLength = 4 AndAlso pid.Length = 2 Then
                                    ' Two-byte replies are combined as byte 5 * 256 + byte 6. The
                                    ' three-character form tested next uses bytes 7 and 8 instead.
                                    value = _arrayGetter.Invoke()(5) * 256 + _arrayGetter.Invoke()(6)
                                ElseIf pidLength = 2 AndAlso pid.Length = 2 Then
                                    ' pidLength 2 uses the same two-byte form: bytes 11 and 32
                                    ' give 11 * 256 + 32 = 2848.
                                    value = _arrayGetter.Invoke()(5) * 256 + _arrayGetter.Invoke()(6)
                                ElseIf pidLength = 4 AndAlso pid.Length = 3 AndAlso pid.Substring(2, 1) = StringTable.egs(-1388850674) Then
                                    value = _arrayGetter.Invoke()(7) * 256 + _arrayGetter.Invoke()(8)
                                ElseIf pidLength >= 2 AndAlso pid.Length = 3 Then
                                    Select Case pid.Substring(2, 1)
                                        Case StringTable.egs(-1389005702)
                                            value = _arrayGetter.Invoke()(5)
                                        Case StringTable.egs(-1388850634)
                                            value = _arrayGetter.Invoke()(6)
                                        Case StringTable.egs(-1388850674)
                                            value = _arrayGetter.Invoke()(7)
                                        Case StringTable.egs(-1389006301)
                                            value = _arrayGetter.Invoke()(8)
                                        Case StringTable.egs(-1389011402)
                                            value = _arrayGetter.Invoke()(7)
                                        Case Else
                                            value = -999
                                    End Select
                                Else
                                    ' Any other pid shape uses reply byte 5 alone.
                                    value = _arrayGetter.Invoke()(5)
                                End If
                                ' Without an expression or template, or with that one template
                                ' text, the raw reply value is kept unchanged.
                                If setting.IsZeroExpression AndAlso setting.Template.Length = 0 Then
                                ElseIf setting.IsZeroExpression AndAlso setting.Template = StringTable.egs(-1388889598) Then
                                ElseIf setting.IsParsed Then
                                    value = setting.GetValue(CInt(value))
                                ElseIf setting.Template.Length > 0 Then
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.Template, row, CInt(value)))
                                    If Not setting.IsZeroExpression AndAlso setting.GetExpression().Length > 0 Then value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(value)))
                                Else
                                    value = CDbl(ScanUtilities.EvaluateExpression(setting.GetExpression(), row, CInt(value)))
                                End If
                            End If
                        End If
' Emit step for every enabled item, read or skipped. -998 is shown and stored as 0, -999 changes
' nothing, and any other value becomes the new stored text.
EmitValue:
                        If Double.IsNaN(value) Then value = 0
                        If Double.IsInfinity(value) Then value = 0
                        If record Is Nothing Then record = New DataRecord() Else record.Reset()
                        record.SetKey(setting)
                        If Not GetCancelled() Then
                            If value = -999 Then
                            ElseIf value = -998 Then
                                value = 0
                                setting.Key = CStr(0)
                                record.SetGridText(value.ToString())
                            Else
                                setting.Key = value.ToString()
                                record.SetGridText(value.ToString())
                            End If
                            ' Makes the same _endCycle call and builds the same stream text as
                            ' RunStreamLoop.
                            _endCycle.Invoke()
                            If _queueSizeGetter.Invoke() > 0 Then
                                record.SetStreamText(StringTable.egs(-1388919889) & CStr(_counterGetter.Invoke()) & StringTable.egs(-1389012971) & CStr(_queueSizeGetter.Invoke()) & StringTable.egs(-1389012963))
                            Else
                                record.SetStreamText(StringTable.egs(-1388919889) & CStr(_counterGetter.Invoke()) & StringTable.egs(-1388891509))
                            End If
                            RaiseItemReady(Me, record)
                            ' Lets pending window messages run between item reads.
                            Application.DoEvents()
                        End If
AfterRead:
                        If setting.GetCommand() = StringTable.egs(-1388860185) AndAlso setting.Key = String.Empty Then value = 0
                        ' -999 falls back to the last stored text and -998 to 0 before the value
                        ' goes into the row, the CSV line and the alarms.
                        If value = -999 Then
                            value = CDbl(setting.Key)
                        ElseIf value = -998 Then
                            value = 0
                        End If
                        If setting.IsEnabled Then row(setting.ElementName) = value
                        If _recordEnabled Then
                            If Not setting.IsLooped Then
                                If setting.IsEnabled Then
                                    line.Append(StringTable.egs(-1388891842) & Replace(value.ToString(), StringTable.egs(-1388891842), StringTable.egs(-1388895021)))
                                Else
                                    line.Append(StringTable.egs(-1388891842))
                                End If
                            End If
                        End If
                        ' Each alarm index listed on the item checks this value as soon as it is
                        ' read. Custom alarms, by contrast, see the whole row at the end of the
                        ' loop.
                        If setting.IsEnabled AndAlso setting.Indices IsNot Nothing AndAlso setting.Indices.Length > 0 Then
                            For alarmIndex As Integer = 0 To setting.Indices.Length - 1
                                Dim alarm As EvteTo.Alarm = ScanUtilities.Alarms.Item(setting.Indices(alarmIndex))
                                alarm.CheckValue(value)
                            Next
                        End If
                    Next
                    ' At loop end, when _stateGetter returns 2 outside replay and before finish,
                    ' MUTII sends the current code from _currentCodeGetter and appends the code
                    ' and its reply to the CSV line. When the state test fails, an empty field is
                    ' appended instead.
                    If _stateGetter.Invoke() = 2 And Not _flagGetter.Invoke() And Not GetFinished() Then
                        If GetProtocol() = MainForm2.Protocol.MUTII AndAlso (CInt(_canOnly) Or _stateGetter.Invoke()) <> 0 Then
                            SendHexCommand(_currentCodeGetter.Invoke(), 12)
                            _resetAction.Invoke()
                            line.Append(StringTable.egs(-1388891842) & _currentCodeGetter.Invoke() & StringTable.egs(-1388878583) & _readIntGetter.Invoke().ToString())
                            ' The reply is also reported through the record left from the last
                            ' emitted item, with a third text built from a string-table format.
                            record.SetThirdText(String.Format(StringTable.egs(-1389011394), _readIntGetter.Invoke().ToString(StringTable.egs(-1388867321))))
                            RaiseItemReady(Me, record)
                        End If
                    Else
                        line.Append(StringTable.egs(-1388891842))
                    End If
                    ' Clock, time and elapsed values are built as in RunStreamLoop.
                    Dim clockText As String = Format(Now, StringTable.egs(-1388866815))
                    Dim timeText As String = Format(Now, StringTable.egs(-1388866754))
                    If Not QueryPerformanceCounter(counter) Then
                        RaiseError(Me, New ErrorArgs(New Exception(StringTable.egs(-1389012991)), False))
                        Return
                    End If
                    Dim elapsed As Double = Math.Round((counter - ScanUtilities.PerfCounter) / ScanUtilities.PerfFrequency, 5)
                    If _recordEnabled And _csvWriter IsNot Nothing AndAlso Not GetCancelled() Then
                        _lockAction.Invoke()
                        csvWriter = TextWriter.Synchronized(_csvWriter)
                        csvWriter.WriteLine(CStr(_sampleCounter.Invoke()) & StringTable.egs(-1388891842) & clockText & StringTable.egs(-1388891842) & timeText & StringTable.egs(-1388891842) & Replace(elapsed.ToString(), StringTable.egs(-1388891842), StringTable.egs(-1388895021)) & StringTable.egs(-1388891842) & line.ToString())
                        If _sampleCounter.Invoke() Mod 4000 = 0 Then csvWriter.Flush()
                    End If
                    row(StringTable.egs(-1388879524)) = _sampleCounter.Invoke()
                    row(StringTable.egs(-1388879494)) = clockText
                    row(StringTable.egs(-1388879511)) = timeText
                    ' During replay the elapsed column is copied from the recorded row, so
                    ' replayed logs keep their recorded timing.
                    If replaying Then
                        row(StringTable.egs(-1388879552)) = replayRow(StringTable.egs(-1388879552))
                    Else
                        row(StringTable.egs(-1388879552)) = elapsed.ToString()
                    End If
                    _rowSink.Invoke(row)
                    record = New DataRecord()
                    record.SetRow(row)
                    ' After finishing, each row is delayed 5 ms before the sinks receive it.
                    If GetFinished() Then Thread.Sleep(5)
                    _sendSink.Invoke(record)
                    _itemSink.Invoke(record)
                    _sendSink2.Invoke(record)
                    For Each alarm As EvteTo.Alarm In ScanUtilities.Alarms
                        If alarm.optCustomAlarm AndAlso alarm.AlarmEnabled Then alarm.Trigger(row)
                    Next
                End While
                ' A last flush writes out lines buffered since the previous 4000-sample flush. The
                ' wrapper exists only if at least one line was written during this scan.
                If _recordEnabled And _csvWriter IsNot Nothing AndAlso csvWriter IsNot Nothing Then csvWriter.Flush()
                RaiseStatus(Me, New ScanDoneArgs(_scanMode))
            Catch ex As Exception
                If ex.Message.StartsWith(StringTable.egs(-1389012002)) Then MsgBox(StringTable.egs(-1389011977))
                RaiseError(Me, New ErrorArgs(ex, New ScanDoneArgs(_scanMode)))
            Finally
                ' Closes the verbose log and clears the field, so the next RunScan opens a new
                ' writer.
                If _debugWriter IsNot Nothing Then
                    _debugWriter.Flush()
                    _debugWriter.Close()
                    _debugWriter = Nothing
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills two bytes with non-zero random values from the system's cryptographic generator and
    ''' returns the second, giving 1 to 255.
    ''' </summary>
    Public Shared Function NextRandomByte() As Integer
        Dim buffer(1) As Byte
        RandomNumberGenerator.Create().GetNonZeroBytes(buffer)
        Return buffer(1)
    End Function

    ''' <summary>
    ''' On every call, opens a fixed file under ScanUtilities.LogFolder, appends one line and closes
    ''' it.
    ''' </summary>
    Private Sub AppendToLogFile(ByVal text As String)
        Dim writer As New StreamWriter(ScanUtilities.LogFolder & StringTable.egs(-1388866598), True)
        writer.WriteLine(text)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Requests up to attempts replies of 12 bytes and accepts the first one whose bytes 2 and 3,
    ''' formatted with a string-table format, equal either expected pair. An attempts value of 0 or
    ''' less throws at once without sending a request.
    ''' </summary>
    Private Sub WaitForResponse(ByVal expected1 As String, ByVal expected2 As String, ByVal alternate1 As String, ByVal alternate2 As String, ByVal attempts As Integer)
        Dim found As Boolean = False
        For attempt As Integer = 1 To attempts
            _requestSender.Invoke(12)
            If (_arrayGetter.Invoke()(2).ToString(StringTable.egs(-1388867321)) = expected1 AndAlso _arrayGetter.Invoke()(3).ToString(StringTable.egs(-1388867321)) = expected2) OrElse _
               (_arrayGetter.Invoke()(2).ToString(StringTable.egs(-1388867321)) = alternate1 AndAlso _arrayGetter.Invoke()(3).ToString(StringTable.egs(-1388867321)) = alternate2) Then
                found = True
                Exit For
            End If
        Next
        If Not found Then Throw New Exception(StringTable.egs(-1388866023))
    End Sub

    ''' <summary>
    ''' Single-pair form of WaitForResponse, with the same retry and failure behaviour.
    ''' </summary>
    Private Sub WaitForReply(ByVal expected1 As String, ByVal expected2 As String, ByVal attempts As Integer)
        Dim found As Boolean = False
        For attempt As Integer = 1 To attempts
            _requestSender.Invoke(12)
            If _arrayGetter.Invoke()(2).ToString(StringTable.egs(-1388867321)) = expected1 AndAlso _arrayGetter.Invoke()(3).ToString(StringTable.egs(-1388867321)) = expected2 Then
                found = True
                Exit For
            End If
        Next
        If Not found Then Throw New Exception(StringTable.egs(-1388866023))
    End Sub

    ''' <summary>
    ''' Converts text with CInt after a fixed string-table prefix; callers pass it two-character
    ''' slices or whole command text. Text that CInt cannot read throws InvalidCastException.
    ''' </summary>
    Public Shared Function ParseHexByte(ByVal text As String) As Integer
        Return CInt(StringTable.egs(-1388889550) & text)
    End Function

    ''' <summary>
    ''' Turns a command given as character pairs into bytes and writes it by the path that
    ''' ScanUtilities.LeftPanelState selects. Direct mode uses NativeApi.WriteBytes; the
    ''' pass-through modes use a PassThruApi Ioctl followed by WriteMsgs. Each pair goes through
    ''' ParseHexByte, so the command needs an even length; an odd length reads past its end and
    ''' throws. Other panel states send nothing.
    ''' </summary>
    Public Sub SendHexCommand(ByVal command As String, ByVal length As Integer)
        If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.UsbDirect Then
            If GetProtocol() = MainForm2.Protocol.DSM OrElse GetProtocol() = MainForm2.Protocol.OBDII Then
                ' CInt of length / 2 rounds halves to even, but with an even length the result is
                ' exact: 8 characters make 4 bytes.
                Dim byteCount As Integer = CInt(command.Length / 2)
                Dim bytes(byteCount - 1) As Byte
                Dim written As Integer
                Dim writtenAll As Integer
                DelayMilliseconds(ScanUtilities.SampleIndex)
                For i As Integer = 0 To command.Length - 1 Step 2
                    bytes(CInt(i / 2)) = CByte(ParseHexByte(CStr(command(i)) & CStr(command(i + 1))))
                    ' With SampleTotal above 0, each byte is written alone after a pause of
                    ' SampleTotal milliseconds. Otherwise the whole buffer is written once after
                    ' the loop. A non-zero status throws ApplicationException.
                    If ScanUtilities.SampleTotal > 0 Then
                        DelayMilliseconds(ScanUtilities.SampleTotal)
                        NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, bytes(CInt(i / 2)), 1, written)
                        If NativeApi.LastStatus <> 0 Then Throw New ApplicationException(StringTable.egs(-1388867474) & NativeApi.LastStatus.ToString())
                    End If
                Next
                If ScanUtilities.SampleTotal = 0 Then
                    NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, bytes(0), byteCount, writtenAll)
                    If NativeApi.LastStatus <> 0 Then Throw New ApplicationException(StringTable.egs(-1388867474) & NativeApi.LastStatus.ToString())
                End If
            Else
                Dim byteCount As Integer = CInt(command.Length / 2)
                Dim bytes(byteCount - 1) As Byte
                Dim written As Integer
                For i As Integer = 0 To command.Length - 1 Step 2
                    bytes(CInt(i / 2)) = CByte(ParseHexByte(CStr(command(i)) & CStr(command(i + 1))))
                Next
                NativeApi.LastStatus = NativeApi.WriteBytes(NativeApi.DeviceHandle, bytes(0), byteCount, written)
                ' Status 4 and any other non-zero status raise the same message.
                If NativeApi.LastStatus = 4 Then Throw New ApplicationException(StringTable.egs(-1389011422) & NativeApi.LastStatus.ToString() & StringTable.egs(-1388891509))
                If NativeApi.LastStatus <> 0 Then Throw New ApplicationException(StringTable.egs(-1389011422) & NativeApi.LastStatus.ToString() & StringTable.egs(-1388891509))
            End If
        Else
            Dim inputValue As UInteger
            Dim outputValue As UInteger
            ' CAN pass-through frames use a fixed 12-byte payload, so a command longer than 24
            ' characters overflows it and throws. Interval is fixed at 12, and ClientId is passed
            ' as the last WriteMsgs argument.
            If ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru AndAlso GetProtocol() = MainForm2.Protocol.CAN Then
                Dim message As PassThruApi.TxMessage
                message.Protocol = 5UI
                message.Flags = 0UI
                message.Timeout = 0UI
                message.Count = 0UI
                message.Interval = 12UI
                message.Reserved = 0UI
                Dim payload(11) As Byte
                For i As Integer = 0 To command.Length - 1 Step 2
                    payload(CInt(i / 2)) = CByte(ParseHexByte(CStr(command(i)) & CStr(command(i + 1))))
                Next
                message.Payload = payload
                Dim messageCount As UInteger = 1UI
                inputValue = 0UI
                outputValue = 0UI
                ' Ioctl code 8 is issued before every write, and its result, like the write's, is
                ' stored in PassThruApi.DeviceId.
                PassThruApi.DeviceId = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8UI, inputValue, outputValue)
                ' A cancelled scan returns between the Ioctl and the write, so nothing is sent.
                If GetCancelled() Then Return
                PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, message, messageCount, CUInt(PassThruApi.ClientId))
            ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru AndAlso GetProtocol() = MainForm2.Protocol.ISO15765 Then
                Dim message As PassThruApi.TxMessage
                ' ISO15765 frames use a payload of exactly length bytes and set Interval to that
                ' length; every call in this class passes 12.
                message.Protocol = 6UI
                message.Flags = 1UI
                message.Timeout = 0UI
                message.Count = 1UI
                message.Interval = CUInt(length)
                message.Reserved = 0UI
                Dim payload(length - 1) As Byte
                For i As Integer = 0 To command.Length - 1 Step 2
                    payload(CInt(i / 2)) = CByte(ParseHexByte(CStr(command(i)) & CStr(command(i + 1))))
                Next
                message.Payload = payload
                Dim messageCount As UInteger = 1UI
                outputValue = 0UI
                inputValue = 0UI
                PassThruApi.DeviceId = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8UI, outputValue, inputValue)
                PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, message, messageCount, 1000UI)
            ElseIf ScanUtilities.LeftPanelState = ScanUtilities.PanelState.PassThru Then
                Dim message As PassThruApi.TxMessage
                ' Other pass-through protocols use a 12-byte payload, and Interval is replaced by
                ' the command's byte count below.
                message.Protocol = 3UI
                message.Flags = 1UI
                message.Timeout = 0UI
                message.Count = 1UI
                message.Interval = 1UI
                message.Reserved = 0UI
                Dim byteCount As Integer = CInt(command.Length / 2)
                Dim payload(11) As Byte
                For i As Integer = 0 To command.Length - 1 Step 2
                    payload(CInt(i / 2)) = CByte(ParseHexByte(CStr(command(i)) & CStr(command(i + 1))))
                Next
                message.Payload = payload
                ' Overwrites the Interval of 1 set above with the actual byte count, so 8
                ' characters give 4.
                message.Interval = CUInt(byteCount)
                Dim messageCount As UInteger = 1UI
                outputValue = 0UI
                inputValue = 0UI
                PassThruApi.DeviceId = PassThruApi.PassThruIoctl(PassThruApi.ChannelCount, 8UI, outputValue, inputValue)
                PassThruApi.DeviceId = PassThruApi.PassThruWriteMsgs(PassThruApi.ChannelCount, message, messageCount, 1000UI)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a command from an optional string-table prefix, the body and an optional checksum of
    ''' everything before it, then sends it. When a reply is expected, it asks _pairSender for sent
    ''' + replyLength bytes with the sent count passed as well. An 8-character command with
    ''' replyLength 6 gives 4 sent bytes and a call with 10 and 4.
    ''' </summary>
    Public Sub SendFormattedCommand(ByVal withPrefix As Boolean, ByVal body As String, ByVal withChecksum As Boolean, ByVal replyLength As Integer)
        Dim command As String = Nothing
        If withPrefix Then command = StringTable.egs(-1388866788)
        command &= body
        ' The checksum is computed by ChecksumAscii over the prefix and body and appended with a
        ' string-table format; commands longer than 26 characters give checksum 0.
        If withChecksum Then command &= ChecksumAscii(command).ToString(StringTable.egs(-1388867321))
        SendHexCommand(command, 12)
        Dim sentBytes As Integer = CInt(command.Length / 2)
        If replyLength > 0 Then _pairSender.Invoke(sentBytes + replyLength, sentBytes)
    End Sub

    ''' <summary>
    ''' Busy-waits on the performance counter for milliseconds divided by ScanUtilities.ScaleFactor,
    ''' sleeping 1 ms at a time while at least five ticks remain. Each call also refreshes
    ''' ScanUtilities.PerfFrequency, which the loops use for elapsed time. A failed timer call shows
    ''' a message box and ends the wait.
    ''' </summary>
    Public Sub DelayMilliseconds(ByVal milliseconds As Long)
        Dim ok As Boolean = QueryPerformanceFrequency(ScanUtilities.PerfFrequency)
        If Not ok Then
            MessageBox.Show(StringTable.egs(-1388888687))
        Else
            ' At a frequency of 10,000,000, 5 ms with ScaleFactor 1 waits 50,000 ticks, and
            ' ScaleFactor 2 halves that to 25,000. Zero milliseconds returns without waiting.
            Dim ticks As Long = ScanUtilities.PerfFrequency * milliseconds
            ticks = CLng(ticks / (1000 * ScanUtilities.ScaleFactor))
            Dim start As Long
            ok = QueryPerformanceCounter(start)
            If Not ok Then
                MessageBox.Show(StringTable.egs(-1388888747))
            Else
                Dim elapsed As Long = 0
                While elapsed < ticks
                    If ticks - elapsed >= 5 Then Thread.Sleep(1)
                    Dim current As Long
                    ok = QueryPerformanceCounter(current)
                    If Not ok Then
                        MessageBox.Show(StringTable.egs(-1388888747))
                        Exit While
                    End If
                    elapsed = current - start
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums up to 13 two-character values of text, each converted by ParseHexByte, and keeps the
    ''' low eight bits; values 1, 2 and 255 sum to 258, giving 2. Text longer than 26 characters
    ''' skips the sum, and the function returns its default of 0. The arithmetic runs on late-bound
    ''' Object locals.
    ''' </summary>
    Public Function ChecksumAscii(ByVal text As String) As Integer
        Dim values(13) As Object
        Dim index As Object
        Dim position As Object
        Dim sum As Object
        If Len(text) <= 26 Then
            index = 1
            For position = 1 To Len(text) Step 2
                values(CInt(index)) = ParseHexByte(Mid(text, CInt(position), 2))
                index = index + 1
            Next
            sum = 0
            For position = 1 To index - 1
                sum = sum + values(CInt(position))
            Next
            sum = sum And 255
            ChecksumAscii = CInt(sum)
        End If
    End Function

    ''' <summary>
    ''' Adds every byte and keeps the low eight bits: 200 and 100 give 300, returned as 44. An empty
    ''' array gives 0.
    ''' </summary>
    Public Function ChecksumBytes(ByVal data() As Byte) As Byte
        Dim sum As Integer
        For i As Integer = 0 To UBound(data)
            sum += data(i)
        Next
        sum = sum And 255
        Return CByte(sum)
    End Function

    ''' <summary>
    ''' Callback types for the I/O and UI hooks that the host supplies. Each Set method stores one,
    ''' and the scan loops and senders call them directly.
    ''' </summary>
    Public Delegate Function WordReader(ByVal value As Integer) As Integer
    Public Delegate Sub DiagnosticHandler(ByVal message As String, ByVal level As MainForm2.LogLevel)
    ''' <summary>
    ''' Takes the number of reply bytes to read. RunScan ignores its result text and reads the reply
    ''' through _arrayGetter and _readIntGetter.
    ''' </summary>
    Public Delegate Function RequestSender(ByVal length As Integer) As String
    Public Delegate Sub ItemSink(ByVal record As DataRecord)
    Public Delegate Sub TripleSender(ByVal first As String, ByVal second As String, ByVal third As String)
    Public Delegate Sub VoidAction()
    Public Delegate Sub AckSender(ByVal text As String, ByVal flag As Boolean)
    Public Delegate Sub ByteWriter(ByVal value As Integer)
    Public Delegate Function StateGetter() As Integer
    Public Delegate Sub ItemReadyHandler(ByVal sender As Object, ByVal e As DataRecord)
    Public Delegate Sub RefreshAction()
    Public Delegate Function TextSource(ByVal value As Integer) As String
    Public Delegate Sub ValueEventHandler(ByVal sender As Object, ByVal e As ProgressArgs)
    Public Delegate Sub ItemNotifyHandler(ByVal sender As Object, ByVal e As DataRecord)
    Public Delegate Sub StatusEventHandler(ByVal sender As Object, ByVal e As ScanDoneArgs)
    Public Delegate Sub ItemSink2(ByVal record As DataRecord)
    ''' <summary>
    ''' Receives the total byte count to read and how many of those bytes were sent, as
    ''' SendFormattedCommand passes them.
    ''' </summary>
    Public Delegate Function PairTextSource(ByVal total As Integer, ByVal sent As Integer) As String
    Public Delegate Function FlagGetter() As Boolean
    Public Delegate Function IntGetter() As Integer
    Public Delegate Sub ItemErrorHandler(ByVal sender As Object, ByVal e As DataRecord)
    Public Delegate Sub ItemSink3(ByVal record As DataRecord)
    Public Delegate Function ObjectGetter() As Object
    Public Delegate Sub TextSink(ByVal text As String)
    Public Delegate Function IndexTest(ByVal index As Integer) As Boolean
    Public Delegate Function TextGetter() As String
    Public Delegate Function RowReader() As DataRow
    Public Delegate Sub ErrorEventHandler(ByVal sender As Object, ByVal e As ErrorArgs)
    Public Delegate Function SourceTextGetter() As String
    Public Delegate Sub LockAction()
    Public Delegate Function CounterGetter() As Integer
    Public Delegate Function ArrayGetter() As Integer()
    Public Delegate Function LongGetter() As Long
    Public Delegate Sub RowSink(ByVal row As DataRow)
    ''' <summary>
    ''' Receives a baud rate; a True result makes the calling parser mark its value -998.
    ''' </summary>
    Public Delegate Function DelayCheck(ByVal baud As Integer) As Boolean
    Public Delegate Function SizeGetter() As Integer
    Public Delegate Sub ItemSink4(ByVal record As DataRecord)
End Class
