Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' Altitude intercepts worked through their window as a user does, DR 41° 30' N 68° 45' W, height
''' of eye 3 m. The sextant altitudes and expected values come from an independent reduction: GHA
''' and declination from the libastro ephemeris (PyEphem 4.1), dip 1.76'·√h, Bennett's refraction,
''' semidiameter and parallax as in the Nautical Almanac.
''' </summary>
Public Class InterceptTests

    Private Const Deg As Double = Math.PI / 180

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String, Optional Index As Integer = 0) As T
        Return CType(Form.Controls.Find(Name, True)(Index), T)
    End Function

    ''' <summary>
    ''' The numbers of a result text in order, e.g. "φ = 41° 38.2´ N" gives 41 and 38.2.
    ''' </summary>
    Private Shared Function Numbers(Text As String) As Double()
        Return Regex.Matches(Text, "[+-]?\d+([.,]\d+)?").Cast(Of Match)().Select(Function(m) Double.Parse(m.Value.Replace(","c, "."c), CultureInfo.InvariantCulture)).ToArray()
    End Function

    Private Shared Function OpenForm(Main As Form, Sights As Integer, IC As Double) As InterceptForm
        NavTools.My.GlobalVariables.ReferenceSpheroid = New Spheroid(AppConstants.ReferenceSystem.WGS84)
        Dim Form As New InterceptForm With {.MdiParent = Main}
        Form.Show()
        Find(Of ccLatBox)(Form, "mtxtBreite").Lat = 41.5 * Deg
        Find(Of ccLonBox)(Form, "mtxtLaenge").Lon = -68.75 * Deg
        Find(Of ccNumBox)(Form, "mtxtAh").Number = 3
        Find(Of ccNumBox)(Form, "mtxtIb").Number = IC
        For i As Integer = 2 To Sights
            Find(Of Button)(Form, "btnAdd").PerformClick()
        Next
        Return Form
    End Function

    Private Shared Sub SetSight(Form As Form, Index As Integer, Body As Object, UT As Date, Hs As Double)
        Find(Of ccGestirn)(Form, "cboGestirn", Index).SelectedItem = Body
        Find(Of ccDateBox)(Form, "mtxtDatum", Index).Date = UT.Date
        Find(Of ccTimeBox)(Form, "mtxtZeit", Index).Time = UT.TimeOfDay
        Find(Of ccAngleBox)(Form, "mtxtSextant", Index).Angle = Hs * Deg
    End Sub

    ''' <summary>
    ''' The fix shown, as degrees of latitude and longitude (both of this test's are N and W).
    ''' </summary>
    Private Shared Function ShownFix(Form As Form) As Double()
        Dim n As Double() = Numbers(Find(Of ccLabelFormat)(Form, "lblFix").Text)
        Return {n(0) + n(1) / 60, -(n(2) + n(3) / 60)}
    End Function

    <Fact>
    Public Sub SunSightGivesObservedAndComputedAltitudeAzimuthAndIntercept()
        ' Sun's lower limb on 4 July 2021 at 19:25:40 UT, Hs 50° 34.2', index correction -1.2':
        ' GHA 110° 17.2', Dec 22° 48.0' N, SD 15.7' give Ho 50° 44.95', Hc 50° 40.65', Zn 254.7°
        ' and an intercept of 4.3' towards.
        Using Main As New Form With {.IsMdiContainer = True}
            Main.Show()
            Dim Form As InterceptForm = OpenForm(Main, 1, -1.2)
            SetSight(Form, 0, AppConstants.SunLowerLimb, New Date(2021, 7, 4, 19, 25, 40), 50 + 34.2 / 60)
            Find(Of Button)(Form, "btnCalc").PerformClick()
            ' ho = d° m´  Z = z°  /  hc = d° m´  Δh = ±i´
            Dim n As Double() = Numbers(Find(Of ccLabelRtxt)(Form, "rtxtErgebnis").Text)
            Assert.InRange((n(0) - 50) * 60 + n(1), 44.95 - 0.3, 44.95 + 0.3)
            Assert.InRange(n(2), 254.72 - 0.5, 254.72 + 0.5)
            Assert.InRange((n(3) - 50) * 60 + n(4), 40.65 - 0.3, 40.65 + 0.3)
            Assert.InRange(n(5), 4.3 - 0.3, 4.3 + 0.3)
        End Using
    End Sub

    <Fact>
    Public Sub TwoStarsGiveTheFix()
        ' Polaris and Altair on 5 July 2021 at 01:15 UT, observed from 41° 38.0' N 68° 30.0' W.
        Using Main As New Form With {.IsMdiContainer = True}
            Main.Show()
            Dim Form As InterceptForm = OpenForm(Main, 2, 0)
            Dim UT As New Date(2021, 7, 5, 1, 15, 0)
            SetSight(Form, 0, Star.NavStars.Single(Function(s) s.Name = "Polaris"), UT, 41 + 3.6 / 60)
            SetSight(Form, 1, Star.NavStars.Single(Function(s) s.Name = "Atair"), UT, 25 + 1.1 / 60)
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.InRange(ShownFix(Form)(0), 41 + 37.7 / 60, 41 + 38.3 / 60)
            Assert.InRange(ShownFix(Form)(1), -(68 + 30.3 / 60), -(68 + 29.7 / 60))
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedLineGivesTheRunningFix()
        ' The ship sails 045° at 8 kn from 41° 13.0' N 69° 03.4' W at 15:00 UT to 41° 38.0' N
        ' 68° 30.0' W at 19:25:40 UT, taking a sun sight at each; only with the first line advanced
        ' by the run do the lines cross there.
        Using Main As New Form With {.IsMdiContainer = True}
            Main.Show()
            Dim Form As InterceptForm = OpenForm(Main, 2, -1.2)
            SetSight(Form, 0, AppConstants.SunLowerLimb, New Date(2021, 7, 4, 15, 0, 0), 61 + 49.3 / 60)
            SetSight(Form, 1, AppConstants.SunLowerLimb, New Date(2021, 7, 4, 19, 25, 40), 50 + 17.0 / 60)
            Find(Of Button)(Form, "btnCalc").PerformClick()
            Assert.True(ShownFix(Form)(0) > 41 + 43 / 60)

            Find(Of Button)(Form, "btnVersegeln", 0).PerformClick()
            Dim Dialog As DeadReckonInterceptForm = Main.MdiChildren.OfType(Of DeadReckonInterceptForm)().Single()
            Find(Of ccNumBox)(Dialog, "mtxtKurs").Number = 45
            Find(Of ccNumBox)(Dialog, "mtxtFahrt").Number = 8
            Find(Of Button)(Dialog, "btnCalc").PerformClick()
            Assert.InRange(ShownFix(Form)(0), 41 + 37.7 / 60, 41 + 38.3 / 60)
            Assert.InRange(ShownFix(Form)(1), -(68 + 30.3 / 60), -(68 + 29.7 / 60))
        End Using
    End Sub

    <Fact>
    Public Sub SpeedBelowTenKnotsCanBeTyped()
        ' Typed into the empty two-digit speed box of the advance dialog, 8 first reads as 80 kn,
        ' past the 50 kn limit, and moves on to the ones place.
        Using Host As New Form, Speed As New ccNumBox With {.MinValue = 0.1, .MaxValue = 50, .PostDecimalDigits = 1}
            Host.Controls.Add(Speed)
            Host.Show()
            ' Focus shows the empty mask " __._" with the caret on the first digit.
            Speed.Select()
            Speed.SelectionStart = 1
            Speed.PreProcessMessage(Message.Create(Speed.Handle, &H100, New IntPtr(Keys.D8), IntPtr.Zero))
            Assert.Equal(8.0, Speed.Number)
        End Using
    End Sub

End Class
