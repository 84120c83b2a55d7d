#Region "Tides"

#Region "Secondary Port"

''' <summary>
''' Derives a secondary port's tide times and heights from a standard port's predicted low and high
''' waters and the secondary port's tabulated differences. CalcSecPortData runs from the
''' two-argument constructor, on every assignment of SecondaryPortTideData, and on assignment of
''' StandardPort once tide data exists. It writes the converted times and heights back into the held
''' TideData. Times go through CalcTimeDifference and heights through CalcHeightDifference, each a
''' linear interpolation between two reference points, so ToString shows converted values only after
''' one of those calls.
''' </summary>
Public Class SecondaryPort

    Private m_SecondaryPortTideData As TideData
    Private m_StandardPort As StandardPort

    Public Property SecondaryPortTideData() As TideData
        Get
            Return m_SecondaryPortTideData
        End Get
        Set(ByVal value As TideData)
            m_SecondaryPortTideData = value
            CalcSecPortData()
        End Set
    End Property

    Public Property StandardPort() As StandardPort
        Get
            Return m_StandardPort
        End Get
        Set(ByVal value As StandardPort)
            m_StandardPort = value
            If Not IsNothing(m_SecondaryPortTideData) Then
                CalcSecPortData()
            End If
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal StandardPort As StandardPort,
                   ByVal SecondaryPortTideData As TideData)
        m_StandardPort = StandardPort
        m_SecondaryPortTideData = SecondaryPortTideData
        CalcSecPortData()
    End Sub

    Private Sub CalcSecPortData()
        ' Without a standard port nothing is computed and the tide data keeps its values; the
        ' tide-data setter relies on this check, since it calls here without testing the standard
        ' port.
        If m_StandardPort IsNot Nothing Then
            With m_SecondaryPortTideData
                ' The first low water is converted only on a flood and the second only on an ebb;
                ' high water is always converted, with LowWater False so the high-water reference
                ' pairs are used.
                If .IsFlood Then
                    .LWT_1 = CalcTimeDifference(m_StandardPort.LWT_1, .TimeDiff, True)
                End If
                .HWT = CalcTimeDifference(m_StandardPort.HWT, .TimeDiff, False)
                If .IsEbb Then
                    .LWT_2 = CalcTimeDifference(m_StandardPort.LWT_2, .TimeDiff, True)
                End If
                If .IsFlood Then
                    .LWH_1 = CalcHeightDifference(m_StandardPort.LWH_1, .HeightDiff, .SCStandardPort, .SCSecondaryPort, True)
                End If
                .HWH = CalcHeightDifference(m_StandardPort.HWH, .HeightDiff, .SCStandardPort, .SCSecondaryPort, False)
                If .IsEbb Then
                    .LWH_2 = CalcHeightDifference(m_StandardPort.LWH_2, .HeightDiff, .SCStandardPort, .SCSecondaryPort, True)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Converts a standard-port event time to secondary-port time by adding a difference
    ''' interpolated linearly between the two reference times in TimeDiff, treating the tide as a
    ''' 12-hour cycle.
    ''' </summary>
    Private Shared Function CalcTimeDifference(ByVal TimeOfEvent As TimeSpan,
                                               ByVal TimeDiff As TimeDifferences,
                                               ByVal LowWater As Boolean) As TimeSpan
        Dim EventTime As TimeSpan = TimeOfEvent
        ' Folds afternoon times onto the 12-hour cycle, e.g. 14:30 becomes 02:30, so they compare
        ' with the reference times; the unfolded TimeOfEvent is still the one the difference is
        ' added to.
        If EventTime.TotalHours > 12 Then
            EventTime -= TimeSpan.FromHours(12)
        End If

        Dim Difference As TimeSpan
        If LowWater Then
            If EventTime < TimeDiff.LWT_1 Then
                ' Before the first reference time the difference runs from D1 towards D2 over the
                ' gap 12 - (T2 - T1) back to the previous cycle's T2. With T1 05:00, T2 11:00, D1
                ' +0:20, D2 +0:40 and an event at 02:00: 20 - 20 * (-3) / 6 = 30 minutes.
                Difference = TimeSpan.FromHours(TimeDiff.LWTD_1.TotalHours - (TimeDiff.LWTD_2.TotalHours - TimeDiff.LWTD_1.TotalHours) * (EventTime.TotalHours - TimeDiff.LWT_1.TotalHours) / (12 - (TimeDiff.LWT_2.TotalHours - TimeDiff.LWT_1.TotalHours)))
            ElseIf EventTime > TimeDiff.LWT_2 Then
                ' After the second reference time the difference runs from D2 back towards D1,
                ' reaching D1 at T1 + 12 h; in the example above an event at 11:30 gives 40 - 20 *
                ' 0.5 / 6, about 38.3 minutes.
                Difference = TimeSpan.FromHours(TimeDiff.LWTD_2.TotalHours + (TimeDiff.LWTD_1.TotalHours - TimeDiff.LWTD_2.TotalHours) * (EventTime.TotalHours - TimeDiff.LWT_2.TotalHours) / (12 - (TimeDiff.LWT_2.TotalHours - TimeDiff.LWT_1.TotalHours)))
            Else
                ' Between the two reference times it is plain linear interpolation: an event at
                ' 08:00 gives 20 + 20 * 3 / 6 = 30 minutes.
                Difference = TimeSpan.FromHours(TimeDiff.LWTD_1.TotalHours + (TimeDiff.LWTD_2.TotalHours - TimeDiff.LWTD_1.TotalHours) * (EventTime.TotalHours - TimeDiff.LWT_1.TotalHours) / (TimeDiff.LWT_2.TotalHours - TimeDiff.LWT_1.TotalHours))
            End If
        Else
            ' High waters use the same three-way interpolation with the HWT and HWTD pairs.
            If EventTime < TimeDiff.HWT_1 Then
                Difference = TimeSpan.FromHours(TimeDiff.HWTD_1.TotalHours - (TimeDiff.HWTD_2.TotalHours - TimeDiff.HWTD_1.TotalHours) * (EventTime.TotalHours - TimeDiff.HWT_1.TotalHours) / (12 - (TimeDiff.HWT_2.TotalHours - TimeDiff.HWT_1.TotalHours)))
            ElseIf EventTime > TimeDiff.HWT_2 Then
                Difference = TimeSpan.FromHours(TimeDiff.HWTD_2.TotalHours + (TimeDiff.HWTD_1.TotalHours - TimeDiff.HWTD_2.TotalHours) * (EventTime.TotalHours - TimeDiff.HWT_2.TotalHours) / (12 - (TimeDiff.HWT_2.TotalHours - TimeDiff.HWT_1.TotalHours)))
            Else
                Difference = TimeSpan.FromHours(TimeDiff.HWTD_1.TotalHours + (TimeDiff.HWTD_2.TotalHours - TimeDiff.HWTD_1.TotalHours) * (EventTime.TotalHours - TimeDiff.HWT_1.TotalHours) / (TimeDiff.HWT_2.TotalHours - TimeDiff.HWT_1.TotalHours))
            End If
        End If

        ' Wraps the result back into one day: 23:50 plus 0:30 gives 24:20 and becomes 00:20, and
        ' -0:10 becomes 23:50; exactly 24:00 is left unchanged.
        Dim Result As TimeSpan = TimeOfEvent + Difference
        If Result.TotalHours > 24 Then
            Result -= New TimeSpan(24, 0, 0)
        ElseIf Result.TotalHours < 0 Then
            Result += New TimeSpan(24, 0, 0)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Converts a standard-port height: removes SCStandardPort, adds a correction interpolated
    ''' linearly between the two reference heights, then adds SCSecondaryPort. The two reference
    ''' heights must differ, and heights outside their range are extrapolated along the same line.
    ''' </summary>
    Private Shared Function CalcHeightDifference(ByVal HeightOfEvent As Double,
                                                 ByVal HeightDiff As HeightDifferences,
                                                 ByVal SCStandardPort As Double,
                                                 ByVal SCSecondaryPort As Double,
                                                 ByVal LowWater As Boolean) As Double
        Dim Correction As Double
        Dim Height As Double = HeightOfEvent - SCStandardPort
        If LowWater Then
            ' With LWH_1 1.0, LWHD_1 -0.1, LWH_2 0.5, LWHD_2 0.0 and an adjusted height of 0.8:
            ' -0.1 + 0.1 * (-0.2) / (-0.5) = -0.06.
            Correction = HeightDiff.LWHD_1 + (HeightDiff.LWHD_2 - HeightDiff.LWHD_1) * (Height - HeightDiff.LWH_1) / (HeightDiff.LWH_2 - HeightDiff.LWH_1)
        Else
            Correction = HeightDiff.HWHD_1 + (HeightDiff.HWHD_2 - HeightDiff.HWHD_1) * (Height - HeightDiff.HWH_1) / (HeightDiff.HWH_2 - HeightDiff.HWH_1)
        End If
        Return Height + Correction + SCSecondaryPort
    End Function

    ''' <summary>
    ''' Shows times as hh:mm and heights rounded to one decimal with midpoints away from zero; it
    ''' reads the tide data directly, so SecondaryPortTideData must be set first.
    ''' </summary>
    Public Overrides Function ToString() As String
        With m_SecondaryPortTideData
            Return "SecondaryPort" & vbNewLine &
                   "IsFlood=" & .IsFlood.ToString() & vbTab & "IsEbb=" & .IsEbb.ToString() & vbNewLine &
                   .LWT_1.ToString("hh\:mm") & vbTab & .HWT.ToString("hh\:mm") & vbTab & .LWT_2.ToString("hh\:mm") & vbNewLine &
                   MathUtils.RoundApprox(.LWH_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m") & vbTab &
                   MathUtils.RoundApprox(.HWH, 1, MidpointRounding.AwayFromZero).ToString("0.0 m") & vbTab &
                   MathUtils.RoundApprox(.LWH_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m") & vbNewLine &
                   .SCStandardPort.ToString("0.0 m") & vbTab & .SCSecondaryPort.ToString("0.0 m") & vbNewLine &
                   .TimeDiff.ToString() & vbNewLine &
                   .HeightDiff.ToString()
        End With
    End Function

End Class 'SecondaryPort

#End Region 'Secondary Port

#Region "Standard Port"

''' <summary>
''' Predicted standard-port events, given as first low water, high water and second low water, each
''' with a time of day and a height; SecondaryPort reads them but never changes them.
''' </summary>
Public Class StandardPort

    Public LWT_1 As TimeSpan
    Public LWH_1 As Double
    Public HWT As TimeSpan
    Public HWH As Double
    Public LWT_2 As TimeSpan
    Public LWH_2 As Double

    Public Overrides Function ToString() As String
        Return "StandardPort" & vbNewLine &
               $"{LWT_1.ToString("hh\:mm")}{vbTab}{HWT.ToString("hh\:mm")}{vbTab}{LWT_2.ToString("hh\:mm")}{vbNewLine}" &
               $"{MathUtils.RoundApprox(LWH_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(HWH, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(LWH_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}"
    End Function

End Class 'StandardPort

#End Region 'Standard Port

#Region "TimeDifferences"

''' <summary>
''' Reference times from the secondary-port table, each paired with the time difference in its TD
''' field; CalcTimeDifference expects _1 before _2 within one 12-hour cycle because it divides by _2
''' minus _1.
''' </summary>
Public Structure TimeDifferences
    Public HWT_1 As TimeSpan
    Public HWTD_1 As TimeSpan
    Public HWT_2 As TimeSpan
    Public HWTD_2 As TimeSpan
    Public LWT_1 As TimeSpan
    Public LWTD_1 As TimeSpan
    Public LWT_2 As TimeSpan
    Public LWTD_2 As TimeSpan

    Public Overrides Function ToString() As String
        Return "TimeDifferences" & vbNewLine &
               $"{HWT_1.ToString("c")}{vbTab}{HWT_2.ToString("c")}{vbTab}{LWT_1.ToString("c")}{vbTab}{LWT_2.ToString("c")}{vbNewLine}" &
               $"{HWTD_1.ToString("c")}{vbTab}{HWTD_2.ToString("c")}{vbTab}{LWTD_1.ToString("c")}{vbTab}{LWTD_2.ToString("c")}"
    End Function

End Structure 'TimeDifferences

#End Region 'TimeDifferences

#Region "HeightDifferences"

''' <summary>
''' Reference heights paired with the corrections that apply at those heights, laid out like
''' TimeDifferences; CalcHeightDifference divides by the difference between the two heights of each
''' pair.
''' </summary>
Public Structure HeightDifferences
    Public HWH_1 As Double
    Public HWHD_1 As Double
    Public HWH_2 As Double
    Public HWHD_2 As Double
    Public LWH_1 As Double
    Public LWHD_1 As Double
    Public LWH_2 As Double
    Public LWHD_2 As Double

    Public Overrides Function ToString() As String
        Return "HeightDifferences" & vbNewLine &
               $"{MathUtils.RoundApprox(HWH_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(HWH_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(LWH_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(LWH_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbNewLine}" &
               $"{MathUtils.RoundApprox(HWHD_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(HWHD_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(LWHD_1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}{vbTab}{MathUtils.RoundApprox(LWHD_2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")}"
    End Function

End Structure 'HeightDifferences

#End Region 'HeightDifferences

#End Region 'Tides
