' Unpacks a 16-bit value: the low three bits give the block type and the upper thirteen give the
' length.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential, Pack:=2)> _
Friend Structure PackedHeader2
    Public Packed As Short

    Public Function GetBlockType() As Short
        Return CShort(Packed And 7)
    End Function

    Public Function GetBlockLength() As Short
        Return CShort((Packed And 65528) >> 3)
    End Function
End Structure
