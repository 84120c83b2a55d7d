<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RiseTransitDownForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RiseTransitDownForm))
        Me.lblPhi = New System.Windows.Forms.Label()
        Me.lblLambda = New System.Windows.Forms.Label()
        Me.lblBreite = New System.Windows.Forms.Label()
        Me.lblLänge = New System.Windows.Forms.Label()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.lvwEvents = New NavToolsLib.ccListView()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblZeit = New System.Windows.Forms.Label()
        Me.rtxtDaemmerung = New NavTools.ccLabelRtxt()
        Me.grpRadioButtons = New NavTools.ccGroupBox()
        Me.rbtApp = New System.Windows.Forms.RadioButton()
        Me.rbtTrue = New System.Windows.Forms.RadioButton()
        Me.mtxtLaenge = New NavTools.ccLonBox()
        Me.mtxtBreite = New NavTools.ccLatBox()
        Me.mtxtDatum = New NavTools.ccDateBox()
        Me.grpRadioButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPhi
        '
        resources.ApplyResources(Me.lblPhi, "lblPhi")
        Me.lblPhi.Name = "lblPhi"
        '
        'lblLambda
        '
        resources.ApplyResources(Me.lblLambda, "lblLambda")
        Me.lblLambda.Name = "lblLambda"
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
        'lblDatum
        '
        resources.ApplyResources(Me.lblDatum, "lblDatum")
        Me.lblDatum.Name = "lblDatum"
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'lvwEvents
        '
        Me.lvwEvents.AllowRowReorder = False
        Me.lvwEvents.BackColor = System.Drawing.SystemColors.Info
        Me.lvwEvents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lvwEvents, "lvwEvents")
        Me.lvwEvents.FullRowSelect = True
        Me.lvwEvents.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.lvwEvents.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwEvents.HeaderForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwEvents.ItemAlternateBackColor = System.Drawing.SystemColors.Window
        Me.lvwEvents.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.lvwEvents.MultiSelect = False
        Me.lvwEvents.Name = "lvwEvents"
        Me.lvwEvents.Sorting = System.Windows.Forms.SortOrder.None
        Me.lvwEvents.UseCompatibleStateImageBehavior = False
        Me.lvwEvents.View = System.Windows.Forms.View.Details
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInfo.Name = "lblInfo"
        '
        'lblZeit
        '
        resources.ApplyResources(Me.lblZeit, "lblZeit")
        Me.lblZeit.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblZeit.Name = "lblZeit"
        '
        'rtxtDaemmerung
        '
        resources.ApplyResources(Me.rtxtDaemmerung, "rtxtDaemmerung")
        Me.rtxtDaemmerung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxtDaemmerung.BorderWidth = 0
        Me.rtxtDaemmerung.Cursor = System.Windows.Forms.Cursors.Default
        Me.rtxtDaemmerung.DetectUrls = False
        Me.rtxtDaemmerung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rtxtDaemmerung.Name = "rtxtDaemmerung"
        Me.rtxtDaemmerung.ReadOnly = True
        Me.rtxtDaemmerung.TabStop = False
        '
        'grpRadioButtons
        '
        resources.ApplyResources(Me.grpRadioButtons, "grpRadioButtons")
        Me.grpRadioButtons.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpRadioButtons.Controls.Add(Me.rbtApp)
        Me.grpRadioButtons.Controls.Add(Me.rbtTrue)
        Me.grpRadioButtons.Name = "grpRadioButtons"
        Me.grpRadioButtons.TabStop = False
        Me.grpRadioButtons.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rbtApp
        '
        resources.ApplyResources(Me.rbtApp, "rbtApp")
        Me.rbtApp.Checked = True
        Me.rbtApp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtApp.Name = "rbtApp"
        Me.rbtApp.TabStop = True
        Me.rbtApp.UseVisualStyleBackColor = True
        '
        'rbtTrue
        '
        resources.ApplyResources(Me.rbtTrue, "rbtTrue")
        Me.rbtTrue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtTrue.Name = "rbtTrue"
        Me.rbtTrue.UseVisualStyleBackColor = True
        '
        'mtxtLaenge
        '
        resources.ApplyResources(Me.mtxtLaenge, "mtxtLaenge")
        Me.mtxtLaenge.Lon = Nothing
        Me.mtxtLaenge.Name = "mtxtLaenge"
        Me.mtxtLaenge.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtLaenge.ShortcutsEnabled = False
        '
        'mtxtBreite
        '
        resources.ApplyResources(Me.mtxtBreite, "mtxtBreite")
        Me.mtxtBreite.Lat = Nothing
        Me.mtxtBreite.Name = "mtxtBreite"
        Me.mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreite.ShortcutsEnabled = False
        '
        'mtxtDatum
        '
        resources.ApplyResources(Me.mtxtDatum, "mtxtDatum")
        Me.mtxtDatum.Date = Nothing
        Me.mtxtDatum.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 999)
        Me.mtxtDatum.Name = "mtxtDatum"
        Me.mtxtDatum.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDatum.ShortcutsEnabled = False
        '
        'RiseTransitDownForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblZeit)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.rtxtDaemmerung)
        Me.Controls.Add(Me.lvwEvents)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.grpRadioButtons)
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.mtxtDatum)
        Me.Controls.Add(Me.lblPhi)
        Me.Controls.Add(Me.lblLambda)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblLänge)
        Me.Controls.Add(Me.lblDatum)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "RiseTransitDownForm"
        Me.ShowInTaskbar = False
        Me.grpRadioButtons.ResumeLayout(False)
        Me.grpRadioButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpRadioButtons As ccGroupBox
    Friend WithEvents rbtApp As RadioButton
    Friend WithEvents rbtTrue As RadioButton
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtDatum As ccDateBox
    Friend WithEvents lblPhi As Label
    Friend WithEvents lblLambda As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblDatum As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents lvwEvents As NavToolsLib.ccListView
    Friend WithEvents rtxtDaemmerung As ccLabelRtxt
    Friend WithEvents lblInfo As Label
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents lblZeit As Label
End Class
