<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransitForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransitForm))
        Me.lblDatum = New Label
        Me.lblIndexBer = New Label
        Me.lblSextAbl = New Label
        Me.lblBreite = New Label
        Me.lblAugeshöhe = New Label
        Me.lblLänge = New Label
        Me.lblIb = New Label
        Me.lblSA = New Label
        Me.lblAh = New Label
        Me.lblPhi = New Label
        Me.lblLambda = New Label
        Me.lblPhiM = New Label
        Me.lblBreiteM = New Label
        Me.btnCalc = New Button
        Me.lblInfoP = New Label
        Me.ToolTip = New ToolTip(Me.components)
        Me.lblInfoS = New Label
        Me.grpRadioButtons = New ccGroupBox
        Me.rbtSonneOR = New RadioButton
        Me.rbtSonneUR = New RadioButton
        Me.lblMittagsbreite = New ccLabel
        Me.grpZwischen = New ccGroupBox
        Me.rtxtErgebnis = New ccLabelRtxt
        Me.mtxtAh = New ccNumBox
        Me.mtxtIb = New ccNumBox
        Me.mtxtSextant = New ccAngleBox
        Me.mtxtLaenge = New ccLonBox
        Me.mtxtBreite = New ccLatBox
        Me.mtxtDatum = New ccDateBox
        Me.grpRadioButtons.SuspendLayout()
        Me.grpZwischen.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDatum
        '
        resources.ApplyResources(Me.lblDatum, "lblDatum")
        Me.lblDatum.Name = "lblDatum"
        '
        'lblIndexBer
        '
        resources.ApplyResources(Me.lblIndexBer, "lblIndexBer")
        Me.lblIndexBer.Name = "lblIndexBer"
        '
        'lblSextAbl
        '
        resources.ApplyResources(Me.lblSextAbl, "lblSextAbl")
        Me.lblSextAbl.Name = "lblSextAbl"
        '
        'lblBreite
        '
        resources.ApplyResources(Me.lblBreite, "lblBreite")
        Me.lblBreite.Name = "lblBreite"
        '
        'lblAugeshöhe
        '
        resources.ApplyResources(Me.lblAugeshöhe, "lblAugeshöhe")
        Me.lblAugeshöhe.Name = "lblAugeshöhe"
        '
        'lblLänge
        '
        resources.ApplyResources(Me.lblLänge, "lblLänge")
        Me.lblLänge.Name = "lblLänge"
        '
        'lblIb
        '
        resources.ApplyResources(Me.lblIb, "lblIb")
        Me.lblIb.Name = "lblIb"
        '
        'lblSA
        '
        resources.ApplyResources(Me.lblSA, "lblSA")
        Me.lblSA.Name = "lblSA"
        '
        'lblAh
        '
        resources.ApplyResources(Me.lblAh, "lblAh")
        Me.lblAh.Name = "lblAh"
        '
        'lblPhi
        '
        resources.ApplyResources(Me.lblPhi, "lblPhi")
        Me.lblPhi.Name = "lblPhi"
        '
        'lblLambda
        '
        resources.ApplyResources(Me.lblLambda, "lblLambda")
        Me.lblLambda.Name = "lblLambda"
        '
        'lblPhiM
        '
        resources.ApplyResources(Me.lblPhiM, "lblPhiM")
        Me.lblPhiM.Name = "lblPhiM"
        '
        'lblBreiteM
        '
        resources.ApplyResources(Me.lblBreiteM, "lblBreiteM")
        Me.lblBreiteM.Name = "lblBreiteM"
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'lblInfoP
        '
        Me.lblInfoP.Cursor = Cursors.Hand
        resources.ApplyResources(Me.lblInfoP, "lblInfoP")
        Me.lblInfoP.Name = "lblInfoP"
        '
        'lblInfoS
        '
        Me.lblInfoS.Cursor = Cursors.Hand
        resources.ApplyResources(Me.lblInfoS, "lblInfoS")
        Me.lblInfoS.Name = "lblInfoS"
        '
        'grpRadioButtons
        '
        Me.grpRadioButtons.BorderColor = SystemColors.ActiveBorder
        Me.grpRadioButtons.Controls.Add(Me.rbtSonneOR)
        Me.grpRadioButtons.Controls.Add(Me.rbtSonneUR)
        resources.ApplyResources(Me.grpRadioButtons, "grpRadioButtons")
        Me.grpRadioButtons.Name = "grpRadioButtons"
        Me.grpRadioButtons.TabStop = False
        Me.grpRadioButtons.TextColor = SystemColors.ControlText
        '
        'rbtSonneOR
        '
        resources.ApplyResources(Me.rbtSonneOR, "rbtSonneOR")
        Me.rbtSonneOR.Cursor = Cursors.Hand
        Me.rbtSonneOR.Name = "rbtSonneOR"
        Me.rbtSonneOR.UseVisualStyleBackColor = True
        '
        'rbtSonneUR
        '
        resources.ApplyResources(Me.rbtSonneUR, "rbtSonneUR")
        Me.rbtSonneUR.Checked = True
        Me.rbtSonneUR.Cursor = Cursors.Hand
        Me.rbtSonneUR.Name = "rbtSonneUR"
        Me.rbtSonneUR.TabStop = True
        Me.rbtSonneUR.UseVisualStyleBackColor = True
        '
        'lblMittagsbreite
        '
        resources.ApplyResources(Me.lblMittagsbreite, "lblMittagsbreite")
        Me.lblMittagsbreite.BackColor = SystemColors.Control
        Me.lblMittagsbreite.BackColorText = SystemColors.Info
        Me.lblMittagsbreite.BorderColorText = SystemColors.Highlight
        Me.lblMittagsbreite.EnableCMS = False
        Me.lblMittagsbreite.Name = "lblMittagsbreite"
        Me.lblMittagsbreite.TabStop = False
        Me.lblMittagsbreite.TextAlign = HorizontalAlignment.Right
        '
        'grpZwischen
        '
        Me.grpZwischen.BackColor = SystemColors.Control
        Me.grpZwischen.BorderColor = SystemColors.ActiveBorder
        Me.grpZwischen.Controls.Add(Me.rtxtErgebnis)
        resources.ApplyResources(Me.grpZwischen, "grpZwischen")
        Me.grpZwischen.Name = "grpZwischen"
        Me.grpZwischen.TabStop = False
        Me.grpZwischen.TextColor = SystemColors.ControlText
        '
        'rtxtErgebnis
        '
        Me.rtxtErgebnis.BorderStyle = BorderStyle.None
        Me.rtxtErgebnis.BorderWidth = 0
        Me.rtxtErgebnis.Cursor = Cursors.Default
        Me.rtxtErgebnis.DetectUrls = False
        Me.rtxtErgebnis.ForeColor = SystemColors.ControlText
        resources.ApplyResources(Me.rtxtErgebnis, "rtxtErgebnis")
        Me.rtxtErgebnis.Name = "rtxtErgebnis"
        Me.rtxtErgebnis.ReadOnly = True
        Me.rtxtErgebnis.TabStop = False
        '
        'mtxtAh
        '
        resources.ApplyResources(Me.mtxtAh, "mtxtAh")
        Me.mtxtAh.HasSign = False
        Me.mtxtAh.MaxValue = 99.0R
        Me.mtxtAh.MinValue = 0.0R
        Me.mtxtAh.Name = "mtxtAh"
        Me.mtxtAh.Number = Nothing
        Me.mtxtAh.PostDecimalDigits = 0
        Me.mtxtAh.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtAh.ShortcutsEnabled = False
        Me.mtxtAh.UnitText = Global.Microsoft.VisualBasic.ChrW(109)
        '
        'mtxtIb
        '
        resources.ApplyResources(Me.mtxtIb, "mtxtIb")
        Me.mtxtIb.HasSpace = False
        Me.mtxtIb.MaxValue = 15.0R
        Me.mtxtIb.MinValue = -15.0R
        Me.mtxtIb.Name = "mtxtIb"
        Me.mtxtIb.Number = Nothing
        Me.mtxtIb.PostDecimalDigits = 1
        Me.mtxtIb.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtIb.ShortcutsEnabled = False
        Me.mtxtIb.UnitText = Global.Microsoft.VisualBasic.ChrW(180)
        '
        'mtxtSextant
        '
        resources.ApplyResources(Me.mtxtSextant, "mtxtSextant")
        Me.mtxtSextant.Angle = Nothing
        Me.mtxtSextant.Name = "mtxtSextant"
        Me.mtxtSextant.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSextant.ShortcutsEnabled = False
        '
        'mtxtLaenge
        '
        resources.ApplyResources(Me.mtxtLaenge, "mtxtLaenge")
        Me.mtxtLaenge.Lon = Nothing
        Me.mtxtLaenge.Name = "mtxtLaenge"
        Me.mtxtLaenge.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaenge.ShortcutsEnabled = False
        '
        'mtxtBreite
        '
        resources.ApplyResources(Me.mtxtBreite, "mtxtBreite")
        Me.mtxtBreite.Lat = Nothing
        Me.mtxtBreite.Name = "mtxtBreite"
        Me.mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreite.ShortcutsEnabled = False
        '
        'mtxtDatum
        '
        resources.ApplyResources(Me.mtxtDatum, "mtxtDatum")
        Me.mtxtDatum.Date = Nothing
        Me.mtxtDatum.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 999)
        Me.mtxtDatum.Name = "mtxtDatum"
        Me.mtxtDatum.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDatum.ShortcutsEnabled = False
        '
        'TransitForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Controls.Add(Me.lblInfoS)
        Me.Controls.Add(Me.grpRadioButtons)
        Me.Controls.Add(Me.lblMittagsbreite)
        Me.Controls.Add(Me.lblInfoP)
        Me.Controls.Add(Me.lblPhiM)
        Me.Controls.Add(Me.lblBreiteM)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.grpZwischen)
        Me.Controls.Add(Me.mtxtAh)
        Me.Controls.Add(Me.mtxtIb)
        Me.Controls.Add(Me.mtxtSextant)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.mtxtDatum)
        Me.Controls.Add(Me.lblIb)
        Me.Controls.Add(Me.lblSA)
        Me.Controls.Add(Me.lblAh)
        Me.Controls.Add(Me.lblPhi)
        Me.Controls.Add(Me.lblLambda)
        Me.Controls.Add(Me.lblIndexBer)
        Me.Controls.Add(Me.lblSextAbl)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblAugeshöhe)
        Me.Controls.Add(Me.lblLänge)
        Me.Controls.Add(Me.lblDatum)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "TransitForm"
        Me.ShowInTaskbar = False
        Me.grpRadioButtons.ResumeLayout(False)
        Me.grpRadioButtons.PerformLayout()
        Me.grpZwischen.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblDatum As Label
    Friend WithEvents lblIndexBer As Label
    Friend WithEvents lblSextAbl As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblAugeshöhe As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblIb As Label
    Friend WithEvents lblSA As Label
    Friend WithEvents lblAh As Label
    Friend WithEvents lblPhi As Label
    Friend WithEvents lblLambda As Label
    Friend WithEvents mtxtAh As ccNumBox
    Friend WithEvents mtxtIb As ccNumBox
    Friend WithEvents mtxtSextant As ccAngleBox
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents grpZwischen As ccGroupBox
    Friend WithEvents rtxtErgebnis As ccLabelRtxt
    Friend WithEvents lblPhiM As Label
    Friend WithEvents lblBreiteM As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents lblInfoP As Label
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents lblMittagsbreite As ccLabel
    Friend WithEvents grpRadioButtons As ccGroupBox
    Friend WithEvents rbtSonneOR As RadioButton
    Friend WithEvents rbtSonneUR As RadioButton
    Friend WithEvents lblInfoS As Label
End Class
