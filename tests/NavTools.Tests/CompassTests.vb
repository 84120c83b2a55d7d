''' <summary>
''' The compass check worked through its window as a user does.
''' </summary>
Public Class CompassTests

    Private Const Deg As Double = Math.PI / 180

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    <Fact>
    Public Sub SunBearingGivesCompassErrorAndDeviation()
        ' Sun on 15 June 2020, 07:30 UT, from 54° 20' N 10° 10' E: Meeus' solar coordinates
        ' (ch. 25) and sidereal time (ch. 12) give GHA 292.36°, Dec 23.33° N, azimuth 102.40°.
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim UT As New Date(2020, 6, 15, 7, 30, 0)
        Dim Pos As New Position((54 + 20 / 60) * Deg, (10 + 10 / 60) * Deg)
        Using Form As New CompassForm()
            Form.Show()
            Find(Of ccDateBox)(Form, "mtxtDatum").Date = UT.Date
            Find(Of ccTimeBox)(Form, "mtxtZeit").Time = UT.TimeOfDay
            Find(Of ccLatBox)(Form, "mtxtBreite").Lat = Pos.Lat
            Find(Of ccLonBox)(Form, "mtxtLaenge").Lon = Pos.Lon
            Find(Of ccNumBox)(Form, "mtxtPeilung").Number = 100
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.Equal((102.4).ToString("0.0") & "°", Find(Of ccLabel)(Form, "lblErgAzimut").Text)
            Assert.Equal((2.4).ToString("0.0") & "° E", Find(Of ccLabel)(Form, "lblErgFw").Text)
            ' Deviation is compass error less variation, east positive.
            Dim Dev As String = Find(Of ccLabel)(Form, "lblErgAbl").Text
            Dim DevDeg As Double = Double.Parse(Dev.Split("°"c)(0)) * If(Dev.EndsWith("W"), -1, 1)
            Assert.InRange(DevDeg - (2.4 - New Variation(UT, Pos).RadValue / Deg), -0.11, 0.11)

            ' A bearing past the azimuth gives a westerly error.
            Find(Of ccNumBox)(Form, "mtxtPeilung").Number = 105
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.Equal((2.6).ToString("0.0") & "° W", Find(Of ccLabel)(Form, "lblErgFw").Text)
        End Using
    End Sub

End Class
