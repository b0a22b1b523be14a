' Holds the settings for one expression-driven element. SetCommand classifies a command string
' into flags. ParseExpression stores the expression, checks range syntax through a regular
' expression when a marker is present, and, when its conditions hold, fills a 256-entry table by
' substituting each index into the expression and evaluating it with ScanUtilities.Evaluator.
' GetValue reads that table, so ParseExpression must run first. Otherwise every entry reads as
' zero.
Imports System.Text.RegularExpressions

Friend NotInheritable Class ExpressionSettings
    Public IsEnabled As Boolean
    Public IsLocked As Boolean
    Public Title As String
    Public SourceName As String
    Public ElementName As String
    Private _command As String
    Public Filter As String
    Private _expression As String
    Public Label As String
    Public DefaultCount As Integer
    Public Minimum As Double
    Public Maximum As Double
    Public [Step] As Double
    Public Offset As Double
    Public Scale As Double
    Public Unit As String
    Public Index As Integer
    Public IsAbsolute As Boolean
    Public Tolerance As Double
    Public Mode As Byte = 0
    Public Kind As DeviceState.LookupResult = DeviceState.LookupResult.None
    Public IsVisible As Boolean = True
    Public IsReadOnly As Boolean = False
    Public Prefix As String = String.Empty
    Public Template As String = String.Empty
    Public Limit As Integer
    Public Description As String
    Public IsOptional As Boolean
    Public Key As String
    Public Level As Integer
    Public Position As Integer = 0
    Public IsActive As Boolean = True
    Public Repeat As Integer = 0
    Public IsLooped As Boolean
    Public Indices() As Integer
    ''' <summary>
    ''' Lookup table indexed 0 to 255, one entry per value the token in the expression is replaced
    ''' with.
    ''' </summary>
    Private _values As Double() = New Double(255) {}
    Public IsParsed As Boolean
    Public IsStartCommand As Boolean
    Public IsStopCommand As Boolean
    Public IsPauseCommand As Boolean
    Public IsResetCommand As Boolean
    Public IsToggleCommand As Boolean
    Public IsZeroExpression As Boolean
    Public ContainsPlaceholder As Boolean
    Public HasStartPrefix As Boolean
    Public HasStopPrefix As Boolean
    Public IsValid As Boolean
    Public RangeStart As Integer
    Public RangeEnd As Integer
    Public RangeLength As Integer
    Public MatchText As String
    Public IsLeadingRange As Boolean
    Public IsTrailingRange As Boolean
    Public IsFixedRange As Boolean

    Public Function GetCommand() As String
        Return _command
    End Function

    ''' <summary>
    ''' An exact match sets one command flag, and two different strings both count as reset.
    ''' Anything else is tested for two prefixes. Flags are only ever set, never cleared, so
    ''' repeated calls add up. The value is stored either way.
    ''' </summary>
    Public Sub SetCommand(ByVal value As String)
        Select Case value
            Case StringTable.egs(-1389008455)
                IsStartCommand = True
            Case StringTable.egs(-1388860185)
                IsStopCommand = True
            Case StringTable.egs(-1388860179)
                IsPauseCommand = True
            Case StringTable.egs(-1388860269), StringTable.egs(-1389008468)
                IsResetCommand = True
            Case StringTable.egs(-1388916089)
                IsToggleCommand = True
            Case Else
                If value.StartsWith(StringTable.egs(-1388866050)) Then
                    HasStartPrefix = True
                ElseIf value.StartsWith(StringTable.egs(-1389008558)) Then
                    HasStopPrefix = True
                End If
        End Select
        _command = value
    End Sub

    Public Function GetExpression() As String
        Return _expression
    End Function

    Public Sub ParseExpression(ByVal expression As String)
        _expression = expression
        ' A fresh table on every call, so values from an earlier parse are gone even when this
        ' call computes none.
        _values = New Double(255) {}
        Dim count As Integer
        ' A positive Limit overrides DefaultCount. The table is filled only when the resulting
        ' count is 1.
        If Limit > 0 Then count = Limit Else count = DefaultCount

        If expression.ToUpper().Contains(StringTable.egs(-1389008552)) Then
            Try
                Dim input As String = expression
                Dim pattern As New Regex(StringTable.egs(-1389008561), RegexOptions.Singleline)
                Dim matches As MatchCollection = pattern.Matches(input)
                If matches.Count = 0 Then
                    IsValid = False
                    Throw New Exception(StringTable.egs(-1389008539) & ElementName & " " & expression)
                End If
                ' Each match overwrites the range fields, so the last match wins. Start must not
                ' be below end: groups 7 and 0 give RangeLength 7, while 0 and 7 throw. A group
                ' that is not numeric makes CInt throw, and the Catch below handles it.
                For Each found As Match In matches
                    RangeStart = CInt(found.Groups(1).Value)
                    RangeEnd = CInt(found.Groups(2).Value)
                    MatchText = found.Groups(0).Value
                    If RangeStart - RangeEnd < 0 Then
                        IsValid = False
                        Throw New Exception(StringTable.egs(-1389008539) & ElementName & " " & expression & StringTable.egs(-1389008627) & CStr(RangeStart) & StringTable.egs(-1389008582) & CStr(RangeEnd))
                    End If
                    RangeLength = RangeStart - RangeEnd
                    IsValid = True
                Next
                ' The prefix and suffix pairs are tested in order and only the first one that fits
                ' sets a flag. Flags from earlier calls are not reset.
                If expression.StartsWith(StringTable.egs(-1389008700)) AndAlso expression.EndsWith(StringTable.egs(-1389008644)) Then
                    IsLeadingRange = True
                ElseIf expression.StartsWith(StringTable.egs(-1389008700)) AndAlso expression.EndsWith(StringTable.egs(-1389008748)) Then
                    IsLeadingRange = True
                ElseIf expression.StartsWith(StringTable.egs(-1389008754)) AndAlso expression.EndsWith(StringTable.egs(-1389008711)) Then
                    IsTrailingRange = True
                ElseIf expression.StartsWith(StringTable.egs(-1389008728)) AndAlso expression.EndsWith(StringTable.egs(-1389008829)) Then
                    IsFixedRange = True
                ElseIf expression.StartsWith(StringTable.egs(-1389008728)) AndAlso expression.EndsWith(StringTable.egs(-1389008784)) Then
                    IsFixedRange = True
                End If
            Catch ex As Exception
                IsValid = False
                Throw New Exception(StringTable.egs(-1389008797) & ElementName & " " & expression & " " & ex.Message)
            End Try
        End If

        ' Precomputation needs an empty Filter (a Nothing Filter also compares equal to
        ' String.Empty in VB), a count of 1, no occurrence of one token, and a command other than
        ' two specific values.
        If Filter = String.Empty AndAlso count = 1 AndAlso Not expression.Contains(StringTable.egs(-1388875709)) AndAlso GetCommand() <> StringTable.egs(-1388866695) AndAlso GetCommand() <> StringTable.egs(-1388840694) Then
            If Template.Length > 0 Then expression = Template
            Try
                For i As Integer = 0 To 255
                    ' For i = 3 the token is replaced by "3", the text is evaluated, and the
                    ' result is stored in _values(3).
                    _values(i) = CDbl(ScanUtilities.Evaluator.Evaluate(Replace(expression, StringTable.egs(-1388889598), i.ToString())))
                Next
                ' With a template, the first pass evaluates the template and this second pass
                ' feeds each result into the stored expression. If the template yields 6 at index
                ' 3, the expression is evaluated with the token replaced by "6", and that result
                ' is stored back at index 3.
                If Template.Length > 0 AndAlso _expression.Length > 0 Then
                    For j As Integer = 0 To 255
                        _values(j) = CDbl(ScanUtilities.Evaluator.Evaluate(Replace(_expression, StringTable.egs(-1388889598), CStr(_values(j)))))
                    Next
                End If
                IsParsed = True
            Catch ex As Exception
                IsParsed = False
                Throw New Exception(ex.Message & StringTable.egs(-1389008887) & SourceName & StringTable.egs(-1389008857) & GetExpression() & StringTable.egs(-1388890586))
            End Try
        Else
            ' When precomputation is skipped, the table stays all zeros and IsParsed reports that
            ' no values were computed.
            IsParsed = False
        End If

        ' True only when the stored expression is exactly the substitution token, which maps each
        ' index to itself.
        If _expression = StringTable.egs(-1388889598) Then IsZeroExpression = True Else IsZeroExpression = False
        If _expression.Contains(StringTable.egs(-1388889598)) Then ContainsPlaceholder = True Else ContainsPlaceholder = False
    End Sub

    ''' <summary>
    ''' An index outside 0 to 255, such as 256 or -1, raises an exception inside the Try and returns
    ''' -998.0 instead.
    ''' </summary>
    Public Function GetValue(ByVal index As Integer) As Double
        Dim result As Double
        Try
            result = _values(index)
        Catch ex As Exception
            result = -998.0
        End Try
        Return result
    End Function
End Class
