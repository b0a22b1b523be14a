' The CAN request variant the main window is using.
Friend Enum CanVariant
    None
    VetCan
    OnCanRequestTimeout
    Standard
    Alternate
End Enum
