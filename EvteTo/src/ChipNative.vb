' The chip-ID reader library MainForm7 calls (ChipId.dll).
Module ChipNative

    Declare Sub GetChipId Lib "ChipId.dll" Alias "GetChipId" (ByVal control As Integer, ByRef id As Integer)

End Module
