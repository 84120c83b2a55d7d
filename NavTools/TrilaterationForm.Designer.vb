<CompilerServices.DesignerGenerated()> Partial Class TrilaterationForm
    Inherits Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <Diagnostics.DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(TrilaterationForm))
        btnCalc = New Button()
        btnOsm = New Button()
        grpObjekt3 = New ccGroupBox()
        mtxtLaenge3 = New ccLonBox()
        mtxtBreite3 = New ccLatBox()
        lblPhi3 = New Label()
        lblLambda3 = New Label()
        grpObjekt2 = New ccGroupBox()
        mtxtLaenge2 = New ccLonBox()
        mtxtBreite2 = New ccLatBox()
        lblPhi2 = New Label()
        lblLambda2 = New Label()
        lblFix = New ccLabelFormat()
        grpFix = New ccGroupBox()
        lblF = New Label()
        grpAbstaende = New ccGroupBox()
        mtxtDist2 = New ccNumBox()
        mtxtDist1 = New ccNumBox()
        mtxtDist3 = New ccNumBox()
        lblA3 = New Label()
        lblA2 = New Label()
        lblA1 = New Label()
        grpAbstand = New ccGroupBox()
        lblAbstand = New Label()
        grpObjekt1 = New ccGroupBox()
        mtxtLaenge1 = New ccLonBox()
        mtxtBreite1 = New ccLatBox()
        lblPhi1 = New Label()
        lblLambda1 = New Label()
        grpPosition = New ccGroupBox()
        lblBreite = New Label()
        lblLänge = New Label()
        grpObjekt3.SuspendLayout()
        grpObjekt2.SuspendLayout()
        grpFix.SuspendLayout()
        grpAbstaende.SuspendLayout()
        grpAbstand.SuspendLayout()
        grpObjekt1.SuspendLayout()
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
        ' grpObjekt3
        ' 
        resources.ApplyResources(grpObjekt3, "grpObjekt3")
        grpObjekt3.BorderColor = SystemColors.ActiveBorder
        grpObjekt3.Controls.Add(mtxtLaenge3)
        grpObjekt3.Controls.Add(mtxtBreite3)
        grpObjekt3.Controls.Add(lblPhi3)
        grpObjekt3.Controls.Add(lblLambda3)
        grpObjekt3.Name = "grpObjekt3"
        grpObjekt3.TabStop = False
        grpObjekt3.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaenge3
        ' 
        resources.ApplyResources(mtxtLaenge3, "mtxtLaenge3")
        mtxtLaenge3.Lon = Nothing
        mtxtLaenge3.Name = "mtxtLaenge3"
        mtxtLaenge3.PromptChar = "_"c
        mtxtLaenge3.ShortcutsEnabled = False
        ' 
        ' mtxtBreite3
        ' 
        resources.ApplyResources(mtxtBreite3, "mtxtBreite3")
        mtxtBreite3.Lat = Nothing
        mtxtBreite3.Name = "mtxtBreite3"
        mtxtBreite3.PromptChar = "_"c
        mtxtBreite3.ShortcutsEnabled = False
        ' 
        ' lblPhi3
        ' 
        resources.ApplyResources(lblPhi3, "lblPhi3")
        lblPhi3.Name = "lblPhi3"
        ' 
        ' lblLambda3
        ' 
        resources.ApplyResources(lblLambda3, "lblLambda3")
        lblLambda3.Name = "lblLambda3"
        ' 
        ' grpObjekt2
        ' 
        resources.ApplyResources(grpObjekt2, "grpObjekt2")
        grpObjekt2.BorderColor = SystemColors.ActiveBorder
        grpObjekt2.Controls.Add(mtxtLaenge2)
        grpObjekt2.Controls.Add(mtxtBreite2)
        grpObjekt2.Controls.Add(lblPhi2)
        grpObjekt2.Controls.Add(lblLambda2)
        grpObjekt2.Name = "grpObjekt2"
        grpObjekt2.TabStop = False
        grpObjekt2.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaenge2
        ' 
        resources.ApplyResources(mtxtLaenge2, "mtxtLaenge2")
        mtxtLaenge2.Lon = Nothing
        mtxtLaenge2.Name = "mtxtLaenge2"
        mtxtLaenge2.PromptChar = "_"c
        mtxtLaenge2.ShortcutsEnabled = False
        ' 
        ' mtxtBreite2
        ' 
        resources.ApplyResources(mtxtBreite2, "mtxtBreite2")
        mtxtBreite2.Lat = Nothing
        mtxtBreite2.Name = "mtxtBreite2"
        mtxtBreite2.PromptChar = "_"c
        mtxtBreite2.ShortcutsEnabled = False
        ' 
        ' lblPhi2
        ' 
        resources.ApplyResources(lblPhi2, "lblPhi2")
        lblPhi2.Name = "lblPhi2"
        ' 
        ' lblLambda2
        ' 
        resources.ApplyResources(lblLambda2, "lblLambda2")
        lblLambda2.Name = "lblLambda2"
        ' 
        ' lblFix
        ' 
        resources.ApplyResources(lblFix, "lblFix")
        lblFix.BackColor = SystemColors.Control
        lblFix.BackColorText = SystemColors.Info
        lblFix.BorderColorText = SystemColors.Highlight
        lblFix.EnableCMS = False
        lblFix.Name = "lblFix"
        lblFix.SelectedText = Nothing
        lblFix.SelectionCharOffset = 0
        lblFix.SelectionColor = SystemColors.ControlText
        lblFix.SelectionFont = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point)
        lblFix.TabStop = False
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
        ' grpAbstaende
        ' 
        resources.ApplyResources(grpAbstaende, "grpAbstaende")
        grpAbstaende.BorderColor = SystemColors.ActiveBorder
        grpAbstaende.Controls.Add(mtxtDist2)
        grpAbstaende.Controls.Add(mtxtDist1)
        grpAbstaende.Controls.Add(mtxtDist3)
        grpAbstaende.Controls.Add(lblA3)
        grpAbstaende.Controls.Add(lblA2)
        grpAbstaende.Controls.Add(lblA1)
        grpAbstaende.Name = "grpAbstaende"
        grpAbstaende.TabStop = False
        grpAbstaende.TextColor = SystemColors.ControlText
        ' 
        ' mtxtDist2
        ' 
        resources.ApplyResources(mtxtDist2, "mtxtDist2")
        mtxtDist2.HasSign = False
        mtxtDist2.MaxValue = 20R
        mtxtDist2.MinValue = 0.5R
        mtxtDist2.Name = "mtxtDist2"
        mtxtDist2.Number = Nothing
        mtxtDist2.PromptChar = "_"c
        mtxtDist2.ShortcutsEnabled = False
        mtxtDist2.UnitText = "NM"
        ' 
        ' mtxtDist1
        ' 
        resources.ApplyResources(mtxtDist1, "mtxtDist1")
        mtxtDist1.HasSign = False
        mtxtDist1.MaxValue = 20R
        mtxtDist1.MinValue = 0.5R
        mtxtDist1.Name = "mtxtDist1"
        mtxtDist1.Number = Nothing
        mtxtDist1.PromptChar = "_"c
        mtxtDist1.ShortcutsEnabled = False
        mtxtDist1.UnitText = "NM"
        ' 
        ' mtxtDist3
        ' 
        resources.ApplyResources(mtxtDist3, "mtxtDist3")
        mtxtDist3.HasSign = False
        mtxtDist3.MaxValue = 20R
        mtxtDist3.MinValue = 0.5R
        mtxtDist3.Name = "mtxtDist3"
        mtxtDist3.Number = Nothing
        mtxtDist3.PromptChar = "_"c
        mtxtDist3.ShortcutsEnabled = False
        mtxtDist3.UnitText = "NM"
        ' 
        ' lblA3
        ' 
        resources.ApplyResources(lblA3, "lblA3")
        lblA3.Name = "lblA3"
        ' 
        ' lblA2
        ' 
        resources.ApplyResources(lblA2, "lblA2")
        lblA2.Name = "lblA2"
        ' 
        ' lblA1
        ' 
        resources.ApplyResources(lblA1, "lblA1")
        lblA1.Name = "lblA1"
        ' 
        ' grpAbstand
        ' 
        grpAbstand.BorderColor = SystemColors.ActiveBorder
        grpAbstand.Controls.Add(lblAbstand)
        resources.ApplyResources(grpAbstand, "grpAbstand")
        grpAbstand.Name = "grpAbstand"
        grpAbstand.TabStop = False
        grpAbstand.TextColor = SystemColors.ControlText
        ' 
        ' lblAbstand
        ' 
        resources.ApplyResources(lblAbstand, "lblAbstand")
        lblAbstand.Name = "lblAbstand"
        ' 
        ' grpObjekt1
        ' 
        resources.ApplyResources(grpObjekt1, "grpObjekt1")
        grpObjekt1.BorderColor = SystemColors.ActiveBorder
        grpObjekt1.Controls.Add(mtxtLaenge1)
        grpObjekt1.Controls.Add(mtxtBreite1)
        grpObjekt1.Controls.Add(lblPhi1)
        grpObjekt1.Controls.Add(lblLambda1)
        grpObjekt1.Name = "grpObjekt1"
        grpObjekt1.TabStop = False
        grpObjekt1.TextColor = SystemColors.ControlText
        ' 
        ' mtxtLaenge1
        ' 
        resources.ApplyResources(mtxtLaenge1, "mtxtLaenge1")
        mtxtLaenge1.Lon = Nothing
        mtxtLaenge1.Name = "mtxtLaenge1"
        mtxtLaenge1.PromptChar = "_"c
        mtxtLaenge1.ShortcutsEnabled = False
        ' 
        ' mtxtBreite1
        ' 
        resources.ApplyResources(mtxtBreite1, "mtxtBreite1")
        mtxtBreite1.Lat = Nothing
        mtxtBreite1.Name = "mtxtBreite1"
        mtxtBreite1.PromptChar = "_"c
        mtxtBreite1.ShortcutsEnabled = False
        ' 
        ' lblPhi1
        ' 
        resources.ApplyResources(lblPhi1, "lblPhi1")
        lblPhi1.Name = "lblPhi1"
        ' 
        ' lblLambda1
        ' 
        resources.ApplyResources(lblLambda1, "lblLambda1")
        lblLambda1.Name = "lblLambda1"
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
        ' TrilaterationForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(btnOsm)
        Controls.Add(grpObjekt3)
        Controls.Add(grpObjekt2)
        Controls.Add(btnCalc)
        Controls.Add(lblFix)
        Controls.Add(grpFix)
        Controls.Add(grpAbstaende)
        Controls.Add(grpAbstand)
        Controls.Add(grpObjekt1)
        Controls.Add(grpPosition)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "TrilaterationForm"
        ShowInTaskbar = False
        grpObjekt3.ResumeLayout(False)
        grpObjekt3.PerformLayout()
        grpObjekt2.ResumeLayout(False)
        grpObjekt2.PerformLayout()
        grpFix.ResumeLayout(False)
        grpAbstaende.ResumeLayout(False)
        grpAbstaende.PerformLayout()
        grpAbstand.ResumeLayout(False)
        grpObjekt1.ResumeLayout(False)
        grpObjekt1.PerformLayout()
        grpPosition.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

    Friend WithEvents grpPosition As ccGroupBox
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents grpObjekt1 As ccGroupBox
    Friend WithEvents mtxtLaenge1 As ccLonBox
    Friend WithEvents mtxtBreite1 As ccLatBox
    Friend WithEvents lblPhi1 As Label
    Friend WithEvents lblLambda1 As Label
    Friend WithEvents grpAbstand As ccGroupBox
    Friend WithEvents lblAbstand As Label
    Friend WithEvents grpAbstaende As ccGroupBox
    Friend WithEvents lblA2 As Label
    Friend WithEvents lblA1 As Label
    Friend WithEvents grpFix As ccGroupBox
    Friend WithEvents lblF As Label
    Friend WithEvents lblFix As ccLabelFormat
    Friend WithEvents btnCalc As Button
    Friend WithEvents grpObjekt2 As ccGroupBox
    Friend WithEvents mtxtLaenge2 As ccLonBox
    Friend WithEvents mtxtBreite2 As ccLatBox
    Friend WithEvents lblPhi2 As Label
    Friend WithEvents lblLambda2 As Label
    Friend WithEvents grpObjekt3 As ccGroupBox
    Friend WithEvents mtxtLaenge3 As ccLonBox
    Friend WithEvents mtxtBreite3 As ccLatBox
    Friend WithEvents lblPhi3 As Label
    Friend WithEvents lblLambda3 As Label
    Friend WithEvents mtxtBeta As ccAngleBox
    Friend WithEvents mtxtAlpha As ccAngleBox
    Friend WithEvents btnOsm As Button
    Friend WithEvents lblA3 As Label
    Friend WithEvents mtxtDist3 As ccNumBox
    Friend WithEvents mtxtDist1 As ccNumBox
    Friend WithEvents mtxtDist2 As ccNumBox
End Class
