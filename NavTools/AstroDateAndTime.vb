Option Strict On
Option Explicit On
Option Infer Off
''' <summary>
''' Time quantities for one instant, all computed in the constructor. DebuggerStepThrough makes the
''' debugger step over this class. Only m_TimeDiff changes later: reading ZZ(Lon) or ZZStr(Lon)
''' overwrites it, which changes ZU and ZUStr.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()>
Public Class AstroDateAndTime
    Private ReadOnly m_ZZ As Date
    Private ReadOnly m_UT As Date
    Private m_TimeDiff As Double
    Private m_MJD As Double                           'Modified Julian Date
    Private m_D As Double                           'Number of days since January 1, 2000 at 12:00 GMT
    Private m_T As Double
    Private m_GMST As Double                        'Greenwich Mean Sideral Time (GMST) of date in radians
    Private m_GAST As Double                        'Greenwich Apperant Sideral Time (GAST) of Date
    Private m_DeltaT As Double                      'On a second = ΔT
    Private m_ET As Double
    Private m_EpsAtET As Double                           'Eps at ET

    ''' <summary>
    ''' Takes UT directly. m_ZZ stays at the default Date and m_TimeDiff at 0 unless ZZ(Lon) is
    ''' read.
    ''' </summary>
    Public Sub New(DateTimeUT As Date)
        ''' <summary>
        ''' Calc Astro parameters of date expressed in Universal Time Coordinated (UTC)
        ''' </summary>
        ''' <remarks>
        ''' http://scienceworld.wolfram.com/astronomy/GreenwichMeanSiderealTime.html Greenwich Sideral Time (gmst)
        ''' http://aa.usno.navy.mil/faq/docs/SAA_defs.php Apperent GMST - ΔΨ * Cos(Eps)
        ''' </remarks>
        m_UT = DateTimeUT
        m_MJD = JulianDate(m_UT)
        ' 51544.5 is the MJD of 2000-01-01 12:00, so for that instant D = 0 and T = 0.
        m_D = m_MJD - 51544.5
        m_T = m_D / 36525
        ' Order matters: sidereal time uses m_MJD and m_T, ΔT uses m_T, ET uses ΔT, and Eps uses
        ' ET.
        m_GMST = GrMeanSiTi()
        m_GAST = GrAppSiTi()
        m_DeltaT = Delta_ET_UT()                  'On a second = ΔT
        ' ET is in Julian centuries from 2000 like m_T, but taken at UT + ΔT seconds.
        m_ET = (JulianDate(m_UT.AddSeconds(m_DeltaT)) - 51544.5) / 36525
        m_EpsAtET = Eps(m_ET)
    End Sub

    Public Sub New(DateTimeZZ As Date, Longitude As Double)
        m_ZZ = DateTimeZZ
        ' Longitude is in radians, east positive, and 15° is one hour. For example, 15° E gives +1
        ' h, so 12:00 zone time is 11:00 UT. Midpoints round away from zero.
        m_TimeDiff = MathUtils.RoundApprox(Longitude * AppConstants.Rho / 15, MidpointRounding.AwayFromZero)              'Round to nearest or to even (0.5 = 0 oder 1 ABS = 0)
        m_UT = DateTimeZZ.AddHours(-m_TimeDiff)
        m_MJD = JulianDate(m_UT)
        m_D = m_MJD - 51544.5
        m_T = m_D / 36525
        m_GMST = GrMeanSiTi()
        m_GAST = GrAppSiTi()
        m_DeltaT = Delta_ET_UT()                  'On a second = ΔT
        m_ET = (JulianDate(m_UT.AddSeconds(m_DeltaT)) - 51544.5) / 36525
        m_EpsAtET = Eps(m_ET)
    End Sub
    Public ReadOnly Property UT As Date
        Get
            Return m_ut
        End Get
    End Property
    Public ReadOnly Property UTStr As String
        Get
            Return DateTimeExtensions.RoundDateTime(m_ut, RoundToOption.Minute).ToString("HH:mm UT (" & CultureManager.DayMonthPattern & ")")
        End Get
    End Property
    Public ReadOnly Property UTShortStr As String
        Get
            Return DateTimeExtensions.RoundDateTime(m_ut, RoundToOption.Minute).ToString("HH:mm UT")
        End Get
    End Property
    Public ReadOnly Property UTVeryShortStr As String
        Get
            Return DateTimeExtensions.RoundDateTime(m_ut, RoundToOption.Minute).ToString("HH:mm")
        End Get
    End Property
    Public ReadOnly Property UTLongStr As String
        Get
            Return DateTimeExtensions.RoundDateTime(m_ut, RoundToOption.Second).ToString("HH:mm:ss UT (" & CultureManager.DayMonthPattern & ")")
        End Get
    End Property
    ''' <summary>
    ''' Overwrites m_TimeDiff with the offset for Lon, so ZU and ZUStr then describe this longitude
    ''' instead of the constructor's.
    ''' </summary>
    Public ReadOnly Property ZZ(Lon As Double) As Date
        Get
            Return UT2ZZ(Lon)
        End Get
    End Property

    Public ReadOnly Property ZZ As Date
        Get
            Return m_zz
        End Get
    End Property

    Public ReadOnly Property ZZStr(Lon As Double) As String
        Get
            Return DateTimeExtensions.RoundDateTime(UT2ZZ(Lon), RoundToOption.Minute).ToString("HH:mm")
        End Get
    End Property
    ''' <summary>
    ''' The format cuts off seconds of the stored zone time, while ZZStr(Lon) rounds to the minute.
    ''' </summary>
    Public ReadOnly Property ZZStr As String
        Get
            With m_ZZ
                Return .ToString("HH:mm")
            End With
        End Get
    End Property
    Public ReadOnly Property ZU As Integer
        Get
            Return CInt(MathUtils.RoundApprox(m_TimeDiff, MidpointRounding.AwayFromZero))
        End Get
    End Property
    Public ReadOnly Property ZUStr As String                ' Zeitunterschied
        Get
            ' Three format sections: "+2 h", "-3 h", and "±0 h" for zero.
            Return MathUtils.RoundApprox(m_TimeDiff, MidpointRounding.AwayFromZero).ToString("+0 h;-0 h;±0 h")
        End Get
    End Property
    Public ReadOnly Property MJD As Double    'Modified Julian Date
        Get
            Return m_MJD
        End Get
    End Property
    Public ReadOnly Property D As Double      'Number of days since January 1, 2000 at 12:00 GMT
        Get
            Return m_D
        End Get
    End Property
    Public ReadOnly Property T As Double         'Julian centuries elapsed since Jan 1, 2000
        Get
            Return m_T
        End Get
    End Property
    Public ReadOnly Property GMST As Double  'Greenwich Mean Sideral Time (GMST) of date in radians
        Get
            Return m_GMST
        End Get
    End Property
    Public ReadOnly Property GAST As Double  'Greenwich Apperant Sideral Time (GAST) of Date
        Get
            Return m_GAST
        End Get
    End Property
    ''' <summary>
    ''' Greenwich Apperant Sideral Time (GAST)
    ''' </summary>
    Public ReadOnly Property GASTStr As String
        Get
            Return GAST2Str()
        End Get
    End Property
    ''' <summary>
    ''' On a second = ΔT
    ''' </summary>
    Public ReadOnly Property DeltaT As Double 'On a second = ΔT
        Get
            Return m_DeltaT
        End Get
    End Property
    ''' <summary>
    ''' Barycentric dynamical time (ET)
    ''' </summary>
    Public ReadOnly Property ET As Double
        Get
            Return m_ET
        End Get
    End Property
    ''' <summary>
    ''' Ecliptic obliquity at Barycentric dynamical time (ET)
    ''' </summary>
    Public ReadOnly Property EpsAtET As Double
        Get
            Return m_EpsAtET
        End Get
    End Property
    ' Julian Date
    Private Shared Function JulianDate(CalcDate As Date) As Double
        ' Returns the Modified Julian Date. Seconds are used and milliseconds dropped. For
        ' example, 2000-01-01 12:00 gives 51544.5.
        Dim year As Double = CalcDate.Year
        Dim month As Double = CalcDate.Month
        Dim day As Double = CalcDate.Day
        Dim hr As Double = CalcDate.Hour
        Dim min As Double = CalcDate.Minute
        Dim sec As Double = CalcDate.Second
        Dim LeapDayTerm As Double
        LeapDayTerm = 0

        ' January and February count as months 13 and 14 of the previous year, so the leap day
        ' falls at the end of the counted year.
        If month <= 2 Then
            month = month + 12
            year = year - 1
        End If

        ' Dates up to 1582-10-04 get the Julian-calendar term, later ones the Gregorian leap-year
        ' term; the two conditions are complementary.
        If (10000 * year + 100 * month + day) <= 15821004.0# Then _
            LeapDayTerm = -2 + Fix((year + 4716) / 4) - 1179
        If (10000 * year + 100 * month + day) > 15821004.0# Then _
            LeapDayTerm = Fix(year / 400) - Fix(year / 100) + Fix(year / 4)
        Return (365 * year - 679004 + LeapDayTerm + Fix(30.6001 * (month + 1)) + day + (hr + (min / 60) + (sec / 3600)) / 24)
    End Function

    'Greenwish Sideric time in Radians
    Private Function GrMeanSiTi() As Double
        ' http://scienceworld.wolfram.com/astronomy/GreenwichMeanSiderealTime.html
        Return ((GrSiTi() Mod 86400) * 2 * Math.PI / 86400)
    End Function

    'Apperant Greenwich Siderical Time in Radiants
    Private Function GrAppSiTi() As Double
        ' http://aa.usno.navy.mil/faq/docs/SAA_defs.php Apperent GMST
        'GAST(rad) = GMST(rad) + nutation in right ascension
        Dim dA As Double = NutRect() * 12 / Math.PI * 3600

        ' dA converts radians × 12/π to hours, then × 3600 to seconds of time. Mod keeps the sign
        ' of the dividend, so dates before 2000 can give a negative angle here and in GrMeanSiTi.
        Return (((GrSiTi() + dA) Mod 86400) * 2 * Math.PI / 86400)
    End Function

    'Greenwich siderical time in seconds
    Private Function GrSiTi() As Double
        ' Sidereal Time at Greenwich = 24110.54841 + 8640184.812866 * T + 1.0027379093508 * dT + (0.093104 - 6.2e-06 * T) * T * T
        Dim A As Double = Int(m_MJD)            ' MJD at 0h UT
        ' A is the MJD at 0h UT and C the seconds since then. The linear term uses centuries at 0h
        ' (B), the quadratic term uses m_T. For 2000-01-01 0h UT (MJD 51544) this gives about
        ' 23992.3 s, i.e. 6h 39m 52s.
        Dim C As Double = (m_MJD - A) * 86400   ' Seconds since 0h UT
        Dim B As Double = (A - 51544.5) / 36525 ' Julian centuries for A
        Return (24110.548_41 + 8640184.812866 * B + 1.002_737_909_350_8 * C + (0.093104 - 0.0000062 * m_T) * m_T * m_T)
    End Function

    ' Nutation Rectascension [rad]
    Private Function NutRect() As Double
        'Geändert am 08.04.2023
        ' Precession and Nutation, l = Mean ?, LineOfMan = Lunar line of nodes, JPrec = Mean J2000 declination to ecliptic,  Eps = Mean ?
        Dim l As Double = (2 * Math.PI * MathUtils.Frac(0.993133 + 99.997306 * m_T))
        ' These arguments are in revolutions; Frac keeps them in 0..1 before scaling to radians.
        ' The local Eps hides the shared function Eps inside this method.
        Dim LineOfMan As Double = (2 * Math.PI * MathUtils.Frac(0.827362 + 1236.853087 * m_T))
        Dim Eps As Double = (2 * Math.PI * MathUtils.Frac(0.259089 + 1342.227826 * m_T))
        Dim JPrec As Double = (2 * Math.PI * MathUtils.Frac(0.347346 - 5.372447 * m_T))
        ' deltatheta = Delta Theta, deltaeps = Delta Epsilon
        Dim deltatheta As Double = (-17.2 * Math.Sin(JPrec) - 1.319 * Math.Sin(2 * (Eps - LineOfMan + JPrec)) - 0.227 * Math.Sin(2 * (Eps + JPrec)) + 0.206 * Math.Sin(2 * JPrec) + 0.143 * Math.Sin(l)) / AppConstants.Rho / 3600
        ' This is the linear part of Eps(m_T): 23.43929111°/Rho ≈ 0.4090928 rad, and 46.815″ per
        ' century ≈ 0.00022696 rad. It uses UT centuries, not ET.
        Dim Eps_O As Double = (0.4090928 - 0.00022696 * m_T)
        ' Coefficients are in arcseconds, divided by Rho and 3600 to get radians, as for
        ' deltatheta.
        Dim deltaeps As Double = (9.203 * Math.Cos(JPrec) + 0.574 * Math.Cos(2 * (Eps - LineOfMan + JPrec)) + 0.098 * Math.Cos(2 * (Eps + JPrec)) - 0.09 * Math.Cos(2 * JPrec)) / AppConstants.Rho / 3600
        Eps_O += deltaeps
        ' Nutation in longitude times the cosine of the true obliquity, in radians.
        Return deltatheta * Math.Cos(Eps_O)
    End Function

    Private Function Delta_ET_UT() As Double
        ' Besselian interpolation of observed differences ΔT 1650-1992
        ' Seidelmann, P.K.(ed), Explanatory Supplement to the Astronomical Almanac. Mill Valley, CA., University Science Books, 363,1992
        ' St. Morrison, McCutchen, C.W., Earth Rotation and Histor. records U.S. Naval Observor, In: Measure of the Earth`s Rotation,p.55, 1990
        ' JT10 Julian Millenia between 1 Jan 1650 and 1 Jan of date
        ' T Julian Centuries between 1 Jan 1650 and 1 Jan of date
        ' DT Lagged Delta-Times in [s]

        Dim DT10 As Double
        ' JT10 counts 25-year blocks (0.25 centuries) from 2000, rounded down. For example, 1990
        ' (T ≈ -0.1) gives -1 and 1900 (T = -1) gives -4. T10Alt is the offset inside the block,
        ' from 0 to 0.25.
        Dim JT10 As Integer = CInt(Int(m_T / 0.25))
        Dim T10Alt As Double = m_T - JT10 * 0.25

        ' Besselian central-difference interpolation in 250 a intervals.

        ' Interpolation coefficient format x.25
        If m_T < -1.75 Then
            ' Before 1825 (T < -1.75), ΔT is 0 seconds.
            DT10 = 0
        Else
            ' Blocks -7 to -2 (1825–1975) evaluate their cubic in T10Alt. Block -1 (1975–2000),
            ' block 0 (2000–2025) and later dates use m_T itself, so coefficients are not
            ' interchangeable between cases. The result is in seconds.
            Select Case JT10
                Case -7
                    ' Besselian central-difference interpolation
                    DT10 = 10.4 + T10Alt * (-80.8 + T10Alt * (413.9 - T10Alt * 572.3))

                Case -6
                    DT10 = 6.6 + T10Alt * (+46.3 + T10Alt * (-358.4 + T10Alt * 18.8))

                Case -5
                    DT10 = -3.9 + T10Alt * (-10.8 + T10Alt * (-166.2 + T10Alt * 867.4))

                Case -4
                    DT10 = -2.6 + T10Alt * (+114.1 + T10Alt * (327.5 - T10Alt * 1467.4))

                Case -3
                    DT10 = 24.2 + T10Alt * (-6.3 + T10Alt * (-8.2 + T10Alt * 483.4))

                Case -2
                    DT10 = 29.3 + T10Alt * (+32.5 + T10Alt * (-3.8 + T10Alt * 550.7))

                Case -1
                    DT10 = 64.035 + m_T * (+43.663 + m_T * (-921.47 + m_T * (-10647 + m_T * (-46676 - m_T * 67465))))

                Case 0
                    ' Stand 02.09.2019
                    DT10 = 63.851 + m_T * (+31.172 + m_T * (-554.63 + m_T * (7254.7 + m_T * (-31578 + m_T * 43137))))

                ' One polynomial covers all dates from 2025 on, with no upper bound.
                Case Else
                    ' JT10 >= 1
                    DT10 = 79.183 + m_T * (-112.098 + m_T * (362.57 - m_T * 301.6))
            End Select
        End If

        Return DT10
    End Function

    ' Obliquity of the Ecliptic [rad]
    Private Shared Function Eps(JT As Double) As Double
        'http://aa.usno.navy.mil/faq/docs/SAA_defs.php
        Return ((23.43929111 - ((46.815 + (0.00059 - 0.001813 * JT) * JT) * JT) / 3600) / AppConstants.Rho)
    End Function
    Private Function UT2ZZ(Lon As Double) As Date
        'Longitude Eastern = positive, RoundApprox round to sign-change in 0.5, causes error at transition to/from winter and summertime
        m_TimeDiff = MathUtils.RoundApprox(Lon * AppConstants.Rho / 15, MidpointRounding.AwayFromZero)       'Round to nearest or to even (0.5 = 0 or 1 ABS = 0)
        Return m_UT.AddHours(m_TimeDiff)                                                        'Universal Time to Zone Zime, Ost=pos.,West=neg
    End Function
    Private Function GAST2Str() As String
        'Result, String Greenwich Apparent Sidereal Time
        Dim w As Double = m_GAST
        ' GAST can be negative (see Mod above). Adding 2π brings it into 0..2π before formatting
        ' as degrees and minutes of arc.
        If w < 0 Then w += AppConstants.TwoPi
        w *= AppConstants.Rho
        Dim GradI As Integer = CInt(Fix(w))
        Dim MinD As Double = MathUtils.RoundApprox((w - GradI) * 60, 1, MidpointRounding.AwayFromZero)
        ' Minutes rounded up to 60.0 carry into the degree, and 360 wraps to 0, so 359.9999°
        ' prints as "000 00.0".
        If MinD = 60 Then
            GradI += 1
            If GradI = 360 Then GradI = 0
            MinD = 0
        End If
        Return String.Format("{0:000} {1:00.0}", GradI, MinD)
    End Function

    ''' <summary>
    ''' Returns a UT Date rounded to the minute. Int(MJD) + 2400001 is the integer JD of that civil
    ''' day. For example, MJD 51544.5 gives 2000-01-01 12:00.
    ''' </summary>
    Public Shared Function MJD2UT(MJD As Double) As Date
        'Convert Julian Date/Modified Julian Date into Universal Time, Source Astronomy on the Personal Computer, O. Montenbruck and Th. Pfleger
        Dim JD As Double = Int(MJD) + 2400001
