''' <summary>
''' Reduces a sextant altitude to an observed altitude entirely in the constructor, applying dip,
''' refraction, parallax with semidiameter and an Earth-flattening term. Angles enter and are stored
''' in radians. The string properties format the result and the total correction in degrees and
''' minutes.
''' </summary>
Public Class CelObs
    Private Const m_LD As Double = 1013.15 'Default atmospheric pressure 1013.15
    Private Const m_LT As Double = 10.0 'Default temperature
    Private Const m_WT As Double = 10.0 'Default temperature
    ''' <summary>
    ''' Sum of all corrections except index error; m_hObs adds it to the index-corrected sextant
    ''' altitude.
    ''' </summary>
    Private m_GB As Double
    Private m_hObs As Double

    Public Sub New(SA As Double, Ah As Double, Ib As Double, HP As Double,
                   RealObjectRadius As Double, Lat As Double, Az As Double)
        Dim Rg As Double
        Dim Corr As Double
        Dim Par As Double
        Dim RParUp As Double
        Dim RApp As Double
        ' ParSd uses the refraction-corrected altitude, and Sin(HP)·RApp adds the semidiameter to
        ' the parallax, so a zero radius gives parallax alone.
        Dim ParSd As Double
        Dim GBMerc As Double

        'Dip of the horizon in rad
        Rg = (1.779 * Math.Sqrt(Ah) + 0.0) / 60.0 / Rho

        'Apparent altitude
        Corr = SA + Ib - Rg

        'Refraction
        Par = 1.0 / Math.Tan(Corr + (7.31 / ((Corr * Rho) + 4.4) / Rho))
        ' Refines the cotangent estimate while still in arc minutes; the next line converts it to
        ' radians.
        Par = Par - (0.06 * Math.Sin(((Par * 14.7) + 13) / Rho))
        Par = Par / 60.0 / Rho

        'Altitude corrected for refraction
        RParUp = Corr - Par

        'Semidiameter
        RApp = RealObjectRadius / R_Earth

        'Parallax and semidiameter
        ParSd = Math.Asin(Math.Sin(HP) * (Math.Cos(RParUp) + RApp))

        'Earth flattening correction
        GBMerc = My.GlobalVariables.ReferenceSpheroid.Flattening * HP * ((Math.Sin(2.0 * Lat) * Math.Cos(Az) * Math.Sin(RParUp)) - ((Math.Sin(Lat) ^ 2.0) * Math.Cos(RParUp)))

        'Total correction
        m_GB = -Rg - Par + ParSd + GBMerc

        'Observed altitude
        m_hObs = SA + Ib + m_GB

    End Sub

    Public ReadOnly Property HeightObs() As Double
        Get
            Return m_hObs
        End Get
    End Property

    Public ReadOnly Property HeightObsStr As String
        Get
            Return Height2Str()
        End Get
    End Property

    Public ReadOnly Property GBStr As String
        Get
            Return GB2Str()
        End Get
    End Property

    Private Function Height2Str() As String
        Dim Deg As Integer
        Dim Min As Double
        Dim DegTot As Double
        Dim sign As Integer

        'Get degrees and minutes
        DegTot = Math.Abs(m_hObs * Rho)
        If m_hObs >= 0.0 Then
            sign = 1
        Else
            sign = -1
        End If

        Deg = CInt(Fix(DegTot))
        Min = MathUtils.RoundApprox((DegTot - Deg) * 60, 1, MidpointRounding.AwayFromZero)

        'Check if MIN = 60
        If Min = 60.0 Then
            Deg += 1
            If Deg = 360 Then Deg = 0
            Min = 0.0
        End If

        'Report observed altitude
        If sign > 0 Then
            Height2Str = $"{Deg:00}° {Min:00.0}´"
        Else
            Height2Str = $"-{Deg:00}° {Min:00.0}´"
        End If
    End Function

    Private Function GB2Str() As String

        Dim sign As Integer
        Dim GBMin As Double

        ' Positive corrections get an explicit plus, so the text always carries a sign, as in
        ' +3.5´ or -12.0´.
        If m_GB >= 0.0 Then
            sign = 1
        Else
            sign = -1
        End If

        'Get minutes
        GBMin = MathUtils.RoundApprox(Math.Abs(m_GB) * Rho * 60.0, 1, MidpointRounding.AwayFromZero)

        'Report G.B
        If sign > 0 Then
            GB2Str = $"+{GBMin:#0.0}´"
        Else
            GB2Str = $"-{GBMin:#0.0}´"
        End If

    End Function

End Class
