<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaypointEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WaypointEditForm))
        Me.lblLambda = New System.Windows.Forms.Label()
        Me.lblPhi = New System.Windows.Forms.Label()
        Me.lblBreite = New System.Windows.Forms.Label()
        Me.lblLänge = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTyp = New System.Windows.Forms.Label()
        Me.lblBem = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.mtxtLaenge = New NavTools.ccLonBox()
        Me.mtxtBreite = New NavTools.ccLatBox()
        Me.cbxType = New NavTools.ccWptType()
        Me.txtName = New NavTools.ccTextOne()
        Me.txtRem = New NavTools.ccTextMulti()
        Me.SuspendLayout()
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
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblTyp
        '
        resources.ApplyResources(Me.lblTyp, "lblTyp")
        Me.lblTyp.Name = "lblTyp"
        '
        'lblBem
        '
        resources.ApplyResources(Me.lblBem, "lblBem")
        Me.lblBem.Name = "lblBem"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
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
        Me.mtxtBreite.Lat = Nothing
        resources.ApplyResources(Me.mtxtBreite, "mtxtBreite")
        Me.mtxtBreite.Name = "mtxtBreite"
        Me.mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtBreite.ShortcutsEnabled = False
        '
        'cbxType
        '
        resources.ApplyResources(Me.cbxType, "cbxType")
        Me.cbxType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxType.FormattingEnabled = True
        Me.cbxType.ItemAlternateBackColor = System.Drawing.Color.Lavender
        Me.cbxType.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.cbxType.Name = "cbxType"
        Me.cbxType.Sorted = True
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'txtRem
        '
        resources.ApplyResources(Me.txtRem, "txtRem")
        Me.txtRem.Name = "txtRem"
        '
        'WaypointEditForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.mtxtLaenge)
        Me.Controls.Add(Me.mtxtBreite)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cbxType)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtRem)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblBem)
        Me.Controls.Add(Me.lblTyp)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblLambda)
        Me.Controls.Add(Me.lblPhi)
        Me.Controls.Add(Me.lblBreite)
        Me.Controls.Add(Me.lblLänge)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WaypointEditForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLambda As Label
    Friend WithEvents lblPhi As Label
    Friend WithEvents lblBreite As Label
    Friend WithEvents lblLänge As Label
    Friend WithEvents lblName As Label
    Friend WithEvents lblTyp As Label
    Friend WithEvents lblBem As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents txtRem As ccTextMulti
    Friend WithEvents txtName As ccTextOne
    Friend WithEvents cbxType As ccWptType
    Friend WithEvents btnCancel As Button
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents mtxtLaenge As ccLonBox
End Class
