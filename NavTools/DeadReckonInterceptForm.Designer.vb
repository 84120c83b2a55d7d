<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeadReckonInterceptForm
    Inherits NavToolsLib.ModalBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeadReckonInterceptForm))
        Me.lblKurs = New Label()
        Me.lblFahrt = New Label()
        Me.btnCalc = New Button()
        Me.mtxtFahrt = New ccNumBox()
        Me.mtxtKurs = New ccNumBox()
        Me.grpOptions_1 = New ccGroupBox()
        Me.rbtCOG_DOG = New RadioButton()
        Me.rbtCOG_SOG = New RadioButton()
        Me.mtxtDistanz = New ccNumBox()
        Me.lblDistanz = New Label()
        Me.btnCancel = New Button()
        Me.grpOptions_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblKurs
        '
        resources.ApplyResources(Me.lblKurs, "lblKurs")
        Me.lblKurs.Name = "lblKurs"
        '
        'lblFahrt
        '
        resources.ApplyResources(Me.lblFahrt, "lblFahrt")
        Me.lblFahrt.Name = "lblFahrt"
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'mtxtFahrt
        '
        resources.ApplyResources(Me.mtxtFahrt, "mtxtFahrt")
        Me.mtxtFahrt.HasSign = False
        Me.mtxtFahrt.MaxValue = 50R
        Me.mtxtFahrt.MinValue = CType(0.1R, Double)
        Me.mtxtFahrt.Name = "mtxtFahrt"
        Me.mtxtFahrt.Number = Nothing
        Me.mtxtFahrt.PostDecimalDigits = CType(1, Byte)
        Me.mtxtFahrt.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtFahrt.ShortcutsEnabled = False
        Me.mtxtFahrt.UnitText = "kn"
        '
        'mtxtKurs
        '
        resources.ApplyResources(Me.mtxtKurs, "mtxtKurs")
        Me.mtxtKurs.HasSign = False
        Me.mtxtKurs.HasSpace = False
        Me.mtxtKurs.MaxValue = 359.9R
        Me.mtxtKurs.MinValue = 0R
        Me.mtxtKurs.Name = "mtxtKurs"
        Me.mtxtKurs.Number = Nothing
        Me.mtxtKurs.PostDecimalDigits = CType(1, Byte)
        Me.mtxtKurs.PreDecimalDigits = CType(3, Byte)
        Me.mtxtKurs.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtKurs.ShortcutsEnabled = False
        Me.mtxtKurs.ShowLeadingZeros = True
        Me.mtxtKurs.UnitText = "°"
        '
        'grpOptions_1
        '
        Me.grpOptions_1.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.grpOptions_1.Controls.Add(Me.rbtCOG_DOG)
        Me.grpOptions_1.Controls.Add(Me.rbtCOG_SOG)
        resources.ApplyResources(Me.grpOptions_1, "grpOptions_1")
        Me.grpOptions_1.Name = "grpOptions_1"
        Me.grpOptions_1.TabStop = False
        Me.grpOptions_1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'rbtCOG_DOG
        '
        resources.ApplyResources(Me.rbtCOG_DOG, "rbtCOG_DOG")
        Me.rbtCOG_DOG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtCOG_DOG.Name = "rbtCOG_DOG"
        Me.rbtCOG_DOG.UseVisualStyleBackColor = True
        '
        'rbtCOG_SOG
        '
        resources.ApplyResources(Me.rbtCOG_SOG, "rbtCOG_SOG")
        Me.rbtCOG_SOG.Checked = True
        Me.rbtCOG_SOG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbtCOG_SOG.Name = "rbtCOG_SOG"
        Me.rbtCOG_SOG.TabStop = True
        Me.rbtCOG_SOG.UseVisualStyleBackColor = True
        '
        'mtxtDistanz
        '
        resources.ApplyResources(Me.mtxtDistanz, "mtxtDistanz")
        Me.mtxtDistanz.HasSign = False
        Me.mtxtDistanz.MaxValue = 9999.9R
        Me.mtxtDistanz.MinValue = CType(0.1R, Double)
        Me.mtxtDistanz.Name = "mtxtDistanz"
        Me.mtxtDistanz.Number = Nothing
        Me.mtxtDistanz.PostDecimalDigits = CType(1, Byte)
        Me.mtxtDistanz.PreDecimalDigits = CType(4, Byte)
        Me.mtxtDistanz.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtDistanz.ShortcutsEnabled = False
        Me.mtxtDistanz.UnitText = "NM"
        '
        'lblDistanz
        '
        resources.ApplyResources(Me.lblDistanz, "lblDistanz")
        Me.lblDistanz.Name = "lblDistanz"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'DeadReckonInterceptForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.mtxtDistanz)
        Me.Controls.Add(Me.lblDistanz)
        Me.Controls.Add(Me.grpOptions_1)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.mtxtFahrt)
        Me.Controls.Add(Me.mtxtKurs)
        Me.Controls.Add(Me.lblFahrt)
        Me.Controls.Add(Me.lblKurs)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeadReckonInterceptForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpOptions_1.ResumeLayout(False)
        Me.grpOptions_1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKurs As Label
    Friend WithEvents lblFahrt As Label
    Friend WithEvents mtxtKurs As ccNumBox
    Friend WithEvents mtxtFahrt As ccNumBox
    Friend WithEvents btnCalc As Button
    Friend WithEvents grpOptions_1 As ccGroupBox
    Friend WithEvents rbtCOG_DOG As RadioButton
    Friend WithEvents rbtCOG_SOG As RadioButton
    Friend WithEvents mtxtDistanz As ccNumBox
    Friend WithEvents lblDistanz As Label
    Friend WithEvents btnCancel As Button
End Class
