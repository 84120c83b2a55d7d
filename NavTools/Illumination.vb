''' <summary>
''' Computes, for the Moon or a planet at a given date and time, the illuminated fraction, the
''' position angle of the Sun and the apparent magnitude. The constructor builds equatorial
''' coordinates for the body and the Sun, derives their elongation and the phase angle, and from
''' these all three results; the properties only read or format them. A name that is neither the
''' Moon nor in ListOfPlanets leaves all three at zero.
''' </summary>
Public Class Illumination
#Region "Private Constants"

    Private ReadOnly m_Mag As Double
    Private ReadOnly m_Phase As Double
    Private m_PosAngleSun As Double

#End Region

#Region "Constructor"

    Public Sub New(CalcDateTime As Date, Name As String)
        ' Sun, Moon or planet
        If Name = Moon OrElse
           ListOfPlanets.Contains(Name) Then
            ' Data about the Planet
            Dim calcDateAndTime As New AstroDateAndTime(CalcDateTime)
            ' Data of the Planet
            Dim Planet As New EquCoord(Name, calcDateAndTime.ET, calcDateAndTime.EpsAtET, calcDateAndTime.GAST)
            ' Data of the Sun
            Dim SunCoord As New EquCoord(Sun, calcDateAndTime.ET, calcDateAndTime.EpsAtET, calcDateAndTime.GAST)

            ' Distance of the planet to the Sun
            Dim DistToEarth As Double = Planet.DistToSun
            ' Distance of the planet to the Earth
            Dim DistFromEarth As Double = Planet.DistToEarth
            ' Distance of the Earth to the Sun
            Dim DistToSun As Double = SunCoord.DistToEarth
            ' Difference in equatorial coordinates
            Dim deltaRA As Double = SunCoord.RA - Planet.RA
            ' Elongation = angular distance between the planet and the Sun
            Dim Elongation As Double = Math.Acos(Math.Sin(SunCoord.Decl) * Math.Sin(Planet.Decl) +
                                                 Math.Cos(SunCoord.Decl) * Math.Cos(Planet.Decl) * Math.Cos(deltaRA))
            ' Phase angle for moon
            Dim PhaseAngle As Double

            Select Case Name
                Case Moon
                    ' Atan gives -π/2 to π/2, negative when the Moon is nearer than R cos E: near
                    ' new moon the angle is a small negative, the phase comes out near 1, and the
                    ' Elongation test below flips it to near 0.
                    PhaseAngle = Math.Atan(Math.Sin(Elongation) * SunCoord.DistToEarth /
                                           (Planet.DistToEarth - SunCoord.DistToEarth * Math.Cos(Elongation)))
                Case Else
                    ' Law of cosines in the Sun, body and Earth triangle, with DistFromEarth as
                    ' the body–Earth side, DistToEarth holding the body–Sun side and DistToSun the
                    ' Earth–Sun side.
                    PhaseAngle = Math.Acos((Math.Pow(DistFromEarth, 2) + Math.Pow(DistToEarth, 2) -
                                            Math.Pow(DistToSun, 2)) / (2 * DistFromEarth * DistToEarth))
            End Select

            ' Phase of planet
            m_Phase = 0.5 * (1.0 + Math.Cos(PhaseAngle))
            ' Fix over the half moon
            If Name = Moon AndAlso Elongation < Math.PI / 2 Then m_Phase = 1 - m_Phase
            ' Position angle of the Sun
            m_PosAngleSun = Math.Atan2(Math.Sin(deltaRA),
                                       Math.Cos(Planet.Decl) * Math.Tan(SunCoord.Decl) -
                                       Math.Sin(Planet.Decl) * Math.Cos(deltaRA))
            If m_PosAngleSun < 0 Then m_PosAngleSun += TWO_PI
            ' Calculate the apparent magnitude
            PhaseAngle = PhaseAngle / 100.0 * RHO ' in degrees
            ' PhaseAngle is now in hundreds of degrees, so 60° reads as 0.6. A is set only for
            ' Venus, Mars, Jupiter and Saturn, and stays 0 for any other planet name.
            Dim A As Double

            Select Case Name
                Case Venus
                    A = -4.4 + (0.09 + (2.39 - 0.65 * PhaseAngle) * PhaseAngle) * PhaseAngle
                Case Mars
                    A = -1.52 + 1.6 * PhaseAngle
                Case Jupiter
                    A = -9.4 + 0.5 * PhaseAngle
                Case Saturn
                    Dim SaturnData As New SaturnCoord(calcDateAndTime.ET, calcDateAndTime.EpsAtET, DistFromEarth)
                    Dim DeltaL As Double = Math.Abs(SaturnData.LonEarth - SaturnData.LonSun)
                    Dim Sin_B As Double = Math.Abs(Math.Sin(SaturnData.LatSun))
                    ' Longitude difference in degrees, folded into 0 to 180 and divided by 100:
                    ' 350° gives |170 - 180| = 10°, so 0.1.
                    Dim DeltaU As Double = Math.Abs((DeltaL * RHO + 180.0) Mod 360.0 - 180.0) / 100.0
                    A = -8.88 - 2.6 * Sin_B + 1.25 * Sin_B * Sin_B + 4.4 * DeltaU
            End Select

            If Name = Moon Then
                ' A negative Atan result becomes 180° plus itself, 1.8 in this scale.
                If PhaseAngle < 0.0 Then PhaseAngle = 1.8 + PhaseAngle
                ' The Moon polynomial is used only up to 160°; beyond that Mag stays 0, which
                ' MagStr shows as an empty string.
                If PhaseAngle <= 1.6 Then
                    m_Mag = -12.691 +
                          (0.9839 + (13.941 + (-42.282 + (58.251 + (-36.382 + 8.5317 * PhaseAngle) * PhaseAngle) *
                                                  PhaseAngle) * PhaseAngle) * PhaseAngle) * PhaseAngle
                Else
                    m_Mag = 0.0
                End If
            Else
                ' Adds 5·log10 of the product of the body–Sun and body–Earth distances to the
                ' phase-dependent term.
                m_Mag = A + 5.0 * Math.Log(DistFromEarth * DistToEarth, 10.0)
            End If
        End If
    End Sub

#End Region

#Region "Public Properties"

    Public ReadOnly Property Phase As Double
        Get
            Return m_Phase
        End Get
    End Property

    Public ReadOnly Property PhaseStr As String
        Get
            ' Rounded to two decimals before the percent format multiplies by 100: 0.456 becomes
            ' 0.46 and shows 46%.
            Return MathUtils.RoundApprox(m_Phase, 2, MidpointRounding.AwayFromZero).ToString("0%")
        End Get
    End Property

    Public ReadOnly Property PosAngleSun As Double
        Get
            Return m_PosAngleSun
        End Get
    End Property

    Public ReadOnly Property Mag As Double
        Get
            Return m_Mag
        End Get
    End Property

    Public ReadOnly Property MagStr As String
        Get
            ' Zero means no magnitude, so a Mag of exactly 0 gives an empty string; a value that
            ' rounds to zero, such as 0.04, uses the third section and shows ±0.0.
            If m_Mag <> 0.0 Then
                Return MathUtils.RoundApprox(m_Mag, 1, MidpointRounding.AwayFromZero).ToString("+0.0;-0.0;±0.0")
            Else
                Return String.Empty
            End If
        End Get
    End Property

#End Region

End Class
