Imports System.IO

''' <summary>
''' The tide window's pages filled as a user does, and the harmonic prediction from the HarCons
''' file that the build writes beside the tests.
''' </summary>
Public Class TideTests

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' The tide stations of the HarCons file, loaded as Startup loads them.
    ''' </summary>
    Private Shared Function HarCons() As SerializableDictionary(Of String, TideStation)
        Dim Stations As New SerializableDictionary(Of String, TideStation)
        Stations.DecryptFromFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HarCons"), "NavTools")
        Return Stations
    End Function

    <Fact>
    Public Sub RuleOfTwelfthsGivesTheRisingHours()
        ' LW 05:30 0.8 m, HW 11:45 4.6 m: hours of 1:02.5, twelfths of 0.32 m; after the first
        ' hour 1/12 of the range, after the third 6/12.
        NavTools.My.GlobalVariables.DictOfTideStations = HarCons()
        Using Form As New TideForm()
            Form.Show()
            Find(Of ccTimeSpanBox)(Form, "mtxtLWT1_1").TimeSpan = New TimeSpan(5, 30, 0)
            Find(Of ccNumBox)(Form, "mtxtLWH1_1").Number = 0.8
            Find(Of ccTimeSpanBox)(Form, "mtxtHWT_1").TimeSpan = New TimeSpan(11, 45, 0)
            Find(Of ccNumBox)(Form, "mtxtHWH_1").Number = 4.6
            Find(Of Button)(Form, "btnCalc_1").PerformClick()
            Assert.Equal("06:33  " & (1.1).ToString("+0.0") & " m", Find(Of ccLabel)(Form, "lblTS1_1").Text)
            Assert.Equal("08:38  " & (2.7).ToString("+0.0") & " m", Find(Of ccLabel)(Form, "lblTS3_1").Text)
            Assert.Equal(String.Empty, Find(Of ccLabel)(Form, "lblTF1_1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SecondaryPortFollowsTheAdmiraltyMethod()
        ' Differences HW +0:20 at 00:00, +0:40 at 06:00; LW -0:10 at 01:00, +0:20 at 07:00. HW
        ' 10:00 lies 4/6 of the way from 06:00 to 12:00: +0:40 - 20 min · 4/6 = +0:27. LW 04:00 and
        ' 16:00 lie halfway from 01:00 to 07:00: +0:05. Heights: HW 5.6 m lies 1/3 from MHWS 6.0
        ' to MHWN 4.8, so -0.6 + 0.3/3 = -0.5 m; LW 1.5 m lies halfway between MLWN 2.2 and
        ' MLWS 0.8, so -0.1 m; LW 1.2 m gives -0.06 m.
        NavTools.My.GlobalVariables.DictOfTideStations = HarCons()
        Using Form As New TideForm()
            Form.Show()
            Find(Of TabControl)(Form, "TabControl").SelectedTab = Find(Of TabPage)(Form, "tabATT")
            Dim Times = {"mtxtLWTStP1_2", "04:00", "mtxtHWTStP_2", "10:00", "mtxtLWTStP2_2", "16:00",
                         "mtxtTimeDiffHW1_2", "00:20", "mtxtTimeDiffHW2_2", "00:40", "mtxtTimeDiffLW1_2", "-00:10", "mtxtTimeDiffLW2_2", "00:20"}
            Dim Heights = {"mtxtLWHStP1_2", 1.5, "mtxtHWHStP_2", 5.6, "mtxtLWHStP2_2", 1.2, "mtxtSCStP_2", 0, "mtxtSCSecP_2", 0,
                           "mtxtHWHeight1_2", 6.0, "mtxtHWHeight2_2", 4.8, "mtxtLWHeight1_2", 2.2, "mtxtLWHeight2_2", 0.8,
                           "mtxtHeightDiffHW1_2", -0.6, "mtxtHeightDiffHW2_2", -0.3, "mtxtHeightDiffLW1_2", -0.2, "mtxtHeightDiffLW2_2", 0}
            For i = 0 To Times.Length - 1 Step 2
                Find(Of ccTimeSpanBox)(Form, Times(i)).TimeSpan = TimeSpan.Parse(Times(i + 1))
            Next
            For i = 0 To Heights.Length - 1 Step 2
                Find(Of ccNumBox)(Form, Heights(i)).Number = CDbl(Heights(i + 1))
            Next
            Find(Of ComboBox)(Form, "cbxHWTime2_2").SelectedIndex = 6
            Find(Of ComboBox)(Form, "cbxLWTime1_2").SelectedIndex = 1
            Find(Of ComboBox)(Form, "cbxLWTime2_2").SelectedIndex = 7
            Find(Of Button)(Form, "btnCalc_2").PerformClick()

            Assert.Equal({"04:05", "10:27", "16:05"},
                         {"lblLWTSecP1_2", "lblHWTSecP_2", "lblLWTSecP2_2"}.Select(Function(n) Find(Of ccLabel)(Form, n).Text))
            Assert.Equal({1.4, 5.1, 1.1}.Select(Function(h) h.ToString("+0.0") & " m"),
                         {"lblLWHSecP1_2", "lblHWHSecP_2", "lblLWHSecP2_2"}.Select(Function(n) Find(Of ccLabel)(Form, n).Text))
        End Using
    End Sub

    <Fact>
    Public Sub HarConsStationGivesAlternatingHighAndLowWaters()
        Dim Station = HarCons()("AEU_Sample Harbour A")
        Dim Tides = Station.HighAndLowWaters(#6/15/2025#, 1, 0)
        ' Its form number (K1 + O1) / (M2 + S2) = 0.13 / 2.90 makes it semidiurnal.
        Assert.Equal(TideCorrections.NatureType.Semidiurnal, New TideCorrections(#6/16/2025#, Station.Amplitudes).NatureOfTide)

        Assert.InRange(Tides.Count, 3, 4)
        For i = 0 To Tides.Count - 1
            Assert.Equal(#6/15/2025#, Tides(i).DateAndTime.Date)
            If i > 0 Then Assert.True(Tides(i).DateAndTime > Tides(i - 1).DateAndTime)
            If i > 0 Then Assert.NotEqual(Tides(i - 1).TypeOfTide, Tides(i).TypeOfTide)
            If Tides(i).TypeOfTide = Tide.TypeOfExtreme.HW Then
                Assert.InRange(Tides(i).Height, 4.5, 7.5)
            Else
                Assert.Equal(Tide.TypeOfExtreme.LW, Tides(i).TypeOfTide)
                Assert.InRange(Tides(i).Height, -0.5, 2.5)
            End If
        Next
    End Sub

    <Fact>
    Public Sub PredictionTabListsTheTidesOfTheDay()
        ' The first day of Sample Harbour A from today: three or four high and low waters, in
        ' boxes that are drawn with the fonts they were given.
        NavTools.My.GlobalVariables.DictOfTideStations = HarCons()
        Using Form As New TideForm()
            Form.Show()
            Find(Of TabControl)(Form, "TabControl").SelectedIndex = 2
            Assert.InRange(Find(Of RichTextBox)(Form, "rtxt3_1").Lines.Count(Function(Line) Line.Length > 0), 3, 4)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutHarConsThePredictionTabIsRemoved()
        NavTools.My.GlobalVariables.DictOfTideStations = New SerializableDictionary(Of String, TideStation)
        Using Form As New TideForm()
            Form.Show()
            Dim Pages = Find(Of TabControl)(Form, "TabControl").TabPages.Cast(Of TabPage).Select(Function(p) p.Name)
            Assert.Equal({"tabRuleOfTwelfths", "tabATT"}, Pages)
        End Using
    End Sub

End Class
