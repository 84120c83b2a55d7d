''' <summary>
''' The renderer of the main menu and status strip.
''' </summary>
Public Class ProfessionalRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New()
        MyBase.New()
        RoundedEdges = False
    End Sub

End Class
