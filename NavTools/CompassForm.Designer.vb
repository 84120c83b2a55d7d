<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompassForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompassForm))
        Me.lblGestirn = New Label
        Me.lblDatum = New Label
        Me.lblZeit = New Label
        Me.lblBreite = New Label
        Me.lblLänge = New Label
        Me.lblPeilung = New Label
        Me.lblAzimut = New Label
        Me.lblFw = New Label
        Me.lblMw = New Label
        Me.lblAbl = New Label
        Me.btnCalc = New Button
        Me.cboGestirn = New ccGestirnKurz
        Me.mtxtDatum = New ccDateBox
        Me.mtxtZeit = New ccTimeBox
        Me.mtxtBreite = New ccLatBox
        Me.mtxtLaenge = New ccLonBox
        Me.mtxtPeilung = New ccNumBox
        Me.lblErgAzimut = New ccLabel
        Me.lblErgFw = New ccLabel
        Me.lblErgMw = New ccLabel
        Me.lblErgAbl = New ccLabel
        Me.SuspendLayout()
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
        'lblPeilung
        '
        resources.ApplyResources(Me.lblPeilung, "lblPeilung")
        Me.lblPeilung.Name = "lblPeilung"
        '
        'lblAzimut
        '
        resources.ApplyResources(Me.lblAzimut, "lblAzimut")
        Me.lblAzimut.Name = "lblAzimut"
        '
        'lblFw
        '
        resources.ApplyResources(Me.lblFw, "lblFw")
        Me.lblFw.Name = "lblFw"
        '
        'lblMw
        '
        resources.ApplyResources(Me.lblMw, "lblMw")
        Me.lblMw.Name = "lblMw"
        '
        'lblAbl
        '
        resources.ApplyResources(Me.lblAbl, "lblAbl")
        Me.lblAbl.Name = "lblAbl"
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'cboGestirn
        '
        resources.ApplyResources(Me.cboGestirn, "cboGestirn")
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
        'mtxtPeilung
        '
        resources.ApplyResources(Me.mtxtPeilung, "mtxtPeilung")
        Me.mtxtPeilung.HasSign = False
        Me.mtxtPeilung.HasSpace = False
        Me.mtxtPeilung.MaxValue = 359.9R
        Me.mtxtPeilung.MinValue = 0.0R
        Me.mtxtPeilung.Name = "mtxtPeilung"
        Me.mtxtPeilung.Number = Nothing
        Me.mtxtPeilung.PostDecimalDigits = 1
        Me.mtxtPeilung.PreDecimalDigits = 3
        Me.mtxtPeilung.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtPeilung.ShortcutsEnabled = False
        Me.mtxtPeilung.ShowLeadingZeros = True
        Me.mtxtPeilung.UnitText = "°"
        '
        'lblErgAzimut
        '
        resources.ApplyResources(Me.lblErgAzimut, "lblErgAzimut")
        Me.lblErgAzimut.BackColor = SystemColors.Control
        Me.lblErgAzimut.BackColorText = SystemColors.Info
        Me.lblErgAzimut.BorderColorText = SystemColors.Highlight
        Me.lblErgAzimut.EnableCMS = False
        Me.lblErgAzimut.Name = "lblErgAzimut"
        Me.lblErgAzimut.TabStop = False
        Me.lblErgAzimut.TextAlign = HorizontalAlignment.Right
        '
        'lblErgFw
        '
        resources.ApplyResources(Me.lblErgFw, "lblErgFw")
        Me.lblErgFw.BackColor = SystemColors.Control
        Me.lblErgFw.BackColorText = SystemColors.Info
        Me.lblErgFw.BorderColorText = SystemColors.Highlight
        Me.lblErgFw.EnableCMS = False
        Me.lblErgFw.Name = "lblErgFw"
        Me.lblErgFw.TabStop = False
        Me.lblErgFw.TextAlign = HorizontalAlignment.Right
        '
        'lblErgMw
        '
        resources.ApplyResources(Me.lblErgMw, "lblErgMw")
        Me.lblErgMw.BackColor = SystemColors.Control
        Me.lblErgMw.BackColorText = SystemColors.Info
        Me.lblErgMw.BorderColorText = SystemColors.Highlight
        Me.lblErgMw.EnableCMS = False
        Me.lblErgMw.Name = "lblErgMw"
        Me.lblErgMw.TabStop = False
        Me.lblErgMw.TextAlign = HorizontalAlignment.Right
        '
        'lblErgAbl
        '
        resources.ApplyResources(Me.lblErgAbl, "lblErgAbl")
        Me.lblErgAbl.BackColor = SystemColors.Control
        Me.lblErgAbl.BackColorText = SystemColors.Info
        Me.lblErgAbl.BorderColorText = SystemColors.Highlight
        Me.lblErgAbl.EnableCMS = False
        Me.lblErgAbl.Name = "lblErgAbl"
        Me.lblErgAbl.TabStop = False
        Me.lblErgAbl.TextAlign = HorizontalAlignment.Right
        '
        'CompassForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Controls.Add(Me.lblErgAbl)
        Me.Controls.Add(Me.lblErgMw)
        Me.Controls.Add(Me.lblErgFw)
        Me.Controls.Add(Me.lblErgAzimut)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.mtxtPeilung)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.mtxtZeit)
        Me.Controls.Add(Me.mtxtDatum)
        Me.Controls.Add(Me.cboGestirn)
        Me.Controls.Add(Me.lblAbl)
        Me.Controls.Add(Me.lblMw)
        Me.Controls.Add(Me.lblFw)
        Me.Controls.Add(Me.lblAzimut)
        Me.Controls.Add(Me.lblPeilung)
        Me.Controls.Add(Me.lblLänge)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblZeit)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.lblGestirn)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "CompassForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblGestirn As Label
    Friend WithEvents lblDatum As Label
    Friend WithEvents lblZeit As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblPeilung As Label
    Friend WithEvents lblAzimut As Label
    Friend WithEvents lblFw As Label
    Friend WithEvents lblMw As Label
    Friend WithEvents lblAbl As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents cboGestirn As ccGestirnKurz
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents mtxtZeit As ccTimeBox
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtPeilung As ccNumBox
    Friend WithEvents lblErgAzimut As ccLabel
    Friend WithEvents lblErgFw As ccLabel
    Friend WithEvents lblErgMw As ccLabel
    Friend WithEvents lblErgAbl As ccLabel
End Class
