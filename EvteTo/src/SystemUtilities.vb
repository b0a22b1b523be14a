' Provides byte-array helpers for copying, filling and comparing ranges, a wait timed by the
' performance counter, and DirectShow helpers that pick one of a filter's pins by direction, name,
' category GUID or connection state. Each pin finder fetches pins one at a time and releases every
' pin it passes over. It releases the enumerator in Finally and hands back the chosen pin
' unreleased, so the caller owns it. HResultChecker turns negative HRESULTs into exceptions.
' PinInfoHelper frees the filter reference held in a PinInfo and reads a pin's category through
' IKsPropertySet.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DirectShowLib

Module SystemUtilities

    Friend CurrentTimer As MainForm5
    Friend TimerReady As Boolean

    Private Declare Auto Function QueryPerformanceCounter Lib "kernel32.dll" (ByRef lpPerformanceCount As Long) As Boolean
    Private Declare Auto Function QueryPerformanceFrequency Lib "kernel32.dll" (ByRef lpFrequency As Long) As Boolean

    ''' <summary>
    ''' Copies Length bytes from Source(Ssource...) to Destination(Ddest...), for example Ddest 4,
    ''' Ssource 0, Length 3 copies Source(0..2) into Destination(4..6); there is no bounds check, so
    ''' a range past either array throws IndexOutOfRangeException, and a Length of 0 copies nothing
    ''' and returns -1 instead of 0.
    ''' </summary>
    Public Function CopyRange(ByRef Destination() As Byte, ByVal Ddest As UInt32, ByRef Source() As Byte, ByVal Ssource As UInt32, ByVal Length As Integer) As Integer
        If Length = 0 Then Return (-1)

        ' The loop bound is converted to UInt32, so a negative Length makes Length - 1 fail that
        ' conversion and throw before anything is copied.
        For index As UInt32 = 0 To CType(Length - 1, System.UInt32)
            Destination(index + Ddest) = Source(index + Ssource)
        Next
        Return (0)
    End Function

    ''' <summary>
    ''' Writes SetTo into Destination(address) through Destination(address + NumBytes - 1), e.g.
    ''' address 10 and NumBytes 3 fill indexes 10, 11 and 12; NumBytes of 0 or less writes nothing.
    ''' </summary>
    Public Sub FillBytes(ByRef Destination() As Byte, ByVal address As Integer, ByVal SetTo As Byte, ByVal NumBytes As Integer)
        'This sets a region of memory to a specified value
        Dim ThisByte As Integer
        For ThisByte = 0 To NumBytes - 1
            Destination(ThisByte + address) = SetTo
        Next
    End Sub

    ''' <summary>
    ''' Starts from True and flips to False at the first differing byte; arrays of different length
    ''' are False, two empty arrays are True, and a Nothing argument throws on .Length.
    ''' </summary>
    Public Function ByteArraysEqual(ByVal Memory1() As Byte, ByVal Memory2() As Byte) As Boolean
        'This function will return true if the memory is equal
        ByteArraysEqual = True

        If Memory1.Length <> Memory2.Length Then Return False

        Dim ThisByte As Integer
        For ThisByte = 0 To Memory1.Length - 1
            If (Memory1(ThisByte) <> Memory2(ThisByte)) Then

                ByteArraysEqual = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same byte-by-byte test as ByteArraysEqual; CompareSegments uses it to compare its two
    ''' buffers.
    ''' </summary>
    Friend Function ByteArraysMatch(ByVal Memory1() As Byte, ByVal Memory2() As Byte) As Boolean
        'This function will return true if the memory is equal
        ByteArraysMatch = True

        If Memory1.Length <> Memory2.Length Then Return False

        Dim ThisByte As Integer
        For ThisByte = 0 To Memory1.Length - 1
            If (Memory1(ThisByte) <> Memory2(ThisByte)) Then

                ByteArraysMatch = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Copies numbytes bytes from each array into zero-filled buffers and compares those, so
    ''' positions beyond an array's end count as 0: Memory1 {1,2}, Address1 1, numbytes 3 gives
    ''' {2,0,0}, which matches any segment {2,0,0}; numbytes 0 gives two empty buffers and returns
    ''' True.
    ''' </summary>
    Friend Function CompareSegments(ByVal Memory1() As Byte, ByVal Address1 As Integer, ByVal Memory2() As Byte, ByVal Address2 As Integer, ByVal numbytes As Integer) As Boolean

        'This function will return true if the memory is equal
        CompareSegments = True
        Dim TestMem1(numbytes - 1) As Byte
        Dim TestMem2(numbytes - 1) As Byte

        ' A start equal to the array length passes this check and yields an all-zero buffer.
        If Memory1.Length < Address1 Then Return False
        If Memory2.Length < Address2 Then Return False

        Dim ThisByte As Integer
        For ThisByte = 0 To TestMem1.Length - 1
            If Memory1.Length > (ThisByte + Address1) Then
                TestMem1(ThisByte) = Memory1(Address1 + ThisByte)
            End If
        Next

        For ThisByte = 0 To TestMem2.Length - 1
            If Memory2.Length > (ThisByte + Address2) Then
                TestMem2(ThisByte) = Memory2(Address2 + ThisByte)
            End If
        Next

        Return ByteArraysMatch(TestMem1, TestMem2)
    End Function


    ''' <summary>
    ''' Waits numseconds milliseconds by turning them into counter ticks, frequency * ms / 1000;
    ''' with a frequency of 10,000,000 and 5 ms, that is 50,000 ticks.
    ''' </summary>
    Public Sub SpinWaitMilliseconds(ByVal numseconds As Long)
        Dim OK As Boolean
        ' The frequency is queried only while the shared ScanUtilities.PerfFrequency is 0 and is
        ' then kept for later calls; if the query fails, a message is shown and the method returns
        ' without waiting.
        If ScanUtilities.PerfFrequency = 0 Then
            OK = QueryPerformanceFrequency(ScanUtilities.PerfFrequency)
            If OK = False Then
                MessageBox.Show(StringTable.GetString(-1388888687))
                Exit Sub
            End If

        End If

        Dim waitcount As Long = ScanUtilities.PerfFrequency * numseconds

        'This is divided by 1000 because it is ms
        waitcount = waitcount / 1000
        Dim t1, t2 As Long


        OK = QueryPerformanceCounter(t1)
        If OK = False Then
            MessageBox.Show(StringTable.GetString(-1388888747))
            Exit Sub
        End If
        Dim countdif As Long

        Dim i As Long = 0
        ' i holds the ticks elapsed since t1; while 5 or more ticks remain the thread sleeps 1 ms
        ' per pass, and after that it loops without sleeping to finish close to the target; a
        ' count of 0 or less ends the wait at once, and a failed counter read shows a message and
        ' stops the wait early.
        While (i < waitcount)
            'This performs a precise wait function
            countdif = waitcount - i
            If countdif < 5 Then

            Else
                Thread.Sleep(1)
            End If

            OK = QueryPerformanceCounter(t2)
            If OK = False Then
                MessageBox.Show(StringTable.GetString(-1388888747))
                Exit While
            End If
            i = t2 - t1

        End While

    End Sub


