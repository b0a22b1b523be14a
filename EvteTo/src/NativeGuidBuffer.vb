' Holds a count and a pointer to contiguous unmanaged Guids. ReadGuids copies each one into a
' managed array, stepping by Guid size; a count of zero returns an empty array.
Imports System.Runtime.InteropServices

Friend Structure NativeGuidBuffer
    Public Count As Integer
    Public _buffer As IntPtr
    Public Function ReadGuids() As Guid()
        Dim guids As Guid() = New Guid(Count - 1) {}
        Dim index As Integer
        For index = 0 To Count - 1
            Dim address As IntPtr = New IntPtr(_buffer.ToInt64() + Marshal.SizeOf(GetType(Guid)) * index)
            guids(index) = CType(Marshal.PtrToStructure(address, GetType(Guid)), Guid)
        Next
        Return guids
    End Function
End Structure
