' Fills the NativeInfo object already held in ManagedValue by reading a fixed native record field
' by field. After each read, the pointer advances by the marshalled size of the type just read.
' The record is read as an Integer kind, a MediaConfig and an Integer. Then come 8
' EncoderSettings, and 8 groups that each hold 8 BoolFlags followed by 8 Point2D. A 4-byte gap, an
' Integer and 32 FilterState follow.
Imports System.Runtime.InteropServices

Friend Class NativeStructMarshaler
    Inherits NativeBufferMarshaler

    Public Sub New(ByVal cookie As String)
        MyBase.New(cookie)
    End Sub

    Public Overrides Function MarshalNativeToManaged(ByVal pNativeData As IntPtr) As Object
        ' Results are written into this object, so the method returns Nothing; ManagedValue must
        ' already hold a NativeInfo.
        Dim info As NativeInfo = TryCast(ManagedValue, NativeInfo)
        info.etv = CType(Marshal.ReadInt32(pNativeData), NativeKind)
        pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(Integer)))
        info.etw = CType(Marshal.PtrToStructure(pNativeData, GetType(MediaConfig)), MediaConfig)
        pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(MediaConfig)))
        info.etx = Marshal.ReadInt32(pNativeData)
        pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(Integer)))
        info.ety = New EncoderSettings(7) {}
        For i As Integer = 0 To 7
            info.ety(i) = CType(Marshal.PtrToStructure(pNativeData, GetType(EncoderSettings)), EncoderSettings)
            pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(EncoderSettings)))
        Next
        info.etz = New SampleArrays(7) {}
        For i As Integer = 0 To 7
            info.etz(i).Items = New BoolFlags(7) {}
            For j As Integer = 0 To 7
                info.etz(i).Items(j) = CType(Marshal.PtrToStructure(pNativeData, GetType(BoolFlags)), BoolFlags)
                pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(BoolFlags)))
            Next
            info.etz(i).Points = New Point2D(7) {}
            For j As Integer = 0 To 7
                info.etz(i).Points(j) = CType(Marshal.PtrToStructure(pNativeData, GetType(Point2D)), Point2D)
                pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(Point2D)))
            Next
        Next
        ' Skips four bytes that map to no field before the next Integer is read.
        pNativeData = New IntPtr(pNativeData.ToInt64() + 4L)
        info.eua = Marshal.ReadInt32(pNativeData)
        pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(Integer)))
        info.eub = New FilterState(31) {}
        For i As Integer = 0 To 31
            info.eub(i) = CType(Marshal.PtrToStructure(pNativeData, GetType(FilterState)), FilterState)
            pNativeData = New IntPtr(pNativeData.ToInt64() + Marshal.SizeOf(GetType(FilterState)))
        Next
        Return Nothing
    End Function

    Public Overrides Function GetNativeDataSize() As Integer
        ' Size reported to the marshaling runtime for the native buffer; it must stay in step with
        ' the reads above.
        Return 3208
    End Function

    Public Shared Function CreateMarshaler(ByVal cookie As String) As ICustomMarshaler
        Return New NativeStructMarshaler(cookie)
    End Function
End Class
