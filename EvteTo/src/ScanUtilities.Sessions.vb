' The open gauge windows: MainForm2 saves, restores and feeds them; TemplateForm adds to the same list.
Partial Friend Module ScanUtilities
    Friend OpenSessions As New List(Of DocumentSession)
End Module
