<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WaypointSearchForm
    Inherits NavToolsLib.ModalBaseForm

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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WaypointSearchForm))
        btnOK = New Button()
        lblName = New Label()
        chkCaseSensitivity = New CheckBox()
        chkCompleteTerm = New CheckBox()
        btnCancel = New Button()
        txtName = New ccTextOne()
        SuspendLayout()
        ' 
        ' btnOK
        ' 
        resources.ApplyResources(btnOK, "btnOK")
        btnOK.Cursor = Cursors.Hand
        btnOK.Name = "btnOK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' lblName
        ' 
        resources.ApplyResources(lblName, "lblName")
        lblName.Name = "lblName"
        ' 
        ' chkCaseSensitivity
        ' 
        resources.ApplyResources(chkCaseSensitivity, "chkCaseSensitivity")
        chkCaseSensitivity.Name = "chkCaseSensitivity"
        chkCaseSensitivity.TabStop = False
        chkCaseSensitivity.UseVisualStyleBackColor = True
        ' 
        ' chkCompleteTerm
        ' 
        resources.ApplyResources(chkCompleteTerm, "chkCompleteTerm")
        chkCompleteTerm.Name = "chkCompleteTerm"
        chkCompleteTerm.TabStop = False
        chkCompleteTerm.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        resources.ApplyResources(btnCancel, "btnCancel")
        btnCancel.Cursor = Cursors.Hand
        btnCancel.Name = "btnCancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' txtName
        ' 
        resources.ApplyResources(txtName, "txtName")
        txtName.Name = "txtName"
        ' 
        ' WaypointSearchForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Controls.Add(btnCancel)
        Controls.Add(chkCompleteTerm)
        Controls.Add(chkCaseSensitivity)
        Controls.Add(txtName)
        Controls.Add(lblName)
        Controls.Add(btnOK)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        Name = "WaypointSearchForm"
        ShowIcon = False
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnOK As Button
    Friend WithEvents txtName As ccTextOne
    Friend WithEvents lblName As Label
    Friend WithEvents chkCaseSensitivity As CheckBox
    Friend WithEvents chkCompleteTerm As CheckBox
    Friend WithEvents btnCancel As Button
End Class
