<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LunarPhaseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LunarPhaseForm))
        Me.lblJahr = New System.Windows.Forms.Label()
        Me.mtxtJahr = New NavTools.ccNumBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.symNM = New NavTools.ccMoonSymbol()
        Me.lblNM = New System.Windows.Forms.Label()
        Me.lblListNM = New System.Windows.Forms.Label()
        Me.symFQ = New NavTools.ccMoonSymbol()
        Me.lblFQ = New System.Windows.Forms.Label()
        Me.lblListFQ = New System.Windows.Forms.Label()
        Me.symFM = New NavTools.ccMoonSymbol()
        Me.lblFM = New System.Windows.Forms.Label()
        Me.lblListFM = New System.Windows.Forms.Label()
        Me.symLQ = New NavTools.ccMoonSymbol()
        Me.lblLQ = New System.Windows.Forms.Label()
        Me.lblListLQ = New System.Windows.Forms.Label()
        Me.lblUT = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblJahr
        '
        resources.ApplyResources(Me.lblJahr, "lblJahr")
        Me.lblJahr.Name = "lblJahr"
        '
        'mtxtJahr
        '
        resources.ApplyResources(Me.mtxtJahr, "mtxtJahr")
        Me.mtxtJahr.HasSign = False
        Me.mtxtJahr.MaxValue = 2100R
        Me.mtxtJahr.MinValue = 1900R
        Me.mtxtJahr.Name = "mtxtJahr"
        Me.mtxtJahr.Number = Nothing
        Me.mtxtJahr.PostDecimalDigits = 0
        Me.mtxtJahr.PreDecimalDigits = 4
        Me.mtxtJahr.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        Me.mtxtJahr.ShortcutsEnabled = False
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'symNM
        '
        resources.ApplyResources(Me.symNM, "symNM")
        Me.symNM.LunarPhaseType = 0
        Me.symNM.Name = "symNM"
        '
        'lblNM
        '
        resources.ApplyResources(Me.lblNM, "lblNM")
        Me.lblNM.Name = "lblNM"
        '
        'lblListNM
        '
        resources.ApplyResources(Me.lblListNM, "lblListNM")
        Me.lblListNM.Name = "lblListNM"
        '
        'symFQ
        '
        resources.ApplyResources(Me.symFQ, "symFQ")
        Me.symFQ.LunarPhaseType = 1
        Me.symFQ.Name = "symFQ"
        '
        'lblFQ
        '
        resources.ApplyResources(Me.lblFQ, "lblFQ")
        Me.lblFQ.Name = "lblFQ"
        '
        'lblListFQ
        '
        resources.ApplyResources(Me.lblListFQ, "lblListFQ")
        Me.lblListFQ.Name = "lblListFQ"
        '
        'symFM
        '
        resources.ApplyResources(Me.symFM, "symFM")
        Me.symFM.LunarPhaseType = 2
        Me.symFM.Name = "symFM"
        '
        'lblFM
        '
        resources.ApplyResources(Me.lblFM, "lblFM")
        Me.lblFM.Name = "lblFM"
        '
        'lblListFM
        '
        resources.ApplyResources(Me.lblListFM, "lblListFM")
        Me.lblListFM.Name = "lblListFM"
        '
        'symLQ
        '
        resources.ApplyResources(Me.symLQ, "symLQ")
        Me.symLQ.LunarPhaseType = 3
        Me.symLQ.Name = "symLQ"
        '
        'lblLQ
        '
        resources.ApplyResources(Me.lblLQ, "lblLQ")
        Me.lblLQ.Name = "lblLQ"
        '
        'lblListLQ
        '
        resources.ApplyResources(Me.lblListLQ, "lblListLQ")
        Me.lblListLQ.Name = "lblListLQ"
        '
        'lblUT
        '
        resources.ApplyResources(Me.lblUT, "lblUT")
        Me.lblUT.Name = "lblUT"
        '
        'LunarPhaseForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblUT)
        Me.Controls.Add(Me.lblListLQ)
        Me.Controls.Add(Me.lblLQ)
        Me.Controls.Add(Me.symLQ)
        Me.Controls.Add(Me.lblListFM)
        Me.Controls.Add(Me.lblFM)
        Me.Controls.Add(Me.symFM)
        Me.Controls.Add(Me.lblListFQ)
        Me.Controls.Add(Me.lblFQ)
        Me.Controls.Add(Me.symFQ)
        Me.Controls.Add(Me.lblListNM)
        Me.Controls.Add(Me.lblNM)
        Me.Controls.Add(Me.symNM)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.mtxtJahr)
        Me.Controls.Add(Me.lblJahr)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "LunarPhaseForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblJahr As System.Windows.Forms.Label
    Friend WithEvents mtxtJahr As ccNumBox
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents symNM As ccMoonSymbol
    Friend WithEvents lblNM As System.Windows.Forms.Label
    Friend WithEvents lblListNM As System.Windows.Forms.Label
    Friend WithEvents symFQ As ccMoonSymbol
    Friend WithEvents lblFQ As System.Windows.Forms.Label
    Friend WithEvents lblListFQ As System.Windows.Forms.Label
    Friend WithEvents symFM As ccMoonSymbol
    Friend WithEvents lblFM As System.Windows.Forms.Label
    Friend WithEvents lblListFM As System.Windows.Forms.Label
    Friend WithEvents symLQ As ccMoonSymbol
    Friend WithEvents lblLQ As System.Windows.Forms.Label
    Friend WithEvents lblListLQ As System.Windows.Forms.Label
    Friend WithEvents lblUT As System.Windows.Forms.Label
End Class
