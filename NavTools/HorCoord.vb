' Turns a body's equatorial data into the altitude, azimuth and local hour angle an observer sees,
' and formats these and the copied equatorial values as navigation strings. Each constructor
' builds an EquCoord from a body name or Star data and the ET, EpsAtET and GAST of the observer's
' AstroDateAndTime, copies its angles into fields, then calls Calculate with the observer's
' Position. Calculate must run last, because it reads the copied fields. The string properties
' format on every read, and IsVisible compares the computed altitude with a threshold chosen per
' body.
Imports System

''' <summary>
''' The Horizontal Coordinates
''' </summary>
Public Class HorCoord
#Region "Privat Felder"

    ''' <summary>
    ''' Set only by the constructor that takes a body name, since the star constructor leaves it
    ''' unset; CheckVisibility chooses its altitude threshold from this value.
    ''' </summary>
    Private m_Name As String
    ''' <summary>
    ''' Altitude, azimuth and local hour angle, in radians, written only by Calculate.
    ''' </summary>
    Private m_hCalc As Double
    Private m_Az As Double
    Private m_LHA As Double

    ''' <summary>
    ''' Copied from EquCoord, in radians, since the formatters turn them into degrees or minutes of
    ''' arc with RHO.
    ''' </summary>
    Private m_Grt As Double
    Private m_Decl As Double
    Private m_Beta As Double
    Private m_HP As Double
    Private m_Radius As Double
    ReadOnly m_RealRadius As Double

#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Computes the Horizontal Coordinates of a planet (e.g. the Sun) seen from a certain location
    ''' </summary>
    ''' <param name="ObsLoc">The observer's location</param>
    ''' <param name="Name">Name of the planet</param>
    Public Sub New(ObsLoc As Location, Name As String)
        m_Name = Name
        Dim EquCoord As New EquCoord(m_Name,
                                     ObsLoc.LocDateAndTime.ET,
                                     ObsLoc.LocDateAndTime.EpsAtET,
                                     ObsLoc.LocDateAndTime.GAST)
        m_Grt = EquCoord.Grt
        m_Decl = EquCoord.Decl
        m_Beta = EquCoord.Beta
        m_HP = EquCoord.HP
        m_Radius = EquCoord.Radius
        m_RealRadius = EquCoord.RealRadius
        Calculate(ObsLoc.Position)
    End Sub

    ''' <summary>
    ''' Computes the Horizontal Coordinates of a star seen from a certain position
    ''' </summary>
    ''' <param name="ObsLoc">The observer's location</param>
    ''' <param name="StarData">The Equatorial Coordinates of the star</param>
    Public Sub New(ObsLoc As Location, StarData As Star)
        Dim EquCoord As New EquCoord(StarData,
                                     ObsLoc.LocDateAndTime.ET,
                                     ObsLoc.LocDateAndTime.EpsAtET,
                                     ObsLoc.LocDateAndTime.GAST)
        m_Grt = EquCoord.Grt
        m_Decl = EquCoord.Decl
        m_Beta = EquCoord.Beta
        m_HP = EquCoord.HP
        m_Radius = EquCoord.Radius
        m_RealRadius = EquCoord.RealRadius
        Calculate(ObsLoc.Position)
    End Sub

#End Region

#Region "Eigenschaften"

    Public ReadOnly Property HeightCalc As Double
        Get
            Return m_hCalc
        End Get
    End Property

    Public ReadOnly Property Az As Double
        Get
            Return m_Az
        End Get
    End Property

    Public ReadOnly Property LHA As Double
        Get
            Return m_LHA
        End Get
    End Property

    Public ReadOnly Property HeightCalcStr As String
        Get
            Return Height2Str()
        End Get
    End Property

    Public ReadOnly Property HeightCalcShortStr As String
        Get
            Return Height2ShortStr()
        End Get
    End Property

    Public ReadOnly Property AzStr As String
        Get
            Return Az2Str()
        End Get
    End Property

    Public ReadOnly Property AzShortStr As String
        Get
            Return Az2ShortStr()
        End Get
    End Property

    Public ReadOnly Property LHAStr As String
        Get
            Return LHA2Str()
        End Get
    End Property

    Public ReadOnly Property GrtStr As String
        Get
            Return Grt2Str()
        End Get
    End Property

    Public ReadOnly Property DeclStr As String
        Get
            Return Decl2Str()
        End Get
    End Property

    Public ReadOnly Property BetaStr As String
        Get
            Return Beta2Str()
        End Get
    End Property

    Public ReadOnly Property HP As Double
        Get
            Return m_HP
        End Get
    End Property

    Public ReadOnly Property HPStr As String
        Get
            Return HP2Str()
        End Get
    End Property

    Public ReadOnly Property Radius As Double
        Get
            Return m_Radius
        End Get
    End Property

    Public ReadOnly Property RadiusStr As String
        Get
            Return Radius2Str()
        End Get
    End Property

    Public ReadOnly Property RealRadius As Double
        Get
            Return m_RealRadius
        End Get
    End Property

    Public ReadOnly Property IsVisible As Boolean
        Get
            Return CheckVisibility()
        End Get
    End Property

    Public ReadOnly Property SubPoint As Position
        Get
            ' Turns the Greenwich hour angle into the longitude of the point below the body, with
            ' the declination as latitude: a Grt of 90° gives longitude -90°, and a Grt of 270°
            ' gives 360° - 270° = +90°.
            If m_Grt <= Math.PI Then
                Return New Position(m_Decl, -m_Grt)
            End If
            Return New Position(m_Decl, TWO_PI - m_Grt)
        End Get
    End Property

