' Holds a latitude and longitude in radians together with degree-minute display strings, and keeps
' both forms in step. Numeric setters and constructors normalize the angles and rebuild the
' strings, while string setters parse back into radians. Equality and hashing use only the numeric
' values, and PositionExtension.TryParse builds a Position from invariant-culture decimal degree
' strings.
Imports System.Math
Imports System.Globalization.NumberStyles
Imports System.Globalization.CultureInfo

<Serializable()>
Public Class Position
    Private m_Lat As Double
    Private m_Lon As Double
    Private m_LatStr As String
    Private m_LonStr As String

    ''' <summary>
    ''' Leaves both angles 0 and both strings Nothing. Because the string properties carry
    ''' XmlIgnore, XML deserialization fills Lat and Lon through their setters, which rebuild the
    ''' strings.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal Lat As Double, ByVal Lon As Double)
        m_Lat = Lat
        m_Lon = Lon
        NormalizeLat()
        NormalizeLon()
        Lat2Str()
        Lon2Str()
    End Sub
    Public Sub New(ByVal Pos As Position)
        m_Lat = Pos.Lat
        m_Lon = Pos.Lon
        NormalizeLat()
        NormalizeLon()
        Lat2Str()
        Lon2Str()
    End Sub
    Public Sub New(ByVal LatStr As String, ByVal LonStr As String)
        m_LatStr = LatStr.TrimEnd
        m_LonStr = LonStr.TrimEnd
        Lat2Rad()
        Lon2Rad()
    End Sub
    Public Sub New(ByVal Vector As Vector3D)
        ' Expects a unit vector. If any component exceeds 1 in size nothing is set; otherwise Z
        ' gives latitude via Asin, and X and Y give longitude via Atan2.
        If Abs(Vector.X) <= 1 AndAlso Abs(Vector.Y) <= 1 AndAlso Abs(Vector.Z) <= 1 Then
            m_Lat = Asin(Vector.Z)
            m_Lon = Atan2(Vector.Y, Vector.X)
            NormalizeLat()
            NormalizeLon()
            Lat2Str()
            Lon2Str()
        End If
    End Sub
    Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        If Abs(X) <= 1 AndAlso Abs(Y) <= 1 AndAlso Abs(Z) <= 1 Then
            m_Lat = Asin(Z)
            m_Lon = Atan2(Y, X)
            NormalizeLat()
            NormalizeLon()
            Lat2Str()
            Lon2Str()
        End If
    End Sub
    Public Property Lat As Double
        Get
            Return m_Lat
        End Get
        Set
            m_Lat = Value
            NormalizeLat()
            Lat2Str()
        End Set
    End Property
    Public Property Lon As Double
        Get
            Return m_Lon
        End Get
        Set
            m_Lon = Value
            NormalizeLon()
            Lon2Str()
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()>
    Public Property LatStr As String
        Get
            Return m_LatStr
        End Get
        Set
            m_LatStr = Value
            Lat2Rad()
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()>
    Public Property LonStr As String
        Get
            Return m_LonStr
        End Get
        Set
            m_LonStr = Value
            Lon2Rad()
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property LatNumStr As String
        Get
            ' Latitude in radians, rounded to five decimals with an explicit sign; the third
            ' format section shows zero as +0.00000. For example, 0.7853982 gives +0.78540.
            Return MathUtils.RoundApprox(m_Lat, 5, MidpointRounding.AwayFromZero).ToString("+0.00000;-0.00000;+0.00000")
        End Get
    End Property

    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property LonNumStr As String
        Get
            Return MathUtils.RoundApprox(m_Lon, 5, MidpointRounding.AwayFromZero).ToString("+0.00000;-0.00000;+0.00000")
        End Get
    End Property

    Private Sub NormalizeLat()
        ' VB Mod keeps the sign, leaving an angle in (-2PI, 2PI). Beyond PI/2 the angle is
        ' reflected over the pole, so 2.0 becomes PI - 2.0 = 1.1416; beyond 3PI/2 a full turn is
        ' removed, so 5.0 becomes -1.2832.
        m_Lat = m_Lat Mod (2 * PI)
        Dim help As Double = Abs(m_Lat)
        Select Case True
            Case help <= PI / 2

            Case help <= 3 * PI / 2
                m_Lat = Sign(m_Lat) * PI - m_Lat

            Case Else
                m_Lat -= Sign(m_Lat) * 2 * PI
        End Select
    End Sub
    Private Sub NormalizeLon()
        ' Mod leaves (-2PI, 2PI) and one shift gives -PI to PI; for example, 4.0 becomes -2.2832.
        m_Lon = m_Lon Mod (2 * PI)
        If m_Lon > PI Then m_Lon -= 2 * PI
        If m_Lon < -PI Then m_Lon += 2 * PI
    End Sub

    Public Overrides Function ToString() As String
        Return m_LatStr & "    " & m_LonStr
    End Function

    Private Sub Lat2Str()
        Dim Breite As Double
        Dim mm As Double
        Dim gg As Integer
        Dim signum As Integer

        Breite = Abs(m_Lat * Rho)
        signum = If(m_Lat >= 0, 1, -1)
        gg = CInt(Fix(Breite))
        ' Minutes are rounded to 0.1, and a rounded 60.0 carries into the degree. For example,
        ' 12.9999° gives 12 and 59.994, shown as 13° 00.0´ N.
        mm = MathUtils.RoundApprox((Breite - gg) * 60, 1, MidpointRounding.AwayFromZero)

        If mm = 60 Then
            gg += 1
            If gg = 360 Then
                gg = 0
            End If
            mm = 0
        End If
        If signum > 0 Then
            ' Eleven characters: degrees at 0-1, minutes at 4-7 and hemisphere at 10, matching the
            ' positions Lat2Rad reads; both use the current culture's decimal separator.
            m_LatStr = $"{gg:00}° {mm:00.0}´ N"
        Else
            m_LatStr = $"{gg:00}° {mm:00.0}´ S"
        End If

    End Sub
    Private Sub Lat2Rad()
        Dim B As Integer
        Dim M As Double
        ' Any string shorter than 11 characters or with an unparsable field yields latitude 0, and
        ' any letter other than S at index 10 counts as north.
        If m_LatStr.Length < 11 OrElse Not Integer.TryParse(m_LatStr.Substring(0, 2), [Integer], CurrentCulture, B) OrElse
            Not Double.TryParse(m_LatStr.Substring(4, 4), Float, CurrentCulture, M) Then
            m_Lat = 0
        Else
            m_Lat = (B + M / 60) / Rho
            If m_LatStr.Substring(10, 1) = "S" Then m_Lat = -m_Lat
        End If
    End Sub
    Private Sub Lon2Str()
        Dim Laenge As Double
        Dim mm As Double
        Dim gg As Integer
        Dim signum As Integer

        Laenge = Abs(m_Lon * Rho)
        signum = If(m_Lon >= 0, 1, -1)
        gg = CInt(Fix(Laenge))
        mm = MathUtils.RoundApprox((Laenge - gg) * 60, 1, MidpointRounding.AwayFromZero)
        If mm = 60 Then
            gg += 1
            If gg = 360 Then
                gg = 0
            End If
            mm = 0
        End If
        If signum > 0 Then
            ' Twelve characters: three-digit degrees at 0-2, minutes at 5-8 and hemisphere at 11,
            ' as Lon2Rad reads them.
            m_LonStr = $"{gg:000}° {mm:00.0}´ E"
        Else
            m_LonStr = $"{gg:000}° {mm:00.0}´ W"
        End If
    End Sub
    Private Sub Lon2Rad()
        Dim L As Integer
        Dim M As Double
        ' Same scheme as Lat2Rad, one column further right: failures give 0, and only W at index
        ' 11 makes the longitude negative.
        If m_LonStr.Length < 12 OrElse Not Integer.TryParse(m_LonStr.Substring(0, 3), [Integer], CurrentCulture, L) OrElse
            Not Double.TryParse(m_LonStr.Substring(5, 4), Float, CurrentCulture, M) Then
            m_Lon = 0
        Else
            m_Lon = (L + M / 60) / Rho
            If m_LonStr.Substring(11, 1) = "W" Then m_Lon = -m_Lon
        End If
    End Sub

    Public Overrides Function GetHashCode() As Integer
        Return HashCode.Combine(Lat, Lon)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        If (obj Is Nothing) Then
            Return False
        End If

        ' Requires an exact type match, so an instance of a derived class never equals a Position.
        ' The values are compared exactly, with no tolerance.
        If Me.GetType() <> obj.GetType() Then
            Return False
        End If

        Dim pos As Position = CType(obj, Position)
        Return pos.Lat = Lat AndAlso pos.Lon = Lon
    End Function

    Public Shared Operator =(ByVal Position1 As Position, ByVal Position2 As Position) As Boolean
        ' Uses the shared Object.Equals, so two Nothing operands are equal and a single Nothing
        ' operand is not, before the override runs.
        Return Equals(Position1, Position2)
    End Operator

    Public Shared Operator <>(ByVal Position1 As Position, ByVal Position2 As Position) As Boolean
        Return Not Equals(Position1, Position2)
    End Operator

End Class

Public Module PositionExtension

    Private Const m_NumberStylesFloat As Globalization.NumberStyles = AllowLeadingSign Or AllowDecimalPoint
    Public Function TryParse(ByVal P As Position, ByVal LonString As String, ByVal LatString As String, ByRef Position As Position) As Boolean

        Dim Latitude As Double
        Dim Longitude As Double

        ' Longitude comes first. Both strings must parse under the invariant culture with only an
        ' optional leading sign and a decimal point, and the NaN symbol is rejected explicitly.
        ' The degrees are divided by Rho and passed to the normalizing constructor; on failure
        ' Position is left unchanged.
        If Double.TryParse(LonString, m_NumberStylesFloat, InvariantCulture, Longitude) AndAlso
                Double.TryParse(LatString, m_NumberStylesFloat, InvariantCulture, Latitude) AndAlso
                Not LonString = InvariantInfo.NaNSymbol AndAlso
                Not LatString = InvariantInfo.NaNSymbol Then
            Position = New Position(Latitude / Rho, Longitude / Rho)
            Return True
        Else
            Return False
        End If

    End Function

End Module
