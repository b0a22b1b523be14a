' Event arguments raised by ObdLogger and Recorder.
Public Class EventArgsBase
    Inherits EventArgs
End Class
Public Class ErrorArgs
    Inherits EventArgsBase
    Private ReadOnly _exception As Exception
    Private ReadOnly _fatal As Boolean
    Private ReadOnly _source As Object
    Public Sub New(ByVal ex As Exception, ByVal isFatal As Boolean)
        _exception = ex
        _fatal = isFatal
    End Sub
    Public Sub New(ByVal ex As Exception, ByVal source As ScanDoneArgs)
        _exception = ex
        _source = source
    End Sub
    Public Function GetException() As Exception
        Return _exception
    End Function
    Public Function GetSource() As Object
        Return _source
    End Function
    Public Function IsFatal() As Boolean
        Return _fatal
    End Function
End Class
Public Class ScanDoneArgs
    Inherits EventArgsBase
    Private ReadOnly _mode As MainForm2.MessageStyle
    Friend Sub New(ByVal mode As MainForm2.MessageStyle)
        _mode = mode
    End Sub
    Friend Function GetMode() As MainForm2.MessageStyle
        Return _mode
    End Function
    Public Function GetRecordFlag() As Boolean
        Return False
    End Function
    Public Function GetOptionFlag() As Boolean
        Return False
    End Function
    Public Function GetReferenceFlag() As Boolean
        Return False
    End Function
End Class
Public Class ProgressArgs
    Inherits EventArgsBase
    Private ReadOnly _value As Short
    Public Sub New(ByVal value As Short)
        _value = value
    End Sub
    Public Function GetValue() As Short
        Return _value
    End Function
End Class
Public Class ValueArgs
    Inherits EventArgsBase
    Private ReadOnly _text As String
    Public Sub New(ByVal text As String)
        _text = text
    End Sub
    Public Function GetText() As String
        Return _text
    End Function
End Class
Public Class SampleArgs
    Inherits EventArgsBase
    Private ReadOnly _result As Boolean
    Public Sub New(ByVal result As Boolean)
        _result = result
    End Sub
    Public Function GetResult() As Boolean
        Return _result
    End Function
End Class
