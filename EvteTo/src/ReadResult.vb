' The result of one of MainForm2's reader steps.
Friend Enum ReadResult
    Success = 0
End Enum
