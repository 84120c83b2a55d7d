<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StarPlotForm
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
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(StarPlotForm))
        Me.lblStarPlot = New Label()
        Me.btnOK = New Button()
        Me.lblDatum = New Label()
        Me.lblPhi = New Label()
        Me.lblLambda = New Label()
        Me.lblBreite = New Label()
        Me.lblLänge = New Label()
        Me.lblZZ = New Label()
        Me.lblZeit = New Label()
        Me.btnAnimate = New Button()
        Me.grpTwilight = New ccGroupBox()
        Me.lblTwilight = New Label()
        Me.mtxtZZ = New ccTimeSpanBox()
        Me.grpOrientation = New ccGroupBox()
        Me.rbtWest = New RadioButton()
        Me.rbtEast = New RadioButton()
        Me.rbtSouth = New RadioButton()
        Me.rbtNorth = New RadioButton()
        Me.mtxtLaenge = New ccLonBox()
        Me.mtxtBreite = New ccLatBox()
        Me.mtxtDatum = New ccDateBox()
        Me.grpDisplay = New ccGroupBox()
        Me.chkMilkyWay = New CheckBox()
        Me.chkEcliptic = New CheckBox()
        Me.chkConstellations = New CheckBox()
        Me.chkNavStars = New CheckBox()
        Me.chkSectorCross = New CheckBox()
        Me.chkGrid = New CheckBox()
        Me.grpStar = New ccGroupBox()
        Me.rtxtStarInfo = New ccLabelRtxt()
        Me.SizeGrip = New ccSizeGrip()
        Me.grpTwilight.SuspendLayout()
        Me.grpOrientation.SuspendLayout()
        Me.grpDisplay.SuspendLayout()
        Me.grpStar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStarPlot
        '
        resources.ApplyResources(Me.lblStarPlot, "lblStarPlot")
        Me.lblStarPlot.BackColor = SystemColors.Control
        Me.lblStarPlot.BorderStyle = BorderStyle.FixedSingle
        Me.lblStarPlot.Cursor = Cursors.Default
        Me.lblStarPlot.Name = "lblStarPlot"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = Cursors.Hand
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblDatum
        '
        resources.ApplyResources(Me.lblDatum, "lblDatum")
        Me.lblDatum.Name = "lblDatum"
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
        'lblZZ
        '
        resources.ApplyResources(Me.lblZZ, "lblZZ")
        Me.lblZZ.Name = "lblZZ"
        '
        'lblZeit
        '
        Me.lblZeit.AccessibleRole = AccessibleRole.ButtonDropDown
        resources.ApplyResources(Me.lblZeit, "lblZeit")
        Me.lblZeit.Name = "lblZeit"
        '
        'btnAnimate
        '
        resources.ApplyResources(Me.btnAnimate, "btnAnimate")
        Me.btnAnimate.Cursor = Cursors.Hand
        Me.btnAnimate.Name = "btnAnimate"
        Me.btnAnimate.Tag = "Animation starten"
        Me.btnAnimate.UseVisualStyleBackColor = True
        '
        'grpTwilight
        '
        resources.ApplyResources(Me.grpTwilight, "grpTwilight")
        Me.grpTwilight.BorderColor = SystemColors.ActiveBorder
        Me.grpTwilight.Controls.Add(Me.lblTwilight)
        Me.grpTwilight.Name = "grpTwilight"
        Me.grpTwilight.TabStop = False
        Me.grpTwilight.TextColor = SystemColors.ControlText
        '
        'lblTwilight
        '
        resources.ApplyResources(Me.lblTwilight, "lblTwilight")
        Me.lblTwilight.Name = "lblTwilight"
        '
        'mtxtZZ
        '
        resources.ApplyResources(Me.mtxtZZ, "mtxtZZ")
        Me.mtxtZZ.HasSign = False
        Me.mtxtZZ.MinValue = TimeSpan.Parse("00:00:00")
        Me.mtxtZZ.Name = "mtxtZZ"
        Me.mtxtZZ.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtZZ.ShortcutsEnabled = False
        Me.mtxtZZ.TimeSpan = New TimeSpan?(System.TimeSpan.Parse("00:00:00"))
        '
        'grpOrientation
        '
        resources.ApplyResources(Me.grpOrientation, "grpOrientation")
        Me.grpOrientation.BorderColor = SystemColors.ActiveBorder
        Me.grpOrientation.Controls.Add(Me.rbtWest)
        Me.grpOrientation.Controls.Add(Me.rbtEast)
        Me.grpOrientation.Controls.Add(Me.rbtSouth)
        Me.grpOrientation.Controls.Add(Me.rbtNorth)
        Me.grpOrientation.Name = "grpOrientation"
        Me.grpOrientation.TabStop = False
        Me.grpOrientation.TextColor = SystemColors.ControlText
        '
        'rbtWest
        '
        resources.ApplyResources(Me.rbtWest, "rbtWest")
        Me.rbtWest.Cursor = Cursors.Hand
        Me.rbtWest.Name = "rbtWest"
        Me.rbtWest.TabStop = True
        Me.rbtWest.UseVisualStyleBackColor = True
        '
        'rbtEast
        '
        resources.ApplyResources(Me.rbtEast, "rbtEast")
        Me.rbtEast.Cursor = Cursors.Hand
        Me.rbtEast.Name = "rbtEast"
        Me.rbtEast.UseVisualStyleBackColor = True
        '
        'rbtSouth
        '
        resources.ApplyResources(Me.rbtSouth, "rbtSouth")
        Me.rbtSouth.Cursor = Cursors.Hand
        Me.rbtSouth.Name = "rbtSouth"
        Me.rbtSouth.TabStop = True
        Me.rbtSouth.UseVisualStyleBackColor = True
        '
        'rbtNorth
        '
        resources.ApplyResources(Me.rbtNorth, "rbtNorth")
        Me.rbtNorth.Checked = True
        Me.rbtNorth.Cursor = Cursors.Hand
        Me.rbtNorth.Name = "rbtNorth"
        Me.rbtNorth.TabStop = True
        Me.rbtNorth.UseVisualStyleBackColor = True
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
        'grpDisplay
        '
        resources.ApplyResources(Me.grpDisplay, "grpDisplay")
        Me.grpDisplay.BorderColor = SystemColors.ActiveBorder
        Me.grpDisplay.Controls.Add(Me.chkMilkyWay)
        Me.grpDisplay.Controls.Add(Me.chkEcliptic)
        Me.grpDisplay.Controls.Add(Me.chkConstellations)
        Me.grpDisplay.Controls.Add(Me.chkNavStars)
        Me.grpDisplay.Controls.Add(Me.chkSectorCross)
        Me.grpDisplay.Controls.Add(Me.chkGrid)
        Me.grpDisplay.Name = "grpDisplay"
        Me.grpDisplay.TabStop = False
        Me.grpDisplay.TextColor = SystemColors.ControlText
        '
        'chkMilkyWay
        '
        resources.ApplyResources(Me.chkMilkyWay, "chkMilkyWay")
        Me.chkMilkyWay.Cursor = Cursors.Hand
        Me.chkMilkyWay.Name = "chkMilkyWay"
        Me.chkMilkyWay.TabStop = False
        Me.chkMilkyWay.UseVisualStyleBackColor = True
        '
        'chkEcliptic
        '
        resources.ApplyResources(Me.chkEcliptic, "chkEcliptic")
        Me.chkEcliptic.Cursor = Cursors.Hand
        Me.chkEcliptic.Name = "chkEcliptic"
        Me.chkEcliptic.TabStop = False
        Me.chkEcliptic.UseVisualStyleBackColor = True
        '
        'chkConstellations
        '
        resources.ApplyResources(Me.chkConstellations, "chkConstellations")
        Me.chkConstellations.Cursor = Cursors.Hand
        Me.chkConstellations.Name = "chkConstellations"
        Me.chkConstellations.TabStop = False
        Me.chkConstellations.UseVisualStyleBackColor = True
        '
        'chkNavStars
        '
        resources.ApplyResources(Me.chkNavStars, "chkNavStars")
        Me.chkNavStars.Cursor = Cursors.Hand
        Me.chkNavStars.Name = "chkNavStars"
        Me.chkNavStars.TabStop = False
        Me.chkNavStars.UseVisualStyleBackColor = True
        '
        'chkSectorCross
        '
        resources.ApplyResources(Me.chkSectorCross, "chkSectorCross")
        Me.chkSectorCross.Cursor = Cursors.Hand
        Me.chkSectorCross.Name = "chkSectorCross"
        Me.chkSectorCross.TabStop = False
        Me.chkSectorCross.UseVisualStyleBackColor = True
        '
        'chkGrid
        '
        resources.ApplyResources(Me.chkGrid, "chkGrid")
        Me.chkGrid.Cursor = Cursors.Hand
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.TabStop = False
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'grpStar
        '
        resources.ApplyResources(Me.grpStar, "grpStar")
        Me.grpStar.BorderColor = SystemColors.ActiveBorder
        Me.grpStar.Controls.Add(Me.rtxtStarInfo)
        Me.grpStar.Name = "grpStar"
        Me.grpStar.TabStop = False
        Me.grpStar.TextColor = SystemColors.ControlText
        '
        'rtxtStarInfo
        '
        Me.rtxtStarInfo.BorderStyle = BorderStyle.None
        Me.rtxtStarInfo.BorderWidth = 0
        Me.rtxtStarInfo.Cursor = Cursors.Default
        Me.rtxtStarInfo.DetectUrls = False
        Me.rtxtStarInfo.ForeColor = SystemColors.ControlText
        resources.ApplyResources(Me.rtxtStarInfo, "rtxtStarInfo")
        Me.rtxtStarInfo.Name = "rtxtStarInfo"
        Me.rtxtStarInfo.ReadOnly = True
        Me.rtxtStarInfo.TabStop = False
        '
        'SizeGrip
        '
        resources.ApplyResources(Me.SizeGrip, "SizeGrip")
        Me.SizeGrip.Cursor = Cursors.SizeNWSE
        Me.SizeGrip.Name = "SizeGrip"
        Me.SizeGrip.ParentBackColor = SystemColors.Control
        Me.SizeGrip.TabStop = False
        '
        'StarPlotForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAnimate)
        Me.Controls.Add(Me.SizeGrip)
        Me.Controls.Add(Me.grpTwilight)
        Me.Controls.Add(Me.mtxtZZ)
        Me.Controls.Add(Me.grpOrientation)
        Me.Controls.Add(Me.lblZZ)
        Me.Controls.Add(Me.lblZeit)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.lblPhi)
        Me.Controls.Add(Me.lblLambda)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblLänge)
        Me.Controls.Add(Me.mtxtDatum)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpDisplay)
        Me.Controls.Add(Me.grpStar)
        Me.Controls.Add(Me.lblStarPlot)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.Name = "StarPlotForm"
        Me.ShowInTaskbar = False
        Me.grpTwilight.ResumeLayout(False)
        Me.grpOrientation.ResumeLayout(False)
        Me.grpOrientation.PerformLayout()
        Me.grpDisplay.ResumeLayout(False)
        Me.grpDisplay.PerformLayout()
        Me.grpStar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblStarPlot As Label
    Friend WithEvents grpStar As ccGroupBox
    Friend WithEvents chkGrid As CheckBox
    Friend WithEvents chkSectorCross As CheckBox
    Friend WithEvents grpDisplay As ccGroupBox
    Friend WithEvents btnOK As Button
    Friend WithEvents chkConstellations As CheckBox
    Friend WithEvents chkNavStars As CheckBox
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents lblDatum As Label
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents lblPhi As Label
    Friend WithEvents lblLambda As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblZZ As Label
    Friend WithEvents lblZeit As Label
    Friend WithEvents grpOrientation As ccGroupBox
    Friend WithEvents rbtWest As RadioButton
    Friend WithEvents rbtEast As RadioButton
    Friend WithEvents rbtSouth As RadioButton
    Friend WithEvents rbtNorth As RadioButton
    Friend WithEvents rtxtStarInfo As ccLabelRtxt
    Friend WithEvents mtxtZZ As ccTimeSpanBox
    Friend WithEvents btnAnimate As Button
    Friend WithEvents lblTwilight As Label
    Friend WithEvents grpTwilight As ccGroupBox
    Friend WithEvents chkMilkyWay As CheckBox
    Friend WithEvents chkEcliptic As CheckBox
    Friend WithEvents SizeGrip As ccSizeGrip
End Class
