''' <summary>
''' Rounds spans and dates to whole seconds, minutes, hours or days, and formats spans as hours and
''' minutes. RoundTimeSpan passes the total count of units to MathUtils.RoundApprox. RoundDateTime
''' truncates to the chosen unit and adds one unit when the next smaller field reaches half.
''' </summary>
Module DateTimeExtensions

    <Runtime.CompilerServices.Extension>
    Public Function RoundTimeSpan(Time As TimeSpan, RoundTo As RoundToOption) As TimeSpan
        ' For an option not listed here, the function returns a zero TimeSpan.
        Select Case RoundTo
            Case RoundToOption.Second
                Return TimeSpan.FromSeconds(MathUtils.RoundApprox(Time.TotalSeconds, MidpointRounding.AwayFromZero))
            Case RoundToOption.Minute
                Return TimeSpan.FromMinutes(MathUtils.RoundApprox(Time.TotalMinutes, MidpointRounding.AwayFromZero))
            Case RoundToOption.Hour
                Return TimeSpan.FromHours(MathUtils.RoundApprox(Time.TotalHours, MidpointRounding.AwayFromZero))
            Case RoundToOption.Day
                Return TimeSpan.FromDays(MathUtils.RoundApprox(Time.TotalDays, MidpointRounding.AwayFromZero))
        End Select
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function RoundDateTime(DateAndTime As Date, RoundTo As RoundToOption) As Date
        ' Stays the Date default (year 1) for an unlisted option; the rebuilt Date has Kind
        ' Unspecified.
        Dim newTime As New Date

        Select Case RoundTo
            Case RoundToOption.Second
                newTime = New Date(DateAndTime.Year, DateAndTime.Month, DateAndTime.Day, DateAndTime.Hour, DateAndTime.Minute, DateAndTime.Second)
                If DateAndTime.Millisecond >= 500 Then newTime = newTime.AddSeconds(1)
            Case RoundToOption.Minute
                newTime = New Date(DateAndTime.Year, DateAndTime.Month, DateAndTime.Day, DateAndTime.Hour, DateAndTime.Minute, 0)
                ' Only the seconds decide, so 10:14:30 becomes 10:15 while 10:14:29.9 stays 10:14.
                If DateAndTime.Second >= 30 Then newTime = newTime.AddMinutes(1)
            Case RoundToOption.Hour
                newTime = New Date(DateAndTime.Year, DateAndTime.Month, DateAndTime.Day, DateAndTime.Hour, 0, 0)
                If DateAndTime.Minute >= 30 Then newTime = newTime.AddHours(1)
            Case RoundToOption.Day
                newTime = New Date(DateAndTime.Year, DateAndTime.Month, DateAndTime.Day, 0, 0, 0)
                If DateAndTime.Hour >= 12 Then newTime = newTime.AddDays(1)
        End Select

        Return newTime
    End Function

    ''' <summary>
    ''' Rounded to the minute: a time of day as hh:mm within 24 hours, a duration as h:mm with all
    ''' its hours.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToStringHoursMinutes(Time As TimeSpan, IsTimeOfDay As Boolean) As String
        ' Rounding first makes 89.5 minutes count as 90.
        Dim Minutes As Long = CLng(Math.Round(Time.TotalMinutes, MidpointRounding.AwayFromZero))
        If IsTimeOfDay Then
            ' Wraps into one day even for negative values, so -90 minutes gives 1350, shown as
            ' "22:30".
            Minutes = ((Minutes Mod 1440) + 1440) Mod 1440
            Return (Minutes \ 60).ToString("00") & ":" & (Minutes Mod 60).ToString("00")
        End If
        ' Durations keep all their hours, so 1530 minutes shows "25:30" and -90 shows "-1:30".
        Return If(Minutes < 0, "-", "") & (Math.Abs(Minutes) \ 60).ToString() & ":" & (Math.Abs(Minutes) Mod 60).ToString("00")
    End Function

End Module
