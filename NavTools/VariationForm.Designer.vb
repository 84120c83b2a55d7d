<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VariationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VariationForm))
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.lblBreite = New System.Windows.Forms.Label()
        Me.lblLänge = New System.Windows.Forms.Label()
        Me.lblLambda = New System.Windows.Forms.Label()
        Me.lblPhi = New System.Windows.Forms.Label()
        Me.lblMw = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblVar = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.mtxtDatum = New NavTools.ccDateBox()
        Me.lblErgebnis = New NavTools.ccLabel()
        Me.mtxtBreite = New NavTools.ccLatBox()
        Me.mtxtLaenge = New NavTools.ccLonBox()
        Me.SuspendLayout()
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'lblDatum
        '
        resources.ApplyResources(Me.lblDatum, "lblDatum")
        Me.lblDatum.Name = "lblDatum"
        '
        'lblBreite
        '
        resources.ApplyResources(Me.lblBreite, "lblBreite")
        Me.lblBreite.Name = "lblBreite"
        '
        'lblLänge
        '
        resources.ApplyResources(Me.lblLänge, "lblLänge")
        Me.lblLänge.Name = "lblLänge"
        '
        'lblLambda
        '
        resources.ApplyResources(Me.lblLambda, "lblLambda")
        Me.lblLambda.Name = "lblLambda"
        '
        'lblPhi
        '
        resources.ApplyResources(Me.lblPhi, "lblPhi")
        Me.lblPhi.Name = "lblPhi"
        '
        'lblMw
        '
        resources.ApplyResources(Me.lblMw, "lblMw")
        Me.lblMw.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMw.Name = "lblMw"
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.ReshowDelay = 100
        '
        'lblVar
        '
        resources.ApplyResources(Me.lblVar, "lblVar")
        Me.lblVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVar.Name = "lblVar"
        '
        'lblInfo
        '
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'mtxtDatum
        '
        Me.mtxtDatum.Date = Nothing
        resources.ApplyResources(Me.mtxtDatum, "mtxtDatum")
        Me.mtxtDatum.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 999)
        Me.mtxtDatum.Name = "mtxtDatum"
        Me.mtxtDatum.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDatum.ShortcutsEnabled = False
        '
        'lblErgebnis
        '
        Me.lblErgebnis.BackColor = System.Drawing.SystemColors.Control
        Me.lblErgebnis.BackColorText = System.Drawing.SystemColors.Info
        Me.lblErgebnis.BorderColorText = System.Drawing.SystemColors.Highlight
        Me.lblErgebnis.EnableCMS = False
        resources.ApplyResources(Me.lblErgebnis, "lblErgebnis")
        Me.lblErgebnis.Name = "lblErgebnis"
        Me.lblErgebnis.TabStop = False
        Me.lblErgebnis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mtxtBreite
        '
        Me.mtxtBreite.Lat = Nothing
        resources.ApplyResources(Me.mtxtBreite, "mtxtBreite")
        Me.mtxtBreite.Name = "mtxtBreite"
        Me.mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreite.ShortcutsEnabled = False
        '
        'mtxtLaenge
        '
        resources.ApplyResources(Me.mtxtLaenge, "mtxtLaenge")
        Me.mtxtLaenge.Lon = Nothing
        Me.mtxtLaenge.Name = "mtxtLaenge"
        Me.mtxtLaenge.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaenge.ShortcutsEnabled = False
        '
        'VariationForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CausesValidation = False
        Me.Controls.Add(Me.mtxtDatum)
        Me.Controls.Add(Me.lblErgebnis)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblVar)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.lblMw)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.lblPhi)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblLambda)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.lblLänge)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "VariationForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCalc As Button
    Friend WithEvents lblDatum As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblLambda As Label
    Friend WithEvents lblPhi As Label
    Friend WithEvents lblMw As Label
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents lblVar As Label
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents lblInfo As Label
    Friend WithEvents lblErgebnis As ccLabel
    Friend WithEvents mtxtDatum As ccDateBox
End Class
