' Sequential layout keeps the fields in declared order, one Guid then nine Integers, so the class
' can map onto an unmanaged structure.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential)>
Friend NotInheritable Class DeviceInfo2
    Public Identifier As Guid
    Public Value1 As Integer
    Public Value2 As Integer
    Public Value3 As Integer
    Public Value4 As Integer
    Public Value5 As Integer
    Public Value6 As Integer
    Public Value7 As Integer
    Public Value8 As Integer
    Public Value9 As Integer
End Class
