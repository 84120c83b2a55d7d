<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorldMapForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WorldMapForm))
        Me.SizeGrip = New ccSizeGripTransparent()
        Me.SuspendLayout()
        '
        'SizeGrip
        '
        resources.ApplyResources(Me.SizeGrip, "SizeGrip")
        Me.SizeGrip.BackColor = System.Drawing.Color.Transparent
        CType(Me.SizeGrip, ccSizeGrip).Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.SizeGrip.Name = "SizeGrip"
        Me.SizeGrip.ParentBackColor = System.Drawing.Color.CornflowerBlue
        Me.SizeGrip.TabStop = False
        '
        'WorldMapForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SizeGrip)
        Me.DoubleBuffered = True
        Me.Name = "WorldMapForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SizeGrip As ccSizeGripTransparent
End Class
