''' <summary>
''' Great-ellipse sailing with its route list and world map.
''' </summary>
Public Class SailingTests

    Private Const Deg As Double = Math.PI / 180

    Private Shared Function Ctl(f As Form, name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub LizardToNewYorkMatchesTheGeodesic()
        ' The geodesic on WGS84 from the Lizard (49° 57.6' N, 5° 12.4' W) to 40° 30' N, 73° 50' W
        ' is 2859.97 NM with an initial azimuth of 286.23°; the great ellipse differs by far
        ' less than the 0.1 NM and 0.1° shown.
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim Lizard As New Position((49 + 57.6 / 60) * Deg, -(5 + 12.4 / 60) * Deg)
        Dim NewYork As New Position(40.5 * Deg, -(73 + 50 / 60) * Deg)
        Dim f As New GreatEllipticForm()
        f.Show()
        Ctl(f, "mtxtBreiteStart").Lat = Lizard.Lat
        Ctl(f, "mtxtLaengeStart").Lon = Lizard.Lon
        Ctl(f, "mtxtBreiteZiel").Lat = NewYork.Lat
        Ctl(f, "mtxtLaengeZiel").Lon = NewYork.Lon
        Ctl(f, "mtxtFahrt").Number = 12
        Ctl(f, "btnCalc").PerformClick()
        Assert.Equal(2860.0, Val(Ctl(f, "lblDOG").Text.Replace(",", "")), 1)
        Assert.Equal("286.2° ", Ctl(f, "lblKueGStart").Text)
        Assert.True(Ctl(f, "btnWaypoints").Enabled)

        ' The route list adds up its legs to the whole distance.
        Dim Route As WaypointList = New GreatEllipticSailing(Lizard, NewYork).Route
        Dim List As New RouteListForm(f, New WaypointList(Route))
        List.Show()
        Dim Items As ListView.ListViewItemCollection = Ctl(List, "lvwRoute").Items
        Assert.Equal(Route.Count, Items.Count)
        Assert.Equal(2860.0, Val(Items(Items.Count - 2).SubItems(5).Text.Replace(",", "")), 0)
        ' The map may delete every point, the last one too.
        For i = Route.Count - 1 To 0 Step -1
            List.ModifyRouteList = Tuple.Create("DEL", i, Lizard)
        Next
        Assert.Equal(0, Items.Count)

        ' While the world map is open its button stays disabled.
        Dim Map As New WorldMapForm(f, Route)
        Map.Show()
        Assert.False(Ctl(f, "btnWorldMap").Enabled)
    End Sub

    <Fact>
    Public Sub RouteEastToTheAntimeridianEnds()
        ' 180° counts as the whole degree -180 when the route steps east from 170° E.
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim Sailing = Task.Run(Function() New GreatEllipticSailing(New Position(10 * Deg, 170 * Deg), New Position(20 * Deg, -Math.PI)))
        Assert.True(Sailing.Wait(10000))
        Assert.Equal(Math.PI, Math.Abs(Sailing.Result.Route.Last.Position.Lon), 6)
    End Sub

End Class
