<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResectionForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResectionForm))
        btnCalc = New Button()
        btnOsm = New Button()
        grpObjektRechts = New ccGroupBox()
        mtxtLaengeRechts = New ccLonBox()
        mtxtBreiteRechts = New ccLatBox()
        lblPhiRechts = New Label()
        lblLambdaRechts = New Label()
        grpObjektMitte = New ccGroupBox()
        mtxtLaengeMitte = New ccLonBox()
        mtxtBreiteMitte = New ccLatBox()
        lblPhiMitte = New Label()
        lblLambdaMitte = New Label()
        lblFix = New ccLabel()
        grpFix = New ccGroupBox()
        lblF = New Label()
        grpAlphaBeta = New ccGroupBox()
        mtxtBeta = New ccAngleBox()
        mtxtAlpha = New ccAngleBox()
        lblBeta = New Label()
        lblAlpha = New Label()
        grpWinkel = New ccGroupBox()
        lblWinkel = New Label()
        grpObjektLinks = New ccGroupBox()
        mtxtLaengeLinks = New ccLonBox()
        mtxtBreiteLinks = New ccLatBox()
        lblPhiLinks = New Label()
        lblLambdaLinks = New Label()
        grpPosition = New ccGroupBox()
        lblBreite = New Label()
        lblLänge = New Label()
        grpObjektRechts.SuspendLayout()
        grpObjektMitte.SuspendLayout()
        grpFix.SuspendLayout()
        grpAlphaBeta.SuspendLayout()
        grpWinkel.SuspendLayout()
        grpObjektLinks.SuspendLayout()
        grpPosition.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnCalc
        ' 
        resources.ApplyResources(btnCalc, "btnCalc")
        btnCalc.Cursor = Cursors.Hand
        btnCalc.Name = "btnCalc"
        btnCalc.UseVisualStyleBackColor = True
        ' 
        ' btnOsm
        ' 
        resources.ApplyResources(btnOsm, "btnOsm")
        btnOsm.BackgroundImage = My.Resources.Resources.map
        btnOsm.Cursor = Cursors.Hand
        btnOsm.Name = "btnOsm"
        btnOsm.UseVisualStyleBackColor = True
        ' 
        ' grpObjektRechts
        ' 
        resources.ApplyResources(grpObjektRechts, "grpObjektRechts")
        grpObjektRechts.BorderColor = SystemColors.ActiveBorder
        grpObjektRechts.Controls.Add(mtxtLaengeRechts)
        grpObjektRechts.Controls.Add(mtxtBreiteRechts)
        grpObjektRechts.Controls.Add(lblPhiRechts)
        grpObjektRechts.Controls.Add(lblLambdaRechts)
        grpObjektRechts.Name = "grpObjektRechts"
        grpObjektRechts.TabStop = False
        grpObjektRechts.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaengeRechts
        ' 
        resources.ApplyResources(mtxtLaengeRechts, "mtxtLaengeRechts")
        mtxtLaengeRechts.Lon = Nothing
        mtxtLaengeRechts.Name = "mtxtLaengeRechts"
        mtxtLaengeRechts.PromptChar = "_"c
        mtxtLaengeRechts.ShortcutsEnabled = False
        ' 
        ' mtxtBreiteRechts
        ' 
        resources.ApplyResources(mtxtBreiteRechts, "mtxtBreiteRechts")
        mtxtBreiteRechts.Lat = Nothing
        mtxtBreiteRechts.Name = "mtxtBreiteRechts"
        mtxtBreiteRechts.PromptChar = "_"c
        mtxtBreiteRechts.ShortcutsEnabled = False
        ' 
        ' lblPhiRechts
        ' 
        resources.ApplyResources(lblPhiRechts, "lblPhiRechts")
        lblPhiRechts.Name = "lblPhiRechts"
        ' 
        ' lblLambdaRechts
        ' 
        resources.ApplyResources(lblLambdaRechts, "lblLambdaRechts")
        lblLambdaRechts.Name = "lblLambdaRechts"
        ' 
        ' grpObjektMitte
        ' 
        resources.ApplyResources(grpObjektMitte, "grpObjektMitte")
        grpObjektMitte.BorderColor = SystemColors.ActiveBorder
        grpObjektMitte.Controls.Add(mtxtLaengeMitte)
        grpObjektMitte.Controls.Add(mtxtBreiteMitte)
        grpObjektMitte.Controls.Add(lblPhiMitte)
        grpObjektMitte.Controls.Add(lblLambdaMitte)
        grpObjektMitte.Name = "grpObjektMitte"
        grpObjektMitte.TabStop = False
        grpObjektMitte.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaengeMitte
        ' 
        resources.ApplyResources(mtxtLaengeMitte, "mtxtLaengeMitte")
        mtxtLaengeMitte.Lon = Nothing
        mtxtLaengeMitte.Name = "mtxtLaengeMitte"
        mtxtLaengeMitte.PromptChar = "_"c
        mtxtLaengeMitte.ShortcutsEnabled = False
        ' 
        ' mtxtBreiteMitte
        ' 
        resources.ApplyResources(mtxtBreiteMitte, "mtxtBreiteMitte")
        mtxtBreiteMitte.Lat = Nothing
        mtxtBreiteMitte.Name = "mtxtBreiteMitte"
        mtxtBreiteMitte.PromptChar = "_"c
        mtxtBreiteMitte.ShortcutsEnabled = False
        ' 
        ' lblPhiMitte
        ' 
        resources.ApplyResources(lblPhiMitte, "lblPhiMitte")
        lblPhiMitte.Name = "lblPhiMitte"
        ' 
        ' lblLambdaMitte
        ' 
        resources.ApplyResources(lblLambdaMitte, "lblLambdaMitte")
        lblLambdaMitte.Name = "lblLambdaMitte"
        ' 
        ' lblFix
        ' 
        resources.ApplyResources(lblFix, "lblFix")
        lblFix.BackColor = SystemColors.Control
        lblFix.BackColorText = SystemColors.Info
        lblFix.BorderColorText = SystemColors.Highlight
        lblFix.Cursor = Cursors.Default
        lblFix.EnableCMS = False
        lblFix.Name = "lblFix"
        lblFix.TabStop = False
        lblFix.TextAlign = HorizontalAlignment.Center
        ' 
        ' grpFix
        ' 
        grpFix.BorderColor = SystemColors.ActiveBorder
        grpFix.Controls.Add(lblF)
        resources.ApplyResources(grpFix, "grpFix")
        grpFix.Name = "grpFix"
        grpFix.TabStop = False
        grpFix.TextColor = SystemColors.ControlText
        ' 
        ' lblF
        ' 
        resources.ApplyResources(lblF, "lblF")
        lblF.Name = "lblF"
        ' 
        ' grpAlphaBeta
        ' 
        resources.ApplyResources(grpAlphaBeta, "grpAlphaBeta")
        grpAlphaBeta.BorderColor = SystemColors.ActiveBorder
        grpAlphaBeta.Controls.Add(mtxtBeta)
        grpAlphaBeta.Controls.Add(mtxtAlpha)
        grpAlphaBeta.Controls.Add(lblBeta)
        grpAlphaBeta.Controls.Add(lblAlpha)
        grpAlphaBeta.Name = "grpAlphaBeta"
        grpAlphaBeta.TabStop = False
        grpAlphaBeta.TextColor = SystemColors.ControlText
        ' 
        ' mtxtBeta
        ' 
        mtxtBeta.Angle = Nothing
        resources.ApplyResources(mtxtBeta, "mtxtBeta")
        mtxtBeta.Name = "mtxtBeta"
        mtxtBeta.PromptChar = "_"c
        mtxtBeta.ShortcutsEnabled = False
        ' 
        ' mtxtAlpha
        ' 
        mtxtAlpha.Angle = Nothing
        resources.ApplyResources(mtxtAlpha, "mtxtAlpha")
        mtxtAlpha.Name = "mtxtAlpha"
        mtxtAlpha.PromptChar = "_"c
        mtxtAlpha.ShortcutsEnabled = False
        ' 
        ' lblBeta
        ' 
        resources.ApplyResources(lblBeta, "lblBeta")
        lblBeta.Name = "lblBeta"
        ' 
        ' lblAlpha
        ' 
        resources.ApplyResources(lblAlpha, "lblAlpha")
        lblAlpha.Name = "lblAlpha"
        ' 
        ' grpWinkel
        ' 
        grpWinkel.BorderColor = SystemColors.ActiveBorder
        grpWinkel.Controls.Add(lblWinkel)
        resources.ApplyResources(grpWinkel, "grpWinkel")
        grpWinkel.Name = "grpWinkel"
        grpWinkel.TabStop = False
        grpWinkel.TextColor = SystemColors.ControlText
        ' 
        ' lblWinkel
        ' 
        resources.ApplyResources(lblWinkel, "lblWinkel")
        lblWinkel.Name = "lblWinkel"
        ' 
        ' grpObjektLinks
        ' 
        resources.ApplyResources(grpObjektLinks, "grpObjektLinks")
        grpObjektLinks.BorderColor = SystemColors.ActiveBorder
        grpObjektLinks.Controls.Add(mtxtLaengeLinks)
        grpObjektLinks.Controls.Add(mtxtBreiteLinks)
        grpObjektLinks.Controls.Add(lblPhiLinks)
        grpObjektLinks.Controls.Add(lblLambdaLinks)
        grpObjektLinks.Name = "grpObjektLinks"
        grpObjektLinks.TabStop = False
        grpObjektLinks.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaengeLinks
        ' 
        resources.ApplyResources(mtxtLaengeLinks, "mtxtLaengeLinks")
        mtxtLaengeLinks.Lon = Nothing
        mtxtLaengeLinks.Name = "mtxtLaengeLinks"
        mtxtLaengeLinks.PromptChar = "_"c
        mtxtLaengeLinks.ShortcutsEnabled = False
        ' 
        ' mtxtBreiteLinks
        ' 
        resources.ApplyResources(mtxtBreiteLinks, "mtxtBreiteLinks")
        mtxtBreiteLinks.Lat = Nothing
        mtxtBreiteLinks.Name = "mtxtBreiteLinks"
        mtxtBreiteLinks.PromptChar = "_"c
        mtxtBreiteLinks.ShortcutsEnabled = False
        ' 
        ' lblPhiLinks
        ' 
        resources.ApplyResources(lblPhiLinks, "lblPhiLinks")
        lblPhiLinks.Name = "lblPhiLinks"
        ' 
        ' lblLambdaLinks
        ' 
        resources.ApplyResources(lblLambdaLinks, "lblLambdaLinks")
        lblLambdaLinks.Name = "lblLambdaLinks"
        ' 
        ' grpPosition
        ' 
        grpPosition.BorderColor = SystemColors.ActiveBorder
        grpPosition.Controls.Add(lblBreite)
        grpPosition.Controls.Add(lblLänge)
        resources.ApplyResources(grpPosition, "grpPosition")
        grpPosition.Name = "grpPosition"
        grpPosition.TabStop = False
        grpPosition.TextColor = SystemColors.ControlText
        ' 
        ' lblBreite
        ' 
        resources.ApplyResources(lblBreite, "lblBreite")
        lblBreite.Name = "lblBreite"
        ' 
        ' lblLänge
        ' 
        resources.ApplyResources(lblLänge, "lblLänge")
        lblLänge.Name = "lblLänge"
        ' 
        ' ResectionForm
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.None
        Controls.Add(btnOsm)
        Controls.Add(grpObjektRechts)
        Controls.Add(grpObjektMitte)
        Controls.Add(btnCalc)
        Controls.Add(lblFix)
        Controls.Add(grpFix)
        Controls.Add(grpAlphaBeta)
        Controls.Add(grpWinkel)
        Controls.Add(grpObjektLinks)
        Controls.Add(grpPosition)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "ResectionForm"
        ShowInTaskbar = False
        grpObjektRechts.ResumeLayout(False)
        grpObjektRechts.PerformLayout()
        grpObjektMitte.ResumeLayout(False)
        grpObjektMitte.PerformLayout()
        grpFix.ResumeLayout(False)
        grpAlphaBeta.ResumeLayout(False)
        grpAlphaBeta.PerformLayout()
        grpWinkel.ResumeLayout(False)
        grpObjektLinks.ResumeLayout(False)
        grpObjektLinks.PerformLayout()
        grpPosition.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

    Friend WithEvents grpPosition As ccGroupBox
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents grpObjektLinks As ccGroupBox
    Friend WithEvents mtxtLaengeLinks As ccLonBox
    Friend WithEvents mtxtBreiteLinks As ccLatBox
    Friend WithEvents lblPhiLinks As Label
    Friend WithEvents lblLambdaLinks As Label
    Friend WithEvents grpWinkel As ccGroupBox
    Friend WithEvents lblWinkel As Label
    Friend WithEvents grpAlphaBeta As ccGroupBox
    Friend WithEvents lblBeta As Label
    Friend WithEvents lblAlpha As Label
    Friend WithEvents grpFix As ccGroupBox
    Friend WithEvents lblF As Label
    Friend WithEvents lblFix As ccLabel
    Friend WithEvents btnCalc As Button
    Friend WithEvents grpObjektMitte As ccGroupBox
    Friend WithEvents mtxtLaengeMitte As ccLonBox
    Friend WithEvents mtxtBreiteMitte As ccLatBox
    Friend WithEvents lblPhiMitte As Label
    Friend WithEvents lblLambdaMitte As Label
    Friend WithEvents grpObjektRechts As ccGroupBox
    Friend WithEvents mtxtLaengeRechts As ccLonBox
    Friend WithEvents mtxtBreiteRechts As ccLatBox
    Friend WithEvents lblPhiRechts As Label
    Friend WithEvents lblLambdaRechts As Label
    Friend WithEvents mtxtBeta As ccAngleBox
    Friend WithEvents mtxtAlpha As ccAngleBox
    Friend WithEvents btnOsm As Button
End Class
