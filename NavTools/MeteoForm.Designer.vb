Partial Class MeteoForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeteoForm))
        TabControl = New ccTabControl
        tabBodenwind = New TabPage
        mtxtHeight_1 = New ccNumBox
        mtxtWindSpeed_1 = New ccNumBox
        grpLuftmasse_1 = New ccGroupBox
        rbtLabil_1 = New RadioButton
        rbtStabil_1 = New RadioButton
        rbtNeutral_1 = New RadioButton
        grpOberflaeche_1 = New ccGroupBox
        rbtBebaut_1 = New RadioButton
        rbtSee_1 = New RadioButton
        rbtKueste_1 = New RadioButton
        lblResultsWind_1 = New ccLabel
        btnCalc_1 = New Button
        lblHinweis_1 = New Label
        lblHoehe_1 = New Label
        lblWind_1 = New Label
        Panel_1 = New Panel
        rbtObsBft_1 = New RadioButton
        rbtObsKn_1 = New RadioButton
        rbtObsMs_1 = New RadioButton
        tabHoehenwind = New TabPage
        lblInfo_2 = New Label
        grpLuftmasse_2 = New ccGroupBox
        rbtLabil_2 = New RadioButton
        rbtStabil_2 = New RadioButton
        rbtNeutral_2 = New RadioButton
        grpOberflaeche_2 = New ccGroupBox
        rbtBebaut_2 = New RadioButton
        rbtSee_2 = New RadioButton
        rbtKueste_2 = New RadioButton
        Panel_2 = New Panel
        rbtInfinite_2 = New RadioButton
        rbtSuper_2 = New RadioButton
        rbtSub_2 = New RadioButton
        lblRadius_2 = New Label
        lblWindGrnd_2 = New Label
        lblWindGrad_2 = New Label
        btnCalc_2 = New Button
        lblAbstand_2 = New Label
        lblDruck_2 = New Label
        lblBreite_2 = New Label
        lblWindGeo_2 = New Label
        mtxtIsoRadius_2 = New ccNumBox
        lblGrndWind_2 = New ccLabel
        lblGradWind_2 = New ccLabel
        lblGeoWind_2 = New ccLabel
        mtxtHorIsoDistance_2 = New ccNumBox
        mtxtDeltaP_2 = New ccNumBox
        mtxtPhi_2 = New ccNumBox
        tabFeuchte = New TabPage
        Panel_3 = New Panel
        rbtIce_3 = New RadioButton
        rbtWater_3 = New RadioButton
        lblFrost_3 = New Label
        lblResultAbsFeuchte_3 = New Label
        grpInstrument_3 = New ccGroupBox
        rbtObsPsychro_3 = New RadioButton
        rbtObsHygro_3 = New RadioButton
        chkIce_3 = New CheckBox
        lblRelFeuchte_3 = New Label
        lblLuftdruck_3 = New Label
        lblResultRelFeuchte_3 = New Label
        lblTau_3 = New Label
        lblTempFeucht_3 = New Label
        lblTempTrocken_3 = New Label
        btnCalc_3 = New Button
        lblFrostPoint_3 = New ccLabel
        lblAbsHumidity_3 = New ccLabel
        mtxtWetTemp_3 = New ccNumBox
        mtxtDryTemp_3 = New ccNumBox
        mtxtRelHum_3 = New ccNumBox
        lblRelHumidity_3 = New ccLabel
        lblDewPoint_3 = New ccLabel
        mtxtAirPress_3 = New ccNumBox
        tabSee = New TabPage
        grpRadioButtons_4 = New ccGroupBox
        rbtSea_Swell_4 = New RadioButton
        rbtSea_4 = New RadioButton
        lblAuslauf_4 = New Label
        lblFetchBreite_4 = New Label
        lblErgebnis_42 = New Label
        lblInfo_4 = New Label
        lblErgebnis_41 = New Label
        lblDauer_4 = New Label
        lblFetch_4 = New Label
        Panel_4 = New Panel
        rbtObsBft_4 = New RadioButton
        rbtObsKn_4 = New RadioButton
        rbtObsMs_4 = New RadioButton
        lbl10mWind_4 = New Label
        btnCalc_4 = New Button
        mtxtDecay_4 = New ccNumBox
        mtxtDuration_4 = New ccNumBox
        mtxtFetchWidth_4 = New ccNumBox
        mtxtFetch_4 = New ccNumBox
        mtxtWindSpeed_4 = New ccNumBox
        lblResultsSwell_4 = New ccLabel
        lblResultsWindSea_4 = New ccLabel
        tabIcing = New TabPage
        lblVRate_5 = New Label
        lblVKlasse_5 = New Label
        btnCalc_5 = New Button
        lblIcingRate_5 = New ccLabel
        lblIcingClass_5 = New ccLabel
        lblWasserT_5 = New Label
        mtxtSeaTemp_5 = New ccNumBox
        lblLuftT_5 = New Label
        mtxtAirTemp_5 = New ccNumBox
        mtxtWindSpeed_5 = New ccNumBox
        lblWind_5 = New Label
        Panel_5 = New Panel
        rbtObsBft_5 = New RadioButton
        rbtObsKn_5 = New RadioButton
        rbtObsMs_5 = New RadioButton
        grpRadioButtons_5 = New ccGroupBox
        rbtFresh_5 = New RadioButton
        rbtSalt_5 = New RadioButton
        TabControl.SuspendLayout()
        tabBodenwind.SuspendLayout()
        grpLuftmasse_1.SuspendLayout()
        grpOberflaeche_1.SuspendLayout()
        Panel_1.SuspendLayout()
        tabHoehenwind.SuspendLayout()
        grpLuftmasse_2.SuspendLayout()
        grpOberflaeche_2.SuspendLayout()
        Panel_2.SuspendLayout()
        tabFeuchte.SuspendLayout()
        Panel_3.SuspendLayout()
        grpInstrument_3.SuspendLayout()
        tabSee.SuspendLayout()
        grpRadioButtons_4.SuspendLayout()
        Panel_4.SuspendLayout()
        tabIcing.SuspendLayout()
        Panel_5.SuspendLayout()
        grpRadioButtons_5.SuspendLayout()
        SuspendLayout()
        ' 
        ' TabControl
        ' 
        TabControl.Controls.Add(tabBodenwind)
        TabControl.Controls.Add(tabHoehenwind)
        TabControl.Controls.Add(tabFeuchte)
        TabControl.Controls.Add(tabSee)
        TabControl.Controls.Add(tabIcing)
        resources.ApplyResources(TabControl, "TabControl")
        TabControl.DrawMode = TabDrawMode.OwnerDrawFixed
        TabControl.Name = "TabControl"
        TabControl.SelectedIndex = 0
        TabControl.SizeMode = TabSizeMode.Fixed
        TabControl.TabStop = False
        ' 
        ' tabBodenwind
        ' 
        tabBodenwind.BackColor = SystemColors.Control
        tabBodenwind.Controls.Add(mtxtHeight_1)
        tabBodenwind.Controls.Add(mtxtWindSpeed_1)
        tabBodenwind.Controls.Add(grpLuftmasse_1)
        tabBodenwind.Controls.Add(grpOberflaeche_1)
        tabBodenwind.Controls.Add(lblResultsWind_1)
        tabBodenwind.Controls.Add(btnCalc_1)
        tabBodenwind.Controls.Add(lblHinweis_1)
        tabBodenwind.Controls.Add(lblHoehe_1)
        tabBodenwind.Controls.Add(lblWind_1)
        tabBodenwind.Controls.Add(Panel_1)
        resources.ApplyResources(tabBodenwind, "tabBodenwind")
        tabBodenwind.Name = "tabBodenwind"
        ' 
        ' mtxtHeight_1
        ' 
        resources.ApplyResources(mtxtHeight_1, "mtxtHeight_1")
        mtxtHeight_1.HasSign = False
        mtxtHeight_1.MaxValue = 99R
        mtxtHeight_1.MinValue = 1R
        mtxtHeight_1.Name = "mtxtHeight_1"
        mtxtHeight_1.Number = New Double?()
        mtxtHeight_1.PostDecimalDigits = 0
        mtxtHeight_1.PromptChar = "_"c
        mtxtHeight_1.ShortcutsEnabled = False
        mtxtHeight_1.UnitText = "m"
        ' 
        ' mtxtWindSpeed_1
        ' 
        resources.ApplyResources(mtxtWindSpeed_1, "mtxtWindSpeed_1")
        mtxtWindSpeed_1.HasSign = False
        mtxtWindSpeed_1.MaxValue = 99R
        mtxtWindSpeed_1.MinValue = 1R
        mtxtWindSpeed_1.Name = "mtxtWindSpeed_1"
        mtxtWindSpeed_1.Number = New Double?()
        mtxtWindSpeed_1.PostDecimalDigits = 0
        mtxtWindSpeed_1.PromptChar = "_"c
        mtxtWindSpeed_1.ShortcutsEnabled = False
        mtxtWindSpeed_1.UnitText = "kn"
        ' 
        ' grpLuftmasse_1
        ' 
        grpLuftmasse_1.BorderColor = SystemColors.ActiveBorder
        grpLuftmasse_1.Controls.Add(rbtLabil_1)
        grpLuftmasse_1.Controls.Add(rbtStabil_1)
        grpLuftmasse_1.Controls.Add(rbtNeutral_1)
        resources.ApplyResources(grpLuftmasse_1, "grpLuftmasse_1")
        grpLuftmasse_1.Name = "grpLuftmasse_1"
        grpLuftmasse_1.TabStop = False
        grpLuftmasse_1.TextColor = SystemColors.ControlText
        ' 
        ' rbtLabil_1
        ' 
        rbtLabil_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtLabil_1, "rbtLabil_1")
        rbtLabil_1.Name = "rbtLabil_1"
        rbtLabil_1.UseVisualStyleBackColor = True
        ' 
        ' rbtStabil_1
        ' 
        rbtStabil_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtStabil_1, "rbtStabil_1")
        rbtStabil_1.Name = "rbtStabil_1"
        rbtStabil_1.UseVisualStyleBackColor = True
        ' 
        ' rbtNeutral_1
        ' 
        rbtNeutral_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtNeutral_1, "rbtNeutral_1")
        rbtNeutral_1.Name = "rbtNeutral_1"
        rbtNeutral_1.UseVisualStyleBackColor = True
        ' 
        ' grpOberflaeche_1
        ' 
        grpOberflaeche_1.BorderColor = SystemColors.ActiveBorder
        grpOberflaeche_1.Controls.Add(rbtBebaut_1)
        grpOberflaeche_1.Controls.Add(rbtSee_1)
        grpOberflaeche_1.Controls.Add(rbtKueste_1)
        resources.ApplyResources(grpOberflaeche_1, "grpOberflaeche_1")
        grpOberflaeche_1.Name = "grpOberflaeche_1"
        grpOberflaeche_1.TabStop = False
        grpOberflaeche_1.TextColor = SystemColors.ControlText
        ' 
        ' rbtBebaut_1
        ' 
        rbtBebaut_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtBebaut_1, "rbtBebaut_1")
        rbtBebaut_1.Name = "rbtBebaut_1"
        rbtBebaut_1.UseVisualStyleBackColor = True
        ' 
        ' rbtSee_1
        ' 
        rbtSee_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtSee_1, "rbtSee_1")
        rbtSee_1.Name = "rbtSee_1"
        rbtSee_1.UseVisualStyleBackColor = True
        ' 
        ' rbtKueste_1
        ' 
        rbtKueste_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtKueste_1, "rbtKueste_1")
        rbtKueste_1.Name = "rbtKueste_1"
        rbtKueste_1.UseVisualStyleBackColor = True
        ' 
        ' lblResultsWind_1
        ' 
        lblResultsWind_1.BackColor = SystemColors.Control
        lblResultsWind_1.BackColorText = SystemColors.Info
        lblResultsWind_1.BorderColorText = SystemColors.Highlight
        lblResultsWind_1.EnableCMS = False
        resources.ApplyResources(lblResultsWind_1, "lblResultsWind_1")
        lblResultsWind_1.Name = "lblResultsWind_1"
        lblResultsWind_1.TabStop = False
        lblResultsWind_1.TextAlign = HorizontalAlignment.Center
        ' 
        ' btnCalc_1
        ' 
        resources.ApplyResources(btnCalc_1, "btnCalc_1")
        btnCalc_1.Cursor = Cursors.Hand
        btnCalc_1.Name = "btnCalc_1"
        btnCalc_1.UseVisualStyleBackColor = True
        ' 
        ' lblHinweis_1
        ' 
        resources.ApplyResources(lblHinweis_1, "lblHinweis_1")
        lblHinweis_1.Name = "lblHinweis_1"
        ' 
        ' lblHoehe_1
        ' 
        resources.ApplyResources(lblHoehe_1, "lblHoehe_1")
        lblHoehe_1.Name = "lblHoehe_1"
        ' 
        ' lblWind_1
        ' 
        resources.ApplyResources(lblWind_1, "lblWind_1")
        lblWind_1.Name = "lblWind_1"
        ' 
        ' Panel_1
        ' 
        resources.ApplyResources(Panel_1, "Panel_1")
        Panel_1.Controls.Add(rbtObsBft_1)
        Panel_1.Controls.Add(rbtObsKn_1)
        Panel_1.Controls.Add(rbtObsMs_1)
        Panel_1.Name = "Panel_1"
        ' 
        ' rbtObsBft_1
        ' 
        rbtObsBft_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsBft_1, "rbtObsBft_1")
        rbtObsBft_1.Name = "rbtObsBft_1"
        rbtObsBft_1.UseVisualStyleBackColor = True
        ' 
        ' rbtObsKn_1
        ' 
        rbtObsKn_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsKn_1, "rbtObsKn_1")
        rbtObsKn_1.Name = "rbtObsKn_1"
        rbtObsKn_1.UseVisualStyleBackColor = True
        ' 
        ' rbtObsMs_1
        ' 
        rbtObsMs_1.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsMs_1, "rbtObsMs_1")
        rbtObsMs_1.Name = "rbtObsMs_1"
        rbtObsMs_1.UseVisualStyleBackColor = True
        ' 
        ' tabHoehenwind
        ' 
        tabHoehenwind.BackColor = SystemColors.Control
        tabHoehenwind.Controls.Add(lblInfo_2)
        tabHoehenwind.Controls.Add(grpLuftmasse_2)
        tabHoehenwind.Controls.Add(grpOberflaeche_2)
        tabHoehenwind.Controls.Add(Panel_2)
        tabHoehenwind.Controls.Add(lblRadius_2)
        tabHoehenwind.Controls.Add(lblWindGrnd_2)
        tabHoehenwind.Controls.Add(lblWindGrad_2)
        tabHoehenwind.Controls.Add(btnCalc_2)
        tabHoehenwind.Controls.Add(lblAbstand_2)
        tabHoehenwind.Controls.Add(lblDruck_2)
        tabHoehenwind.Controls.Add(lblBreite_2)
        tabHoehenwind.Controls.Add(lblWindGeo_2)
        tabHoehenwind.Controls.Add(mtxtIsoRadius_2)
        tabHoehenwind.Controls.Add(lblGrndWind_2)
        tabHoehenwind.Controls.Add(lblGradWind_2)
        tabHoehenwind.Controls.Add(lblGeoWind_2)
        tabHoehenwind.Controls.Add(mtxtHorIsoDistance_2)
        tabHoehenwind.Controls.Add(mtxtDeltaP_2)
        tabHoehenwind.Controls.Add(mtxtPhi_2)
        resources.ApplyResources(tabHoehenwind, "tabHoehenwind")
        tabHoehenwind.Name = "tabHoehenwind"
        ' 
        ' lblInfo_2
        ' 
        resources.ApplyResources(lblInfo_2, "lblInfo_2")
        lblInfo_2.Cursor = Cursors.Hand
        lblInfo_2.Name = "lblInfo_2"
        ' 
        ' grpLuftmasse_2
        ' 
        grpLuftmasse_2.BorderColor = SystemColors.ActiveBorder
        grpLuftmasse_2.Controls.Add(rbtLabil_2)
        grpLuftmasse_2.Controls.Add(rbtStabil_2)
        grpLuftmasse_2.Controls.Add(rbtNeutral_2)
        resources.ApplyResources(grpLuftmasse_2, "grpLuftmasse_2")
        grpLuftmasse_2.Name = "grpLuftmasse_2"
        grpLuftmasse_2.TabStop = False
        grpLuftmasse_2.TextColor = SystemColors.ControlText
        ' 
        ' rbtLabil_2
        ' 
        rbtLabil_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtLabil_2, "rbtLabil_2")
        rbtLabil_2.Name = "rbtLabil_2"
        rbtLabil_2.UseVisualStyleBackColor = True
        ' 
        ' rbtStabil_2
        ' 
        rbtStabil_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtStabil_2, "rbtStabil_2")
        rbtStabil_2.Name = "rbtStabil_2"
        rbtStabil_2.UseVisualStyleBackColor = True
        ' 
        ' rbtNeutral_2
        ' 
        rbtNeutral_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtNeutral_2, "rbtNeutral_2")
        rbtNeutral_2.Name = "rbtNeutral_2"
        rbtNeutral_2.UseVisualStyleBackColor = True
        ' 
        ' grpOberflaeche_2
        ' 
        grpOberflaeche_2.BorderColor = SystemColors.ActiveBorder
        grpOberflaeche_2.Controls.Add(rbtBebaut_2)
        grpOberflaeche_2.Controls.Add(rbtSee_2)
        grpOberflaeche_2.Controls.Add(rbtKueste_2)
        resources.ApplyResources(grpOberflaeche_2, "grpOberflaeche_2")
        grpOberflaeche_2.Name = "grpOberflaeche_2"
        grpOberflaeche_2.TabStop = False
        grpOberflaeche_2.TextColor = SystemColors.ControlText
        ' 
        ' rbtBebaut_2
        ' 
        rbtBebaut_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtBebaut_2, "rbtBebaut_2")
        rbtBebaut_2.Name = "rbtBebaut_2"
        rbtBebaut_2.UseVisualStyleBackColor = True
        ' 
        ' rbtSee_2
        ' 
        rbtSee_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtSee_2, "rbtSee_2")
        rbtSee_2.Name = "rbtSee_2"
        rbtSee_2.UseVisualStyleBackColor = True
        ' 
        ' rbtKueste_2
        ' 
        rbtKueste_2.Cursor = Cursors.Hand
        resources.ApplyResources(rbtKueste_2, "rbtKueste_2")
        rbtKueste_2.Name = "rbtKueste_2"
        rbtKueste_2.UseVisualStyleBackColor = True
        ' 
        ' Panel_2
        ' 
        Panel_2.Controls.Add(rbtInfinite_2)
        Panel_2.Controls.Add(rbtSuper_2)
        Panel_2.Controls.Add(rbtSub_2)
        resources.ApplyResources(Panel_2, "Panel_2")
        Panel_2.Name = "Panel_2"
        ' 
        ' rbtInfinite_2
        ' 
        resources.ApplyResources(rbtInfinite_2, "rbtInfinite_2")
        rbtInfinite_2.Cursor = Cursors.Hand
        rbtInfinite_2.Name = "rbtInfinite_2"
        rbtInfinite_2.UseVisualStyleBackColor = True
        ' 
        ' rbtSuper_2
        ' 
        resources.ApplyResources(rbtSuper_2, "rbtSuper_2")
        rbtSuper_2.Cursor = Cursors.Hand
        rbtSuper_2.Name = "rbtSuper_2"
        rbtSuper_2.UseVisualStyleBackColor = True
        ' 
        ' rbtSub_2
        ' 
        resources.ApplyResources(rbtSub_2, "rbtSub_2")
        rbtSub_2.Checked = True
        rbtSub_2.Cursor = Cursors.Hand
        rbtSub_2.Name = "rbtSub_2"
        rbtSub_2.TabStop = True
        rbtSub_2.UseVisualStyleBackColor = True
        ' 
        ' lblRadius_2
        ' 
        resources.ApplyResources(lblRadius_2, "lblRadius_2")
        lblRadius_2.Name = "lblRadius_2"
        ' 
        ' lblWindGrnd_2
        ' 
        resources.ApplyResources(lblWindGrnd_2, "lblWindGrnd_2")
        lblWindGrnd_2.Name = "lblWindGrnd_2"
        ' 
        ' lblWindGrad_2
        ' 
        resources.ApplyResources(lblWindGrad_2, "lblWindGrad_2")
        lblWindGrad_2.Name = "lblWindGrad_2"
        ' 
        ' btnCalc_2
        ' 
        resources.ApplyResources(btnCalc_2, "btnCalc_2")
        btnCalc_2.Cursor = Cursors.Hand
        btnCalc_2.Name = "btnCalc_2"
        btnCalc_2.UseVisualStyleBackColor = True
        ' 
        ' lblAbstand_2
        ' 
        resources.ApplyResources(lblAbstand_2, "lblAbstand_2")
        lblAbstand_2.Name = "lblAbstand_2"
        ' 
        ' lblDruck_2
        ' 
        resources.ApplyResources(lblDruck_2, "lblDruck_2")
        lblDruck_2.Name = "lblDruck_2"
        ' 
        ' lblBreite_2
        ' 
        resources.ApplyResources(lblBreite_2, "lblBreite_2")
        lblBreite_2.Name = "lblBreite_2"
        ' 
        ' lblWindGeo_2
        ' 
        resources.ApplyResources(lblWindGeo_2, "lblWindGeo_2")
        lblWindGeo_2.Name = "lblWindGeo_2"
        ' 
        ' mtxtIsoRadius_2
        ' 
        resources.ApplyResources(mtxtIsoRadius_2, "mtxtIsoRadius_2")
        mtxtIsoRadius_2.HasSign = False
        mtxtIsoRadius_2.MaxValue = 9999R
        mtxtIsoRadius_2.MinValue = 30R
        mtxtIsoRadius_2.Name = "mtxtIsoRadius_2"
        mtxtIsoRadius_2.Number = New Double?()
        mtxtIsoRadius_2.PostDecimalDigits = 0
        mtxtIsoRadius_2.PreDecimalDigits = 4
        mtxtIsoRadius_2.PromptChar = "_"c
        mtxtIsoRadius_2.ShortcutsEnabled = False
        mtxtIsoRadius_2.UnitText = "NM"
        ' 
        ' lblGrndWind_2
        ' 
        lblGrndWind_2.BackColor = SystemColors.Control
        lblGrndWind_2.BackColorText = SystemColors.Info
        lblGrndWind_2.BorderColorText = SystemColors.Highlight
        lblGrndWind_2.EnableCMS = False
        resources.ApplyResources(lblGrndWind_2, "lblGrndWind_2")
        lblGrndWind_2.Name = "lblGrndWind_2"
        lblGrndWind_2.TabStop = False
        lblGrndWind_2.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblGradWind_2
        ' 
        lblGradWind_2.BackColor = SystemColors.Control
        lblGradWind_2.BackColorText = SystemColors.Info
        lblGradWind_2.BorderColorText = SystemColors.Highlight
        lblGradWind_2.EnableCMS = False
        resources.ApplyResources(lblGradWind_2, "lblGradWind_2")
        lblGradWind_2.Name = "lblGradWind_2"
        lblGradWind_2.TabStop = False
        lblGradWind_2.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblGeoWind_2
        ' 
        lblGeoWind_2.BackColor = SystemColors.Control
        lblGeoWind_2.BackColorText = SystemColors.Info
        lblGeoWind_2.BorderColorText = SystemColors.Highlight
        lblGeoWind_2.EnableCMS = False
        resources.ApplyResources(lblGeoWind_2, "lblGeoWind_2")
        lblGeoWind_2.Name = "lblGeoWind_2"
        lblGeoWind_2.TabStop = False
        lblGeoWind_2.TextAlign = HorizontalAlignment.Right
        ' 
        ' mtxtHorIsoDistance_2
        ' 
        resources.ApplyResources(mtxtHorIsoDistance_2, "mtxtHorIsoDistance_2")
        mtxtHorIsoDistance_2.HasSign = False
        mtxtHorIsoDistance_2.MaxValue = 9999R
        mtxtHorIsoDistance_2.MinValue = 30R
        mtxtHorIsoDistance_2.Name = "mtxtHorIsoDistance_2"
        mtxtHorIsoDistance_2.Number = New Double?()
        mtxtHorIsoDistance_2.PostDecimalDigits = 0
        mtxtHorIsoDistance_2.PreDecimalDigits = 4
        mtxtHorIsoDistance_2.PromptChar = "_"c
        mtxtHorIsoDistance_2.ShortcutsEnabled = False
        mtxtHorIsoDistance_2.UnitText = "NM"
        ' 
        ' mtxtDeltaP_2
        ' 
        resources.ApplyResources(mtxtDeltaP_2, "mtxtDeltaP_2")
        mtxtDeltaP_2.HasSign = False
        mtxtDeltaP_2.MaxValue = 99R
        mtxtDeltaP_2.MinValue = 4R
        mtxtDeltaP_2.Name = "mtxtDeltaP_2"
        mtxtDeltaP_2.Number = New Double?()
        mtxtDeltaP_2.PostDecimalDigits = 0
        mtxtDeltaP_2.PromptChar = "_"c
        mtxtDeltaP_2.ShortcutsEnabled = False
        mtxtDeltaP_2.UnitText = "hPa"
        ' 
        ' mtxtPhi_2
        ' 
        resources.ApplyResources(mtxtPhi_2, "mtxtPhi_2")
        mtxtPhi_2.HasSign = False
        mtxtPhi_2.HasSpace = False
        mtxtPhi_2.MaxValue = 90R
        mtxtPhi_2.MinValue = 20R
        mtxtPhi_2.Name = "mtxtPhi_2"
        mtxtPhi_2.Number = New Double?()
        mtxtPhi_2.PostDecimalDigits = 0
        mtxtPhi_2.PromptChar = "_"c
        mtxtPhi_2.ShortcutsEnabled = False
        mtxtPhi_2.UnitText = "°"
        ' 
        ' tabFeuchte
        ' 
        tabFeuchte.BackColor = SystemColors.Control
        tabFeuchte.Controls.Add(Panel_3)
        tabFeuchte.Controls.Add(lblFrost_3)
        tabFeuchte.Controls.Add(lblResultAbsFeuchte_3)
        tabFeuchte.Controls.Add(grpInstrument_3)
        tabFeuchte.Controls.Add(chkIce_3)
        tabFeuchte.Controls.Add(lblRelFeuchte_3)
        tabFeuchte.Controls.Add(lblLuftdruck_3)
        tabFeuchte.Controls.Add(lblResultRelFeuchte_3)
        tabFeuchte.Controls.Add(lblTau_3)
        tabFeuchte.Controls.Add(lblTempFeucht_3)
        tabFeuchte.Controls.Add(lblTempTrocken_3)
        tabFeuchte.Controls.Add(btnCalc_3)
        tabFeuchte.Controls.Add(lblFrostPoint_3)
        tabFeuchte.Controls.Add(lblAbsHumidity_3)
        tabFeuchte.Controls.Add(mtxtWetTemp_3)
        tabFeuchte.Controls.Add(mtxtDryTemp_3)
        tabFeuchte.Controls.Add(mtxtRelHum_3)
        tabFeuchte.Controls.Add(lblRelHumidity_3)
        tabFeuchte.Controls.Add(lblDewPoint_3)
        tabFeuchte.Controls.Add(mtxtAirPress_3)
        resources.ApplyResources(tabFeuchte, "tabFeuchte")
        tabFeuchte.Name = "tabFeuchte"
        ' 
        ' Panel_3
        ' 
        Panel_3.Controls.Add(rbtIce_3)
        Panel_3.Controls.Add(rbtWater_3)
        resources.ApplyResources(Panel_3, "Panel_3")
        Panel_3.Name = "Panel_3"
        ' 
        ' rbtIce_3
        ' 
        resources.ApplyResources(rbtIce_3, "rbtIce_3")
        rbtIce_3.Cursor = Cursors.Hand
        rbtIce_3.Name = "rbtIce_3"
        rbtIce_3.UseVisualStyleBackColor = True
        ' 
        ' rbtWater_3
        ' 
        resources.ApplyResources(rbtWater_3, "rbtWater_3")
        rbtWater_3.Checked = True
        rbtWater_3.Cursor = Cursors.Hand
        rbtWater_3.Name = "rbtWater_3"
        rbtWater_3.TabStop = True
        rbtWater_3.UseVisualStyleBackColor = True
        ' 
        ' lblFrost_3
        ' 
        resources.ApplyResources(lblFrost_3, "lblFrost_3")
        lblFrost_3.Name = "lblFrost_3"
        ' 
        ' lblResultAbsFeuchte_3
        ' 
        resources.ApplyResources(lblResultAbsFeuchte_3, "lblResultAbsFeuchte_3")
        lblResultAbsFeuchte_3.Name = "lblResultAbsFeuchte_3"
        ' 
        ' grpInstrument_3
        ' 
        grpInstrument_3.BorderColor = SystemColors.ActiveBorder
        grpInstrument_3.Controls.Add(rbtObsPsychro_3)
        grpInstrument_3.Controls.Add(rbtObsHygro_3)
        resources.ApplyResources(grpInstrument_3, "grpInstrument_3")
        grpInstrument_3.Name = "grpInstrument_3"
        grpInstrument_3.TabStop = False
        grpInstrument_3.TextColor = SystemColors.ControlText
        ' 
        ' rbtObsPsychro_3
        ' 
        resources.ApplyResources(rbtObsPsychro_3, "rbtObsPsychro_3")
        rbtObsPsychro_3.Checked = True
        rbtObsPsychro_3.Cursor = Cursors.Hand
        rbtObsPsychro_3.Name = "rbtObsPsychro_3"
        rbtObsPsychro_3.TabStop = True
        rbtObsPsychro_3.UseVisualStyleBackColor = True
        ' 
        ' rbtObsHygro_3
        ' 
        resources.ApplyResources(rbtObsHygro_3, "rbtObsHygro_3")
        rbtObsHygro_3.Cursor = Cursors.Hand
        rbtObsHygro_3.Name = "rbtObsHygro_3"
        rbtObsHygro_3.UseVisualStyleBackColor = True
        ' 
        ' chkIce_3
        ' 
        resources.ApplyResources(chkIce_3, "chkIce_3")
        chkIce_3.Cursor = Cursors.Hand
        chkIce_3.Name = "chkIce_3"
        chkIce_3.TabStop = False
        chkIce_3.UseVisualStyleBackColor = True
        ' 
        ' lblRelFeuchte_3
        ' 
        resources.ApplyResources(lblRelFeuchte_3, "lblRelFeuchte_3")
        lblRelFeuchte_3.Name = "lblRelFeuchte_3"
        ' 
        ' lblLuftdruck_3
        ' 
        resources.ApplyResources(lblLuftdruck_3, "lblLuftdruck_3")
        lblLuftdruck_3.Name = "lblLuftdruck_3"
        ' 
        ' lblResultRelFeuchte_3
        ' 
        resources.ApplyResources(lblResultRelFeuchte_3, "lblResultRelFeuchte_3")
        lblResultRelFeuchte_3.Name = "lblResultRelFeuchte_3"
        ' 
        ' lblTau_3
        ' 
        resources.ApplyResources(lblTau_3, "lblTau_3")
        lblTau_3.Name = "lblTau_3"
        ' 
        ' lblTempFeucht_3
        ' 
        resources.ApplyResources(lblTempFeucht_3, "lblTempFeucht_3")
        lblTempFeucht_3.Name = "lblTempFeucht_3"
        ' 
        ' lblTempTrocken_3
        ' 
        resources.ApplyResources(lblTempTrocken_3, "lblTempTrocken_3")
        lblTempTrocken_3.Name = "lblTempTrocken_3"
        ' 
        ' btnCalc_3
        ' 
        resources.ApplyResources(btnCalc_3, "btnCalc_3")
        btnCalc_3.Cursor = Cursors.Hand
        btnCalc_3.Name = "btnCalc_3"
        btnCalc_3.UseVisualStyleBackColor = True
        ' 
        ' lblFrostPoint_3
        ' 
        resources.ApplyResources(lblFrostPoint_3, "lblFrostPoint_3")
        lblFrostPoint_3.BackColor = SystemColors.Control
        lblFrostPoint_3.BackColorText = SystemColors.Info
        lblFrostPoint_3.BorderColorText = SystemColors.Highlight
        lblFrostPoint_3.EnableCMS = False
        lblFrostPoint_3.Name = "lblFrostPoint_3"
        lblFrostPoint_3.TabStop = False
        lblFrostPoint_3.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblAbsHumidity_3
        ' 
        resources.ApplyResources(lblAbsHumidity_3, "lblAbsHumidity_3")
        lblAbsHumidity_3.BackColor = SystemColors.Control
        lblAbsHumidity_3.BackColorText = SystemColors.Info
        lblAbsHumidity_3.BorderColorText = SystemColors.Highlight
        lblAbsHumidity_3.EnableCMS = False
        lblAbsHumidity_3.Name = "lblAbsHumidity_3"
        lblAbsHumidity_3.TabStop = False
        lblAbsHumidity_3.TextAlign = HorizontalAlignment.Right
        ' 
        ' mtxtWetTemp_3
        ' 
        resources.ApplyResources(mtxtWetTemp_3, "mtxtWetTemp_3")
        mtxtWetTemp_3.HasSpace = False
        mtxtWetTemp_3.MaxValue = 99.9R
        mtxtWetTemp_3.MinValue = -99.9R
        mtxtWetTemp_3.Name = "mtxtWetTemp_3"
        mtxtWetTemp_3.Number = New Double?()
        mtxtWetTemp_3.PostDecimalDigits = 1
        mtxtWetTemp_3.PromptChar = "_"c
        mtxtWetTemp_3.ShortcutsEnabled = False
        mtxtWetTemp_3.UnitText = "°C"
        ' 
        ' mtxtDryTemp_3
        ' 
        resources.ApplyResources(mtxtDryTemp_3, "mtxtDryTemp_3")
        mtxtDryTemp_3.HasSpace = False
        mtxtDryTemp_3.MaxValue = 99.9R
        mtxtDryTemp_3.MinValue = -99.9R
        mtxtDryTemp_3.Name = "mtxtDryTemp_3"
        mtxtDryTemp_3.Number = New Double?()
        mtxtDryTemp_3.PostDecimalDigits = 1
        mtxtDryTemp_3.PromptChar = "_"c
        mtxtDryTemp_3.ShortcutsEnabled = False
        mtxtDryTemp_3.UnitText = "°C"
        ' 
        ' mtxtRelHum_3
        ' 
        resources.ApplyResources(mtxtRelHum_3, "mtxtRelHum_3")
        mtxtRelHum_3.HasSign = False
        mtxtRelHum_3.HasSpace = False
        mtxtRelHum_3.MaxValue = 99R
        mtxtRelHum_3.MinValue = 1R
        mtxtRelHum_3.Name = "mtxtRelHum_3"
        mtxtRelHum_3.Number = New Double?()
        mtxtRelHum_3.PostDecimalDigits = 0
        mtxtRelHum_3.PromptChar = "_"c
        mtxtRelHum_3.ShortcutsEnabled = False
        mtxtRelHum_3.UnitText = "%"
        ' 
        ' lblRelHumidity_3
        ' 
        resources.ApplyResources(lblRelHumidity_3, "lblRelHumidity_3")
        lblRelHumidity_3.BackColor = SystemColors.Control
        lblRelHumidity_3.BackColorText = SystemColors.Info
        lblRelHumidity_3.BorderColorText = SystemColors.Highlight
        lblRelHumidity_3.EnableCMS = False
        lblRelHumidity_3.Name = "lblRelHumidity_3"
        lblRelHumidity_3.TabStop = False
        lblRelHumidity_3.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblDewPoint_3
        ' 
        resources.ApplyResources(lblDewPoint_3, "lblDewPoint_3")
        lblDewPoint_3.BackColor = SystemColors.Control
        lblDewPoint_3.BackColorText = SystemColors.Info
        lblDewPoint_3.BorderColorText = SystemColors.Highlight
        lblDewPoint_3.EnableCMS = False
        lblDewPoint_3.Name = "lblDewPoint_3"
        lblDewPoint_3.TabStop = False
        lblDewPoint_3.TextAlign = HorizontalAlignment.Right
        ' 
        ' mtxtAirPress_3
        ' 
        resources.ApplyResources(mtxtAirPress_3, "mtxtAirPress_3")
        mtxtAirPress_3.HasSign = False
        mtxtAirPress_3.MaxValue = 9999R
        mtxtAirPress_3.MinValue = 1R
        mtxtAirPress_3.Name = "mtxtAirPress_3"
        mtxtAirPress_3.Number = New Double?()
        mtxtAirPress_3.PostDecimalDigits = 0
        mtxtAirPress_3.PreDecimalDigits = 4
        mtxtAirPress_3.PromptChar = "_"c
        mtxtAirPress_3.ShortcutsEnabled = False
        mtxtAirPress_3.UnitText = "hPa"
        ' 
        ' tabSee
        ' 
        tabSee.BackColor = SystemColors.Control
        tabSee.Controls.Add(grpRadioButtons_4)
        tabSee.Controls.Add(lblAuslauf_4)
        tabSee.Controls.Add(lblFetchBreite_4)
        tabSee.Controls.Add(lblErgebnis_42)
        tabSee.Controls.Add(lblInfo_4)
        tabSee.Controls.Add(lblErgebnis_41)
        tabSee.Controls.Add(lblDauer_4)
        tabSee.Controls.Add(lblFetch_4)
        tabSee.Controls.Add(Panel_4)
        tabSee.Controls.Add(lbl10mWind_4)
        tabSee.Controls.Add(btnCalc_4)
        tabSee.Controls.Add(mtxtDecay_4)
        tabSee.Controls.Add(mtxtDuration_4)
        tabSee.Controls.Add(mtxtFetchWidth_4)
        tabSee.Controls.Add(mtxtFetch_4)
        tabSee.Controls.Add(mtxtWindSpeed_4)
        tabSee.Controls.Add(lblResultsSwell_4)
        tabSee.Controls.Add(lblResultsWindSea_4)
        resources.ApplyResources(tabSee, "tabSee")
        tabSee.Name = "tabSee"
        ' 
        ' grpRadioButtons_4
        ' 
        grpRadioButtons_4.BackColor = SystemColors.Control
        grpRadioButtons_4.BorderColor = SystemColors.ActiveBorder
        grpRadioButtons_4.Controls.Add(rbtSea_Swell_4)
        grpRadioButtons_4.Controls.Add(rbtSea_4)
        resources.ApplyResources(grpRadioButtons_4, "grpRadioButtons_4")
        grpRadioButtons_4.Name = "grpRadioButtons_4"
        grpRadioButtons_4.TabStop = False
        grpRadioButtons_4.TextColor = SystemColors.ControlText
        ' 
        ' rbtSea_Swell_4
        ' 
        resources.ApplyResources(rbtSea_Swell_4, "rbtSea_Swell_4")
        rbtSea_Swell_4.Cursor = Cursors.Hand
        rbtSea_Swell_4.Name = "rbtSea_Swell_4"
        rbtSea_Swell_4.UseVisualStyleBackColor = True
        ' 
        ' rbtSea_4
        ' 
        resources.ApplyResources(rbtSea_4, "rbtSea_4")
        rbtSea_4.Checked = True
        rbtSea_4.Cursor = Cursors.Hand
        rbtSea_4.Name = "rbtSea_4"
        rbtSea_4.TabStop = True
        rbtSea_4.UseVisualStyleBackColor = True
        ' 
        ' lblAuslauf_4
        ' 
        resources.ApplyResources(lblAuslauf_4, "lblAuslauf_4")
        lblAuslauf_4.Name = "lblAuslauf_4"
        ' 
        ' lblFetchBreite_4
        ' 
        resources.ApplyResources(lblFetchBreite_4, "lblFetchBreite_4")
        lblFetchBreite_4.Name = "lblFetchBreite_4"
        ' 
        ' lblErgebnis_42
        ' 
        resources.ApplyResources(lblErgebnis_42, "lblErgebnis_42")
        lblErgebnis_42.Name = "lblErgebnis_42"
        ' 
        ' lblInfo_4
        ' 
        lblInfo_4.Cursor = Cursors.Hand
        resources.ApplyResources(lblInfo_4, "lblInfo_4")
        lblInfo_4.Name = "lblInfo_4"
        ' 
        ' lblErgebnis_41
        ' 
        resources.ApplyResources(lblErgebnis_41, "lblErgebnis_41")
        lblErgebnis_41.Name = "lblErgebnis_41"
        ' 
        ' lblDauer_4
        ' 
        resources.ApplyResources(lblDauer_4, "lblDauer_4")
        lblDauer_4.Name = "lblDauer_4"
        ' 
        ' lblFetch_4
        ' 
        resources.ApplyResources(lblFetch_4, "lblFetch_4")
        lblFetch_4.Name = "lblFetch_4"
        ' 
        ' Panel_4
        ' 
        resources.ApplyResources(Panel_4, "Panel_4")
        Panel_4.Controls.Add(rbtObsBft_4)
        Panel_4.Controls.Add(rbtObsKn_4)
        Panel_4.Controls.Add(rbtObsMs_4)
        Panel_4.Name = "Panel_4"
        ' 
        ' rbtObsBft_4
        ' 
        rbtObsBft_4.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsBft_4, "rbtObsBft_4")
        rbtObsBft_4.Name = "rbtObsBft_4"
        rbtObsBft_4.UseVisualStyleBackColor = True
        ' 
        ' rbtObsKn_4
        ' 
        rbtObsKn_4.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsKn_4, "rbtObsKn_4")
        rbtObsKn_4.Name = "rbtObsKn_4"
        rbtObsKn_4.UseVisualStyleBackColor = True
        ' 
        ' rbtObsMs_4
        ' 
        rbtObsMs_4.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsMs_4, "rbtObsMs_4")
        rbtObsMs_4.Name = "rbtObsMs_4"
        rbtObsMs_4.UseVisualStyleBackColor = True
        ' 
        ' lbl10mWind_4
        ' 
        resources.ApplyResources(lbl10mWind_4, "lbl10mWind_4")
        lbl10mWind_4.Name = "lbl10mWind_4"
        ' 
        ' btnCalc_4
        ' 
        resources.ApplyResources(btnCalc_4, "btnCalc_4")
        btnCalc_4.Cursor = Cursors.Hand
        btnCalc_4.Name = "btnCalc_4"
        btnCalc_4.UseVisualStyleBackColor = True
        ' 
        ' mtxtDecay_4
        ' 
        resources.ApplyResources(mtxtDecay_4, "mtxtDecay_4")
        mtxtDecay_4.HasSign = False
        mtxtDecay_4.MaxValue = 9999R
        mtxtDecay_4.MinValue = 1R
        mtxtDecay_4.Name = "mtxtDecay_4"
        mtxtDecay_4.Number = New Double?()
        mtxtDecay_4.PostDecimalDigits = 0
        mtxtDecay_4.PreDecimalDigits = 4
        mtxtDecay_4.PromptChar = "_"c
        mtxtDecay_4.ShortcutsEnabled = False
        mtxtDecay_4.UnitText = "NM"
        ' 
        ' mtxtDuration_4
        ' 
        resources.ApplyResources(mtxtDuration_4, "mtxtDuration_4")
        mtxtDuration_4.HasSign = False
        mtxtDuration_4.MaxValue = 99R
        mtxtDuration_4.MinValue = 1R
        mtxtDuration_4.Name = "mtxtDuration_4"
        mtxtDuration_4.Number = New Double?()
        mtxtDuration_4.PostDecimalDigits = 0
        mtxtDuration_4.PromptChar = "_"c
        mtxtDuration_4.ShortcutsEnabled = False
        mtxtDuration_4.UnitText = "h"
        ' 
        ' mtxtFetchWidth_4
        ' 
        resources.ApplyResources(mtxtFetchWidth_4, "mtxtFetchWidth_4")
        mtxtFetchWidth_4.HasSign = False
        mtxtFetchWidth_4.MaxValue = 9999R
        mtxtFetchWidth_4.MinValue = 1R
        mtxtFetchWidth_4.Name = "mtxtFetchWidth_4"
        mtxtFetchWidth_4.Number = New Double?()
        mtxtFetchWidth_4.PostDecimalDigits = 0
        mtxtFetchWidth_4.PreDecimalDigits = 4
        mtxtFetchWidth_4.PromptChar = "_"c
        mtxtFetchWidth_4.ShortcutsEnabled = False
        mtxtFetchWidth_4.UnitText = "NM"
        ' 
        ' mtxtFetch_4
        ' 
        resources.ApplyResources(mtxtFetch_4, "mtxtFetch_4")
        mtxtFetch_4.HasSign = False
        mtxtFetch_4.MaxValue = 9999R
        mtxtFetch_4.MinValue = 1R
        mtxtFetch_4.Name = "mtxtFetch_4"
        mtxtFetch_4.Number = New Double?()
        mtxtFetch_4.PostDecimalDigits = 0
        mtxtFetch_4.PreDecimalDigits = 4
        mtxtFetch_4.PromptChar = "_"c
        mtxtFetch_4.ShortcutsEnabled = False
        mtxtFetch_4.UnitText = "NM"
        ' 
        ' mtxtWindSpeed_4
        ' 
        resources.ApplyResources(mtxtWindSpeed_4, "mtxtWindSpeed_4")
        mtxtWindSpeed_4.HasSign = False
        mtxtWindSpeed_4.MaxValue = 99R
        mtxtWindSpeed_4.MinValue = 1R
        mtxtWindSpeed_4.Name = "mtxtWindSpeed_4"
        mtxtWindSpeed_4.Number = New Double?()
        mtxtWindSpeed_4.PostDecimalDigits = 0
        mtxtWindSpeed_4.PromptChar = "_"c
        mtxtWindSpeed_4.ShortcutsEnabled = False
        mtxtWindSpeed_4.UnitText = "kn"
        ' 
        ' lblResultsSwell_4
        ' 
        lblResultsSwell_4.BackColor = SystemColors.Control
        lblResultsSwell_4.BackColorText = SystemColors.Info
        lblResultsSwell_4.BorderColorText = SystemColors.Highlight
        lblResultsSwell_4.EnableCMS = False
        resources.ApplyResources(lblResultsSwell_4, "lblResultsSwell_4")
        lblResultsSwell_4.Name = "lblResultsSwell_4"
        lblResultsSwell_4.TabStop = False
        lblResultsSwell_4.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblResultsWindSea_4
        ' 
        lblResultsWindSea_4.BackColor = SystemColors.Control
        lblResultsWindSea_4.BackColorText = SystemColors.Info
        lblResultsWindSea_4.BorderColorText = SystemColors.Highlight
        lblResultsWindSea_4.EnableCMS = False
        resources.ApplyResources(lblResultsWindSea_4, "lblResultsWindSea_4")
        lblResultsWindSea_4.Name = "lblResultsWindSea_4"
        lblResultsWindSea_4.TabStop = False
        lblResultsWindSea_4.TextAlign = HorizontalAlignment.Center
        ' 
        ' tabIcing
        ' 
        tabIcing.BackColor = SystemColors.Control
        tabIcing.Controls.Add(lblVRate_5)
        tabIcing.Controls.Add(lblVKlasse_5)
        tabIcing.Controls.Add(btnCalc_5)
        tabIcing.Controls.Add(lblIcingRate_5)
        tabIcing.Controls.Add(lblIcingClass_5)
        tabIcing.Controls.Add(lblWasserT_5)
        tabIcing.Controls.Add(mtxtSeaTemp_5)
        tabIcing.Controls.Add(lblLuftT_5)
        tabIcing.Controls.Add(mtxtAirTemp_5)
        tabIcing.Controls.Add(mtxtWindSpeed_5)
        tabIcing.Controls.Add(lblWind_5)
        tabIcing.Controls.Add(Panel_5)
        tabIcing.Controls.Add(grpRadioButtons_5)
        resources.ApplyResources(tabIcing, "tabIcing")
        tabIcing.Name = "tabIcing"
        ' 
        ' lblVRate_5
        ' 
        resources.ApplyResources(lblVRate_5, "lblVRate_5")
        lblVRate_5.Name = "lblVRate_5"
        ' 
        ' lblVKlasse_5
        ' 
        resources.ApplyResources(lblVKlasse_5, "lblVKlasse_5")
        lblVKlasse_5.Name = "lblVKlasse_5"
        ' 
        ' btnCalc_5
        ' 
        resources.ApplyResources(btnCalc_5, "btnCalc_5")
        btnCalc_5.Cursor = Cursors.Hand
        btnCalc_5.Name = "btnCalc_5"
        btnCalc_5.UseVisualStyleBackColor = True
        ' 
        ' lblIcingRate_5
        ' 
        lblIcingRate_5.BackColor = SystemColors.Control
        lblIcingRate_5.BackColorText = SystemColors.Info
        lblIcingRate_5.BorderColorText = SystemColors.Highlight
        lblIcingRate_5.EnableCMS = False
        resources.ApplyResources(lblIcingRate_5, "lblIcingRate_5")
        lblIcingRate_5.Name = "lblIcingRate_5"
        lblIcingRate_5.TabStop = False
        lblIcingRate_5.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblIcingClass_5
        ' 
        lblIcingClass_5.BackColor = SystemColors.Control
        lblIcingClass_5.BackColorText = SystemColors.Info
        lblIcingClass_5.BorderColorText = SystemColors.Highlight
        lblIcingClass_5.EnableCMS = False
        resources.ApplyResources(lblIcingClass_5, "lblIcingClass_5")
        lblIcingClass_5.Name = "lblIcingClass_5"
        lblIcingClass_5.TabStop = False
        lblIcingClass_5.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblWasserT_5
        ' 
        resources.ApplyResources(lblWasserT_5, "lblWasserT_5")
        lblWasserT_5.Name = "lblWasserT_5"
        ' 
        ' mtxtSeaTemp_5
        ' 
        resources.ApplyResources(mtxtSeaTemp_5, "mtxtSeaTemp_5")
        mtxtSeaTemp_5.HasSpace = False
        mtxtSeaTemp_5.MaxValue = 30R
        mtxtSeaTemp_5.MinValue = -10R
        mtxtSeaTemp_5.Name = "mtxtSeaTemp_5"
        mtxtSeaTemp_5.Number = New Double?()
        mtxtSeaTemp_5.PostDecimalDigits = 1
        mtxtSeaTemp_5.PromptChar = "_"c
        mtxtSeaTemp_5.ShortcutsEnabled = False
        mtxtSeaTemp_5.UnitText = "°C"
        ' 
        ' lblLuftT_5
        ' 
        resources.ApplyResources(lblLuftT_5, "lblLuftT_5")
        lblLuftT_5.Name = "lblLuftT_5"
        ' 
        ' mtxtAirTemp_5
        ' 
        resources.ApplyResources(mtxtAirTemp_5, "mtxtAirTemp_5")
        mtxtAirTemp_5.HasSpace = False
        mtxtAirTemp_5.MaxValue = 40R
        mtxtAirTemp_5.MinValue = -40R
        mtxtAirTemp_5.Name = "mtxtAirTemp_5"
        mtxtAirTemp_5.Number = New Double?()
        mtxtAirTemp_5.PostDecimalDigits = 1
        mtxtAirTemp_5.PromptChar = "_"c
        mtxtAirTemp_5.ShortcutsEnabled = False
        mtxtAirTemp_5.UnitText = "°C"
        ' 
        ' mtxtWindSpeed_5
        ' 
        resources.ApplyResources(mtxtWindSpeed_5, "mtxtWindSpeed_5")
        mtxtWindSpeed_5.HasSign = False
        mtxtWindSpeed_5.MaxValue = 99R
        mtxtWindSpeed_5.MinValue = 1R
        mtxtWindSpeed_5.Name = "mtxtWindSpeed_5"
        mtxtWindSpeed_5.Number = New Double?()
        mtxtWindSpeed_5.PostDecimalDigits = 0
        mtxtWindSpeed_5.PromptChar = "_"c
        mtxtWindSpeed_5.ShortcutsEnabled = False
        mtxtWindSpeed_5.UnitText = "kn"
        ' 
        ' lblWind_5
        ' 
        resources.ApplyResources(lblWind_5, "lblWind_5")
        lblWind_5.Name = "lblWind_5"
        ' 
        ' Panel_5
        ' 
        resources.ApplyResources(Panel_5, "Panel_5")
        Panel_5.Controls.Add(rbtObsBft_5)
        Panel_5.Controls.Add(rbtObsKn_5)
        Panel_5.Controls.Add(rbtObsMs_5)
        Panel_5.Name = "Panel_5"
        ' 
        ' rbtObsBft_5
        ' 
        rbtObsBft_5.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsBft_5, "rbtObsBft_5")
        rbtObsBft_5.Name = "rbtObsBft_5"
        rbtObsBft_5.UseVisualStyleBackColor = True
        ' 
        ' rbtObsKn_5
        ' 
        rbtObsKn_5.Checked = True
        rbtObsKn_5.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsKn_5, "rbtObsKn_5")
        rbtObsKn_5.Name = "rbtObsKn_5"
        rbtObsKn_5.TabStop = True
        rbtObsKn_5.UseVisualStyleBackColor = True
        ' 
        ' rbtObsMs_5
        ' 
        rbtObsMs_5.Cursor = Cursors.Hand
        resources.ApplyResources(rbtObsMs_5, "rbtObsMs_5")
        rbtObsMs_5.Name = "rbtObsMs_5"
        rbtObsMs_5.UseVisualStyleBackColor = True
        ' 
        ' grpRadioButtons_5
        ' 
        grpRadioButtons_5.BackColor = SystemColors.Control
        grpRadioButtons_5.BorderColor = SystemColors.ActiveBorder
        grpRadioButtons_5.Controls.Add(rbtFresh_5)
        grpRadioButtons_5.Controls.Add(rbtSalt_5)
        resources.ApplyResources(grpRadioButtons_5, "grpRadioButtons_5")
        grpRadioButtons_5.Name = "grpRadioButtons_5"
        grpRadioButtons_5.TabStop = False
        grpRadioButtons_5.TextColor = SystemColors.ControlText
        ' 
        ' rbtFresh_5
        ' 
        resources.ApplyResources(rbtFresh_5, "rbtFresh_5")
        rbtFresh_5.Cursor = Cursors.Hand
        rbtFresh_5.Name = "rbtFresh_5"
        rbtFresh_5.UseVisualStyleBackColor = True
        ' 
        ' rbtSalt_5
        ' 
        resources.ApplyResources(rbtSalt_5, "rbtSalt_5")
        rbtSalt_5.Checked = True
        rbtSalt_5.Cursor = Cursors.Hand
        rbtSalt_5.Name = "rbtSalt_5"
        rbtSalt_5.TabStop = True
        rbtSalt_5.UseVisualStyleBackColor = True
        ' 
        ' MeteoForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(TabControl)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "MeteoForm"
        ShowInTaskbar = False
        TabControl.ResumeLayout(False)
        tabBodenwind.ResumeLayout(False)
        tabBodenwind.PerformLayout()
        grpLuftmasse_1.ResumeLayout(False)
        grpOberflaeche_1.ResumeLayout(False)
        Panel_1.ResumeLayout(False)
        tabHoehenwind.ResumeLayout(False)
        tabHoehenwind.PerformLayout()
        grpLuftmasse_2.ResumeLayout(False)
        grpOberflaeche_2.ResumeLayout(False)
        Panel_2.ResumeLayout(False)
        Panel_2.PerformLayout()
        tabFeuchte.ResumeLayout(False)
        tabFeuchte.PerformLayout()
        Panel_3.ResumeLayout(False)
        Panel_3.PerformLayout()
        grpInstrument_3.ResumeLayout(False)
        grpInstrument_3.PerformLayout()
        tabSee.ResumeLayout(False)
        tabSee.PerformLayout()
        grpRadioButtons_4.ResumeLayout(False)
        grpRadioButtons_4.PerformLayout()
        Panel_4.ResumeLayout(False)
        tabIcing.ResumeLayout(False)
        tabIcing.PerformLayout()
        Panel_5.ResumeLayout(False)
        grpRadioButtons_5.ResumeLayout(False)
        grpRadioButtons_5.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents tabBodenwind As TabPage
    Friend WithEvents tabFeuchte As TabPage
    Friend WithEvents lblWind_1 As Label
    Friend WithEvents lblHoehe_1 As Label
    Friend WithEvents lblHinweis_1 As Label
    Friend WithEvents btnCalc_1 As Button
    Friend WithEvents btnCalc_3 As Button
    Friend WithEvents tabSee As TabPage
    Friend WithEvents rbtObsBft_1 As RadioButton
    Friend WithEvents rbtObsKn_1 As RadioButton
    Friend WithEvents rbtObsMs_1 As RadioButton
    Friend WithEvents btnCalc_4 As Button
    Friend WithEvents lblResultRelFeuchte_3 As Label
    Friend WithEvents lblTau_3 As Label
    Friend WithEvents lblTempFeucht_3 As Label
    Friend WithEvents lblTempTrocken_3 As Label
    Friend WithEvents lblResultsWind_1 As ccLabel
    Friend WithEvents rbtLabil_1 As RadioButton
    Friend WithEvents rbtStabil_1 As RadioButton
    Friend WithEvents rbtNeutral_1 As RadioButton
    Friend WithEvents rbtBebaut_1 As RadioButton
    Friend WithEvents rbtSee_1 As RadioButton
    Friend WithEvents rbtKueste_1 As RadioButton
    Friend WithEvents Panel_1 As Panel
    Friend WithEvents Panel_4 As Panel
    Friend WithEvents rbtObsBft_4 As RadioButton
    Friend WithEvents rbtObsKn_4 As RadioButton
    Friend WithEvents rbtObsMs_4 As RadioButton
    Friend WithEvents lbl10mWind_4 As Label
    Friend WithEvents lblResultsWindSea_4 As ccLabel
    Friend WithEvents lblErgebnis_41 As Label
    Friend WithEvents lblDauer_4 As Label
    Friend WithEvents lblFetch_4 As Label
    Friend WithEvents lblInfo_4 As Label
    Friend WithEvents lblAuslauf_4 As Label
    Friend WithEvents lblFetchBreite_4 As Label
    Friend WithEvents lblResultsSwell_4 As ccLabel
    Friend WithEvents lblErgebnis_42 As Label
    Friend WithEvents mtxtWindSpeed_1 As ccNumBox
    Friend WithEvents mtxtHeight_1 As ccNumBox
    Friend WithEvents mtxtWindSpeed_4 As ccNumBox
    Friend WithEvents mtxtDuration_4 As ccNumBox
    Friend WithEvents mtxtFetchWidth_4 As ccNumBox
    Friend WithEvents mtxtFetch_4 As ccNumBox
    Friend WithEvents mtxtDecay_4 As ccNumBox
    Friend WithEvents rbtSea_Swell_4 As RadioButton
    Friend WithEvents rbtSea_4 As RadioButton

    Friend WithEvents mtxtAirPress_3 As ccNumBox
    Friend WithEvents lblDewPoint_3 As ccLabel
    Friend WithEvents lblLuftdruck_3 As Label
    Friend WithEvents lblRelHumidity_3 As ccLabel
    Friend WithEvents lblRelFeuchte_3 As Label
    Friend WithEvents mtxtRelHum_3 As ccNumBox
    Friend WithEvents rbtObsPsychro_3 As RadioButton
    Friend WithEvents rbtObsHygro_3 As RadioButton
    Friend WithEvents chkIce_3 As CheckBox
    Friend WithEvents mtxtWetTemp_3 As ccNumBox
    Friend WithEvents mtxtDryTemp_3 As ccNumBox
    Friend WithEvents lblResultAbsFeuchte_3 As Label
    Friend WithEvents lblAbsHumidity_3 As ccLabel
    Friend WithEvents lblFrostPoint_3 As ccLabel
    Friend WithEvents lblFrost_3 As Label
    Friend WithEvents Panel_3 As Panel
    Friend WithEvents rbtIce_3 As RadioButton
    Friend WithEvents rbtWater_3 As RadioButton
    Friend WithEvents tabHoehenwind As TabPage
    Friend WithEvents lblGeoWind_2 As ccLabel
    Friend WithEvents mtxtHorIsoDistance_2 As ccNumBox
    Friend WithEvents mtxtDeltaP_2 As ccNumBox
    Friend WithEvents mtxtPhi_2 As ccNumBox
    Friend WithEvents lblAbstand_2 As Label
    Friend WithEvents lblDruck_2 As Label
    Friend WithEvents lblBreite_2 As Label
    Friend WithEvents lblWindGeo_2 As Label
    Friend WithEvents btnCalc_2 As Button
    Friend WithEvents lblGrndWind_2 As ccLabel
    Friend WithEvents lblWindGrnd_2 As Label
    Friend WithEvents lblGradWind_2 As ccLabel
    Friend WithEvents lblWindGrad_2 As Label
    Friend WithEvents mtxtIsoRadius_2 As ccNumBox
    Friend WithEvents lblRadius_2 As Label
    Friend WithEvents Panel_2 As Panel
    Friend WithEvents rbtSuper_2 As RadioButton
    Friend WithEvents rbtSub_2 As RadioButton
    Friend WithEvents rbtInfinite_2 As RadioButton
    Friend WithEvents rbtBebaut_2 As RadioButton
    Friend WithEvents rbtSee_2 As RadioButton
    Friend WithEvents rbtKueste_2 As RadioButton
    Friend WithEvents rbtLabil_2 As RadioButton
    Friend WithEvents rbtStabil_2 As RadioButton
    Friend WithEvents rbtNeutral_2 As RadioButton
    Friend WithEvents lblInfo_2 As Label
    Friend WithEvents TabControl As ccTabControl
    Friend WithEvents grpOberflaeche_1 As ccGroupBox

End Class