End Module

''' <summary>
''' Sequential layout keeps the two Integer fields in declared order when the object is marshaled.
''' </summary>
<StructLayout(LayoutKind.Sequential)> Friend NotInheritable Class IntPair
    Public FirstValue As Integer
    Public SecondValue As Integer
End Class

Friend NotInheritable Class UtilityHolder

    Private Sub New()
    End Sub

End Class

Friend NotInheritable Class PinLocator

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the zero-based index-th pin whose direction matches, so index 1 skips the first
    ''' match; a Nothing filter or no such pin returns Nothing.
    ''' </summary>
    Public Shared Function FindPinByDirection(ByVal pFilter As DirectShowLib.IBaseFilter, ByVal direction As PinDirection, ByVal index As Integer) As DirectShowLib.IPin
        Dim pin As DirectShowLib.IPin = Nothing
        Dim Pins(0) As DirectShowLib.IPin

        If pFilter Is Nothing Then
            Return Nothing
        End If

        Dim enumPins As DirectShowLib.IEnumPins
        ' If EnumPins fails it throws here, before the Try, so there is no enumerator to release.
        Dim hr As Integer = pFilter.EnumPins(enumPins)
        HResultChecker.ThrowExceptionOnFailure(hr)

        Try
            ' Next returns 0 while it hands back a pin; any other result ends the search.
            While enumPins.Next(1, Pins, (System.IntPtr.Zero)) = 0

                Dim pindir As PinDirection
                hr = Pins(0).QueryDirection(pindir)
                HResultChecker.ThrowExceptionOnFailure(hr)
                If pindir = direction Then
                    If index = 0 Then
                        pin = Pins(0)
                        Exit While
                    End If
                    index = (index - 1)
                End If
                ' Pins that are passed over are released here; the chosen pin leaves the loop
                ' before this line, so its reference goes to the caller.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Pins(0))
            End While

        Finally
            System.Runtime.InteropServices.Marshal.ReleaseComObject(enumPins)
        End Try
        Return pin
    End Function

    ''' <summary>
    ''' Returns the first pin whose name equals PinName under String.Equals, a case-sensitive
    ''' ordinal comparison.
    ''' </summary>
    Public Shared Function FindPinByName(ByVal pFilter As DirectShowLib.IBaseFilter, ByVal PinName As String) As DirectShowLib.IPin
        Dim pin As DirectShowLib.IPin = Nothing
        Dim Pins(0) As DirectShowLib.IPin

        If pFilter Is Nothing Then
            Return Nothing
        End If

        Dim enumPins As DirectShowLib.IEnumPins
        Dim hr As Integer = pFilter.EnumPins(enumPins)
        HResultChecker.ThrowExceptionOnFailure(hr)

        Try
            While enumPins.Next(1, Pins, (System.IntPtr.Zero)) = 0
                Dim PinInfo As DirectShowLib.PinInfo
                hr = Pins(0).QueryPinInfo(PinInfo)
                HResultChecker.ThrowExceptionOnFailure(hr)

                If String.Equals(PinInfo.Name, PinName) Then
                    ' The PinInfo holds a reference to the owning filter, so it is freed on both
                    ' the match path and the skip path.
                    PinInfoHelper.FreePinInfo(PinInfo)
                    pin = Pins(0)
                    Exit While
                End If
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Pins(0))
                PinInfoHelper.FreePinInfo(PinInfo)
            End While

        Finally
            System.Runtime.InteropServices.Marshal.ReleaseComObject(enumPins)
        End Try
        Return pin
    End Function

    ''' <summary>
    ''' Matches pins by the category GUID read through GetPinType; if that query fails, the
    ''' exception leaves the search, and Finally still releases the enumerator.
    ''' </summary>
    Public Shared Function FindPinByGuid(ByVal pFilter As DirectShowLib.IBaseFilter, ByVal PinGuid As Guid, ByVal index As Integer) As DirectShowLib.IPin
        Dim pin As DirectShowLib.IPin = Nothing
        Dim Pins(0) As DirectShowLib.IPin

        If pFilter Is Nothing Then
            Return Nothing
        End If

        Dim enumPins As DirectShowLib.IEnumPins
        Dim hr As Integer = pFilter.EnumPins(enumPins)
        HResultChecker.ThrowExceptionOnFailure(hr)

        Try
            While enumPins.Next(1, Pins, (System.IntPtr.Zero)) = 0
                If PinInfoHelper.GetPinType(Pins(0)) = PinGuid Then
                    If index = 0 Then
                        pin = Pins(0)
                        Exit While
                    End If
                    index = (index - 1)
                End If
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Pins(0))
            End While

        Finally
            System.Runtime.InteropServices.Marshal.ReleaseComObject(enumPins)
        End Try
        Return pin
    End Function

    ''' <summary>
    ''' Selects the index-th pin that is connected or disconnected, as asked, judged by the result
    ''' of ConnectedTo.
    ''' </summary>
    Public Shared Function FindPinByConnectionState(ByVal pFilter As DirectShowLib.IBaseFilter, ByVal Connected As ConnectionMode, ByVal index As Integer) As DirectShowLib.IPin
        Dim pin As DirectShowLib.IPin = Nothing
        Dim Pins(0) As DirectShowLib.IPin

        If pFilter Is Nothing Then
            Return Nothing
        End If

        Dim enumPins As DirectShowLib.IEnumPins
        Dim hr As Integer = pFilter.EnumPins(enumPins)
        HResultChecker.ThrowExceptionOnFailure(hr)

        Try
            While enumPins.Next(1, Pins, (System.IntPtr.Zero)) = 0

                Dim ThePin As DirectShowLib.IPin
                hr = Pins(0).ConnectedTo(ThePin)
                ' Only this one HRESULT is taken as not connected and is not thrown; any other
                ' failure throws, and on success the peer pin is released at once, because only
                ' the connection state is needed.
                If hr <> -2147220983 Then
                    HResultChecker.ThrowExceptionOnFailure(hr)
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(ThePin)
                End If

                ' AndAlso binds tighter than OrElse, so a pin counts when ConnectedTo returned 0
                ' and Connected was asked for, or when it returned the not-connected code and
                ' Disconnected was asked for.
                If (hr = 0) AndAlso (Connected = ConnectionMode.Connected) OrElse ((hr = -2147220983) AndAlso (Connected = ConnectionMode.Disconnected)) Then
                    If (index = 0) Then
                        pin = Pins(0)
                        Exit While
                    End If
                    index = index - 1
                End If
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Pins(0))
            End While


        Finally
            System.Runtime.InteropServices.Marshal.ReleaseComObject(enumPins)
        End Try
        Return pin
    End Function

End Class

Friend Enum ConnectionMode
    Connected
    Disconnected
End Enum

Friend NotInheritable Class HResultChecker
    ''' <summary>
    ''' Only negative values throw, so positive success codes such as 1 pass through.
    ''' </summary>
    Public Shared Sub ThrowExceptionOnFailure(ByVal hr As Integer)
        If hr < 0 Then Marshal.ThrowExceptionForHR(hr)
    End Sub
End Class

Friend NotInheritable Class PinInfoHelper
    ''' <summary>
    ''' Only the filter reference needs releasing; the name is already a managed string.
    ''' </summary>
    Public Shared Sub FreePinInfo(ByVal info As DirectShowLib.PinInfo)
        If info.filter IsNot Nothing Then Marshal.ReleaseComObject(info.filter)
    End Sub

    ' The pin's category, read from the pin property set (AMPROPSETID_Pin, property 0).
    Public Shared Function GetPinType(ByVal pin As DirectShowLib.IPin) As Guid
        ' 16 bytes is the size of a Guid; the buffer is freed in Finally even when Get throws.
        Dim data As IntPtr = Marshal.AllocCoTaskMem(16)
        Try
            Dim returned As Integer
            HResultChecker.ThrowExceptionOnFailure(CType(pin, DirectShowLib.IKsPropertySet).Get(New Guid("9b00f101-1567-11d1-b3f1-00aa003761c5"), 0, IntPtr.Zero, 0, data, 16, returned))
            Return CType(Marshal.PtrToStructure(data, GetType(Guid)), Guid)
        Finally
            Marshal.FreeCoTaskMem(data)
        End Try
    End Function
End Class
