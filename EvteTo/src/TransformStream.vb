' Passes data between a caller and an inner stream through a StreamCipher, in one direction fixed
' at construction. In Decrypt mode, Read pulls raw bytes from the inner stream and returns the
' cipher's Decrypt output. In Encrypt mode, Write hands bytes to Encrypt and writes the result
' onward. The direction also decides what CanRead and CanWrite report. Seeking, length and
' position are unsupported, and Flush does nothing.
Imports System
Imports System.IO

Friend NotInheritable Class TransformStream
    Inherits Stream

#Region " BaseStream "

	Private [vcipher] As StreamCipher

	Private [vstream] As Stream
	Private [vmethod] As TransformDirection


#End Region ' BaseStream 

	Public Sub New(ByVal innerStream As Stream, ByVal cipherImplementation As StreamCipher, ByVal method As TransformDirection)
		Me.[vcipher] = cipherImplementation

		Me.[vstream] = innerStream

		Me.[vmethod] = method
	End Sub

	Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer

		If Me.[vmethod] = TransformDirection.Encrypt Then
			Throw New NotSupportedException(StringTable.egs(-1388986616))
		End If

		If buffer Is Nothing Then
			Throw New ArgumentNullException(StringTable.egs(-1388989894))
		End If

		Dim temp(count - 1) As Byte
		' Reads up to count raw bytes; only the bytesRead actually obtained are decrypted and
		' copied. Example: count 100 with 40 available copies 40 bytes to buffer(offset) onward. A
		' return of 0 signals the end of the inner stream.
		Dim bytesRead As Integer = Me.[vstream].Read(temp, 0, count)

		Dim result As Byte() = Me.[vcipher].Decrypt(temp, bytesRead)

		For index As Integer = 0 To bytesRead - 1
			buffer(offset + index) = result(index)
		Next
		Return bytesRead
	End Function

	Public Overrides Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)

		If [vmethod] = TransformDirection.Decrypt Then
			Throw New NotSupportedException(StringTable.egs(-1388986662))
		End If

		If buffer Is Nothing Then
			Throw New ArgumentNullException(StringTable.egs(-1388989894))
		End If

		If count = 0 Then
			Return
		End If

		Dim data As Byte() = Nothing

		' A non-zero offset copies the slice into a new array so the cipher gets data starting at
		' index 0. Example: offset 4 and count 3 copy buffer(4) to buffer(6). With offset 0 the
		' buffer is passed as is, and count limits how much is encrypted.
		If offset <> 0 Then

			data = New Byte(count - 1) {}
			For index As Integer = 0 To count - 1
				data(index) = buffer(offset + index)
			Next
		Else
			data = buffer
		End If

		Dim result As Byte() = Me.[vcipher].Encrypt(data, count)

		' The whole Encrypt result is written, whose length may differ from count.
		Me.[vstream].Write(result, 0, result.Length)

	End Sub

	Public Overrides ReadOnly Property CanRead() As Boolean
		Get
			Return Me.[vmethod] = TransformDirection.Decrypt
		End Get
	End Property

	Public Overrides ReadOnly Property CanSeek() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property CanWrite() As Boolean
		Get
			Return Me.[vmethod] = TransformDirection.Encrypt
		End Get
	End Property

	Public Overrides Sub Flush()
		' nothing to execute
	End Sub

	Public Overrides ReadOnly Property Length() As Long
		Get
			Throw New NotSupportedException()
		End Get
	End Property

	Public Overrides Property Position() As Long
		Get
			Throw New NotSupportedException()
		End Get
		Set(ByVal value As Long)
			Throw New NotSupportedException()
		End Set
	End Property

	Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
		Throw New NotSupportedException()
	End Function

	Public Overrides Sub SetLength(ByVal value As Long)
		Throw New NotSupportedException()
	End Sub

End Class
