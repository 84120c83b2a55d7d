<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RouteListForm))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.btnOsm = New System.Windows.Forms.Button()
        Me.lvwRoute = New NavToolsLib.ccListViewPrint()
        Me.SuspendLayout()
        ' 
        ' btnSave
        ' 
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        ' 
        ' btnPrint
        ' 
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        ' 
        ' lblHinweis
        ' 
        resources.ApplyResources(Me.lblHinweis, "lblHinweis")
        Me.lblHinweis.Name = "lblHinweis"
        ' 
        ' btnOsm
        ' 
        resources.ApplyResources(Me.btnOsm, "btnOsm")
        Me.btnOsm.BackgroundImage = My.Resources.Resources.map
        Me.btnOsm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOsm.Name = "btnOsm"
        Me.btnOsm.UseVisualStyleBackColor = True
        ' 
        ' lvwRoute
        ' 
        Me.lvwRoute.AllowRowReorder = False
        Me.lvwRoute.BackColor = System.Drawing.SystemColors.Info
        Me.lvwRoute.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwRoute.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lvwRoute, "lvwRoute")
        Me.lvwRoute.FullRowSelect = True
        Me.lvwRoute.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.lvwRoute.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwRoute.HeaderForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwRoute.HideSelection = False
        Me.lvwRoute.ItemAlternateBackColor = System.Drawing.SystemColors.Window
        Me.lvwRoute.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.lvwRoute.MultiSelect = False
        Me.lvwRoute.Name = "lvwRoute"
        Me.lvwRoute.PageFooterFont = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwRoute.PageHeader = Nothing
        Me.lvwRoute.PageHeaderFont = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwRoute.PageRowFont = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwRoute.Sorting = System.Windows.Forms.SortOrder.None
        Me.lvwRoute.UseCompatibleStateImageBehavior = False
        Me.lvwRoute.View = System.Windows.Forms.View.Details
        ' 
        ' RouteListForm
        ' 
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnOsm)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lvwRoute)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "RouteListForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lvwRoute As NavToolsLib.ccListViewPrint
    Friend WithEvents btnSave As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents lblHinweis As Label
    Friend WithEvents btnOsm As Button
End Class
