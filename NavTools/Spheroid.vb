#Region "Imports"

Imports System.Reflection

#End Region 'Imports

Public Class Spheroid

#Region "Constructors"

    Public Sub New(ByVal RefSys As AppConstants.ReferenceSystem)
        Dim RefSysType As Type = Type.GetType(Assembly.GetExecutingAssembly().GetName.Name & "." & RefSys.ToString)
        If RefSysType IsNot Nothing Then
            For Each FI As FieldInfo In RefSysType.GetFields
                Dim Value As Object
                If FI.FieldType Is GetType(Double) Then
                    Value = DirectCast(FI.GetValue(Nothing), Double)
                Else
                    Value = DirectCast(FI.GetValue(Nothing), AppConstants.ReferenceSystem)
                End If
                GetType(Spheroid).GetField("m_" & FI.Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Me, Value)
            Next
            CalcConstants()
        End If
    End Sub

    Public Sub New(ByVal MajorSemiAxis As Double,
                   ByVal Eccentricity As Double)
        m_MajorSemiAxis = MajorSemiAxis
        m_Eccentricity = Eccentricity
        CalcConstants()
    End Sub

#End Region 'Constructors

    Private m_ReferenceSystem As AppConstants.ReferenceSystem   ' enumeration variable
    ReadOnly Property ReferenceSystem() As AppConstants.ReferenceSystem
        Get
            Return m_ReferenceSystem
        End Get
    End Property

    Private m_MajorSemiAxis As Double   ' major semi-axis in nautical miles
    ReadOnly Property MajorSemiAxis() As Double
        Get
            Return m_MajorSemiAxis
        End Get
    End Property

    Private m_Eccentricity As Double    ' first eccentricity
    ReadOnly Property Eccentricity() As Double
        Get
            Return m_Eccentricity
        End Get
    End Property

    '---private variables for internal calculations---
    Private m_Ecc2 As Double    ' squared eccentricity
    Private m_Ecc4 As Double    ' 4th power of the eccentricity
    Private m_Ecc6 As Double    ' 6th power of the eccentricity

    Private m_M0 As Double      ' coefficients for calculating
    Private m_M2 As Double      ' the meridian arc length
    Private m_M4 As Double      '

    Private m_R2 As Double      ' coefficients for calculating the
    Private m_R4 As Double      ' inverse function of the
    Private m_R6 As Double      ' meridian arc length


    '---functional variables---
    '...flattening
    ReadOnly Property Flattening() As Double
        Get
            Return 1 - Math.Sqrt(1 - m_Ecc2)
        End Get
    End Property

    '...major semi-axis times one arc minute in radians
    ReadOnly Property FactorAR() As Double
        Get
            Return m_MajorSemiAxis * Nm2Rad
        End Get
    End Property

    '...FactorAR times pi
    ReadOnly Property PiAR() As Double
        Get
            Return FactorAR * Math.PI
        End Get
    End Property

