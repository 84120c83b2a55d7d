''' <summary>
''' The earth models and position texts that every terrestrial job rests on.
''' </summary>
Public Class GeodesyTests

    Private Const Deg As Double = Math.PI / 180

    <Fact>
    Public Sub MeridianArcOfWgs84MatchesTheGeodeticValue()
        ' The meridian arc from the equator to 45° on WGS84 is 4 984 944.4 m = 2691.655 NM; the
        ' spheroid gives it in radians of the sphere whose arc minute is one nautical mile.
        Dim Wgs84 As New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Assert.Equal(2691.655, Wgs84.MeridianArc(45 * Deg) * AppConstants.Rad2Nm, 0.01)
        Assert.Equal(2691.655, Wgs84.NumIntMeridianArc(45 * Deg) * AppConstants.Rad2Nm, 0.01)
        Assert.Equal(2700.0, New Spheroid(AppConstants.ReferenceSystem.Sphere).MeridianArc(45 * Deg) * AppConstants.Rad2Nm, 6)
    End Sub

    <Fact>
    Public Sub MercatorProjectionReturnsToThePosition()
        Dim Wgs84 As New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim Start As New Position(54.5 * Deg, -3.25 * Deg)
        Dim Back As Position = Wgs84.MercatorToBody(Wgs84.BodyToMercator(Start))
        Assert.Equal(Start.Lat, Back.Lat, 6)
        Assert.Equal(Start.Lon, Back.Lon, 9)
    End Sub

    <Fact>
    Public Sub PositionTextsFollowTheAngles()
        Dim Pos As New Position(-12.5 * Deg, 200 * Deg)
        Assert.Equal("12° 30.0´ S", Pos.LatStr)
        ' A longitude past 180° is taken to the other side.
        Assert.Equal("160° 00.0´ W", Pos.LonStr)
        Dim Parsed As Position = Nothing
        Assert.True(PositionExtension.TryParse(Nothing, "8.25", "-33.5", Parsed))
        Assert.Equal(-33.5 * Deg, Parsed.Lat, 9)
        Assert.False(PositionExtension.TryParse(Nothing, "8,25", "NaN", Parsed))
    End Sub

End Class
