<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculatorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CalculatorForm))
        Me.lblAnzeige = New ccLabel
        Me.pnlTasten = New ccPanelRoundEdge
        Me.btnClear = New ccButtonTagEvent
        Me.btnVorzeichen = New ccButtonTagEvent
        Me.btnGeteilt = New ccButtonTagEvent
        Me.btnMal = New ccButtonTagEvent
        Me.btn7 = New ccButtonTagEvent
        Me.btn8 = New ccButtonTagEvent
        Me.btn9 = New ccButtonTagEvent
        Me.btnMinus = New ccButtonTagEvent
        Me.btn4 = New ccButtonTagEvent
        Me.btn5 = New ccButtonTagEvent
        Me.btn6 = New ccButtonTagEvent
        Me.btnPlus = New ccButtonTagEvent
        Me.btn1 = New ccButtonTagEvent
        Me.btn2 = New ccButtonTagEvent
        Me.btn3 = New ccButtonTagEvent
        Me.btnGleich = New ccButtonTagEvent
        Me.btn0 = New ccButtonTagEvent
        Me.btnKomma = New ccButtonTagEvent
        Me.pnlTasten.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAnzeige
        '
        resources.ApplyResources(Me.lblAnzeige, "lblAnzeige")
        Me.lblAnzeige.BackColor = SystemColors.Control
        Me.lblAnzeige.BackColorText = SystemColors.Info
        Me.lblAnzeige.BorderColorText = SystemColors.Highlight
        Me.lblAnzeige.EnableCMS = False
        Me.lblAnzeige.Font = New Font("Segoe UI", 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnzeige.Name = "lblAnzeige"
        Me.lblAnzeige.TabStop = False
        Me.lblAnzeige.TextAlign = HorizontalAlignment.Right
        '
        'pnlTasten
        '
        resources.ApplyResources(Me.pnlTasten, "pnlTasten")
        Me.pnlTasten.BackColor = SystemColors.ControlLight
        Me.pnlTasten.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTasten.Controls.Add(Me.btnClear)
        Me.pnlTasten.Controls.Add(Me.btnVorzeichen)
        Me.pnlTasten.Controls.Add(Me.btnGeteilt)
        Me.pnlTasten.Controls.Add(Me.btnMal)
        Me.pnlTasten.Controls.Add(Me.btn7)
        Me.pnlTasten.Controls.Add(Me.btn8)
        Me.pnlTasten.Controls.Add(Me.btn9)
        Me.pnlTasten.Controls.Add(Me.btnMinus)
        Me.pnlTasten.Controls.Add(Me.btn4)
        Me.pnlTasten.Controls.Add(Me.btn5)
        Me.pnlTasten.Controls.Add(Me.btn6)
        Me.pnlTasten.Controls.Add(Me.btnPlus)
        Me.pnlTasten.Controls.Add(Me.btn1)
        Me.pnlTasten.Controls.Add(Me.btn2)
        Me.pnlTasten.Controls.Add(Me.btn3)
        Me.pnlTasten.Controls.Add(Me.btnGleich)
        Me.pnlTasten.Controls.Add(Me.btn0)
        Me.pnlTasten.Controls.Add(Me.btnKomma)
        Me.pnlTasten.Name = "pnlTasten"
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Cursor = Cursors.Hand
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Tag = "C"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnVorzeichen
        '
        resources.ApplyResources(Me.btnVorzeichen, "btnVorzeichen")
        Me.btnVorzeichen.Cursor = Cursors.Hand
        Me.btnVorzeichen.Name = "btnVorzeichen"
        Me.btnVorzeichen.Tag = "±"
        Me.btnVorzeichen.UseVisualStyleBackColor = True
        '
        'btnGeteilt
        '
        resources.ApplyResources(Me.btnGeteilt, "btnGeteilt")
        Me.btnGeteilt.Cursor = Cursors.Hand
        Me.btnGeteilt.Name = "btnGeteilt"
        Me.btnGeteilt.Tag = "/"
        Me.btnGeteilt.UseVisualStyleBackColor = True
        '
        'btnMal
        '
        resources.ApplyResources(Me.btnMal, "btnMal")
        Me.btnMal.Cursor = Cursors.Hand
        Me.btnMal.Name = "btnMal"
        Me.btnMal.Tag = "*"
        Me.btnMal.UseVisualStyleBackColor = True
        '
        'btn7
        '
        resources.ApplyResources(Me.btn7, "btn7")
        Me.btn7.Cursor = Cursors.Hand
        Me.btn7.Name = "btn7"
        Me.btn7.Tag = "7"
        Me.btn7.UseVisualStyleBackColor = True
        '
        'btn8
        '
        resources.ApplyResources(Me.btn8, "btn8")
        Me.btn8.Cursor = Cursors.Hand
        Me.btn8.Name = "btn8"
        Me.btn8.Tag = "8"
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btn9
        '
        resources.ApplyResources(Me.btn9, "btn9")
        Me.btn9.Cursor = Cursors.Hand
        Me.btn9.Name = "btn9"
        Me.btn9.Tag = "9"
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btnMinus
        '
        resources.ApplyResources(Me.btnMinus, "btnMinus")
        Me.btnMinus.Cursor = Cursors.Hand
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Tag = "-"
        Me.btnMinus.UseVisualStyleBackColor = True
        '
        'btn4
        '
        resources.ApplyResources(Me.btn4, "btn4")
        Me.btn4.Cursor = Cursors.Hand
        Me.btn4.Name = "btn4"
        Me.btn4.Tag = "4"
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn5
        '
        resources.ApplyResources(Me.btn5, "btn5")
        Me.btn5.Cursor = Cursors.Hand
        Me.btn5.Name = "btn5"
        Me.btn5.Tag = "5"
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn6
        '
        resources.ApplyResources(Me.btn6, "btn6")
        Me.btn6.Cursor = Cursors.Hand
        Me.btn6.Name = "btn6"
        Me.btn6.Tag = "6"
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btnPlus
        '
        resources.ApplyResources(Me.btnPlus, "btnPlus")
        Me.btnPlus.Cursor = Cursors.Hand
        Me.btnPlus.Name = "btnPlus"
        Me.btnPlus.Tag = "+"
        Me.btnPlus.UseVisualStyleBackColor = True
        '
        'btn1
        '
        resources.ApplyResources(Me.btn1, "btn1")
        Me.btn1.Cursor = Cursors.Hand
        Me.btn1.Name = "btn1"
        Me.btn1.Tag = "1"
        Me.btn1.UseVisualStyleBackColor = True
        '
        'btn2
        '
        resources.ApplyResources(Me.btn2, "btn2")
        Me.btn2.Cursor = Cursors.Hand
        Me.btn2.Name = "btn2"
        Me.btn2.Tag = "2"
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn3
        '
        resources.ApplyResources(Me.btn3, "btn3")
        Me.btn3.Cursor = Cursors.Hand
        Me.btn3.Name = "btn3"
        Me.btn3.Tag = "3"
        Me.btn3.UseVisualStyleBackColor = True
        '
        'btnGleich
        '
        resources.ApplyResources(Me.btnGleich, "btnGleich")
        Me.btnGleich.Cursor = Cursors.Hand
        Me.btnGleich.Name = "btnGleich"
        Me.btnGleich.Tag = "="
        Me.btnGleich.UseVisualStyleBackColor = True
        '
        'btn0
        '
        resources.ApplyResources(Me.btn0, "btn0")
        Me.btn0.Cursor = Cursors.Hand
        Me.btn0.Name = "btn0"
        Me.btn0.Tag = "0"
        Me.btn0.UseVisualStyleBackColor = True
        '
        'btnKomma
        '
        resources.ApplyResources(Me.btnKomma, "btnKomma")
        Me.btnKomma.Cursor = Cursors.Hand
        Me.btnKomma.Name = "btnKomma"
        Me.btnKomma.UseVisualStyleBackColor = True
        '
        'CalculatorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.None
        Me.Controls.Add(Me.pnlTasten)
        Me.Controls.Add(Me.lblAnzeige)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "CalculatorForm"
        Me.ShowInTaskbar = False
        Me.pnlTasten.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblAnzeige As ccLabel
    Friend WithEvents pnlTasten As ccPanelRoundEdge
    Friend WithEvents btnClear As ccButtonTagEvent
    Friend WithEvents btnVorzeichen As ccButtonTagEvent
    Friend WithEvents btnGeteilt As ccButtonTagEvent
    Friend WithEvents btnMal As ccButtonTagEvent
    Friend WithEvents btn7 As ccButtonTagEvent
    Friend WithEvents btn8 As ccButtonTagEvent
    Friend WithEvents btn9 As ccButtonTagEvent
    Friend WithEvents btnMinus As ccButtonTagEvent
    Friend WithEvents btn4 As ccButtonTagEvent
    Friend WithEvents btn5 As ccButtonTagEvent
    Friend WithEvents btn6 As ccButtonTagEvent
    Friend WithEvents btnPlus As ccButtonTagEvent
    Friend WithEvents btn1 As ccButtonTagEvent
    Friend WithEvents btn2 As ccButtonTagEvent
    Friend WithEvents btn3 As ccButtonTagEvent
    Friend WithEvents btnGleich As ccButtonTagEvent
    Friend WithEvents btn0 As ccButtonTagEvent
    Friend WithEvents btnKomma As ccButtonTagEvent
End Class
