Imports System.Runtime.InteropServices

Friend MustInherit Class NativeBufferMarshaler
    Implements System.Runtime.InteropServices.ICustomMarshaler

    ''' <summary>
    ''' Stored by the constructor for subclasses; nothing in this base class reads it.
    ''' </summary>
    Protected Cookie As String
    Protected ManagedValue As Object

    Public MustOverride Function GetNativeDataSize() As Int32 Implements ICustomMarshaler.GetNativeDataSize

    Public Sub New(ByVal cookieValue As String)

        Me.Cookie = cookieValue

    End Sub

    ''' <summary>
    ''' Remembers the managed object so MarshalNativeToManaged can hand back that same object, and
    ''' returns a freshly allocated native block that starts zeroed.
    ''' </summary>
    Public Overridable Function MarshalManagedToNative(ByVal managedObj As Object) As IntPtr Implements ICustomMarshaler.MarshalManagedToNative

        Me.ManagedValue = managedObj

        ' Three extra bytes let the loop zero whole 4-byte words without passing the end. For a
        ' data size of 10 it allocates 13 bytes and zeroes the words at 0, 4 and 8. A size of 0
        ' allocates 3 bytes and zeroes nothing.
        Dim size As Int32 = GetNativeDataSize() + 3
        Dim unmanagedObj As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(size)
        Dim index As Int32
        For index = 0 To size \ 4 - 1
            System.Runtime.InteropServices.Marshal.WriteInt32(unmanagedObj, index * 4, 0)
        Next index

        Return unmanagedObj

    End Function

    Public Overridable Function MarshalNativeToManaged(ByVal nativeData As IntPtr) As Object Implements ICustomMarshaler.MarshalNativeToManaged

        ' Returns the object kept by the last MarshalManagedToNative on this instance; nativeData
        ' is not read.
        Return Me.ManagedValue

    End Function

    Public Overridable Sub CleanUpNativeData(ByVal nativeData As IntPtr) Implements ICustomMarshaler.CleanUpNativeData

        ' Frees a block from AllocCoTaskMem and skips a zero pointer.
        If nativeData <> IntPtr.Zero Then
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(nativeData)
        End If

    End Sub

    Public Overridable Sub CleanUpManagedData(ByVal managedObj As Object) Implements ICustomMarshaler.CleanUpManagedData

        Me.ManagedValue = Nothing

    End Sub

End Class
