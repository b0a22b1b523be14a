''' <summary>
''' Form class whose declaration here adds no code of its own.
''' </summary>
Public Class frmAttachToWindow

End Class
