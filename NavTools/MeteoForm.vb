Imports System.ComponentModel

''' <summary>
''' Meteorology on five pages: wind at 10 m, geostrophic and gradient wind, humidity, sea state and
''' ship icing. Wind speeds are worked in knots; the unit buttons only change input and output.
''' </summary>
Public Class MeteoForm

#Region "Designer"

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend WithEvents tabIcing As TabPage
    Friend WithEvents grpLuftmasse_1 As ccGroupBox
    Friend WithEvents grpLuftmasse_2 As ccGroupBox
    Friend WithEvents grpOberflaeche_2 As ccGroupBox
    Friend WithEvents grpInstrument_3 As ccGroupBox
    Friend WithEvents grpRadioButtons_4 As ccGroupBox
    Friend WithEvents grpRadioButtons_5 As ccGroupBox
    Friend WithEvents mtxtAirTemp_5 As ccNumBox
    Friend WithEvents mtxtSeaTemp_5 As ccNumBox
    Friend WithEvents mtxtWindSpeed_5 As ccNumBox
    Friend WithEvents lblIcingRate_5 As ccLabel
    Friend WithEvents lblIcingClass_5 As ccLabel
    Friend WithEvents Panel_5 As Panel
    Friend WithEvents rbtSalt_5 As RadioButton
    Friend WithEvents rbtFresh_5 As RadioButton
    Friend WithEvents rbtObsKn_5 As RadioButton
    Friend WithEvents rbtObsMs_5 As RadioButton
    Friend WithEvents rbtObsBft_5 As RadioButton
    Friend WithEvents btnCalc_5 As Button
    Friend WithEvents lblWind_5 As Label
    Friend WithEvents lblWasserT_5 As Label
    Friend WithEvents lblVRate_5 As Label
    Friend WithEvents lblVKlasse_5 As Label
    Friend WithEvents lblLuftT_5 As Label

    Public Sub New()
        InitializeComponent()

        ' The designer leaves these groups without a choice.
        rbtObsKn_1.Checked = True
        rbtObsKn_4.Checked = True
        rbtNeutral_1.Checked = True
        rbtSee_1.Checked = True
        rbtNeutral_2.Checked = True
        rbtSee_2.Checked = True
        lblInfo_2.Visible = False
        lblInfo_4.Visible = False
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Fields"

    Private Const KnotInMs As Double = 1852.0 / 3600.0
    Private Const EarthRotation As Double = 0.000072921
    ''' <summary>
    ''' Density of air at sea level in kg/m³ (standard atmosphere).
    ''' </summary>
    Private Const AirDensity As Double = 1.225

    ''' <summary>
    ''' Power-law exponents of the wind profile, rows sea, coast, built-up, columns unstable,
    ''' neutral, stable. Coast and built-up are Irwin's (1979) rural and urban values for the
    ''' Pasquill classes B, D and E; the sea row takes Hsu's (1994) 0.11 for neutral air and the
    ''' rural ratios for the other two.
    ''' </summary>
    Private ReadOnly m_WindExponent As Double(,) = {{0.05, 0.11, 0.26}, {0.07, 0.15, 0.35}, {0.15, 0.25, 0.3}}

    ''' <summary>
    ''' Surface wind as a fraction of the gradient wind and its angle across the isobars in degrees,
    ''' rows and columns as in m_WindExponent (rules of thumb of marine meteorology).
    ''' </summary>
    Private ReadOnly m_SurfaceWindRatio As Double(,) = {{0.8, 0.7, 0.6}, {0.65, 0.5, 0.4}, {0.5, 0.35, 0.25}}
    Private ReadOnly m_CrossIsobarAngle As Integer(,) = {{10, 15, 20}, {20, 25, 30}, {30, 35, 40}}

    Private ReadOnly m_ToolTip As New ToolTip()
    Private ReadOnly m_Resources As New ComponentResourceManager(GetType(MeteoForm))

#End Region

#Region "Behaviour"

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Location = New Point(Location.X + 12, Location.Y + 12)
        mtxtAirPress_3.Number = 1013
        SelectFirstEmptyMTB(TabControl.SelectedTab)
    End Sub

    Private Sub tabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged
        If m_ToolTip.Active Then
            m_ToolTip.Hide(lblInfo_2)
            m_ToolTip.Hide(lblInfo_4)
        End If
        SelectFirstEmptyMTB(TabControl.SelectedTab)
    End Sub

    ''' <summary>
    ''' Any edit clears the results of its page.
    ''' </summary>
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles _
        mtxtWindSpeed_1.KeyUp, mtxtHeight_1.KeyUp,
        mtxtHorIsoDistance_2.KeyUp, mtxtDeltaP_2.KeyUp, mtxtPhi_2.KeyUp, mtxtIsoRadius_2.KeyUp,
        mtxtDryTemp_3.KeyUp, mtxtWetTemp_3.KeyUp, mtxtRelHum_3.KeyUp, mtxtAirPress_3.KeyUp,
        mtxtWindSpeed_4.KeyUp, mtxtFetch_4.KeyUp, mtxtDuration_4.KeyUp, mtxtFetchWidth_4.KeyUp, mtxtDecay_4.KeyUp,
        mtxtWindSpeed_5.KeyUp, mtxtAirTemp_5.KeyUp, mtxtSeaTemp_5.KeyUp
        ClearResults(CType(sender, Control).Parent)
    End Sub

    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
        mtxtWindSpeed_1.MouseWheel, mtxtHeight_1.MouseWheel,
        mtxtHorIsoDistance_2.MouseWheel, mtxtDeltaP_2.MouseWheel, mtxtPhi_2.MouseWheel, mtxtIsoRadius_2.MouseWheel,
        mtxtDryTemp_3.MouseWheel, mtxtWetTemp_3.MouseWheel, mtxtRelHum_3.MouseWheel, mtxtAirPress_3.MouseWheel,
        mtxtWindSpeed_4.MouseWheel, mtxtFetch_4.MouseWheel, mtxtDuration_4.MouseWheel, mtxtFetchWidth_4.MouseWheel, mtxtDecay_4.MouseWheel,
        mtxtWindSpeed_5.MouseWheel, mtxtAirTemp_5.MouseWheel, mtxtSeaTemp_5.MouseWheel
        ClearResults(CType(sender, Control).Parent)
    End Sub

    ''' <summary>
    ''' A new unit empties the wind box, whose range becomes 0 to 12 for Beaufort.
    ''' </summary>
    Private Sub rbtUnit_CheckedChanged(sender As Object, e As EventArgs) Handles _
        rbtObsKn_1.CheckedChanged, rbtObsMs_1.CheckedChanged, rbtObsBft_1.CheckedChanged,
        rbtObsKn_4.CheckedChanged, rbtObsMs_4.CheckedChanged, rbtObsBft_4.CheckedChanged,
        rbtObsKn_5.CheckedChanged, rbtObsMs_5.CheckedChanged, rbtObsBft_5.CheckedChanged
        Dim Unit As RadioButton = CType(sender, RadioButton)
        If Not Unit.Checked Then Exit Sub
        Dim Box As ccNumBox = If(Unit.Parent Is Panel_1, mtxtWindSpeed_1, If(Unit.Parent Is Panel_4, mtxtWindSpeed_4, mtxtWindSpeed_5))
        Box.Number = Nothing
        Box.MaxValue = If(Unit Is rbtObsBft_1 OrElse Unit Is rbtObsBft_4 OrElse Unit Is rbtObsBft_5, 12, 99)
        ' The designer checks rbtObsKn_5 before it has its text.
        Box.UnitText = If(Unit Is rbtObsKn_1 OrElse Unit Is rbtObsKn_4 OrElse Unit Is rbtObsKn_5, My.Resources.kn, Unit.Text)
        ClearResults(Unit.Parent.Parent)
    End Sub

    ''' <summary>
    ''' Every other choice clears its page and sets which inputs are needed.
    ''' </summary>
    Private Sub rbtOption_CheckedChanged(sender As Object, e As EventArgs) Handles _
        rbtLabil_1.CheckedChanged, rbtNeutral_1.CheckedChanged, rbtStabil_1.CheckedChanged,
        rbtSee_1.CheckedChanged, rbtKueste_1.CheckedChanged, rbtBebaut_1.CheckedChanged,
        rbtLabil_2.CheckedChanged, rbtNeutral_2.CheckedChanged, rbtStabil_2.CheckedChanged,
        rbtSee_2.CheckedChanged, rbtKueste_2.CheckedChanged, rbtBebaut_2.CheckedChanged,
        rbtSub_2.CheckedChanged, rbtSuper_2.CheckedChanged, rbtInfinite_2.CheckedChanged,
        rbtObsPsychro_3.CheckedChanged, rbtObsHygro_3.CheckedChanged, rbtWater_3.CheckedChanged, rbtIce_3.CheckedChanged,
        rbtSea_4.CheckedChanged, rbtSea_Swell_4.CheckedChanged,
        rbtSalt_5.CheckedChanged, rbtFresh_5.CheckedChanged
        mtxtIsoRadius_2.Enabled = Not rbtInfinite_2.Checked
        mtxtWetTemp_3.Enabled = rbtObsPsychro_3.Checked
        mtxtRelHum_3.Enabled = rbtObsHygro_3.Checked
        SetIceChoice()
        mtxtFetchWidth_4.Enabled = rbtSea_Swell_4.Checked
        mtxtDecay_4.Enabled = rbtSea_Swell_4.Checked
        ClearResults(CType(sender, Control).Parent.Parent)
    End Sub

    Private Sub chkIce_3_CheckedChanged(sender As Object, e As EventArgs) Handles chkIce_3.CheckedChanged
        ClearResults(tabFeuchte)
    End Sub

    Private Sub mtxtTemp_3_Validated(sender As Object, e As EventArgs) Handles mtxtDryTemp_3.Validated, mtxtWetTemp_3.Validated
        SetIceChoice()
    End Sub

    Private Sub lblInfo_Click(sender As Object, e As EventArgs) Handles lblInfo_2.Click, lblInfo_4.Click
        Dim Info As Label = CType(sender, Label)
        Dim Text As String
        If Info Is lblInfo_2 Then
            Text = String.Format(m_Resources.GetString("ToolTipSurfaceWind"),
                                 m_CrossIsobarAngle(SurfaceIndex(rbtSee_2, rbtKueste_2), StabilityIndex(rbtLabil_2, rbtNeutral_2)))
        Else
            Text = m_Resources.GetString("ToolTipSeaState")
        End If
        m_ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
        m_ToolTip.Show(Text, Info, 20, 20, 10000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub

#End Region

#Region "Calculation Handlers"

    ''' <summary>
    ''' Wind at 10 m from a wind measured at another height: u10 = u · (10 / z)^p.
    ''' </summary>
    Private Sub btnCalc_1_Click(sender As Object, e As EventArgs) Handles btnCalc_1.Click
        If IsInputErrorMTB(tabBodenwind) Then Exit Sub
        Dim Exponent As Double = m_WindExponent(SurfaceIndex(rbtSee_1, rbtKueste_1), StabilityIndex(rbtLabil_1, rbtNeutral_1))
        Dim Wind As Double = ToKnots(mtxtWindSpeed_1.Number.Value, rbtObsMs_1, rbtObsBft_1) * (10.0 / mtxtHeight_1.Number.Value) ^ Exponent
        lblResultsWind_1.Text = Speed2Str(Wind, rbtObsMs_1, rbtObsBft_1)
    End Sub

    ''' <summary>
    ''' Geostrophic wind Vg = Δp / (ρ f Δn), the gradient wind on curved isobars and the surface
    ''' wind below it.
    ''' </summary>
    Private Sub btnCalc_2_Click(sender As Object, e As EventArgs) Handles btnCalc_2.Click
        If IsInputErrorMTB(tabHoehenwind) Then Exit Sub
        Dim Coriolis As Double = 2.0 * EarthRotation * Math.Sin(mtxtPhi_2.Number.Value * Math.PI / 180.0)
        Dim Geo As Double = mtxtDeltaP_2.Number.Value * 100.0 / (mtxtHorIsoDistance_2.Number.Value * 1852.0) / (AirDensity * Coriolis)
        Dim Gradient As Double = Geo
        If Not rbtInfinite_2.Checked Then
            ' V²/R ± fV = f·Vg solved for V; round a high it has no root when Vg > fR/4.
            Dim FR As Double = Coriolis * mtxtIsoRadius_2.Number.Value * 1852.0
            If rbtSub_2.Checked Then
                Gradient = -FR / 2.0 + Math.Sqrt(FR ^ 2 / 4.0 + FR * Geo)
            ElseIf FR >= 4.0 * Geo Then
                Gradient = FR / 2.0 - Math.Sqrt(FR ^ 2 / 4.0 - FR * Geo)
            Else
                ShowNoSolution(tabHoehenwind.Text)
                mtxtIsoRadius_2.Select()
                Exit Sub
            End If
        End If
        Dim Ratio As Double = m_SurfaceWindRatio(SurfaceIndex(rbtSee_2, rbtKueste_2), StabilityIndex(rbtLabil_2, rbtNeutral_2))
        lblGeoWind_2.Text = Speed2Str(Geo / KnotInMs)
        lblGradWind_2.Text = Speed2Str(Gradient / KnotInMs)
        lblGrndWind_2.Text = Speed2Str(Ratio * Gradient / KnotInMs)
        lblInfo_2.Visible = True
    End Sub

    ''' <summary>
    ''' Dew point, frost point, relative and absolute humidity from psychrometer or hygrometer.
    ''' </summary>
    Private Sub btnCalc_3_Click(sender As Object, e As EventArgs) Handles btnCalc_3.Click
        If IsInputErrorMTB(tabFeuchte) Then Exit Sub
        Dim Air As Humidity
        If rbtObsPsychro_3.Checked Then
            Air = New Humidity(mtxtDryTemp_3.Number.Value, mtxtWetTemp_3.Number.Value, chkIce_3.Checked, mtxtAirPress_3.Number.Value)
        Else
            Air = New Humidity(mtxtDryTemp_3.Number.Value, mtxtRelHum_3.Number.Value / 100.0, mtxtAirPress_3.Number.Value, rbtIce_3.Checked)
        End If
        lblDewPoint_3.Text = Air.DewPoint.ToString("0.0") & " °C"
        lblFrostPoint_3.Text = If(Air.FrostPoint.HasValue, Air.FrostPoint.Value.ToString("0.0") & " °C", String.Empty)
        lblRelHumidity_3.Text = (Air.RelHumidity * 100.0).ToString("0") & " %"
        lblAbsHumidity_3.Text = Air.AbsHumidity.ToString("0.0") & " g/m³"
    End Sub

    ''' <summary>
    ''' Wind sea and swell of the Wave class, which takes knots and nautical miles.
    ''' </summary>
    Private Sub btnCalc_4_Click(sender As Object, e As EventArgs) Handles btnCalc_4.Click
        If IsInputErrorMTB(tabSee) Then Exit Sub
        Dim Wind As Double = ToKnots(mtxtWindSpeed_4.Number.Value, rbtObsMs_4, rbtObsBft_4)
        Dim Sea As Wave
        If rbtSea_Swell_4.Checked Then
            Sea = New Wave(Wind, mtxtFetch_4.Number.Value, mtxtDuration_4.Number.Value, mtxtFetchWidth_4.Number.Value, mtxtDecay_4.Number.Value)
        Else
            Sea = New Wave(Wind, mtxtFetch_4.Number.Value, mtxtDuration_4.Number.Value)
        End If
        ' Below 11 kn the class computes nothing.
        If Sea.WindseaHeight = 0.0 Then
            ShowNoSolution(tabSee.Text)
            mtxtWindSpeed_4.Select()
            Exit Sub
        End If
        lblResultsWindSea_4.Text = Wave2Str(Sea.WindseaHeight, Sea.WindseaPeriod, Sea.WindseaLength)
        If rbtSea_Swell_4.Checked Then
            lblResultsSwell_4.Text = If(Sea.SwellHeight > 0.0, Wave2Str(Sea.SwellHeight, Sea.SwellPeriod, Sea.SwellLength), m_Resources.GetString("NoSwell"))
        End If
        lblInfo_4.Visible = True
    End Sub

    ''' <summary>
    ''' Icing rate and class of the Icing class, which takes m/s.
    ''' </summary>
    Private Sub btnCalc_5_Click(sender As Object, e As EventArgs) Handles btnCalc_5.Click
        If IsInputErrorMTB(tabIcing) Then Exit Sub
        Dim Ice As New Icing(ToKnots(mtxtWindSpeed_5.Number.Value, rbtObsMs_5, rbtObsBft_5) * KnotInMs,
                             mtxtAirTemp_5.Number.Value, mtxtSeaTemp_5.Number.Value, rbtSalt_5.Checked)
        lblIcingRate_5.Text = Ice.Rate.ToString("0.0") & " cm/h"
        lblIcingClass_5.Text = m_Resources.GetString("Icing" & Ice.Severity.ToString())
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' DefWndProc receives all messages
    ''' </summary>
    ''' <param name="m">The window message</param>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

    Private Sub ClearResults(TPage As Control)
        Select Case TPage.Name
            Case tabBodenwind.Name
                lblResultsWind_1.Text = String.Empty
            Case tabHoehenwind.Name
                lblGeoWind_2.Text = String.Empty
                lblGradWind_2.Text = String.Empty
                lblGrndWind_2.Text = String.Empty
                lblInfo_2.Visible = False
                m_ToolTip.Hide(lblInfo_2)
            Case tabFeuchte.Name
                lblDewPoint_3.Text = String.Empty
                lblFrostPoint_3.Text = String.Empty
                lblRelHumidity_3.Text = String.Empty
                lblAbsHumidity_3.Text = String.Empty
            Case tabSee.Name
                lblResultsWindSea_4.Text = String.Empty
                lblResultsSwell_4.Text = String.Empty
                lblInfo_4.Visible = False
                m_ToolTip.Hide(lblInfo_4)
            Case tabIcing.Name
                lblIcingRate_5.Text = String.Empty
                lblIcingClass_5.Text = String.Empty
        End Select
    End Sub

    ''' <summary>
    ''' Ice can be chosen only below 0 °C: the wet bulb's ice for the psychrometer, the hygrometer's
    ''' reference over ice by the dry-bulb temperature.
    ''' </summary>
    Private Sub SetIceChoice()
        chkIce_3.Enabled = rbtObsPsychro_3.Checked AndAlso mtxtWetTemp_3.Number.GetValueOrDefault < 0.0
        Panel_3.Enabled = rbtObsHygro_3.Checked AndAlso mtxtDryTemp_3.Number.GetValueOrDefault < 0.0
    End Sub

    Private Sub ShowNoSolution(Header As String)
        Dim UpperLeftPoint As New Point(Location.X + Width \ 2,
                                        Location.Y + SystemInformation.Border3DSize.Height +
                                        SystemInformation.CaptionHeight + (TabControl.ItemSize.Height \ 2) +
                                        TabControl.Height \ 2)
        Dim infoForm As New InfoForm(My.Forms.AppMainForm, UpperLeftPoint, Header, My.Resources.NoSolution, True, InfoForm.IconType.InfoIcon)
        infoForm.Show()
    End Sub

    Private Shared Sub SelectFirstEmptyMTB(TPage As TabPage)
        Dim emptyMTBs = From mtb In TPage.Controls.OfType(Of ccNumBox)()
                        Where mtb.IsInputError
                        Order By mtb.TabIndex
        If emptyMTBs.Any Then
            emptyMTBs.First.Select()
        Else
            Dim buttons = From btn In TPage.Controls.OfType(Of Button)()
                          Where btn.Enabled
                          Order By btn.TabIndex
            If buttons.Any Then buttons.First.Select()
        End If
    End Sub

    Private Shared Function IsInputErrorMTB(TPage As TabPage) As Boolean
        Dim emptyMTBs = From mtb In TPage.Controls.OfType(Of ccNumBox)()
                        Where mtb.IsInputError
                        Order By mtb.TabIndex
        If emptyMTBs.Any Then
            emptyMTBs.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Row of the surface choice: 0 sea, 1 coast, 2 built-up.
    ''' </summary>
    Private Shared Function SurfaceIndex(Sea As RadioButton, Coast As RadioButton) As Integer
        Return If(Sea.Checked, 0, If(Coast.Checked, 1, 2))
    End Function

    ''' <summary>
    ''' Column of the stability choice: 0 unstable, 1 neutral, 2 stable.
    ''' </summary>
    Private Shared Function StabilityIndex(Unstable As RadioButton, Neutral As RadioButton) As Integer
        Return If(Unstable.Checked, 0, If(Neutral.Checked, 1, 2))
    End Function

    ''' <summary>
    ''' Converts a speed in m/s or Beaufort (v = 0.836 B^1.5 m/s) to knots.
    ''' </summary>
    Private Shared Function ToKnots(Speed As Double, Ms As RadioButton, Bft As RadioButton) As Double
        If Ms.Checked Then Return Speed / KnotInMs
        If Bft.Checked Then Return 0.836 * Speed ^ 1.5 / KnotInMs
        Return Speed
    End Function

    ''' <summary>
    ''' Shows a speed in knots, or in the unit of the checked button.
    ''' </summary>
    Private Shared Function Speed2Str(Knots As Double, Optional Ms As RadioButton = Nothing, Optional Bft As RadioButton = Nothing) As String
        If Ms IsNot Nothing AndAlso Ms.Checked Then Return (Knots * KnotInMs).ToString("0.0 ") & Ms.Text
        If Bft IsNot Nothing AndAlso Bft.Checked Then Return Math.Min(12.0, (Knots * KnotInMs / 0.836) ^ (2.0 / 3.0)).ToString("0 ") & Bft.Text
        Return Knots.ToString("0 ") & My.Resources.kn
    End Function

    ''' <summary>
    ''' Height, period and length of a wave.
    ''' </summary>
    Private Shared Function Wave2Str(Height As Double, Period As Double, Length As Double) As String
        Return Height.ToString("0.0") & " m · " & Period.ToString("0.0") & " s · " & Length.ToString("0") & " m"
    End Function

#End Region

End Class
