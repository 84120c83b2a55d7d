<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GreatEllipticForm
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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GreatEllipticForm))
        btnWorldMap = New Button()
        lblFahrtdauer = New Label()
        lblKursA = New Label()
        lblDist = New Label()
        lblKursE = New Label()
        lblDistDelta = New Label()
        lblScheitel = New Label()
        btnCalc = New Button()
        btnWaypoints = New Button()
        lblEQ = New Label()
        grpData = New ccGroupBox()
        lblPhiGB = New Label()
        lblF = New Label()
        mtxtFahrt = New ccNumBox()
        mtxtLatLimit = New ccLatBox()
        lblFahrt = New Label()
        lblGrenzbreite = New Label()
        grpDeparture = New ccGroupBox()
        lblLambdaS = New Label()
        lblLaengeS = New Label()
        lblBreiteS = New Label()
        lblPhiS = New Label()
        mtxtLaengeStart = New ccLonBox()
        mtxtBreiteStart = New ccLatBox()
        grpDestination = New ccGroupBox()
        lblBreiteZ = New Label()
        mtxtBreiteZiel = New ccLatBox()
        mtxtLaengeZiel = New ccLonBox()
        lblLaengeZ = New Label()
        lblPhiZ = New Label()
        lblLambdaZ = New Label()
        lblIntersectEQ = New ccLabel()
        lblVertex = New ccLabel()
        grpInput = New ccGroupBox()
        chkLatLimit = New CheckBox()
        chkSpeed = New CheckBox()
        lblDauer = New ccLabel()
        lblDelta = New ccLabel()
        lblDOG = New ccLabel()
        lblKueGZiel = New ccLabel()
        lblKueGStart = New ccLabel()
        grpData.SuspendLayout()
        grpDeparture.SuspendLayout()
        grpDestination.SuspendLayout()
        grpInput.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnWorldMap
        ' 
        resources.ApplyResources(btnWorldMap, "btnWorldMap")
        btnWorldMap.Cursor = Cursors.Hand
        btnWorldMap.Name = "btnWorldMap"
        btnWorldMap.UseVisualStyleBackColor = True
        ' 
        ' lblFahrtdauer
        ' 
        resources.ApplyResources(lblFahrtdauer, "lblFahrtdauer")
        lblFahrtdauer.Name = "lblFahrtdauer"
        ' 
        ' lblKursA
        ' 
        resources.ApplyResources(lblKursA, "lblKursA")
        lblKursA.Name = "lblKursA"
        ' 
        ' lblDist
        ' 
        resources.ApplyResources(lblDist, "lblDist")
        lblDist.Name = "lblDist"
        ' 
        ' lblKursE
        ' 
        resources.ApplyResources(lblKursE, "lblKursE")
        lblKursE.Name = "lblKursE"
        ' 
        ' lblDistDelta
        ' 
        resources.ApplyResources(lblDistDelta, "lblDistDelta")
        lblDistDelta.Name = "lblDistDelta"
        ' 
        ' lblScheitel
        ' 
        resources.ApplyResources(lblScheitel, "lblScheitel")
        lblScheitel.Name = "lblScheitel"
        ' 
        ' btnCalc
        ' 
        resources.ApplyResources(btnCalc, "btnCalc")
        btnCalc.Cursor = Cursors.Hand
        btnCalc.Name = "btnCalc"
        btnCalc.UseVisualStyleBackColor = True
        ' 
        ' btnWaypoints
        ' 
        resources.ApplyResources(btnWaypoints, "btnWaypoints")
        btnWaypoints.Cursor = Cursors.Hand
        btnWaypoints.Name = "btnWaypoints"
        btnWaypoints.UseVisualStyleBackColor = True
        ' 
        ' lblEQ
        ' 
        resources.ApplyResources(lblEQ, "lblEQ")
        lblEQ.Name = "lblEQ"
        ' 
        ' grpData
        ' 
        grpData.BorderColor = SystemColors.ActiveBorder
        grpData.Controls.Add(lblPhiGB)
        grpData.Controls.Add(lblF)
        grpData.Controls.Add(mtxtFahrt)
        grpData.Controls.Add(mtxtLatLimit)
        grpData.Controls.Add(lblFahrt)
        grpData.Controls.Add(lblGrenzbreite)
        resources.ApplyResources(grpData, "grpData")
        grpData.Name = "grpData"
        grpData.TabStop = False
        grpData.TextColor = SystemColors.ControlText
        ' 
        ' lblPhiGB
        ' 
        resources.ApplyResources(lblPhiGB, "lblPhiGB")
        lblPhiGB.Name = "lblPhiGB"
        ' 
        ' lblF
        ' 
        resources.ApplyResources(lblF, "lblF")
        lblF.ForeColor = SystemColors.ControlText
        lblF.Name = "lblF"
        ' 
        ' mtxtFahrt
        ' 
        resources.ApplyResources(mtxtFahrt, "mtxtFahrt")
        mtxtFahrt.HasSign = False
        mtxtFahrt.MaxValue = 50R
        mtxtFahrt.MinValue = 0.1R
        mtxtFahrt.Name = "mtxtFahrt"
        mtxtFahrt.Number = Nothing
        mtxtFahrt.PostDecimalDigits = 1
        mtxtFahrt.PromptChar = "_"c
        mtxtFahrt.ShortcutsEnabled = False
        mtxtFahrt.UnitText = "kn"
        ' 
        ' mtxtLatLimit
        ' 
        resources.ApplyResources(mtxtLatLimit, "mtxtLatLimit")
        mtxtLatLimit.Lat = Nothing
        mtxtLatLimit.Name = "mtxtLatLimit"
        mtxtLatLimit.PromptChar = "_"c
        mtxtLatLimit.ShortcutsEnabled = False
        ' 
        ' lblFahrt
        ' 
        resources.ApplyResources(lblFahrt, "lblFahrt")
        lblFahrt.Name = "lblFahrt"
        ' 
        ' lblGrenzbreite
        ' 
        resources.ApplyResources(lblGrenzbreite, "lblGrenzbreite")
        lblGrenzbreite.Name = "lblGrenzbreite"
        ' 
        ' grpDeparture
        ' 
        grpDeparture.BorderColor = SystemColors.ActiveBorder
        grpDeparture.Controls.Add(lblLambdaS)
        grpDeparture.Controls.Add(lblLaengeS)
        grpDeparture.Controls.Add(lblBreiteS)
        grpDeparture.Controls.Add(lblPhiS)
        grpDeparture.Controls.Add(mtxtLaengeStart)
        grpDeparture.Controls.Add(mtxtBreiteStart)
        resources.ApplyResources(grpDeparture, "grpDeparture")
        grpDeparture.Name = "grpDeparture"
        grpDeparture.TabStop = False
        grpDeparture.Tag = ""
        grpDeparture.TextColor = SystemColors.ControlText
        ' 
        ' lblLambdaS
        ' 
        resources.ApplyResources(lblLambdaS, "lblLambdaS")
        lblLambdaS.Name = "lblLambdaS"
        ' 
        ' lblLaengeS
        ' 
        resources.ApplyResources(lblLaengeS, "lblLaengeS")
        lblLaengeS.Name = "lblLaengeS"
        ' 
        ' lblBreiteS
        ' 
        resources.ApplyResources(lblBreiteS, "lblBreiteS")
        lblBreiteS.Name = "lblBreiteS"
        ' 
        ' lblPhiS
        ' 
        resources.ApplyResources(lblPhiS, "lblPhiS")
        lblPhiS.Name = "lblPhiS"
        ' 
        ' mtxtLaengeStart
        ' 
        resources.ApplyResources(mtxtLaengeStart, "mtxtLaengeStart")
        mtxtLaengeStart.Lon = Nothing
        mtxtLaengeStart.Name = "mtxtLaengeStart"
        mtxtLaengeStart.PromptChar = "_"c
        mtxtLaengeStart.ShortcutsEnabled = False
        ' 
        ' mtxtBreiteStart
        ' 
        resources.ApplyResources(mtxtBreiteStart, "mtxtBreiteStart")
        mtxtBreiteStart.Lat = Nothing
        mtxtBreiteStart.Name = "mtxtBreiteStart"
        mtxtBreiteStart.PromptChar = "_"c
        mtxtBreiteStart.ShortcutsEnabled = False
        ' 
        ' grpDestination
        ' 
        grpDestination.BorderColor = SystemColors.ActiveBorder
        grpDestination.Controls.Add(lblBreiteZ)
        grpDestination.Controls.Add(mtxtBreiteZiel)
        grpDestination.Controls.Add(mtxtLaengeZiel)
        grpDestination.Controls.Add(lblLaengeZ)
        grpDestination.Controls.Add(lblPhiZ)
        grpDestination.Controls.Add(lblLambdaZ)
        resources.ApplyResources(grpDestination, "grpDestination")
        grpDestination.Name = "grpDestination"
        grpDestination.TabStop = False
        grpDestination.Tag = ""
        grpDestination.TextColor = SystemColors.ControlText
        ' 
        ' lblBreiteZ
        ' 
        resources.ApplyResources(lblBreiteZ, "lblBreiteZ")
        lblBreiteZ.Name = "lblBreiteZ"
        ' 
        ' mtxtBreiteZiel
        ' 
        resources.ApplyResources(mtxtBreiteZiel, "mtxtBreiteZiel")
        mtxtBreiteZiel.Lat = Nothing
        mtxtBreiteZiel.Name = "mtxtBreiteZiel"
        mtxtBreiteZiel.PromptChar = "_"c
        mtxtBreiteZiel.ShortcutsEnabled = False
        ' 
        ' mtxtLaengeZiel
        ' 
        resources.ApplyResources(mtxtLaengeZiel, "mtxtLaengeZiel")
        mtxtLaengeZiel.Lon = Nothing
        mtxtLaengeZiel.Name = "mtxtLaengeZiel"
        mtxtLaengeZiel.PromptChar = "_"c
        mtxtLaengeZiel.ShortcutsEnabled = False
        ' 
        ' lblLaengeZ
        ' 
        resources.ApplyResources(lblLaengeZ, "lblLaengeZ")
        lblLaengeZ.Name = "lblLaengeZ"
        ' 
        ' lblPhiZ
        ' 
        resources.ApplyResources(lblPhiZ, "lblPhiZ")
        lblPhiZ.Name = "lblPhiZ"
        ' 
        ' lblLambdaZ
        ' 
        resources.ApplyResources(lblLambdaZ, "lblLambdaZ")
        lblLambdaZ.Name = "lblLambdaZ"
        ' 
        ' lblIntersectEQ
        ' 
        resources.ApplyResources(lblIntersectEQ, "lblIntersectEQ")
        lblIntersectEQ.BackColor = SystemColors.Control
        lblIntersectEQ.BackColorText = SystemColors.Info
        lblIntersectEQ.BorderColorText = SystemColors.Highlight
        lblIntersectEQ.EnableCMS = False
        lblIntersectEQ.Name = "lblIntersectEQ"
        lblIntersectEQ.TabStop = False
        lblIntersectEQ.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblVertex
        ' 
        resources.ApplyResources(lblVertex, "lblVertex")
        lblVertex.BackColor = SystemColors.Control
        lblVertex.BackColorText = SystemColors.Info
        lblVertex.BorderColorText = SystemColors.Highlight
        lblVertex.EnableCMS = False
        lblVertex.Name = "lblVertex"
        lblVertex.TabStop = False
        lblVertex.TextAlign = HorizontalAlignment.Right
        ' 
        ' grpInput
        ' 
        grpInput.BorderColor = SystemColors.ActiveBorder
        grpInput.Controls.Add(chkLatLimit)
        grpInput.Controls.Add(chkSpeed)
        grpInput.Cursor = Cursors.Hand
        resources.ApplyResources(grpInput, "grpInput")
        grpInput.Name = "grpInput"
        grpInput.TabStop = False
        grpInput.TextColor = SystemColors.ControlText
        ' 
        ' chkLatLimit
        ' 
        resources.ApplyResources(chkLatLimit, "chkLatLimit")
        chkLatLimit.Name = "chkLatLimit"
        chkLatLimit.TabStop = False
        chkLatLimit.UseVisualStyleBackColor = True
        ' 
        ' chkSpeed
        ' 
        resources.ApplyResources(chkSpeed, "chkSpeed")
        chkSpeed.Name = "chkSpeed"
        chkSpeed.TabStop = False
        chkSpeed.UseVisualStyleBackColor = True
        ' 
        ' lblDauer
        ' 
        resources.ApplyResources(lblDauer, "lblDauer")
        lblDauer.BackColor = SystemColors.Control
        lblDauer.BackColorText = SystemColors.Info
        lblDauer.BorderColorText = SystemColors.Highlight
        lblDauer.EnableCMS = False
        lblDauer.Name = "lblDauer"
        lblDauer.TabStop = False
        lblDauer.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblDelta
        ' 
        resources.ApplyResources(lblDelta, "lblDelta")
        lblDelta.BackColor = SystemColors.Control
        lblDelta.BackColorText = SystemColors.Info
        lblDelta.BorderColorText = SystemColors.Highlight
        lblDelta.EnableCMS = False
        lblDelta.Name = "lblDelta"
        lblDelta.TabStop = False
        lblDelta.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblDOG
        ' 
        resources.ApplyResources(lblDOG, "lblDOG")
        lblDOG.BackColor = SystemColors.Control
        lblDOG.BackColorText = SystemColors.Info
        lblDOG.BorderColorText = SystemColors.Highlight
        lblDOG.EnableCMS = False
        lblDOG.Name = "lblDOG"
        lblDOG.TabStop = False
        lblDOG.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblKueGZiel
        ' 
        resources.ApplyResources(lblKueGZiel, "lblKueGZiel")
        lblKueGZiel.BackColor = SystemColors.Control
        lblKueGZiel.BackColorText = SystemColors.Info
        lblKueGZiel.BorderColorText = SystemColors.Highlight
        lblKueGZiel.EnableCMS = False
        lblKueGZiel.Name = "lblKueGZiel"
        lblKueGZiel.TabStop = False
        lblKueGZiel.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblKueGStart
        ' 
        resources.ApplyResources(lblKueGStart, "lblKueGStart")
        lblKueGStart.BackColor = SystemColors.Control
        lblKueGStart.BackColorText = SystemColors.Info
        lblKueGStart.BorderColorText = SystemColors.Highlight
        lblKueGStart.EnableCMS = False
        lblKueGStart.Name = "lblKueGStart"
        lblKueGStart.TabStop = False
        lblKueGStart.TextAlign = HorizontalAlignment.Right
        ' 
        ' GreatEllipticForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(grpData)
        Controls.Add(grpDeparture)
        Controls.Add(grpDestination)
        Controls.Add(lblIntersectEQ)
        Controls.Add(lblVertex)
        Controls.Add(grpInput)
        Controls.Add(lblDauer)
        Controls.Add(lblDelta)
        Controls.Add(lblDOG)
        Controls.Add(lblKueGZiel)
        Controls.Add(lblKueGStart)
        Controls.Add(lblEQ)
        Controls.Add(btnWaypoints)
        Controls.Add(btnCalc)
        Controls.Add(lblScheitel)
        Controls.Add(lblDistDelta)
        Controls.Add(lblKursE)
        Controls.Add(btnWorldMap)
        Controls.Add(lblFahrtdauer)
        Controls.Add(lblKursA)
        Controls.Add(lblDist)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "GreatEllipticForm"
        ShowInTaskbar = False
        grpData.ResumeLayout(False)
        grpData.PerformLayout()
        grpDeparture.ResumeLayout(False)
        grpDeparture.PerformLayout()
        grpDestination.ResumeLayout(False)
        grpDestination.PerformLayout()
        grpInput.ResumeLayout(False)
        grpInput.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents btnWorldMap As Button
    Friend WithEvents lblFahrtdauer As Label
    Friend WithEvents lblKursA As Label
    Friend WithEvents lblDist As Label
    Friend WithEvents lblF As Label
    Friend WithEvents lblFahrt As Label
    Friend WithEvents lblLambdaZ As Label
    Friend WithEvents lblPhiZ As Label
    Friend WithEvents lblLambdaS As Label
    Friend WithEvents lblPhiS As Label
    Friend WithEvents lblBreiteZ As Label
    Friend WithEvents lblLaengeZ As Label
    Friend WithEvents lblBreiteS As Label
    Friend WithEvents lblLaengeS As Label
    Friend WithEvents mtxtFahrt As ccNumBox
    Friend WithEvents mtxtLaengeZiel As ccLonBox
    Friend WithEvents mtxtBreiteZiel As ccLatBox
    Friend WithEvents mtxtLaengeStart As ccLonBox
    Friend WithEvents mtxtBreiteStart As ccLatBox
    Friend WithEvents lblKursE As Label
    Friend WithEvents lblDistDelta As Label
    Friend WithEvents lblScheitel As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents btnWaypoints As Button
    Friend WithEvents lblEQ As Label
    Friend WithEvents lblKueGStart As ccLabel
    Friend WithEvents lblKueGZiel As ccLabel
    Friend WithEvents lblDOG As ccLabel
    Friend WithEvents lblDelta As ccLabel
    Friend WithEvents lblDauer As ccLabel
    Friend WithEvents grpInput As ccGroupBox
    Friend WithEvents chkLatLimit As CheckBox
    Friend WithEvents chkSpeed As CheckBox
    Friend WithEvents lblGrenzbreite As Label
    Friend WithEvents lblPhiGB As Label
    Friend WithEvents mtxtLatLimit As ccLatBox
    Friend WithEvents lblVertex As ccLabel
    Friend WithEvents lblIntersectEQ As ccLabel
    Friend WithEvents grpDeparture As ccGroupBox
    Friend WithEvents grpDestination As ccGroupBox
    Friend WithEvents grpData As ccGroupBox
End Class
