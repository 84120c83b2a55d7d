''' <summary>
''' Builds screen points along the half of the ecliptic that lies between its two crossings with the
''' horizon, for the place and time in a Location. The constructor finds the ecliptic longitude
''' where the ecliptic meets the horizon, using local sidereal time, latitude and obliquity. It then
''' steps 180° along the ecliptic in 10° steps, creating one EclipticPoint per step. Each
''' EclipticPoint turns its longitude into horizon azimuth, height and X/Y display coordinates. The
''' list is filled once, here, and is read through VisiblePointsOfEcliptic.
''' </summary>
Public Class Ecliptic

    Public ReadOnly Property VisiblePointsOfEcliptic As List(Of EclipticPoint)
        Get
            Return m_PointsOfEcliptic
        End Get
    End Property

    Public Sub New(ByVal Loc As Location)

        Dim Lz As Double
        Dim Denom As Double
        Dim AzEcl As Double
        Dim Schrittwinkel As Double
        Dim Az As Double
        Dim LG As Integer

        ' Local sidereal angle in radians: apparent sidereal time at Greenwich plus the longitude.
        ' It is not wrapped, because it is only used through sin and cos.
        Lz = Loc.LocDateAndTime.GAST + Loc.Position.Lon
        Denom = Math.Sin(Lz) * Math.Cos(Loc.LocDateAndTime.EpsAtET) + Math.Tan(Loc.Position.Lat) * Math.Sin(Loc.LocDateAndTime.EpsAtET)

        ' When the denominator is almost zero the crossing direction is undefined, so no points
        ' are added and the list stays empty.
        If Math.Abs(Denom) > 0.0000001 Then
            ' Berechnen des Azimut der Ekliptikendpunkte
            AzEcl = Math.Atan2(-Math.Cos(Lz), Denom)
            If (AzEcl < 0) Then
                AzEcl += 2 * Math.PI
            End If
            ' Switches to the opposite crossing and stays within 0..2π: 100° becomes 280°, and
            ' 250° becomes 70°.
            If (AzEcl < Math.PI) Then
                AzEcl += Math.PI
            Else
                AzEcl -= Math.PI
            End If

            ' Kontinuierliches einlesen der Zeichenkoordinaten
            m_PointsOfEcliptic.Add(New EclipticPoint(AzEcl, Loc))
            ' The start point, 17 steps down to AzEcl − 170° and the closing point give 19 points
            ' spanning 180°. Az may go negative, which is harmless because EclipticPoint uses it
            ' only through sin and cos.
            Schrittwinkel = Math.PI / 18
            Az = AzEcl
            For LG = 1 To 17 Step 1
                Az -= Schrittwinkel
                m_PointsOfEcliptic.Add(New EclipticPoint(Az, Loc))
            Next LG
            ' AzEcl + π, reduced by Mod, points the same way as AzEcl − 180°, so it adds one more
            ' 10° step.
            m_PointsOfEcliptic.Add(New EclipticPoint((AzEcl + Math.PI) Mod (2.0 * Math.PI), Loc))
        End If

    End Sub

    Public Class EclipticPoint

        Public Sub New(ByVal L As Double, ByVal Loc As Location)
            Dim x As Double, y As Double, z As Double
            Dim Az As Double, Hor As Double, Lz As Double
            Dim p As Double

            ' Unit vector of an ecliptic point with zero latitude, rotated about the x axis by the
            ' obliquity into equatorial axes.
            x = Math.Cos(L)
            y = Math.Sin(L) * Math.Cos(Loc.LocDateAndTime.EpsAtET)
            z = Math.Sin(L) * Math.Sin(Loc.LocDateAndTime.EpsAtET)

            ' rechtwinkelige in sphärische Koordinaten
            Az = Math.Atan2(y, x)
            If (Az < 0.0) Then Az += 2.0 * Math.PI
            Hor = Math.Atan(z / Math.Sqrt(x * x + y * y))

            ' äquatoriale in lokale Koordinaten
            Lz = ((Loc.LocDateAndTime.GAST - Az) Mod (2.0 * Math.PI))
            If (Lz < 0.0) Then Lz += 2.0 * Math.PI
            Lz = ((Lz + Loc.Position.Lon) Mod (2.0 * Math.PI))
            If (Lz < 0.0) Then Lz += 2.0 * Math.PI
            m_Azimuth = Math.Atan2(-Math.Sin(Lz), Math.Cos(Loc.Position.Lat) * Math.Tan(Hor) - Math.Sin(Loc.Position.Lat) * Math.Cos(Lz))
            If (m_Azimuth < 0.0) Then m_Azimuth += 2.0 * Math.PI

            m_Height = Math.Asin(Math.Sin(Loc.Position.Lat) * Math.Sin(Hor) + Math.Cos(Loc.Position.Lat) * Math.Cos(Hor) * Math.Cos(Lz))
            ' zenitnahe Entzerrung der kartesischen Koordinaten für die Bildschirmanzeige
            p = 1 - m_Height / (Math.PI / 2.0)
            m_X = CSng(p * Math.Sin(m_Azimuth))
            m_Y = CSng(p * Math.Cos(m_Azimuth))

        End Sub

        Public ReadOnly Property Azimuth As Double
            Get
                Return m_Azimuth
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return m_Height
            End Get
        End Property

        Public ReadOnly Property X As Single
            Get
                Return m_X
            End Get
        End Property

        Public ReadOnly Property Y As Single
            Get
                Return m_Y
            End Get
        End Property

        Private m_Azimuth As Double
        Private m_Height As Double
        Private m_X As Single
        Private m_Y As Single

    End Class

    Private ReadOnly m_PointsOfEcliptic As New List(Of EclipticPoint)

End Class
