' One reading or one finished row that ObdLogger hands to the window. A text left Nothing means
' "leave the control alone"; an empty text means "clear it".
Friend Class DataRecord
    Private _key As ExpressionSettings
    Private _gridText, _text, _secondaryText, _streamText, _thirdText As String
    Private _row As DataRow

    Public Sub Reset()
        _key = Nothing
        _gridText = Nothing : _text = Nothing : _secondaryText = Nothing : _streamText = Nothing : _thirdText = Nothing
        _row = Nothing
    End Sub
    ' ObdLogger reuses one record, so a queued record must be a copy.
    Public Function GetSnapshot() As DataRecord
        Return CType(MemberwiseClone(), DataRecord)
    End Function
    Public Function GetKey() As ExpressionSettings
        Return _key
    End Function
    Public Sub SetKey(ByVal value As ExpressionSettings)
        _key = value
    End Sub
    Public Function GetGridText() As String
        Return _gridText
    End Function
    Public Sub SetGridText(ByVal value As String)
        _gridText = value
    End Sub
    Public Function IsGridCleared() As Boolean
        Return IsCleared(_gridText)
    End Function
    Public Function GetText() As String
        Return _text
    End Function
    Public Sub SetText(ByVal value As String)
        _text = value
    End Sub
    Public Function IsTextCleared() As Boolean
        Return IsCleared(_text)
    End Function
    Public Function GetSecondaryText() As String
        Return _secondaryText
    End Function
    Public Sub SetSecondaryText(ByVal value As String)
        _secondaryText = value
    End Sub
    Public Function IsSecondaryCleared() As Boolean
        Return IsCleared(_secondaryText)
    End Function
    Public Function GetStreamText() As String
        Return _streamText
    End Function
    Public Sub SetStreamText(ByVal value As String)
        _streamText = value
    End Sub
    Public Function IsStreamCleared() As Boolean
        Return IsCleared(_streamText)
    End Function
    Public Function GetThirdText() As String
        Return _thirdText
    End Function
    Public Sub SetThirdText(ByVal value As String)
        _thirdText = value
    End Sub
    Public Function IsThirdCleared() As Boolean
        Return IsCleared(_thirdText)
    End Function
    Public Function GetRow() As DataRow
        Return _row
    End Function
    Public Sub SetRow(ByVal value As DataRow)
        _row = value
    End Sub
    Private Shared Function IsCleared(ByVal value As String) As Boolean
        Return value IsNot Nothing AndAlso value.Length = 0
    End Function
End Class
