Imports NavToolsLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WebViewForm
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
        components = New ComponentModel.Container
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(WebViewForm))
        btnMark = New ccButtonFlat
        mtxtBreite = New ccLatBox
        mtxtLaenge = New ccLonBox
        SuspendLayout()
        '
        'btnMark
        '
        btnMark.Cursor = Cursors.Hand
        btnMark.DisplayFocusCues = True
        btnMark.FlatAppearance.BorderColor = SystemColors.ControlDark
        btnMark.FlatAppearance.MouseDownBackColor = SystemColors.Control
        btnMark.FlatAppearance.MouseOverBackColor = SystemColors.Control
        resources.ApplyResources(btnMark, "btnMark")
        btnMark.Name = "btnMark"
        '
        'mtxtBreite
        '
        resources.ApplyResources(mtxtBreite, "mtxtBreite")
        mtxtBreite.Lat = Nothing
        mtxtBreite.Name = "mtxtBreite"
        mtxtBreite.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        mtxtBreite.ShortcutsEnabled = False
        '
        'mtxtLaenge
        '
        resources.ApplyResources(mtxtLaenge, "mtxtLaenge")
        mtxtLaenge.Lon = Nothing
        mtxtLaenge.Name = "mtxtLaenge"
        mtxtLaenge.PromptChar = Global.Microsoft.VisualBasic.ChrW(95)
        mtxtLaenge.ShortcutsEnabled = False
        '
        'WebViewForm
        '
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(btnMark)
        Controls.Add(mtxtBreite)
        Controls.Add(mtxtLaenge)
        DoubleBuffered = True
        Name = "WebViewForm"
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents mtxtLaenge As ccLonBox
    Friend WithEvents mtxtBreite As ccLatBox
    Friend WithEvents btnMark As ccButtonFlat

End Class
