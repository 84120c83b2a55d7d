''' <summary>
''' The terrestrial fixes as the main window opens them from its Terrestrial menu: distance off,
''' cross bearing, resection and trilateration.
''' </summary>
Public Class TerrestrialTests

    Private Const Deg As Double = Math.PI / 180

    ''' <summary>
    ''' Shows the main window and opens the window of a Terrestrial menu entry in it.
    ''' </summary>
    Friend Shared Function OpenJob(Main As AppMainForm, Item As String) As Form
        Main.Show()
        CType(Main.MainMenuStrip.Items.Item("miTerr"), ToolStripMenuItem).DropDownItems.Item(Item).PerformClick()
        Return Main.MdiChildren.Last()
    End Function

    Friend Shared Function Find(Of T As Control)(Parent As Control, Name As String) As T
        Return CType(Parent.Controls.Find(Name, True).First(), T)
    End Function

    <Fact>
    Public Sub DistanceOffByRisingLightVerticalAngleAndHorizontalAngle()
        Using Main As New AppMainForm()
            Dim Dist = OpenJob(Main, "miAbstand")
            ' A 25 m light seen from 4 m: 2.075 × (√25 + √4) = 14.5 NM.
            Find(Of ccNumBox)(Dist, "mtxtHoehe_1").Number = 25
            Find(Of ccNumBox)(Dist, "mtxtAh_1").Number = 4
            Find(Of Button)(Dist, "btnCalc_1").PerformClick()
            Assert.StartsWith(14.5.ToString("0.0 "), Find(Of ccLabel)(Dist, "lblDist_1").Text)

            ' A 50 m object under 1°00.0´ from 4 m: Bowditch's formula, with the angle less the
            ' dip of 3.5´ in feet, gives √(67.93² + 150.9 / 0.7349) − 67.93 = 1.5 NM.
            Dim Tabs = Find(Of TabControl)(Dist, "TabControl")
            Tabs.SelectedIndex = 1
            Find(Of ccNumBox)(Dist, "mtxtHoehe_2").Number = 50
            Find(Of ccNumBox)(Dist, "mtxtAh_2").Number = 4
            Find(Of ccAngleBox)(Dist, "mtxtSext_2").Angle = 1 * Deg
            Find(Of Button)(Dist, "btnCalc_2").PerformClick()
            Assert.StartsWith(1.5.ToString("0.0 "), Find(Of ccLabel)(Dist, "lblDist_2").Text)

            ' Two marks 2 NM apart under 30°: the circle has the radius 2 / (2 sin 30°) = 2.0 NM.
            Tabs.SelectedIndex = 2
            Find(Of ccNumBox)(Dist, "mtxtDist_3").Number = 2
            Find(Of ccAngleBox)(Dist, "mtxtSext_3").Angle = 30 * Deg
            Find(Of Button)(Dist, "btnCalc_3").PerformClick()
            Assert.StartsWith(2.0.ToString("0.0 "), Find(Of ccLabel)(Dist, "lblRadians_3").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Opens Cross bearing, enters each mark as latitude and longitude in degrees and its bearing,
    ''' and returns the fix it shows.
    ''' </summary>
    Private Shared Function CrossBearingFix(Main As AppMainForm, ParamArray Marks()() As Double) As String
        Dim Cross = OpenJob(Main, "miKreuzpeilung")
        For i = 2 To Marks.Length
            Find(Of Button)(Cross, "btnAdd").PerformClick()
        Next
        Dim Groups = Cross.Controls.OfType(Of GroupBox)().Where(Function(g) g.Controls.ContainsKey("mtxtPeilung")).OrderBy(Function(g) g.Left).ToArray()
        For i = 0 To Marks.Length - 1
            Find(Of ccLatBox)(Groups(i), "mtxtBreite").Lat = Marks(i)(0) * Deg
            Find(Of ccLonBox)(Groups(i), "mtxtLaenge").Lon = Marks(i)(1) * Deg
            Find(Of ccNumBox)(Groups(i), "mtxtPeilung").Number = Marks(i)(2)
        Next
        Find(Of Button)(Cross, "btnCalc").PerformClick()
        Return Find(Of Control)(Cross, "lblFix").Text
    End Function

    <Fact>
    Public Sub CrossBearingOfTwoMarksMeetsAtTheFix()
        Using Main As New AppMainForm()
            ' A mark 10´ north of 54°N 10°E bears 000°, a mark on the same parallel 20´ east bears
            ' 090°: the two lines meet at 54°N 10°E.
            Dim Fix = CrossBearingFix(Main, {54 + 10 / 60, 10, 0}, {54, 10 + 20 / 60, 90})
            Assert.Contains(New Position(54 * Deg, 10 * Deg).LatStr, Fix)
            Assert.Contains(New Position(54 * Deg, 10 * Deg).LonStr, Fix)
        End Using
    End Sub

    <Fact>
    Public Sub CrossBearingNearNorthTakesTheSmallerAngleAcross000()
        Using Main As New AppMainForm()
            ' The first mark is seen at 359.8° and bears 001.0° from the fix 54°20.0´N 010°09.7´E.
            Dim Fix = CrossBearingFix(Main, {54.5, 10 + 10 / 60, 359.8}, {54 + 25 / 60, 10 + 25 / 60, 60.3}, {54 + 10 / 60, 10 + 5 / 60, 194.0})
            Assert.Contains(New Position((54 + 20 / 60) * Deg, 0).LatStr, Fix)
            Assert.Contains(New Position(0, (10 + 9.7 / 60) * Deg).LonStr, Fix)
        End Using
    End Sub

    ''' <summary>
    ''' Marks west, north and east of 54°N 10°E, each seen 90° from the next: the resection gives
    ''' 54°N 10°E back.
    ''' </summary>
    Friend Shared Function OpenResectionWithFix(Main As AppMainForm) As Form
        Dim Resection = OpenJob(Main, "miRueckwaertsschnitt")
        Dim Marks = {("Links", 54.0, 10 - 10 / 60), ("Mitte", 54 + 10 / 60, 10.0), ("Rechts", 54.0, 10 + 10 / 60)}
        For Each Mark In Marks
            Find(Of ccLatBox)(Resection, "mtxtBreite" & Mark.Item1).Lat = Mark.Item2 * Deg
            Find(Of ccLonBox)(Resection, "mtxtLaenge" & Mark.Item1).Lon = Mark.Item3 * Deg
        Next
        Find(Of ccAngleBox)(Resection, "mtxtAlpha").Angle = 90 * Deg
        Find(Of ccAngleBox)(Resection, "mtxtBeta").Angle = 90 * Deg
        Find(Of Button)(Resection, "btnCalc").PerformClick()
        Return Resection
    End Function

    <Fact>
    Public Sub ResectionOfThreeMarksGivesTheFix()
        Using Main As New AppMainForm()
            Dim Fix As New Position(54 * Deg, 10 * Deg)
            Assert.Equal($"φ = {Fix.LatStr}    λ = {Fix.LonStr}", Find(Of ccLabel)(OpenResectionWithFix(Main), "lblFix").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TrilaterationOfThreeDistancesGivesTheFix()
        Using Main As New AppMainForm()
            Dim Tri = OpenJob(Main, "miTrilateration")
            ' From 54°N 10°E: 10 NM to a mark 10´ north, 5 NM to a mark 5´ south, and to a mark
            ' 10´ east on the parallel the great-circle distance acos(sin²φ + cos²φ cos 10´).
            Dim East = Math.Acos(Math.Sin(54 * Deg) ^ 2 + Math.Cos(54 * Deg) ^ 2 * Math.Cos(10 / 60 * Deg)) / Deg * 60
            Dim Marks = {(54 + 10 / 60, 10.0, 10.0), (54.0, 10 + 10 / 60, East), (54 - 5 / 60, 10.0, 5.0)}
            For i = 1 To 3
                Find(Of ccLatBox)(Tri, "mtxtBreite" & i).Lat = Marks(i - 1).Item1 * Deg
                Find(Of ccLonBox)(Tri, "mtxtLaenge" & i).Lon = Marks(i - 1).Item2 * Deg
                Find(Of ccNumBox)(Tri, "mtxtDist" & i).Number = Marks(i - 1).Item3
            Next
            Find(Of Button)(Tri, "btnCalc").PerformClick()
            Dim Fix As New Position(54 * Deg, 10 * Deg)
            Assert.StartsWith($"φ = {Fix.LatStr}    λ = {Fix.LonStr}", Find(Of Control)(Tri, "lblFix").Text)
        End Using
    End Sub

End Class
