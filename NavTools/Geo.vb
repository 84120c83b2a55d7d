#Region "Imports"


#End Region 'Imports

Public Class Point2D

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates a Point2D (pixel tracking) from given coordinates.
    ''' </summary>
    ''' <param name="X"> X-Coordinate.</param>
    ''' <param name="Y"> Y-Coordinate.</param>
    Public Sub New(ByVal X As Double,
                   ByVal Y As Double)
        m_X = X
        m_Y = Y
    End Sub

    Private m_X As Double

    ''' <summary>
    ''' Gets or sets the X-Coordinate of the Tracking Pixel.
    ''' </summary>
    Public Property X() As Double
        Get
            Return m_X
        End Get
        Set(ByVal value As Double)
            m_X = value
        End Set
    End Property


    Private m_Y As Double

    ''' <summary>
    ''' Gets or sets the Y-Coordinate of the Tracking Pixel.
    ''' </summary>
    Public Property Y() As Double
        Get
            Return m_Y
        End Get
        Set(ByVal value As Double)
            m_Y = value
        End Set
    End Property

    ''' <summary>
    ''' Return X as a Single.
    ''' </summary>
    ReadOnly Property XF() As Single
        Get
            Return CSng(m_X)
        End Get
    End Property

    ''' <summary>
    ''' Return Y as a Single.
    ''' </summary>
    ReadOnly Property YF() As Single
        Get
            Return CSng(m_Y)
        End Get
    End Property



End Class 'Point2D

Public Class SaturnCoord

    Private m_LonEarth As Double
    Private m_LatSun As Double
    Private m_LonSun As Double

    ''' <summary>
    ''' Calculates the Position, from where Saturn sees the Sun and Earth from the earth position and the Date.
    ''' </summary>
    ''' <param name="ET"> Time in Centuries for Earth.</param>
    ''' <param name="EpsAtET"> Inclination of Earth.</param>
    ''' <param name="DistToEarth"> Distance from Saturn to Earth</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ET As Double,
                   ByVal EpsAtET As Double,
                   ByVal DistToEarth As Double)

        Dim LightTime As Double = DistToEarth / 173.14 / 36525
        Dim T As Double = ET - LightTime

        Dim SaturnCart As New EclCoord(AppConstants.Saturn, T)
        Dim SEps As Double = Math.Sin(EpsAtET)
        Dim CEps As Double = Math.Cos(EpsAtET)
        Dim Vec1 As New Vector3D(-SaturnCart.Cartesian.X,
                                 -SaturnCart.Cartesian.Y * CEps + SaturnCart.Cartesian.Z * SEps,
                                 -SaturnCart.Cartesian.Y * SEps - SaturnCart.Cartesian.Z * CEps)

        Dim CentSA1977 As Double = (40.589 - 0.036 * T) / Rho
        Dim CentSA2000 As Double = (83.537 - 0.004 * T) / Rho
        Dim TotalRot As Double = ((227.2037 + 30838057.5 * T) Mod 360) / Rho

        Dim SPhi As Double = Math.Sin(CentSA1977)
        Dim CPhi As Double = Math.Cos(CentSA1977)
        Dim SIota As Double = Math.Sin(CentSA2000)
        Dim CIota As Double = Math.Cos(CentSA2000)
        Dim SRot As Double = Math.Sin(TotalRot)
        Dim CRot As Double = Math.Cos(TotalRot)

        Dim Vec1x As Double = Vec1.X() * (-CRot * SPhi - SRot * SIota * CPhi) + Vec1.Y() * (CRot * CPhi - SRot * SIota * SPhi) + Vec1.Z() * SRot * CIota
        Dim Vec1y As Double = Vec1.X() * (SRot * SPhi - CRot * SIota * CPhi) + Vec1.Y() * (-SRot * CPhi - CRot * SIota * SPhi) + Vec1.Z() * CRot * CIota
        Dim Vec1z As Double = Vec1.X() * CIota * CPhi + Vec1.Y() * CIota * SPhi + Vec1.Z() * SIota

        m_LatSun = Math.Atan(Vec1z / Math.Sqrt(Vec1x * Vec1x + Vec1y * Vec1y))
        m_LonSun = Math.Atan2(Vec1y, Vec1x)

        Dim SunCart As New EclCoord(AppConstants.Sun, T)
        Dim Vec2 As New Vector3D(Vec1.X - SunCart.Cartesian.X,
                                 Vec1.Y - SunCart.Cartesian.Y * CEps + SunCart.Cartesian.Z * SEps,
                                 Vec1.Z - SunCart.Cartesian.Y * SEps - SunCart.Cartesian.Z * CEps)

        Vec1x = Vec2.X() * (-CRot * SPhi - SRot * SIota * CPhi) + Vec2.Y() * (CRot * CPhi - SRot * SIota * SPhi) + Vec2.Z() * SRot * CIota
        Vec1y = Vec2.X() * (SRot * SPhi - CRot * SIota * CPhi) + Vec2.Y() * (-SRot * CPhi - CRot * SIota * SPhi) + Vec2.Z() * CRot * CIota

        m_LonEarth = Math.Atan2(Vec1y, Vec1x)

    End Sub

    ReadOnly Property LatSun() As Double
        Get
            Return m_LatSun
        End Get
    End Property

    ReadOnly Property LonSun() As Double
        Get
            Return m_LonSun
        End Get
    End Property

    ReadOnly Property LonEarth() As Double
        Get
            Return m_LonEarth
        End Get
    End Property

End Class 'SaturnCoord
