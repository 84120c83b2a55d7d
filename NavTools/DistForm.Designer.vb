<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DistForm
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DistForm))
		Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.TabControl = New NavTools.ccTabControl()
		Me.tabKimm = New System.Windows.Forms.TabPage()
		Me.lblDist_1 = New NavTools.ccLabel()
		Me.mtxtHoehe_1 = New NavTools.ccNumBox()
		Me.lblH_1 = New System.Windows.Forms.Label()
		Me.lblA_1 = New System.Windows.Forms.Label()
		Me.lblAh_1 = New System.Windows.Forms.Label()
		Me.lblAbstand_1 = New System.Windows.Forms.Label()
		Me.mtxtAh_1 = New NavTools.ccNumBox()
		Me.lblAugeshoehe_1 = New System.Windows.Forms.Label()
		Me.btnCalc_1 = New System.Windows.Forms.Button()
		Me.lblFeuerhoehe_1 = New System.Windows.Forms.Label()
		Me.tabVertikal = New System.Windows.Forms.TabPage()
		Me.lblDist_2 = New NavTools.ccLabel()
		Me.btnCalc_2 = New System.Windows.Forms.Button()
		Me.lblInfo_2 = New System.Windows.Forms.Label()
		Me.lblSA_2 = New System.Windows.Forms.Label()
		Me.lblA_2 = New System.Windows.Forms.Label()
		Me.lblAh_2 = New System.Windows.Forms.Label()
		Me.lblH_2 = New System.Windows.Forms.Label()
		Me.lblObjekthoehe_2 = New System.Windows.Forms.Label()
		Me.lblSextant_2 = New System.Windows.Forms.Label()
		Me.lblAbstand_2 = New System.Windows.Forms.Label()
		Me.lblAugeshoehe_2 = New System.Windows.Forms.Label()
		Me.mtxtAh_2 = New NavTools.ccNumBox()
		Me.mtxtHoehe_2 = New NavTools.ccNumBox()
		Me.mtxtSext_2 = New NavTools.ccAngleBox()
		Me.tabHorizontal = New System.Windows.Forms.TabPage()
		Me.lblRadians_3 = New NavTools.ccLabel()
		Me.mtxtDist_3 = New NavTools.ccNumBox()
		Me.mtxtSext_3 = New NavTools.ccAngleBox()
		Me.lblInfo_3 = New System.Windows.Forms.Label()
		Me.lblSA_3 = New System.Windows.Forms.Label()
		Me.lblR = New System.Windows.Forms.Label()
		Me.lblD_3 = New System.Windows.Forms.Label()
		Me.lblDist_3 = New System.Windows.Forms.Label()
		Me.lblSextant_3 = New System.Windows.Forms.Label()
		Me.lblRadius = New System.Windows.Forms.Label()
		Me.btnCalc_3 = New System.Windows.Forms.Button()
		Me.TabControl.SuspendLayout()
		Me.tabKimm.SuspendLayout()
		Me.tabVertikal.SuspendLayout()
		Me.tabHorizontal.SuspendLayout()
		Me.SuspendLayout()
		'
		'TabControl
		'
		Me.TabControl.Controls.Add(Me.tabKimm)
		Me.TabControl.Controls.Add(Me.tabVertikal)
		Me.TabControl.Controls.Add(Me.tabHorizontal)
		resources.ApplyResources(Me.TabControl, "TabControl")
		Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
		Me.TabControl.Name = "TabControl"
		Me.TabControl.SelectedIndex = 0
		Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.TabControl.TabStop = False
		'
		'tabKimm
		'
		Me.tabKimm.BackColor = System.Drawing.SystemColors.Control
		Me.tabKimm.Controls.Add(Me.lblDist_1)
		Me.tabKimm.Controls.Add(Me.mtxtHoehe_1)
		Me.tabKimm.Controls.Add(Me.lblH_1)
		Me.tabKimm.Controls.Add(Me.lblA_1)
		Me.tabKimm.Controls.Add(Me.lblAh_1)
		Me.tabKimm.Controls.Add(Me.lblAbstand_1)
		Me.tabKimm.Controls.Add(Me.mtxtAh_1)
		Me.tabKimm.Controls.Add(Me.lblAugeshoehe_1)
		Me.tabKimm.Controls.Add(Me.btnCalc_1)
		Me.tabKimm.Controls.Add(Me.lblFeuerhoehe_1)
		resources.ApplyResources(Me.tabKimm, "tabKimm")
		Me.tabKimm.Name = "tabKimm"
		'
		'lblDist_1
		'
		Me.lblDist_1.BackColorText = System.Drawing.SystemColors.Info
		Me.lblDist_1.BorderColorText = System.Drawing.SystemColors.Highlight
		Me.lblDist_1.EnableCMS = False
		resources.ApplyResources(Me.lblDist_1, "lblDist_1")
		Me.lblDist_1.Name = "lblDist_1"
		Me.lblDist_1.TabStop = False
		Me.lblDist_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'mtxtHoehe_1
		'
		resources.ApplyResources(Me.mtxtHoehe_1, "mtxtHoehe_1")
		Me.mtxtHoehe_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtHoehe_1.HasSign = False
		Me.mtxtHoehe_1.MaxValue = 9999.0R
		Me.mtxtHoehe_1.MinValue = 0.0R
		Me.mtxtHoehe_1.Name = "mtxtHoehe_1"
		Me.mtxtHoehe_1.Number = 0.0R
		Me.mtxtHoehe_1.PostDecimalDigits = 0
		Me.mtxtHoehe_1.PreDecimalDigits = 4
		Me.mtxtHoehe_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtHoehe_1.ShortcutsEnabled = False
		Me.mtxtHoehe_1.UnitText = "m"
		'
		'lblH_1
		'
		resources.ApplyResources(Me.lblH_1, "lblH_1")
		Me.lblH_1.Name = "lblH_1"
		'
		'lblA_1
		'
		resources.ApplyResources(Me.lblA_1, "lblA_1")
		Me.lblA_1.Name = "lblA_1"
		'
		'lblAh_1
		'
		resources.ApplyResources(Me.lblAh_1, "lblAh_1")
		Me.lblAh_1.Name = "lblAh_1"
		'
		'lblAbstand_1
		'
		resources.ApplyResources(Me.lblAbstand_1, "lblAbstand_1")
		Me.lblAbstand_1.Name = "lblAbstand_1"
		'
		'mtxtAh_1
		'
		Me.mtxtAh_1.BackColor = System.Drawing.SystemColors.Window
		resources.ApplyResources(Me.mtxtAh_1, "mtxtAh_1")
		Me.mtxtAh_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtAh_1.HasSign = False
		Me.mtxtAh_1.MaxValue = 99.0R
		Me.mtxtAh_1.MinValue = 0.0R
		Me.mtxtAh_1.Name = "mtxtAh_1"
		Me.mtxtAh_1.Number = Nothing
		Me.mtxtAh_1.PostDecimalDigits = 0
		Me.mtxtAh_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtAh_1.ShortcutsEnabled = False
		Me.mtxtAh_1.UnitText = "m"
		'
		'lblAugeshoehe_1
		'
		resources.ApplyResources(Me.lblAugeshoehe_1, "lblAugeshoehe_1")
		Me.lblAugeshoehe_1.Name = "lblAugeshoehe_1"
		'
		'btnCalc_1
		'
		resources.ApplyResources(Me.btnCalc_1, "btnCalc_1")
		Me.btnCalc_1.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnCalc_1.Name = "btnCalc_1"
		Me.btnCalc_1.UseVisualStyleBackColor = True
		'
		'lblFeuerhoehe_1
		'
		resources.ApplyResources(Me.lblFeuerhoehe_1, "lblFeuerhoehe_1")
		Me.lblFeuerhoehe_1.Name = "lblFeuerhoehe_1"
		'
		'tabVertikal
		'
		Me.tabVertikal.BackColor = System.Drawing.SystemColors.Control
		Me.tabVertikal.Controls.Add(Me.lblDist_2)
		Me.tabVertikal.Controls.Add(Me.btnCalc_2)
		Me.tabVertikal.Controls.Add(Me.lblInfo_2)
		Me.tabVertikal.Controls.Add(Me.lblSA_2)
		Me.tabVertikal.Controls.Add(Me.lblA_2)
		Me.tabVertikal.Controls.Add(Me.lblAh_2)
		Me.tabVertikal.Controls.Add(Me.lblH_2)
		Me.tabVertikal.Controls.Add(Me.lblObjekthoehe_2)
		Me.tabVertikal.Controls.Add(Me.lblSextant_2)
		Me.tabVertikal.Controls.Add(Me.lblAbstand_2)
		Me.tabVertikal.Controls.Add(Me.lblAugeshoehe_2)
		Me.tabVertikal.Controls.Add(Me.mtxtAh_2)
		Me.tabVertikal.Controls.Add(Me.mtxtHoehe_2)
		Me.tabVertikal.Controls.Add(Me.mtxtSext_2)
		resources.ApplyResources(Me.tabVertikal, "tabVertikal")
		Me.tabVertikal.Name = "tabVertikal"
		'
		'lblDist_2
		'
		Me.lblDist_2.BackColorText = System.Drawing.SystemColors.Info
		Me.lblDist_2.BorderColorText = System.Drawing.SystemColors.Highlight
		Me.lblDist_2.EnableCMS = False
		resources.ApplyResources(Me.lblDist_2, "lblDist_2")
		Me.lblDist_2.Name = "lblDist_2"
		Me.lblDist_2.TabStop = False
		Me.lblDist_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'btnCalc_2
		'
		resources.ApplyResources(Me.btnCalc_2, "btnCalc_2")
		Me.btnCalc_2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnCalc_2.Name = "btnCalc_2"
		Me.btnCalc_2.UseVisualStyleBackColor = True
		'
		'lblInfo_2
		'
		Me.lblInfo_2.Cursor = System.Windows.Forms.Cursors.Hand
		resources.ApplyResources(Me.lblInfo_2, "lblInfo_2")
		Me.lblInfo_2.Name = "lblInfo_2"
		'
		'lblSA_2
		'
		resources.ApplyResources(Me.lblSA_2, "lblSA_2")
		Me.lblSA_2.Name = "lblSA_2"
		'
		'lblA_2
		'
		resources.ApplyResources(Me.lblA_2, "lblA_2")
		Me.lblA_2.Name = "lblA_2"
		'
		'lblAh_2
		'
		resources.ApplyResources(Me.lblAh_2, "lblAh_2")
		Me.lblAh_2.Name = "lblAh_2"
		'
		'lblH_2
		'
		resources.ApplyResources(Me.lblH_2, "lblH_2")
		Me.lblH_2.Name = "lblH_2"
		'
		'lblObjekthoehe_2
		'
		resources.ApplyResources(Me.lblObjekthoehe_2, "lblObjekthoehe_2")
		Me.lblObjekthoehe_2.Name = "lblObjekthoehe_2"
		'
		'lblSextant_2
		'
		resources.ApplyResources(Me.lblSextant_2, "lblSextant_2")
		Me.lblSextant_2.Name = "lblSextant_2"
		'
		'lblAbstand_2
		'
		resources.ApplyResources(Me.lblAbstand_2, "lblAbstand_2")
		Me.lblAbstand_2.Name = "lblAbstand_2"
		'
		'lblAugeshoehe_2
		'
		resources.ApplyResources(Me.lblAugeshoehe_2, "lblAugeshoehe_2")
		Me.lblAugeshoehe_2.Name = "lblAugeshoehe_2"
		'
		'mtxtAh_2
		'
		resources.ApplyResources(Me.mtxtAh_2, "mtxtAh_2")
		Me.mtxtAh_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtAh_2.HasSign = False
		Me.mtxtAh_2.MaxValue = 99.0R
		Me.mtxtAh_2.MinValue = 0.0R
		Me.mtxtAh_2.Name = "mtxtAh_2"
		Me.mtxtAh_2.Number = Nothing
		Me.mtxtAh_2.PostDecimalDigits = 0
		Me.mtxtAh_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtAh_2.ShortcutsEnabled = False
		Me.mtxtAh_2.UnitText = "m"
		'
		'mtxtHoehe_2
		'
		resources.ApplyResources(Me.mtxtHoehe_2, "mtxtHoehe_2")
		Me.mtxtHoehe_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtHoehe_2.HasSign = False
		Me.mtxtHoehe_2.MaxValue = 9999.0R
		Me.mtxtHoehe_2.MinValue = 1.0R
		Me.mtxtHoehe_2.Name = "mtxtHoehe_2"
		Me.mtxtHoehe_2.Number = Nothing
		Me.mtxtHoehe_2.PostDecimalDigits = 0
		Me.mtxtHoehe_2.PreDecimalDigits = 4
		Me.mtxtHoehe_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtHoehe_2.ShortcutsEnabled = False
		Me.mtxtHoehe_2.UnitText = "m"
		'
		'mtxtSext_2
		'
		Me.mtxtSext_2.Angle = Nothing
		resources.ApplyResources(Me.mtxtSext_2, "mtxtSext_2")
		Me.mtxtSext_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtSext_2.Name = "mtxtSext_2"
		Me.mtxtSext_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtSext_2.ShortcutsEnabled = False
		'
		'tabHorizontal
		'
		Me.tabHorizontal.BackColor = System.Drawing.SystemColors.Control
		Me.tabHorizontal.Controls.Add(Me.lblRadians_3)
		Me.tabHorizontal.Controls.Add(Me.mtxtDist_3)
		Me.tabHorizontal.Controls.Add(Me.mtxtSext_3)
		Me.tabHorizontal.Controls.Add(Me.lblInfo_3)
		Me.tabHorizontal.Controls.Add(Me.lblSA_3)
		Me.tabHorizontal.Controls.Add(Me.lblR)
		Me.tabHorizontal.Controls.Add(Me.lblD_3)
		Me.tabHorizontal.Controls.Add(Me.lblDist_3)
		Me.tabHorizontal.Controls.Add(Me.lblSextant_3)
		Me.tabHorizontal.Controls.Add(Me.lblRadius)
		Me.tabHorizontal.Controls.Add(Me.btnCalc_3)
		resources.ApplyResources(Me.tabHorizontal, "tabHorizontal")
		Me.tabHorizontal.Name = "tabHorizontal"
		'
		'lblRadians_3
		'
		Me.lblRadians_3.BackColorText = System.Drawing.SystemColors.Info
		Me.lblRadians_3.BorderColorText = System.Drawing.SystemColors.Highlight
		Me.lblRadians_3.EnableCMS = False
		resources.ApplyResources(Me.lblRadians_3, "lblRadians_3")
		Me.lblRadians_3.Name = "lblRadians_3"
		Me.lblRadians_3.TabStop = False
		Me.lblRadians_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'mtxtDist_3
		'
		resources.ApplyResources(Me.mtxtDist_3, "mtxtDist_3")
		Me.mtxtDist_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtDist_3.HasSign = False
		Me.mtxtDist_3.MinValue = 0.1R
		Me.mtxtDist_3.Name = "mtxtDist_3"
		Me.mtxtDist_3.Number = Nothing
		Me.mtxtDist_3.PostDecimalDigits = 1
		Me.mtxtDist_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtDist_3.ShortcutsEnabled = False
		Me.mtxtDist_3.UnitText = "NM"
		'
		'mtxtSext_3
		'
		Me.mtxtSext_3.Angle = Nothing
		resources.ApplyResources(Me.mtxtSext_3, "mtxtSext_3")
		Me.mtxtSext_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.mtxtSext_3.Name = "mtxtSext_3"
		Me.mtxtSext_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
		Me.mtxtSext_3.ShortcutsEnabled = False
		'
		'lblInfo_3
		'
		Me.lblInfo_3.Cursor = System.Windows.Forms.Cursors.Hand
		resources.ApplyResources(Me.lblInfo_3, "lblInfo_3")
		Me.lblInfo_3.Name = "lblInfo_3"
		'
		'lblSA_3
		'
		resources.ApplyResources(Me.lblSA_3, "lblSA_3")
		Me.lblSA_3.Name = "lblSA_3"
		'
		'lblR
		'
		resources.ApplyResources(Me.lblR, "lblR")
		Me.lblR.Name = "lblR"
		'
		'lblD_3
		'
		resources.ApplyResources(Me.lblD_3, "lblD_3")
		Me.lblD_3.Name = "lblD_3"
		'
		'lblDist_3
		'
		resources.ApplyResources(Me.lblDist_3, "lblDist_3")
		Me.lblDist_3.Name = "lblDist_3"
		'
		'lblSextant_3
		'
		resources.ApplyResources(Me.lblSextant_3, "lblSextant_3")
		Me.lblSextant_3.Name = "lblSextant_3"
		'
		'lblRadius
		'
		resources.ApplyResources(Me.lblRadius, "lblRadius")
		Me.lblRadius.Name = "lblRadius"
		'
		'btnCalc_3
		'
		resources.ApplyResources(Me.btnCalc_3, "btnCalc_3")
		Me.btnCalc_3.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnCalc_3.Name = "btnCalc_3"
		Me.btnCalc_3.UseVisualStyleBackColor = True
		'
		'DistForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		resources.ApplyResources(Me, "$this")
		Me.Controls.Add(Me.TabControl)
		Me.DoubleBuffered = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "DistForm"
		Me.ShowInTaskbar = False
		Me.TabControl.ResumeLayout(False)
		Me.tabKimm.ResumeLayout(False)
		Me.tabKimm.PerformLayout()
		Me.tabVertikal.ResumeLayout(False)
		Me.tabVertikal.PerformLayout()
		Me.tabHorizontal.ResumeLayout(False)
		Me.tabHorizontal.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents tabKimm As TabPage
	Friend WithEvents tabVertikal As TabPage
	Friend WithEvents tabHorizontal As TabPage
	Friend WithEvents lblFeuerhoehe_1 As Label
	Friend WithEvents btnCalc_1 As Button
	Friend WithEvents lblAbstand_1 As Label
	Friend WithEvents mtxtAh_1 As ccNumBox
	Friend WithEvents lblAugeshoehe_1 As Label
	Friend WithEvents lblA_1 As Label
	Friend WithEvents lblAh_1 As Label
	Friend WithEvents lblH_1 As Label
	Friend WithEvents mtxtHoehe_1 As ccNumBox
	Friend WithEvents mtxtSext_2 As ccAngleBox
	Friend WithEvents lblSextant_2 As Label
	Friend WithEvents lblAbstand_2 As Label
	Friend WithEvents lblAugeshoehe_2 As Label
	Friend WithEvents lblSA_2 As Label
	Friend WithEvents lblA_2 As Label
	Friend WithEvents lblAh_2 As Label
	Friend WithEvents mtxtAh_2 As ccNumBox
	Friend WithEvents mtxtHoehe_2 As ccNumBox
	Friend WithEvents lblH_2 As Label
	Friend WithEvents lblObjekthoehe_2 As Label
	Friend WithEvents lblInfo_2 As Label
	Friend WithEvents btnCalc_2 As Button
	Friend WithEvents btnCalc_3 As Button
	Friend WithEvents mtxtDist_3 As ccNumBox
	Friend WithEvents mtxtSext_3 As ccAngleBox
	Friend WithEvents lblInfo_3 As Label
	Friend WithEvents lblSA_3 As Label
	Friend WithEvents lblR As Label
	Friend WithEvents lblD_3 As Label
	Friend WithEvents lblDist_3 As Label
	Friend WithEvents lblSextant_3 As Label
	Friend WithEvents lblRadius As Label
	Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents lblDist_2 As ccLabel
	Friend WithEvents lblRadians_3 As ccLabel
	Friend WithEvents TabControl As ccTabControl
	Friend WithEvents lblDist_1 As ccLabel
End Class
