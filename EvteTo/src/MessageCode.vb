' Which part of the program a ProgressLogger message comes from.
Public Enum MessageCode
    General
    Bootloader
End Enum
