Friend Enum ChartMode
    KnockCount
    High
End Enum
