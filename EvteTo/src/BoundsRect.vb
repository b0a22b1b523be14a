' Four integer edges whose declared order is kept by sequential layout for marshalling.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential)>
Friend NotInheritable Class BoundsRect
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer

    Public Sub New()
    End Sub
End Class