#Region "Mercator Projection"

    ''' <summary>
    ''' Projects a polar position on to a two-dimensional final position.
    ''' </summary>
    ''' <value><list>
    ''' <item>Lat : Latitude in radians (+90° .. -90°)</item>
    ''' <item> Lon : Longitude in radians</item>
    ''' </list></value>
    ''' <returns><list>
    ''' <item>X : equitorial distance (x dimension) in distance units.</item>
    ''' <item>Y : Distance along meridian in distance units</item>
    ''' </list>
    ''' </returns>
    Public Function BodyToMercator(ByVal Lat As Double,
                                   ByVal Lon As Double) As Vector2D
        Dim LatP As Double = Lat
        If Math.Abs(LatP) = Math.PI / 2 Then
            LatP = 1.5707863267948965 * Math.Sign(LatP)
        End If

        If m_ReferenceSystem = AppConstants.ReferenceSystem.Sphere Then
            Return New Vector2D(Lon, Math.Log(Math.Tan((Math.PI / 2 + LatP) / 2)))
        Else
            Dim SinLat As Double = m_Eccentricity * Math.Sin(Lat)
            Return New Vector2D(Lon * FactorAR, (Math.Log(Math.Tan((Math.PI / 2 + LatP) / 2)) +
                              m_Eccentricity / 2 * Math.Log((1 - SinLat) / (1 + SinLat))) * FactorAR)
        End If
    End Function

    ''' <summary>
    ''' Projects a polar position on to a two-dimensional final position.
    ''' </summary>
    ''' <value>
    ''' List,<list>
    ''' <item>Lat: Latitude in radians (+90° .. -90°)</item>
    ''' <item>Lon: Longitude in radians</item>
    ''' </list>
    ''' </value>
    ''' <returns><list>
    ''' <item>X: Equatorial distance (x dimension) in distance units.</item>
    ''' <item>Y: Distance along meridian in distance units.</item>
    ''' </list></returns>
    Public Function BodyToMercator(ByVal Pos As Position) As Vector2D
        Return BodyToMercator(Pos.Lat, Pos.Lon)
    End Function

    ''' <summary>
    ''' Projects two-dimensional final position on to three-dimensional spatial position.
    ''' </summary>
    ''' <value><list>
    ''' <item>X: Equatorial distance (x dimension) in distance units.</item>
    ''' <item>Y: Distance along meridian in distance units.</item>
    ''' </list></value>
    ''' <returns><list>
    ''' <item>Lat: Latitude (+90° .. -90°) in radians</item>
    ''' <item>Lon: Longitude in radians</item>
    ''' </list></returns>
    Public Function MercatorToBody(ByVal X As Double,
                                   ByVal Y As Double) As Position

        If m_ReferenceSystem = AppConstants.ReferenceSystem.Sphere Then
            Return New Position(Math.Atan(Math.Sinh(Y)), X)
        Else
            Dim T As Double = Math.Pow(System.Math.E, -(Y / FactorAR))
            Dim OldLat2 As Double
            Dim NewLat As Double = Math.PI / 2 - 2 * Math.Atan(T)
            Do
                OldLat2 = NewLat
                Dim SinLat As Double = m_Eccentricity * Math.Sin(NewLat)
                NewLat = Math.PI / 2 - 2 * Math.Atan(T * Math.Pow((1 - SinLat) / (1 + SinLat), m_Eccentricity / 2))
            Loop Until Math.Abs(OldLat2 - NewLat) < 0.00001
            Return New Position(NewLat, X / FactorAR)
        End If

    End Function

    ''' <summary>
    ''' Projects two-dimensional final position on to three-dimensional spatial position.
    ''' </summary>
    ''' <value> <list>
    ''' <item>X: Equatorial distance (x dimension) in distance units.</item>
    ''' <item>Y: Distance along meridian in distance units.</item></list></value>
    ''' <returns><list><item>Lat: Latitude (+90° .. -90°) in radians</item>
    ''' <item>Lon: Longitude in radians</item>
    ''' </list></returns>
    Public Function MercatorToBody(ByVal Vec2D As Vector2D) As Position
        Return MercatorToBody(Vec2D.X, Vec2D.Y)
    End Function

#End Region 'Mercator Projection

#Region "Latitude->Meridian Arc Length Function"

    ''' <summary>
    ''' Gets the length of the meridian arc between equator and latitude Lat.
    ''' </summary>
    ''' <param name="Lat">Latitude Lat in radians.</param>
    ''' <returns>Length of the meridian arc between equator and latitude Lat in distance units.</returns>
    Public Function MeridianArc(ByVal Lat As Double) As Double
        Return (m_M0 * Lat -
            m_M2 * Math.Sin(2 * Lat) +
            m_M4 * Math.Sin(4 * Lat)) * FactorAR
    End Function

    ''' <summary>
    ''' Gets the length of the meridian arc between equator and latitude Lat, by numerically integrating
    ''' the elliptic integral.
    ''' </summary>
    ''' <param name="Lat">Latitude Lat in radians.</param>
    ''' <returns>Length of the meridian arc between equator and latitude Lat in distance units.</returns>
    Public Function NumIntMeridianArc(ByVal Lat As Double) As Double
        Dim Iterator As Integer = 1
        Dim Integral As Double = Lat
        Dim OldCoeff As Double = 1
        Dim NewNDash As Double = Lat
        Dim OldSinNMDash As Double = Math.Sin(Lat) * Math.Cos(Lat)
        Dim Sin2 As Double = Math.Pow(Math.Sin(Lat), 2)
        Do While Math.Abs(OldCoeff * NewNDash) > 0.001 AndAlso Iterator <= 10
            Dim Coeff As Double = 2 * Iterator
            OldCoeff = OldCoeff * (Coeff + 1) / Coeff * m_Ecc2
            NewNDash = ((Coeff - 1) * NewNDash - OldSinNMDash) / Coeff
            OldSinNMDash *= Sin2
            Integral += OldCoeff * NewNDash
            Iterator += 1
        Loop

        Return Integral * (1 - m_Ecc2) * FactorAR

    End Function

