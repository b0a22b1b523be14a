' Sequential layout keeps the fields in declaration order for marshalling to native code;
' HeaderOwner and HeaderProvider each define only None, equal to zero.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential)> _
Friend NotInheritable Class InteropHeader
    Public Size As Integer
    Public Owner As HeaderOwner
    Public Provider As HeaderProvider
    Public Kind As Integer
    Public Started As Long
    Public Finished As Long
    Public Count As Integer
    Public Handle As IntPtr
    Public Buffer As IntPtr
    Public Status As Integer
End Class

Friend Enum HeaderOwner As Integer
    None = 0
End Enum

Friend Enum HeaderProvider As Integer
    None = 0
End Enum
