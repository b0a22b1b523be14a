''' <summary>
''' Axis-aligned bounds stored as four Single edges rather than position and size, with conversions
''' to and from RectangleF and an implicit conversion from Rectangle. Equality compares all four
''' edges exactly, and Equals, = and &lt;&gt; agree with each other.
''' </summary>
Structure FloatBounds
    Public Left As Single
    Public Top As Single
    Public Right As Single
    Public Bottom As Single
    Public Sub New(ByVal leftValue As Single, ByVal topValue As Single, ByVal rightValue As Single, ByVal bottomValue As Single)
        Me.Left = leftValue
        Me.Top = topValue
        Me.Right = rightValue
        Me.Bottom = bottomValue
    End Sub
    Public Sub New(ByVal rect As RectangleF)
        Me.Left = rect.Left
        Me.Top = rect.Top
        Me.Right = rect.Right
        Me.Bottom = rect.Bottom
    End Sub
    Public Overrides Function ToString() As String
        Return String.Format("{0},{1} {2},{3}", Left, Top, Right, Bottom)
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' Combines the four edge hashes with a bitwise Or, so bounds that are equal under = always
        ' get the same hash.
        Return CInt(Left.GetHashCode() Or Top.GetHashCode() Or Right.GetHashCode() Or Bottom.GetHashCode())
    End Function
    Public Shared Widening Operator CType(ByVal value As FloatBounds) As RectangleF
        Return value.ToRectangleF
    End Operator
    ''' <summary>
    ''' The Rectangle argument widens to RectangleF, so this conversion goes through the RectangleF
    ''' constructor.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal value As Rectangle) As FloatBounds
        Return New FloatBounds(value)
    End Operator
    Public Shared Operator =(ByVal lhs As FloatBounds, ByVal rhs As FloatBounds) As Boolean
        Return ((lhs.Left = rhs.Left) AndAlso (lhs.Top = rhs.Top) AndAlso (lhs.Right = rhs.Right) AndAlso (lhs.Bottom = rhs.Bottom))
    End Operator
    Public Shared Operator <>(ByVal lhs As FloatBounds, ByVal rhs As FloatBounds) As Boolean
        Return ((lhs.Left <> rhs.Left) OrElse (lhs.Top <> rhs.Top) OrElse (lhs.Right <> rhs.Right) OrElse (lhs.Bottom <> rhs.Bottom))
    End Operator
    ''' <summary>
    ''' Returns False for any object that is not a FloatBounds, and otherwise defers to the =
    ''' operator.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If (TypeOf obj Is FloatBounds) = False Then
            Return False
        End If
        Dim tmbLHS As FloatBounds = CType(obj, FloatBounds)
        Return tmbLHS = Me
    End Function
    Public Function ToRectangleF() As RectangleF
        ' Turns edges back into a size, e.g. Left 10, Top 20, Right 50, Bottom 80 give a 40 by 60
        ' rectangle at (10,20).
        Return New RectangleF(Left, Top, Right - Left, Bottom - Top)
    End Function
    Public Shared Function FromRectangleF(ByVal rect As RectangleF) As FloatBounds
        Return New FloatBounds(rect)
    End Function
End Structure
