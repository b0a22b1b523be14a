' Declares plain data types for native interop: a three-byte packed time, a named on/off flag, a
' sequentially laid out window information block, and the 32-bit enum that block uses for its
' source. Only PackedTimeSpan has behaviour, turning its byte fields into a TimeSpan.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Runtime.InteropServices


#Region " PACKED TIME STRUCTURE "

	''' <summary>
	''' Pack:=1 keeps the three bytes adjacent with no padding, so the structure marshals as exactly
	''' three bytes.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Pack:=1)> _
	Friend Structure PackedTimeSpan
		Public [Hours] As Byte
		Public [Minutes] As Byte
		Public [Seconds] As Byte

		''' <summary>
		''' Each field holds 0–255, and the TimeSpan constructor carries over large components, so
		''' Minutes of 90 gives 01:30:00.
		''' </summary>
		Public Function [ToTimeSpan]() As TimeSpan
			Return New TimeSpan([Hours], [Minutes], [Seconds])

		End Function

	End Structure

#End Region ' PACKED TIME STRUCTURE 


	Friend NotInheritable Class NamedFlag
		Public [Name] As String

		Public [Enabled] As Boolean

		Public Sub New(ByVal flagName As String, ByVal isEnabled As Boolean)
			Me.[Name] = flagName
			Me.[Enabled] = isEnabled
		End Sub
	End Class


#Region " Info Block "

	''' <summary>
	''' Sequential layout makes the fields marshal in declaration order.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)> _
	Friend NotInheritable Class NativeInfoBlock
		Public [Identifier] As Guid
		Public [Source] As SourceInfo

		Public [ClientSize] As Size
		Public [MinimumSize] As Size
		Public [MaximumSize] As Size

		Public [Flags] As Integer
		Public [Style] As Integer
		Public [ExStyle] As Integer
		Public [Visibility] As Integer

		Public [WindowSize] As Size
		Public [ScreenSize] As Size

		Public [X] As Integer
		Public [Y] As Integer
		Public [Width] As Integer
		Public [Height] As Integer
		Public [Left] As Integer
		Public [Top] As Integer

		Public [CreatedTicks] As Long
		Public [ModifiedTicks] As Long

		Public [AttributeCount] As Integer
		Public [Reserved] As Integer

	End Class

#End Region ' Info Block 

''' <summary>Where a NativeInfoBlock's window comes from; marshalled as a 32-bit value.</summary>
Friend Enum SourceInfo As Integer
	None = 0
End Enum
