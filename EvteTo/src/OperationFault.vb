	''' <summary>
	''' Records a failure as an Error entry. Create fills the name, the FileEntry and the inner
	''' exception through the private constructor. GetDetailText returns the entry's file name.
	''' </summary>
	Friend NotInheritable Class OperationFault
		Inherits EntityBase

		Private [vcause] As Exception

		Private Sub New()
		End Sub

		Friend Shared Function Create(ByVal details As String, ByVal [component] As FileEntry, ByVal inner As Exception) As OperationFault
			Dim vc As New OperationFault

			vc.SetEntryType(EntryType.Error)

			vc.SetName(details)
			vc.SetEntry([component])

			vc.[vcause] = inner

			Return vc
		End Function

		' Information about the exception.
		Public Function [GetCause]() As Exception
			Return Me.[vcause]
		End Function

		' Formatted explanatory message of the exception.
		Public Function [GetDetailText]() As String
			Return GetEntry().GetFileName()
		End Function


	End Class
