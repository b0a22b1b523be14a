' Holds four bytes laid out back to back, with no padding, for interop.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential, Pack:=1)> _
Friend Class ByteQuartet
    Public FirstByte As Byte
    Public SecondByte As Byte
    Public ThirdByte As Byte
    Public FourthByte As Byte

    Public Sub New()
    End Sub
End Class
