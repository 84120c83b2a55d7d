<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RadarForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RadarForm))
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnPlot = New System.Windows.Forms.Button()
        Me.btnGoOn = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpEigen = New NavTools.ccGroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.rbtNorthUp = New System.Windows.Forms.RadioButton()
        Me.rbtHeadUp = New System.Windows.Forms.RadioButton()
        Me.lblFahrtA = New System.Windows.Forms.Label()
        Me.mtxtKursA = New NavTools.ccNumBox()
        Me.lblKursA = New System.Windows.Forms.Label()
        Me.mtxtFahrtA = New NavTools.ccNumBox()
        Me.grpResults = New NavTools.ccGroupBox()
        Me.rtxtErgebnis = New NavTools.ccLabelRtxt()
        Me.grpBeob = New NavTools.ccGroupBox()
        Me.mtxtA3 = New NavTools.ccNumBox()
        Me.mtxtA2 = New NavTools.ccNumBox()
        Me.mtxtA1 = New NavTools.ccNumBox()
        Me.lblA3 = New System.Windows.Forms.Label()
        Me.mtxtP3 = New NavTools.ccNumBox()
        Me.lblRaP3 = New System.Windows.Forms.Label()
        Me.lblA2 = New System.Windows.Forms.Label()
        Me.mtxtP2 = New NavTools.ccNumBox()
        Me.lblRaP2 = New System.Windows.Forms.Label()
        Me.lblA1 = New System.Windows.Forms.Label()
        Me.mtxtP1 = New NavTools.ccNumBox()
        Me.lblRaP1 = New System.Windows.Forms.Label()
        Me.grpZeiten = New NavTools.ccGroupBox()
        Me.mtxtZ3 = New NavTools.ccTimeSpanBox()
        Me.mtxtZ2 = New NavTools.ccTimeSpanBox()
        Me.mtxtZ1 = New NavTools.ccTimeSpanBox()
        Me.lblP3 = New System.Windows.Forms.Label()
        Me.lblP1 = New System.Windows.Forms.Label()
        Me.lbP2 = New System.Windows.Forms.Label()
        Me.grpEigen.SuspendLayout()
        Me.grpResults.SuspendLayout()
        Me.grpBeob.SuspendLayout()
        Me.grpZeiten.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRemove
        '
        Me.btnRemove.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnCalc
        '
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnPlot
        '
        Me.btnPlot.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnPlot, "btnPlot")
        Me.btnPlot.Name = "btnPlot"
        Me.btnPlot.UseVisualStyleBackColor = True
        '
        'btnGoOn
        '
        Me.btnGoOn.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnGoOn, "btnGoOn")
        Me.btnGoOn.Name = "btnGoOn"
        Me.btnGoOn.UseVisualStyleBackColor = True
        '
        'grpEigen
        '
        Me.grpEigen.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpEigen.Controls.Add(Me.lblInfo)
        Me.grpEigen.Controls.Add(Me.rbtNorthUp)
        Me.grpEigen.Controls.Add(Me.rbtHeadUp)
        Me.grpEigen.Controls.Add(Me.lblFahrtA)
        Me.grpEigen.Controls.Add(Me.mtxtKursA)
        Me.grpEigen.Controls.Add(Me.lblKursA)
        Me.grpEigen.Controls.Add(Me.mtxtFahrtA)
        resources.ApplyResources(Me.grpEigen, "grpEigen")
        Me.grpEigen.Name = "grpEigen"
        Me.grpEigen.TabStop = False
        Me.grpEigen.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInfo.Name = "lblInfo"
        '
        'rbtNorthUp
        '
        resources.ApplyResources(Me.rbtNorthUp, "rbtNorthUp")
        Me.rbtNorthUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtNorthUp.Name = "rbtNorthUp"
        Me.rbtNorthUp.UseVisualStyleBackColor = True
        '
        'rbtHeadUp
        '
        resources.ApplyResources(Me.rbtHeadUp, "rbtHeadUp")
        Me.rbtHeadUp.Checked = True
        Me.rbtHeadUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHeadUp.Name = "rbtHeadUp"
        Me.rbtHeadUp.TabStop = True
        Me.rbtHeadUp.UseVisualStyleBackColor = True
        '
        'lblFahrtA
        '
        resources.ApplyResources(Me.lblFahrtA, "lblFahrtA")
        Me.lblFahrtA.Name = "lblFahrtA"
        '
        'mtxtKursA
        '
        resources.ApplyResources(Me.mtxtKursA, "mtxtKursA")
        Me.mtxtKursA.HasSign = False
        Me.mtxtKursA.HasSpace = False
        Me.mtxtKursA.MaxValue = 359.9R
        Me.mtxtKursA.MinValue = 0R
        Me.mtxtKursA.Name = "mtxtKursA"
        Me.mtxtKursA.Number = Nothing
        Me.mtxtKursA.PostDecimalDigits = 1
        Me.mtxtKursA.PreDecimalDigits = 3
        Me.mtxtKursA.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKursA.ShortcutsEnabled = False
        Me.mtxtKursA.ShowLeadingZeros = True
        Me.mtxtKursA.UnitText = "°"
        '
        'lblKursA
        '
        resources.ApplyResources(Me.lblKursA, "lblKursA")
        Me.lblKursA.Name = "lblKursA"
        '
        'mtxtFahrtA
        '
        resources.ApplyResources(Me.mtxtFahrtA, "mtxtFahrtA")
        Me.mtxtFahrtA.HasSign = False
        Me.mtxtFahrtA.MaxValue = 50R
        Me.mtxtFahrtA.MinValue = 0.1R
        Me.mtxtFahrtA.Name = "mtxtFahrtA"
        Me.mtxtFahrtA.Number = Nothing
        Me.mtxtFahrtA.PostDecimalDigits = 1
        Me.mtxtFahrtA.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrtA.ShortcutsEnabled = False
        Me.mtxtFahrtA.UnitText = "kn"
        '
        'grpResults
        '
        Me.grpResults.BackColor = System.Drawing.SystemColors.Control
        Me.grpResults.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpResults.Controls.Add(Me.rtxtErgebnis)
        resources.ApplyResources(Me.grpResults, "grpResults")
        Me.grpResults.Name = "grpResults"
        Me.grpResults.TabStop = False
        Me.grpResults.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rtxtErgebnis
        '
        Me.rtxtErgebnis.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxtErgebnis.BorderWidth = 0
        Me.rtxtErgebnis.Cursor = System.Windows.Forms.Cursors.Default
        Me.rtxtErgebnis.DetectUrls = False
        resources.ApplyResources(Me.rtxtErgebnis, "rtxtErgebnis")
        Me.rtxtErgebnis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtxtErgebnis.Name = "rtxtErgebnis"
        Me.rtxtErgebnis.ReadOnly = True
        Me.rtxtErgebnis.TabStop = False
        '
        'grpBeob
        '
        Me.grpBeob.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpBeob.Controls.Add(Me.mtxtA3)
        Me.grpBeob.Controls.Add(Me.mtxtA2)
        Me.grpBeob.Controls.Add(Me.mtxtA1)
        Me.grpBeob.Controls.Add(Me.lblA3)
        Me.grpBeob.Controls.Add(Me.mtxtP3)
        Me.grpBeob.Controls.Add(Me.lblRaP3)
        Me.grpBeob.Controls.Add(Me.lblA2)
        Me.grpBeob.Controls.Add(Me.mtxtP2)
        Me.grpBeob.Controls.Add(Me.lblRaP2)
        Me.grpBeob.Controls.Add(Me.lblA1)
        Me.grpBeob.Controls.Add(Me.mtxtP1)
        Me.grpBeob.Controls.Add(Me.lblRaP1)
        resources.ApplyResources(Me.grpBeob, "grpBeob")
        Me.grpBeob.Name = "grpBeob"
        Me.grpBeob.TabStop = False
        Me.grpBeob.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtA3
        '
        resources.ApplyResources(Me.mtxtA3, "mtxtA3")
        Me.mtxtA3.HasSign = False
        Me.mtxtA3.MaxValue = 10R
        Me.mtxtA3.MinValue = 0.1R
        Me.mtxtA3.Name = "mtxtA3"
        Me.mtxtA3.Number = Nothing
        Me.mtxtA3.PostDecimalDigits = 1
        Me.mtxtA3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtA3.ShortcutsEnabled = False
        Me.mtxtA3.UnitText = "NM"
        '
        'mtxtA2
        '
        resources.ApplyResources(Me.mtxtA2, "mtxtA2")
        Me.mtxtA2.HasSign = False
        Me.mtxtA2.MaxValue = 10R
        Me.mtxtA2.MinValue = 0.1R
        Me.mtxtA2.Name = "mtxtA2"
        Me.mtxtA2.Number = Nothing
        Me.mtxtA2.PostDecimalDigits = 1
        Me.mtxtA2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtA2.ShortcutsEnabled = False
        Me.mtxtA2.UnitText = "NM"
        '
        'mtxtA1
        '
        resources.ApplyResources(Me.mtxtA1, "mtxtA1")
        Me.mtxtA1.HasSign = False
        Me.mtxtA1.MaxValue = 10R
        Me.mtxtA1.MinValue = 0.1R
        Me.mtxtA1.Name = "mtxtA1"
        Me.mtxtA1.Number = Nothing
        Me.mtxtA1.PostDecimalDigits = 1
        Me.mtxtA1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtA1.ShortcutsEnabled = False
        Me.mtxtA1.UnitText = "NM"
        '
        'lblA3
        '
        resources.ApplyResources(Me.lblA3, "lblA3")
        Me.lblA3.Name = "lblA3"
        '
        'mtxtP3
        '
        resources.ApplyResources(Me.mtxtP3, "mtxtP3")
        Me.mtxtP3.HasSign = False
        Me.mtxtP3.HasSpace = False
        Me.mtxtP3.MaxValue = 359.9R
        Me.mtxtP3.MinValue = 0R
        Me.mtxtP3.Name = "mtxtP3"
        Me.mtxtP3.Number = Nothing
        Me.mtxtP3.PostDecimalDigits = 1
        Me.mtxtP3.PreDecimalDigits = 3
        Me.mtxtP3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtP3.ShortcutsEnabled = False
        Me.mtxtP3.ShowLeadingZeros = True
        Me.mtxtP3.UnitText = "°"
        '
        'lblRaP3
        '
        resources.ApplyResources(Me.lblRaP3, "lblRaP3")
        Me.lblRaP3.Name = "lblRaP3"
        '
        'lblA2
        '
        resources.ApplyResources(Me.lblA2, "lblA2")
        Me.lblA2.Name = "lblA2"
        '
        'mtxtP2
        '
        resources.ApplyResources(Me.mtxtP2, "mtxtP2")
        Me.mtxtP2.HasSign = False
        Me.mtxtP2.HasSpace = False
        Me.mtxtP2.MaxValue = 359.9R
        Me.mtxtP2.MinValue = 0R
        Me.mtxtP2.Name = "mtxtP2"
        Me.mtxtP2.Number = Nothing
        Me.mtxtP2.PostDecimalDigits = 1
        Me.mtxtP2.PreDecimalDigits = 3
        Me.mtxtP2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtP2.ShortcutsEnabled = False
        Me.mtxtP2.ShowLeadingZeros = True
        Me.mtxtP2.UnitText = "°"
        '
        'lblRaP2
        '
        resources.ApplyResources(Me.lblRaP2, "lblRaP2")
        Me.lblRaP2.Name = "lblRaP2"
        '
        'lblA1
        '
        resources.ApplyResources(Me.lblA1, "lblA1")
        Me.lblA1.Name = "lblA1"
        '
        'mtxtP1
        '
        resources.ApplyResources(Me.mtxtP1, "mtxtP1")
        Me.mtxtP1.HasSign = False
        Me.mtxtP1.HasSpace = False
        Me.mtxtP1.MaxValue = 359.9R
        Me.mtxtP1.MinValue = 0R
        Me.mtxtP1.Name = "mtxtP1"
        Me.mtxtP1.Number = Nothing
        Me.mtxtP1.PostDecimalDigits = 1
        Me.mtxtP1.PreDecimalDigits = 3
        Me.mtxtP1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtP1.ShortcutsEnabled = False
        Me.mtxtP1.ShowLeadingZeros = True
        Me.mtxtP1.UnitText = "°"
        '
        'lblRaP1
        '
        resources.ApplyResources(Me.lblRaP1, "lblRaP1")
        Me.lblRaP1.Name = "lblRaP1"
        '
        'grpZeiten
        '
        Me.grpZeiten.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpZeiten.Controls.Add(Me.mtxtZ3)
        Me.grpZeiten.Controls.Add(Me.mtxtZ2)
        Me.grpZeiten.Controls.Add(Me.mtxtZ1)
        Me.grpZeiten.Controls.Add(Me.lblP3)
        Me.grpZeiten.Controls.Add(Me.lblP1)
        Me.grpZeiten.Controls.Add(Me.lbP2)
        resources.ApplyResources(Me.grpZeiten, "grpZeiten")
        Me.grpZeiten.Name = "grpZeiten"
        Me.grpZeiten.TabStop = False
        Me.grpZeiten.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtZ3
        '
        resources.ApplyResources(Me.mtxtZ3, "mtxtZ3")
        Me.mtxtZ3.HasSign = False
        Me.mtxtZ3.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtZ3.Name = "mtxtZ3"
        Me.mtxtZ3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtZ3.ShortcutsEnabled = False
        Me.mtxtZ3.TimeSpan = Nothing
        '
        'mtxtZ2
        '
        resources.ApplyResources(Me.mtxtZ2, "mtxtZ2")
        Me.mtxtZ2.HasSign = False
        Me.mtxtZ2.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtZ2.Name = "mtxtZ2"
        Me.mtxtZ2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtZ2.ShortcutsEnabled = False
        Me.mtxtZ2.TimeSpan = Nothing
        '
        'mtxtZ1
        '
        resources.ApplyResources(Me.mtxtZ1, "mtxtZ1")
        Me.mtxtZ1.HasSign = False
        Me.mtxtZ1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtZ1.Name = "mtxtZ1"
        Me.mtxtZ1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtZ1.ShortcutsEnabled = False
        Me.mtxtZ1.TimeSpan = Nothing
        '
        'lblP3
        '
        resources.ApplyResources(Me.lblP3, "lblP3")
        Me.lblP3.Name = "lblP3"
        '
        'lblP1
        '
        resources.ApplyResources(Me.lblP1, "lblP1")
        Me.lblP1.Name = "lblP1"
        '
        'lbP2
        '
        resources.ApplyResources(Me.lbP2, "lbP2")
        Me.lbP2.Name = "lbP2"
        '
        'RadarForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnGoOn)
        Me.Controls.Add(Me.btnPlot)
        Me.Controls.Add(Me.grpEigen)
        Me.Controls.Add(Me.grpResults)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.grpBeob)
        Me.Controls.Add(Me.grpZeiten)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "RadarForm"
        Me.ShowInTaskbar = False
        Me.grpEigen.ResumeLayout(False)
        Me.grpEigen.PerformLayout()
        Me.grpResults.ResumeLayout(False)
        Me.grpBeob.ResumeLayout(False)
        Me.grpBeob.PerformLayout()
        Me.grpZeiten.ResumeLayout(False)
        Me.grpZeiten.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbP2 As System.Windows.Forms.Label
    Friend WithEvents lblP1 As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents grpBeob As ccGroupBox
    Friend WithEvents mtxtP1 As ccNumBox
    Friend WithEvents lblRaP1 As System.Windows.Forms.Label
    Friend WithEvents lblP3 As System.Windows.Forms.Label
    Friend WithEvents grpZeiten As ccGroupBox
    Friend WithEvents grpResults As ccGroupBox
    Friend WithEvents rtxtErgebnis As ccLabelRtxt
    Friend WithEvents lblA1 As System.Windows.Forms.Label
    Friend WithEvents grpEigen As ccGroupBox
    Friend WithEvents rbtNorthUp As System.Windows.Forms.RadioButton
    Friend WithEvents rbtHeadUp As System.Windows.Forms.RadioButton
    Friend WithEvents mtxtKursA As ccNumBox
    Friend WithEvents mtxtFahrtA As ccNumBox
    Friend WithEvents lblKursA As System.Windows.Forms.Label
    Friend WithEvents lblFahrtA As System.Windows.Forms.Label
    Friend WithEvents btnPlot As System.Windows.Forms.Button
    Friend WithEvents lblA3 As System.Windows.Forms.Label
    Friend WithEvents mtxtP3 As ccNumBox
    Friend WithEvents lblRaP3 As System.Windows.Forms.Label
    Friend WithEvents lblA2 As System.Windows.Forms.Label
    Friend WithEvents mtxtP2 As ccNumBox
    Friend WithEvents lblRaP2 As System.Windows.Forms.Label
    Friend WithEvents mtxtZ1 As ccTimeSpanBox
    Friend WithEvents mtxtZ3 As ccTimeSpanBox
    Friend WithEvents mtxtZ2 As ccTimeSpanBox
    Friend WithEvents mtxtA3 As ccNumBox
    Friend WithEvents mtxtA2 As ccNumBox
    Friend WithEvents mtxtA1 As ccNumBox
    Friend WithEvents btnGoOn As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
