''' <summary>
''' The unit to which DateTimeExtensions.RoundTimeSpan and RoundDateTime round.
''' </summary>
Public Enum RoundToOption
    Second
    Minute
    Hour
    Day
End Enum
