<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlmanacForm
	Inherits System.Windows.Forms.Form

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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		components = New ComponentModel.Container()
		Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(AlmanacForm))
		Me.btnPrint = New Button()
		Me.lblDatumAnfang = New Label()
		Me.lblDatumEnde = New Label()
		Me.lblDrucker = New Label()
		Me.chkDuplex = New CheckBox()
		Me.chkStarList = New CheckBox()
		Me.cbxPrinter = New ccDrucker()
		Me.mtxtDatumEnde = New ccDateBox()
		Me.mtxtDatumAnfang = New ccDateBox()
		Me.chkAltCorr = New CheckBox()
		Me.chkIncrement = New CheckBox()
		SuspendLayout()
		' 
		' btnPrint
		' 
		resources.ApplyResources(btnPrint, "btnPrint")
		btnPrint.Cursor = Cursors.Hand
		btnPrint.Name = "btnPrint"
		btnPrint.UseVisualStyleBackColor = true
		' 
		' lblDatumAnfang
		' 
		resources.ApplyResources(lblDatumAnfang, "lblDatumAnfang")
		lblDatumAnfang.Name = "lblDatumAnfang"
		' 
		' lblDatumEnde
		' 
		resources.ApplyResources(lblDatumEnde, "lblDatumEnde")
		lblDatumEnde.Name = "lblDatumEnde"
		' 
		' lblDrucker
		' 
		resources.ApplyResources(lblDrucker, "lblDrucker")
		lblDrucker.Name = "lblDrucker"
		' 
		' chkDuplex
		' 
		resources.ApplyResources(chkDuplex, "chkDuplex")
		chkDuplex.Cursor = Cursors.Hand
		chkDuplex.Name = "chkDuplex"
		chkDuplex.UseVisualStyleBackColor = true
		' 
		' chkStarList
		' 
		resources.ApplyResources(chkStarList, "chkStarList")
		chkStarList.Cursor = Cursors.Hand
		chkStarList.Name = "chkStarList"
		chkStarList.UseVisualStyleBackColor = true
		' 
		' cbxPrinter
		' 
		resources.ApplyResources(cbxPrinter, "cbxDrucker")
		cbxPrinter.AutoCompleteMode = AutoCompleteMode.SuggestAppend
		cbxPrinter.AutoCompleteSource = AutoCompleteSource.ListItems
		cbxPrinter.DrawMode = DrawMode.OwnerDrawFixed
		cbxPrinter.DropDownStyle = ComboBoxStyle.DropDownList
		cbxPrinter.FormattingEnabled = True
		cbxPrinter.ItemAlternateBackColor = SystemColors.Window
		cbxPrinter.ItemRegularBackColor = Color.Lavender
		cbxPrinter.Name = "cbxDrucker"
		cbxPrinter.TextAlignment = StringAlignment.Far
		' 
		' mtxtDatumEnde
		' 
		resources.ApplyResources(mtxtDatumEnde, "mtxtDatumEnde")
		mtxtDatumEnde.Date = Nothing
		mtxtDatumEnde.MaxValue = New DateTime(9999, 12, 31, 23, 59, 59, 999)
		mtxtDatumEnde.Name = "mtxtDatumEnde"
		mtxtDatumEnde.PromptChar = "_"c
		mtxtDatumEnde.ShortcutsEnabled = False
		' 
		' mtxtDatumAnfang
		' 
		resources.ApplyResources(mtxtDatumAnfang, "mtxtDatumAnfang")
		mtxtDatumAnfang.Date = Nothing
		mtxtDatumAnfang.MaxValue = New DateTime(9999, 12, 31, 23, 59, 59, 999)
		mtxtDatumAnfang.Name = "mtxtDatumAnfang"
		mtxtDatumAnfang.PromptChar = "_"c
		mtxtDatumAnfang.ShortcutsEnabled = False
		' 
		' chkAltCorr
		' 
		resources.ApplyResources(chkAltCorr, "chkAltCorr")
		chkAltCorr.Cursor = Cursors.Hand
		chkAltCorr.Name = "chkAltCorr"
		chkAltCorr.UseVisualStyleBackColor = true
		' 
		' chkIncrement
		' 
		resources.ApplyResources(chkIncrement, "chkIncr")
		chkIncrement.Cursor = Cursors.Hand
		chkIncrement.Name = "chkIncr"
		chkIncrement.UseVisualStyleBackColor = true
		' 
		' AlmanacForm
		' 
		AutoScaleMode = AutoScaleMode.None
		resources.ApplyResources(Me, "$this")
		Controls.Add(chkIncrement)
		Controls.Add(chkAltCorr)
		Controls.Add(btnPrint)
		Controls.Add(chkStarList)
		Controls.Add(cbxPrinter)
		Controls.Add(mtxtDatumEnde)
		Controls.Add(mtxtDatumAnfang)
		Controls.Add(chkDuplex)
		Controls.Add(lblDrucker)
		Controls.Add(lblDatumEnde)
		Controls.Add(lblDatumAnfang)
		DoubleBuffered = true
		FormBorderStyle = FormBorderStyle.FixedSingle
		MaximizeBox = false
		Name = "AlmanacForm"
		ShowInTaskbar = false
		ResumeLayout(false)
		PerformLayout()
	End Sub
	Friend WithEvents btnPrint As Button
	Friend WithEvents lblDatumAnfang As Label
	Friend WithEvents lblDatumEnde As Label
	Friend WithEvents lblDrucker As Label
	Friend WithEvents chkDuplex As CheckBox
	Friend WithEvents mtxtDatumAnfang As ccDateBox
	Friend WithEvents mtxtDatumEnde As ccDateBox
	Friend WithEvents cbxPrinter As ccDrucker
	Friend WithEvents chkStarList As CheckBox
	Friend WithEvents chkAltCorr As CheckBox
	Friend WithEvents chkIncrement As CheckBox
End Class
