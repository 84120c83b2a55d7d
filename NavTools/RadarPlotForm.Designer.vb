<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RadarPlotForm
    Inherits PlotForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RadarPlotForm))
        Me.SizeGrip = New NavTools.ccSizeGrip()
        Me.trkZoom = New NavTools.ccTrackBar()
        Me.SuspendLayout()
        '
        'SizeGrip
        '
        Me.SizeGrip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        resources.ApplyResources(Me.SizeGrip, "SizeGrip")
        Me.SizeGrip.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.SizeGrip.Margin = New System.Windows.Forms.Padding(0)
        Me.SizeGrip.Name = "SizeGrip"
        Me.SizeGrip.ParentBackColor = System.Drawing.SystemColors.Info
        Me.SizeGrip.TabStop = False
        '
        'trkZoom
        '
        Me.trkZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trkZoom.DisplayZoomIcons = True
        resources.ApplyResources(Me.trkZoom, "trkZoom")
        Me.trkZoom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.trkZoom.Maximum = 5
        Me.trkZoom.Name = "trkZoom"
        '
        'RadarPlotForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.Controls.Add(Me.trkZoom)
        Me.Controls.Add(Me.SizeGrip)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.Name = "RadarPlotForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SizeGrip As ccSizeGrip
    Friend WithEvents trkZoom As ccTrackBar
End Class
