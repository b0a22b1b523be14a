' The program's wrapper of the FTDI D2XX library (FTD2XX.DLL): the cable's handle, the last status and its queue.
Module NativeApi

    Public DeviceHandle As Integer
    Public LastStatus As Integer
    Public BytesInUse As Integer
    Public SerialNumber As String
    Public Description As String

    Declare Function GetDeviceCount Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByRef count As Integer, ByVal unused As String, ByVal flags As Integer) As Integer
    Declare Function ListDeviceByIndex Lib "FTD2XX.DLL" Alias "FT_ListDevices" (ByVal index As Integer, ByVal text As String, ByVal flags As Integer) As Integer
    Declare Function OpenDevice Lib "FTD2XX.DLL" Alias "FT_Open" (ByVal index As Integer, ByRef handle As Integer) As Integer
    Declare Function OpenEx Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal name As String, ByVal flags As Integer, ByRef handle As Integer) As Integer
    Declare Function ReleaseHandle Lib "FTD2XX.DLL" Alias "FT_Close" (ByVal handle As Integer) As Integer
    Declare Function ResetDevice Lib "FTD2XX.DLL" Alias "FT_ResetDevice" (ByVal handle As Integer) As Integer
    Declare Function PurgeBuffers Lib "FTD2XX.DLL" Alias "FT_Purge" (ByVal handle As Integer, ByVal mask As Integer) As Integer
    Declare Function SetBaudRate Lib "FTD2XX.DLL" Alias "FT_SetBaudRate" (ByVal handle As Integer, ByVal baud As Integer) As Integer
    Declare Function SetDataCharacteristics Lib "FTD2XX.DLL" Alias "FT_SetDataCharacteristics" (ByVal handle As Integer, ByVal bits As Byte, ByVal stopBits As Byte, ByVal parity As Byte) As Integer
    Declare Function SetFlowControl Lib "FTD2XX.DLL" Alias "FT_SetFlowControl" (ByVal handle As Integer, ByVal flow As Short, ByVal xon As Byte, ByVal xoff As Byte) As Integer
    Declare Function SetTimeouts Lib "FTD2XX.DLL" Alias "FT_SetTimeouts" (ByVal handle As Integer, ByVal readMs As Integer, ByVal writeMs As Integer) As Integer
    Declare Function GetLatencyTimer Lib "FTD2XX.DLL" Alias "FT_GetLatencyTimer" (ByVal handle As Integer, ByRef ms As Byte) As Integer
    Declare Function SetLatencyTimer Lib "FTD2XX.DLL" Alias "FT_SetLatencyTimer" (ByVal handle As Integer, ByVal ms As Byte) As Integer
    Declare Function GetStatus Lib "FTD2XX.DLL" Alias "FT_GetQueueStatus" (ByVal handle As Integer, ByRef queued As Integer) As Integer
    Declare Function ReadBuffer Lib "FTD2XX.DLL" Alias "FT_Read" (ByVal handle As Integer, ByVal buffer() As Byte, ByVal count As Integer, ByRef read As Integer) As Integer
    Declare Function WriteBytes Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal handle As Integer, ByRef first As Byte, ByVal count As Integer, ByRef written As Integer) As Integer
    Declare Function WriteText Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal handle As Integer, ByVal text As String, ByVal count As Integer, ByRef written As Integer) As Integer
    Declare Function SelectPrimaryChannel Lib "FTD2XX.DLL" Alias "FT_ClrDtr" (ByVal handle As Integer) As Integer
    Declare Function SelectSecondaryChannel Lib "FTD2XX.DLL" Alias "FT_SetDtr" (ByVal handle As Integer) As Integer
    Declare Function EnableLogging Lib "FTD2XX.DLL" Alias "FT_SetRts" (ByVal handle As Integer) As Integer
    Declare Function DisableLogging Lib "FTD2XX.DLL" Alias "FT_ClrRts" (ByVal handle As Integer) As Integer

    Function SetTimeouts(ByVal readMs As Integer, ByVal writeMs As Integer) As Integer
        Return SetTimeouts(DeviceHandle, readMs, writeMs)
    End Function

    Sub QueryBuffer()
        LastStatus = GetStatus(DeviceHandle, BytesInUse)
    End Sub

    Function SetDestination(ByVal high As Integer, ByVal mid As Integer, ByVal low As Integer, ByVal name As String) As Integer
        Return (high << 16) Or (mid << 8) Or low
    End Function

    Function ReadAvailable(ByVal handle As Integer, ByVal start As Integer, ByVal count As Integer) As Integer
        Return GetStatus(handle, BytesInUse)
    End Function

    Sub ClearBuffer(ByVal count As Integer, ByVal waitMs As Integer)
        Threading.Thread.Sleep(waitMs)
    End Sub

End Module
