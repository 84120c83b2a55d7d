''' <summary>
''' Computes apparent right ascension, Greenwich hour angle and declination of the Sun, Moon, a
''' planet or a catalogue star for a time ET, an obliquity and GAST. For Solar System bodies, the
''' constructor takes ecliptic L/B/R from EclCoord. Ekl2Equ then makes the position geocentric,
''' corrects it with orbital velocities, rotates it to equatorial axes and applies Nutation;
''' parallax and apparent radius follow from the resulting distance. For stars, Cat2Equ applies
''' proper motion, precession, nutation and Earth's velocity to the catalogue position. Velocity,
''' Ellipse, EccAnom and Gauss pass intermediate results through the shared m_Vel fields, and
''' Nutation through the m_Nut fields, so their call order matters.
''' </summary>
Public Class EquCoord

    Public ReadOnly Property RA As Double
        Get
            Return m_RA
        End Get
    End Property

    Public ReadOnly Property Grt As Double
        Get
            Return m_Grt
        End Get
    End Property

    Public ReadOnly Property GrtStr As String
        Get
            Return Grt2Str()
        End Get
    End Property

    Public ReadOnly Property Decl As Double
        Get
            Return m_Decl
        End Get
    End Property

    Public ReadOnly Property DeclStr As String
        Get
            Return Decl2Str()
        End Get
    End Property

    Public ReadOnly Property DistToEarth As Double
        Get
            Return m_DistToEarth
        End Get
    End Property

    Public ReadOnly Property DistToSun As Double
        Get
            Return m_R
        End Get
    End Property

    Public ReadOnly Property Beta As Double
        Get
            Return m_Beta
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

    ''' <summary>
    ''' For planets, Sun and Moon this is the equatorial vector before nutation, with length in the
    ''' distance unit of EclCoord. For stars it is the unit vector after aberration. For Earth it is
    ''' all zeros.
    ''' </summary>
    Public ReadOnly Property Vector As Vector3D
        Get
            Return New Vector3D(m_XEqu, m_YEqu, m_ZEqu)
        End Get
    End Property

    ' Neuen Equ-Koord.-Punkt für ein Sol-Objekt berechnen und ein EquCoord-Objekt mit den Ergebnissen herausgeben
    Public Sub New(ByVal Name As String, ByVal ET As Double, ByVal EpsAtET As Double, ByVal GAST As Double)
        Dim EKlCoordOfSolSystem As EclCoord

        m_Name = Name
        m_ET = ET
        m_EpsAtET = EpsAtET
        m_GAST = GAST

        Select Case m_Name
            Case AppConstants.Sun, AppConstants.Venus, AppConstants.Mars, AppConstants.Jupiter,
                 AppConstants.Saturn, AppConstants.Moon
                EKlCoordOfSolSystem = New EclCoord(m_Name, m_ET)

                m_L = EKlCoordOfSolSystem.L
                m_B = EKlCoordOfSolSystem.B
                m_R = EKlCoordOfSolSystem.R

                ' Must run before CalcHP and CalcRadius, because both divide by the m_DistToEarth
                ' it sets.
                Ekl2Equ()

                ' Horizontalparallaxe berechnen
                m_HP = CalcHP()

                ' Durchmesser/Radius berechnen
                m_Radius = CalcRadius()

            Case AppConstants.Earth
                ' Every result stays at zero for Earth.
                Return

            Case Else
                ' Reads the star number from the two characters just before the last one of the
                ' name: a name ending in "07x" gives 7. CInt throws if those characters are not
                ' numeric.
                m_No2Find = CInt(m_Name.Substring(m_Name.Length - 3, 2))

                ' Datensatz der abzuarbeitenden index-nummer finden
                m_StarData = Star.NavStars.Find(Function(NavStar)
                                                    Return NavStar.NoNJ = m_No2Find
                                                End Function)

                ' No catalogue entry matches: an error window is shown and all results stay zero.
                If m_StarData Is Nothing Then
                    Dim Text As String
                    Text = "Schwerwiegender Fehler im Programmteil ""EquCoord - Konstruktor""!" +
                           vbNewLine + vbNewLine +
                           "Fixstern nicht gefunden."
                    Dim ShowErrInfo As New InfoForm(AppMainForm, New Point, "NavTools", Text, True, InfoForm.IconType.ErrorIcon)
                    ShowErrInfo.Show()
                    Return
                End If

                ' Konvertiere die Fixsterndaten heutige Epoche
                Cat2Equ()

                ' Bei Sternen spielt das innere System keine Rolle (Parallaxen etc)
                m_HP = 0.0
                m_Radius = 0.0
                m_RealRadius = 0.0
        End Select

    End Sub

    ' Ein neues EquCoord-Objekt aus einem Catalogdatensatz anlegen und mit equinoktaler Position beschicken
    Public Sub New(ByVal StarData As Star, ByVal ET As Double, ByVal EpsAtET As Double, ByVal GAST As Double)

        m_ET = ET
        m_EpsAtET = EpsAtET
        m_GAST = GAST
        m_StarData = StarData
        ' Konvertiere die Fixsterndaten heutige Epoche
        Cat2Equ()

        ' Bei Sternen spielt das innere System keine Rolle (Parallaxen etc)
        m_HP = 0.0
        m_Radius = 0.0
        m_RealRadius = 0.0


    End Sub
    ''' <summary>
    ''' Turns m_L/m_B/m_R into a rectangular vector. For planets, that vector is taken as
    ''' heliocentric and the Sun's geocentric vector is added to it. The result is corrected with
    ''' the velocity terms and then rotated to equatorial axes. RA, Grt, Decl and the distance are
    ''' derived after nutation.
    ''' </summary>
    Private Sub Ekl2Equ()
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim r As Double
        Dim EKlSunCoord As EclCoord
        Dim xErde As Double
        Dim yErde As Double
        Dim zErde As Double

        ' Heliozentrische Koordinaten berechnen

        ' Radius-Vektor errechnen
        r = m_R
        ' Koordinaten aus Radiusvektor und Breite und Länge errechnen
        x = r * Math.Cos(m_B) * Math.Cos(m_L)
        y = r * Math.Cos(m_B) * Math.Sin(m_L)
        z = r * Math.Sin(m_B)

        Select Case m_Name
            ' Planet-from-Sun plus Sun-from-Earth gives planet-from-Earth. The Sun and Moon skip
            ' this because their EclCoord values are used as they are.
            Case AppConstants.Venus, AppConstants.Mars, AppConstants.Jupiter, AppConstants.Saturn
                ' Erde-Sonne-Vektor aus geozentrischen Koordinaten der Sonne
                EKlSunCoord = New EclCoord(AppConstants.Sun, m_ET)

                ' Erde-Sonne-Vektor auf Planet-Erde-Vektor aufaddieren
                x += EKlSunCoord.R * Math.Cos(EKlSunCoord.B) * Math.Cos(EKlSunCoord.L)
                y += EKlSunCoord.R * Math.Cos(EKlSunCoord.B) * Math.Sin(EKlSunCoord.L)
                z += EKlSunCoord.R * Math.Sin(EKlSunCoord.B)

                ' Radiusvektor aus Gesamtvektor neu berechnen
                r = Math.Sqrt(x * x + y * y + z * z)
        End Select ' Case m_Name

        ' Moves the position back along the difference between the body's velocity and Earth's,
        ' scaled by r / 173.14. The correction therefore grows linearly with distance. The Moon is
        ' excluded.
        If m_Name <> AppConstants.Moon Then
            ' Geschwindigkeiten von Erde und Objekt einrechnen
            Velocity(AppConstants.Earth)
            xErde = m_VelX
            yErde = m_VelY
            zErde = m_VelZ
            Velocity(m_Name)
            x -= r / 173.14 * (m_VelX - xErde)
            y -= r / 173.14 * (m_VelY - yErde)
            z -= r / 173.14 * (m_VelZ - zErde)
        End If

        ' Ekliptikale in Equatoriale Koordinaten umrechnen
        m_XEqu = x
        m_YEqu = y * Math.Cos(m_EpsAtET) - z * Math.Sin(m_EpsAtET)
        m_ZEqu = y * Math.Sin(m_EpsAtET) + z * Math.Cos(m_EpsAtET)

        Nutation(m_XEqu, m_YEqu, m_ZEqu)

        m_RA = Math.Atan2(m_NutY, m_NutX)
        If m_RA < 0 Then m_RA += Math.PI * 2

        ' GHA = GAST − RA, kept within 0..2π: GAST 1.0 and RA 2.0 give −1.0, which becomes about
        ' 5.283.
        m_Grt = ((m_GAST - m_RA) Mod (2 * Math.PI))
        If m_Grt < 0 Then m_Grt += (2 * Math.PI)

        ' Atan of z over the equatorial-plane length keeps the declination within ±π/2.
        m_Decl = Math.Atan(m_NutZ / Math.Sqrt(m_NutX * m_NutX + m_NutY * m_NutY))

        m_DistToEarth = r

    End Sub

    ''' <summary>
    ''' Star path: it moves the catalogue direction to ET, precesses it, applies nutation, adds
    ''' Earth's velocity (aberration), renormalises, and then sets Beta, RA, Grt and Decl.
    ''' </summary>
    Private Sub Cat2Equ()
        ' Equinoktale Koordinaten berechnen

        Dim RAen As Double
        Dim DeclEn As Double
        Dim zeta As Double
        Dim theta As Double
        Dim z As Double
        Dim xEqu1 As Double
        Dim yEqu1 As Double
        Dim zEqu1 As Double
        Dim T0 As Double
        Dim T As Double

        ' von äquatorialen in die kartesischen Koordinaten umrechnen
        RAen = m_StarData.RA + m_StarData.RAppm * m_ET
        DeclEn = m_StarData.DECL + m_StarData.DECLppm * m_ET

        m_XEqu = Math.Cos(DeclEn) * Math.Cos(RAen)
        m_YEqu = Math.Cos(DeclEn) * Math.Sin(RAen)
        m_ZEqu = Math.Sin(DeclEn)

        ' With T0 = 0, every T0 term in the precession angles vanishes and T equals ET.
        T0 = 0
        T = m_ET - T0

        ' Präzessionswinkel
        zeta = (2306.2181 + (1.39656 - 0.000139 * T0) * T0 + (0.30188 - 0.000344 * T0 + 0.017998 * T) * T) * T / 3600.0 / Rho
        theta = zeta + (0.7928 + 0.000411 * T0 + 0.000205 * T) * T * T / 3600.0 / Rho
        z = (2004.3109 - (0.8533 + 0.000217 * T0) * T0 - (0.42665 + 0.000217 * T0 + 0.041833 * T) * T) * T / 3600.0 / Rho

        xEqu1 = m_XEqu * (-Math.Sin(theta) * Math.Sin(zeta) + Math.Cos(theta) * Math.Cos(z) * Math.Cos(zeta)) +
                m_YEqu * (-Math.Sin(theta) * Math.Cos(zeta) - Math.Cos(theta) * Math.Cos(z) * Math.Sin(zeta)) +
                m_ZEqu * (-Math.Cos(theta) * Math.Sin(z))
        yEqu1 = m_XEqu * (Math.Cos(theta) * Math.Sin(zeta) + Math.Sin(theta) * Math.Cos(z) * Math.Cos(zeta)) +
                m_YEqu * (Math.Cos(theta) * Math.Cos(zeta) - Math.Sin(theta) * Math.Cos(z) * Math.Sin(zeta)) +
                m_ZEqu * (-Math.Sin(theta) * Math.Sin(z))
        zEqu1 = m_XEqu * Math.Sin(z) * Math.Cos(zeta) - m_YEqu * Math.Sin(z) * Math.Sin(zeta) + m_ZEqu * Math.Cos(z)

        ' Nutation berechnen

        Nutation(xEqu1, yEqu1, zEqu1)

        ' Bewegung unserer Erde auf ihrer Umlaufbahn einrechnen

        Velocity(AppConstants.Earth)
        m_VelX /= 173.14
        m_VelY /= 173.14
        m_VelZ /= 173.14

        m_XEqu = m_NutX + m_VelX
        m_YEqu = m_NutY + m_VelY * Math.Cos(m_EpsAtET) - m_VelZ * Math.Sin(m_EpsAtET)
        m_ZEqu = m_NutZ + m_VelY * Math.Sin(m_EpsAtET) + m_VelZ * Math.Cos(m_EpsAtET)

        ' Vektor normieren
        m_DistToEarth = Math.Sqrt(m_XEqu * m_XEqu + m_YEqu * m_YEqu + m_ZEqu * m_ZEqu)
        m_XEqu /= m_DistToEarth
        m_YEqu /= m_DistToEarth
        m_ZEqu /= m_DistToEarth

        ' Stunden- und Deklinationswinkel errechnen
        m_Beta = ((2 * Math.PI - Math.Atan2(m_YEqu, m_XEqu)) Mod (2 * Math.PI))
        m_RA = ((2 * Math.PI - m_Beta) Mod (2 * Math.PI))
        m_Grt = ((m_GAST + m_Beta) Mod (2 * Math.PI))
        If (m_Grt < 0) Then m_Grt += (2 * Math.PI)

        m_Decl = Math.Atan(m_ZEqu / Math.Sqrt(m_XEqu * m_XEqu + m_YEqu * m_YEqu))

    End Sub

    ' Nutation auf die Equatorkoordinaten x, y, z anwenden
    Private Sub Nutation(ByVal x As Double, ByVal y As Double, ByVal z As Double)

        Dim Omega As Double
        Dim L0 As Double
        Dim L1 As Double
        Dim Eps As Double
        Dim DeltaEps As Double
        Dim DeltaLambda As Double
        Dim EpsWahr As Double

        ' Four angles that advance linearly with ET, measured in revolutions. Frac drops the whole
        ' turns before scaling to radians.
        L0 = 2 * Math.PI * MathUtils.Frac(0.993133 + 99.997306 * m_ET)
        L1 = 2 * Math.PI * MathUtils.Frac(0.827362 + 1236.853087 * m_ET)
        Omega = 2 * Math.PI * MathUtils.Frac(0.259089 + 1342.227826 * m_ET)
        Eps = 2 * Math.PI * MathUtils.Frac(0.347346 - 5.372447 * m_ET)

        ' Nutation in Länge und Schiefe

        DeltaLambda = (-17.2 * Math.Sin(Eps) - 1.319 * Math.Sin(2 * (Omega - L1 + Eps)) - 0.227 * Math.Sin(2 * (Omega + Eps)) +
                               0.206 * Math.Sin(2 * Eps) + 0.143 * Math.Sin(L0)) / Rho / 3600.0
        DeltaEps = (9.203 * Math.Cos(Eps) + 0.574 * Math.Cos(2 * (Omega - L1 + Eps)) + 0.098 * Math.Cos(2 * (Omega + Eps)) -
                               0.09 * Math.Cos(2 * Eps)) / Rho / 3600.0

        ' Eps is reused here: the angle above is replaced by the mean obliquity in radians.
        Eps = 0.4090928 - 0.00022696 * m_ET ' mittlere Schiefe der Ekliptik

        EpsWahr = Eps + DeltaEps
        ' Rotates into ecliptic axes with the mean obliquity, shifts the longitude by DeltaLambda,
        ' and rotates back with the true obliquity EpsWahr.
        m_NutX = x * Math.Cos(DeltaLambda) - y * Math.Cos(Eps) * Math.Sin(DeltaLambda) - z * Math.Sin(Eps) * Math.Sin(DeltaLambda)
        m_NutY = x * Math.Cos(EpsWahr) * Math.Sin(DeltaLambda) + y * (Math.Cos(Eps) * Math.Cos(EpsWahr) * Math.Cos(DeltaLambda) +
                               Math.Sin(Eps) * Math.Sin(EpsWahr)) + z * (Math.Sin(Eps) * Math.Cos(EpsWahr) * Math.Cos(DeltaLambda) -
                               Math.Cos(Eps) * Math.Sin(EpsWahr))
        m_NutZ = x * Math.Sin(EpsWahr) * Math.Sin(DeltaLambda) + y * (Math.Cos(Eps) * Math.Sin(EpsWahr) * Math.Cos(DeltaLambda) -
                               Math.Sin(Eps) * Math.Cos(EpsWahr)) + z * (Math.Sin(Eps) * Math.Sin(EpsWahr) * Math.Cos(DeltaLambda) +
                               Math.Cos(Eps) * Math.Cos(EpsWahr))

    End Sub

    ' Bahngeschwindigkeit von Planeten und Erde berechnen
    Private Sub Velocity(ByVal Name As String)
        Dim EP As Double
        Dim AP As Double
        Dim IP As Double
        Dim LP As Double
        Dim GP As Double
        Dim MP As Double

        Select Case Name
            Case AppConstants.Venus
                AP = 0.72333566 + 0.0000039 * m_ET
                EP = 0.00677672 - 0.00004107 * m_ET
                IP = (3.39467605 - 0.0007889 * m_ET) / Rho
                LP = (76.67984255 - 0.27769418 * m_ET) / Rho
                GP = (131.60246718 + 0.00268329 * m_ET) / Rho
                MP = (181.9790995 + 58517.81538729 * m_ET) / Rho - GP

            Case AppConstants.Earth
                AP = 1.00000261 + 0.00000562 * m_ET
                EP = 0.01671123 - 0.00004392 * m_ET
                IP = (-0.00001531 - 0.01294668 * m_ET) / Rho
                LP = (174.876 - 0.242 * m_ET) / Rho
                GP = (102.93768193 + 0.32327364 * m_ET) / Rho
                MP = (100.46457166 + 35999.37244981 * m_ET) / Rho - GP

            Case AppConstants.Mars
                AP = 1.52371034 + 0.00001847 * m_ET
                EP = 0.0933941 + 0.00007882 * m_ET
                IP = (1.84969142 - 0.00813131 * m_ET) / Rho
                LP = (49.55953891 - 0.29257343 * m_ET) / Rho
                GP = (-23.94362959 + 0.44441088 * m_ET) / Rho
                MP = (-4.55343205 + 19140.30268499 * m_ET) / Rho - GP

            Case AppConstants.Jupiter
                AP = 5.202887 - 0.00011607 * m_ET
                EP = 0.04838624 - 0.00013253 * m_ET
                IP = (1.30439695 - 0.00183714 * m_ET) / Rho
                LP = (100.47390909 + 0.20469106 * m_ET) / Rho
                GP = (14.72847983 + 0.21252668 * m_ET) / Rho
                MP = (34.39644051 + 3034.74612775 * m_ET) / Rho - GP

            Case AppConstants.Saturn
                AP = 9.53667594 - 0.0012506 * m_ET
                EP = 0.05386179 - 0.00050991 * m_ET
                IP = (2.48599187 + 0.00193609 * m_ET) / Rho
                LP = (113.66242448 - 0.28867794 * m_ET) / Rho
                GP = (92.59887831 - 0.41897216 * m_ET) / Rho
                MP = (49.95424423 + 1222.49362201 * m_ET) / Rho - GP

            Case Else
                m_VelX = 0.0
                m_VelY = 0.0
                Return
        End Select ' Case Name

        Ellipse(0.00029591220828559115, MP, AP, EP)

        ' The node angle gets an extra term linear in ET before the rotation.
        Gauss(LP + 0.024382249650360784 * m_ET, IP, GP - LP)

    End Sub

    ' Geschwindigkeit auf der Ellipsenbahn berechnen
    Private Sub Ellipse(ByVal GM As Double, ByVal M As Double, ByVal A As Double, ByVal e As Double)
        Dim NN As Double
        Dim E2 As Double
        Dim xe As Double
        Dim Exz As Double

        NN = Math.Sqrt(GM / A)
        E2 = EccAnom(M, e)
        xe = Math.Sqrt((1.0 - e) * (1.0 + e))
        Exz = 1.0 - e * Math.Cos(E2)
        m_VelX = -NN * Math.Sin(E2) / Exz
        m_VelY = NN * xe * Math.Cos(E2) / Exz
        m_VelZ = 0.0

    End Sub

    ' Exzentrische Anomalie iterativ berechnen
    Private Shared Function EccAnom(ByVal M As Double, ByVal e As Double) As Double
        Dim E1 As Double
        Dim F As Double
        Dim MRed As Double
        Dim Count As Integer = 0

        ' F starts at 1 so that the loop runs at least once.
        F = 1.0
        ' Mod keeps the sign of M, so MRed lies in (−2π, 2π), which is fine for the sine terms.
        MRed = M Mod (2.0 * Math.PI)
        If e < 0.8 Then
            E1 = MRed
        Else
            E1 = Math.PI
        End If

        Do While Math.Abs(F) > 0.0000000001
            F = E1 - e * Math.Sin(E1) - MRed
            E1 -= F / (1.0 - e * Math.Cos(E1))
            Count += 1
            If Count = 15 Then
                Dim ShowErrInfo As New InfoForm(AppMainForm, New Point, "NavTools", My.Resources.ErrorEccAnom, True, InfoForm.IconType.ErrorIcon)
                ShowErrInfo.Show()
                Return 0.0
            End If
        Loop

        Return E1

    End Function

    ' Rotation im Gauss-Sinne vornehmen
    Private Sub Gauss(ByVal Omega As Double, ByVal Inkl As Double, ByVal LiOmega As Double)
        Dim VXg As Double, VYg As Double, VZg As Double

        ' The old components are copied first because every new component needs all three old
        ' ones.
        VXg = m_VelX : VYg = m_VelY : VZg = m_VelZ
        m_VelX = VXg * (Math.Cos(LiOmega) * Math.Cos(Omega) - Math.Sin(LiOmega) * Math.Cos(Inkl) * Math.Sin(Omega)) +
                 VYg * (-Math.Sin(LiOmega) * Math.Cos(Omega) - Math.Cos(LiOmega) * Math.Cos(Inkl) * Math.Sin(Omega)) +
                 VZg * (Math.Sin(Inkl) * Math.Sin(Omega))
        m_VelY = VXg * (Math.Cos(LiOmega) * Math.Sin(Omega) + Math.Sin(LiOmega) * Math.Cos(Inkl) * Math.Cos(Omega)) +
                 VYg * (-Math.Sin(LiOmega) * Math.Sin(Omega) + Math.Cos(LiOmega) * Math.Cos(Inkl) * Math.Cos(Omega)) -
                 VZg * (Math.Sin(Inkl) * Math.Cos(Omega))
        m_VelZ = VXg * Math.Sin(LiOmega) * Math.Sin(Inkl) +
                 VYg * Math.Cos(LiOmega) * Math.Sin(Inkl) +
                 VZg * (Math.Cos(Inkl))

    End Sub


    ' Horizontalparallaxe berechnen
    ' 6378.137 km = Erdradius am Äquator, 1.4959787E+08 km = Astronomische Einheit
    Private Function CalcHP() As Double
        Dim ret As Double

        ret = Math.Asin(R_Earth / m_DistToEarth / AU)

        Return ret

    End Function

    ' Durchmesser/Radius berechnen
    Private Function CalcRadius() As Double
        Dim angle As Double

        Select Case m_Name
            Case AppConstants.Sun
                m_RealRadius = R_Sun ' km
                angle = Math.Asin(m_RealRadius / m_DistToEarth / AU)
            Case AppConstants.Moon
                m_RealRadius = R_Moon ' km
                angle = Math.Asin(m_RealRadius / m_DistToEarth / AU)

            Case Else
                m_RealRadius = 0.0
                angle = 0.0

        End Select

        Return angle

    End Function

    ''' <summary>
    ''' Degrees and minutes rounded to 0.1′. A rounded 60.0′ carries into the degree: 12.99999°
    ''' becomes "013 00.0", and 359.99999° wraps to "000 00.0".
    ''' </summary>
    Private Function Grt2Str() As String
        Dim val As Double
        Dim Grad As Integer
        Dim Min As Double

        val = m_Grt * Rho
        Grad = CInt(Fix(val))
        Min = MathUtils.RoundApprox((val - Grad) * 60, 1, MidpointRounding.AwayFromZero)
        If Min = 60 Then
            Grad += 1
            If Grad = 360 Then
                Grad = 0
            End If
            Min = 0
        End If
        Grt2Str = $"{Grad:000} {Min:00.0}"
    End Function
    Private Function Decl2Str() As String
        Dim val As Double
        Dim Grad As Integer
        Dim Min As Double
        Dim Sign As Integer

        ' Formats the magnitude and sets the hemisphere from the sign: −0.5° gives "00 30.0 S".
        val = Math.Abs(m_Decl * Rho)
        If m_Decl >= 0.0 Then
            Sign = +1
        Else
            Sign = -1
        End If
        Grad = CInt(Fix(val))
        Min = MathUtils.RoundApprox((val - Grad) * 60, 1, MidpointRounding.AwayFromZero)
        If Min = 60 Then
            Grad += 1
            If Grad = 360 Then
                Grad = 0
            End If
            Min = 0
        End If
        If Sign > 0 Then
            'northern hemisphere
            Decl2Str = $"{Grad:00} {Min:00.0} N"
        Else
            'southern hemisphere
            Decl2Str = $"{Grad:00} {Min:00.0} S"
        End If
    End Function
    ''' <summary>
    ''' Same degree/minute formatting and carry as for the hour angle.
    ''' </summary>
    Private Function Beta2Str() As String
        Dim val As Double
        Dim Grad As Integer
        Dim Min As Double

        val = m_Beta * Rho
        Grad = CInt(Fix(val))
        Min = MathUtils.RoundApprox((val - Grad) * 60, 1, MidpointRounding.AwayFromZero)
        If Min = 60 Then
            Grad += 1
            If Grad = 360 Then
                Grad = 0
            End If
            Min = 0
        End If
        Beta2Str = $"{Grad:000} {Min:00.0}"
    End Function

    Private Function HP2Str() As String
        Dim val As Double

        ' Converts radians to arcminutes: 4.26e-5 rad is about 0.1466′, shown as "0.1".
        val = MathUtils.RoundApprox(m_HP * Rho * 60, 1, MidpointRounding.AwayFromZero)
        HP2Str = $"{val:#0.0}" ' Anzeige als Bogenminuten
    End Function

    Private Function Radius2Str() As String
        Dim val As Double

        val = MathUtils.RoundApprox(m_Radius * Rho * 60, 1, MidpointRounding.AwayFromZero)
        Radius2Str = $"{val:#0.0}´" ' Anzeige als Bogenminuten
    End Function


    Private ReadOnly m_Name As String                               ' Name des Solar-Objekts
    Private m_ET As Double
    Private m_L As Double                                          ' Ekliptikale Länge
    Private m_B As Double                                          ' Ekliptikale Breite
    Private m_R As Double                                          ' Radiusvektor
    Private m_HP As Double                                         ' Horizontalparallaxe
    Private m_Radius As Double
    Private m_RealRadius As Double
    Private m_EpsAtET As Double                                    ' Schiefe der Ekliptik
    Private m_GAST As Double

    ''' <summary>
    ''' Set only on the star path; it stays 0 for planets, the Sun and the Moon.
    ''' </summary>
    Private m_Beta As Double
    Private m_RA As Double
    Private m_Grt As Double
    Private m_Decl As Double                                      ' Deklination
    Private m_DistToEarth As Double                                   ' Abstand zur Erde
    Private m_XEqu As Double
    Private m_YEqu As Double
    Private m_ZEqu As Double

    Private m_NutX As Double
    Private m_NutY As Double
    Private m_NutZ As Double
    ''' <summary>
    ''' Scratch values shared by Velocity, Ellipse and Gauss, and read right after each Velocity
    ''' call.
    ''' </summary>
    Private m_VelX As Double
    Private m_VelY As Double
    Private m_VelZ As Double

    Private ReadOnly m_StarData As Star   ' Datensatz des abzuarbeitenden Sterns
    Private ReadOnly m_No2Find As Integer

End Class
