''' <summary>
''' Input and result of a secondary port calculation: the standard port's differences and
''' seasonal corrections in, the secondary port's low and high water times and heights out
''' (filled by SecondaryPort).
''' </summary>
Public Class TideData
    Public IsFlood As Boolean
    Public IsEbb As Boolean
    Public TimeDiff As TimeDifferences
    Public HeightDiff As HeightDifferences
    Public SCStandardPort As Double
    Public SCSecondaryPort As Double
    Public LWT_1 As TimeSpan
    Public HWT As TimeSpan
    Public LWT_2 As TimeSpan
    Public LWH_1 As Double
    Public HWH As Double
    Public LWH_2 As Double
End Class
