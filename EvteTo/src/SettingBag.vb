''' <summary>
'''   Benannte Sammlung von Eigenschaften
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class SettingBag

    Private m_name As String
    Private m_properties As Dictionary(Of String, Object)

    ''' <summary>
    ''' Keys are converted with CStr and inserted with Add, so a duplicate key throws
    ''' ArgumentException.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal ParamArray entries As DictionaryEntry())
        Me.m_name = name
        Me.m_properties = New Dictionary(Of String, Object)
        For i As Integer = entries.GetLowerBound(0) To entries.GetUpperBound(0)
            Me.m_properties.Add(CStr(entries(i).Key), entries(i).Value)
        Next
    End Sub

    ''' <summary>
    ''' The name stays Nothing until SetName is called.
    ''' </summary>
    Public Sub New()
        Me.m_properties = New Dictionary(Of String, Object)
    End Sub

    Public Function GetName() As String
        Return Me.m_name
    End Function

    Public Sub SetName(ByVal name As String)
        Me.m_name = name
    End Sub

    ''' <summary>
    ''' Returns the bag's own dictionary, so the caller's changes act directly on this bag.
    ''' </summary>
    Public Function GetProperties() As Dictionary(Of String, Object)
        Return Me.m_properties
    End Function

End Class
