Partial Class MeteoForm
    Inherits System.Windows.Forms.Form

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

End Class
