Imports NavToolsLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WaypointListForm
    Inherits Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WaypointListForm))
        Me.btnErase = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAppend = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnMarkWP = New System.Windows.Forms.Button()
        Me.btnMarkAllWP = New System.Windows.Forms.Button()
        Me.lvwWaypoints = New NavToolsLib.ccListViewPrint()
        Me.chkRoute = New System.Windows.Forms.CheckBox()
        Me.btnRenum = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnErase
        '
        resources.ApplyResources(Me.btnErase, "btnErase")
        Me.btnErase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnErase.Name = "btnErase"
        Me.btnErase.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAppend
        '
        resources.ApplyResources(Me.btnAppend, "btnAppend")
        Me.btnAppend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAppend.Name = "btnAppend"
        Me.btnAppend.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnMarkWP
        '
        resources.ApplyResources(Me.btnMarkWP, "btnMarkWP")
        Me.btnMarkWP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMarkWP.Name = "btnMarkWP"
        Me.btnMarkWP.UseVisualStyleBackColor = True
        '
        'btnMarkAllWP
        '
        resources.ApplyResources(Me.btnMarkAllWP, "btnMarkAllWP")
        Me.btnMarkAllWP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMarkAllWP.Name = "btnMarkAllWP"
        Me.btnMarkAllWP.UseVisualStyleBackColor = True
        '
        'lvwWaypoints
        '
        Me.lvwWaypoints.AllowRowReorder = False
        Me.lvwWaypoints.BackColor = System.Drawing.SystemColors.Info
        Me.lvwWaypoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwWaypoints.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lvwWaypoints, "lvwWaypoints")
        Me.lvwWaypoints.FullRowSelect = True
        Me.lvwWaypoints.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.lvwWaypoints.HeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWaypoints.HeaderForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwWaypoints.ItemAlternateBackColor = System.Drawing.SystemColors.Window
        Me.lvwWaypoints.ItemRegularBackColor = System.Drawing.SystemColors.Window
        Me.lvwWaypoints.MultiSelect = False
        Me.lvwWaypoints.Name = "lvwWaypoints"
        Me.lvwWaypoints.OwnerDraw = False
        Me.lvwWaypoints.PageFooterFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWaypoints.PageHeader = Nothing
        Me.lvwWaypoints.PageHeaderFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWaypoints.PageRowFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWaypoints.Sorting = System.Windows.Forms.SortOrder.None
        Me.lvwWaypoints.UseCompatibleStateImageBehavior = False
        Me.lvwWaypoints.View = System.Windows.Forms.View.Details
        '
        'chkRoute
        '
        resources.ApplyResources(Me.chkRoute, "chkRoute")
        Me.chkRoute.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRoute.Name = "chkRoute"
        Me.chkRoute.TabStop = False
        Me.chkRoute.UseVisualStyleBackColor = True
        '
        'btnRenum
        '
        resources.ApplyResources(Me.btnRenum, "btnRenum")
        Me.btnRenum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRenum.Name = "btnRenum"
        Me.btnRenum.UseVisualStyleBackColor = True
        '
        'WaypointListForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnRenum)
        Me.Controls.Add(Me.btnMarkAllWP)
        Me.Controls.Add(Me.btnMarkWP)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnAppend)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnErase)
        Me.Controls.Add(Me.lvwWaypoints)
        Me.Controls.Add(Me.chkRoute)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "WaypointListForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvwWaypoints As ccListViewPrint
    Friend WithEvents btnErase As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnInsert As Button
    Friend WithEvents btnOpen As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnAppend As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnMarkWP As Button
    Friend WithEvents btnMarkAllWP As Button
    Friend WithEvents chkRoute As CheckBox
    Friend WithEvents btnRenum As Button
End Class
