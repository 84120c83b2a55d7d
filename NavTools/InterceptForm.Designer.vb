<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InterceptForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InterceptForm))
        Me.lblBreite = New Label
        Me.lblLänge = New Label
        Me.lblAugeshöhe = New Label
        Me.lblIndexBer = New Label
        Me.mtxtBreite = New ccLatBox
        Me.mtxtLaenge = New ccLonBox
        Me.mtxtAh = New ccNumBox
        Me.mtxtIb = New ccNumBox
        Me.grpEingaben = New ccGroupBox
        Me.lblGestirn = New Label
        Me.lblDatum = New Label
        Me.lblZeit = New Label
        Me.lblSextAbl = New Label
        Me.lblErgebnis = New Label
        Me.grpBeob = New ccGroupBox
        Me.cboGestirn = New ccGestirn
        Me.mtxtDatum = New ccDateBox
        Me.mtxtZeit = New ccTimeBox
        Me.mtxtSextant = New ccAngleBox
        Me.rtxtErgebnis = New ccLabelRtxt
        Me.btnVersegeln = New Button
        Me.grpFix = New ccGroupBox
        Me.lblF = New Label
        Me.lblFix = New ccLabelFormat
        Me.btnCalc = New Button
        Me.btnAdd = New Button
        Me.btnRemove = New Button
        Me.grpEingaben.SuspendLayout()
        Me.grpBeob.SuspendLayout()
        Me.grpFix.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBreite
        '
        resources.ApplyResources(Me.lblBreite, "lblBreite")
        Me.lblBreite.Name = "lblBreite"
        '
        'lblLänge
        '
        resources.ApplyResources(Me.lblLänge, "lblLänge")
        Me.lblLänge.Name = "lblLänge"
        '
        'lblAugeshöhe
        '
        resources.ApplyResources(Me.lblAugeshöhe, "lblAugeshöhe")
        Me.lblAugeshöhe.Name = "lblAugeshöhe"
        '
        'lblIndexBer
        '
        resources.ApplyResources(Me.lblIndexBer, "lblIndexBer")
        Me.lblIndexBer.Name = "lblIndexBer"
        '
        'mtxtBreite
        '
        resources.ApplyResources(Me.mtxtBreite, "mtxtBreite")
        Me.mtxtBreite.Lat = Nothing
        Me.mtxtBreite.Name = "mtxtBreite"
        Me.mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreite.ShortcutsEnabled = False
        '
        'mtxtLaenge
        '
        resources.ApplyResources(Me.mtxtLaenge, "mtxtLaenge")
        Me.mtxtLaenge.Lon = Nothing
        Me.mtxtLaenge.Name = "mtxtLaenge"
        Me.mtxtLaenge.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaenge.ShortcutsEnabled = False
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
        'grpEingaben
        '
        Me.grpEingaben.BorderColor = SystemColors.ActiveBorder
        Me.grpEingaben.Controls.Add(Me.lblGestirn)
        Me.grpEingaben.Controls.Add(Me.lblDatum)
        Me.grpEingaben.Controls.Add(Me.lblZeit)
        Me.grpEingaben.Controls.Add(Me.lblSextAbl)
        Me.grpEingaben.Controls.Add(Me.lblErgebnis)
        resources.ApplyResources(Me.grpEingaben, "grpEingaben")
        Me.grpEingaben.Name = "grpEingaben"
        Me.grpEingaben.TabStop = False
        Me.grpEingaben.TextColor = SystemColors.ControlText
        '
        'lblGestirn
        '
        resources.ApplyResources(Me.lblGestirn, "lblGestirn")
        Me.lblGestirn.Name = "lblGestirn"
        '
        'lblDatum
        '
        resources.ApplyResources(Me.lblDatum, "lblDatum")
        Me.lblDatum.Name = "lblDatum"
        '
        'lblZeit
        '
        resources.ApplyResources(Me.lblZeit, "lblZeit")
        Me.lblZeit.Name = "lblZeit"
        '
        'lblSextAbl
        '
        resources.ApplyResources(Me.lblSextAbl, "lblSextAbl")
        Me.lblSextAbl.Name = "lblSextAbl"
        '
        'lblErgebnis
        '
        resources.ApplyResources(Me.lblErgebnis, "lblErgebnis")
        Me.lblErgebnis.Name = "lblErgebnis"
        '
        'grpBeob
        '
        Me.grpBeob.BorderColor = SystemColors.ActiveBorder
        Me.grpBeob.Controls.Add(Me.cboGestirn)
        Me.grpBeob.Controls.Add(Me.mtxtDatum)
        Me.grpBeob.Controls.Add(Me.mtxtZeit)
        Me.grpBeob.Controls.Add(Me.mtxtSextant)
        Me.grpBeob.Controls.Add(Me.rtxtErgebnis)
        Me.grpBeob.Controls.Add(Me.btnVersegeln)
        resources.ApplyResources(Me.grpBeob, "grpBeob")
        Me.grpBeob.Name = "grpBeob"
        Me.grpBeob.TabStop = False
        Me.grpBeob.TextColor = SystemColors.ControlText
        '
        'cboGestirn
        '
        resources.ApplyResources(Me.cboGestirn, "cboGestirn")
        Me.cboGestirn.Cursor = Cursors.Hand
        Me.cboGestirn.Name = "cboGestirn"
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
        'mtxtZeit
        '
        resources.ApplyResources(Me.mtxtZeit, "mtxtZeit")
        Me.mtxtZeit.Name = "mtxtZeit"
        Me.mtxtZeit.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtZeit.ShortcutsEnabled = False
        Me.mtxtZeit.Time = Nothing
        '
        'mtxtSextant
        '
        resources.ApplyResources(Me.mtxtSextant, "mtxtSextant")
        Me.mtxtSextant.Angle = Nothing
        Me.mtxtSextant.MaxValue = 90.0R
        Me.mtxtSextant.Name = "mtxtSextant"
        Me.mtxtSextant.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSextant.ShortcutsEnabled = False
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
        'btnVersegeln
        '
        resources.ApplyResources(Me.btnVersegeln, "btnVersegeln")
        Me.btnVersegeln.Cursor = Cursors.Hand
        Me.btnVersegeln.Enabled = False
        Me.btnVersegeln.Name = "btnVersegeln"
        Me.btnVersegeln.UseVisualStyleBackColor = True
        '
        'grpFix
        '
        Me.grpFix.BorderColor = SystemColors.ActiveBorder
        Me.grpFix.Controls.Add(Me.lblF)
        resources.ApplyResources(Me.grpFix, "grpFix")
        Me.grpFix.Name = "grpFix"
        Me.grpFix.TabStop = False
        Me.grpFix.TextColor = SystemColors.ControlText
        '
        'lblF
        '
        resources.ApplyResources(Me.lblF, "lblF")
        Me.lblF.Name = "lblF"
        '
        'lblFix
        '
        Me.lblFix.BackColor = SystemColors.Control
        Me.lblFix.BackColorText = SystemColors.Info
        Me.lblFix.BorderColorText = SystemColors.Highlight
        Me.lblFix.EnableCMS = False
        resources.ApplyResources(Me.lblFix, "lblFix")
        Me.lblFix.Name = "lblFix"
        Me.lblFix.SelectedText = Nothing
        Me.lblFix.SelectionCharOffset = 0
        Me.lblFix.SelectionColor = SystemColors.ControlText
        Me.lblFix.TabStop = False
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Cursor = Cursors.Hand
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Cursor = Cursors.Hand
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'InterceptForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.lblFix)
        Me.Controls.Add(Me.grpFix)
        Me.Controls.Add(Me.grpBeob)
        Me.Controls.Add(Me.grpEingaben)
        Me.Controls.Add(Me.mtxtIb)
        Me.Controls.Add(Me.mtxtAh)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.lblIndexBer)
        Me.Controls.Add(Me.lblAugeshöhe)
        Me.Controls.Add(Me.lblLänge)
        Me.Controls.Add(Me.lblBreite)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "InterceptForm"
        Me.ShowInTaskbar = False
        Me.grpEingaben.ResumeLayout(False)
        Me.grpBeob.ResumeLayout(False)
        Me.grpBeob.PerformLayout()
        Me.grpFix.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblAugeshöhe As Label
    Friend WithEvents lblIndexBer As Label
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtAh As ccNumBox
    Friend WithEvents mtxtIb As ccNumBox
    Friend WithEvents grpEingaben As ccGroupBox
    Friend WithEvents lblGestirn As Label
    Friend WithEvents lblDatum As Label
    Friend WithEvents lblZeit As Label
    Friend WithEvents lblSextAbl As Label
    Friend WithEvents lblErgebnis As Label
    Friend WithEvents grpBeob As ccGroupBox
    Friend WithEvents cboGestirn As ccGestirn
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents mtxtZeit As ccTimeBox
    Friend WithEvents mtxtSextant As ccAngleBox
    Friend WithEvents rtxtErgebnis As ccLabelRtxt
    Friend WithEvents btnVersegeln As Button
    Friend WithEvents grpFix As ccGroupBox
    Friend WithEvents lblF As Label
    Friend WithEvents lblFix As ccLabelFormat
    Friend WithEvents btnCalc As Button
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnRemove As Button
End Class
