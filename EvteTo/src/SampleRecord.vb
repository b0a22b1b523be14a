''' <summary>
''' Holds a label with a lower and an upper Double value.
''' </summary>
Public NotInheritable Class SampleRecord
	Public [Label] As String
	Public [Lower], [Upper] As Double
End Class