#End Region

#Region "Methoden"

    Private Sub Calculate(ObsPosition As Position)

        ' Local hour angle is the Greenwich one plus the longitude, with east taken as positive by
        ' this sum. VB's Mod keeps the sign of the dividend, so the next line lifts negatives: Grt
        ' 10° and Lon -30° give -20°, then 340°.
        m_LHA = (m_Grt + ObsPosition.Lon) Mod TWO_PI
        If m_LHA < 0.0 Then m_LHA += TWO_PI

        ' sin h = sin φ sin δ + cos φ cos δ cos LHA; Asin returns -π/2 to π/2, so a body below the
        ' horizon gets a negative altitude.
        m_hCalc = Math.Asin(
            Math.Sin(ObsPosition.Lat) * Math.Sin(m_Decl) +
            Math.Cos(ObsPosition.Lat) * Math.Cos(m_Decl) * Math.Cos(m_LHA)
        )

        ' Azimuth from north, clockwise, in -π to π: on the equator with δ = 0 and LHA 90°,
        ' Atan2(-1, 0) gives -90°, which the normalisation below turns into 270°, west.
        m_Az = Math.Atan2(
            -Math.Sin(m_LHA),
            (Math.Cos(ObsPosition.Lat) * Math.Tan(m_Decl) -
             Math.Sin(ObsPosition.Lat) * Math.Cos(m_LHA))
        )
        ' Adjusts the azimuth by the spheroid's flattening times the horizontal parallax, scaled
        ' by sin 2φ, sin Az and 1/cos h; at the equator and at the poles sin 2φ is 0, so nothing
        ' changes. It runs before the negative check below.
        m_Az -= My.GlobalVariables.ReferenceSpheroid.Flattening * m_HP *
                Math.Sin(2 * ObsPosition.Lat) * Math.Sin(m_Az) / Math.Cos(m_hCalc)
        If m_Az < 0.0 Then m_Az += TWO_PI

    End Sub

    Private Function Height2Str() As String
        Dim hAbs As Double = Math.Abs(m_hCalc * RHO)
        Dim hVor As Integer
        Dim hSign As Integer
        ' The sign comes from the radian value, so a tiny negative altitude such as -0.0001° still
        ' prints as -00° 00.0´.
        If m_hCalc >= 0.0 Then
            hSign = 1
        Else
            hSign = -1
        End If
        hVor = CInt(Math.Truncate(hAbs))
        Dim hNach As Double = MathUtils.RoundApprox((hAbs - hVor) * 60.0,
                                                    1,
                                                    MidpointRounding.AwayFromZero)
        ' Rounding can reach a full 60.0 minutes, which is carried into the degrees: 12.99999°
        ' gives 12° and 59.99994´, rounded to 60.0 and shown as 13° 00.0´.
        If hNach = 60.0 Then
            hVor += 1
            If hVor = 360 Then hVor = 0
            hNach = 0.0
        End If
        If hSign > 0 Then
            Return String.Format("{0:00}° {1:00.0}´", hVor, hNach)
        End If
        Return String.Format("-{0:00}° {1:00.0}´", hVor, hNach)
    End Function

    ''' <summary>
    ''' This uses the same carry as Height2Str. The minutes are rounded to whole minutes before
    ''' the carry and shown with the whole-minute format.
    ''' </summary>
    Private Function Height2ShortStr() As String
        Dim hAbs As Double = Math.Abs(m_hCalc * RHO)
        Dim hVor As Integer
        Dim hSign As Integer
        If m_hCalc >= 0.0 Then
            hSign = 1
        Else
            hSign = -1
        End If
        hVor = CInt(Math.Truncate(hAbs))
        Dim hNach As Double = MathUtils.RoundApprox((hAbs - hVor) * 60.0,
                                                    MidpointRounding.AwayFromZero)
        If hNach = 60.0 Then
            hVor += 1
            If hVor = 360 Then hVor = 0
            hNach = 0.0
        End If
        If hSign > 0 Then
            Return String.Format("{0:00}° {1:00}´", hVor, hNach)
        End If
        Return String.Format("-{0:00}° {1:00}´", hVor, hNach)
    End Function

    Private Function Az2Str() As String
        ' Rounding comes before the Mod, so 359.96° becomes 360.0 and then shows as 000.0°, not
        ' 360.0°.
        Dim azVal As Double = MathUtils.RoundApprox(m_Az * RHO, 1, MidpointRounding.AwayFromZero) Mod 360.0
        Return String.Format("{0:000.0}°", azVal)
    End Function

    Private Function Az2ShortStr() As String
        ' Same wrap with whole degrees: 359.6° rounds to 360 and shows as 000°.
        Dim azVal As Double = MathUtils.RoundApprox(m_Az * RHO, MidpointRounding.AwayFromZero) Mod 360.0
        Return String.Format("{0:000}°", azVal)
    End Function

    Private Function LHA2Str() As String
        ' No sign handling, since Calculate lifts negative hour angles; the carry wraps 359°
        ' 59.96´ to 000° 00.0´, and degrees always take three digits.
        Dim lhaAbs As Double = m_LHA * RHO
        Dim lhaVor As Integer = CInt(Math.Truncate(lhaAbs))
        Dim lhaNach As Double = MathUtils.RoundApprox((lhaAbs - lhaVor) * 60.0,
                                                      1,
                                                      MidpointRounding.AwayFromZero)
        If lhaNach = 60.0 Then
            lhaVor += 1
            If lhaVor = 360 Then lhaVor = 0
            lhaNach = 0.0
        End If
        Return String.Format("{0:000}° {1:00.0}´", lhaVor, lhaNach)
    End Function

    Private Function Grt2Str() As String
        ' Same unsigned layout and carry as LHA2Str.
        Dim grtAbs As Double = m_Grt * RHO
        Dim grtVor As Integer = CInt(Math.Truncate(grtAbs))
        Dim grtNach As Double = MathUtils.RoundApprox((grtAbs - grtVor) * 60.0,
                                                      1,
                                                      MidpointRounding.AwayFromZero)
        If grtNach = 60.0 Then
            grtVor += 1
            If grtVor = 360 Then grtVor = 0
            grtNach = 0.0
        End If
        Return String.Format("{0:000}° {1:00.0}´", grtVor, grtNach)
    End Function

    Private Function Decl2Str() As String
        Dim declAbs As Double = Math.Abs(m_Decl * RHO)
        Dim declVor As Integer
        Dim declSign As Integer
        ' The sign becomes an N or S suffix instead of a minus; a declination of exactly zero
        ' counts as N.
        If m_Decl >= 0.0 Then
            declSign = 1
        Else
            declSign = -1
        End If
        declVor = CInt(Math.Truncate(declAbs))
        Dim declNach As Double = MathUtils.RoundApprox((declAbs - declVor) * 60.0,
                                                       1,
                                                       MidpointRounding.AwayFromZero)
        If declNach = 60.0 Then
            declVor += 1
            If declVor = 360 Then declVor = 0
            declNach = 0.0
        End If
        If declSign > 0 Then
            Return String.Format("{0:00}° {1:00.0}´ N", declVor, declNach)
        End If
        Return String.Format("{0:00}° {1:00.0}´ S", declVor, declNach)
    End Function

    Private Function Beta2Str() As String
        Dim betaAbs As Double = m_Beta * RHO
        Dim betaVor As Integer = CInt(Math.Truncate(betaAbs))
        Dim betaNach As Double = MathUtils.RoundApprox((betaAbs - betaVor) * 60.0,
                                                       1,
                                                       MidpointRounding.AwayFromZero)
        If betaNach = 60.0 Then
            betaVor += 1
            If betaVor = 360 Then betaVor = 0
            betaNach = 0.0
        End If
        Return String.Format("{0:000}° {1:00.0}´", betaVor, betaNach)
    End Function

    Private Function HP2Str() As String
        ' Shown in minutes of arc to a tenth: 0.01658 rad is 0.95°, or 57.0´; the #0.0 pattern
        ' keeps at least one whole digit.
        Dim hpVal As Double = MathUtils.RoundApprox(m_HP * RHO * 60, 1, MidpointRounding.AwayFromZero)
        Return String.Format("{0:#0.0}´", hpVal)
    End Function

    Private Function Radius2Str() As String
        Dim radVal As Double = MathUtils.RoundApprox(m_Radius * RHO * 60, 1, MidpointRounding.AwayFromZero)
        Return String.Format("{0:#0.0}´", radVal)
    End Function

    Private Function CheckVisibility() As Boolean
        Dim minH As Double
        ' Each threshold is an altitude in radians built from minutes of arc: the Sun counts down
        ' to -50´, the Moon only above +8´, anything else down to -34´.
        Select Case m_Name
            Case Sun
                minH = -50.0 / RHO / 60.0 ' Offset 50´
            Case Moon
                minH = 8.0 / RHO / 60.0 ' Offset 8´
            Case Else
                minH = -34.0 / RHO / 60.0 ' Offset 34´
        End Select
        ' True only when the altitude is strictly above the threshold: a Sun at -40´ gives -50´ -
        ' (-40´) = -10´ < 0, so visible, while at exactly -50´ it is not.
        Return minH - m_hCalc < 0.0
    End Function

#End Region

End Class
