' Managed mirror of a DVD karaoke attribute block, laid out sequentially with 1-byte packing and a
' fixed 32-byte marshaled size.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential, Pack:=1, Size:=32)>
Friend NotInheritable Class KaraokeHeader
    Public Version As Byte
    Public IsFirstTrack As Boolean
    Public IsLastTrack As Boolean
    Public Assignment As DirectShowLib.Dvd.DvdKaraokeAssignment
    ''' <summary>
    ''' Marshaled inline as exactly eight 16-bit values.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8, ArraySubType:=UnmanagedType.I2)> Public Contents() As DirectShowLib.Dvd.DvdKaraokeContents
End Class
