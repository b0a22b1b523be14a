''' <summary>
''' Checks whether the native device is open and opens it when it is not. IsDeviceOpen treats any
''' positive NativeApi.DeviceHandle as open. EnsureDeviceOpen otherwise calls NativeApi.OpenDevice,
''' stores its status in NativeApi.LastStatus and logs a string-table message whatever the outcome.
''' It reports success only for status 0.
''' </summary>
Friend NotInheritable Class InitializationGuard

    Public Function IsDeviceOpen() As Boolean
        If NativeApi.DeviceHandle > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function EnsureDeviceOpen() As Boolean
        If IsDeviceOpen() = True Then
            Return True
        Else
            Dim elapsed_ms As Integer = 0
            NativeApi.LastStatus = NativeApi.OpenDevice(elapsed_ms, NativeApi.DeviceHandle)
            ProgressLogger.GetInstance().AppendMessage(StringTable.GetString(-1388897429))
            If NativeApi.LastStatus = 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class
