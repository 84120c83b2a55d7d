Imports System.Reflection

''' <summary>
''' The celestial windows, each filled and calculated as a user does.
''' </summary>
Public Class CelestialTests

    Private Const Deg As Double = Math.PI / 180

    Public Sub New()
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
    End Sub

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    <Fact>
    Public Sub NoonSightGivesTheLatitude()
        ' 21 June 2024, DR 40° N 10° W: mer. pass. 12:02 LMT, declination N 23° 26.3´. The lower
        ' limb at 73° 13.2´ from 2 m: Ho = 73° 13.2´ − dip 2.5´ + 15.5´ = 73° 26.2´, so the
        ' latitude is 90° − Ho + Dec = 40° 00´ N.
        Using Form As New TransitForm()
            Form.Show()
            Find(Of ccDateBox)(Form, "mtxtDatum").Date = New Date(2024, 6, 21)
            Find(Of ccLatBox)(Form, "mtxtBreite").Lat = 40 * Deg
            Find(Of ccLonBox)(Form, "mtxtLaenge").Lon = -10 * Deg
            Find(Of ccAngleBox)(Form, "mtxtSextant").Angle = (73 + 13.2 / 60) * Deg
            Find(Of ccNumBox)(Form, "mtxtAh").Number = 2
            Find(Of ccNumBox)(Form, "mtxtIb").Number = 0
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.StartsWith("Mer. pass.: 12:02 LMT", Find(Of RichTextBox)(Form, "rtxtErgebnis").Text)
            Assert.StartsWith("40° 00.", Find(Of ccLabel)(Form, "lblMittagsbreite").Text)
        End Using
    End Sub

    <Fact>
    Public Sub IndexCorrectionFromOnAndOffTheArc()
        ' On the arc 31.5´, off the arc 32.5´ (the drum reads 60 − 32.5 = 27.5): IC = (32.5 −
        ' 31.5) / 2 = +0.5´ and the sun's semi-diameter (31.5 + 32.5) / 4 = 16.0´.
        Using Form As New IndexCorrForm()
            Form.Show()
            Find(Of ccNumBox)(Form, "mtxtVorbogen").Number = 27.5
            Find(Of ccNumBox)(Form, "mtxtHauptbogen").Number = 31.5
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.Equal("+" & (0.5).ToString("0.0") & "´", Find(Of ccLabel)(Form, "lblErgebnisIb").Text.Trim())
            Assert.Equal((16.0).ToString("0.0") & "´", Find(Of ccLabel)(Form, "lblErgebnisR").Text.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub StarChartDrawsItsLayersAndShowsAClickedStar()
        ' Near the pole Polaris stands at the zenith, the centre of the chart.
        Using Form As New StarPlotForm()
            Form.Show()
            Find(Of ccDateBox)(Form, "mtxtDatum").Date = New Date(2024, 6, 21)
            Find(Of ccTimeSpanBox)(Form, "mtxtZZ").TimeSpan = TimeSpan.Zero
            Find(Of ccLatBox)(Form, "mtxtBreite").Lat = 89.9 * Deg
            Find(Of ccLonBox)(Form, "mtxtLaenge").Lon = 0
            Find(Of Button)(Form, "btnOK").PerformClick()
            Dim Chart = Find(Of Label)(Form, "lblStarPlot")
            Dim Draw = Function()
                           Dim Image As New Bitmap(Chart.Width, Chart.Height)
                           Chart.DrawToBitmap(Image, Chart.ClientRectangle)
                           Return Image
                       End Function
            Dim Plain As Bitmap = Draw()
            For Each Layer In Find(Of GroupBox)(Form, "grpDisplay").Controls.OfType(Of CheckBox)()
                Layer.Checked = True
            Next
            ' Grid, sector cross, constellation lines, ecliptic and the Milky Way's band change
            ' thousands of pixels of the sky.
            Dim Layered As Bitmap = Draw()
            Assert.InRange(Enumerable.Range(0, Plain.Width * Plain.Height).Count(Function(i) Plain.GetPixel(i Mod Plain.Width, i \ Plain.Width) <> Layered.GetPixel(i Mod Plain.Width, i \ Plain.Width)), 5000, Integer.MaxValue)
            Dim Centre = Chart.ClientSize.Width \ 2
            GetType(StarPlotForm).GetMethod("lblStarPlot_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Chart, New MouseEventArgs(MouseButtons.Left, 1, Centre, Centre, 0)})
            Dim Info = Find(Of RichTextBox)(Form, "rtxtStarInfo").Text
            Assert.StartsWith("Polaris", Info)
            Assert.Contains("Altitude = 89°", Info)
        End Using
    End Sub

    <Fact>
    Public Sub SunriseSunsetAndTwilightAtGreenwich()
        ' 20 March 2024 at 51° 28.7´ N 0°: the USNO rule (upper limb at −50´) gives sunrise 06:02
        ' and sunset 18:14 UT, civil twilight (−6°) begins 05:29 and ends 18:47.
        Using Form As New RiseTransitDownForm()
            Form.Show()
            Find(Of ccDateBox)(Form, "mtxtDatum").Date = New Date(2024, 3, 20)
            Find(Of ccLatBox)(Form, "mtxtBreite").Lat = (51 + 28.7 / 60) * Deg
            Find(Of ccLonBox)(Form, "mtxtLaenge").Lon = 0
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Dim Sun = Find(Of ListView)(Form, "lvwEvents").Items(0)
            Assert.Equal({"06:02", "18:14"}, {Sun.SubItems(1).Text, Sun.SubItems(3).Text})
            Assert.Contains("Civil twilight" & vbTab & "05:29" & vbTab & "18:47", Find(Of RichTextBox)(Form, "rtxtDaemmerung").Text)
        End Using
    End Sub

    <Fact>
    Public Sub VenusBeyondTheSunIsNearlyFull()
        ' At its superior conjunction on 4 June 2024 Venus turns its whole lit side to the Earth.
        Assert.InRange(New Illumination(#6/4/2024#, AppConstants.Venus).Phase, 0.98, 1.0)
    End Sub

End Class
