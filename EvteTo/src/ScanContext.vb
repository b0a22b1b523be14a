''' <summary>
''' Event arguments carrying a Hashtable of values and a current text string, each replaceable
''' through a getter and setter pair; the text starts empty, and the table is stored as passed,
''' including Nothing.
''' </summary>
Public NotInheritable Class ScanContext
    Inherits EventArgsBase

    Private mValueTable As Hashtable
    Private mCurrentText As String = String.Empty

    Public Sub New(ByVal valueTable As Hashtable)
        mValueTable = valueTable
    End Sub

    Public Function GetCurrentText() As String
        Return mCurrentText
    End Function

    Public Sub SetCurrentText(ByVal value As String)
        mCurrentText = value
    End Sub

    Public Function GetValueTable() As Hashtable
        Return mValueTable
    End Function

    Public Sub SetValueTable(ByVal value As Hashtable)
        mValueTable = value
    End Sub
End Class
