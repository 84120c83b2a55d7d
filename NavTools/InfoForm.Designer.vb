<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InfoForm
	Inherits NavToolsLib.ModalBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InfoForm))
        Me.btnOK = New Button()
        Me.lblInfo = New Label()
        Me.PictureBox = New PictureBox()
        Me.FlowLayoutPanel = New FlowLayoutPanel()
        Me.lblEmpty = New Label()
        CType(Me.PictureBox, ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = AnchorStyles.Bottom
        Me.btnOK.Cursor = Cursors.Hand
        Me.btnOK.Font = New Font("Segoe UI", 9.75!)
        Me.btnOK.Location = New Point(3, 30)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New Size(90, 30)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New Font("Segoe UI", 9.75!)
        Me.lblInfo.Location = New Point(3, 3)
        Me.lblInfo.Margin = New Padding(3)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New Size(0, 16)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.TextAlign = ContentAlignment.MiddleCenter
        '
        'PictureBox
        '
        Me.PictureBox.Image = CType(resources.GetObject("PictureBox.Image"), Image)
        Me.PictureBox.Location = New Point(6, 6)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New Size(48, 48)
        Me.PictureBox.TabIndex = 2
        Me.PictureBox.TabStop = False
        '
        'FlowLayoutPanel
        '
        Me.FlowLayoutPanel.AutoSize = True
        Me.FlowLayoutPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel.Controls.Add(Me.lblInfo)
        Me.FlowLayoutPanel.Controls.Add(Me.lblEmpty)
        Me.FlowLayoutPanel.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel.FlowDirection = FlowDirection.TopDown
        Me.FlowLayoutPanel.Location = New Point(60, 6)
        Me.FlowLayoutPanel.Name = "FlowLayoutPanel"
        Me.FlowLayoutPanel.Size = New Size(96, 63)
        Me.FlowLayoutPanel.TabIndex = 3
        '
        'lblEmpty
        '
        Me.lblEmpty.AutoSize = True
        Me.lblEmpty.Font = New Font("Segoe UI", 3.0!)
        Me.lblEmpty.Location = New Point(3, 22)
        Me.lblEmpty.Name = "lblEmpty"
        Me.lblEmpty.Size = New Size(0, 5)
        Me.lblEmpty.TabIndex = 2
        '
        'InfoForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.ClientSize = New Size(162, 71)
        Me.Controls.Add(Me.PictureBox)
        Me.Controls.Add(Me.FlowLayoutPanel)
        Me.DoubleBuffered = True
        Me.Font = New Font("Segoe UI", 9.75!, FontStyle.Bold)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Me.Margin = New Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InfoForm"
        Me.Padding = New Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        CType(Me.PictureBox, ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel.ResumeLayout(False)
        Me.FlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As Button
	Friend WithEvents lblInfo As Label
	Friend WithEvents PictureBox As PictureBox
    Friend WithEvents FlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents lblEmpty As Label
End Class
