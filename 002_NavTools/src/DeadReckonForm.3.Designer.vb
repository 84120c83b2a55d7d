Partial Class DeadReckonForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAnkunft_2 As Label
    Friend WithEvents lblK_2 As Label
    Friend WithEvents lblKurs_2 As Label
    Friend WithEvents lblD_2 As Label
    Friend WithEvents lblDist_2 As Label
    Friend WithEvents lblF_2 As Label
    Friend WithEvents mtxtFahrt_2 As ccNumBox

    Friend WithEvents mtxtStartzeit_2 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_2 As Label
    Friend WithEvents lblFahrt_2 As Label
    Friend WithEvents btnGoOn_2 As Button
    Friend WithEvents btnCalc_2 As Button
    Friend WithEvents btnCalc_3 As Button

    Friend WithEvents lblE_3 As Label
    Friend WithEvents lblAnkunft_3 As Label
    Friend WithEvents lblK_3 As Label
    Friend WithEvents lblKurs_3 As Label
    Friend WithEvents lblD_3 As Label
    Friend WithEvents lblDist_3 As Label
    Friend WithEvents lblF_3 As Label
    Friend WithEvents mtxtFahrt_3 As ccNumBox

    Friend WithEvents mtxtStartzeit_3 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_3 As Label
    Friend WithEvents lblFahrt_3 As Label
    Friend WithEvents grpOptions3_1 As ccGroupBox
    Friend WithEvents rbtWithSpeed_3 As RadioButton
    Friend WithEvents rbtWithoutSpeed_3 As RadioButton
    Friend WithEvents mtxtLaengeZiel_3 As ccLonBox

    Friend WithEvents mtxtBreiteZiel_3 As ccLatBox

    Friend WithEvents lblLambdaP_3 As Label
    Friend WithEvents lblPhiP_3 As Label
    Friend WithEvents lblLambdaS_3 As Label
    Friend WithEvents lblPhiS_3 As Label
    Friend WithEvents lblBreiteP_3 As Label
    Friend WithEvents lblLaengeP_3 As Label
    Friend WithEvents lblBreiteS_3 As Label
    Friend WithEvents lbllaengeS_3 As Label
    Friend WithEvents mtxtLaengeStart_3 As ccLonBox

    Friend WithEvents mtxtBreiteStart_3 As ccLatBox

    Friend WithEvents btnCalc_4 As Button
    Friend WithEvents lblE_4 As Label
    Friend WithEvents lblAnkunft_4 As Label
    Friend WithEvents lblK_4 As Label
    Friend WithEvents lblKurs_4 As Label
    Friend WithEvents lblD_4 As Label
    Friend WithEvents lblDist_4 As Label
    Friend WithEvents lblFS_4 As Label
    Friend WithEvents mtxtFahrtEigen_4 As ccNumBox

    Friend WithEvents mtxtStartzeit_4 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_4 As Label
    Friend WithEvents lblFahrtS_4 As Label
End Class
