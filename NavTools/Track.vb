' Computes rhumb-line (constant course) tracks between two points by working on a Mercator
' projection of the reference spheroid held in My.GlobalVariables, which may be a sphere or an
' ellipsoid. Each constructor either takes both endpoints and derives the course with CalcCourse
' and then the distance with CalcDist, or takes a start, a course and a distance (or a speed and a
' time) and derives the destination with CalcPosDest. When the speed is positive, time to go is
' distance divided by speed in hours. The Location-based constructors that take a course add that
' time to the start date to date the destination. CalcPosDest records in m_ChangeLon whether the
' track ran over a pole, and IsTrackVisibleOnOSM reads that flag.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Math
Imports System.Windows.Forms
Imports NavTools.MathUtils
Imports NavTools.Math3D
Imports NavTools.GeoCalculations
Imports NavTools.DateTimeExtensions
Imports NavToolsLib.Utility

Public Class Track

#Region "m_vars"
    Private m_LocDest As New Location
    Private ReadOnly m_PosStart As New Position
    Private m_PosDest As New Position
    Private m_COG As Double
    Private ReadOnly m_DOG As Double
    Private m_SOG As Double
    Private ReadOnly m_TTG As TimeSpan
    Private ReadOnly m_Date As Date
    Private ReadOnly m_NamePosStart As String
    Private ReadOnly m_NamePosDest As String
    ''' <summary>
    ''' Set by CalcPosDest when the computed latitude ran past a pole and was folded back, which
    ''' also turns the destination longitude by half a turn; the constructors that take both
    ''' endpoints leave it False.
    ''' </summary>
    Private m_ChangeLon As Boolean

    ''' <summary>
    ''' Latitude bound in radians that IsTrackVisibleOnOSM compares against the absolute latitude of
    ''' each endpoint.
    ''' </summary>
    Private Const m_LimitingLat As Double = 1.4844217274429492
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(LocStart As Location, LocDest As Location)
        m_PosStart = LocStart.Position
        m_PosDest = LocDest.Position
        m_LocDest = LocDest
        ' The course must be set before CalcDist runs, because CalcDist divides the latitude
        ' change by the cosine of m_COG.
        m_COG = CalcCourse()
        m_DOG = CalcDist()
    End Sub

    Public Sub New(LocStart As Location, LocDest As Location, SOG As Double)
        m_PosStart = LocStart.Position
        m_PosDest = LocDest.Position
        m_LocDest = LocDest
        m_SOG = SOG
        m_COG = CalcCourse()
        m_DOG = CalcDist()
        ' With a zero or negative speed, TTG keeps its default of zero and no division is done;
        ' for example, 30 distance units at 12 per hour give 2.5 hours.
        If m_SOG > 0 Then m_TTG = TimeSpan.FromHours(m_DOG / m_SOG)
    End Sub

    Public Sub New(LocStart As Location, COG As Double, DOG As Double)
        m_PosStart = LocStart.Position
        m_COG = COG
        m_DOG = DOG
        ' When CalcPosDest returns, this is still the start date, because no speed is known in
        ' this constructor.
        m_Date = LocStart.LocDate
        CalcPosDest()
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub

    Public Sub New(LocStart As Location, COG As Double, DOG As Double, SOG As Double)
        m_PosStart = LocStart.Position
        m_COG = COG
        m_DOG = DOG
        m_SOG = SOG
        m_Date = LocStart.LocDate
        CalcPosDest()
        If SOG > 0 Then
            m_TTG = TimeSpan.FromHours(m_DOG / m_SOG)
            ' The destination is dated at the start date plus the time to go; without a positive
            ' speed it carries the start date.
            m_Date = m_Date.Add(m_TTG)
        End If
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub

    Public Sub New(LocStart As Location, COG As Double, SOG As Double, TTG As TimeSpan)
        m_PosStart = LocStart.Position
        m_COG = COG
        m_SOG = SOG
        m_TTG = TTG
        ' The distance follows from speed times elapsed hours, so 6 per hour for 1 h 30 m gives 9,
        ' and it must be set before CalcPosDest reads it.
        m_DOG = m_SOG * m_TTG.TotalHours
        m_Date = LocStart.LocDate.Add(m_TTG)
        CalcPosDest()
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub

    Public Sub New(PosStart As Position, PosDest As Position)
        m_PosStart = PosStart
        m_PosDest = PosDest
        m_COG = CalcCourse()
        m_DOG = CalcDist()
    End Sub

    Public Sub New(PosStart As Position, PosDest As Position, SOG As Double,
                   Optional NameStart As String = "", Optional NameDest As String = "")
        m_PosStart = PosStart
        m_NamePosStart = NameStart
        m_PosDest = PosDest
        m_NamePosDest = NameDest
        m_SOG = SOG
        m_COG = CalcCourse()
        m_DOG = CalcDist()
        If m_SOG > 0 Then m_TTG = TimeSpan.FromHours(m_DOG / m_SOG)
    End Sub

    Public Sub New(PosStart As Position, COG As Double, DOG As Double, Optional NameStart As String = "")
        m_PosStart = PosStart
        m_NamePosStart = NameStart
        m_COG = COG
        m_DOG = DOG
        CalcPosDest()
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub

    Public Sub New(PosStart As Position, COG As Double, DOG As Double, SOG As Double,
                   Optional NameStart As String = "")
        m_PosStart = PosStart
        m_NamePosStart = NameStart
        m_COG = COG
        m_DOG = DOG
        m_SOG = SOG
        CalcPosDest()
        If SOG > 0 Then
            m_TTG = TimeSpan.FromHours(m_DOG / m_SOG)
            m_Date = m_Date.Add(m_TTG)
        End If
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub

    Public Sub New(PosStart As Position, COG As Double, SOG As Double, TTG As TimeSpan,
                   Optional NameStart As String = "")
        m_PosStart = PosStart
        m_NamePosStart = NameStart
        m_COG = COG
        m_SOG = SOG
        m_TTG = TTG
        m_DOG = m_SOG * m_TTG.TotalHours
        m_Date = m_Date.Add(m_TTG)
        CalcPosDest()
        m_LocDest = New Location(m_Date, m_PosDest.Lat, m_PosDest.Lon)
    End Sub
#End Region

#Region "Gets"
    Public ReadOnly Property PosStart As Position
        Get
            Return m_PosStart
        End Get
    End Property

    Public ReadOnly Property NamePosStart As String
        Get
            Return m_NamePosStart
        End Get
    End Property

    Public ReadOnly Property LocDest As Location
        Get
            Return m_LocDest
        End Get
    End Property

    Public ReadOnly Property PosDest As Position
        Get
            Return m_PosDest
        End Get
    End Property

    Public ReadOnly Property NamePosDest As String
        Get
            Return m_NamePosDest
        End Get
    End Property

    Public ReadOnly Property COG As Double
        Get
            Return m_COG
        End Get
    End Property

    Public ReadOnly Property COGStr As String
        Get
            Return COG2Str()
        End Get
    End Property

    Public ReadOnly Property SOG As Double
        Get
            Return m_SOG
        End Get
    End Property

    Public ReadOnly Property DOG As Double
        Get
            Return m_DOG
        End Get
    End Property

    Public ReadOnly Property DOGStr As String
        Get
            Return DOG2Str()
        End Get
    End Property

    Public ReadOnly Property TTG As TimeSpan
        Get
            Return m_TTG
        End Get
    End Property

    Public ReadOnly Property TTGStr As String
        Get
            Return TTG2Str()
        End Get
    End Property

    Public ReadOnly Property IsTrackVisibleOnOSM As Boolean
        Get
            ' True only when the track did not pass over a pole and either the endpoints lie in
            ' opposite hemispheres or at least one endpoint is within the limiting latitude.
            Return (Sign(m_PosStart.Lat) <> Sign(m_PosDest.Lat) OrElse Abs(m_PosStart.Lat) <= m_LimitingLat OrElse
                    Abs(m_PosDest.Lat) <= m_LimitingLat) AndAlso
                   Not m_ChangeLon
        End Get
    End Property
#End Region

#Region "Navigational calculations"
    ''' <summary>
    '''     Calculates course
    ''' </summary>
    ''' <returns></returns>
    Private Function CalcCourse() As Double

        ' Mercator Y is unbounded at the poles, so these cases are answered directly: leaving the
        ' north pole or heading for the south pole is due south (π).
        If m_PosStart.Lat = PI / 2 OrElse m_PosDest.Lat = -PI / 2 Then
            Return PI
        End If

        If m_PosStart.Lat = -PI / 2 OrElse m_PosDest.Lat = PI / 2 Then
            Return 0
        End If

        ' Body to Mercator
        Dim v2dStartMerc As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(m_PosStart)
        Dim v2dDestMerc As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(m_PosDest)

        ' cartesian coordinates
        Dim dx As Double = v2dDestMerc.X - v2dStartMerc.X
        Dim dy As Double = v2dDestMerc.Y - v2dStartMerc.Y

        ' antemeridian crossing
        If dx < -My.GlobalVariables.ReferenceSpheroid.PiAR Then
            dx += 2 * My.GlobalVariables.ReferenceSpheroid.PiAR
        End If

        If dx > My.GlobalVariables.ReferenceSpheroid.PiAR Then
            dx -= 2 * My.GlobalVariables.ReferenceSpheroid.PiAR
        End If

        ' Atan(dx/dy) cannot be used when dy is zero, so an equal Mercator Y gives due west (3π/2)
        ' for a negative dx, due east (π/2) for a positive dx, and 0 for the same point.
        If dy = 0 Then
            Select Case dx
                Case < 0
                    Return 1.5 * PI
                Case > 0
                    Return PI / 2
                Case Else
                    Return 0
            End Select
        End If

        ' Atan returns a value in (-π/2, π/2), and the next two steps map it into [0, 2π). For
        ' example, dx=1 and dy=-1 give -π/4, and adding π gives 3π/4 (135°); dx=-1 and dy=1 give
        ' -π/4, and adding 2π gives 7π/4 (315°).
        Dim Course As Double = Atan(dx / dy)
        If dy < 0 Then
            Course += PI
        End If

        If Course < 0 Then
            Course += 2 * PI
        End If

        Return Course
    End Function

    ''' <summary>
    '''     Calculates distance
    ''' </summary>
    ''' <returns></returns>
    Private Function CalcDist() As Double

        ' Rhumb-line distance is the meridional change divided by the cosine of the course, which
        ' fails for east-west courses, so those cases use the change in longitude along the start
        ' parallel instead.
        Dim cosCog As Double = Cos(m_COG)
        Dim dLatRad As Double = m_PosDest.Lat - m_PosStart.Lat

        If My.GlobalVariables.ReferenceSpheroid.ReferenceSystem = AppConstants.ReferenceSystem.Sphere Then
            ' For example, going from 170° to -170° gives a dLon of -340°, which wraps to +20°;
            ' that value is then scaled by the cosine of the start latitude.
            If cosCog = 0 OrElse dLatRad = 0 Then
                Dim dLonRad As Double = m_PosDest.Lon - m_PosStart.Lon
                If dLonRad < -PI Then
                    dLonRad += 2 * PI
                End If

                If dLonRad > PI Then
                    dLonRad -= 2 * PI
                End If

                Return Abs(dLonRad) * Cos(m_PosStart.Lat) * Rad2Nm
            End If

            ' For example, a course of 60° (cosine 0.5) with a latitude change of 1° gives 2° of
            ' arc, which Rad2Nm then converts.
            Return Abs(dLatRad / cosCog) * Rad2Nm
        End If

        If cosCog = 0 OrElse dLatRad = 0 Then
            Dim dLonRad As Double = m_PosDest.Lon - m_PosStart.Lon
            If dLonRad < -PI Then
                dLonRad += 2 * PI
            End If

            If dLonRad > PI Then
                dLonRad -= 2 * PI
            End If

            ' On the ellipsoid, the parallel radius also carries the TransverseWarping factor at
            ' the start latitude.
            Return Abs(dLonRad) * Cos(m_PosStart.Lat) *
                   My.GlobalVariables.ReferenceSpheroid.TransverseWarping(m_PosStart.Lat) * Rad2Nm
        End If

        ' On the ellipsoid, the meridian arc difference replaces the plain latitude difference
        ' used for the sphere.
        Dim dLatmt As Double = My.GlobalVariables.ReferenceSpheroid.MeridianArc(m_PosDest.Lat) -
                               My.GlobalVariables.ReferenceSpheroid.MeridianArc(m_PosStart.Lat)

        Return Abs(dLatmt / cosCog) * Rad2Nm
    End Function

    ''' <summary>
    '''     Calculates destination position Lat, Lon
    ''' </summary>
    Private Sub CalcPosDest()
        If My.GlobalVariables.ReferenceSpheroid.ReferenceSystem = AppConstants.ReferenceSystem.Sphere Then
            m_ChangeLon = False
            ' In VB, Mod binds more loosely than multiplication, so the whole latitude change is
            ' reduced modulo a full turn.
            Dim dLatRad As Double = Nm2Rad * m_DOG * Cos(m_COG) Mod (2 * PI)
            Dim latDst As Double = m_PosStart.Lat + dLatRad
            ' A latitude past a pole is reflected back. For example, starting at 80° and going 20°
            ' north gives 100°, which becomes 80°, and the flag is set so the longitude is turned
            ' by π.
            Select Case Abs(latDst)
                Case > 3 * PI / 2
                    latDst -= Sign(latDst) * 2 * PI
                Case > PI / 2
                    latDst = Sign(latDst) * PI - latDst
                    m_ChangeLon = True
            End Select

            Const EPS_DV As Double = 0.000000001
            Dim dy As Double = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(latDst, 0).Y _
                               - My.GlobalVariables.ReferenceSpheroid.BodyToMercator(m_PosStart).Y
            Dim dLonRad As Double

            ' When the Mercator Y barely changes or the course is due east or west, dy·tan is
            ' useless, so departure divided by the cosine of the start latitude gives the
            ' longitude change.
            If Abs(dy) < EPS_DV OrElse m_COG = PI / 2 OrElse m_COG = 3 * PI / 2 Then
                dLonRad = Nm2Rad * m_DOG * Sin(m_COG) / Cos(m_PosStart.Lat)
            Else
                dLonRad = dy * Tan(m_COG)
            End If

            Dim lonDst As Double = m_PosStart.Lon + dLonRad

            ' Crossing a pole moves the longitude by π toward zero, so 0.5 becomes 0.5-π; exactly
            ' 0 becomes π.
            If m_ChangeLon Then
                If lonDst = 0 Then
                    lonDst = PI
                Else
                    lonDst -= Sign(lonDst) * PI
                End If
            End If

            m_PosDest = New Position(latDst, lonDst)
        Else
            ' The meridian arc at the start is advanced by the north-south part of the distance
            ' and then converted back to a latitude, which is folded at the poles as in the sphere
            ' branch.
            Dim latmTar As Double = My.GlobalVariables.ReferenceSpheroid.MeridianArc(m_PosStart.Lat) +
                                    m_DOG * Nm2Rad * Cos(m_COG)
            Dim latTar As Double = My.GlobalVariables.ReferenceSpheroid.MeridianArc2Latitude(latmTar) Mod (2 * PI)

            m_ChangeLon = False
            Select Case Abs(latTar)
                Case > 3 * PI / 2
                    latTar -= Sign(latTar) * 2 * PI
                Case > PI / 2
                    latTar = Sign(latTar) * PI - latTar
                    m_ChangeLon = True
            End Select

            Dim latSrc As Double = m_PosStart.Lat
            Const EPS_DPHI As Double = 0.00000001

            Dim dLonRad As Double
            ' For nearly equal latitudes or east-west courses, the longitude change is the
            ' departure over the parallel radius at the target latitude, with its sign taken from
            ' the sine of the course.
            If Abs(latTar - latSrc) < EPS_DPHI OrElse m_COG = PI / 2 OrElse m_COG = 3 * PI / 2 Then
                dLonRad = m_DOG * Nm2Rad /
                          (My.GlobalVariables.ReferenceSpheroid.TransverseWarping(latTar) * Cos(latTar)) *
                          Sign(Sin(m_COG))
            Else
                Dim eSinSrc As Double = My.GlobalVariables.ReferenceSpheroid.Eccentricity * Sin(latSrc)
                Dim eSinTar As Double = My.GlobalVariables.ReferenceSpheroid.Eccentricity * Sin(latTar)

                ' Exact pole latitudes are nudged by EPS_DPHI so that the logarithm of the tangent
                ' stays finite.
                If Abs(latTar) = PI / 2 Then latTar = (Abs(latTar) - EPS_DPHI) * Sign(latTar)
                If Abs(latSrc) = PI / 2 Then latSrc = (Abs(latSrc) - EPS_DPHI) * Sign(latSrc)

                ' The longitude change is tan(course) times the difference of the isometric
                ' latitudes, ln tan(π/4+φ/2) + e/2·ln((1-e·sinφ)/(1+e·sinφ)), taken at the target
                ' and at the source.
                dLonRad = Tan(m_COG) * (Log(Tan((PI / 2 + latTar) / 2)) +
                                        My.GlobalVariables.ReferenceSpheroid.Eccentricity / 2 *
                                        Log((1 - eSinTar) / (1 + eSinTar)) - (Log(Tan((PI / 2 + latSrc) / 2)) +
                                                                              My.GlobalVariables.
                                                                                  ReferenceSpheroid.Eccentricity / 2 *
                                                                              Log((1 - eSinSrc) / (1 + eSinSrc))))
            End If

            Dim lonDst As Double = m_PosStart.Lon + dLonRad

            If m_ChangeLon Then
                If lonDst = 0 Then
                    lonDst = PI
                Else
                    lonDst -= Sign(lonDst) * PI
                End If
            End If

            m_PosDest = New Position(latTar, lonDst)
        End If
    End Sub
