' Declares the native pass-through API and the module-wide state around it, and wraps two ioctl
' calls that need hand-built unmanaged buffers. Device and channel IDs returned by the open and
' connect calls are what the other entry points take as their first argument. Each declared native
' function returns an Int32 status, which ThrowOnError turns into an ApplicationException: it uses
' GetErrorText for most codes, and for status 7 it uses the driver's own last-error text. The
' ioctl helpers allocate CoTaskMem blocks, copy structures in with StructureToPtr, call
' PassThruIoctl and free the blocks afterwards. Because this is a Module, every public field here
' is shared by all code in the project.
Imports System.Runtime.InteropServices

Module PassThruApi

    '------------------------------------------------------------------------------------------------
    '- Global Variables
    '------------------------------------------------------------------------------------------------

    Public DeviceId As Integer
    Public ChannelId As Integer
    Public ClientId As Integer
    Public Flags As UInteger

    ''' <summary>
    ''' Mask and Pattern use the FilterMask layout that PassThruStartMsgFilter takes by reference,
    ''' so they can be passed to it directly.
    ''' </summary>
    Public Mask As FilterMask
    Public Pattern As FilterMask

    Public LastVersion As String
    Public Devices() As DeviceDescriptor
    Public Channels() As DeviceSettings
    Public Timeout As Long
    Public DeviceName As String
    Public ProtocolName As String
    Public BaudRate As Long
    Public RxCount As Long
    Public TxCount As Long
    Public ErrorCount As Long
    Public FilterCount As Long
    Public IsOpen As Boolean

    Public ChannelInfos() As ChannelInfo
    Public Timestamps() As Long
    Public LogEntries() As String

    '------------------------------------------------------------------------------------------------
    '- API, Kernel32.dll
    '------------------------------------------------------------------------------------------------

    <DllImport("kernel32.dll", EntryPoint:="LoadLibrary")>
    Public Function LoadLibrary(ByVal lpFileName As String) As IntPtr
    End Function

    ''' <summary>
    ''' lpProcName is marshaled as an ANSI string by default, which suits GetProcAddress because it
    ''' only accepts ANSI export names.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetProcAddress")>
    Public Function GetProcAddress(ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Releases a handle from LoadLibrary; the module stays loaded until every LoadLibrary call on
    ''' it has been matched by a FreeLibrary call.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FreeLibrary")>
    Public Function FreeLibrary(ByVal hModule As IntPtr) As Boolean
    End Function

    '------------------------------------------------------------------------------------------------
    '- API, op20pt32.dll, Channels (see SAEJ2534+DRAFT_10-30-2003.PDF)
    '------------------------------------------------------------------------------------------------

    Declare Function PassThruOpen Lib "op20pt32.DLL" (<MarshalAs(UnmanagedType.LPStr)> ByVal pName As String, <Out()> ByRef pDeviceID As UInt32) As Int32
    ''' <summary>
    ''' Declare functions bind to the DLL on their first call, so a missing DLL shows up as a
    ''' DllNotFoundException at that point, not when the program starts.
    ''' </summary>
    Declare Function PassThruClose Lib "op20pt32.DLL" (ByVal DeviceID As UInt32) As Int32
    ''' <summary>
    ''' The channel ID written to pChannelID is the handle that the disconnect, read, write,
    ''' periodic, filter and ioctl calls take as ChannelID.
    ''' </summary>
    Declare Function PassThruConnect Lib "op20pt32.DLL" (ByVal DeviceID As UInt32, ByVal ProtocolID As UInt32, ByVal Flags As UInt32, ByVal BaudRate As UInt32, <Out()> ByRef pChannelID As UInt32) As Int32
    Declare Function PassThruDisconnect Lib "op20pt32.DLL" (ByVal ChannelID As UInt32) As Int32
    ''' <summary>
    ''' pMsg refers to a single Message by reference, so the managed side offers room for only one
    ''' message per call; pNumMsgs goes both in and out.
    ''' </summary>
    Declare Function PassThruReadMsgs Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, <Out()> ByRef pMsg As Message, <[In](), Out()> ByRef pNumMsgs As UInt32, ByVal Timeout As UInt32) As Int32
    ''' <summary>
    ''' TxMessage is passed by reference without Out, so its header and its fixed 12-byte payload
    ''' are copied to native memory before the call.
    ''' </summary>
    Declare Function PassThruWriteMsgs Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByRef pMsg As TxMessage, <[In](), Out()> ByRef pNumMsgs As UInt32, ByVal Timeout As UInt32) As Int32
    ''' <summary>
    ''' The ID returned in pMsgID is the value that PassThruStopPeriodicMsg expects as MsgID.
    ''' </summary>
    Declare Function PassThruStartPeriodicMsg Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByRef pMsg As TxMessage, ByRef pMsgID As UInt32, ByVal TimeInterval As UInt32) As Int32
    Declare Function PassThruStopPeriodicMsg Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal MsgID As UInt32) As Int32
    ''' <summary>
    ''' The mask and pattern are passed as FilterMask structures, while the flow-control argument is
    ''' a plain UInt32 passed by value.
    ''' </summary>
    Declare Function PassThruStartMsgFilter Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal FilterType As UInt32, ByRef pMaskMsg As FilterMask, ByRef pPatternMsg As FilterMask, ByVal FlowControlMsg As UInt32, <Out()> ByRef pFilterID As UInt32) As Int32
    Declare Function PassThruStopMsgFilter Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal FilterID As UInt32) As Int32
    Declare Function PassThruSetProgrammingVoltage Lib "op20pt32.DLL" (ByVal DeviceID As UInt32, ByVal PinNumber As UInt32, ByVal Voltage As UInt32) As Int32

    '------------------------------------------------------------------------------------------------
    '- API, op20pt32.dll, General (see SAEJ2534+DRAFT_10-30-2003.PDF)
    '------------------------------------------------------------------------------------------------

    Declare Function PassThruReadVersion Lib "op20pt32.DLL" (ByVal DeviceID As UInt32, ByVal pFirmwareVersion As String, ByVal pDllVersion As String, ByVal pApiVersion As String) As Int32
    ''' <summary>
    ''' The string must already be sized, as ThrowOnError does with Space(80), so that the driver
    ''' has a buffer to write into.
    ''' </summary>
    Declare Function PassThruGetLastError Lib "op20pt32.DLL" (ByVal pErrorDescription As String) As Int32
    ''' <summary>
    ''' All four overloads bind to the same entry point; the argument types at each call site choose
    ''' which marshaling layout is used for pInput and pOutput.
    ''' </summary>
    Declare Function PassThruIoctl Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal IoctlID As UInt32, ByRef pInput As UInt32, <Out()> ByRef pOutput As UInt32) As Int32
    Declare Function PassThruIoctl Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal IoctlID As UInt32, ByRef pInput As IoctlRequest, <Out()> ByRef pOutput As UInt32) As Int32
    Declare Function PassThruIoctl Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal IoctlID As UInt32, ByRef pInput As PointerBuffer, <Out()> ByRef pOutput As PointerBuffer) As Int32
    Declare Function PassThruIoctl Lib "op20pt32.DLL" (ByVal ChannelID As UInt32, ByVal IoctlID As UInt32, ByRef pInput As PointerBuffer, <Out()> ByRef pOutput As VersionPair) As Int32

    ''' <summary>
    ''' ChannelCount and ConnectCount both start at zero.
    ''' </summary>
    Public ChannelCount As UInteger = 0

    Public ConnectCount As UInteger = 0

    ''' <summary>
    ''' In VB the array bound is the upper index, so this table has 17 slots, numbered 0 to 16.
    ''' </summary>
    Public ProtocolSettingsTable(16) As ProtocolSettings

    ''' <summary>
    ''' MessageFilters, FilterEntries and FilterEnabled each have 10 slots, numbered 0 to 9, so one
    ''' index lines up across all three.
    ''' </summary>
    Public MessageFilters(9) As MessageFilter

    Public FilterEntries(9) As FilterEntry

    Public FilterEnabled(9) As Boolean

    '==================================================================================================
    '== Low-level functions (device info)
    '==================================================================================================

    '------------------------------------------------------------------------------------------------
    '- Write an option to the device
    '------------------------------------------------------------------------------------------------
    Function SetIoctlValue(ByVal channelId As Integer, ByVal parameter As Integer, ByVal value As Integer) As Integer

        'Set the input data

        Dim config As UintPair

        ' parameter and value are Integers assigned to UInteger fields, so a negative argument
        ' raises OverflowException under default overflow checking. For example, parameter 5 and
        ' value 10 give Duration 5 and Period 10.
        config.Duration = parameter
        config.Period = value

        'Note: We are using a pointer to the SConfig(0) structure. 
        Dim configPtr As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(config))
        ' Copies the 8-byte UintPair into the new block; fDeleteOld is False because the block
        ' holds nothing yet.
        Marshal.StructureToPtr(config, configPtr, False)

        Dim request As IoctlRequest
        ' RequestId is set to 1 and sent alongside a pointer to a single UintPair.
        request.RequestId = 1
        request.Input = configPtr

        'Call the function

        Dim channel As UInteger = channelId
        ' This passes ioctl ID 2, and the IoctlRequest and UInteger arguments select the second
        ' PassThruIoctl overload.
        Dim ioctlId As Integer = 2
        Dim output As UInteger = 0

        ' configPtr is freed as soon as this call returns, so the driver may read it only while
        ' the call is running.
        Dim result As Integer = PassThruIoctl(channel, ioctlId, request, output)

        'Clean-up

        Marshal.FreeCoTaskMem(configPtr)

        ' The raw status is returned without being checked, so callers decide whether to pass it
        ' to ThrowOnError.
        Return result

    End Function

    '==================================================================================================
    '== Low-level functions (ECU communication)
    '==================================================================================================

    '------------------------------------------------------------------------------------------------
    '- Read parameter ID from an ECU
    '------------------------------------------------------------------------------------------------
    Function ReadIoctlByte(ByVal channelId As UInteger, ByVal value As UInteger, ByRef result As VersionPair) As Integer

        'Set the input data

        Dim input As PointerBuffer = Nothing

        ' value is narrowed to a Byte, so anything above 255 raises OverflowException. The block
        ' is sized from the UInteger, which is four bytes, and StructureToPtr writes the single
        ' byte at its start.
        Dim inputByte As Byte = value
        Dim inputPtr As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(value))
        Marshal.StructureToPtr(inputByte, inputPtr, False)

        ' A Length of 1 tells the driver that one byte is waiting at DataPointer.
        input.Length = 1
        input.DataPointer = inputPtr

        'Get the output data

        Dim output As PointerBuffer = Nothing

        Dim outputPtr As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(result))
        ' The caller's current result is copied into the two-byte VersionPair block, so the block
        ' begins with those values.
        Marshal.StructureToPtr(result, outputPtr, False)

        ' Length starts at 0; output is passed by reference and marked Out, so the driver may
        ' rewrite both Length and DataPointer.
        output.Length = 0
        output.DataPointer = outputPtr

        'Call the function

        Dim status As Integer = PassThruIoctl(channelId, 4, input, output)

        ' The result is read from output.DataPointer as it is after the call, which is outputPtr
        ' unless the driver replaced it; Major and Minor come from the first two bytes.
        result = Marshal.PtrToStructure(output.DataPointer, GetType(VersionPair))

        'Clean-up

        Marshal.FreeCoTaskMem(inputPtr)
        ' Both blocks are freed only after result has been copied out, so the read above must stay
        ' before this step.
        Marshal.FreeCoTaskMem(outputPtr)

        'Finish

        Return status

    End Function

    '==================================================================================================
    '== Functions (error handling)
    '==================================================================================================

    '------------------------------------------------------------------------------------------------
    '- Remove the null value at the end
    '------------------------------------------------------------------------------------------------
    Function TrimNullString(ByVal text As String) As String

        ' Cuts at the first Chr(0). For example, "AB" followed by two nulls gives index 2 and
        ' returns "AB"; a null at index 0 returns an empty string; no null gives -1 and the text
        ' is returned unchanged. A Nothing argument raises NullReferenceException.
        Dim index As Long = text.IndexOf(Chr(0))

        If index > 0 Then
            Return text.Substring(0, index)
        ElseIf index = 0 Then
            Return String.Empty
        Else
            Return text
        End If

    End Function

    '------------------------------------------------------------------------------------------------
    '- Raise an error exception
    '------------------------------------------------------------------------------------------------
    Sub ThrowOnError(ByVal errorCode As Integer, ByVal context As String)

        ' Status 0 returns without doing anything, and every other status throws.
        If errorCode = 0 Then
            'No error
        ElseIf errorCode = 7 Then

            ' The 80-space string is the buffer that PassThruGetLastError fills; Trim then strips
            ' the spaces left over after the driver's text.
            Dim description As String = Space(80)

            PassThruGetLastError(description)

            ' The message is built as the caller's context, then a fixed separator from the string
            ' table, then the driver's description.
            Throw New ApplicationException(context & StringTable.egs(-1388891874) & description.Trim())

        Else
            ' Every nonzero status other than 7 uses the same format, but the text comes from the
            ' fixed table in GetErrorText instead of from the driver.
            Throw New ApplicationException(context & StringTable.egs(-1388891874) & GetErrorText(errorCode))
        End If

    End Sub

    '------------------------------------------------------------------------------------------------
    '- Return error description based on error code
    '------------------------------------------------------------------------------------------------
    Function GetErrorText(ByVal errorCode As Integer) As String

        ' Statuses 0 to 26 each map to their own string-table entry, and anything else falls
        ' through to Case Else.
        Select Case errorCode
            Case 0
                Return StringTable.egs(-1389009808)
            Case 1
                Return StringTable.egs(-1389009824)
            Case 2
                Return StringTable.egs(-1389009896)
            Case 3
                Return StringTable.egs(-1389009859)
            Case 4
                Return StringTable.egs(-1389008929)
            Case 5
                Return StringTable.egs(-1389008916)
            Case 6
                Return StringTable.egs(-1389009010)
            Case 7
                Return StringTable.egs(-1389008986)
            Case 8
                Return StringTable.egs(-1389009065)
            Case 9
                Return StringTable.egs(-1389009034)
            Case 10
                Return StringTable.egs(-1389009052)
            Case 11
                Return StringTable.egs(-1389009122)
            Case 12
                Return StringTable.egs(-1389009090)
            Case 13
                Return StringTable.egs(-1389009193)
            Case 14
                Return StringTable.egs(-1389009204)
            Case 15
                Return StringTable.egs(-1389009180)
            Case 16
                Return StringTable.egs(-1389009253)
            Case 17
                Return StringTable.egs(-1389009230)
            Case 18
                Return StringTable.egs(-1389009236)
            Case 19
                Return StringTable.egs(-1389009342)
            Case 20
                Return StringTable.egs(-1389009284)
            Case 21
                Return StringTable.egs(-1389009387)
            Case 22
                Return StringTable.egs(-1389009397)
            Case 23
                Return StringTable.egs(-1389009361)
            Case 24
                Return StringTable.egs(-1389008443)
            Case 25
                Return StringTable.egs(-1389008386)
            Case 26
                Return StringTable.egs(-1389008491)
            Case Else
                ' Here & converts the number to text, so status 40 gives the fixed prefix followed
                ' by "40", and a negative status keeps its minus sign.
                Return StringTable.egs(-1389008503) & errorCode
        End Select

    End Function

    '------------------------------------------------------------------------------------------------
    '- Structures
    '------------------------------------------------------------------------------------------------

    Public Structure PointerBuffer

        ''' <summary>
        ''' Structures default to sequential layout, so the length comes before the pointer in the
        ''' form that the PassThruIoctl overloads send.
        ''' </summary>
        Public Length As UInteger
        Public DataPointer As IntPtr

    End Structure

    Public Structure ReadVersionInfo

        Public DeviceName As String
        Public ProtocolName As String
        Public Version As String
        Public Vendor As String
        Public Serial As String
        Public Description As String

    End Structure

    Public Structure ProtocolSettings

        Public Name As String
        Public Speed As Long
        Public Values() As Long
        Public Minimum As Long
        Public Maximum As Long
        Public [Default] As Long
        Public Enabled As Boolean

    End Structure

    Public Structure ConfigEntry

        Public Code As Byte
        Public Text As String

    End Structure

    Public Structure LogRecord

        Public Start As Long
        Public [End] As Long
        Public Label As String
        Public Unit As String
        Public Valid As Boolean
        Public Count As Long

    End Structure

    Public Structure SessionState

        Public Id As Long
        Public Active As Boolean
        Public Offsets() As Long
        Public Entries() As StatusText
        Public Low As Long
        Public High As Long
        Public Total As Long

    End Structure

    ''' <summary>
    ''' Same shape as PointerBuffer, but with a count field; SetIoctlValue fills it with a count of
    ''' 1 and a pointer to a UintPair.
    ''' </summary>
    Public Structure IoctlRequest

        Public RequestId As UInteger
        Public Input As IntPtr

    End Structure

    ''' <summary>
    ''' Six UInteger header fields followed by an inline 120-byte array make 144 bytes, so one
    ''' message cannot carry more than 120 data bytes.
    ''' </summary>
    Public Structure Message

        '- Header
        Public Protocol As UInteger
        Public RxStatus As UInteger
        Public TxFlags As UInteger
        Public Timestamp As UInteger
        Public DataSize As UInteger
        Public ExtraDataIndex As UInteger
        '- Payload
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=120)> Public RawData() As Byte

    End Structure

    ''' <summary>
    ''' This is the element type of Channels; it nests timing, filter, log and session structures
    ''' that are only ever held in managed memory.
    ''' </summary>
    Public Structure DeviceSettings

        Public Name As String
        Public Speed As Long
        Public Vendor As String
        Public Baud As Long
        Public Version As String
        Public Firmware As String
        Public Serial As String
        Public Connected As Boolean
        Public Enabled As Boolean
        Public Timeout As Long
        Public [ReadOnly] As Boolean
        Public Secure As Boolean
        Public Pins() As TimingConfig
        Public Filters() As MessageFilter
        Public Entries() As FilterEntry
        Public Messages() As ConfigEntry
        Public Channels() As ChannelInfo
        Public Rate As Long
        Public Interval As Long
        Public Timing As LogRecord
        Public Window As SessionState
        Public Comment As String

    End Structure

    Public Structure TimingConfig

        Public Offset As Long
        Public Inverted As Boolean
        Public Latched As Boolean
        Public LowLimit As Long
        Public HighLimit As Long
        Public Ready As Boolean

    End Structure

    ''' <summary>
    ''' Two UIntegers make 8 bytes; this is the block that SetIoctlValue allocates and points the
    ''' driver to.
    ''' </summary>
    Public Structure UintPair

        Public Duration As UInteger
        Public Period As UInteger

    End Structure

    ''' <summary>
    ''' This is the element type of FilterEntries; it pairs a FilterMask with a Low/High range and a
    ''' Negated flag.
    ''' </summary>
    Public Structure FilterEntry

        Public Mask As FilterMask
        Public Low As Long
        Public High As Long
        Public Negated As Boolean

    End Structure

    ''' <summary>
    ''' This is the element type of MessageFilters, and it holds three FilterMask values together
    ''' with timeout, priority and enabled fields.
    ''' </summary>
    Public Structure MessageFilter

        Public PassMask As FilterMask
        Public PatternMask As FilterMask
        Public FlowControl As FilterMask
        Public FilterTimeout As Long
        Public Priority As Long
        Public Enabled As Boolean

    End Structure

    Public Structure DeviceDescriptor

        Public Name As String
        Public Path As String
        Public Description As String
        Public Manufacturer As String
        Public Aliases() As String
        Public Size As Long

    End Structure

    ''' <summary>
    ''' Six UInteger header fields plus an inline 12-byte payload make 36 bytes; this is the layout
    ''' that the write and periodic-message calls receive.
    ''' </summary>
    Public Structure TxMessage

        '- Header
        Public Protocol As UInteger
        Public Flags As UInteger
        Public Timeout As UInteger
        Public Count As UInteger
        Public Interval As UInteger
        Public Reserved As UInteger
        '- Payload
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Public Payload() As Byte

    End Structure

    ''' <summary>
    ''' Six UInteger fields plus 4 inline bytes make 28 bytes; the Bytes array is marshaled as
    ''' exactly 4 bytes.
    ''' </summary>
    Public Structure FilterMask

        Public Protocol As UInteger
        Public Flags As UInteger
        Public DataSize As UInteger
        Public Timestamp As UInteger
        Public ExtraFlags As UInteger
        Public Reserved As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Public Bytes() As Byte

    End Structure

    ''' <summary>
    ''' Two bytes, read back from the driver's output buffer by ReadIoctlByte.
    ''' </summary>
    Public Structure VersionPair

        Public Major As Byte
        Public Minor As Byte

    End Structure

    Public Structure StatusText

        Public IsError As Boolean
        Public Text As String

    End Structure

    ''' <summary>
    ''' This is the element type of ChannelInfos and of DeviceSettings.Channels.
    ''' </summary>
    Public Structure ChannelInfo

        Public Name As String
        Public Start As Long
        Public [End] As Long
        Public Label As String

    End Structure

End Module
