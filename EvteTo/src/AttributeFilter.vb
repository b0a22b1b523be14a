' Filters files by their attribute flags. ParseAttributes turns a string of letters into a mask of
' required attributes held in _val. IsMatchPath and IsMatchFileInfo both read a file's attributes
' and hand them to _Evaluate, which passes only when every flag in the mask is also set on the
' file. Any Operator other than EqualTo inverts that outcome. ToString rebuilds a readable form
' from Operator and AttributesToString, so ParseAttributes must run first for the text to reflect
' a real mask.
Imports System.IO
Imports System.Text

Friend NotInheritable Class AttributeFilter
    Inherits FileFilterBase

    ''' <summary>
    ''' Mask of attributes the file must carry, built by ParseAttributes and read by CheckAttribute
    ''' and AttributesToString.
    ''' </summary>
    Private _val As FileAttributes
    ''' <summary>
    ''' EqualTo keeps the result of the flag checks as it is; every other value negates it, both in
    ''' _Evaluate and in the directory case of IsMatchPath.
    ''' </summary>
    Friend [Operator] As Ionic.ComparisonOperator

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Letters come out in the fixed order H, S, R, A, L, I, whatever order they were parsed in, so
    ''' parsing "rh" prints "HR". The result is empty when no flag is set.
    ''' </summary>
    Friend Function AttributesToString() As String
        Dim result As String = String.Empty
        If (_val And FileAttributes.Hidden) <> 0 Then result = result & "H"
        If (_val And FileAttributes.System) <> 0 Then result = result & "S"
        If (_val And FileAttributes.ReadOnly) <> 0 Then result = result & "R"
        If (_val And FileAttributes.Archive) <> 0 Then result = result & "A"
        If (_val And FileAttributes.ReparsePoint) <> 0 Then result = result & "L"
        If (_val And FileAttributes.NotContentIndexed) <> 0 Then result = result & "I"

        Return result
    End Function

    Friend Sub ParseAttributes(ByVal value As String)
        ' Parsing always starts over from Normal, so an earlier mask is dropped. The Normal bit
        ' stays in the mask but none of the six checks in _Evaluate look at it.
        _val = FileAttributes.Normal
        Dim i As Integer = 0
        ' Upper-casing makes the letters case-insensitive, so "hR" builds the same mask as "HR".
        Dim attr As String = value.ToUpper()
        While i < attr.Length
            Select Case (attr.Chars(i))
                Case "H"c
                    ' A repeated letter is rejected. In "HAH" the second H finds Hidden already
                    ' set and throws.
                    If (_val And FileAttributes.Hidden) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.Hidden
                    Exit Select
                Case "R"c
                    If (_val And FileAttributes.ReadOnly) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.ReadOnly
                    Exit Select
                Case "S"c
                    If (_val And FileAttributes.System) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.System
                    Exit Select
                Case "A"c
                    If (_val And FileAttributes.Archive) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.Archive
                    Exit Select
                Case "I"c
                    If (_val And FileAttributes.NotContentIndexed) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.NotContentIndexed
                    Exit Select
                Case "L"c
                    ' reparse point 
                    If (_val And FileAttributes.ReparsePoint) <> 0 Then
                        Throw New ArgumentException(String.Format(StringTable.egs(-1388988753), attr.Chars(i)), "value")
                    End If
                    _val = _val Or FileAttributes.ReparsePoint
                    Exit Select
                ' Any other character, including a space, throws with the whole input as the
                ' message. An empty string throws nothing and leaves a mask with none of the six
                ' flags, so with EqualTo every file matches.
                Case Else
                    Throw New ArgumentException(value)
            End Select
            i = i + 1
        End While
    End Sub

    Public Overrides Function ToString() As String
        Dim builder As New StringBuilder
        builder.Append("attributes ").Append(EnumFormatter.GetEnumDescription([Operator])).Append(" ").Append(AttributesToString())
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Returns True when attrFlag is not required by the mask. Otherwise it returns True only when
    ''' the file has it too. With a mask of Hidden, a file that is only ReadOnly fails the Hidden
    ''' check and passes all the others.
    ''' </summary>
    Private Function CheckAttribute(ByVal fileAttrs As FileAttributes, ByVal attrFlag As FileAttributes) As Boolean
        Dim result As Boolean = False
        If (_val And attrFlag) = attrFlag Then
            result = ((fileAttrs And attrFlag) = attrFlag)
        Else
            result = True
        End If
        Return result
    End Function

    Friend Overrides Function IsMatchPath(ByVal filename As String) As Boolean
        ' A directory is decided without reading its attributes: it never matches under EqualTo
        ' and always matches under any other operator.
        If System.IO.Directory.Exists(filename) Then
            Return Not ([Operator] = Ionic.ComparisonOperator.EqualTo)
        End If
        Dim fileAttrs As FileAttributes = System.IO.File.GetAttributes(filename)
        Return _Evaluate(fileAttrs)
    End Function

    ''' <summary>
    ''' Checks run in turn and stop at the first failure. Attributes the file has but the mask lacks
    ''' are ignored. For example, with a mask of H and R and a file that is Hidden and Archive,
    ''' Hidden passes, ReadOnly fails, and the result is False, which becomes True for a non-EqualTo
    ''' operator.
    ''' </summary>
    Private Function _Evaluate(ByVal fileAttrs As FileAttributes) As Boolean
        Dim result As Boolean = CheckAttribute(fileAttrs, FileAttributes.Hidden)
        If result Then result = CheckAttribute(fileAttrs, FileAttributes.System)
        If result Then result = CheckAttribute(fileAttrs, FileAttributes.ReadOnly)
        If result Then result = CheckAttribute(fileAttrs, FileAttributes.Archive)
        If result Then result = CheckAttribute(fileAttrs, FileAttributes.NotContentIndexed)
        If result Then result = CheckAttribute(fileAttrs, FileAttributes.ReparsePoint)
        If ([Operator] <> Ionic.ComparisonOperator.EqualTo) Then result = Not result
        Return result
    End Function

    ''' <summary>
    ''' Same evaluation as IsMatchPath, but the attributes come from the entry and directories get
    ''' no special case.
    ''' </summary>
    Friend Overrides Function IsMatchFileInfo(ByVal entry As FileEntry) As Boolean
        Dim fileAttrs As FileAttributes = entry.GetAttributes()
        Return _Evaluate(fileAttrs)
    End Function
End Class
