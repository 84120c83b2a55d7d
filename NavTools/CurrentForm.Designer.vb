<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CurrentForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurrentForm))
        Me.TabControl = New ccTabControl()
        Me.tabStrom_1 = New System.Windows.Forms.TabPage()
        Me.lblSG_1 = New System.Windows.Forms.Label()
        Me.mtxtStG_1 = New ccNumBox()
        Me.btnPlot_1 = New System.Windows.Forms.Button()
        Me.lblStG_1 = New System.Windows.Forms.Label()
        Me.btnCalc_1 = New System.Windows.Forms.Button()
        Me.lblSR_1 = New System.Windows.Forms.Label()
        Me.lblFueG_1 = New ccLabel()
        Me.mtxtStR_1 = New ccNumBox()
        Me.lblKueG_1 = New ccLabel()
        Me.lblStR_1 = New System.Windows.Forms.Label()
        Me.lblKG_1 = New System.Windows.Forms.Label()
        Me.lblF_1 = New System.Windows.Forms.Label()
        Me.lblKüG_1 = New System.Windows.Forms.Label()
        Me.mtxtFdW_1 = New ccNumBox()
        Me.lblFG_1 = New System.Windows.Forms.Label()
        Me.lblFdW_1 = New System.Windows.Forms.Label()
        Me.lblFüG_1 = New System.Windows.Forms.Label()
        Me.lblKW_1 = New System.Windows.Forms.Label()
        Me.lblKdW_1 = New System.Windows.Forms.Label()
        Me.mtxtKdW_1 = New ccNumBox()
        Me.tabStrom_2 = New System.Windows.Forms.TabPage()
        Me.btnPlot_2 = New System.Windows.Forms.Button()
        Me.btnCalc_2 = New System.Windows.Forms.Button()
        Me.lblKW_2 = New System.Windows.Forms.Label()
        Me.lblKuW_2 = New System.Windows.Forms.Label()
        Me.lblFG_2 = New System.Windows.Forms.Label()
        Me.lblFüG_2 = New System.Windows.Forms.Label()
        Me.lblSG_2 = New System.Windows.Forms.Label()
        Me.lblStG_2 = New System.Windows.Forms.Label()
        Me.lblSR_2 = New System.Windows.Forms.Label()
        Me.lblStR_2 = New System.Windows.Forms.Label()
        Me.lblF_2 = New System.Windows.Forms.Label()
        Me.lblFdW_2 = New System.Windows.Forms.Label()
        Me.lblK_2 = New System.Windows.Forms.Label()
        Me.lblKüG_2 = New System.Windows.Forms.Label()
        Me.lblFueG_2 = New ccLabel()
        Me.lblKdW_2 = New ccLabel()
        Me.mtxtStG_2 = New ccNumBox()
        Me.mtxtStR_2 = New ccNumBox()
        Me.mtxtFdW_2 = New ccNumBox()
        Me.mtxtKueG_2 = New ccNumBox()
        Me.tabStrom_3 = New System.Windows.Forms.TabPage()
        Me.lblStunde6 = New System.Windows.Forms.Label()
        Me.btnPlot_3 = New System.Windows.Forms.Button()
        Me.lblStunde5 = New System.Windows.Forms.Label()
        Me.lblStunde4 = New System.Windows.Forms.Label()
        Me.lblStunde3 = New System.Windows.Forms.Label()
        Me.btnGoOn_3 = New System.Windows.Forms.Button()
        Me.btnCalc_3 = New System.Windows.Forms.Button()
        Me.lblSumme = New System.Windows.Forms.Label()
        Me.lblStunde2 = New System.Windows.Forms.Label()
        Me.lblStunde1 = New System.Windows.Forms.Label()
        Me.mtxtSpeed_36 = New ccNumBox()
        Me.mtxtDir_36 = New ccNumBox()
        Me.mtxtSpeed_35 = New ccNumBox()
        Me.mtxtDir_35 = New ccNumBox()
        Me.mtxtSpeed_34 = New ccNumBox()
        Me.mtxtDir_34 = New ccNumBox()
        Me.mtxtSpeed_33 = New ccNumBox()
        Me.mtxtDir_33 = New ccNumBox()
        Me.lblSpeedSum_3 = New ccLabel()
        Me.lblDirSum_3 = New ccLabel()
        Me.mtxtSpeed_32 = New ccNumBox()
        Me.mtxtDir_32 = New ccNumBox()
        Me.mtxtSpeed_31 = New ccNumBox()
        Me.mtxtDir_31 = New ccNumBox()
        Me.TabControl.SuspendLayout()
        Me.tabStrom_1.SuspendLayout()
        Me.tabStrom_2.SuspendLayout()
        Me.tabStrom_3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabStrom_1)
        Me.TabControl.Controls.Add(Me.tabStrom_2)
        Me.TabControl.Controls.Add(Me.tabStrom_3)
        resources.ApplyResources(Me.TabControl, "TabControl")
        Me.TabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabStop = False
        '
        'tabStrom_1
        '
        Me.tabStrom_1.BackColor = System.Drawing.SystemColors.Control
        Me.tabStrom_1.Controls.Add(Me.lblSG_1)
        Me.tabStrom_1.Controls.Add(Me.mtxtStG_1)
        Me.tabStrom_1.Controls.Add(Me.btnPlot_1)
        Me.tabStrom_1.Controls.Add(Me.lblStG_1)
        Me.tabStrom_1.Controls.Add(Me.btnCalc_1)
        Me.tabStrom_1.Controls.Add(Me.lblSR_1)
        Me.tabStrom_1.Controls.Add(Me.lblFueG_1)
        Me.tabStrom_1.Controls.Add(Me.mtxtStR_1)
        Me.tabStrom_1.Controls.Add(Me.lblKueG_1)
        Me.tabStrom_1.Controls.Add(Me.lblStR_1)
        Me.tabStrom_1.Controls.Add(Me.lblKG_1)
        Me.tabStrom_1.Controls.Add(Me.lblF_1)
        Me.tabStrom_1.Controls.Add(Me.lblKüG_1)
        Me.tabStrom_1.Controls.Add(Me.mtxtFdW_1)
        Me.tabStrom_1.Controls.Add(Me.lblFG_1)
        Me.tabStrom_1.Controls.Add(Me.lblFdW_1)
        Me.tabStrom_1.Controls.Add(Me.lblFüG_1)
        Me.tabStrom_1.Controls.Add(Me.lblKW_1)
        Me.tabStrom_1.Controls.Add(Me.lblKdW_1)
        Me.tabStrom_1.Controls.Add(Me.mtxtKdW_1)
        resources.ApplyResources(Me.tabStrom_1, "tabStrom_1")
        Me.tabStrom_1.Name = "tabStrom_1"
        '
        'lblSG_1
        '
        resources.ApplyResources(Me.lblSG_1, "lblSG_1")
        Me.lblSG_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSG_1.Name = "lblSG_1"
        '
        'mtxtStG_1
        '
        resources.ApplyResources(Me.mtxtStG_1, "mtxtStG_1")
        Me.mtxtStG_1.HasSign = False
        Me.mtxtStG_1.MaxValue = 25.0R
        Me.mtxtStG_1.MinValue = 0.0R
        Me.mtxtStG_1.Name = "mtxtStG_1"
        Me.mtxtStG_1.Number = Nothing
        Me.mtxtStG_1.PostDecimalDigits = 1
        Me.mtxtStG_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStG_1.ShortcutsEnabled = False
        Me.mtxtStG_1.UnitText = "kn"
        '
        'btnPlot_1
        '
        resources.ApplyResources(Me.btnPlot_1, "btnPlot_1")
        Me.btnPlot_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPlot_1.Name = "btnPlot_1"
        Me.btnPlot_1.UseVisualStyleBackColor = True
        '
        'lblStG_1
        '
        resources.ApplyResources(Me.lblStG_1, "lblStG_1")
        Me.lblStG_1.Name = "lblStG_1"
        '
        'btnCalc_1
        '
        resources.ApplyResources(Me.btnCalc_1, "btnCalc_1")
        Me.btnCalc_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_1.Name = "btnCalc_1"
        Me.btnCalc_1.UseVisualStyleBackColor = True
        '
        'lblSR_1
        '
        resources.ApplyResources(Me.lblSR_1, "lblSR_1")
        Me.lblSR_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSR_1.Name = "lblSR_1"
        '
        'lblFueG_1
        '
        resources.ApplyResources(Me.lblFueG_1, "lblFueG_1")
        Me.lblFueG_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblFueG_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblFueG_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblFueG_1.EnableCMS = False
        Me.lblFueG_1.Name = "lblFueG_1"
        Me.lblFueG_1.TabStop = False
        Me.lblFueG_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mtxtStR_1
        '
        resources.ApplyResources(Me.mtxtStR_1, "mtxtStR_1")
        Me.mtxtStR_1.HasSign = False
        Me.mtxtStR_1.HasSpace = False
        Me.mtxtStR_1.MaxValue = 359.9R
        Me.mtxtStR_1.MinValue = 0.0R
        Me.mtxtStR_1.Name = "mtxtStR_1"
        Me.mtxtStR_1.Number = Nothing
        Me.mtxtStR_1.PostDecimalDigits = 1
        Me.mtxtStR_1.PreDecimalDigits = 3
        Me.mtxtStR_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStR_1.ShortcutsEnabled = False
        Me.mtxtStR_1.ShowLeadingZeros = True
        Me.mtxtStR_1.UnitText = "°"
        '
        'lblKueG_1
        '
        resources.ApplyResources(Me.lblKueG_1, "lblKueG_1")
        Me.lblKueG_1.BackColor = System.Drawing.SystemColors.Control
        Me.lblKueG_1.BackColorText = System.Drawing.SystemColors.Info
        Me.lblKueG_1.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblKueG_1.EnableCMS = False
        Me.lblKueG_1.Name = "lblKueG_1"
        Me.lblKueG_1.TabStop = False
        Me.lblKueG_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStR_1
        '
        resources.ApplyResources(Me.lblStR_1, "lblStR_1")
        Me.lblStR_1.Name = "lblStR_1"
        '
        'lblKG_1
        '
        resources.ApplyResources(Me.lblKG_1, "lblKG_1")
        Me.lblKG_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKG_1.Name = "lblKG_1"
        '
        'lblF_1
        '
        resources.ApplyResources(Me.lblF_1, "lblF_1")
        Me.lblF_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblF_1.Name = "lblF_1"
        '
        'lblKüG_1
        '
        resources.ApplyResources(Me.lblKüG_1, "lblKüG_1")
        Me.lblKüG_1.Name = "lblKüG_1"
        '
        'mtxtFdW_1
        '
        resources.ApplyResources(Me.mtxtFdW_1, "mtxtFdW_1")
        Me.mtxtFdW_1.HasSign = False
        Me.mtxtFdW_1.MaxValue = 50.0R
        Me.mtxtFdW_1.MinValue = 0.0R
        Me.mtxtFdW_1.Name = "mtxtFdW_1"
        Me.mtxtFdW_1.Number = Nothing
        Me.mtxtFdW_1.PostDecimalDigits = 1
        Me.mtxtFdW_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFdW_1.ShortcutsEnabled = False
        Me.mtxtFdW_1.UnitText = "kn"
        '
        'lblFG_1
        '
        resources.ApplyResources(Me.lblFG_1, "lblFG_1")
        Me.lblFG_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFG_1.Name = "lblFG_1"
        '
        'lblFdW_1
        '
        resources.ApplyResources(Me.lblFdW_1, "lblFdW_1")
        Me.lblFdW_1.Name = "lblFdW_1"
        '
        'lblFüG_1
        '
        resources.ApplyResources(Me.lblFüG_1, "lblFüG_1")
        Me.lblFüG_1.Name = "lblFüG_1"
        '
        'lblKW_1
        '
        resources.ApplyResources(Me.lblKW_1, "lblKW_1")
        Me.lblKW_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKW_1.Name = "lblKW_1"
        '
        'lblKdW_1
        '
        resources.ApplyResources(Me.lblKdW_1, "lblKdW_1")
        Me.lblKdW_1.Name = "lblKdW_1"
        '
        'mtxtKdW_1
        '
        resources.ApplyResources(Me.mtxtKdW_1, "mtxtKdW_1")
        Me.mtxtKdW_1.HasSign = False
        Me.mtxtKdW_1.HasSpace = False
        Me.mtxtKdW_1.MaxValue = 359.9R
        Me.mtxtKdW_1.MinValue = 0.0R
        Me.mtxtKdW_1.Name = "mtxtKdW_1"
        Me.mtxtKdW_1.Number = Nothing
        Me.mtxtKdW_1.PostDecimalDigits = 1
        Me.mtxtKdW_1.PreDecimalDigits = 3
        Me.mtxtKdW_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKdW_1.ShortcutsEnabled = False
        Me.mtxtKdW_1.ShowLeadingZeros = True
        Me.mtxtKdW_1.UnitText = "°"
        '
        'tabStrom_2
        '
        Me.tabStrom_2.BackColor = System.Drawing.SystemColors.Control
        Me.tabStrom_2.Controls.Add(Me.btnPlot_2)
        Me.tabStrom_2.Controls.Add(Me.btnCalc_2)
        Me.tabStrom_2.Controls.Add(Me.lblKW_2)
        Me.tabStrom_2.Controls.Add(Me.lblKuW_2)
        Me.tabStrom_2.Controls.Add(Me.lblFG_2)
        Me.tabStrom_2.Controls.Add(Me.lblFüG_2)
        Me.tabStrom_2.Controls.Add(Me.lblSG_2)
        Me.tabStrom_2.Controls.Add(Me.lblStG_2)
        Me.tabStrom_2.Controls.Add(Me.lblSR_2)
        Me.tabStrom_2.Controls.Add(Me.lblStR_2)
        Me.tabStrom_2.Controls.Add(Me.lblF_2)
        Me.tabStrom_2.Controls.Add(Me.lblFdW_2)
        Me.tabStrom_2.Controls.Add(Me.lblK_2)
        Me.tabStrom_2.Controls.Add(Me.lblKüG_2)
        Me.tabStrom_2.Controls.Add(Me.lblFueG_2)
        Me.tabStrom_2.Controls.Add(Me.lblKdW_2)
        Me.tabStrom_2.Controls.Add(Me.mtxtStG_2)
        Me.tabStrom_2.Controls.Add(Me.mtxtStR_2)
        Me.tabStrom_2.Controls.Add(Me.mtxtFdW_2)
        Me.tabStrom_2.Controls.Add(Me.mtxtKueG_2)
        resources.ApplyResources(Me.tabStrom_2, "tabStrom_2")
        Me.tabStrom_2.Name = "tabStrom_2"
        '
        'btnPlot_2
        '
        resources.ApplyResources(Me.btnPlot_2, "btnPlot_2")
        Me.btnPlot_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPlot_2.Name = "btnPlot_2"
        Me.btnPlot_2.UseVisualStyleBackColor = True
        '
        'btnCalc_2
        '
        resources.ApplyResources(Me.btnCalc_2, "btnCalc_2")
        Me.btnCalc_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc_2.Name = "btnCalc_2"
        Me.btnCalc_2.UseVisualStyleBackColor = True
        '
        'lblKW_2
        '
        resources.ApplyResources(Me.lblKW_2, "lblKW_2")
        Me.lblKW_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKW_2.Name = "lblKW_2"
        '
        'lblKuW_2
        '
        resources.ApplyResources(Me.lblKuW_2, "lblKuW_2")
        Me.lblKuW_2.Name = "lblKuW_2"
        '
        'lblFG_2
        '
        resources.ApplyResources(Me.lblFG_2, "lblFG_2")
        Me.lblFG_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFG_2.Name = "lblFG_2"
        '
        'lblFüG_2
        '
        resources.ApplyResources(Me.lblFüG_2, "lblFüG_2")
        Me.lblFüG_2.Name = "lblFüG_2"
        '
        'lblSG_2
        '
        resources.ApplyResources(Me.lblSG_2, "lblSG_2")
        Me.lblSG_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSG_2.Name = "lblSG_2"
        '
        'lblStG_2
        '
        resources.ApplyResources(Me.lblStG_2, "lblStG_2")
        Me.lblStG_2.Name = "lblStG_2"
        '
        'lblSR_2
        '
        resources.ApplyResources(Me.lblSR_2, "lblSR_2")
        Me.lblSR_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSR_2.Name = "lblSR_2"
        '
        'lblStR_2
        '
        resources.ApplyResources(Me.lblStR_2, "lblStR_2")
        Me.lblStR_2.Name = "lblStR_2"
        '
        'lblF_2
        '
        resources.ApplyResources(Me.lblF_2, "lblF_2")
        Me.lblF_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblF_2.Name = "lblF_2"
        '
        'lblFdW_2
        '
        resources.ApplyResources(Me.lblFdW_2, "lblFdW_2")
        Me.lblFdW_2.Name = "lblFdW_2"
        '
        'lblK_2
        '
        resources.ApplyResources(Me.lblK_2, "lblK_2")
        Me.lblK_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK_2.Name = "lblK_2"
        '
        'lblKüG_2
        '
        resources.ApplyResources(Me.lblKüG_2, "lblKüG_2")
        Me.lblKüG_2.Name = "lblKüG_2"
        '
        'lblFueG_2
        '
        resources.ApplyResources(Me.lblFueG_2, "lblFueG_2")
        Me.lblFueG_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblFueG_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblFueG_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblFueG_2.EnableCMS = False
        Me.lblFueG_2.Name = "lblFueG_2"
        Me.lblFueG_2.TabStop = False
        Me.lblFueG_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKdW_2
        '
        resources.ApplyResources(Me.lblKdW_2, "lblKdW_2")
        Me.lblKdW_2.BackColor = System.Drawing.SystemColors.Control
        Me.lblKdW_2.BackColorText = System.Drawing.SystemColors.Info
        Me.lblKdW_2.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblKdW_2.EnableCMS = False
        Me.lblKdW_2.Name = "lblKdW_2"
        Me.lblKdW_2.TabStop = False
        Me.lblKdW_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mtxtStG_2
        '
        resources.ApplyResources(Me.mtxtStG_2, "mtxtStG_2")
        Me.mtxtStG_2.HasSign = False
        Me.mtxtStG_2.MaxValue = 25.0R
        Me.mtxtStG_2.MinValue = 0.0R
        Me.mtxtStG_2.Name = "mtxtStG_2"
        Me.mtxtStG_2.Number = Nothing
        Me.mtxtStG_2.PostDecimalDigits = 1
        Me.mtxtStG_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStG_2.ShortcutsEnabled = False
        Me.mtxtStG_2.UnitText = "kn"
        '
        'mtxtStR_2
        '
        resources.ApplyResources(Me.mtxtStR_2, "mtxtStR_2")
        Me.mtxtStR_2.HasSign = False
        Me.mtxtStR_2.HasSpace = False
        Me.mtxtStR_2.MaxValue = 359.9R
        Me.mtxtStR_2.MinValue = 0.0R
        Me.mtxtStR_2.Name = "mtxtStR_2"
        Me.mtxtStR_2.Number = Nothing
        Me.mtxtStR_2.PostDecimalDigits = 1
        Me.mtxtStR_2.PreDecimalDigits = 3
        Me.mtxtStR_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtStR_2.ShortcutsEnabled = False
        Me.mtxtStR_2.ShowLeadingZeros = True
        Me.mtxtStR_2.UnitText = "°"
        '
        'mtxtFdW_2
        '
        resources.ApplyResources(Me.mtxtFdW_2, "mtxtFdW_2")
        Me.mtxtFdW_2.HasSign = False
        Me.mtxtFdW_2.MaxValue = 50.0R
        Me.mtxtFdW_2.MinValue = 0.0R
        Me.mtxtFdW_2.Name = "mtxtFdW_2"
        Me.mtxtFdW_2.Number = Nothing
        Me.mtxtFdW_2.PostDecimalDigits = 1
        Me.mtxtFdW_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFdW_2.ShortcutsEnabled = False
        Me.mtxtFdW_2.UnitText = "kn"
        '
        'mtxtKueG_2
        '
        resources.ApplyResources(Me.mtxtKueG_2, "mtxtKueG_2")
        Me.mtxtKueG_2.HasSign = False
        Me.mtxtKueG_2.HasSpace = False
        Me.mtxtKueG_2.MaxValue = 359.9R
        Me.mtxtKueG_2.MinValue = 0.0R
        Me.mtxtKueG_2.Name = "mtxtKueG_2"
        Me.mtxtKueG_2.Number = Nothing
        Me.mtxtKueG_2.PostDecimalDigits = 1
        Me.mtxtKueG_2.PreDecimalDigits = 3
        Me.mtxtKueG_2.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKueG_2.ShortcutsEnabled = False
        Me.mtxtKueG_2.ShowLeadingZeros = True
        Me.mtxtKueG_2.UnitText = "°"
        '
        'tabStrom_3
        '
        Me.tabStrom_3.BackColor = System.Drawing.SystemColors.Control
        Me.tabStrom_3.Controls.Add(Me.lblStunde6)
        Me.tabStrom_3.Controls.Add(Me.btnPlot_3)
        Me.tabStrom_3.Controls.Add(Me.lblStunde5)
        Me.tabStrom_3.Controls.Add(Me.lblStunde4)
        Me.tabStrom_3.Controls.Add(Me.lblStunde3)
        Me.tabStrom_3.Controls.Add(Me.btnGoOn_3)
        Me.tabStrom_3.Controls.Add(Me.btnCalc_3)
        Me.tabStrom_3.Controls.Add(Me.lblSumme)
        Me.tabStrom_3.Controls.Add(Me.lblStunde2)
        Me.tabStrom_3.Controls.Add(Me.lblStunde1)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_36)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_36)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_35)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_35)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_34)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_34)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_33)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_33)
        Me.tabStrom_3.Controls.Add(Me.lblSpeedSum_3)
        Me.tabStrom_3.Controls.Add(Me.lblDirSum_3)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_32)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_32)
        Me.tabStrom_3.Controls.Add(Me.mtxtSpeed_31)
        Me.tabStrom_3.Controls.Add(Me.mtxtDir_31)
        resources.ApplyResources(Me.tabStrom_3, "tabStrom_3")
        Me.tabStrom_3.Name = "tabStrom_3"
        '
        'lblStunde6
        '
        resources.ApplyResources(Me.lblStunde6, "lblStunde6")
        Me.lblStunde6.Name = "lblStunde6"
        '
        'btnPlot_3
        '
        resources.ApplyResources(Me.btnPlot_3, "btnPlot_3")
        Me.btnPlot_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPlot_3.Name = "btnPlot_3"
        Me.btnPlot_3.UseVisualStyleBackColor = True
        '
        'lblStunde5
        '
        resources.ApplyResources(Me.lblStunde5, "lblStunde5")
        Me.lblStunde5.Name = "lblStunde5"
        '
        'lblStunde4
        '
        resources.ApplyResources(Me.lblStunde4, "lblStunde4")
        Me.lblStunde4.Name = "lblStunde4"
        '
        'lblStunde3
        '
        resources.ApplyResources(Me.lblStunde3, "lblStunde3")
        Me.lblStunde3.Name = "lblStunde3"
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
        'lblSumme
        '
        resources.ApplyResources(Me.lblSumme, "lblSumme")
        Me.lblSumme.Name = "lblSumme"
        '
        'lblStunde2
        '
        resources.ApplyResources(Me.lblStunde2, "lblStunde2")
        Me.lblStunde2.Name = "lblStunde2"
        '
        'lblStunde1
        '
        resources.ApplyResources(Me.lblStunde1, "lblStunde1")
        Me.lblStunde1.Name = "lblStunde1"
        '
        'mtxtSpeed_36
        '
        resources.ApplyResources(Me.mtxtSpeed_36, "mtxtSpeed_36")
        Me.mtxtSpeed_36.HasSign = False
        Me.mtxtSpeed_36.MaxValue = 25.0R
        Me.mtxtSpeed_36.MinValue = 0.0R
        Me.mtxtSpeed_36.Name = "mtxtSpeed_36"
        Me.mtxtSpeed_36.Number = Nothing
        Me.mtxtSpeed_36.PostDecimalDigits = 1
        Me.mtxtSpeed_36.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_36.ShortcutsEnabled = False
        Me.mtxtSpeed_36.UnitText = "kn"
        '
        'mtxtDir_36
        '
        resources.ApplyResources(Me.mtxtDir_36, "mtxtDir_36")
        Me.mtxtDir_36.HasSign = False
        Me.mtxtDir_36.HasSpace = False
        Me.mtxtDir_36.MaxValue = 359.9R
        Me.mtxtDir_36.MinValue = 0.0R
        Me.mtxtDir_36.Name = "mtxtDir_36"
        Me.mtxtDir_36.Number = Nothing
        Me.mtxtDir_36.PostDecimalDigits = 1
        Me.mtxtDir_36.PreDecimalDigits = 3
        Me.mtxtDir_36.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_36.ShortcutsEnabled = False
        Me.mtxtDir_36.ShowLeadingZeros = True
        Me.mtxtDir_36.UnitText = "°"
        '
        'mtxtSpeed_35
        '
        resources.ApplyResources(Me.mtxtSpeed_35, "mtxtSpeed_35")
        Me.mtxtSpeed_35.HasSign = False
        Me.mtxtSpeed_35.MaxValue = 25.0R
        Me.mtxtSpeed_35.MinValue = 0.0R
        Me.mtxtSpeed_35.Name = "mtxtSpeed_35"
        Me.mtxtSpeed_35.Number = Nothing
        Me.mtxtSpeed_35.PostDecimalDigits = 1
        Me.mtxtSpeed_35.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_35.ShortcutsEnabled = False
        Me.mtxtSpeed_35.UnitText = "kn"
        '
        'mtxtDir_35
        '
        resources.ApplyResources(Me.mtxtDir_35, "mtxtDir_35")
        Me.mtxtDir_35.HasSign = False
        Me.mtxtDir_35.HasSpace = False
        Me.mtxtDir_35.MaxValue = 359.9R
        Me.mtxtDir_35.MinValue = 0.0R
        Me.mtxtDir_35.Name = "mtxtDir_35"
        Me.mtxtDir_35.Number = Nothing
        Me.mtxtDir_35.PostDecimalDigits = 1
        Me.mtxtDir_35.PreDecimalDigits = 3
        Me.mtxtDir_35.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_35.ShortcutsEnabled = False
        Me.mtxtDir_35.ShowLeadingZeros = True
        Me.mtxtDir_35.UnitText = "°"
        '
        'mtxtSpeed_34
        '
        resources.ApplyResources(Me.mtxtSpeed_34, "mtxtSpeed_34")
        Me.mtxtSpeed_34.HasSign = False
        Me.mtxtSpeed_34.MaxValue = 25.0R
        Me.mtxtSpeed_34.MinValue = 0.0R
        Me.mtxtSpeed_34.Name = "mtxtSpeed_34"
        Me.mtxtSpeed_34.Number = Nothing
        Me.mtxtSpeed_34.PostDecimalDigits = 1
        Me.mtxtSpeed_34.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_34.ShortcutsEnabled = False
        Me.mtxtSpeed_34.UnitText = "kn"
        '
        'mtxtDir_34
        '
        resources.ApplyResources(Me.mtxtDir_34, "mtxtDir_34")
        Me.mtxtDir_34.HasSign = False
        Me.mtxtDir_34.HasSpace = False
        Me.mtxtDir_34.MaxValue = 359.9R
        Me.mtxtDir_34.MinValue = 0.0R
        Me.mtxtDir_34.Name = "mtxtDir_34"
        Me.mtxtDir_34.Number = Nothing
        Me.mtxtDir_34.PostDecimalDigits = 1
        Me.mtxtDir_34.PreDecimalDigits = 3
        Me.mtxtDir_34.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_34.ShortcutsEnabled = False
        Me.mtxtDir_34.ShowLeadingZeros = True
        Me.mtxtDir_34.UnitText = "°"
        '
        'mtxtSpeed_33
        '
        resources.ApplyResources(Me.mtxtSpeed_33, "mtxtSpeed_33")
        Me.mtxtSpeed_33.HasSign = False
        Me.mtxtSpeed_33.MaxValue = 25.0R
        Me.mtxtSpeed_33.MinValue = 0.0R
        Me.mtxtSpeed_33.Name = "mtxtSpeed_33"
        Me.mtxtSpeed_33.Number = Nothing
        Me.mtxtSpeed_33.PostDecimalDigits = 1
        Me.mtxtSpeed_33.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_33.ShortcutsEnabled = False
        Me.mtxtSpeed_33.UnitText = "kn"
        '
        'mtxtDir_33
        '
        resources.ApplyResources(Me.mtxtDir_33, "mtxtDir_33")
        Me.mtxtDir_33.HasSign = False
        Me.mtxtDir_33.HasSpace = False
        Me.mtxtDir_33.MaxValue = 359.9R
        Me.mtxtDir_33.MinValue = 0.0R
        Me.mtxtDir_33.Name = "mtxtDir_33"
        Me.mtxtDir_33.Number = Nothing
        Me.mtxtDir_33.PostDecimalDigits = 1
        Me.mtxtDir_33.PreDecimalDigits = 3
        Me.mtxtDir_33.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_33.ShortcutsEnabled = False
        Me.mtxtDir_33.ShowLeadingZeros = True
        Me.mtxtDir_33.UnitText = "°"
        '
        'lblSpeedSum_3
        '
        resources.ApplyResources(Me.lblSpeedSum_3, "lblSpeedSum_3")
        Me.lblSpeedSum_3.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeedSum_3.BackColorText = System.Drawing.SystemColors.Info
        Me.lblSpeedSum_3.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblSpeedSum_3.EnableCMS = False
        Me.lblSpeedSum_3.Name = "lblSpeedSum_3"
        Me.lblSpeedSum_3.TabStop = False
        Me.lblSpeedSum_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDirSum_3
        '
        resources.ApplyResources(Me.lblDirSum_3, "lblDirSum_3")
        Me.lblDirSum_3.BackColor = System.Drawing.SystemColors.Control
        Me.lblDirSum_3.BackColorText = System.Drawing.SystemColors.Info
        Me.lblDirSum_3.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblDirSum_3.EnableCMS = False
        Me.lblDirSum_3.Name = "lblDirSum_3"
        Me.lblDirSum_3.TabStop = False
        Me.lblDirSum_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mtxtSpeed_32
        '
        resources.ApplyResources(Me.mtxtSpeed_32, "mtxtSpeed_32")
        Me.mtxtSpeed_32.HasSign = False
        Me.mtxtSpeed_32.MaxValue = 25.0R
        Me.mtxtSpeed_32.MinValue = 0.0R
        Me.mtxtSpeed_32.Name = "mtxtSpeed_32"
        Me.mtxtSpeed_32.Number = Nothing
        Me.mtxtSpeed_32.PostDecimalDigits = 1
        Me.mtxtSpeed_32.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_32.ShortcutsEnabled = False
        Me.mtxtSpeed_32.UnitText = "kn"
        '
        'mtxtDir_32
        '
        resources.ApplyResources(Me.mtxtDir_32, "mtxtDir_32")
        Me.mtxtDir_32.HasSign = False
        Me.mtxtDir_32.HasSpace = False
        Me.mtxtDir_32.MaxValue = 359.9R
        Me.mtxtDir_32.MinValue = 0.0R
        Me.mtxtDir_32.Name = "mtxtDir_32"
        Me.mtxtDir_32.Number = Nothing
        Me.mtxtDir_32.PostDecimalDigits = 1
        Me.mtxtDir_32.PreDecimalDigits = 3
        Me.mtxtDir_32.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_32.ShortcutsEnabled = False
        Me.mtxtDir_32.ShowLeadingZeros = True
        Me.mtxtDir_32.UnitText = "°"
        '
        'mtxtSpeed_31
        '
        resources.ApplyResources(Me.mtxtSpeed_31, "mtxtSpeed_31")
        Me.mtxtSpeed_31.HasSign = False
        Me.mtxtSpeed_31.MaxValue = 25.0R
        Me.mtxtSpeed_31.MinValue = 0.0R
        Me.mtxtSpeed_31.Name = "mtxtSpeed_31"
        Me.mtxtSpeed_31.Number = Nothing
        Me.mtxtSpeed_31.PostDecimalDigits = 1
        Me.mtxtSpeed_31.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtSpeed_31.ShortcutsEnabled = False
        Me.mtxtSpeed_31.UnitText = "kn"
        '
        'mtxtDir_31
        '
        resources.ApplyResources(Me.mtxtDir_31, "mtxtDir_31")
        Me.mtxtDir_31.HasSign = False
        Me.mtxtDir_31.HasSpace = False
        Me.mtxtDir_31.MaxValue = 359.9R
        Me.mtxtDir_31.MinValue = 0.0R
        Me.mtxtDir_31.Name = "mtxtDir_31"
        Me.mtxtDir_31.Number = Nothing
        Me.mtxtDir_31.PostDecimalDigits = 1
        Me.mtxtDir_31.PreDecimalDigits = 3
        Me.mtxtDir_31.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDir_31.ShortcutsEnabled = False
        Me.mtxtDir_31.ShowLeadingZeros = True
        Me.mtxtDir_31.UnitText = "°"
        '
        'CurrentForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "CurrentForm"
        Me.ShowInTaskbar = False
        Me.TabControl.ResumeLayout(False)
        Me.tabStrom_1.ResumeLayout(False)
        Me.tabStrom_1.PerformLayout()
        Me.tabStrom_2.ResumeLayout(False)
        Me.tabStrom_2.PerformLayout()
        Me.tabStrom_3.ResumeLayout(False)
        Me.tabStrom_3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabStrom_1 As TabPage
    Friend WithEvents tabStrom_2 As TabPage
    Friend WithEvents lblKW_1 As Label
    Friend WithEvents mtxtKdW_1 As ccNumBox
    Friend WithEvents lblKdW_1 As Label
    Friend WithEvents lblF_1 As Label
    Friend WithEvents mtxtFdW_1 As ccNumBox
    Friend WithEvents lblFdW_1 As Label
    Friend WithEvents lblSG_1 As Label
    Friend WithEvents mtxtStG_1 As ccNumBox
    Friend WithEvents lblStG_1 As Label
    Friend WithEvents lblSR_1 As Label
    Friend WithEvents mtxtStR_1 As ccNumBox
    Friend WithEvents lblStR_1 As Label
    Friend WithEvents lblFueG_1 As ccLabel
    Friend WithEvents lblKueG_1 As ccLabel
    Friend WithEvents lblKG_1 As Label
    Friend WithEvents lblKüG_1 As Label
    Friend WithEvents lblFG_1 As Label
    Friend WithEvents lblFüG_1 As Label
    Friend WithEvents btnPlot_1 As Button
    Friend WithEvents btnCalc_1 As Button
    Friend WithEvents btnPlot_2 As Button
    Friend WithEvents btnCalc_2 As Button
    Friend WithEvents lblFueG_2 As ccLabel
    Friend WithEvents lblKdW_2 As ccLabel
    Friend WithEvents lblKW_2 As Label
    Friend WithEvents lblKuW_2 As Label
    Friend WithEvents lblFG_2 As Label
    Friend WithEvents lblFüG_2 As Label
    Friend WithEvents lblSG_2 As Label
    Friend WithEvents mtxtStG_2 As ccNumBox
    Friend WithEvents lblStG_2 As Label
    Friend WithEvents lblSR_2 As Label
    Friend WithEvents mtxtStR_2 As ccNumBox
    Friend WithEvents lblStR_2 As Label
    Friend WithEvents lblF_2 As Label
    Friend WithEvents mtxtFdW_2 As ccNumBox
    Friend WithEvents lblFdW_2 As Label
    Friend WithEvents lblK_2 As Label
    Friend WithEvents mtxtKueG_2 As ccNumBox
    Friend WithEvents lblKüG_2 As Label
    Friend WithEvents tabStrom_3 As TabPage
    Friend WithEvents lblSumme As Label
    Friend WithEvents lblSpeedSum_3 As ccLabel
    Friend WithEvents lblDirSum_3 As ccLabel
    Friend WithEvents lblStunde2 As Label
    Friend WithEvents lblStunde1 As Label
    Friend WithEvents mtxtSpeed_32 As ccNumBox
    Friend WithEvents mtxtSpeed_31 As ccNumBox
    Friend WithEvents mtxtDir_31 As ccNumBox
    Friend WithEvents btnGoOn_3 As Button
    Friend WithEvents btnCalc_3 As Button
    Friend WithEvents lblStunde5 As Label
    Friend WithEvents mtxtSpeed_35 As ccNumBox
    Friend WithEvents mtxtDir_35 As ccNumBox
    Friend WithEvents lblStunde4 As Label
    Friend WithEvents mtxtSpeed_34 As ccNumBox
    Friend WithEvents mtxtDir_34 As ccNumBox
    Friend WithEvents lblStunde3 As Label
    Friend WithEvents mtxtSpeed_33 As ccNumBox
    Friend WithEvents mtxtDir_33 As ccNumBox
    Friend WithEvents mtxtDir_32 As ccNumBox
    Friend WithEvents btnPlot_3 As Button
    Friend WithEvents lblStunde6 As Label
    Friend WithEvents mtxtSpeed_36 As ccNumBox
    Friend WithEvents mtxtDir_36 As ccNumBox
    Friend WithEvents TabControl As ccTabControl
End Class