#Disable Warning BC42016 ' Conversion from 'Double' to 'Integer' may cause loss of precision.
        Dim ALPHA As Double
        Dim B, C, D, E As Double
        ' Below JD 2299161 the Julian calendar is used without the century correction, matching
        ' the 1582 cut in JulianDate.
        If JD < 2299161 Then
            B = JD + 1524
        Else
            ALPHA = Int((JD - 1867216.25) / 36524.25)
            B = JD + ALPHA - Int(ALPHA / 4) + 1525
        End If
        C = Int((B - 122.1) / 365.25)
        D = Int(365.25 * C)
        E = Int((B - D) / 30.6001)
        Dim DD As Integer = CInt(B - D - Int(30.6001 * E))
        Dim MM As Integer = CInt(E - 1 - 12 * Fix(E / 14))
        Dim YYYY As Integer = CInt(C - 4715 - Int((7 + MM) / 10))
        ' The time of day comes from the MJD fraction; the TimeSpan components drop milliseconds
        ' before the minute rounding.
        Dim Hours As TimeSpan = TimeSpan.FromHours(MathUtils.Frac(MJD) * 24)
#Enable Warning BC42016 ' Conversion from 'Double' to 'Integer' may cause loss of precision.
        Return DateTimeExtensions.RoundDateTime(New Date(YYYY, MM, DD, Hours.Hours, Hours.Minutes, Hours.Seconds),
                                                RoundToOption.Minute)
    End Function

End Class
