<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        btnCancel = New Button()
        btnOK = New Button()
        lblAugeshöhe = New Label()
        lblIndexBer = New Label()
        lblStand = New Label()
        lblPfad = New Label()
        btnSelectPath = New Button()
        lblColor = New Label()
        chkAutoUpdate = New CheckBox()
        lblPsychrometer = New Label()
        lblSystem = New Label()
        lblVersion = New Label()
        cbxSystem = New ccReferenceSystem()
        mtxtPsychrometer = New ccNumBox()
        cbxFarben = New ccFarben()
        lblPath = New ccLabel()
        mtxtStd = New ccTimeSpanBox()
        mtxtIb = New ccNumBox()
        mtxtAh = New ccNumBox()
        lblLanguage = New Label()
        cbxLanguages = New ccLanguages()
        SuspendLayout()
        ' 
        ' btnCancel
        ' 
        resources.ApplyResources(btnCancel, "btnCancel")
        btnCancel.Cursor = Cursors.Hand
        btnCancel.Name = "btnCancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnOK
        ' 
        resources.ApplyResources(btnOK, "btnOK")
        btnOK.Cursor = Cursors.Hand
        btnOK.Name = "btnOK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' lblAugeshöhe
        ' 
        resources.ApplyResources(lblAugeshöhe, "lblAugeshöhe")
        lblAugeshöhe.Name = "lblAugeshöhe"
        ' 
        ' lblIndexBer
        ' 
        resources.ApplyResources(lblIndexBer, "lblIndexBer")
        lblIndexBer.Name = "lblIndexBer"
        ' 
        ' lblStand
        ' 
        resources.ApplyResources(lblStand, "lblStand")
        lblStand.Name = "lblStand"
        ' 
        ' lblPfad
        ' 
        resources.ApplyResources(lblPfad, "lblPfad")
        lblPfad.Name = "lblPfad"
        ' 
        ' btnSelectPath
        ' 
        resources.ApplyResources(btnSelectPath, "btnSelectPath")
        btnSelectPath.Cursor = Cursors.Hand
        btnSelectPath.Name = "btnSelectPath"
        btnSelectPath.UseVisualStyleBackColor = True
        ' 
        ' lblColor
        ' 
        resources.ApplyResources(lblColor, "lblColor")
        lblColor.Name = "lblColor"
        ' 
        ' chkAutoUpdate
        ' 
        chkAutoUpdate.AutoEllipsis = True
        resources.ApplyResources(chkAutoUpdate, "chkAutoUpdate")
        chkAutoUpdate.Cursor = Cursors.Hand
        chkAutoUpdate.Name = "chkAutoUpdate"
        chkAutoUpdate.TabStop = False
        chkAutoUpdate.UseVisualStyleBackColor = True
        ' 
        ' lblPsychrometer
        ' 
        resources.ApplyResources(lblPsychrometer, "lblPsychrometer")
        lblPsychrometer.Name = "lblPsychrometer"
        ' 
        ' lblSystem
        ' 
        resources.ApplyResources(lblSystem, "lblSystem")
        lblSystem.Name = "lblSystem"
        ' 
        ' lblVersion
        ' 
        resources.ApplyResources(lblVersion, "lblVersion")
        lblVersion.Name = "lblVersion"
        ' 
        ' cbxSystem
        ' 
        cbxSystem.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cbxSystem.AutoCompleteSource = AutoCompleteSource.ListItems
        cbxSystem.DrawMode = DrawMode.OwnerDrawFixed
        cbxSystem.DropDownStyle = ComboBoxStyle.DropDownList
        cbxSystem.FormattingEnabled = True
        resources.ApplyResources(cbxSystem, "cbxSystem")
        cbxSystem.ItemAlternateBackColor = SystemColors.Window
        cbxSystem.ItemRegularBackColor = SystemColors.Window
        cbxSystem.Name = "cbxSystem"
        cbxSystem.TextAlignment = StringAlignment.Far
        ' 
        ' mtxtPsychrometer
        ' 
        mtxtPsychrometer.HasSign = False
        resources.ApplyResources(mtxtPsychrometer, "mtxtPsychrometer")
        mtxtPsychrometer.MaxValue = 999.0R
        mtxtPsychrometer.MinValue = 0.0R
        mtxtPsychrometer.Name = "mtxtPsychrometer"
        mtxtPsychrometer.Number = Nothing
        mtxtPsychrometer.PostDecimalDigits = 0
        mtxtPsychrometer.PreDecimalDigits = 3
        mtxtPsychrometer.PromptChar = "_"c
        mtxtPsychrometer.ShortcutsEnabled = False
        mtxtPsychrometer.UnitText = "x 10^-6"
        ' 
        ' cbxFarben
        ' 
        cbxFarben.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cbxFarben.AutoCompleteSource = AutoCompleteSource.ListItems
        cbxFarben.DrawMode = DrawMode.OwnerDrawFixed
        cbxFarben.DropDownStyle = ComboBoxStyle.DropDownList
        cbxFarben.FormattingEnabled = True
        resources.ApplyResources(cbxFarben, "cbxFarben")
        cbxFarben.ItemAlternateBackColor = Color.Lavender
        cbxFarben.ItemRegularBackColor = SystemColors.Window
        cbxFarben.Name = "cbxFarben"
        cbxFarben.TextAlignment = StringAlignment.Far
        ' 
        ' lblPath
        ' 
        lblPath.BackColor = SystemColors.Control
        lblPath.BackColorText = SystemColors.Info
        lblPath.BorderColorText = SystemColors.ActiveBorder
        lblPath.CausesValidation = False
        lblPath.EnableCMS = False
        resources.ApplyResources(lblPath, "lblPath")
        lblPath.ForeColor = SystemColors.ControlText
        lblPath.Name = "lblPath"
        lblPath.TabStop = False
        lblPath.TextAlign = HorizontalAlignment.Left
        ' 
        ' mtxtStd
        ' 
        resources.ApplyResources(mtxtStd, "mtxtStd")
        mtxtStd.MaxValue = TimeSpan.Parse("15:00:00")
        mtxtStd.MinValue = TimeSpan.Parse("-15:00:00")
        mtxtStd.Name = "mtxtStd"
        mtxtStd.PromptChar = "_"c
        mtxtStd.ShortcutsEnabled = False
        mtxtStd.TimeSpan = Nothing
        ' 
        ' mtxtIb
        ' 
        resources.ApplyResources(mtxtIb, "mtxtIb")
        mtxtIb.HasSpace = False
        mtxtIb.MaxValue = 15.0R
        mtxtIb.MinValue = -15.0R
        mtxtIb.Name = "mtxtIb"
        mtxtIb.Number = Nothing
        mtxtIb.PostDecimalDigits = 1
        mtxtIb.PromptChar = "_"c
        mtxtIb.ShortcutsEnabled = False
        mtxtIb.UnitText = "´"
        ' 
        ' mtxtAh
        ' 
        resources.ApplyResources(mtxtAh, "mtxtAh")
        mtxtAh.HasSign = False
        mtxtAh.MaxValue = 99.0R
        mtxtAh.MinValue = 0.0R
        mtxtAh.Name = "mtxtAh"
        mtxtAh.Number = Nothing
        mtxtAh.PostDecimalDigits = 0
        mtxtAh.PromptChar = "_"c
        mtxtAh.ShortcutsEnabled = False
        mtxtAh.UnitText = "m"
        ' 
        ' lblLanguage
        ' 
        resources.ApplyResources(lblLanguage, "lblLanguage")
        lblLanguage.Name = "lblLanguage"
        ' 
        ' cbxLanguages
        ' 
        cbxLanguages.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cbxLanguages.AutoCompleteSource = AutoCompleteSource.ListItems
        cbxLanguages.DrawMode = DrawMode.OwnerDrawFixed
        cbxLanguages.DropDownStyle = ComboBoxStyle.DropDownList
        cbxLanguages.FormattingEnabled = True
        resources.ApplyResources(cbxLanguages, "cbxLanguages")
        cbxLanguages.ItemAlternateBackColor = SystemColors.Window
        cbxLanguages.ItemRegularBackColor = SystemColors.Window
        cbxLanguages.Name = "cbxLanguages"
        cbxLanguages.Sorted = True
        cbxLanguages.TextAlignment = StringAlignment.Far
        ' 
        ' SettingsForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(cbxLanguages)
        Controls.Add(lblLanguage)
        Controls.Add(lblVersion)
        Controls.Add(cbxSystem)
        Controls.Add(lblSystem)
        Controls.Add(mtxtPsychrometer)
        Controls.Add(lblPsychrometer)
        Controls.Add(chkAutoUpdate)
        Controls.Add(cbxFarben)
        Controls.Add(lblColor)
        Controls.Add(lblPath)
        Controls.Add(btnSelectPath)
        Controls.Add(lblPfad)
        Controls.Add(mtxtStd)
        Controls.Add(mtxtIb)
        Controls.Add(mtxtAh)
        Controls.Add(btnCancel)
        Controls.Add(btnOK)
        Controls.Add(lblIndexBer)
        Controls.Add(lblStand)
        Controls.Add(lblAugeshöhe)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "SettingsForm"
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents lblAugeshöhe As Label
    Friend WithEvents lblIndexBer As Label
    Friend WithEvents mtxtIb As ccNumBox
    Friend WithEvents mtxtAh As ccNumBox
    Friend WithEvents lblStand As Label
    Friend WithEvents mtxtStd As ccTimeSpanBox
    Friend WithEvents lblPfad As Label
    Friend WithEvents btnSelectPath As Button
    Friend WithEvents lblColor As Label
    Friend WithEvents cbxFarben As ccFarben
    Friend WithEvents chkAutoUpdate As CheckBox
    Friend WithEvents lblPsychrometer As Label
    Friend WithEvents mtxtPsychrometer As ccNumBox
    Friend WithEvents cbxSystem As ccReferenceSystem
    Friend WithEvents lblSystem As Label
    Friend WithEvents lblPath As ccLabel
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblLanguage As Label
    Friend WithEvents cbxLanguages As ccLanguages
End Class