#End Region

#Region "Formatters"
    ''' <summary>
    '''     Course to formatted string
    ''' </summary>
    ''' <returns></returns>
    Private Function COG2Str() As String
        ' The value is rounded to tenths of a degree, and 360.0 is shown as 0, so 359.96° prints
        ' as "000.0°"; the format pads the value to three integer digits, so 7.04° prints as
        ' "007.0°".
        Dim Course As Double = RoundApprox(m_COG * Rho, 1, MidpointRounding.AwayFromZero)
        If Course = 360 Then
            Course = 0
        End If

        Return Course.ToString("000.0°")
    End Function

    ''' <summary>
    '''     Distance to formatted string
    ''' </summary>
    ''' <returns></returns>
    Private Function DOG2Str() As String
        ' The distance is rounded to one decimal, grouped by thousands, and followed by the NM
        ' resource text.
        Return RoundApprox(m_DOG, 1, MidpointRounding.AwayFromZero).ToString("#,##0.0 " & My.Resources.NM)
    End Function

    ''' <summary>
    '''     TTG  to formatted string
    ''' </summary>
    ''' <returns></returns>
    Private Function TTG2Str() As String
        ' Rounded to the minute first; over 99 days the value is rounded to the hour and minutes
        ' are dropped. For example, 1 d 3 h 25.6 m prints as "1 d 03 h 26 m".
        Dim ts As TimeSpan = RoundTimeSpan(m_TTG, RoundToOption.Minute)
        Dim RetStr As String
        If ts.Days > 99 Then
            ts = RoundTimeSpan(m_TTG, RoundToOption.Hour)
            RetStr = ts.ToString("d' d 'hh' h'")
        ElseIf ts.Days > 0 Then
            RetStr = ts.ToString("d' d 'hh' h 'mm' m'")
        Else
            RetStr = ts.ToString("hh' h 'mm' m'")
        End If

        Return RetStr
    End Function
#End Region
End Class
