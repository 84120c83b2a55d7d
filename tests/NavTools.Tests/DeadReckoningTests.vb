''' <summary>
''' The four tabs of the dead-reckoning window, filled and calculated as a user does.
''' </summary>
Public Class DeadReckoningTests

    Private Const Deg As Double = Math.PI / 180

    ''' <summary>
    ''' Returns Object so the tests can set Lat, Lon, Number or TimeSpan late-bound without casting
    ''' each control. It takes the first match anywhere in the nested controls.
    ''' </summary>
    Private Shared Function Ctl(f As Form, name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Function OpenOnTab(tab As Integer) As DeadReckonForm
        ' The spheroid is a shared global, so each test sets WGS84 before building the form,
        ' whatever an earlier test left there.
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim f As New DeadReckonForm()
        f.Show()
        Ctl(f, "TabControl").SelectedIndex = tab
        Return f
    End Function

    <Fact>
    Public Sub PositionFromCourseAndDistanceGoesOnWithTheNextLeg()
        Dim f = OpenOnTab(0)
        Ctl(f, "mtxtBreiteStart_1").Lat = (49 + 57.6 / 60) * Deg
        Ctl(f, "mtxtLaengeStart_1").Lon = -(5 + 12.4 / 60) * Deg
        Ctl(f, "mtxtKurs_1").Number = 245
        Ctl(f, "mtxtDist_1").Number = 1200
        Ctl(f, "btnCalc_1").PerformClick()
        ' The result labels end in a space, and Equal compares that exact text.
        Assert.Equal("41° 30.6´ N ", Ctl(f, "lblBreiteZiel_1").Text)
        Assert.Equal("031° 09.5´ W ", Ctl(f, "lblLaengeZiel_1").Text)
        ' The next leg starts where the first one ended: 60 NM south is one degree of latitude.
        Ctl(f, "btnGoOn_1").PerformClick()
        Ctl(f, "mtxtKurs_1").Number = 180
        Ctl(f, "mtxtDist_1").Number = 60
        Ctl(f, "btnCalc_1").PerformClick()
        ' A course of 180° runs along the meridian, so the longitude stays as the first leg left
        ' it.
        Assert.Equal("40° 30.6´ N ", Ctl(f, "lblBreiteZiel_1").Text)
        Assert.Equal("031° 09.5´ W ", Ctl(f, "lblLaengeZiel_1").Text)
    End Sub

    <Fact>
    Public Sub CourseAndDistanceBetweenTwoPositionsWithArrival()
        Dim f = OpenOnTab(1)
        Ctl(f, "mtxtBreiteStart_2").Lat = 50 * Deg
        Ctl(f, "mtxtLaengeStart_2").Lon = -5 * Deg
        Ctl(f, "mtxtBreiteZiel_2").Lat = 48 * Deg
        Ctl(f, "mtxtLaengeZiel_2").Lon = -6 * Deg
        Ctl(f, "rbtWithSpeed_2").Checked = True
        Ctl(f, "mtxtFahrt_2").Number = 10
        Ctl(f, "mtxtStartzeit_2").TimeSpan = New TimeSpan(6, 0, 0)
        Ctl(f, "btnCalc_2").PerformClick()
        Assert.Equal("198.2° ", Ctl(f, "lblKueG_2").Text)
        ' StartsWith, because the label holds more text after the distance figure.
        Assert.StartsWith("126.4", Ctl(f, "lblDueG_2").Text)
        ' The ETA is start time plus distance over speed: about 126.4 NM at 10 kn is near 12 h 39
        ' min after 06:00. The separator comes from CultureManager, so the expected text matches
        ' the form's.
        Assert.Equal("18" & CultureManager.TimeSeparator & "39", Ctl(f, "lblETA_2").Text)
    End Sub

    <Fact>
    Public Sub PassageKeepsThePointToPortByDefault()
        ' Heading north for a point 30 NM ahead, passing it 5 NM off with the point to port
        ' means a course a little east of north.
        Dim f = OpenOnTab(2)
        Ctl(f, "mtxtBreiteStart_3").Lat = 50 * Deg
        Ctl(f, "mtxtLaengeStart_3").Lon = -5 * Deg
        Ctl(f, "mtxtBreiteZiel_3").Lat = 50.5 * Deg
        Ctl(f, "mtxtLaengeZiel_3").Lon = -5 * Deg
        Ctl(f, "mtxtAbstand_3").Number = 5
        Ctl(f, "btnCalc_3").PerformClick()
        ' The course and distance are those of the tangent to the 5 NM circle. asin(5/30) ≈ 9.6°
        ' east of north, and √(30² − 5²) ≈ 29.6 NM.
        Assert.Equal("009.6° ", Ctl(f, "lblKueG_3").Text)
        Assert.StartsWith("29.6", Ctl(f, "lblDueG_3").Text)
    End Sub

    <Fact>
    Public Sub RendezvousCourseWestOfNorthIsGivenBelow360()
        Dim f = OpenOnTab(3)
        Ctl(f, "mtxtBreiteStart_4").Lat = 50 * Deg
        Ctl(f, "mtxtLaengeStart_4").Lon = -5 * Deg
        Ctl(f, "mtxtFahrtEigen_4").Number = 12
        Ctl(f, "mtxtStartzeit_4").TimeSpan = New TimeSpan(8, 0, 0)
        Ctl(f, "mtxtBreiteZiel_4").Lat = (50 + 10 / 60) * Deg
        Ctl(f, "mtxtLaengeZiel_4").Lon = -(4 + 50 / 60) * Deg
        Ctl(f, "mtxtKursZiel_4").Number = 250
        Ctl(f, "mtxtFahrtZiel_4").Number = 12
        Ctl(f, "btnCalc_4").PerformClick()
        ' A course a little west of north is shown as 355.5°, within 0–360°, not as a negative
        ' angle.
        Assert.Equal("355.5°", Ctl(f, "lblKueG_4").Text)
        Assert.StartsWith("7.5", Ctl(f, "lblDueG_4").Text)
        ' 7.5 NM at 12 kn takes 37.5 min, so starting at 08:00 gives 08:37.
        Assert.Equal("08" & CultureManager.TimeSeparator & "37", Ctl(f, "lblETA_4").Text)
    End Sub

End Class
