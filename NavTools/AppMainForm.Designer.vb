<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class AppMainForm
    Inherits NavToolsLib.MdiBaseForm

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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(AppMainForm))
        Timer = New System.Windows.Forms.Timer(components)
        MenuStrip = New System.Windows.Forms.MenuStrip()
        miTerr = New ToolStripMenuItem()
        miAbstand = New ToolStripMenuItem()
        miKreuzpeilung = New ToolStripMenuItem()
        miRueckwaertsschnitt = New ToolStripMenuItem()
        miTrilateration = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        miBesteck = New ToolStripMenuItem()
        miGrosskreis = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        miStrom = New ToolStripMenuItem()
        miTides = New ToolStripMenuItem()
        miMondphasen = New ToolStripMenuItem()
        miAstro = New ToolStripMenuItem()
        miHoehen = New ToolStripMenuItem()
        miMittag = New ToolStripMenuItem()
        miKoKo = New ToolStripMenuItem()
        miIB = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        miStars = New ToolStripMenuItem()
        miAKU = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        miNA = New ToolStripMenuItem()
        miOther = New ToolStripMenuItem()
        miMissw = New ToolStripMenuItem()
        ToolStripSeparator6 = New ToolStripSeparator()
        miMeteo = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        miRadar = New ToolStripMenuItem()
        ToolStripSeparator7 = New ToolStripSeparator()
        miWP = New ToolStripMenuItem()
        miOSM = New ToolStripMenuItem()
        ToolStripSeparator8 = New ToolStripSeparator()
        miCalc = New ToolStripMenuItem()
        ToolStripSeparator9 = New ToolStripSeparator()
        miSettings = New ToolStripMenuItem()
        ToolStripSeparator10 = New ToolStripSeparator()
        miLizenz = New ToolStripMenuItem()
        miExit = New ToolStripMenuItem()
        miWindow = New ToolStripMenuItem()
        miCascade = New ToolStripMenuItem()
        miDarken = New ToolStripMenuItem()
        miBrighten = New ToolStripMenuItem()
        ArrangeToolStripMenuItem = New ToolStripMenuItem()
        miScreenshot = New ToolStripMenuItem()
        miHelp = New ToolStripMenuItem()
        StatusStrip = New System.Windows.Forms.StatusStrip()
        StatusLeft = New ToolStripStatusLabel()
        StatusCenter = New ToolStripStatusLabel()
        StatusRight = New ToolStripStatusLabel()
        MinimizedChildStrip = New System.Windows.Forms.StatusStrip()
        MenuStrip.SuspendLayout()
        StatusStrip.SuspendLayout()
        SuspendLayout()
        ' 
        ' Timer
        ' 
        Timer.Enabled = True
        ' 
        ' MenuStrip
        ' 
        MenuStrip.AllowMerge = False
        MenuStrip.BackColor = SystemColors.Control
        resources.ApplyResources(MenuStrip, "MenuStrip")
        MenuStrip.Items.AddRange(New ToolStripItem() {miTerr, miAstro, miOther, miWindow, miScreenshot, miHelp})
        MenuStrip.Name = "MenuStrip"
        ' 
        ' miTerr
        ' 
        miTerr.DropDownItems.AddRange(New ToolStripItem() {miAbstand, miKreuzpeilung, miRueckwaertsschnitt, miTrilateration, ToolStripSeparator1, miBesteck, miGrosskreis, ToolStripSeparator2, miStrom, miTides, miMondphasen})
        resources.ApplyResources(miTerr, "miTerr")
        miTerr.Name = "miTerr"
        ' 
        ' miAbstand
        ' 
        resources.ApplyResources(miAbstand, "miAbstand")
        miAbstand.Name = "miAbstand"
        ' 
        ' miKreuzpeilung
        ' 
        resources.ApplyResources(miKreuzpeilung, "miKreuzpeilung")
        miKreuzpeilung.Name = "miKreuzpeilung"
        ' 
        ' miRueckwaertsschnitt
        ' 
        resources.ApplyResources(miRueckwaertsschnitt, "miRueckwaertsschnitt")
        miRueckwaertsschnitt.Name = "miRueckwaertsschnitt"
        ' 
        ' miTrilateration
        ' 
        resources.ApplyResources(miTrilateration, "miTrilateration")
        miTrilateration.Name = "miTrilateration"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.ForeColor = SystemColors.ControlText
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(ToolStripSeparator1, "ToolStripSeparator1")
        ' 
        ' miBesteck
        ' 
        resources.ApplyResources(miBesteck, "miBesteck")
        miBesteck.Name = "miBesteck"
        ' 
        ' miGrosskreis
        ' 
        resources.ApplyResources(miGrosskreis, "miGrosskreis")
        miGrosskreis.Name = "miGrosskreis"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(ToolStripSeparator2, "ToolStripSeparator2")
        ' 
        ' miStrom
        ' 
        resources.ApplyResources(miStrom, "miStrom")
        miStrom.Name = "miStrom"
        ' 
        ' miTides
        ' 
        resources.ApplyResources(miTides, "miTides")
        miTides.Name = "miTides"
        ' 
        ' miMondphasen
        ' 
        resources.ApplyResources(miMondphasen, "miMondphasen")
        miMondphasen.Name = "miMondphasen"
        ' 
        ' miAstro
        ' 
        miAstro.DropDownItems.AddRange(New ToolStripItem() {miHoehen, miMittag, miKoKo, miIB, ToolStripSeparator4, miStars, miAKU, ToolStripSeparator5, miNA})
        resources.ApplyResources(miAstro, "miAstro")
        miAstro.Name = "miAstro"
        ' 
        ' miHoehen
        ' 
        resources.ApplyResources(miHoehen, "miHoehen")
        miHoehen.Name = "miHoehen"
        miHoehen.Tag = ""
        ' 
        ' miMittag
        ' 
        resources.ApplyResources(miMittag, "miMittag")
        miMittag.Name = "miMittag"
        miMittag.Tag = ""
        ' 
        ' miKoKo
        ' 
        resources.ApplyResources(miKoKo, "miKoKo")
        miKoKo.Name = "miKoKo"
        ' 
        ' miIB
        ' 
        resources.ApplyResources(miIB, "miIB")
        miIB.Name = "miIB"
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(ToolStripSeparator4, "ToolStripSeparator4")
        ' 
        ' miStars
        ' 
        resources.ApplyResources(miStars, "miStars")
        miStars.Name = "miStars"
        ' 
        ' miAKU
        ' 
        resources.ApplyResources(miAKU, "miAKU")
        miAKU.Name = "miAKU"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(ToolStripSeparator5, "ToolStripSeparator5")
        ' 
        ' miNA
        ' 
        resources.ApplyResources(miNA, "miNA")
        miNA.Name = "miNA"
        ' 
        ' miOther
        ' 
        miOther.DropDownItems.AddRange(New ToolStripItem() {miMissw, ToolStripSeparator6, miMeteo, ToolStripSeparator3, miRadar, ToolStripSeparator7, miWP, miOSM, ToolStripSeparator8, miCalc, ToolStripSeparator9, miSettings, ToolStripSeparator10, miLizenz, miExit})
        resources.ApplyResources(miOther, "miOther")
        miOther.Name = "miOther"
        ' 
        ' miMissw
        ' 
        resources.ApplyResources(miMissw, "miMissw")
        miMissw.Name = "miMissw"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(ToolStripSeparator6, "ToolStripSeparator6")
        ' 
        ' miMeteo
        ' 
        resources.ApplyResources(miMeteo, "miMeteo")
        miMeteo.Name = "miMeteo"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(ToolStripSeparator3, "ToolStripSeparator3")
        ' 
        ' miRadar
        ' 
        resources.ApplyResources(miRadar, "miRadar")
        miRadar.Name = "miRadar"
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(ToolStripSeparator7, "ToolStripSeparator7")
        ' 
        ' miWP
        ' 
        resources.ApplyResources(miWP, "miWP")
        miWP.Name = "miWP"
        ' 
        ' miOSM
        ' 
        resources.ApplyResources(miOSM, "miOSM")
        miOSM.Name = "miOSM"
        ' 
        ' ToolStripSeparator8
        ' 
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(ToolStripSeparator8, "ToolStripSeparator8")
        ' 
        ' miCalc
        ' 
        resources.ApplyResources(miCalc, "miCalc")
        miCalc.Name = "miCalc"
        ' 
        ' ToolStripSeparator9
        ' 
        ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(ToolStripSeparator9, "ToolStripSeparator9")
        ' 
        ' miSettings
        ' 
        resources.ApplyResources(miSettings, "miSettings")
        miSettings.Name = "miSettings"
        ' 
        ' ToolStripSeparator10
        ' 
        ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(ToolStripSeparator10, "ToolStripSeparator10")
        ' 
        ' miLizenz
        ' 
        resources.ApplyResources(miLizenz, "miLizenz")
        miLizenz.Name = "miLizenz"
        ' 
        ' miExit
        ' 
        resources.ApplyResources(miExit, "miExit")
        miExit.Name = "miExit"
        ' 
        ' miWindow
        ' 
        miWindow.DropDownItems.AddRange(New ToolStripItem() {miCascade, miDarken, miBrighten, ArrangeToolStripMenuItem})
        resources.ApplyResources(miWindow, "miWindow")
        miWindow.Name = "miWindow"
        ' 
        ' miCascade
        ' 
        resources.ApplyResources(miCascade, "miCascade")
        miCascade.Name = "miCascade"
        ' 
        ' miDarken
        ' 
        resources.ApplyResources(miDarken, "miDarken")
        miDarken.Name = "miDarken"
        ' 
        ' miBrighten
        ' 
        resources.ApplyResources(miBrighten, "miBrighten")
        miBrighten.Name = "miBrighten"
        ' 
        ' ArrangeToolStripMenuItem
        ' 
        ArrangeToolStripMenuItem.Name = "ArrangeToolStripMenuItem"
        resources.ApplyResources(ArrangeToolStripMenuItem, "ArrangeToolStripMenuItem")
        ' 
        ' miScreenshot
        ' 
        resources.ApplyResources(miScreenshot, "miScreenshot")
        miScreenshot.Name = "miScreenshot"
        ' 
        ' miHelp
        ' 
        resources.ApplyResources(miHelp, "miHelp")
        miHelp.Name = "miHelp"
        ' 
        ' StatusStrip
        ' 
        StatusStrip.BackColor = SystemColors.Control
        resources.ApplyResources(StatusStrip, "StatusStrip")
        StatusStrip.Items.AddRange(New ToolStripItem() {StatusLeft, StatusCenter, StatusRight})
        StatusStrip.Name = "StatusStrip"
        StatusStrip.RenderMode = ToolStripRenderMode.Professional
        ' 
        ' StatusLeft
        ' 
        StatusLeft.DisplayStyle = ToolStripItemDisplayStyle.Text
        resources.ApplyResources(StatusLeft, "StatusLeft")
        StatusLeft.Name = "StatusLeft"
        ' 
        ' StatusCenter
        ' 
        resources.ApplyResources(StatusCenter, "StatusCenter")
        StatusCenter.DisplayStyle = ToolStripItemDisplayStyle.Text
        StatusCenter.ForeColor = SystemColors.Highlight
        StatusCenter.Name = "StatusCenter"
        StatusCenter.Spring = True
        ' 
        ' StatusRight
        ' 
        StatusRight.DisplayStyle = ToolStripItemDisplayStyle.Text
        resources.ApplyResources(StatusRight, "StatusRight")
        StatusRight.Name = "StatusRight"
        ' 
        ' MinimizedChildStrip
        ' 
        MinimizedChildStrip.BackColor = SystemColors.Control
        resources.ApplyResources(MinimizedChildStrip, "MinimizedChildStrip")
        MinimizedChildStrip.Name = "MinimizedChildStrip"
        MinimizedChildStrip.RenderMode = ToolStripRenderMode.Professional
        MinimizedChildStrip.SizingGrip = False
        ' 
        ' AppMainForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(MinimizedChildStrip)
        Controls.Add(StatusStrip)
        Controls.Add(MenuStrip)
        MainMenuStrip = MenuStrip
        Name = "AppMainForm"
        Controls.SetChildIndex(MenuStrip, 0)
        Controls.SetChildIndex(StatusStrip, 0)
        Controls.SetChildIndex(MinimizedChildStrip, 0)
        MenuStrip.ResumeLayout(False)
        MenuStrip.PerformLayout()
        StatusStrip.ResumeLayout(False)
        StatusStrip.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents miTerr As ToolStripMenuItem
    Friend WithEvents StatusLeft As ToolStripStatusLabel
    Friend WithEvents StatusRight As ToolStripStatusLabel
    Friend WithEvents miAbstand As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents miBesteck As ToolStripMenuItem
    Friend WithEvents miGrosskreis As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents miStrom As ToolStripMenuItem
    Friend WithEvents miAstro As ToolStripMenuItem
    Friend WithEvents miHoehen As ToolStripMenuItem
    Friend WithEvents miMittag As ToolStripMenuItem
    Friend WithEvents miKoKo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents miStars As ToolStripMenuItem
    Friend WithEvents miAKU As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents miNA As ToolStripMenuItem
    Friend WithEvents miOther As ToolStripMenuItem
    Friend WithEvents miMissw As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents miRadar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents miWP As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents miCalc As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents miExit As ToolStripMenuItem
    Friend WithEvents miWindow As ToolStripMenuItem
    Friend WithEvents miCascade As ToolStripMenuItem
    Friend WithEvents miIB As ToolStripMenuItem
    Friend WithEvents miSettings As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents miScreenshot As ToolStripMenuItem
    Friend WithEvents miMeteo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents miKreuzpeilung As ToolStripMenuItem
    Friend WithEvents miLizenz As ToolStripMenuItem
    Friend WithEvents miRueckwaertsschnitt As ToolStripMenuItem
    Friend WithEvents miDarken As ToolStripMenuItem
    Friend WithEvents miBrighten As ToolStripMenuItem
    Friend WithEvents miOSM As ToolStripMenuItem
    Friend WithEvents miTides As ToolStripMenuItem
    Friend WithEvents miMondphasen As ToolStripMenuItem
    Friend WithEvents StatusCenter As ToolStripStatusLabel
    Friend WithEvents miHelp As ToolStripMenuItem
    Friend WithEvents MinimizedChildStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ArrangeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents miTrilateration As ToolStripMenuItem

End Class
