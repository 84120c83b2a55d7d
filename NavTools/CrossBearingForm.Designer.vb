<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrossBearingForm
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(CrossBearingForm))
        btnCalc = New Button()
        btnAdd = New Button()
        btnRemove = New Button()
        btnOsm = New Button()
        lblFix = New ccLabelFormat()
        grpFix = New ccGroupBox()
        lblF = New Label()
        grpBeob = New ccGroupBox()
        mtxtPeilung = New ccNumBox()
        lblrw = New Label()
        mtxtLaenge = New ccLonBox()
        mtxtBreite = New ccLatBox()
        lblPhi = New Label()
        lblLambda = New Label()
        grpEingaben = New ccGroupBox()
        lblrwP = New Label()
        lblBreite = New Label()
        lblLänge = New Label()
        grpFix.SuspendLayout()
        grpBeob.SuspendLayout()
        grpEingaben.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnCalc
        ' 
        resources.ApplyResources(btnCalc, "btnCalc")
        btnCalc.Cursor = Cursors.Hand
        btnCalc.Name = "btnCalc"
        btnCalc.UseVisualStyleBackColor = True
        ' 
        ' btnAdd
        ' 
        resources.ApplyResources(btnAdd, "btnAdd")
        btnAdd.Cursor = Cursors.Hand
        btnAdd.Name = "btnAdd"
        btnAdd.UseVisualStyleBackColor = True
        ' 
        ' btnRemove
        ' 
        resources.ApplyResources(btnRemove, "btnRemove")
        btnRemove.Cursor = Cursors.Hand
        btnRemove.Name = "btnRemove"
        btnRemove.UseVisualStyleBackColor = True
        ' 
        ' btnOsm
        ' 
        resources.ApplyResources(btnOsm, "btnOsm")
        btnOsm.BackgroundImage = My.Resources.Resources.map
        btnOsm.Cursor = Cursors.Hand
        btnOsm.Name = "btnOsm"
        btnOsm.UseVisualStyleBackColor = True
        ' 
        ' lblFix
        ' 
        lblFix.BackColor = SystemColors.Control
        lblFix.BackColorText = SystemColors.Info
        lblFix.BorderColorText = SystemColors.Highlight
        lblFix.EnableCMS = False
        resources.ApplyResources(lblFix, "lblFix")
        lblFix.Name = "lblFix"
        lblFix.SelectedText = Nothing
        lblFix.SelectionCharOffset = 0
        lblFix.SelectionColor = SystemColors.ControlText
        lblFix.SelectionFont = New Font("Segoe UI", 8.25F)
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
        ' grpBeob
        ' 
        grpBeob.BorderColor = SystemColors.ActiveBorder
        grpBeob.Controls.Add(mtxtPeilung)
        grpBeob.Controls.Add(lblrw)
        grpBeob.Controls.Add(mtxtLaenge)
        grpBeob.Controls.Add(mtxtBreite)
        grpBeob.Controls.Add(lblPhi)
        grpBeob.Controls.Add(lblLambda)
        resources.ApplyResources(grpBeob, "grpBeob")
        grpBeob.Name = "grpBeob"
        grpBeob.TabStop = False
        grpBeob.TextColor = SystemColors.ControlText
        ' 
        ' mtxtPeilung
        ' 
        resources.ApplyResources(mtxtPeilung, "mtxtPeilung")
        mtxtPeilung.HasSign = False
        mtxtPeilung.HasSpace = False
        mtxtPeilung.MaxValue = 359.9R
        mtxtPeilung.MinValue = 0R
        mtxtPeilung.Name = "mtxtPeilung"
        mtxtPeilung.Number = Nothing
        mtxtPeilung.PostDecimalDigits = 1
        mtxtPeilung.PreDecimalDigits = 3
        mtxtPeilung.PromptChar = "_"c
        mtxtPeilung.ShortcutsEnabled = False
        mtxtPeilung.ShowLeadingZeros = True
        mtxtPeilung.UnitText = "°"
        ' 
        ' lblrw
        ' 
        resources.ApplyResources(lblrw, "lblrw")
        lblrw.Name = "lblrw"
        ' 
        ' mtxtLaenge
        ' 
        resources.ApplyResources(mtxtLaenge, "mtxtLaenge")
        mtxtLaenge.Lon = Nothing
        mtxtLaenge.Name = "mtxtLaenge"
        mtxtLaenge.PromptChar = "_"c
        mtxtLaenge.ShortcutsEnabled = False
        ' 
        ' mtxtBreite
        ' 
        resources.ApplyResources(mtxtBreite, "mtxtBreite")
        mtxtBreite.Lat = Nothing
        mtxtBreite.Name = "mtxtBreite"
        mtxtBreite.PromptChar = "_"c
        mtxtBreite.ShortcutsEnabled = False
        ' 
        ' lblPhi
        ' 
        resources.ApplyResources(lblPhi, "lblPhi")
        lblPhi.Name = "lblPhi"
        ' 
        ' lblLambda
        ' 
        resources.ApplyResources(lblLambda, "lblLambda")
        lblLambda.Name = "lblLambda"
        ' 
        ' grpEingaben
        ' 
        grpEingaben.BorderColor = SystemColors.ActiveBorder
        grpEingaben.Controls.Add(lblrwP)
        grpEingaben.Controls.Add(lblBreite)
        grpEingaben.Controls.Add(lblLänge)
        resources.ApplyResources(grpEingaben, "grpEingaben")
        grpEingaben.Name = "grpEingaben"
        grpEingaben.TabStop = False
        grpEingaben.TextColor = SystemColors.ControlText
        ' 
        ' lblrwP
        ' 
        resources.ApplyResources(lblrwP, "lblrwP")
        lblrwP.Name = "lblrwP"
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
        ' CrossBearingForm
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.None
        Controls.Add(lblFix)
        Controls.Add(grpFix)
        Controls.Add(btnRemove)
        Controls.Add(btnAdd)
        Controls.Add(btnCalc)
        Controls.Add(grpBeob)
        Controls.Add(grpEingaben)
        Controls.Add(btnOsm)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Name = "CrossBearingForm"
        ShowInTaskbar = False
        grpFix.ResumeLayout(False)
        grpBeob.ResumeLayout(False)
        grpBeob.PerformLayout()
        grpEingaben.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents ErrorProvider As ErrorProvider
    Friend WithEvents lblLambda As Label
    Friend WithEvents lblPhi As Label
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents grpBeob As ccGroupBox
    Friend WithEvents lblrw As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents grpEingaben As ccGroupBox
    Friend WithEvents lblrwP As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnRemove As Button
    Friend WithEvents grpFix As ccGroupBox
    Friend WithEvents mtxtPeilung As ccNumBox
    Friend WithEvents lblF As Label
    Friend WithEvents lblFix As ccLabelFormat
    Friend WithEvents btnOsm As Button
End Class
