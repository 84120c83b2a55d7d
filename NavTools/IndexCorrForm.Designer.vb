<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class IndexCorrForm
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
        components = New ComponentModel.Container()
        Dim resources = New ComponentModel.ComponentResourceManager(GetType(IndexCorrForm))
        btnCalc = New Button()
        lblDatum = New Label()
        lblVor = New Label()
        lblHaupt = New Label()
        lblIndexB = New Label()
        lblIb = New Label()
        lblSonneBeob = New Label()
        lblSonneBer = New Label()
        lblInfo = New Label()
        ToolTip = New ToolTip(components)
        lblErgebnisRCalc = New ccLabel()
        lblErgebnisR = New ccLabel()
        mtxtHauptbogen = New ccNumBox()
        mtxtVorbogen = New ccNumBox()
        lblErgebnisIb = New ccLabel()
        mtxtDatum = New ccDateBox()
        SuspendLayout()
        ' 
        ' btnCalc
        ' 
        resources.ApplyResources(btnCalc, "btnCalc")
        btnCalc.Cursor = Cursors.Hand
        btnCalc.Name = "btnCalc"
        btnCalc.UseVisualStyleBackColor = True
        ' 
        ' lblDatum
        ' 
        resources.ApplyResources(lblDatum, "lblDatum")
        lblDatum.Name = "lblDatum"
        ' 
        ' lblVor
        ' 
        resources.ApplyResources(lblVor, "lblVor")
        lblVor.Name = "lblVor"
        ' 
        ' lblHaupt
        ' 
        resources.ApplyResources(lblHaupt, "lblHaupt")
        lblHaupt.Name = "lblHaupt"
        ' 
        ' lblIndexB
        ' 
        resources.ApplyResources(lblIndexB, "lblIndexB")
        lblIndexB.ForeColor = SystemColors.ControlText
        lblIndexB.Name = "lblIndexB"
        ' 
        ' lblIb
        ' 
        resources.ApplyResources(lblIb, "lblIb")
        lblIb.ForeColor = SystemColors.ControlText
        lblIb.Name = "lblIb"
        ' 
        ' lblSonneBeob
        ' 
        resources.ApplyResources(lblSonneBeob, "lblSonneBeob")
        lblSonneBeob.ForeColor = SystemColors.ControlText
        lblSonneBeob.Name = "lblSonneBeob"
        ' 
        ' lblSonneBer
        ' 
        resources.ApplyResources(lblSonneBer, "lblSonneBer")
        lblSonneBer.ForeColor = SystemColors.ControlText
        lblSonneBer.Name = "lblSonneBer"
        ' 
        ' lblInfo
        ' 
        lblInfo.Cursor = Cursors.Hand
        resources.ApplyResources(lblInfo, "lblInfo")
        lblInfo.Name = "lblInfo"
        ' 
        ' lblErgebnisRCalc
        ' 
        resources.ApplyResources(lblErgebnisRCalc, "lblErgebnisRCalc")
        lblErgebnisRCalc.BackColor = SystemColors.Control
        lblErgebnisRCalc.BackColorText = SystemColors.Info
        lblErgebnisRCalc.BorderColorText = SystemColors.Highlight
        lblErgebnisRCalc.EnableCMS = False
        lblErgebnisRCalc.Name = "lblErgebnisRCalc"
        lblErgebnisRCalc.TabStop = False
        lblErgebnisRCalc.TextAlign = HorizontalAlignment.Right
        ' 
        ' lblErgebnisR
        ' 
        resources.ApplyResources(lblErgebnisR, "lblErgebnisR")
        lblErgebnisR.BackColor = SystemColors.Control
        lblErgebnisR.BackColorText = SystemColors.Info
        lblErgebnisR.BorderColorText = SystemColors.Highlight
        lblErgebnisR.EnableCMS = False
        lblErgebnisR.Name = "lblErgebnisR"
        lblErgebnisR.TabStop = False
        lblErgebnisR.TextAlign = HorizontalAlignment.Right
        ' 
        ' mtxtHauptbogen
        ' 
        resources.ApplyResources(mtxtHauptbogen, "mtxtHauptbogen")
        mtxtHauptbogen.HasSign = False
        mtxtHauptbogen.HasSpace = False
        mtxtHauptbogen.MaxValue = 59.9
        mtxtHauptbogen.MinValue = 0R
        mtxtHauptbogen.Name = "mtxtHauptbogen"
        mtxtHauptbogen.Number = Nothing
        mtxtHauptbogen.PostDecimalDigits = 1
        mtxtHauptbogen.PromptChar = "_"c
        mtxtHauptbogen.ShortcutsEnabled = False
        mtxtHauptbogen.UnitText = "´"
        ' 
        ' mtxtVorbogen
        ' 
        resources.ApplyResources(mtxtVorbogen, "mtxtVorbogen")
        mtxtVorbogen.HasSign = False
        mtxtVorbogen.HasSpace = False
        mtxtVorbogen.MaxValue = 59.9
        mtxtVorbogen.MinValue = 0R
        mtxtVorbogen.Name = "mtxtVorbogen"
        mtxtVorbogen.Number = Nothing
        mtxtVorbogen.PostDecimalDigits = 1
        mtxtVorbogen.PromptChar = "_"c
        mtxtVorbogen.ShortcutsEnabled = False
        mtxtVorbogen.UnitText = "´"
        ' 
        ' lblErgebnisIb
        ' 
        resources.ApplyResources(lblErgebnisIb, "lblErgebnisIb")
        lblErgebnisIb.BackColor = SystemColors.Control
        lblErgebnisIb.BackColorText = SystemColors.Info
        lblErgebnisIb.BorderColorText = SystemColors.Highlight
        lblErgebnisIb.EnableCMS = False
        lblErgebnisIb.Name = "lblErgebnisIb"
        lblErgebnisIb.TabStop = False
        lblErgebnisIb.TextAlign = HorizontalAlignment.Right
        ' 
        ' mtxtDatum
        ' 
        resources.ApplyResources(mtxtDatum, "mtxtDatum")
        mtxtDatum.Date = Nothing
        mtxtDatum.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 999)
        mtxtDatum.Name = "mtxtDatum"
        mtxtDatum.PromptChar = "_"c
        mtxtDatum.ShortcutsEnabled = False
        ' 
        ' IndexCorrForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        CausesValidation = False
        resources.ApplyResources(Me, "$this")
        Controls.Add(lblInfo)
        Controls.Add(lblErgebnisRCalc)
        Controls.Add(lblSonneBer)
        Controls.Add(lblErgebnisR)
        Controls.Add(lblSonneBeob)
        Controls.Add(mtxtHauptbogen)
        Controls.Add(mtxtVorbogen)
        Controls.Add(lblErgebnisIb)
        Controls.Add(lblIb)
        Controls.Add(lblIndexB)
        Controls.Add(btnCalc)
        Controls.Add(mtxtDatum)
        Controls.Add(lblVor)
        Controls.Add(lblDatum)
        Controls.Add(lblHaupt)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "IndexCorrForm"
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnCalc As Button
    Friend WithEvents lblDatum As Label
    Friend WithEvents lblVor As Label
    Friend WithEvents lblHaupt As Label
    Friend WithEvents lblIndexB As Label
    Friend WithEvents lblIb As Label
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents lblErgebnisIb As ccLabel
    Friend WithEvents mtxtVorbogen As ccNumBox
    Friend WithEvents mtxtHauptbogen As ccNumBox
    Friend WithEvents lblErgebnisR As ccLabel
    Friend WithEvents lblSonneBeob As Label
    Friend WithEvents lblErgebnisRCalc As ccLabel
    Friend WithEvents lblSonneBer As Label
    Friend WithEvents lblInfo As Label
    Friend WithEvents ToolTip As ToolTip
End Class
