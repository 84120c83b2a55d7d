Partial Class TideForm
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TideForm))
        Me.TabControl = New NavTools.ccTabControl()
        Me.tabRuleOfTwelfths = New System.Windows.Forms.TabPage()
        Me.btnGoOn_1 = New System.Windows.Forms.Button()
        Me.mtxtHWT_1 = New NavTools.ccTimeSpanBox()
        Me.mtxtLWT2_1 = New NavTools.ccTimeSpanBox()
        Me.mtxtLWT1_1 = New NavTools.ccTimeSpanBox()
        Me.lblEbb_1 = New System.Windows.Forms.Label()
        Me.lblFlood_1 = New System.Windows.Forms.Label()
        Me.lblHWText_1 = New System.Windows.Forms.Label()
        Me.lblLWText_1 = New System.Windows.Forms.Label()
        Me.lblInfo_1 = New System.Windows.Forms.Label()
        Me.lblTF5_1 = New NavTools.ccLabel()
        Me.lblTF4_1 = New NavTools.ccLabel()
        Me.lblTF2_1 = New NavTools.ccLabel()
        Me.lblTF3_1 = New NavTools.ccLabel()
        Me.lblTF1_1 = New NavTools.ccLabel()
        Me.lblTS5_1 = New NavTools.ccLabel()
        Me.lblTS4_1 = New NavTools.ccLabel()
        Me.lblTS2_1 = New NavTools.ccLabel()
        Me.lblTS3_1 = New NavTools.ccLabel()
        Me.lblTS1_1 = New NavTools.ccLabel()
        Me.btnCalc_1 = New System.Windows.Forms.Button()
        Me.lblHW_1 = New System.Windows.Forms.Label()
        Me.mtxtHWH_1 = New NavTools.ccNumBox()
        Me.lblNW2_1 = New System.Windows.Forms.Label()
        Me.mtxtLWH2_1 = New NavTools.ccNumBox()
        Me.lblNW1_1 = New System.Windows.Forms.Label()
        Me.mtxtLWH1_1 = New NavTools.ccNumBox()
        Me.tabATT = New System.Windows.Forms.TabPage()
        Me.btnGoOn_2 = New System.Windows.Forms.Button()
        Me.btnCalc_2 = New System.Windows.Forms.Button()
        Me.grpSecondaryPort_2 = New NavTools.ccGroupBox()
        Me.btnRuleOfTwelfth_2 = New System.Windows.Forms.Button()
        Me.rtxtHeight_2 = New NavTools.ccLabelRtxt()
        Me.rtxtTime_2 = New NavTools.ccLabelRtxt()
        Me.lblNWZAO1_2 = New System.Windows.Forms.Label()
        Me.lblHWZAO_2 = New System.Windows.Forms.Label()
        Me.lblNWZAO2_2 = New System.Windows.Forms.Label()
        Me.lblNWHAO1_2 = New System.Windows.Forms.Label()
        Me.lblHWHAO_2 = New System.Windows.Forms.Label()
        Me.lblNWHAO2_2 = New System.Windows.Forms.Label()
        Me.lblSCAO_2 = New System.Windows.Forms.Label()
        Me.lblLWTSecP2_2 = New NavTools.ccLabel()
        Me.lblHWHSecP_2 = New NavTools.ccLabel()
        Me.lblLWHSecP1_2 = New NavTools.ccLabel()
        Me.mtxtSCSecP_2 = New NavTools.ccNumBox()
        Me.lblHWTSecP_2 = New NavTools.ccLabel()
        Me.lblLWHSecP2_2 = New NavTools.ccLabel()
        Me.lblLWTSecP1_2 = New NavTools.ccLabel()
        Me.grpHeightDifferences_2 = New NavTools.ccGroupBox()
        Me.lblHUG2_2 = New System.Windows.Forms.Label()
        Me.lblLWH_2 = New System.Windows.Forms.Label()
        Me.lblHUG1_2 = New System.Windows.Forms.Label()
        Me.mtxtHeightDiffLW2_2 = New NavTools.ccNumBox()
        Me.lblHWH_2 = New System.Windows.Forms.Label()
        Me.mtxtHeightDiffLW1_2 = New NavTools.ccNumBox()
        Me.mtxtLWHeight2_2 = New NavTools.ccNumBox()
        Me.mtxtLWHeight1_2 = New NavTools.ccNumBox()
        Me.mtxtHeightDiffHW2_2 = New NavTools.ccNumBox()
        Me.mtxtHeightDiffHW1_2 = New NavTools.ccNumBox()
        Me.mtxtHWHeight2_2 = New NavTools.ccNumBox()
        Me.mtxtHWHeight1_2 = New NavTools.ccNumBox()
        Me.grpTimeDifferences_2 = New NavTools.ccGroupBox()
        Me.lblZUG2_2 = New System.Windows.Forms.Label()
        Me.lblZUG1_2 = New System.Windows.Forms.Label()
        Me.mtxtTimeDiffLW2_2 = New NavTools.ccTimeSpanBox()
        Me.mtxtTimeDiffLW1_2 = New NavTools.ccTimeSpanBox()
        Me.cbxLWTime2_2 = New NavTools.ccComboBox()
        Me.cbxLWTime1_2 = New NavTools.ccComboBox()
        Me.mtxtTimeDiffHW2_2 = New NavTools.ccTimeSpanBox()
        Me.mtxtTimeDiffHW1_2 = New NavTools.ccTimeSpanBox()
        Me.cbxHWTime2_2 = New NavTools.ccComboBox()
        Me.cbxHWTime1_2 = New NavTools.ccComboBox()
        Me.lblNWZ_2 = New System.Windows.Forms.Label()
        Me.lblHW_2 = New System.Windows.Forms.Label()
        Me.grpStandardPort_2 = New NavTools.ccGroupBox()
        Me.mtxtLWTStP2_2 = New NavTools.ccTimeSpanBox()
        Me.mtxtHWTStP_2 = New NavTools.ccTimeSpanBox()
        Me.mtxtLWTStP1_2 = New NavTools.ccTimeSpanBox()
        Me.lblSCStP_2 = New System.Windows.Forms.Label()
        Me.mtxtSCStP_2 = New NavTools.ccNumBox()
        Me.mtxtLWHStP2_2 = New NavTools.ccNumBox()
        Me.mtxtHWHStP_2 = New NavTools.ccNumBox()
        Me.mtxtLWHStP1_2 = New NavTools.ccNumBox()
        Me.lblNWZBO1_2 = New System.Windows.Forms.Label()
        Me.lblHWZBO_2 = New System.Windows.Forms.Label()
        Me.lblNWZBO2_2 = New System.Windows.Forms.Label()
        Me.lblNWHBO1_2 = New System.Windows.Forms.Label()
        Me.lblHWHBO_2 = New System.Windows.Forms.Label()
        Me.lblNWHBO2_2 = New System.Windows.Forms.Label()
        Me.tabPrediction = New System.Windows.Forms.TabPage()
        Me.lblMoonSymbol_3 = New NavTools.ccMoonSymbol()
        Me.lblInfo_3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel_3 = New System.Windows.Forms.TableLayoutPanel()
        Me.rtxt3_12 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_9 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_6 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_3 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_11 = New System.Windows.Forms.RichTextBox()
        Me.lblRemarks_3 = New System.Windows.Forms.Label()
        Me.rtxt3_8 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_5 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_2 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_10 = New System.Windows.Forms.RichTextBox()
        Me.rtxt3_7 = New System.Windows.Forms.RichTextBox()
        Me.lbl3_12 = New NavTools.ccLabelTide()
        Me.lbl3_9 = New NavTools.ccLabelTide()
        Me.lbl3_6 = New NavTools.ccLabelTide()
        Me.lbl3_3 = New NavTools.ccLabelTide()
        Me.lbl3_11 = New NavTools.ccLabelTide()
        Me.lbl3_8 = New NavTools.ccLabelTide()
        Me.lbl3_5 = New NavTools.ccLabelTide()
        Me.lbl3_2 = New NavTools.ccLabelTide()
        Me.lbl3_10 = New NavTools.ccLabelTide()
        Me.lbl3_7 = New NavTools.ccLabelTide()
        Me.rtxt3_4 = New System.Windows.Forms.RichTextBox()
        Me.lbl3_4 = New NavTools.ccLabelTide()
        Me.lbl3_1 = New NavTools.ccLabelTide()
        Me.rtxt3_1 = New System.Windows.Forms.RichTextBox()
        Me.btnOsm_3 = New System.Windows.Forms.Button()
        Me.lblPosition_3 = New System.Windows.Forms.Label()
        Me.rbtPlot_3 = New System.Windows.Forms.RadioButton()
        Me.rbtHighLow_3 = New System.Windows.Forms.RadioButton()
        Me.lblDate_3 = New System.Windows.Forms.Label()
        Me.cbxStation_3 = New NavTools.ccComboBox()
        Me.lblStation_3 = New System.Windows.Forms.Label()
        Me.cbxRegion_3 = New NavTools.ccComboBox()
        Me.lblRegion_3 = New System.Windows.Forms.Label()
        Me.mtxtDate_3 = New NavTools.ccDateBox()
        Me.TabControl.SuspendLayout()
        Me.tabRuleOfTwelfths.SuspendLayout()
        Me.tabATT.SuspendLayout()
        Me.grpSecondaryPort_2.SuspendLayout()
        Me.grpHeightDifferences_2.SuspendLayout()
        Me.grpTimeDifferences_2.SuspendLayout()
        Me.grpStandardPort_2.SuspendLayout()
        Me.tabPrediction.SuspendLayout()
        Me.TableLayoutPanel_3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabRuleOfTwelfths)
        Me.TabControl.Controls.Add(Me.tabATT)
        Me.TabControl.Controls.Add(Me.tabPrediction)
        resources.ApplyResources(Me.TabControl, "TabControl")
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabStop = False
        '
        'tabRuleOfTwelfths
        '
        Me.tabRuleOfTwelfths.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tabRuleOfTwelfths, "tabRuleOfTwelfths")
        Me.tabRuleOfTwelfths.Controls.Add(Me.btnGoOn_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtHWT_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtLWT2_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtLWT1_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblEbb_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblFlood_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblHWText_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblLWText_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblInfo_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTF5_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTF4_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTF2_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTF3_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTF1_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTS5_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTS4_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTS2_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTS3_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblTS1_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.btnCalc_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblHW_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtHWH_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblNW2_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtLWH2_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.lblNW1_1)
        Me.tabRuleOfTwelfths.Controls.Add(Me.mtxtLWH1_1)
        Me.tabRuleOfTwelfths.Name = "tabRuleOfTwelfths"
        '
        'btnGoOn_1
        '
        resources.ApplyResources(Me.btnGoOn_1, "btnGoOn_1")
        Me.btnGoOn_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGoOn_1.Name = "btnGoOn_1"
        Me.btnGoOn_1.UseVisualStyleBackColor = True
        '
        'mtxtHWT_1
        '
        resources.ApplyResources(Me.mtxtHWT_1, "mtxtHWT_1")
        Me.mtxtHWT_1.HasSign = False
        Me.mtxtHWT_1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtHWT_1.Name = "mtxtHWT_1"
        Me.mtxtHWT_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWT_1.ShortcutsEnabled = False
        Me.mtxtHWT_1.TimeSpan = Nothing
        '
        'mtxtLWT2_1
        '
        resources.ApplyResources(Me.mtxtLWT2_1, "mtxtLWT2_1")
        Me.mtxtLWT2_1.HasSign = False
        Me.mtxtLWT2_1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtLWT2_1.Name = "mtxtLWT2_1"
        Me.mtxtLWT2_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWT2_1.ShortcutsEnabled = False
        Me.mtxtLWT2_1.TimeSpan = Nothing
        '
        'mtxtLWT1_1
        '
        resources.ApplyResources(Me.mtxtLWT1_1, "mtxtLWT1_1")
        Me.mtxtLWT1_1.HasSign = False
        Me.mtxtLWT1_1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtLWT1_1.Name = "mtxtLWT1_1"
        Me.mtxtLWT1_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWT1_1.ShortcutsEnabled = False
        Me.mtxtLWT1_1.TimeSpan = Nothing
        '
        'lblEbb_1
        '
        resources.ApplyResources(Me.lblEbb_1, "lblEbb_1")
        Me.lblEbb_1.Name = "lblEbb_1"
        '
        'lblFlood_1
        '
        resources.ApplyResources(Me.lblFlood_1, "lblFlood_1")
        Me.lblFlood_1.Name = "lblFlood_1"
        '
        'lblHWText_1
        '
        resources.ApplyResources(Me.lblHWText_1, "lblHWText_1")
        Me.lblHWText_1.Name = "lblHWText_1"
        '
        'lblLWText_1
        '
        resources.ApplyResources(Me.lblLWText_1, "lblLWText_1")
        Me.lblLWText_1.Name = "lblLWText_1"
        '
        'lblInfo_1
        '
        Me.lblInfo_1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lblInfo_1, "lblInfo_1")
        Me.lblInfo_1.Name = "lblInfo_1"
        '
        'lblTF5_1
        '
        Me.lblTF5_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTF5_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTF5_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTF5_1.EnableCMS = False
        resources.ApplyResources(Me.lblTF5_1, "lblTF5_1")
        Me.lblTF5_1.Name = "lblTF5_1"
        Me.lblTF5_1.TabStop = False
        Me.lblTF5_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTF4_1
        '
        Me.lblTF4_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTF4_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTF4_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTF4_1.EnableCMS = False
        resources.ApplyResources(Me.lblTF4_1, "lblTF4_1")
        Me.lblTF4_1.Name = "lblTF4_1"
        Me.lblTF4_1.TabStop = False
        Me.lblTF4_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTF2_1
        '
        Me.lblTF2_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTF2_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTF2_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTF2_1.EnableCMS = False
        resources.ApplyResources(Me.lblTF2_1, "lblTF2_1")
        Me.lblTF2_1.Name = "lblTF2_1"
        Me.lblTF2_1.TabStop = False
        Me.lblTF2_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTF3_1
        '
        Me.lblTF3_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTF3_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTF3_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTF3_1.EnableCMS = False
        resources.ApplyResources(Me.lblTF3_1, "lblTF3_1")
        Me.lblTF3_1.Name = "lblTF3_1"
        Me.lblTF3_1.TabStop = False
        Me.lblTF3_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTF1_1
        '
        Me.lblTF1_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTF1_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTF1_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTF1_1.EnableCMS = False
        resources.ApplyResources(Me.lblTF1_1, "lblTF1_1")
        Me.lblTF1_1.Name = "lblTF1_1"
        Me.lblTF1_1.TabStop = False
        Me.lblTF1_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTS5_1
        '
        Me.lblTS5_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTS5_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTS5_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTS5_1.EnableCMS = False
        resources.ApplyResources(Me.lblTS5_1, "lblTS5_1")
        Me.lblTS5_1.Name = "lblTS5_1"
        Me.lblTS5_1.TabStop = False
        Me.lblTS5_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTS4_1
        '
        Me.lblTS4_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTS4_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTS4_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTS4_1.EnableCMS = False
        resources.ApplyResources(Me.lblTS4_1, "lblTS4_1")
        Me.lblTS4_1.Name = "lblTS4_1"
        Me.lblTS4_1.TabStop = False
        Me.lblTS4_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTS2_1
        '
        Me.lblTS2_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTS2_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTS2_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTS2_1.EnableCMS = False
        resources.ApplyResources(Me.lblTS2_1, "lblTS2_1")
        Me.lblTS2_1.Name = "lblTS2_1"
        Me.lblTS2_1.TabStop = False
        Me.lblTS2_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTS3_1
        '
        Me.lblTS3_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTS3_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTS3_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTS3_1.EnableCMS = False
        resources.ApplyResources(Me.lblTS3_1, "lblTS3_1")
        Me.lblTS3_1.Name = "lblTS3_1"
        Me.lblTS3_1.TabStop = False
        Me.lblTS3_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTS1_1
        '
        Me.lblTS1_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTS1_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblTS1_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblTS1_1.EnableCMS = False
        resources.ApplyResources(Me.lblTS1_1, "lblTS1_1")
        Me.lblTS1_1.Name = "lblTS1_1"
        Me.lblTS1_1.TabStop = False
        Me.lblTS1_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCalc_1
        '
        resources.ApplyResources(Me.btnCalc_1, "btnCalc_1")
        Me.btnCalc_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_1.Name = "btnCalc_1"
        Me.btnCalc_1.UseVisualStyleBackColor = True
        '
        'lblHW_1
        '
        resources.ApplyResources(Me.lblHW_1, "lblHW_1")
        Me.lblHW_1.Name = "lblHW_1"
        '
        'mtxtHWH_1
        '
        resources.ApplyResources(Me.mtxtHWH_1, "mtxtHWH_1")
        Me.mtxtHWH_1.MaxValue = 25.0R
        Me.mtxtHWH_1.MinValue = 0.0R
        Me.mtxtHWH_1.Name = "mtxtHWH_1"
        Me.mtxtHWH_1.Number = Nothing
        Me.mtxtHWH_1.PostDecimalDigits = 1
        Me.mtxtHWH_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWH_1.ShortcutsEnabled = False
        Me.mtxtHWH_1.UnitText = "m"
        '
        'lblNW2_1
        '
        resources.ApplyResources(Me.lblNW2_1, "lblNW2_1")
        Me.lblNW2_1.Name = "lblNW2_1"
        '
        'mtxtLWH2_1
        '
        resources.ApplyResources(Me.mtxtLWH2_1, "mtxtLWH2_1")
        Me.mtxtLWH2_1.MaxValue = 10.0R
        Me.mtxtLWH2_1.MinValue = -10.0R
        Me.mtxtLWH2_1.Name = "mtxtLWH2_1"
        Me.mtxtLWH2_1.Number = Nothing
        Me.mtxtLWH2_1.PostDecimalDigits = 1
        Me.mtxtLWH2_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWH2_1.ShortcutsEnabled = False
        Me.mtxtLWH2_1.UnitText = "m"
        '
        'lblNW1_1
        '
        resources.ApplyResources(Me.lblNW1_1, "lblNW1_1")
        Me.lblNW1_1.Name = "lblNW1_1"
        '
        'mtxtLWH1_1
        '
        resources.ApplyResources(Me.mtxtLWH1_1, "mtxtLWH1_1")
        Me.mtxtLWH1_1.MaxValue = 10.0R
        Me.mtxtLWH1_1.MinValue = -10.0R
        Me.mtxtLWH1_1.Name = "mtxtLWH1_1"
        Me.mtxtLWH1_1.Number = Nothing
        Me.mtxtLWH1_1.PostDecimalDigits = 1
        Me.mtxtLWH1_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWH1_1.ShortcutsEnabled = False
        Me.mtxtLWH1_1.UnitText = "m"
        '
        'tabATT
        '
        Me.tabATT.BackColor = System.Drawing.SystemColors.Control
        Me.tabATT.Controls.Add(Me.btnGoOn_2)
        Me.tabATT.Controls.Add(Me.btnCalc_2)
        Me.tabATT.Controls.Add(Me.grpSecondaryPort_2)
        Me.tabATT.Controls.Add(Me.grpHeightDifferences_2)
        Me.tabATT.Controls.Add(Me.grpTimeDifferences_2)
        Me.tabATT.Controls.Add(Me.grpStandardPort_2)
        resources.ApplyResources(Me.tabATT, "tabATT")
        Me.tabATT.Name = "tabATT"
        '
        'btnGoOn_2
        '
        resources.ApplyResources(Me.btnGoOn_2, "btnGoOn_2")
        Me.btnGoOn_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGoOn_2.Name = "btnGoOn_2"
        Me.btnGoOn_2.UseVisualStyleBackColor = True
        '
        'btnCalc_2
        '
        resources.ApplyResources(Me.btnCalc_2, "btnCalc_2")
        Me.btnCalc_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_2.Name = "btnCalc_2"
        Me.btnCalc_2.UseVisualStyleBackColor = True
        '
        'grpSecondaryPort_2
        '
        Me.grpSecondaryPort_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpSecondaryPort_2.Controls.Add(Me.btnRuleOfTwelfth_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.rtxtHeight_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.rtxtTime_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblNWZAO1_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblHWZAO_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblNWZAO2_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblNWHAO1_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblHWHAO_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblNWHAO2_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblSCAO_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblLWTSecP2_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblHWHSecP_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblLWHSecP1_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.mtxtSCSecP_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblHWTSecP_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblLWHSecP2_2)
        Me.grpSecondaryPort_2.Controls.Add(Me.lblLWTSecP1_2)
        resources.ApplyResources(Me.grpSecondaryPort_2, "grpSecondaryPort_2")
        Me.grpSecondaryPort_2.Name = "grpSecondaryPort_2"
        Me.grpSecondaryPort_2.TabStop = False
        Me.grpSecondaryPort_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'btnRuleOfTwelfth_2
        '
        resources.ApplyResources(Me.btnRuleOfTwelfth_2, "btnRuleOfTwelfth_2")
        Me.btnRuleOfTwelfth_2.BackgroundImage = My.Resources.Resources.ArrowLeft
        Me.btnRuleOfTwelfth_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRuleOfTwelfth_2.Name = "btnRuleOfTwelfth_2"
        Me.btnRuleOfTwelfth_2.UseVisualStyleBackColor = True
        '
        'rtxtHeight_2
        '
        resources.ApplyResources(Me.rtxtHeight_2, "rtxtHeight_2")
        Me.rtxtHeight_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxtHeight_2.BorderWidth = 0
        Me.rtxtHeight_2.DetectUrls = False
        Me.rtxtHeight_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtxtHeight_2.Name = "rtxtHeight_2"
        Me.rtxtHeight_2.ReadOnly = True
        Me.rtxtHeight_2.TabStop = False
        '
        'rtxtTime_2
        '
        resources.ApplyResources(Me.rtxtTime_2, "rtxtTime_2")
        Me.rtxtTime_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxtTime_2.BorderWidth = 0
        Me.rtxtTime_2.DetectUrls = False
        Me.rtxtTime_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtxtTime_2.Name = "rtxtTime_2"
        Me.rtxtTime_2.ReadOnly = True
        Me.rtxtTime_2.TabStop = False
        '
        'lblNWZAO1_2
        '
        resources.ApplyResources(Me.lblNWZAO1_2, "lblNWZAO1_2")
        Me.lblNWZAO1_2.Name = "lblNWZAO1_2"
        '
        'lblHWZAO_2
        '
        resources.ApplyResources(Me.lblHWZAO_2, "lblHWZAO_2")
        Me.lblHWZAO_2.Name = "lblHWZAO_2"
        '
        'lblNWZAO2_2
        '
        resources.ApplyResources(Me.lblNWZAO2_2, "lblNWZAO2_2")
        Me.lblNWZAO2_2.Name = "lblNWZAO2_2"
        '
        'lblNWHAO1_2
        '
        resources.ApplyResources(Me.lblNWHAO1_2, "lblNWHAO1_2")
        Me.lblNWHAO1_2.Name = "lblNWHAO1_2"
        '
        'lblHWHAO_2
        '
        resources.ApplyResources(Me.lblHWHAO_2, "lblHWHAO_2")
        Me.lblHWHAO_2.Name = "lblHWHAO_2"
        '
        'lblNWHAO2_2
        '
        resources.ApplyResources(Me.lblNWHAO2_2, "lblNWHAO2_2")
        Me.lblNWHAO2_2.Name = "lblNWHAO2_2"
        '
        'lblSCAO_2
        '
        resources.ApplyResources(Me.lblSCAO_2, "lblSCAO_2")
        Me.lblSCAO_2.Name = "lblSCAO_2"
        '
        'lblLWTSecP2_2
        '
        Me.lblLWTSecP2_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLWTSecP2_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblLWTSecP2_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblLWTSecP2_2.EnableCMS = False
        resources.ApplyResources(Me.lblLWTSecP2_2, "lblLWTSecP2_2")
        Me.lblLWTSecP2_2.Name = "lblLWTSecP2_2"
        Me.lblLWTSecP2_2.TabStop = False
        Me.lblLWTSecP2_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblHWHSecP_2
        '
        Me.lblHWHSecP_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblHWHSecP_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblHWHSecP_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblHWHSecP_2.EnableCMS = False
        resources.ApplyResources(Me.lblHWHSecP_2, "lblHWHSecP_2")
        Me.lblHWHSecP_2.Name = "lblHWHSecP_2"
        Me.lblHWHSecP_2.TabStop = False
        Me.lblHWHSecP_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLWHSecP1_2
        '
        Me.lblLWHSecP1_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLWHSecP1_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblLWHSecP1_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblLWHSecP1_2.EnableCMS = False
        resources.ApplyResources(Me.lblLWHSecP1_2, "lblLWHSecP1_2")
        Me.lblLWHSecP1_2.Name = "lblLWHSecP1_2"
        Me.lblLWHSecP1_2.TabStop = False
        Me.lblLWHSecP1_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'mtxtSCSecP_2
        '
        resources.ApplyResources(Me.mtxtSCSecP_2, "mtxtSCSecP_2")
        Me.mtxtSCSecP_2.MaxValue = 1.0R
        Me.mtxtSCSecP_2.MinValue = -1.0R
        Me.mtxtSCSecP_2.Name = "mtxtSCSecP_2"
        Me.mtxtSCSecP_2.Number = Nothing
        Me.mtxtSCSecP_2.PostDecimalDigits = 1
        Me.mtxtSCSecP_2.PreDecimalDigits = 1
        Me.mtxtSCSecP_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSCSecP_2.ShortcutsEnabled = False
        Me.mtxtSCSecP_2.UnitText = "m"
        '
        'lblHWTSecP_2
        '
        Me.lblHWTSecP_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblHWTSecP_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblHWTSecP_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblHWTSecP_2.EnableCMS = False
        resources.ApplyResources(Me.lblHWTSecP_2, "lblHWTSecP_2")
        Me.lblHWTSecP_2.Name = "lblHWTSecP_2"
        Me.lblHWTSecP_2.TabStop = False
        Me.lblHWTSecP_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLWHSecP2_2
        '
        Me.lblLWHSecP2_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLWHSecP2_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblLWHSecP2_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblLWHSecP2_2.EnableCMS = False
        resources.ApplyResources(Me.lblLWHSecP2_2, "lblLWHSecP2_2")
        Me.lblLWHSecP2_2.Name = "lblLWHSecP2_2"
        Me.lblLWHSecP2_2.TabStop = False
        Me.lblLWHSecP2_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLWTSecP1_2
        '
        Me.lblLWTSecP1_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLWTSecP1_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblLWTSecP1_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblLWTSecP1_2.EnableCMS = False
        resources.ApplyResources(Me.lblLWTSecP1_2, "lblLWTSecP1_2")
        Me.lblLWTSecP1_2.Name = "lblLWTSecP1_2"
        Me.lblLWTSecP1_2.TabStop = False
        Me.lblLWTSecP1_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpHeightDifferences_2
        '
        Me.grpHeightDifferences_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpHeightDifferences_2.Controls.Add(Me.lblHUG2_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.lblLWH_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.lblHUG1_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHeightDiffLW2_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.lblHWH_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHeightDiffLW1_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtLWHeight2_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtLWHeight1_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHeightDiffHW2_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHeightDiffHW1_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHWHeight2_2)
        Me.grpHeightDifferences_2.Controls.Add(Me.mtxtHWHeight1_2)
        resources.ApplyResources(Me.grpHeightDifferences_2, "grpHeightDifferences_2")
        Me.grpHeightDifferences_2.Name = "grpHeightDifferences_2"
        Me.grpHeightDifferences_2.TabStop = False
        Me.grpHeightDifferences_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblHUG2_2
        '
        resources.ApplyResources(Me.lblHUG2_2, "lblHUG2_2")
        Me.lblHUG2_2.Name = "lblHUG2_2"
        '
        'lblLWH_2
        '
        resources.ApplyResources(Me.lblLWH_2, "lblLWH_2")
        Me.lblLWH_2.Name = "lblLWH_2"
        '
        'lblHUG1_2
        '
        resources.ApplyResources(Me.lblHUG1_2, "lblHUG1_2")
        Me.lblHUG1_2.Name = "lblHUG1_2"
        '
        'mtxtHeightDiffLW2_2
        '
        resources.ApplyResources(Me.mtxtHeightDiffLW2_2, "mtxtHeightDiffLW2_2")
        Me.mtxtHeightDiffLW2_2.MaxValue = 10.0R
        Me.mtxtHeightDiffLW2_2.MinValue = -10.0R
        Me.mtxtHeightDiffLW2_2.Name = "mtxtHeightDiffLW2_2"
        Me.mtxtHeightDiffLW2_2.Number = Nothing
        Me.mtxtHeightDiffLW2_2.PostDecimalDigits = 1
        Me.mtxtHeightDiffLW2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHeightDiffLW2_2.ShortcutsEnabled = False
        Me.mtxtHeightDiffLW2_2.UnitText = "m"
        '
        'lblHWH_2
        '
        resources.ApplyResources(Me.lblHWH_2, "lblHWH_2")
        Me.lblHWH_2.Name = "lblHWH_2"
        '
        'mtxtHeightDiffLW1_2
        '
        resources.ApplyResources(Me.mtxtHeightDiffLW1_2, "mtxtHeightDiffLW1_2")
        Me.mtxtHeightDiffLW1_2.MaxValue = 10.0R
        Me.mtxtHeightDiffLW1_2.MinValue = -10.0R
        Me.mtxtHeightDiffLW1_2.Name = "mtxtHeightDiffLW1_2"
        Me.mtxtHeightDiffLW1_2.Number = Nothing
        Me.mtxtHeightDiffLW1_2.PostDecimalDigits = 1
        Me.mtxtHeightDiffLW1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHeightDiffLW1_2.ShortcutsEnabled = False
        Me.mtxtHeightDiffLW1_2.UnitText = "m"
        '
        'mtxtLWHeight2_2
        '
        resources.ApplyResources(Me.mtxtLWHeight2_2, "mtxtLWHeight2_2")
        Me.mtxtLWHeight2_2.MaxValue = 10.0R
        Me.mtxtLWHeight2_2.MinValue = -10.0R
        Me.mtxtLWHeight2_2.Name = "mtxtLWHeight2_2"
        Me.mtxtLWHeight2_2.Number = Nothing
        Me.mtxtLWHeight2_2.PostDecimalDigits = 1
        Me.mtxtLWHeight2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWHeight2_2.ShortcutsEnabled = False
        Me.mtxtLWHeight2_2.UnitText = "m"
        '
        'mtxtLWHeight1_2
        '
        resources.ApplyResources(Me.mtxtLWHeight1_2, "mtxtLWHeight1_2")
        Me.mtxtLWHeight1_2.MaxValue = 10.0R
        Me.mtxtLWHeight1_2.MinValue = -10.0R
        Me.mtxtLWHeight1_2.Name = "mtxtLWHeight1_2"
        Me.mtxtLWHeight1_2.Number = Nothing
        Me.mtxtLWHeight1_2.PostDecimalDigits = 1
        Me.mtxtLWHeight1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWHeight1_2.ShortcutsEnabled = False
        Me.mtxtLWHeight1_2.UnitText = "m"
        '
        'mtxtHeightDiffHW2_2
        '
        resources.ApplyResources(Me.mtxtHeightDiffHW2_2, "mtxtHeightDiffHW2_2")
        Me.mtxtHeightDiffHW2_2.MaxValue = 10.0R
        Me.mtxtHeightDiffHW2_2.MinValue = -10.0R
        Me.mtxtHeightDiffHW2_2.Name = "mtxtHeightDiffHW2_2"
        Me.mtxtHeightDiffHW2_2.Number = Nothing
        Me.mtxtHeightDiffHW2_2.PostDecimalDigits = 1
        Me.mtxtHeightDiffHW2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHeightDiffHW2_2.ShortcutsEnabled = False
        Me.mtxtHeightDiffHW2_2.UnitText = "m"
        '
        'mtxtHeightDiffHW1_2
        '
        resources.ApplyResources(Me.mtxtHeightDiffHW1_2, "mtxtHeightDiffHW1_2")
        Me.mtxtHeightDiffHW1_2.MaxValue = 10.0R
        Me.mtxtHeightDiffHW1_2.MinValue = -10.0R
        Me.mtxtHeightDiffHW1_2.Name = "mtxtHeightDiffHW1_2"
        Me.mtxtHeightDiffHW1_2.Number = Nothing
        Me.mtxtHeightDiffHW1_2.PostDecimalDigits = 1
        Me.mtxtHeightDiffHW1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHeightDiffHW1_2.ShortcutsEnabled = False
        Me.mtxtHeightDiffHW1_2.UnitText = "m"
        '
        'mtxtHWHeight2_2
        '
        resources.ApplyResources(Me.mtxtHWHeight2_2, "mtxtHWHeight2_2")
        Me.mtxtHWHeight2_2.MaxValue = 25.0R
        Me.mtxtHWHeight2_2.MinValue = 0.0R
        Me.mtxtHWHeight2_2.Name = "mtxtHWHeight2_2"
        Me.mtxtHWHeight2_2.Number = Nothing
        Me.mtxtHWHeight2_2.PostDecimalDigits = 1
        Me.mtxtHWHeight2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWHeight2_2.ShortcutsEnabled = False
        Me.mtxtHWHeight2_2.UnitText = "m"
        '
        'mtxtHWHeight1_2
        '
        resources.ApplyResources(Me.mtxtHWHeight1_2, "mtxtHWHeight1_2")
        Me.mtxtHWHeight1_2.MaxValue = 25.0R
        Me.mtxtHWHeight1_2.MinValue = 0.0R
        Me.mtxtHWHeight1_2.Name = "mtxtHWHeight1_2"
        Me.mtxtHWHeight1_2.Number = Nothing
        Me.mtxtHWHeight1_2.PostDecimalDigits = 1
        Me.mtxtHWHeight1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWHeight1_2.ShortcutsEnabled = False
        Me.mtxtHWHeight1_2.UnitText = "m"
        '
        'grpTimeDifferences_2
        '
        Me.grpTimeDifferences_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpTimeDifferences_2.Controls.Add(Me.lblZUG2_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.lblZUG1_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.mtxtTimeDiffLW2_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.mtxtTimeDiffLW1_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.cbxLWTime2_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.cbxLWTime1_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.mtxtTimeDiffHW2_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.mtxtTimeDiffHW1_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.cbxHWTime2_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.cbxHWTime1_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.lblNWZ_2)
        Me.grpTimeDifferences_2.Controls.Add(Me.lblHW_2)
        resources.ApplyResources(Me.grpTimeDifferences_2, "grpTimeDifferences_2")
        Me.grpTimeDifferences_2.Name = "grpTimeDifferences_2"
        Me.grpTimeDifferences_2.TabStop = False
        Me.grpTimeDifferences_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblZUG2_2
        '
        resources.ApplyResources(Me.lblZUG2_2, "lblZUG2_2")
        Me.lblZUG2_2.Name = "lblZUG2_2"
        '
        'lblZUG1_2
        '
        resources.ApplyResources(Me.lblZUG1_2, "lblZUG1_2")
        Me.lblZUG1_2.Name = "lblZUG1_2"
        '
        'mtxtTimeDiffLW2_2
        '
        resources.ApplyResources(Me.mtxtTimeDiffLW2_2, "mtxtTimeDiffLW2_2")
        Me.mtxtTimeDiffLW2_2.MaxValue = System.TimeSpan.Parse("12:00:00")
        Me.mtxtTimeDiffLW2_2.MinValue = System.TimeSpan.Parse("-12:00:00")
        Me.mtxtTimeDiffLW2_2.Name = "mtxtTimeDiffLW2_2"
        Me.mtxtTimeDiffLW2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtTimeDiffLW2_2.ShortcutsEnabled = False
        Me.mtxtTimeDiffLW2_2.TimeSpan = Nothing
        '
        'mtxtTimeDiffLW1_2
        '
        resources.ApplyResources(Me.mtxtTimeDiffLW1_2, "mtxtTimeDiffLW1_2")
        Me.mtxtTimeDiffLW1_2.MaxValue = System.TimeSpan.Parse("12:00:00")
        Me.mtxtTimeDiffLW1_2.MinValue = System.TimeSpan.Parse("-12:00:00")
        Me.mtxtTimeDiffLW1_2.Name = "mtxtTimeDiffLW1_2"
        Me.mtxtTimeDiffLW1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtTimeDiffLW1_2.ShortcutsEnabled = False
        Me.mtxtTimeDiffLW1_2.TimeSpan = Nothing
        '
        'cbxLWTime2_2
        '
        Me.cbxLWTime2_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxLWTime2_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxLWTime2_2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxLWTime2_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbxLWTime2_2, "cbxLWTime2_2")
        Me.cbxLWTime2_2.FormattingEnabled = True
        Me.cbxLWTime2_2.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxLWTime2_2.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxLWTime2_2.Name = "cbxLWTime2_2"
        Me.cbxLWTime2_2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'cbxLWTime1_2
        '
        Me.cbxLWTime1_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxLWTime1_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxLWTime1_2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxLWTime1_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbxLWTime1_2, "cbxLWTime1_2")
        Me.cbxLWTime1_2.FormattingEnabled = True
        Me.cbxLWTime1_2.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxLWTime1_2.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxLWTime1_2.Name = "cbxLWTime1_2"
        Me.cbxLWTime1_2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'mtxtTimeDiffHW2_2
        '
        resources.ApplyResources(Me.mtxtTimeDiffHW2_2, "mtxtTimeDiffHW2_2")
        Me.mtxtTimeDiffHW2_2.MaxValue = System.TimeSpan.Parse("12:00:00")
        Me.mtxtTimeDiffHW2_2.MinValue = System.TimeSpan.Parse("-12:00:00")
        Me.mtxtTimeDiffHW2_2.Name = "mtxtTimeDiffHW2_2"
        Me.mtxtTimeDiffHW2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtTimeDiffHW2_2.ShortcutsEnabled = False
        Me.mtxtTimeDiffHW2_2.TimeSpan = Nothing
        '
        'mtxtTimeDiffHW1_2
        '
        resources.ApplyResources(Me.mtxtTimeDiffHW1_2, "mtxtTimeDiffHW1_2")
        Me.mtxtTimeDiffHW1_2.MaxValue = System.TimeSpan.Parse("12:00:00")
        Me.mtxtTimeDiffHW1_2.MinValue = System.TimeSpan.Parse("-12:00:00")
        Me.mtxtTimeDiffHW1_2.Name = "mtxtTimeDiffHW1_2"
        Me.mtxtTimeDiffHW1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtTimeDiffHW1_2.ShortcutsEnabled = False
        Me.mtxtTimeDiffHW1_2.TimeSpan = Nothing
        '
        'cbxHWTime2_2
        '
        Me.cbxHWTime2_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxHWTime2_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxHWTime2_2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxHWTime2_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbxHWTime2_2, "cbxHWTime2_2")
        Me.cbxHWTime2_2.FormattingEnabled = True
        Me.cbxHWTime2_2.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxHWTime2_2.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxHWTime2_2.Name = "cbxHWTime2_2"
        Me.cbxHWTime2_2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'cbxHWTime1_2
        '
        Me.cbxHWTime1_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxHWTime1_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxHWTime1_2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxHWTime1_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbxHWTime1_2, "cbxHWTime1_2")
        Me.cbxHWTime1_2.FormattingEnabled = True
        Me.cbxHWTime1_2.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxHWTime1_2.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxHWTime1_2.Name = "cbxHWTime1_2"
        Me.cbxHWTime1_2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lblNWZ_2
        '
        resources.ApplyResources(Me.lblNWZ_2, "lblNWZ_2")
        Me.lblNWZ_2.Name = "lblNWZ_2"
        '
        'lblHW_2
        '
        resources.ApplyResources(Me.lblHW_2, "lblHW_2")
        Me.lblHW_2.Name = "lblHW_2"
        '
        'grpStandardPort_2
        '
        Me.grpStandardPort_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpStandardPort_2.Controls.Add(Me.mtxtLWTStP2_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtHWTStP_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtLWTStP1_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblSCStP_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtSCStP_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtLWHStP2_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtHWHStP_2)
        Me.grpStandardPort_2.Controls.Add(Me.mtxtLWHStP1_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblNWZBO1_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblHWZBO_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblNWZBO2_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblNWHBO1_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblHWHBO_2)
        Me.grpStandardPort_2.Controls.Add(Me.lblNWHBO2_2)
        resources.ApplyResources(Me.grpStandardPort_2, "grpStandardPort_2")
        Me.grpStandardPort_2.Name = "grpStandardPort_2"
        Me.grpStandardPort_2.TabStop = False
        Me.grpStandardPort_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtLWTStP2_2
        '
        resources.ApplyResources(Me.mtxtLWTStP2_2, "mtxtLWTStP2_2")
        Me.mtxtLWTStP2_2.HasSign = False
        Me.mtxtLWTStP2_2.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtLWTStP2_2.Name = "mtxtLWTStP2_2"
        Me.mtxtLWTStP2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWTStP2_2.ShortcutsEnabled = False
        Me.mtxtLWTStP2_2.TimeSpan = Nothing
        '
        'mtxtHWTStP_2
        '
        resources.ApplyResources(Me.mtxtHWTStP_2, "mtxtHWTStP_2")
        Me.mtxtHWTStP_2.HasSign = False
        Me.mtxtHWTStP_2.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtHWTStP_2.Name = "mtxtHWTStP_2"
        Me.mtxtHWTStP_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWTStP_2.ShortcutsEnabled = False
        Me.mtxtHWTStP_2.TimeSpan = Nothing
        '
        'mtxtLWTStP1_2
        '
        resources.ApplyResources(Me.mtxtLWTStP1_2, "mtxtLWTStP1_2")
        Me.mtxtLWTStP1_2.HasSign = False
        Me.mtxtLWTStP1_2.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtLWTStP1_2.Name = "mtxtLWTStP1_2"
        Me.mtxtLWTStP1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWTStP1_2.ShortcutsEnabled = False
        Me.mtxtLWTStP1_2.TimeSpan = Nothing
        '
        'lblSCStP_2
        '
        resources.ApplyResources(Me.lblSCStP_2, "lblSCStP_2")
        Me.lblSCStP_2.Name = "lblSCStP_2"
        '
        'mtxtSCStP_2
        '
        resources.ApplyResources(Me.mtxtSCStP_2, "mtxtSCStP_2")
        Me.mtxtSCStP_2.MaxValue = 1.0R
        Me.mtxtSCStP_2.MinValue = -1.0R
        Me.mtxtSCStP_2.Name = "mtxtSCStP_2"
        Me.mtxtSCStP_2.Number = Nothing
        Me.mtxtSCStP_2.PostDecimalDigits = 1
        Me.mtxtSCStP_2.PreDecimalDigits = 1
        Me.mtxtSCStP_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSCStP_2.ShortcutsEnabled = False
        Me.mtxtSCStP_2.UnitText = "m"
        '
        'mtxtLWHStP2_2
        '
        resources.ApplyResources(Me.mtxtLWHStP2_2, "mtxtLWHStP2_2")
        Me.mtxtLWHStP2_2.MaxValue = 10.0R
        Me.mtxtLWHStP2_2.MinValue = -10.0R
        Me.mtxtLWHStP2_2.Name = "mtxtLWHStP2_2"
        Me.mtxtLWHStP2_2.Number = Nothing
        Me.mtxtLWHStP2_2.PostDecimalDigits = 1
        Me.mtxtLWHStP2_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWHStP2_2.ShortcutsEnabled = False
        Me.mtxtLWHStP2_2.UnitText = "m"
        '
        'mtxtHWHStP_2
        '
        resources.ApplyResources(Me.mtxtHWHStP_2, "mtxtHWHStP_2")
        Me.mtxtHWHStP_2.MaxValue = 25.0R
        Me.mtxtHWHStP_2.MinValue = 0.0R
        Me.mtxtHWHStP_2.Name = "mtxtHWHStP_2"
        Me.mtxtHWHStP_2.Number = Nothing
        Me.mtxtHWHStP_2.PostDecimalDigits = 1
        Me.mtxtHWHStP_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtHWHStP_2.ShortcutsEnabled = False
        Me.mtxtHWHStP_2.UnitText = "m"
        '
        'mtxtLWHStP1_2
        '
        resources.ApplyResources(Me.mtxtLWHStP1_2, "mtxtLWHStP1_2")
        Me.mtxtLWHStP1_2.MaxValue = 10.0R
        Me.mtxtLWHStP1_2.MinValue = -10.0R
        Me.mtxtLWHStP1_2.Name = "mtxtLWHStP1_2"
        Me.mtxtLWHStP1_2.Number = Nothing
        Me.mtxtLWHStP1_2.PostDecimalDigits = 1
        Me.mtxtLWHStP1_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLWHStP1_2.ShortcutsEnabled = False
        Me.mtxtLWHStP1_2.UnitText = "m"
        '
        'lblNWZBO1_2
        '
        resources.ApplyResources(Me.lblNWZBO1_2, "lblNWZBO1_2")
        Me.lblNWZBO1_2.Name = "lblNWZBO1_2"
        '
        'lblHWZBO_2
        '
        resources.ApplyResources(Me.lblHWZBO_2, "lblHWZBO_2")
        Me.lblHWZBO_2.Name = "lblHWZBO_2"
        '
        'lblNWZBO2_2
        '
        resources.ApplyResources(Me.lblNWZBO2_2, "lblNWZBO2_2")
        Me.lblNWZBO2_2.Name = "lblNWZBO2_2"
        '
        'lblNWHBO1_2
        '
        resources.ApplyResources(Me.lblNWHBO1_2, "lblNWHBO1_2")
        Me.lblNWHBO1_2.Name = "lblNWHBO1_2"
        '
        'lblHWHBO_2
        '
        resources.ApplyResources(Me.lblHWHBO_2, "lblHWHBO_2")
        Me.lblHWHBO_2.Name = "lblHWHBO_2"
        '
        'lblNWHBO2_2
        '
        resources.ApplyResources(Me.lblNWHBO2_2, "lblNWHBO2_2")
        Me.lblNWHBO2_2.Name = "lblNWHBO2_2"
        '
        'tabPrediction
        '
        Me.tabPrediction.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrediction.Controls.Add(Me.lblMoonSymbol_3)
        Me.tabPrediction.Controls.Add(Me.lblInfo_3)
        Me.tabPrediction.Controls.Add(Me.TableLayoutPanel_3)
        Me.tabPrediction.Controls.Add(Me.btnOsm_3)
        Me.tabPrediction.Controls.Add(Me.lblPosition_3)
        Me.tabPrediction.Controls.Add(Me.rbtPlot_3)
        Me.tabPrediction.Controls.Add(Me.rbtHighLow_3)
        Me.tabPrediction.Controls.Add(Me.lblDate_3)
        Me.tabPrediction.Controls.Add(Me.cbxStation_3)
        Me.tabPrediction.Controls.Add(Me.lblStation_3)
        Me.tabPrediction.Controls.Add(Me.cbxRegion_3)
        Me.tabPrediction.Controls.Add(Me.lblRegion_3)
        Me.tabPrediction.Controls.Add(Me.mtxtDate_3)
        resources.ApplyResources(Me.tabPrediction, "tabPrediction")
        Me.tabPrediction.Name = "tabPrediction"
        '
        'lblMoonSymbol_3
        '
        resources.ApplyResources(Me.lblMoonSymbol_3, "lblMoonSymbol_3")
        Me.lblMoonSymbol_3.Name = "lblMoonSymbol_3"
        '
        'lblInfo_3
        '
        Me.lblInfo_3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lblInfo_3, "lblInfo_3")
        Me.lblInfo_3.Name = "lblInfo_3"
        '
        'TableLayoutPanel_3
        '
        resources.ApplyResources(Me.TableLayoutPanel_3, "TableLayoutPanel_3")
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_12, 3, 5)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_9, 2, 5)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_6, 1, 5)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_3, 0, 5)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_11, 3, 3)
        Me.TableLayoutPanel_3.Controls.Add(Me.lblRemarks_3, 0, 6)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_8, 2, 3)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_5, 1, 3)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_2, 0, 3)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_10, 3, 1)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_7, 2, 1)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_12, 3, 4)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_9, 2, 4)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_6, 1, 4)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_3, 0, 4)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_11, 3, 2)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_8, 2, 2)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_5, 1, 2)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_2, 0, 2)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_10, 3, 0)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_7, 2, 0)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_4, 1, 1)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_4, 1, 0)
        Me.TableLayoutPanel_3.Controls.Add(Me.lbl3_1, 0, 0)
        Me.TableLayoutPanel_3.Controls.Add(Me.rtxt3_1, 0, 1)
        Me.TableLayoutPanel_3.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel_3.Name = "TableLayoutPanel_3"
        '
        'rtxt3_12
        '
        Me.rtxt3_12.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_12.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_12, "rtxt3_12")
        Me.rtxt3_12.Name = "rtxt3_12"
        Me.rtxt3_12.ReadOnly = True
        Me.rtxt3_12.ShortcutsEnabled = False
        Me.rtxt3_12.TabStop = False
        '
        'rtxt3_9
        '
        Me.rtxt3_9.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_9.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_9, "rtxt3_9")
        Me.rtxt3_9.Name = "rtxt3_9"
        Me.rtxt3_9.ReadOnly = True
        Me.rtxt3_9.ShortcutsEnabled = False
        Me.rtxt3_9.TabStop = False
        '
        'rtxt3_6
        '
        Me.rtxt3_6.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_6.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_6, "rtxt3_6")
        Me.rtxt3_6.Name = "rtxt3_6"
        Me.rtxt3_6.ReadOnly = True
        Me.rtxt3_6.ShortcutsEnabled = False
        Me.rtxt3_6.TabStop = False
        '
        'rtxt3_3
        '
        Me.rtxt3_3.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_3, "rtxt3_3")
        Me.rtxt3_3.Name = "rtxt3_3"
        Me.rtxt3_3.ReadOnly = True
        Me.rtxt3_3.ShortcutsEnabled = False
        Me.rtxt3_3.TabStop = False
        '
        'rtxt3_11
        '
        Me.rtxt3_11.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_11.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_11, "rtxt3_11")
        Me.rtxt3_11.Name = "rtxt3_11"
        Me.rtxt3_11.ReadOnly = True
        Me.rtxt3_11.ShortcutsEnabled = False
        Me.rtxt3_11.TabStop = False
        '
        'lblRemarks_3
        '
        resources.ApplyResources(Me.lblRemarks_3, "lblRemarks_3")
        Me.TableLayoutPanel_3.SetColumnSpan(Me.lblRemarks_3, 4)
        Me.lblRemarks_3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblRemarks_3.Name = "lblRemarks_3"
        '
        'rtxt3_8
        '
        Me.rtxt3_8.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_8.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_8, "rtxt3_8")
        Me.rtxt3_8.Name = "rtxt3_8"
        Me.rtxt3_8.ReadOnly = True
        Me.rtxt3_8.ShortcutsEnabled = False
        Me.rtxt3_8.TabStop = False
        '
        'rtxt3_5
        '
        Me.rtxt3_5.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_5.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_5, "rtxt3_5")
        Me.rtxt3_5.Name = "rtxt3_5"
        Me.rtxt3_5.ReadOnly = True
        Me.rtxt3_5.ShortcutsEnabled = False
        Me.rtxt3_5.TabStop = False
        '
        'rtxt3_2
        '
        Me.rtxt3_2.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_2, "rtxt3_2")
        Me.rtxt3_2.Name = "rtxt3_2"
        Me.rtxt3_2.ReadOnly = True
        Me.rtxt3_2.ShortcutsEnabled = False
        Me.rtxt3_2.TabStop = False
        '
        'rtxt3_10
        '
        Me.rtxt3_10.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_10.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_10, "rtxt3_10")
        Me.rtxt3_10.Name = "rtxt3_10"
        Me.rtxt3_10.ReadOnly = True
        Me.rtxt3_10.ShortcutsEnabled = False
        Me.rtxt3_10.TabStop = False
        '
        'rtxt3_7
        '
        Me.rtxt3_7.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_7.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_7, "rtxt3_7")
        Me.rtxt3_7.Name = "rtxt3_7"
        Me.rtxt3_7.ReadOnly = True
        Me.rtxt3_7.ShortcutsEnabled = False
        Me.rtxt3_7.TabStop = False
        '
        'lbl3_12
        '
        resources.ApplyResources(Me.lbl3_12, "lbl3_12")
        Me.lbl3_12.Name = "lbl3_12"
        Me.lbl3_12.TabStop = False
        '
        'lbl3_9
        '
        resources.ApplyResources(Me.lbl3_9, "lbl3_9")
        Me.lbl3_9.Name = "lbl3_9"
        Me.lbl3_9.TabStop = False
        '
        'lbl3_6
        '
        resources.ApplyResources(Me.lbl3_6, "lbl3_6")
        Me.lbl3_6.Name = "lbl3_6"
        Me.lbl3_6.TabStop = False
        '
        'lbl3_3
        '
        resources.ApplyResources(Me.lbl3_3, "lbl3_3")
        Me.lbl3_3.Name = "lbl3_3"
        Me.lbl3_3.TabStop = False
        '
        'lbl3_11
        '
        resources.ApplyResources(Me.lbl3_11, "lbl3_11")
        Me.lbl3_11.Name = "lbl3_11"
        Me.lbl3_11.TabStop = False
        '
        'lbl3_8
        '
        resources.ApplyResources(Me.lbl3_8, "lbl3_8")
        Me.lbl3_8.Name = "lbl3_8"
        Me.lbl3_8.TabStop = False
        '
        'lbl3_5
        '
        resources.ApplyResources(Me.lbl3_5, "lbl3_5")
        Me.lbl3_5.Name = "lbl3_5"
        Me.lbl3_5.TabStop = False
        '
        'lbl3_2
        '
        resources.ApplyResources(Me.lbl3_2, "lbl3_2")
        Me.lbl3_2.Name = "lbl3_2"
        Me.lbl3_2.TabStop = False
        '
        'lbl3_10
        '
        resources.ApplyResources(Me.lbl3_10, "lbl3_10")
        Me.lbl3_10.Name = "lbl3_10"
        Me.lbl3_10.TabStop = False
        '
        'lbl3_7
        '
        resources.ApplyResources(Me.lbl3_7, "lbl3_7")
        Me.lbl3_7.Name = "lbl3_7"
        Me.lbl3_7.TabStop = False
        '
        'rtxt3_4
        '
        Me.rtxt3_4.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_4.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_4, "rtxt3_4")
        Me.rtxt3_4.Name = "rtxt3_4"
        Me.rtxt3_4.ReadOnly = True
        Me.rtxt3_4.ShortcutsEnabled = False
        Me.rtxt3_4.TabStop = False
        '
        'lbl3_4
        '
        resources.ApplyResources(Me.lbl3_4, "lbl3_4")
        Me.lbl3_4.Name = "lbl3_4"
        Me.lbl3_4.TabStop = False
        '
        'lbl3_1
        '
        resources.ApplyResources(Me.lbl3_1, "lbl3_1")
        Me.lbl3_1.Name = "lbl3_1"
        Me.lbl3_1.TabStop = False
        '
        'rtxt3_1
        '
        Me.rtxt3_1.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt3_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.rtxt3_1, "rtxt3_1")
        Me.rtxt3_1.Name = "rtxt3_1"
        Me.rtxt3_1.ReadOnly = True
        Me.rtxt3_1.ShortcutsEnabled = False
        Me.rtxt3_1.TabStop = False
        '
        'btnOsm_3
        '
        resources.ApplyResources(Me.btnOsm_3, "btnOsm_3")
        Me.btnOsm_3.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm_3.Name = "btnOsm_3"
        Me.btnOsm_3.UseVisualStyleBackColor = True
        '
        'lblPosition_3
        '
        resources.ApplyResources(Me.lblPosition_3, "lblPosition_3")
        Me.lblPosition_3.Name = "lblPosition_3"
        '
        'rbtPlot_3
        '
        resources.ApplyResources(Me.rbtPlot_3, "rbtPlot_3")
        Me.rbtPlot_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtPlot_3.Name = "rbtPlot_3"
        Me.rbtPlot_3.UseVisualStyleBackColor = True
        '
        'rbtHighLow_3
        '
        resources.ApplyResources(Me.rbtHighLow_3, "rbtHighLow_3")
        Me.rbtHighLow_3.Checked = True
        Me.rbtHighLow_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtHighLow_3.Name = "rbtHighLow_3"
        Me.rbtHighLow_3.TabStop = True
        Me.rbtHighLow_3.UseVisualStyleBackColor = True
        '
        'lblDate_3
        '
        resources.ApplyResources(Me.lblDate_3, "lblDate_3")
        Me.lblDate_3.Name = "lblDate_3"
        '
        'cbxStation_3
        '
        Me.cbxStation_3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxStation_3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxStation_3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxStation_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStation_3.FormattingEnabled = True
        resources.ApplyResources(Me.cbxStation_3, "cbxStation_3")
        Me.cbxStation_3.ItemAlternateBackColor = System.Drawing.SystemColors.Window
        Me.cbxStation_3.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxStation_3.Name = "cbxStation_3"
        Me.cbxStation_3.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'lblStation_3
        '
        resources.ApplyResources(Me.lblStation_3, "lblStation_3")
        Me.lblStation_3.Name = "lblStation_3"
        '
        'cbxRegion_3
        '
        Me.cbxRegion_3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxRegion_3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxRegion_3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxRegion_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRegion_3.FormattingEnabled = True
        resources.ApplyResources(Me.cbxRegion_3, "cbxRegion_3")
        Me.cbxRegion_3.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxRegion_3.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxRegion_3.Name = "cbxRegion_3"
        Me.cbxRegion_3.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'lblRegion_3
        '
        resources.ApplyResources(Me.lblRegion_3, "lblRegion_3")
        Me.lblRegion_3.Name = "lblRegion_3"
        '
        'mtxtDate_3
        '
        Me.mtxtDate_3.Date = Nothing
        resources.ApplyResources(Me.mtxtDate_3, "mtxtDate_3")
        Me.mtxtDate_3.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 999)
        Me.mtxtDate_3.Name = "mtxtDate_3"
        Me.mtxtDate_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDate_3.ShortcutsEnabled = False
        '
        'TideForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "TideForm"
        Me.ShowInTaskbar = False
        Me.TabControl.ResumeLayout(False)
        Me.tabRuleOfTwelfths.ResumeLayout(False)
        Me.tabRuleOfTwelfths.PerformLayout()
        Me.tabATT.ResumeLayout(False)
        Me.grpSecondaryPort_2.ResumeLayout(False)
        Me.grpSecondaryPort_2.PerformLayout()
        Me.grpHeightDifferences_2.ResumeLayout(False)
        Me.grpHeightDifferences_2.PerformLayout()
        Me.grpTimeDifferences_2.ResumeLayout(False)
        Me.grpTimeDifferences_2.PerformLayout()
        Me.grpStandardPort_2.ResumeLayout(False)
        Me.grpStandardPort_2.PerformLayout()
        Me.tabPrediction.ResumeLayout(False)
        Me.tabPrediction.PerformLayout()
        Me.TableLayoutPanel_3.ResumeLayout(False)
        Me.TableLayoutPanel_3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabRuleOfTwelfths As TabPage
    Friend WithEvents tabATT As TabPage
    Friend WithEvents mtxtLWH1_1 As NavTools.ccNumBox
    Friend WithEvents lblNW2_1 As Label
    Friend WithEvents mtxtLWH2_1 As NavTools.ccNumBox
    Friend WithEvents lblNW1_1 As Label
    Friend WithEvents lblHW_1 As Label
    Friend WithEvents mtxtHWH_1 As NavTools.ccNumBox
    Friend WithEvents btnCalc_1 As Button
    Friend WithEvents lblTS2_1 As NavTools.ccLabel
    Friend WithEvents lblTS3_1 As NavTools.ccLabel
    Friend WithEvents lblTS1_1 As NavTools.ccLabel
    Friend WithEvents lblTS5_1 As NavTools.ccLabel
    Friend WithEvents lblTS4_1 As NavTools.ccLabel
    Friend WithEvents lblTF5_1 As NavTools.ccLabel
    Friend WithEvents lblTF4_1 As NavTools.ccLabel
    Friend WithEvents lblTF2_1 As NavTools.ccLabel
    Friend WithEvents lblTF3_1 As NavTools.ccLabel
    Friend WithEvents lblTF1_1 As NavTools.ccLabel
    Friend WithEvents lblInfo_1 As Label
    Friend WithEvents lblLWText_1 As Label
    Friend WithEvents lblHWText_1 As Label
    Friend WithEvents lblFlood_1 As Label
    Friend WithEvents lblEbb_1 As Label
    Friend WithEvents TabControl As ccTabControl
    Friend WithEvents mtxtLWHeight2_2 As NavTools.ccNumBox
    Friend WithEvents mtxtLWHeight1_2 As NavTools.ccNumBox
    Friend WithEvents lblNWZ_2 As Label
    Friend WithEvents mtxtHWHeight2_2 As NavTools.ccNumBox
    Friend WithEvents mtxtHWHeight1_2 As NavTools.ccNumBox
    Friend WithEvents lblHW_2 As Label
    Friend WithEvents lblSCStP_2 As Label
    Friend WithEvents mtxtSCStP_2 As NavTools.ccNumBox
    Friend WithEvents mtxtLWHStP2_2 As NavTools.ccNumBox
    Friend WithEvents mtxtHWHStP_2 As NavTools.ccNumBox
    Friend WithEvents lblNWHBO2_2 As Label
    Friend WithEvents lblHWHBO_2 As Label
    Friend WithEvents lblNWHBO1_2 As Label
    Friend WithEvents mtxtLWHStP1_2 As NavTools.ccNumBox
    Friend WithEvents lblNWZBO2_2 As Label
    Friend WithEvents lblHWZBO_2 As Label
    Friend WithEvents lblNWZBO1_2 As Label
    Friend WithEvents lblLWHSecP2_2 As NavTools.ccLabel
    Friend WithEvents lblHWHSecP_2 As NavTools.ccLabel
    Friend WithEvents lblLWHSecP1_2 As NavTools.ccLabel
    Friend WithEvents lblHWTSecP_2 As NavTools.ccLabel
    Friend WithEvents lblLWTSecP1_2 As NavTools.ccLabel
    Friend WithEvents mtxtSCSecP_2 As NavTools.ccNumBox
    Friend WithEvents lblLWTSecP2_2 As NavTools.ccLabel
    Friend WithEvents mtxtHeightDiffLW2_2 As NavTools.ccNumBox
    Friend WithEvents mtxtHeightDiffLW1_2 As NavTools.ccNumBox
    Friend WithEvents mtxtHeightDiffHW2_2 As NavTools.ccNumBox
    Friend WithEvents mtxtHeightDiffHW1_2 As NavTools.ccNumBox
    Friend WithEvents grpTimeDifferences_2 As NavTools.ccGroupBox
    Friend WithEvents grpStandardPort_2 As NavTools.ccGroupBox
    Friend WithEvents grpSecondaryPort_2 As NavTools.ccGroupBox
    Friend WithEvents grpHeightDifferences_2 As NavTools.ccGroupBox
    Friend WithEvents lblLWH_2 As Label
    Friend WithEvents lblHWH_2 As Label
    Friend WithEvents lblSCAO_2 As Label
    Friend WithEvents lblNWZAO1_2 As Label
    Friend WithEvents lblHWZAO_2 As Label
    Friend WithEvents lblNWZAO2_2 As Label
    Friend WithEvents lblNWHAO1_2 As Label
    Friend WithEvents lblHWHAO_2 As Label
    Friend WithEvents lblNWHAO2_2 As Label

    Friend WithEvents mtxtLWTStP1_2 As ccTimeSpanBox
    Friend WithEvents mtxtLWT2_1 As ccTimeSpanBox
    Friend WithEvents mtxtHWT_1 As ccTimeSpanBox
    Friend WithEvents mtxtLWT1_1 As ccTimeSpanBox
    Friend WithEvents mtxtHWTStP_2 As ccTimeSpanBox
    Friend WithEvents mtxtLWTStP2_2 As ccTimeSpanBox
    Friend WithEvents cbxHWTime1_2 As ccComboBox
    Friend WithEvents cbxHWTime2_2 As ccComboBox
    Friend WithEvents mtxtTimeDiffHW2_2 As ccTimeSpanBox
    Friend WithEvents mtxtTimeDiffHW1_2 As ccTimeSpanBox
    Friend WithEvents mtxtTimeDiffLW2_2 As ccTimeSpanBox
    Friend WithEvents mtxtTimeDiffLW1_2 As ccTimeSpanBox
    Friend WithEvents cbxLWTime2_2 As ccComboBox
    Friend WithEvents cbxLWTime1_2 As ccComboBox
    Friend WithEvents lblHUG2_2 As Label
    Friend WithEvents lblHUG1_2 As Label
    Friend WithEvents lblZUG2_2 As Label
    Friend WithEvents lblZUG1_2 As Label
    Friend WithEvents btnCalc_2 As Button
    Friend WithEvents btnGoOn_1 As Button
    Friend WithEvents btnGoOn_2 As Button
    Friend WithEvents rtxtHeight_2 As ccLabelRtxt
    Friend WithEvents rtxtTime_2 As ccLabelRtxt
    Friend WithEvents btnRuleOfTwelfth_2 As Button
    Friend WithEvents tabPrediction As TabPage
    Friend WithEvents lblDate_3 As Label
    Friend WithEvents cbxStation_3 As ccComboBox
    Friend WithEvents lblStation_3 As Label
    Friend WithEvents cbxRegion_3 As ccComboBox
    Friend WithEvents lblRegion_3 As Label
    Friend WithEvents mtxtDate_3 As ccDateBox
    Friend WithEvents rbtPlot_3 As RadioButton
    Friend WithEvents rbtHighLow_3 As RadioButton
    Friend WithEvents lblInfo_3 As Label
    Friend WithEvents lblRemarks_3 As Label
    Friend WithEvents lblPosition_3 As Label
    Friend WithEvents btnOsm_3 As Button
    Friend WithEvents TableLayoutPanel_3 As TableLayoutPanel
    Friend WithEvents rtxt3_12 As RichTextBox
    Friend WithEvents rtxt3_9 As RichTextBox
    Friend WithEvents rtxt3_6 As RichTextBox
    Friend WithEvents rtxt3_3 As RichTextBox
    Friend WithEvents rtxt3_11 As RichTextBox
    Friend WithEvents rtxt3_8 As RichTextBox
    Friend WithEvents rtxt3_5 As RichTextBox
    Friend WithEvents rtxt3_2 As RichTextBox
    Friend WithEvents rtxt3_10 As RichTextBox
    Friend WithEvents rtxt3_7 As RichTextBox
    Friend WithEvents lbl3_12 As ccLabelTide
    Friend WithEvents lbl3_9 As ccLabelTide
    Friend WithEvents lbl3_6 As ccLabelTide
    Friend WithEvents lbl3_3 As ccLabelTide
    Friend WithEvents lbl3_11 As ccLabelTide
    Friend WithEvents lbl3_8 As ccLabelTide
    Friend WithEvents lbl3_5 As ccLabelTide
    Friend WithEvents lbl3_2 As ccLabelTide

End Class
