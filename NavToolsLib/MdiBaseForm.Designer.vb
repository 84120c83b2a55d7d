Partial Public Class MdiBaseForm

    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' MdiBaseForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(284, 261)
        Name = "MdiBaseForm"
        ResumeLayout(False)
    End Sub

End Class
