Partial Class DeadReckonForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeadReckonForm))
        Me.TabControl = New ccTabControl()
        Me.tabBesteck_1 = New System.Windows.Forms.TabPage()
        Me.btnOsm_1 = New System.Windows.Forms.Button()
        Me.grpResult_1 = New ccGroupBox()
        Me.lblLaengeZiel_1 = New ccLabel()
        Me.lblBreiteZiel_1 = New ccLabel()
        Me.lblETA_1 = New ccLabel()
        Me.lblE_1 = New System.Windows.Forms.Label()
        Me.lblLambdaZ_1 = New System.Windows.Forms.Label()
        Me.lblPhiZ_1 = New System.Windows.Forms.Label()
        Me.lblAnkunft_1 = New System.Windows.Forms.Label()
        Me.lblBreiteZ_1 = New System.Windows.Forms.Label()
        Me.lblLängeZ_1 = New System.Windows.Forms.Label()
        Me.grpStart_1 = New ccGroupBox()
        Me.lblLambdaS_1 = New System.Windows.Forms.Label()
        Me.mtxtLaengeStart_1 = New ccLonBox()
        Me.mtxtBreiteStart_1 = New ccLatBox()
        Me.lblLängeStart_1 = New System.Windows.Forms.Label()
        Me.lblBreiteStart_1 = New System.Windows.Forms.Label()
        Me.lblPhiS_1 = New System.Windows.Forms.Label()
        Me.grpOptions_1 = New ccGroupBox()
        Me.rbtSOG_TTG_1 = New System.Windows.Forms.RadioButton()
        Me.rbtDOG_1 = New System.Windows.Forms.RadioButton()
        Me.btnGoOn_1 = New System.Windows.Forms.Button()
        Me.btnCalc_1 = New System.Windows.Forms.Button()
        Me.grpData_1 = New ccGroupBox()
        Me.mtxtDist_1 = New ccNumBox()
        Me.lblDist_1 = New System.Windows.Forms.Label()
        Me.lblD_1 = New System.Windows.Forms.Label()
        Me.mtxtKurs_1 = New ccNumBox()
        Me.lblKurs_1 = New System.Windows.Forms.Label()
        Me.lblK_1 = New System.Windows.Forms.Label()
        Me.mtxtFahrt_1 = New ccNumBox()
        Me.lblFahrtdauer_1 = New System.Windows.Forms.Label()
        Me.lblF_1 = New System.Windows.Forms.Label()
        Me.mtxtStartzeit_1 = New ccTimeSpanBox()
        Me.lblStartzeit_1 = New System.Windows.Forms.Label()
        Me.mtxtFahrtdauer_1 = New ccTimeSpanBox()
        Me.lblFahrt_1 = New System.Windows.Forms.Label()
        Me.tabBesteck_2 = New System.Windows.Forms.TabPage()
        Me.btnOsm_2 = New System.Windows.Forms.Button()
        Me.grpResult_2 = New ccGroupBox()
        Me.lblETA_2 = New ccLabel()
        Me.lblDueG_2 = New ccLabel()
        Me.lblKueG_2 = New ccLabel()
        Me.lblE_2 = New System.Windows.Forms.Label()
        Me.lblAnkunft_2 = New System.Windows.Forms.Label()
        Me.lblK_2 = New System.Windows.Forms.Label()
        Me.lblKurs_2 = New System.Windows.Forms.Label()
        Me.lblD_2 = New System.Windows.Forms.Label()
        Me.lblDist_2 = New System.Windows.Forms.Label()
        Me.btnGoOn_2 = New System.Windows.Forms.Button()
        Me.btnCalc_2 = New System.Windows.Forms.Button()
        Me.grpOptions_2 = New ccGroupBox()
        Me.rbtWithSpeed_2 = New System.Windows.Forms.RadioButton()
        Me.rbtWithoutSpeed_2 = New System.Windows.Forms.RadioButton()
        Me.grpData_2 = New ccGroupBox()
        Me.lblF_2 = New System.Windows.Forms.Label()
        Me.lblStartzeit_2 = New System.Windows.Forms.Label()
        Me.lblFahrt_2 = New System.Windows.Forms.Label()
        Me.mtxtFahrt_2 = New ccNumBox()
        Me.mtxtStartzeit_2 = New ccTimeSpanBox()
        Me.grpZiel_2 = New ccGroupBox()
        Me.mtxtBreiteZiel_2 = New ccLatBox()
        Me.mtxtLaengeZiel_2 = New ccLonBox()
        Me.lblLaengeZ_2 = New System.Windows.Forms.Label()
        Me.lblBreiteZ_2 = New System.Windows.Forms.Label()
        Me.lblPhiZ_2 = New System.Windows.Forms.Label()
        Me.lblLambdaZ_2 = New System.Windows.Forms.Label()
        Me.grpStart_2 = New ccGroupBox()
        Me.lblBreiteS_2 = New System.Windows.Forms.Label()
        Me.mtxtBreiteStart_2 = New ccLatBox()
        Me.mtxtLaengeStart_2 = New ccLonBox()
        Me.lblLaengeS_2 = New System.Windows.Forms.Label()
        Me.lblPhiS_2 = New System.Windows.Forms.Label()
        Me.lblLambdaS_2 = New System.Windows.Forms.Label()
        Me.tabPassage = New System.Windows.Forms.TabPage()
        Me.btnOsm_3 = New System.Windows.Forms.Button()
        Me.grpResult_3 = New ccGroupBox()
        Me.lblETA_3 = New ccLabel()
        Me.lblDueG_3 = New ccLabel()
        Me.lblKueG_3 = New ccLabel()
        Me.lblE_3 = New System.Windows.Forms.Label()
        Me.lblAnkunft_3 = New System.Windows.Forms.Label()
        Me.lblK_3 = New System.Windows.Forms.Label()
        Me.lblKurs_3 = New System.Windows.Forms.Label()
        Me.lblD_3 = New System.Windows.Forms.Label()
        Me.lblDist_3 = New System.Windows.Forms.Label()
        Me.grpOptions3_2 = New ccGroupBox()
        Me.mtxtAbstand_3 = New ccNumBox()
        Me.lblA_3 = New System.Windows.Forms.Label()
        Me.rbtPort_3 = New System.Windows.Forms.RadioButton()
        Me.rbtStarboard_3 = New System.Windows.Forms.RadioButton()
        Me.btnGoOn_3 = New System.Windows.Forms.Button()
        Me.btnCalc_3 = New System.Windows.Forms.Button()
        Me.grpOptions3_1 = New ccGroupBox()
        Me.rbtWithSpeed_3 = New System.Windows.Forms.RadioButton()
        Me.rbtWithoutSpeed_3 = New System.Windows.Forms.RadioButton()
        Me.grpData_3 = New ccGroupBox()
        Me.lblF_3 = New System.Windows.Forms.Label()
        Me.lblStartzeit_3 = New System.Windows.Forms.Label()
        Me.lblFahrt_3 = New System.Windows.Forms.Label()
        Me.mtxtFahrt_3 = New ccNumBox()
        Me.mtxtStartzeit_3 = New ccTimeSpanBox()
        Me.grpZiel_3 = New ccGroupBox()
        Me.lblLambdaP_3 = New System.Windows.Forms.Label()
        Me.lblPhiP_3 = New System.Windows.Forms.Label()
        Me.lblBreiteP_3 = New System.Windows.Forms.Label()
        Me.lblLaengeP_3 = New System.Windows.Forms.Label()
        Me.mtxtLaengeZiel_3 = New ccLonBox()
        Me.mtxtBreiteZiel_3 = New ccLatBox()
        Me.grpStart_3 = New ccGroupBox()
        Me.lblLambdaS_3 = New System.Windows.Forms.Label()
        Me.mtxtBreiteStart_3 = New ccLatBox()
        Me.mtxtLaengeStart_3 = New ccLonBox()
        Me.lbllaengeS_3 = New System.Windows.Forms.Label()
        Me.lblBreiteS_3 = New System.Windows.Forms.Label()
        Me.lblPhiS_3 = New System.Windows.Forms.Label()
        Me.tabTreff = New System.Windows.Forms.TabPage()
        Me.btnOsm_4 = New System.Windows.Forms.Button()
        Me.grpZiel_4 = New ccGroupBox()
        Me.lblKZ_4 = New System.Windows.Forms.Label()
        Me.lblKursZ_4 = New System.Windows.Forms.Label()
        Me.lblFZ_4 = New System.Windows.Forms.Label()
        Me.lblFahrtZ_4 = New System.Windows.Forms.Label()
        Me.lblLambdaZ_4 = New System.Windows.Forms.Label()
        Me.lblPhiZ_4 = New System.Windows.Forms.Label()
        Me.lblBreiteZ_4 = New System.Windows.Forms.Label()
        Me.lblLaenge_4 = New System.Windows.Forms.Label()
        Me.mtxtKursZiel_4 = New ccNumBox()
        Me.mtxtFahrtZiel_4 = New ccNumBox()
        Me.mtxtLaengeZiel_4 = New ccLonBox()
        Me.mtxtBreiteZiel_4 = New ccLatBox()
        Me.grpStart_4 = New ccGroupBox()
        Me.lblFS_4 = New System.Windows.Forms.Label()
        Me.lblStartzeit_4 = New System.Windows.Forms.Label()
        Me.lblFahrtS_4 = New System.Windows.Forms.Label()
        Me.lblLambdaS_4 = New System.Windows.Forms.Label()
        Me.lblPhiS_4 = New System.Windows.Forms.Label()
        Me.lblBreiteS_4 = New System.Windows.Forms.Label()
        Me.lblLaengeS_4 = New System.Windows.Forms.Label()
        Me.mtxtFahrtEigen_4 = New ccNumBox()
        Me.mtxtStartzeit_4 = New ccTimeSpanBox()
        Me.mtxtLaengeStart_4 = New ccLonBox()
        Me.mtxtBreiteStart_4 = New ccLatBox()
        Me.btnCalc_4 = New System.Windows.Forms.Button()
        Me.grpResult_4 = New ccGroupBox()
        Me.lblETA_4 = New ccLabel()
        Me.lblDueG_4 = New ccLabel()
        Me.lblKueG_4 = New ccLabel()
        Me.lblKurs_4 = New System.Windows.Forms.Label()
        Me.lblK_4 = New System.Windows.Forms.Label()
        Me.lblDist_4 = New System.Windows.Forms.Label()
        Me.lblE_4 = New System.Windows.Forms.Label()
        Me.lblAnkunft_4 = New System.Windows.Forms.Label()
        Me.lblD_4 = New System.Windows.Forms.Label()
        Me.TabControl.SuspendLayout()
        Me.tabBesteck_1.SuspendLayout()
        Me.grpResult_1.SuspendLayout()
        Me.grpStart_1.SuspendLayout()
        Me.grpOptions_1.SuspendLayout()
        Me.grpData_1.SuspendLayout()
        Me.tabBesteck_2.SuspendLayout()
        Me.grpResult_2.SuspendLayout()
        Me.grpOptions_2.SuspendLayout()
        Me.grpData_2.SuspendLayout()
        Me.grpZiel_2.SuspendLayout()
        Me.grpStart_2.SuspendLayout()
        Me.tabPassage.SuspendLayout()
        Me.grpResult_3.SuspendLayout()
        Me.grpOptions3_2.SuspendLayout()
        Me.grpOptions3_1.SuspendLayout()
        Me.grpData_3.SuspendLayout()
        Me.grpZiel_3.SuspendLayout()
        Me.grpStart_3.SuspendLayout()
        Me.tabTreff.SuspendLayout()
        Me.grpZiel_4.SuspendLayout()
        Me.grpStart_4.SuspendLayout()
        Me.grpResult_4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabBesteck_1)
        Me.TabControl.Controls.Add(Me.tabBesteck_2)
        Me.TabControl.Controls.Add(Me.tabPassage)
        Me.TabControl.Controls.Add(Me.tabTreff)
        resources.ApplyResources(Me.TabControl, "TabControl")
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabStop = False
        '
        'tabBesteck_1
        '
        Me.tabBesteck_1.BackColor = System.Drawing.SystemColors.Control
        Me.tabBesteck_1.Controls.Add(Me.btnOsm_1)
        Me.tabBesteck_1.Controls.Add(Me.grpResult_1)
        Me.tabBesteck_1.Controls.Add(Me.grpStart_1)
        Me.tabBesteck_1.Controls.Add(Me.grpOptions_1)
        Me.tabBesteck_1.Controls.Add(Me.btnGoOn_1)
        Me.tabBesteck_1.Controls.Add(Me.btnCalc_1)
        Me.tabBesteck_1.Controls.Add(Me.grpData_1)
        resources.ApplyResources(Me.tabBesteck_1, "tabBesteck_1")
        Me.tabBesteck_1.Name = "tabBesteck_1"
        '
        'btnOsm_1
        '
        resources.ApplyResources(Me.btnOsm_1, "btnOsm_1")
        Me.btnOsm_1.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm_1.Name = "btnOsm_1"
        Me.btnOsm_1.UseVisualStyleBackColor = True
        '
        'grpResult_1
        '
        Me.grpResult_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpResult_1.Controls.Add(Me.lblLaengeZiel_1)
        Me.grpResult_1.Controls.Add(Me.lblBreiteZiel_1)
        Me.grpResult_1.Controls.Add(Me.lblETA_1)
        Me.grpResult_1.Controls.Add(Me.lblE_1)
        Me.grpResult_1.Controls.Add(Me.lblLambdaZ_1)
        Me.grpResult_1.Controls.Add(Me.lblPhiZ_1)
        Me.grpResult_1.Controls.Add(Me.lblAnkunft_1)
        Me.grpResult_1.Controls.Add(Me.lblBreiteZ_1)
        Me.grpResult_1.Controls.Add(Me.lblLängeZ_1)
        resources.ApplyResources(Me.grpResult_1, "grpResult_1")
        Me.grpResult_1.Name = "grpResult_1"
        Me.grpResult_1.TabStop = False
        Me.grpResult_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblLaengeZiel_1
        '
        Me.lblLaengeZiel_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLaengeZiel_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblLaengeZiel_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblLaengeZiel_1.EnableCMS = False
        resources.ApplyResources(Me.lblLaengeZiel_1, "lblLaengeZiel_1")
        Me.lblLaengeZiel_1.Name = "lblLaengeZiel_1"
        Me.lblLaengeZiel_1.TabStop = False
        Me.lblLaengeZiel_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBreiteZiel_1
        '
        Me.lblBreiteZiel_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblBreiteZiel_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblBreiteZiel_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblBreiteZiel_1.EnableCMS = False
        resources.ApplyResources(Me.lblBreiteZiel_1, "lblBreiteZiel_1")
        Me.lblBreiteZiel_1.Name = "lblBreiteZiel_1"
        Me.lblBreiteZiel_1.TabStop = False
        Me.lblBreiteZiel_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblETA_1
        '
        Me.lblETA_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblETA_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblETA_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblETA_1.EnableCMS = False
        resources.ApplyResources(Me.lblETA_1, "lblETA_1")
        Me.lblETA_1.Name = "lblETA_1"
        Me.lblETA_1.TabStop = False
        Me.lblETA_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblE_1
        '
        resources.ApplyResources(Me.lblE_1, "lblE_1")
        Me.lblE_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblE_1.Name = "lblE_1"
        '
        'lblLambdaZ_1
        '
        resources.ApplyResources(Me.lblLambdaZ_1, "lblLambdaZ_1")
        Me.lblLambdaZ_1.Name = "lblLambdaZ_1"
        '
        'lblPhiZ_1
        '
        resources.ApplyResources(Me.lblPhiZ_1, "lblPhiZ_1")
        Me.lblPhiZ_1.Name = "lblPhiZ_1"
        '
        'lblAnkunft_1
        '
        resources.ApplyResources(Me.lblAnkunft_1, "lblAnkunft_1")
        Me.lblAnkunft_1.Name = "lblAnkunft_1"
        '
        'lblBreiteZ_1
        '
        resources.ApplyResources(Me.lblBreiteZ_1, "lblBreiteZ_1")
        Me.lblBreiteZ_1.Name = "lblBreiteZ_1"
        '
        'lblLängeZ_1
        '
        resources.ApplyResources(Me.lblLängeZ_1, "lblLängeZ_1")
        Me.lblLängeZ_1.Name = "lblLängeZ_1"
        '
        'grpStart_1
        '
        Me.grpStart_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpStart_1.Controls.Add(Me.lblLambdaS_1)
        Me.grpStart_1.Controls.Add(Me.mtxtLaengeStart_1)
        Me.grpStart_1.Controls.Add(Me.mtxtBreiteStart_1)
        Me.grpStart_1.Controls.Add(Me.lblLängeStart_1)
        Me.grpStart_1.Controls.Add(Me.lblBreiteStart_1)
        Me.grpStart_1.Controls.Add(Me.lblPhiS_1)
        resources.ApplyResources(Me.grpStart_1, "grpStart_1")
        Me.grpStart_1.Name = "grpStart_1"
        Me.grpStart_1.TabStop = False
        Me.grpStart_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblLambdaS_1
        '
        resources.ApplyResources(Me.lblLambdaS_1, "lblLambdaS_1")
        Me.lblLambdaS_1.Name = "lblLambdaS_1"
        '
        'mtxtLaengeStart_1
        '
        resources.ApplyResources(Me.mtxtLaengeStart_1, "mtxtLaengeStart_1")
        Me.mtxtLaengeStart_1.Lon = Nothing
        Me.mtxtLaengeStart_1.Name = "mtxtLaengeStart_1"
        Me.mtxtLaengeStart_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeStart_1.ShortcutsEnabled = False
        '
        'mtxtBreiteStart_1
        '
        resources.ApplyResources(Me.mtxtBreiteStart_1, "mtxtBreiteStart_1")
        Me.mtxtBreiteStart_1.Lat = Nothing
        Me.mtxtBreiteStart_1.Name = "mtxtBreiteStart_1"
        Me.mtxtBreiteStart_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteStart_1.ShortcutsEnabled = False
        '
        'lblLängeStart_1
        '
        resources.ApplyResources(Me.lblLängeStart_1, "lblLängeStart_1")
        Me.lblLängeStart_1.Name = "lblLängeStart_1"
        '
        'lblBreiteStart_1
        '
        resources.ApplyResources(Me.lblBreiteStart_1, "lblBreiteStart_1")
        Me.lblBreiteStart_1.Name = "lblBreiteStart_1"
        '
        'lblPhiS_1
        '
        resources.ApplyResources(Me.lblPhiS_1, "lblPhiS_1")
        Me.lblPhiS_1.Name = "lblPhiS_1"
        '
        'grpOptions_1
        '
        Me.grpOptions_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpOptions_1.Controls.Add(Me.rbtSOG_TTG_1)
        Me.grpOptions_1.Controls.Add(Me.rbtDOG_1)
        resources.ApplyResources(Me.grpOptions_1, "grpOptions_1")
        Me.grpOptions_1.Name = "grpOptions_1"
        Me.grpOptions_1.TabStop = False
        Me.grpOptions_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rbtSOG_TTG_1
        '
        resources.ApplyResources(Me.rbtSOG_TTG_1, "rbtSOG_TTG_1")
        Me.rbtSOG_TTG_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtSOG_TTG_1.Name = "rbtSOG_TTG_1"
        Me.rbtSOG_TTG_1.UseVisualStyleBackColor = True
        '
        'rbtDOG_1
        '
        resources.ApplyResources(Me.rbtDOG_1, "rbtDOG_1")
        Me.rbtDOG_1.Checked = True
        Me.rbtDOG_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtDOG_1.Name = "rbtDOG_1"
        Me.rbtDOG_1.TabStop = True
        Me.rbtDOG_1.UseVisualStyleBackColor = True
        '
        'btnGoOn_1
        '
        resources.ApplyResources(Me.btnGoOn_1, "btnGoOn_1")
        Me.btnGoOn_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGoOn_1.Name = "btnGoOn_1"
        Me.btnGoOn_1.UseVisualStyleBackColor = True
        '
        'btnCalc_1
        '
        resources.ApplyResources(Me.btnCalc_1, "btnCalc_1")
        Me.btnCalc_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_1.Name = "btnCalc_1"
        Me.btnCalc_1.UseVisualStyleBackColor = True
        '
        'grpData_1
        '
        Me.grpData_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpData_1.Controls.Add(Me.mtxtDist_1)
        Me.grpData_1.Controls.Add(Me.lblDist_1)
        Me.grpData_1.Controls.Add(Me.lblD_1)
        Me.grpData_1.Controls.Add(Me.mtxtKurs_1)
        Me.grpData_1.Controls.Add(Me.lblKurs_1)
        Me.grpData_1.Controls.Add(Me.lblK_1)
        Me.grpData_1.Controls.Add(Me.mtxtFahrt_1)
        Me.grpData_1.Controls.Add(Me.lblFahrtdauer_1)
        Me.grpData_1.Controls.Add(Me.lblF_1)
        Me.grpData_1.Controls.Add(Me.mtxtStartzeit_1)
        Me.grpData_1.Controls.Add(Me.lblStartzeit_1)
        Me.grpData_1.Controls.Add(Me.mtxtFahrtdauer_1)
        Me.grpData_1.Controls.Add(Me.lblFahrt_1)
        resources.ApplyResources(Me.grpData_1, "grpData_1")
        Me.grpData_1.Name = "grpData_1"
        Me.grpData_1.TabStop = False
        Me.grpData_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtDist_1
        '
        resources.ApplyResources(Me.mtxtDist_1, "mtxtDist_1")
        Me.mtxtDist_1.HasSign = False
        Me.mtxtDist_1.MaxValue = 9999.9R
        Me.mtxtDist_1.MinValue = 0.1R
        Me.mtxtDist_1.Name = "mtxtDist_1"
        Me.mtxtDist_1.Number = Nothing
        Me.mtxtDist_1.PostDecimalDigits = 1
        Me.mtxtDist_1.PreDecimalDigits = 4
        Me.mtxtDist_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDist_1.ShortcutsEnabled = False
        Me.mtxtDist_1.UnitText = "NM"
        '
        'lblDist_1
        '
        resources.ApplyResources(Me.lblDist_1, "lblDist_1")
        Me.lblDist_1.Name = "lblDist_1"
        '
        'lblD_1
        '
        resources.ApplyResources(Me.lblD_1, "lblD_1")
        Me.lblD_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblD_1.Name = "lblD_1"
        '
        'mtxtKurs_1
        '
        resources.ApplyResources(Me.mtxtKurs_1, "mtxtKurs_1")
        Me.mtxtKurs_1.HasSign = False
        Me.mtxtKurs_1.HasSpace = False
        Me.mtxtKurs_1.MaxValue = 359.9R
        Me.mtxtKurs_1.MinValue = 0.0R
        Me.mtxtKurs_1.Name = "mtxtKurs_1"
        Me.mtxtKurs_1.Number = Nothing
        Me.mtxtKurs_1.PostDecimalDigits = 1
        Me.mtxtKurs_1.PreDecimalDigits = 3
        Me.mtxtKurs_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKurs_1.ShortcutsEnabled = False
        Me.mtxtKurs_1.ShowLeadingZeros = True
        Me.mtxtKurs_1.UnitText = "°"
        '
        'lblKurs_1
        '
        resources.ApplyResources(Me.lblKurs_1, "lblKurs_1")
        Me.lblKurs_1.Name = "lblKurs_1"
        '
        'lblK_1
        '
        resources.ApplyResources(Me.lblK_1, "lblK_1")
        Me.lblK_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK_1.Name = "lblK_1"
        '
        'mtxtFahrt_1
        '
        resources.ApplyResources(Me.mtxtFahrt_1, "mtxtFahrt_1")
        Me.mtxtFahrt_1.HasSign = False
        Me.mtxtFahrt_1.MaxValue = 50.0R
        Me.mtxtFahrt_1.MinValue = 0.1R
        Me.mtxtFahrt_1.Name = "mtxtFahrt_1"
        Me.mtxtFahrt_1.Number = Nothing
        Me.mtxtFahrt_1.PostDecimalDigits = 1
        Me.mtxtFahrt_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrt_1.ShortcutsEnabled = False
        Me.mtxtFahrt_1.UnitText = "kn"
        '
        'lblFahrtdauer_1
        '
        resources.ApplyResources(Me.lblFahrtdauer_1, "lblFahrtdauer_1")
        Me.lblFahrtdauer_1.Name = "lblFahrtdauer_1"
        '
        'lblF_1
        '
        resources.ApplyResources(Me.lblF_1, "lblF_1")
        Me.lblF_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblF_1.Name = "lblF_1"
        '
        'mtxtStartzeit_1
        '
        resources.ApplyResources(Me.mtxtStartzeit_1, "mtxtStartzeit_1")
        Me.mtxtStartzeit_1.HasSign = False
        Me.mtxtStartzeit_1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtStartzeit_1.Name = "mtxtStartzeit_1"
        Me.mtxtStartzeit_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStartzeit_1.ShortcutsEnabled = False
        Me.mtxtStartzeit_1.TimeSpan = Nothing
        '
        'lblStartzeit_1
        '
        resources.ApplyResources(Me.lblStartzeit_1, "lblStartzeit_1")
        Me.lblStartzeit_1.Name = "lblStartzeit_1"
        '
        'mtxtFahrtdauer_1
        '
        resources.ApplyResources(Me.mtxtFahrtdauer_1, "mtxtFahrtdauer_1")
        Me.mtxtFahrtdauer_1.HasSign = False
        Me.mtxtFahrtdauer_1.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtFahrtdauer_1.Name = "mtxtFahrtdauer_1"
        Me.mtxtFahrtdauer_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrtdauer_1.ShortcutsEnabled = False
        Me.mtxtFahrtdauer_1.TimeSpan = Nothing
        '
        'lblFahrt_1
        '
        resources.ApplyResources(Me.lblFahrt_1, "lblFahrt_1")
        Me.lblFahrt_1.Name = "lblFahrt_1"
        '
        'tabBesteck_2
        '
        Me.tabBesteck_2.BackColor = System.Drawing.SystemColors.Control
        Me.tabBesteck_2.Controls.Add(Me.btnOsm_2)
        Me.tabBesteck_2.Controls.Add(Me.grpResult_2)
        Me.tabBesteck_2.Controls.Add(Me.btnGoOn_2)
        Me.tabBesteck_2.Controls.Add(Me.btnCalc_2)
        Me.tabBesteck_2.Controls.Add(Me.grpOptions_2)
        Me.tabBesteck_2.Controls.Add(Me.grpData_2)
        Me.tabBesteck_2.Controls.Add(Me.grpZiel_2)
        Me.tabBesteck_2.Controls.Add(Me.grpStart_2)
        resources.ApplyResources(Me.tabBesteck_2, "tabBesteck_2")
        Me.tabBesteck_2.Name = "tabBesteck_2"
        '
        'btnOsm_2
        '
        resources.ApplyResources(Me.btnOsm_2, "btnOsm_2")
        Me.btnOsm_2.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm_2.Name = "btnOsm_2"
        Me.btnOsm_2.UseVisualStyleBackColor = True
        '
        'grpResult_2
        '
        Me.grpResult_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpResult_2.Controls.Add(Me.lblETA_2)
        Me.grpResult_2.Controls.Add(Me.lblDueG_2)
        Me.grpResult_2.Controls.Add(Me.lblKueG_2)
        Me.grpResult_2.Controls.Add(Me.lblE_2)
        Me.grpResult_2.Controls.Add(Me.lblAnkunft_2)
        Me.grpResult_2.Controls.Add(Me.lblK_2)
        Me.grpResult_2.Controls.Add(Me.lblKurs_2)
        Me.grpResult_2.Controls.Add(Me.lblD_2)
        Me.grpResult_2.Controls.Add(Me.lblDist_2)
        resources.ApplyResources(Me.grpResult_2, "grpResult_2")
        Me.grpResult_2.Name = "grpResult_2"
        Me.grpResult_2.TabStop = False
        Me.grpResult_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblETA_2
        '
        Me.lblETA_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblETA_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblETA_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblETA_2.EnableCMS = False
        resources.ApplyResources(Me.lblETA_2, "lblETA_2")
        Me.lblETA_2.Name = "lblETA_2"
        Me.lblETA_2.TabStop = False
        Me.lblETA_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDueG_2
        '
        Me.lblDueG_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblDueG_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblDueG_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblDueG_2.EnableCMS = False
        resources.ApplyResources(Me.lblDueG_2, "lblDueG_2")
        Me.lblDueG_2.Name = "lblDueG_2"
        Me.lblDueG_2.TabStop = False
        Me.lblDueG_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKueG_2
        '
        Me.lblKueG_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblKueG_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblKueG_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblKueG_2.EnableCMS = False
        resources.ApplyResources(Me.lblKueG_2, "lblKueG_2")
        Me.lblKueG_2.Name = "lblKueG_2"
        Me.lblKueG_2.TabStop = False
        Me.lblKueG_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblE_2
        '
        resources.ApplyResources(Me.lblE_2, "lblE_2")
        Me.lblE_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblE_2.Name = "lblE_2"
        '
        'lblAnkunft_2
        '
        resources.ApplyResources(Me.lblAnkunft_2, "lblAnkunft_2")
        Me.lblAnkunft_2.Name = "lblAnkunft_2"
        '
        'lblK_2
        '
        resources.ApplyResources(Me.lblK_2, "lblK_2")
        Me.lblK_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK_2.Name = "lblK_2"
        '
        'lblKurs_2
        '
        resources.ApplyResources(Me.lblKurs_2, "lblKurs_2")
        Me.lblKurs_2.Name = "lblKurs_2"
        '
        'lblD_2
        '
        resources.ApplyResources(Me.lblD_2, "lblD_2")
        Me.lblD_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblD_2.Name = "lblD_2"
        '
        'lblDist_2
        '
        resources.ApplyResources(Me.lblDist_2, "lblDist_2")
        Me.lblDist_2.Name = "lblDist_2"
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
        'grpOptions_2
        '
        Me.grpOptions_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpOptions_2.Controls.Add(Me.rbtWithSpeed_2)
        Me.grpOptions_2.Controls.Add(Me.rbtWithoutSpeed_2)
        resources.ApplyResources(Me.grpOptions_2, "grpOptions_2")
        Me.grpOptions_2.Name = "grpOptions_2"
        Me.grpOptions_2.TabStop = False
        Me.grpOptions_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rbtWithSpeed_2
        '
        resources.ApplyResources(Me.rbtWithSpeed_2, "rbtWithSpeed_2")
        Me.rbtWithSpeed_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtWithSpeed_2.Name = "rbtWithSpeed_2"
        Me.rbtWithSpeed_2.UseVisualStyleBackColor = True
        '
        'rbtWithoutSpeed_2
        '
        resources.ApplyResources(Me.rbtWithoutSpeed_2, "rbtWithoutSpeed_2")
        Me.rbtWithoutSpeed_2.Checked = True
        Me.rbtWithoutSpeed_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtWithoutSpeed_2.Name = "rbtWithoutSpeed_2"
        Me.rbtWithoutSpeed_2.TabStop = True
        Me.rbtWithoutSpeed_2.UseVisualStyleBackColor = True
        '
        'grpData_2
        '
        Me.grpData_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpData_2.Controls.Add(Me.lblF_2)
        Me.grpData_2.Controls.Add(Me.lblStartzeit_2)
        Me.grpData_2.Controls.Add(Me.lblFahrt_2)
        Me.grpData_2.Controls.Add(Me.mtxtFahrt_2)
        Me.grpData_2.Controls.Add(Me.mtxtStartzeit_2)
        resources.ApplyResources(Me.grpData_2, "grpData_2")
        Me.grpData_2.Name = "grpData_2"
        Me.grpData_2.TabStop = False
        Me.grpData_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblF_2
        '
        resources.ApplyResources(Me.lblF_2, "lblF_2")
        Me.lblF_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblF_2.Name = "lblF_2"
        '
        'lblStartzeit_2
        '
        resources.ApplyResources(Me.lblStartzeit_2, "lblStartzeit_2")
        Me.lblStartzeit_2.Name = "lblStartzeit_2"
        '
        'lblFahrt_2
        '
        resources.ApplyResources(Me.lblFahrt_2, "lblFahrt_2")
        Me.lblFahrt_2.Name = "lblFahrt_2"
        '
        'mtxtFahrt_2
        '
        resources.ApplyResources(Me.mtxtFahrt_2, "mtxtFahrt_2")
        Me.mtxtFahrt_2.HasSign = False
        Me.mtxtFahrt_2.MaxValue = 50.0R
        Me.mtxtFahrt_2.MinValue = 0.1R
        Me.mtxtFahrt_2.Name = "mtxtFahrt_2"
        Me.mtxtFahrt_2.Number = Nothing
        Me.mtxtFahrt_2.PostDecimalDigits = 1
        Me.mtxtFahrt_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrt_2.ShortcutsEnabled = False
        Me.mtxtFahrt_2.UnitText = "kn"
        '
        'mtxtStartzeit_2
        '
        resources.ApplyResources(Me.mtxtStartzeit_2, "mtxtStartzeit_2")
        Me.mtxtStartzeit_2.HasSign = False
        Me.mtxtStartzeit_2.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtStartzeit_2.Name = "mtxtStartzeit_2"
        Me.mtxtStartzeit_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStartzeit_2.ShortcutsEnabled = False
        Me.mtxtStartzeit_2.TimeSpan = Nothing
        '
        'grpZiel_2
        '
        Me.grpZiel_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpZiel_2.Controls.Add(Me.mtxtBreiteZiel_2)
        Me.grpZiel_2.Controls.Add(Me.mtxtLaengeZiel_2)
        Me.grpZiel_2.Controls.Add(Me.lblLaengeZ_2)
        Me.grpZiel_2.Controls.Add(Me.lblBreiteZ_2)
        Me.grpZiel_2.Controls.Add(Me.lblPhiZ_2)
        Me.grpZiel_2.Controls.Add(Me.lblLambdaZ_2)
        resources.ApplyResources(Me.grpZiel_2, "grpZiel_2")
        Me.grpZiel_2.Name = "grpZiel_2"
        Me.grpZiel_2.TabStop = False
        Me.grpZiel_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtBreiteZiel_2
        '
        resources.ApplyResources(Me.mtxtBreiteZiel_2, "mtxtBreiteZiel_2")
        Me.mtxtBreiteZiel_2.Lat = Nothing
        Me.mtxtBreiteZiel_2.Name = "mtxtBreiteZiel_2"
        Me.mtxtBreiteZiel_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteZiel_2.ShortcutsEnabled = False
        '
        'mtxtLaengeZiel_2
        '
        resources.ApplyResources(Me.mtxtLaengeZiel_2, "mtxtLaengeZiel_2")
        Me.mtxtLaengeZiel_2.Lon = Nothing
        Me.mtxtLaengeZiel_2.Name = "mtxtLaengeZiel_2"
        Me.mtxtLaengeZiel_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeZiel_2.ShortcutsEnabled = False
        '
        'lblLaengeZ_2
        '
        resources.ApplyResources(Me.lblLaengeZ_2, "lblLaengeZ_2")
        Me.lblLaengeZ_2.Name = "lblLaengeZ_2"
        '
        'lblBreiteZ_2
        '
        resources.ApplyResources(Me.lblBreiteZ_2, "lblBreiteZ_2")
        Me.lblBreiteZ_2.Name = "lblBreiteZ_2"
        '
        'lblPhiZ_2
        '
        resources.ApplyResources(Me.lblPhiZ_2, "lblPhiZ_2")
        Me.lblPhiZ_2.Name = "lblPhiZ_2"
        '
        'lblLambdaZ_2
        '
        resources.ApplyResources(Me.lblLambdaZ_2, "lblLambdaZ_2")
        Me.lblLambdaZ_2.Name = "lblLambdaZ_2"
        '
        'grpStart_2
        '
        Me.grpStart_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpStart_2.Controls.Add(Me.lblBreiteS_2)
        Me.grpStart_2.Controls.Add(Me.mtxtBreiteStart_2)
        Me.grpStart_2.Controls.Add(Me.mtxtLaengeStart_2)
        Me.grpStart_2.Controls.Add(Me.lblLaengeS_2)
        Me.grpStart_2.Controls.Add(Me.lblPhiS_2)
        Me.grpStart_2.Controls.Add(Me.lblLambdaS_2)
        resources.ApplyResources(Me.grpStart_2, "grpStart_2")
        Me.grpStart_2.Name = "grpStart_2"
        Me.grpStart_2.TabStop = False
        Me.grpStart_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblBreiteS_2
        '
        resources.ApplyResources(Me.lblBreiteS_2, "lblBreiteS_2")
        Me.lblBreiteS_2.Name = "lblBreiteS_2"
        '
        'mtxtBreiteStart_2
        '
        resources.ApplyResources(Me.mtxtBreiteStart_2, "mtxtBreiteStart_2")
        Me.mtxtBreiteStart_2.Lat = Nothing
        Me.mtxtBreiteStart_2.Name = "mtxtBreiteStart_2"
        Me.mtxtBreiteStart_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteStart_2.ShortcutsEnabled = False
        '
        'mtxtLaengeStart_2
        '
        resources.ApplyResources(Me.mtxtLaengeStart_2, "mtxtLaengeStart_2")
        Me.mtxtLaengeStart_2.Lon = Nothing
        Me.mtxtLaengeStart_2.Name = "mtxtLaengeStart_2"
        Me.mtxtLaengeStart_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeStart_2.ShortcutsEnabled = False
        '
        'lblLaengeS_2
        '
        resources.ApplyResources(Me.lblLaengeS_2, "lblLaengeS_2")
        Me.lblLaengeS_2.Name = "lblLaengeS_2"
        '
        'lblPhiS_2
        '
        resources.ApplyResources(Me.lblPhiS_2, "lblPhiS_2")
        Me.lblPhiS_2.Name = "lblPhiS_2"
        '
        'lblLambdaS_2
        '
        resources.ApplyResources(Me.lblLambdaS_2, "lblLambdaS_2")
        Me.lblLambdaS_2.Name = "lblLambdaS_2"
        '
        'tabPassage
        '
        Me.tabPassage.BackColor = System.Drawing.SystemColors.Control
        Me.tabPassage.Controls.Add(Me.btnOsm_3)
        Me.tabPassage.Controls.Add(Me.grpResult_3)
        Me.tabPassage.Controls.Add(Me.grpOptions3_2)
        Me.tabPassage.Controls.Add(Me.btnGoOn_3)
        Me.tabPassage.Controls.Add(Me.btnCalc_3)
        Me.tabPassage.Controls.Add(Me.grpOptions3_1)
        Me.tabPassage.Controls.Add(Me.grpData_3)
        Me.tabPassage.Controls.Add(Me.grpZiel_3)
        Me.tabPassage.Controls.Add(Me.grpStart_3)
        resources.ApplyResources(Me.tabPassage, "tabPassage")
        Me.tabPassage.Name = "tabPassage"
        '
        'btnOsm_3
        '
        resources.ApplyResources(Me.btnOsm_3, "btnOsm_3")
        Me.btnOsm_3.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm_3.Name = "btnOsm_3"
        Me.btnOsm_3.UseVisualStyleBackColor = True
        '
        'grpResult_3
        '
        Me.grpResult_3.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpResult_3.Controls.Add(Me.lblETA_3)
        Me.grpResult_3.Controls.Add(Me.lblDueG_3)
        Me.grpResult_3.Controls.Add(Me.lblKueG_3)
        Me.grpResult_3.Controls.Add(Me.lblE_3)
        Me.grpResult_3.Controls.Add(Me.lblAnkunft_3)
        Me.grpResult_3.Controls.Add(Me.lblK_3)
        Me.grpResult_3.Controls.Add(Me.lblKurs_3)
        Me.grpResult_3.Controls.Add(Me.lblD_3)
        Me.grpResult_3.Controls.Add(Me.lblDist_3)
        resources.ApplyResources(Me.grpResult_3, "grpResult_3")
        Me.grpResult_3.Name = "grpResult_3"
        Me.grpResult_3.TabStop = False
        Me.grpResult_3.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblETA_3
        '
        Me.lblETA_3.BackColor = System.Drawing.SystemColors.Control
        Me.lblETA_3.BackColorText = System.Drawing.SystemColors.Info
        Me.lblETA_3.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblETA_3.EnableCMS = False
        resources.ApplyResources(Me.lblETA_3, "lblETA_3")
        Me.lblETA_3.Name = "lblETA_3"
        Me.lblETA_3.TabStop = False
        Me.lblETA_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDueG_3
        '
        Me.lblDueG_3.BackColor = System.Drawing.SystemColors.Control
        Me.lblDueG_3.BackColorText = System.Drawing.SystemColors.Info
        Me.lblDueG_3.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblDueG_3.EnableCMS = False
        resources.ApplyResources(Me.lblDueG_3, "lblDueG_3")
        Me.lblDueG_3.Name = "lblDueG_3"
        Me.lblDueG_3.TabStop = False
        Me.lblDueG_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKueG_3
        '
        Me.lblKueG_3.BackColor = System.Drawing.SystemColors.Control
        Me.lblKueG_3.BackColorText = System.Drawing.SystemColors.Info
        Me.lblKueG_3.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblKueG_3.EnableCMS = False
        resources.ApplyResources(Me.lblKueG_3, "lblKueG_3")
        Me.lblKueG_3.Name = "lblKueG_3"
        Me.lblKueG_3.TabStop = False
        Me.lblKueG_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblE_3
        '
        resources.ApplyResources(Me.lblE_3, "lblE_3")
        Me.lblE_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblE_3.Name = "lblE_3"
        '
        'lblAnkunft_3
        '
        resources.ApplyResources(Me.lblAnkunft_3, "lblAnkunft_3")
        Me.lblAnkunft_3.Name = "lblAnkunft_3"
        '
        'lblK_3
        '
        resources.ApplyResources(Me.lblK_3, "lblK_3")
        Me.lblK_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK_3.Name = "lblK_3"
        '
        'lblKurs_3
        '
        resources.ApplyResources(Me.lblKurs_3, "lblKurs_3")
        Me.lblKurs_3.Name = "lblKurs_3"
        '
        'lblD_3
        '
        resources.ApplyResources(Me.lblD_3, "lblD_3")
        Me.lblD_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblD_3.Name = "lblD_3"
        '
        'lblDist_3
        '
        resources.ApplyResources(Me.lblDist_3, "lblDist_3")
        Me.lblDist_3.Name = "lblDist_3"
        '
        'grpOptions3_2
        '
        Me.grpOptions3_2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpOptions3_2.Controls.Add(Me.mtxtAbstand_3)
        Me.grpOptions3_2.Controls.Add(Me.lblA_3)
        Me.grpOptions3_2.Controls.Add(Me.rbtPort_3)
        Me.grpOptions3_2.Controls.Add(Me.rbtStarboard_3)
        resources.ApplyResources(Me.grpOptions3_2, "grpOptions3_2")
        Me.grpOptions3_2.Name = "grpOptions3_2"
        Me.grpOptions3_2.TabStop = False
        Me.grpOptions3_2.TextColor = System.Drawing.SystemColors.ControlText
        '
        'mtxtAbstand_3
        '
        resources.ApplyResources(Me.mtxtAbstand_3, "mtxtAbstand_3")
        Me.mtxtAbstand_3.HasSign = False
        Me.mtxtAbstand_3.MaxValue = 99.9R
        Me.mtxtAbstand_3.MinValue = 0.1R
        Me.mtxtAbstand_3.Name = "mtxtAbstand_3"
        Me.mtxtAbstand_3.Number = Nothing
        Me.mtxtAbstand_3.PostDecimalDigits = 1
        Me.mtxtAbstand_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtAbstand_3.ShortcutsEnabled = False
        Me.mtxtAbstand_3.UnitText = "NM"
        '
        'lblA_3
        '
        resources.ApplyResources(Me.lblA_3, "lblA_3")
        Me.lblA_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA_3.Name = "lblA_3"
        '
        'rbtPort_3
        '
        resources.ApplyResources(Me.rbtPort_3, "rbtPort_3")
        Me.rbtPort_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtPort_3.Name = "rbtPort_3"
        Me.rbtPort_3.UseVisualStyleBackColor = True
        '
        'rbtStarboard_3
        '
        resources.ApplyResources(Me.rbtStarboard_3, "rbtStarboard_3")
        Me.rbtStarboard_3.Checked = True
        Me.rbtStarboard_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtStarboard_3.Name = "rbtStarboard_3"
        Me.rbtStarboard_3.TabStop = True
        Me.rbtStarboard_3.UseVisualStyleBackColor = True
        '
        'btnGoOn_3
        '
        resources.ApplyResources(Me.btnGoOn_3, "btnGoOn_3")
        Me.btnGoOn_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGoOn_3.Name = "btnGoOn_3"
        Me.btnGoOn_3.UseVisualStyleBackColor = True
        '
        'btnCalc_3
        '
        resources.ApplyResources(Me.btnCalc_3, "btnCalc_3")
        Me.btnCalc_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_3.Name = "btnCalc_3"
        Me.btnCalc_3.UseVisualStyleBackColor = True
        '
        'grpOptions3_1
        '
        Me.grpOptions3_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpOptions3_1.Controls.Add(Me.rbtWithSpeed_3)
        Me.grpOptions3_1.Controls.Add(Me.rbtWithoutSpeed_3)
        resources.ApplyResources(Me.grpOptions3_1, "grpOptions3_1")
        Me.grpOptions3_1.Name = "grpOptions3_1"
        Me.grpOptions3_1.TabStop = False
        Me.grpOptions3_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rbtWithSpeed_3
        '
        resources.ApplyResources(Me.rbtWithSpeed_3, "rbtWithSpeed_3")
        Me.rbtWithSpeed_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtWithSpeed_3.Name = "rbtWithSpeed_3"
        Me.rbtWithSpeed_3.UseVisualStyleBackColor = True
        '
        'rbtWithoutSpeed_3
        '
        resources.ApplyResources(Me.rbtWithoutSpeed_3, "rbtWithoutSpeed_3")
        Me.rbtWithoutSpeed_3.Checked = True
        Me.rbtWithoutSpeed_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtWithoutSpeed_3.Name = "rbtWithoutSpeed_3"
        Me.rbtWithoutSpeed_3.TabStop = True
        Me.rbtWithoutSpeed_3.UseVisualStyleBackColor = True
        '
        'grpData_3
        '
        Me.grpData_3.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpData_3.Controls.Add(Me.lblF_3)
        Me.grpData_3.Controls.Add(Me.lblStartzeit_3)
        Me.grpData_3.Controls.Add(Me.lblFahrt_3)
        Me.grpData_3.Controls.Add(Me.mtxtFahrt_3)
        Me.grpData_3.Controls.Add(Me.mtxtStartzeit_3)
        resources.ApplyResources(Me.grpData_3, "grpData_3")
        Me.grpData_3.Name = "grpData_3"
        Me.grpData_3.TabStop = False
        Me.grpData_3.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblF_3
        '
        resources.ApplyResources(Me.lblF_3, "lblF_3")
        Me.lblF_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblF_3.Name = "lblF_3"
        '
        'lblStartzeit_3
        '
        resources.ApplyResources(Me.lblStartzeit_3, "lblStartzeit_3")
        Me.lblStartzeit_3.Name = "lblStartzeit_3"
        '
        'lblFahrt_3
        '
        resources.ApplyResources(Me.lblFahrt_3, "lblFahrt_3")
        Me.lblFahrt_3.Name = "lblFahrt_3"
        '
        'mtxtFahrt_3
        '
        resources.ApplyResources(Me.mtxtFahrt_3, "mtxtFahrt_3")
        Me.mtxtFahrt_3.HasSign = False
        Me.mtxtFahrt_3.MaxValue = 99.9R
        Me.mtxtFahrt_3.MinValue = 0.1R
        Me.mtxtFahrt_3.Name = "mtxtFahrt_3"
        Me.mtxtFahrt_3.Number = Nothing
        Me.mtxtFahrt_3.PostDecimalDigits = 1
        Me.mtxtFahrt_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrt_3.ShortcutsEnabled = False
        Me.mtxtFahrt_3.UnitText = "kn"
        '
        'mtxtStartzeit_3
        '
        resources.ApplyResources(Me.mtxtStartzeit_3, "mtxtStartzeit_3")
        Me.mtxtStartzeit_3.HasSign = False
        Me.mtxtStartzeit_3.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtStartzeit_3.Name = "mtxtStartzeit_3"
        Me.mtxtStartzeit_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStartzeit_3.ShortcutsEnabled = False
        Me.mtxtStartzeit_3.TimeSpan = Nothing
        '
        'grpZiel_3
        '
        Me.grpZiel_3.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpZiel_3.Controls.Add(Me.lblLambdaP_3)
        Me.grpZiel_3.Controls.Add(Me.lblPhiP_3)
        Me.grpZiel_3.Controls.Add(Me.lblBreiteP_3)
        Me.grpZiel_3.Controls.Add(Me.lblLaengeP_3)
        Me.grpZiel_3.Controls.Add(Me.mtxtLaengeZiel_3)
        Me.grpZiel_3.Controls.Add(Me.mtxtBreiteZiel_3)
        resources.ApplyResources(Me.grpZiel_3, "grpZiel_3")
        Me.grpZiel_3.Name = "grpZiel_3"
        Me.grpZiel_3.TabStop = False
        Me.grpZiel_3.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblLambdaP_3
        '
        resources.ApplyResources(Me.lblLambdaP_3, "lblLambdaP_3")
        Me.lblLambdaP_3.Name = "lblLambdaP_3"
        '
        'lblPhiP_3
        '
        resources.ApplyResources(Me.lblPhiP_3, "lblPhiP_3")
        Me.lblPhiP_3.Name = "lblPhiP_3"
        '
        'lblBreiteP_3
        '
        resources.ApplyResources(Me.lblBreiteP_3, "lblBreiteP_3")
        Me.lblBreiteP_3.Name = "lblBreiteP_3"
        '
        'lblLaengeP_3
        '
        resources.ApplyResources(Me.lblLaengeP_3, "lblLaengeP_3")
        Me.lblLaengeP_3.Name = "lblLaengeP_3"
        '
        'mtxtLaengeZiel_3
        '
        resources.ApplyResources(Me.mtxtLaengeZiel_3, "mtxtLaengeZiel_3")
        Me.mtxtLaengeZiel_3.Lon = Nothing
        Me.mtxtLaengeZiel_3.Name = "mtxtLaengeZiel_3"
        Me.mtxtLaengeZiel_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeZiel_3.ShortcutsEnabled = False
        '
        'mtxtBreiteZiel_3
        '
        resources.ApplyResources(Me.mtxtBreiteZiel_3, "mtxtBreiteZiel_3")
        Me.mtxtBreiteZiel_3.Lat = Nothing
        Me.mtxtBreiteZiel_3.Name = "mtxtBreiteZiel_3"
        Me.mtxtBreiteZiel_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteZiel_3.ShortcutsEnabled = False
        '
        'grpStart_3
        '
        Me.grpStart_3.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpStart_3.Controls.Add(Me.lblLambdaS_3)
        Me.grpStart_3.Controls.Add(Me.mtxtBreiteStart_3)
        Me.grpStart_3.Controls.Add(Me.mtxtLaengeStart_3)
        Me.grpStart_3.Controls.Add(Me.lbllaengeS_3)
        Me.grpStart_3.Controls.Add(Me.lblBreiteS_3)
        Me.grpStart_3.Controls.Add(Me.lblPhiS_3)
        resources.ApplyResources(Me.grpStart_3, "grpStart_3")
        Me.grpStart_3.Name = "grpStart_3"
        Me.grpStart_3.TabStop = False
        Me.grpStart_3.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblLambdaS_3
        '
        resources.ApplyResources(Me.lblLambdaS_3, "lblLambdaS_3")
        Me.lblLambdaS_3.Name = "lblLambdaS_3"
        '
        'mtxtBreiteStart_3
        '
        resources.ApplyResources(Me.mtxtBreiteStart_3, "mtxtBreiteStart_3")
        Me.mtxtBreiteStart_3.Lat = Nothing
        Me.mtxtBreiteStart_3.Name = "mtxtBreiteStart_3"
        Me.mtxtBreiteStart_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteStart_3.ShortcutsEnabled = False
        '
        'mtxtLaengeStart_3
        '
        resources.ApplyResources(Me.mtxtLaengeStart_3, "mtxtLaengeStart_3")
        Me.mtxtLaengeStart_3.Lon = Nothing
        Me.mtxtLaengeStart_3.Name = "mtxtLaengeStart_3"
        Me.mtxtLaengeStart_3.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeStart_3.ShortcutsEnabled = False
        '
        'lbllaengeS_3
        '
        resources.ApplyResources(Me.lbllaengeS_3, "lbllaengeS_3")
        Me.lbllaengeS_3.Name = "lbllaengeS_3"
        '
        'lblBreiteS_3
        '
        resources.ApplyResources(Me.lblBreiteS_3, "lblBreiteS_3")
        Me.lblBreiteS_3.Name = "lblBreiteS_3"
        '
        'lblPhiS_3
        '
        resources.ApplyResources(Me.lblPhiS_3, "lblPhiS_3")
        Me.lblPhiS_3.Name = "lblPhiS_3"
        '
        'tabTreff
        '
        Me.tabTreff.BackColor = System.Drawing.SystemColors.Control
        Me.tabTreff.Controls.Add(Me.btnOsm_4)
        Me.tabTreff.Controls.Add(Me.grpZiel_4)
        Me.tabTreff.Controls.Add(Me.grpStart_4)
        Me.tabTreff.Controls.Add(Me.btnCalc_4)
        Me.tabTreff.Controls.Add(Me.grpResult_4)
        resources.ApplyResources(Me.tabTreff, "tabTreff")
        Me.tabTreff.Name = "tabTreff"
        '
        'btnOsm_4
        '
        resources.ApplyResources(Me.btnOsm_4, "btnOsm_4")
        Me.btnOsm_4.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm_4.Name = "btnOsm_4"
        Me.btnOsm_4.UseVisualStyleBackColor = True
        '
        'grpZiel_4
        '
        Me.grpZiel_4.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpZiel_4.Controls.Add(Me.lblKZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblKursZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblFZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblFahrtZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblLambdaZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblPhiZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblBreiteZ_4)
        Me.grpZiel_4.Controls.Add(Me.lblLaenge_4)
        Me.grpZiel_4.Controls.Add(Me.mtxtKursZiel_4)
        Me.grpZiel_4.Controls.Add(Me.mtxtFahrtZiel_4)
        Me.grpZiel_4.Controls.Add(Me.mtxtLaengeZiel_4)
        Me.grpZiel_4.Controls.Add(Me.mtxtBreiteZiel_4)
        resources.ApplyResources(Me.grpZiel_4, "grpZiel_4")
        Me.grpZiel_4.Name = "grpZiel_4"
        Me.grpZiel_4.TabStop = False
        Me.grpZiel_4.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblKZ_4
        '
        resources.ApplyResources(Me.lblKZ_4, "lblKZ_4")
        Me.lblKZ_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKZ_4.Name = "lblKZ_4"
        '
        'lblKursZ_4
        '
        resources.ApplyResources(Me.lblKursZ_4, "lblKursZ_4")
        Me.lblKursZ_4.Name = "lblKursZ_4"
        '
        'lblFZ_4
        '
        resources.ApplyResources(Me.lblFZ_4, "lblFZ_4")
        Me.lblFZ_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFZ_4.Name = "lblFZ_4"
        '
        'lblFahrtZ_4
        '
        resources.ApplyResources(Me.lblFahrtZ_4, "lblFahrtZ_4")
        Me.lblFahrtZ_4.Name = "lblFahrtZ_4"
        '
        'lblLambdaZ_4
        '
        resources.ApplyResources(Me.lblLambdaZ_4, "lblLambdaZ_4")
        Me.lblLambdaZ_4.Name = "lblLambdaZ_4"
        '
        'lblPhiZ_4
        '
        resources.ApplyResources(Me.lblPhiZ_4, "lblPhiZ_4")
        Me.lblPhiZ_4.Name = "lblPhiZ_4"
        '
        'lblBreiteZ_4
        '
        resources.ApplyResources(Me.lblBreiteZ_4, "lblBreiteZ_4")
        Me.lblBreiteZ_4.Name = "lblBreiteZ_4"
        '
        'lblLaenge_4
        '
        resources.ApplyResources(Me.lblLaenge_4, "lblLaenge_4")
        Me.lblLaenge_4.Name = "lblLaenge_4"
        '
        'mtxtKursZiel_4
        '
        resources.ApplyResources(Me.mtxtKursZiel_4, "mtxtKursZiel_4")
        Me.mtxtKursZiel_4.HasSign = False
        Me.mtxtKursZiel_4.HasSpace = False
        Me.mtxtKursZiel_4.MaxValue = 359.9R
        Me.mtxtKursZiel_4.MinValue = 0.0R
        Me.mtxtKursZiel_4.Name = "mtxtKursZiel_4"
        Me.mtxtKursZiel_4.Number = Nothing
        Me.mtxtKursZiel_4.PostDecimalDigits = 1
        Me.mtxtKursZiel_4.PreDecimalDigits = 3
        Me.mtxtKursZiel_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKursZiel_4.ShortcutsEnabled = False
        Me.mtxtKursZiel_4.ShowLeadingZeros = True
        Me.mtxtKursZiel_4.UnitText = "°"
        '
        'mtxtFahrtZiel_4
        '
        resources.ApplyResources(Me.mtxtFahrtZiel_4, "mtxtFahrtZiel_4")
        Me.mtxtFahrtZiel_4.HasSign = False
        Me.mtxtFahrtZiel_4.MaxValue = 50.0R
        Me.mtxtFahrtZiel_4.MinValue = 0.1R
        Me.mtxtFahrtZiel_4.Name = "mtxtFahrtZiel_4"
        Me.mtxtFahrtZiel_4.Number = Nothing
        Me.mtxtFahrtZiel_4.PostDecimalDigits = 1
        Me.mtxtFahrtZiel_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrtZiel_4.ShortcutsEnabled = False
        Me.mtxtFahrtZiel_4.UnitText = "kn"
        '
        'mtxtLaengeZiel_4
        '
        resources.ApplyResources(Me.mtxtLaengeZiel_4, "mtxtLaengeZiel_4")
        Me.mtxtLaengeZiel_4.Lon = Nothing
        Me.mtxtLaengeZiel_4.Name = "mtxtLaengeZiel_4"
        Me.mtxtLaengeZiel_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeZiel_4.ShortcutsEnabled = False
        '
        'mtxtBreiteZiel_4
        '
        resources.ApplyResources(Me.mtxtBreiteZiel_4, "mtxtBreiteZiel_4")
        Me.mtxtBreiteZiel_4.Lat = Nothing
        Me.mtxtBreiteZiel_4.Name = "mtxtBreiteZiel_4"
        Me.mtxtBreiteZiel_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteZiel_4.ShortcutsEnabled = False
        '
        'grpStart_4
        '
        Me.grpStart_4.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpStart_4.Controls.Add(Me.lblFS_4)
        Me.grpStart_4.Controls.Add(Me.lblStartzeit_4)
        Me.grpStart_4.Controls.Add(Me.lblFahrtS_4)
        Me.grpStart_4.Controls.Add(Me.lblLambdaS_4)
        Me.grpStart_4.Controls.Add(Me.lblPhiS_4)
        Me.grpStart_4.Controls.Add(Me.lblBreiteS_4)
        Me.grpStart_4.Controls.Add(Me.lblLaengeS_4)
        Me.grpStart_4.Controls.Add(Me.mtxtFahrtEigen_4)
        Me.grpStart_4.Controls.Add(Me.mtxtStartzeit_4)
        Me.grpStart_4.Controls.Add(Me.mtxtLaengeStart_4)
        Me.grpStart_4.Controls.Add(Me.mtxtBreiteStart_4)
        resources.ApplyResources(Me.grpStart_4, "grpStart_4")
        Me.grpStart_4.Name = "grpStart_4"
        Me.grpStart_4.TabStop = False
        Me.grpStart_4.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblFS_4
        '
        resources.ApplyResources(Me.lblFS_4, "lblFS_4")
        Me.lblFS_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFS_4.Name = "lblFS_4"
        '
        'lblStartzeit_4
        '
        resources.ApplyResources(Me.lblStartzeit_4, "lblStartzeit_4")
        Me.lblStartzeit_4.Name = "lblStartzeit_4"
        '
        'lblFahrtS_4
        '
        resources.ApplyResources(Me.lblFahrtS_4, "lblFahrtS_4")
        Me.lblFahrtS_4.Name = "lblFahrtS_4"
        '
        'lblLambdaS_4
        '
        resources.ApplyResources(Me.lblLambdaS_4, "lblLambdaS_4")
        Me.lblLambdaS_4.Name = "lblLambdaS_4"
        '
        'lblPhiS_4
        '
        resources.ApplyResources(Me.lblPhiS_4, "lblPhiS_4")
        Me.lblPhiS_4.Name = "lblPhiS_4"
        '
        'lblBreiteS_4
        '
        resources.ApplyResources(Me.lblBreiteS_4, "lblBreiteS_4")
        Me.lblBreiteS_4.Name = "lblBreiteS_4"
        '
        'lblLaengeS_4
        '
        resources.ApplyResources(Me.lblLaengeS_4, "lblLaengeS_4")
        Me.lblLaengeS_4.Name = "lblLaengeS_4"
        '
        'mtxtFahrtEigen_4
        '
        resources.ApplyResources(Me.mtxtFahrtEigen_4, "mtxtFahrtEigen_4")
        Me.mtxtFahrtEigen_4.HasSign = False
        Me.mtxtFahrtEigen_4.MaxValue = 50.0R
        Me.mtxtFahrtEigen_4.MinValue = 0.1R
        Me.mtxtFahrtEigen_4.Name = "mtxtFahrtEigen_4"
        Me.mtxtFahrtEigen_4.Number = Nothing
        Me.mtxtFahrtEigen_4.PostDecimalDigits = 1
        Me.mtxtFahrtEigen_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrtEigen_4.ShortcutsEnabled = False
        Me.mtxtFahrtEigen_4.UnitText = "kn"
        '
        'mtxtStartzeit_4
        '
        resources.ApplyResources(Me.mtxtStartzeit_4, "mtxtStartzeit_4")
        Me.mtxtStartzeit_4.HasSign = False
        Me.mtxtStartzeit_4.MinValue = System.TimeSpan.Parse("00:00:00")
        Me.mtxtStartzeit_4.Name = "mtxtStartzeit_4"
        Me.mtxtStartzeit_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStartzeit_4.ShortcutsEnabled = False
        Me.mtxtStartzeit_4.TimeSpan = Nothing
        '
        'mtxtLaengeStart_4
        '
        resources.ApplyResources(Me.mtxtLaengeStart_4, "mtxtLaengeStart_4")
        Me.mtxtLaengeStart_4.Lon = Nothing
        Me.mtxtLaengeStart_4.Name = "mtxtLaengeStart_4"
        Me.mtxtLaengeStart_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaengeStart_4.ShortcutsEnabled = False
        '
        'mtxtBreiteStart_4
        '
        resources.ApplyResources(Me.mtxtBreiteStart_4, "mtxtBreiteStart_4")
        Me.mtxtBreiteStart_4.Lat = Nothing
        Me.mtxtBreiteStart_4.Name = "mtxtBreiteStart_4"
        Me.mtxtBreiteStart_4.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreiteStart_4.ShortcutsEnabled = False
        '
        'btnCalc_4
        '
        resources.ApplyResources(Me.btnCalc_4, "btnCalc_4")
        Me.btnCalc_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_4.Name = "btnCalc_4"
        Me.btnCalc_4.UseVisualStyleBackColor = True
        '
        'grpResult_4
        '
        Me.grpResult_4.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpResult_4.Controls.Add(Me.lblETA_4)
        Me.grpResult_4.Controls.Add(Me.lblDueG_4)
        Me.grpResult_4.Controls.Add(Me.lblKueG_4)
        Me.grpResult_4.Controls.Add(Me.lblKurs_4)
        Me.grpResult_4.Controls.Add(Me.lblK_4)
        Me.grpResult_4.Controls.Add(Me.lblDist_4)
        Me.grpResult_4.Controls.Add(Me.lblE_4)
        Me.grpResult_4.Controls.Add(Me.lblAnkunft_4)
        Me.grpResult_4.Controls.Add(Me.lblD_4)
        resources.ApplyResources(Me.grpResult_4, "grpResult_4")
        Me.grpResult_4.Name = "grpResult_4"
        Me.grpResult_4.TabStop = False
        Me.grpResult_4.TextColor = System.Drawing.SystemColors.ControlText
        '
        'lblETA_4
        '
        Me.lblETA_4.BackColor = System.Drawing.SystemColors.Control
        Me.lblETA_4.BackColorText = System.Drawing.SystemColors.Info
        Me.lblETA_4.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblETA_4.EnableCMS = False
        resources.ApplyResources(Me.lblETA_4, "lblETA_4")
        Me.lblETA_4.Name = "lblETA_4"
        Me.lblETA_4.TabStop = False
        Me.lblETA_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDueG_4
        '
        Me.lblDueG_4.BackColor = System.Drawing.SystemColors.Control
        Me.lblDueG_4.BackColorText = System.Drawing.SystemColors.Info
        Me.lblDueG_4.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblDueG_4.EnableCMS = False
        resources.ApplyResources(Me.lblDueG_4, "lblDueG_4")
        Me.lblDueG_4.Name = "lblDueG_4"
        Me.lblDueG_4.TabStop = False
        Me.lblDueG_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKueG_4
        '
        Me.lblKueG_4.BackColor = System.Drawing.SystemColors.Control
        Me.lblKueG_4.BackColorText = System.Drawing.SystemColors.Info
        Me.lblKueG_4.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblKueG_4.EnableCMS = False
        resources.ApplyResources(Me.lblKueG_4, "lblKueG_4")
        Me.lblKueG_4.Name = "lblKueG_4"
        Me.lblKueG_4.TabStop = False
        Me.lblKueG_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKurs_4
        '
        resources.ApplyResources(Me.lblKurs_4, "lblKurs_4")
        Me.lblKurs_4.Name = "lblKurs_4"
        '
        'lblK_4
        '
        resources.ApplyResources(Me.lblK_4, "lblK_4")
        Me.lblK_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK_4.Name = "lblK_4"
        '
        'lblDist_4
        '
        resources.ApplyResources(Me.lblDist_4, "lblDist_4")
        Me.lblDist_4.Name = "lblDist_4"
        '
        'lblE_4
        '
        resources.ApplyResources(Me.lblE_4, "lblE_4")
        Me.lblE_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblE_4.Name = "lblE_4"
        '
        'lblAnkunft_4
        '
        resources.ApplyResources(Me.lblAnkunft_4, "lblAnkunft_4")
        Me.lblAnkunft_4.Name = "lblAnkunft_4"
        '
        'lblD_4
        '
        resources.ApplyResources(Me.lblD_4, "lblD_4")
        Me.lblD_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblD_4.Name = "lblD_4"
        '
        'DeadReckonForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "DeadReckonForm"
        Me.ShowInTaskbar = False
        Me.TabControl.ResumeLayout(False)
        Me.tabBesteck_1.ResumeLayout(False)
        Me.grpResult_1.ResumeLayout(False)
        Me.grpStart_1.ResumeLayout(False)
        Me.grpStart_1.PerformLayout()
        Me.grpOptions_1.ResumeLayout(False)
        Me.grpOptions_1.PerformLayout()
        Me.grpData_1.ResumeLayout(False)
        Me.grpData_1.PerformLayout()
        Me.tabBesteck_2.ResumeLayout(False)
        Me.grpResult_2.ResumeLayout(False)
        Me.grpOptions_2.ResumeLayout(False)
        Me.grpOptions_2.PerformLayout()
        Me.grpData_2.ResumeLayout(False)
        Me.grpData_2.PerformLayout()
        Me.grpZiel_2.ResumeLayout(False)
        Me.grpZiel_2.PerformLayout()
        Me.grpStart_2.ResumeLayout(False)
        Me.grpStart_2.PerformLayout()
        Me.tabPassage.ResumeLayout(False)
        Me.grpResult_3.ResumeLayout(False)
        Me.grpOptions3_2.ResumeLayout(False)
        Me.grpOptions3_2.PerformLayout()
        Me.grpOptions3_1.ResumeLayout(False)
        Me.grpOptions3_1.PerformLayout()
        Me.grpData_3.ResumeLayout(False)
        Me.grpData_3.PerformLayout()
        Me.grpZiel_3.ResumeLayout(False)
        Me.grpZiel_3.PerformLayout()
        Me.grpStart_3.ResumeLayout(False)
        Me.grpStart_3.PerformLayout()
        Me.tabTreff.ResumeLayout(False)
        Me.grpZiel_4.ResumeLayout(False)
        Me.grpZiel_4.PerformLayout()
        Me.grpStart_4.ResumeLayout(False)
        Me.grpStart_4.PerformLayout()
        Me.grpResult_4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabBesteck_2 As TabPage
    Friend WithEvents tabBesteck_1 As TabPage
    Friend WithEvents mtxtBreiteStart_1 As ccLatBox
    Friend WithEvents tabPassage As TabPage
    Friend WithEvents tabTreff As TabPage
    Friend WithEvents mtxtLaengeStart_1 As ccLonBox
    Friend WithEvents lblBreiteStart_1 As Label
    Friend WithEvents lblLängeStart_1 As Label
    Friend WithEvents btnCalc_1 As Button
    Friend WithEvents btnGoOn_1 As Button
    Friend WithEvents lblBreiteZ_1 As Label
    Friend WithEvents lblLängeZ_1 As Label
    Friend WithEvents grpOptions_1 As ccGroupBox
    Friend WithEvents rbtSOG_TTG_1 As RadioButton
    Friend WithEvents rbtDOG_1 As RadioButton
    Friend WithEvents lblFahrtdauer_1 As Label
    Friend WithEvents lblAnkunft_1 As Label
    Friend WithEvents lblStartzeit_1 As Label
    Friend WithEvents lblFahrt_1 As Label
    Friend WithEvents lblDist_1 As Label
    Friend WithEvents mtxtFahrtdauer_1 As ccTimeSpanBox
    Friend WithEvents mtxtStartzeit_1 As ccTimeSpanBox
    Friend WithEvents mtxtDist_1 As ccNumBox
    Friend WithEvents mtxtFahrt_1 As ccNumBox
    Friend WithEvents lblKurs_1 As Label
    Friend WithEvents mtxtKurs_1 As ccNumBox
    Friend WithEvents lblPhiS_1 As Label
    Friend WithEvents lblLambdaS_1 As Label
    Friend WithEvents lblE_1 As Label
    Friend WithEvents lblLambdaZ_1 As Label
    Friend WithEvents lblPhiZ_1 As Label
    Friend WithEvents lblF_1 As Label
    Friend WithEvents lblD_1 As Label
    Friend WithEvents lblK_1 As Label
    Friend WithEvents mtxtLaengeZiel_2 As ccLonBox
    Friend WithEvents mtxtBreiteZiel_2 As ccLatBox
    Friend WithEvents lblLambdaZ_2 As Label
    Friend WithEvents lblPhiZ_2 As Label
    Friend WithEvents lblLambdaS_2 As Label
    Friend WithEvents lblPhiS_2 As Label
    Friend WithEvents lblBreiteZ_2 As Label
    Friend WithEvents lblLaengeZ_2 As Label
    Friend WithEvents lblBreiteS_2 As Label
    Friend WithEvents lblLaengeS_2 As Label
    Friend WithEvents mtxtLaengeStart_2 As ccLonBox
    Friend WithEvents mtxtBreiteStart_2 As ccLatBox
    Friend WithEvents grpOptions_2 As ccGroupBox
    Friend WithEvents rbtWithSpeed_2 As RadioButton
    Friend WithEvents rbtWithoutSpeed_2 As RadioButton
    Friend WithEvents lblE_2 As Label

    Friend WithEvents lblAnkunft_2 As Label
    Friend WithEvents lblK_2 As Label
    Friend WithEvents lblKurs_2 As Label
    Friend WithEvents lblD_2 As Label
    Friend WithEvents lblDist_2 As Label
    Friend WithEvents lblF_2 As Label
    Friend WithEvents mtxtFahrt_2 As ccNumBox

    Friend WithEvents mtxtStartzeit_2 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_2 As Label
    Friend WithEvents lblFahrt_2 As Label
    Friend WithEvents btnGoOn_2 As Button
    Friend WithEvents btnCalc_2 As Button
    Friend WithEvents btnCalc_3 As Button

    Friend WithEvents lblE_3 As Label
    Friend WithEvents lblAnkunft_3 As Label
    Friend WithEvents lblK_3 As Label
    Friend WithEvents lblKurs_3 As Label
    Friend WithEvents lblD_3 As Label
    Friend WithEvents lblDist_3 As Label
    Friend WithEvents lblF_3 As Label
    Friend WithEvents mtxtFahrt_3 As ccNumBox

    Friend WithEvents mtxtStartzeit_3 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_3 As Label
    Friend WithEvents lblFahrt_3 As Label
    Friend WithEvents grpOptions3_1 As ccGroupBox
    Friend WithEvents rbtWithSpeed_3 As RadioButton
    Friend WithEvents rbtWithoutSpeed_3 As RadioButton
    Friend WithEvents mtxtLaengeZiel_3 As ccLonBox

    Friend WithEvents mtxtBreiteZiel_3 As ccLatBox

    Friend WithEvents lblLambdaP_3 As Label
    Friend WithEvents lblPhiP_3 As Label
    Friend WithEvents lblLambdaS_3 As Label
    Friend WithEvents lblPhiS_3 As Label
    Friend WithEvents lblBreiteP_3 As Label
    Friend WithEvents lblLaengeP_3 As Label
    Friend WithEvents lblBreiteS_3 As Label
    Friend WithEvents lbllaengeS_3 As Label
    Friend WithEvents mtxtLaengeStart_3 As ccLonBox

    Friend WithEvents mtxtBreiteStart_3 As ccLatBox

    Friend WithEvents btnCalc_4 As Button
    Friend WithEvents lblE_4 As Label
    Friend WithEvents lblAnkunft_4 As Label
    Friend WithEvents lblK_4 As Label
    Friend WithEvents lblKurs_4 As Label
    Friend WithEvents lblD_4 As Label
    Friend WithEvents lblDist_4 As Label
    Friend WithEvents lblFS_4 As Label
    Friend WithEvents mtxtFahrtEigen_4 As ccNumBox

    Friend WithEvents mtxtStartzeit_4 As ccTimeSpanBox

    Friend WithEvents lblStartzeit_4 As Label
    Friend WithEvents lblFahrtS_4 As Label

    Friend WithEvents mtxtLaengeZiel_4 As ccLonBox
    Friend WithEvents mtxtBreiteZiel_4 As ccLatBox
    Friend WithEvents lblLambdaZ_4 As Label
    Friend WithEvents lblPhiZ_4 As Label
    Friend WithEvents lblLambdaS_4 As Label
    Friend WithEvents lblPhiS_4 As Label
    Friend WithEvents lblBreiteZ_4 As Label
    Friend WithEvents lblLaenge_4 As Label
    Friend WithEvents lblBreiteS_4 As Label
    Friend WithEvents lblLaengeS_4 As Label
    Friend WithEvents mtxtLaengeStart_4 As ccLonBox
    Friend WithEvents mtxtBreiteStart_4 As ccLatBox
    Friend WithEvents lblA_3 As Label
    Friend WithEvents btnGoOn_3 As Button
    Friend WithEvents grpOptions3_2 As ccGroupBox
    Friend WithEvents rbtPort_3 As RadioButton
    Friend WithEvents rbtStarboard_3 As RadioButton
    Friend WithEvents lblKZ_4 As Label
    Friend WithEvents mtxtKursZiel_4 As ccNumBox
    Friend WithEvents lblKursZ_4 As Label
    Friend WithEvents lblFZ_4 As Label
    Friend WithEvents lblFahrtZ_4 As Label
    Friend WithEvents mtxtFahrtZiel_4 As ccNumBox
    Friend WithEvents lblETA_1 As ccLabel
    Friend WithEvents lblETA_2 As ccLabel
    Friend WithEvents lblDueG_2 As ccLabel
    Friend WithEvents lblKueG_2 As ccLabel
    Friend WithEvents lblETA_3 As ccLabel
    Friend WithEvents lblDueG_3 As ccLabel
    Friend WithEvents lblKueG_3 As ccLabel
    Friend WithEvents lblETA_4 As ccLabel
    Friend WithEvents lblDueG_4 As ccLabel
    Friend WithEvents lblKueG_4 As ccLabel
    Friend WithEvents lblLaengeZiel_1 As ccLabel
    Friend WithEvents lblBreiteZiel_1 As ccLabel
    Friend WithEvents mtxtAbstand_3 As ccNumBox
    Friend WithEvents grpStart_1 As ccGroupBox
    Friend WithEvents grpData_1 As ccGroupBox
    Friend WithEvents grpStart_2 As ccGroupBox
    Friend WithEvents grpZiel_2 As ccGroupBox
    Friend WithEvents grpData_2 As ccGroupBox
    Friend WithEvents grpStart_3 As ccGroupBox
    Friend WithEvents grpZiel_3 As ccGroupBox
    Friend WithEvents grpData_3 As ccGroupBox
    Friend WithEvents grpZiel_4 As ccGroupBox
    Friend WithEvents grpStart_4 As ccGroupBox
    Friend WithEvents TabControl As ccTabControl
    Friend WithEvents grpResult_1 As ccGroupBox
    Friend WithEvents grpResult_3 As ccGroupBox
    Friend WithEvents grpResult_2 As ccGroupBox
    Friend WithEvents grpResult_4 As ccGroupBox
    Friend WithEvents btnOsm_1 As Button
    Friend WithEvents btnOsm_2 As Button

End Class