#End Region 'Latitude->Meridian Arc Length Function

#Region "Latitude Difference->Meridian Arc Length Function"

    ''' <summary>
    ''' length of the meridian arc of two latitudes  (the latitudes may be in either
    ''' hemisphere)
    ''' </summary>
    ''' <remarks></remarks>
    Public Function MeridianArcDifference(ByVal Lat1 As Double,
                                          ByVal Lat2 As Double,
                                          ByVal SameHemisphere As Boolean) As Double
        If Math.Sign(Lat1) = Math.Sign(Lat2) Or
          Lat1 = 0 Or Lat2 = 0 Then
            If SameHemisphere Then
                Return Math.Abs(MeridianArc(Lat2) - MeridianArc(Lat1))
            Else
                Return Math.Abs(MeridianArc(Lat1)) +
                           Math.Abs(MeridianArc(Lat2))
            End If
        Else
            If SameHemisphere Then
                Return MeridianArc(Math.PI) -
                            (Math.Abs(MeridianArc(Lat1)) +
                                Math.Abs(MeridianArc(Lat2)))
            Else
                Return MeridianArc(Math.PI) -
                            Math.Abs(MeridianArc(Lat1) + MeridianArc(Lat2))
            End If
        End If
    End Function

#End Region 'Latitude Difference->Meridian Arc Length Function

#Region "Meridian Arc Length->Latitude Function"

    ''' <summary>
    ''' Gets latitude Lat from a given length M of a meridian arc.
    ''' </summary>
    ''' <param name="M">Length of the meridian arc in distance units.</param>
    ''' <returns>Latitude Lat in radians.</returns>
    ''' <remarks>This is the inverse function to MeridianArc().</remarks>
    Public Function MeridianArc2Latitude(ByVal M As Double) As Double
        Dim Lat As Double = M / (m_M0 * FactorAR)
        Return Lat +
                m_R2 * Math.Sin(2 * Lat) +
                m_R4 * Math.Sin(4 * Lat) +
                m_R6 * Math.Sin(6 * Lat)
    End Function

#End Region 'Meridian Arc Length->Latitude Function

#Region "Geodetic Functions"

    ''' <summary>
    ''' Calculates the local transverse warping factor.
    ''' </summary>
    ''' <param name="Lat">Latitude Lat in radians.</param>
    ''' <returns>Transverse warping factor.</returns>
    ''' <remarks></remarks>
    Public Function TransverseWarping(ByVal Lat As Double) As Double
        Return FactorAR /
                   Math.Sqrt(1 - m_Ecc2 * Math.Pow(Math.Sin(Lat), 2))
    End Function

    ''' <summary>
    ''' Calculates the geographic latitude Lat into the geographic coordinates Geo.
    ''' </summary>
    ''' <param name="Lat">Geodetic Latitude in radians</param>
    ''' <returns>Geocentric Latitude in radians</returns>
    ''' <remarks></remarks>
    Public Function GeodLat2GeocentricLat(ByVal Lat As Double) As Double
        Return Math.Atan((1 - m_Ecc2) * Math.Tan(Lat))
    End Function

    ''' <summary>
    ''' Calculates the geographic latitude Lat into the geographic coordinates Geo.
    ''' </summary>
    ''' <param name="Pos">Polar position (geodetic latitude) with
    ''' Pos.Lat: Geodetic Latitude BP in radians</param>
    ''' <returns><list>
    ''' <item>Pos.Lat: Geocentric Latitude Theta (±90°) in radians</item>
    ''' <item>Pos.Lon: Longitude Lambda in radians</item></list></returns>
    ''' <remarks></remarks>
    Public Function GeodLat2GeocentricLat(ByVal Pos As Position) As Position
        Return New Position(GeodLat2GeocentricLat(Pos.Lat), Pos.Lon)
    End Function

    ''' <summary>
    ''' Calculates the geodetic latitude phi form the given geographic latitude Theta.
    ''' </summary>
    ''' <param name="GeoLat">Geocentric Latitude in radians</param>
    ''' <returns>Geodetic Latitude in radians</returns>
    ''' <remarks></remarks>
    Public Function GeocentricLat2GeodLat(ByVal GeoLat As Double) As Double
        Return Math.Atan(Math.Tan(GeoLat) / (1 - m_Ecc2))
    End Function

    ''' <summary>
    ''' Calculates the geodetic latitude Phi, from the given geocentric latitude Theta.
    ''' </summary>
    ''' <param name="Pos">Polar position (geocentric latitude)
    ''' with Pos.Lat: Geocentric latitude Theta in radians</param>
    ''' <returns><list><item>Pos.Lat: Geodetic Latitude Phi (±90°) in radians</item>
    ''' <item>Pos.Lon: Longitude Lambda in radians</item></list></returns>
    ''' <remarks></remarks>
    Public Function GeocentricLat2Lat(ByVal Pos As Position) As Position
        Return New Position(GeocentricLat2GeodLat(Pos.Lat), Pos.Lon)
    End Function

    ''' <summary>
    ''' Gets the distance from the center of the coordinate system to the surface of the
    ''' ellipsoid. 
    ''' </summary>
    ''' <param name="Lat">Latitude BP in radians</param>
    ''' <returns>Distance to center in distance units.</returns>
    ''' <remarks></remarks>
    Public Function DistanceToCenter(ByVal Lat As Double) As Double
        Return Math.Sqrt(1 - m_Ecc2 * Math.Pow(Math.Sin(Lat), 2)) /
                                    Math.Cos(Lat - GeodLat2GeocentricLat(Lat))
    End Function

    ''' <summary>
    ''' Calculates the Cartesian coordinates Vec from the polar coordiantes Pos.
    ''' </summary>
    ''' <param name="Pos">Polar position (geodetic latitude) with<list>
    ''' <item>Pos.Lat : Geodetic latitude Beta (±90°) in radians</item>
    ''' <item>Pos.Lon : Longitude Lambda in radians</item></list></param>
    ''' <returns><list>
    ''' <item>Cartesian coordinates Vec.X : Equatorial distance (x dimension) in distance units</item>
    ''' <item>Cartesian coordinates Vec.Y : Equatorial distance (y dimension) in distance units</item>
    ''' <item>Cartesian coordinates Vec.Z : Polar distance in distance units</item>
    ''' </list></returns>
    ''' <remarks></remarks>
    Public Function Polar2Cartesian(ByVal Pos As Position) As Vector3D
        Dim D1 = FactorAR / Math.Sqrt(1 - m_Ecc2 * Math.Pow(Math.Sin(Pos.Lat), 2))
        Dim D2 = FactorAR / Math.Sqrt(1 - m_Ecc2 * Math.Pow(Math.Sin(Pos.Lat), 2))
        Polar2Cartesian = New Vector3D
        With Polar2Cartesian
            .X = D1 * Math.Cos(Pos.Lat) * Math.Cos(Pos.Lon)
            .Y = D1 * Math.Cos(Pos.Lat) * Math.Sin(Pos.Lon)
            .Z = (1 - m_Ecc2) * D2 * Math.Sin(Pos.Lat)
        End With
    End Function

#End Region 'Geodetic Functions

#Region "Private Methods"

    Private Sub CalcConstants()
        m_Ecc2 = Eccentricity ^ 2
        m_Ecc4 = Eccentricity ^ 4
        m_Ecc6 = Eccentricity ^ 6

        Dim n As Double = (1 - Math.Sqrt(1 - m_Ecc2)) / (1 + Math.Sqrt(1 - m_Ecc2))

        m_M0 = 1 - 0.25 * m_Ecc2 -
                        0.046875 * m_Ecc4 -
                        0.01953125 * m_Ecc6

        m_M2 = 0.375 * m_Ecc2 +
               0.09375 * m_Ecc4 +
               0.0439453125 * m_Ecc6

        m_M4 = 0.05859375 * m_Ecc4 +
                        0.0439453125 * m_Ecc6

        m_R2 = 1.5 * n - 0.84375 * n ^ 3
        m_R4 = 1.3125 * n ^ 2 - 1.71875 * n ^ 4
        m_R6 = 1.5729166666666667 * n ^ 3

    End Sub

#End Region 'Private Methods

End Class 'Spheroid

#Region "Referes"

Public NotInheritable Class WGS84
    Public Const ReferenceSystem As AppConstants.ReferenceSystem = AppConstants.ReferenceSystem.WGS84
    Public Const MajorSemiAxis As Double = 3_443.918_466_522_678
    Public Const Eccentricity As Double = 0.081_819_190_842_622
End Class 'WGS84

Public NotInheritable Class Sphere
    Public Const ReferenceSystem As AppConstants.ReferenceSystem = AppConstants.ReferenceSystem.Sphere
    Public Const MajorSemiAxis As Double = 3_437.746_770_784_939_6
    Public Const Eccentricity As Double = 0.0
End Class 'Sphere

#End Region 'Referes
