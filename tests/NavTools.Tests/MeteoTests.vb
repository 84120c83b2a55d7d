''' <summary>
''' The five pages of the meteorology window, each filled and calculated as a user does, and the
''' class bounds of the icing predictor.
''' </summary>
Public Class MeteoTests

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' Shows the window, selects the page, fills its boxes, clicks its button.
    ''' </summary>
    Private Shared Sub Calculate(Form As MeteoForm, Page As String, Button As String, ParamArray Inputs() As Object)
        Form.Show()
        Find(Of TabControl)(Form, "TabControl").SelectedTab = Find(Of TabPage)(Form, Page)
        For i As Integer = 0 To Inputs.Length - 1 Step 2
            Find(Of ccNumBox)(Form, CStr(Inputs(i))).Number = CDbl(Inputs(i + 1))
        Next
        Find(Of Button)(Form, Button).PerformClick()
    End Sub

    <Fact>
    Public Sub WindAt40mIsReducedTo10m()
        ' Open sea, neutral air: 20 kn · (10 / 40)^0.11 = 17.2 kn.
        Using Form As New MeteoForm()
            Calculate(Form, "tabBodenwind", "btnCalc_1", "mtxtWindSpeed_1", 20, "mtxtHeight_1", 40)
            Assert.StartsWith("17 ", Find(Of ccLabel)(Form, "lblResultsWind_1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub GeostrophicWindSlowsRoundALow()
        ' 4 hPa over 100 NM at 50°: 31 kn geostrophic, 25 kn round a low of 300 NM radius, and
        ' 0.7 of that at the sea surface.
        Using Form As New MeteoForm()
            Calculate(Form, "tabHoehenwind", "btnCalc_2", "mtxtHorIsoDistance_2", 100, "mtxtDeltaP_2", 4,
                      "mtxtPhi_2", 50, "mtxtIsoRadius_2", 300)
            Assert.StartsWith("31 ", Find(Of ccLabel)(Form, "lblGeoWind_2").Text)
            Assert.StartsWith("25 ", Find(Of ccLabel)(Form, "lblGradWind_2").Text)
            Assert.StartsWith("18 ", Find(Of ccLabel)(Form, "lblGrndWind_2").Text)
        End Using
    End Sub

    <Fact>
    Public Sub PsychrometerGivesDewPointAndHumidity()
        ' Dry 5.2 °C, wet 2.1 °C at 1013 hPa: vapour pressure 5.0 hPa, dew point −2.6 °C, 57 %.
        Using Form As New MeteoForm()
            Calculate(Form, "tabFeuchte", "btnCalc_3", "mtxtDryTemp_3", 5.2, "mtxtWetTemp_3", 2.1, "mtxtAirPress_3", 1013)
            Assert.Equal((-2.6).ToString("0.0") & " °C", Find(Of ccLabel)(Form, "lblDewPoint_3").Text)
            Assert.Equal("57 %", Find(Of ccLabel)(Form, "lblRelHumidity_3").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SeaStateShowsWindSeaWithoutSwell()
        Using Form As New MeteoForm()
            Calculate(Form, "tabSee", "btnCalc_4", "mtxtWindSpeed_4", 25, "mtxtFetch_4", 100, "mtxtDuration_4", 12)
            Assert.StartsWith((2.7).ToString("0.0") & " m", Find(Of ccLabel)(Form, "lblResultsWindSea_4").Text)
            Assert.Equal(String.Empty, Find(Of ccLabel)(Form, "lblResultsSwell_4").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SprayIcingIsHeavyInAGaleOfFrostyAir()
        ' 30 kn, air −10 °C, sea 2 °C: PPR = 15.4 · 8.3 / 2.11 = 60.7, 3.1 cm/h.
        Using Form As New MeteoForm()
            Calculate(Form, "tabIcing", "btnCalc_5", "mtxtWindSpeed_5", 30, "mtxtAirTemp_5", -10, "mtxtSeaTemp_5", 2)
            Assert.Equal((3.1).ToString("0.0") & " cm/h", Find(Of ccLabel)(Form, "lblIcingRate_5").Text)
            Assert.Equal("Heavy", Find(Of ccLabel)(Form, "lblIcingClass_5").Text)
        End Using
    End Sub

    <Fact>
    Public Sub IcingClassesFollowThePredictorBounds()
        ' With the sea at its freezing point PPR = 10 m/s · (−1.7 °C − air temperature).
        Dim ClassAt = Function(Air As Double) New Icing(10, Air, -1.7, True).Severity
        Assert.Equal(Icing.IcingClass.None, ClassAt(-1.7))
        Assert.Equal(Icing.IcingClass.Light, ClassAt(-3.9))
        Assert.Equal(Icing.IcingClass.Moderate, ClassAt(-4.0))
        Assert.Equal(Icing.IcingClass.Moderate, ClassAt(-6.9))
        Assert.Equal(Icing.IcingClass.Heavy, ClassAt(-7.1))
        Assert.Equal(Icing.IcingClass.Heavy, ClassAt(-9.9))
        Assert.Equal(Icing.IcingClass.Extreme, ClassAt(-10.1))
        ' Fresh water freezes at 0 °C, sea water only at −1.7 °C.
        Assert.Equal(Icing.IcingClass.Light, New Icing(10, -1, 0, False).Severity)
        Assert.Equal(Icing.IcingClass.None, New Icing(10, -1, 0, True).Severity)
        Assert.Equal(0.0, New Icing(10, -1, 0, True).Rate)
    End Sub

End Class
