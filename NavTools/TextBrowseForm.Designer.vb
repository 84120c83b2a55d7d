<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TextBrowseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextBrowseForm))
        txtDocument = New TextBox()
        btnPageSetup = New Button()
        btnPrintDialog = New Button()
        btnPrintPreview = New Button()
        SuspendLayout()
        ' 
        ' txtDocument
        ' 
        resources.ApplyResources(txtDocument, "txtDocument")
        txtDocument.BackColor = SystemColors.Info
        txtDocument.Name = "txtDocument"
        ' 
        ' btnPageSetup
        ' 
        resources.ApplyResources(btnPageSetup, "btnPageSetup")
        btnPageSetup.Cursor = Cursors.Hand
        btnPageSetup.Name = "btnPageSetup"
        ' 
        ' btnPrintDialog
        ' 
        btnPrintDialog.Cursor = Cursors.Hand
        resources.ApplyResources(btnPrintDialog, "btnPrintDialog")
        btnPrintDialog.Name = "btnPrintDialog"
        ' 
        ' btnPrintPreview
        ' 
        btnPrintPreview.Cursor = Cursors.Hand
        resources.ApplyResources(btnPrintPreview, "btnPrintPreview")
        btnPrintPreview.Name = "btnPrintPreview"
        ' 
        ' TextBrowseForm
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.None
        Controls.Add(txtDocument)
        Controls.Add(btnPageSetup)
        Controls.Add(btnPrintDialog)
        Controls.Add(btnPrintPreview)
        DoubleBuffered = True
        MaximizeBox = False
        MinimizeBox = False
        Name = "TextBrowseForm"
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btnPageSetup As Button
    Friend WithEvents btnPrintDialog As Button
    Private WithEvents txtDocument As TextBox
    Private WithEvents btnPrintPreview As Button
End Class
