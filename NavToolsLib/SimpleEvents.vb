''' <summary>
''' Event argument carriers: one tells which scroll bar moved the MDI client, the other carries a
''' dialog result.
''' </summary>
Public Class MdiScrollEventArgs
    Inherits EventArgs

    Public ScrollDirection As MdiBaseForm.ScrollDirection

    Sub New(sd As MdiBaseForm.ScrollDirection)
        ScrollDirection = sd
    End Sub

End Class

Public Class DialogEventArgs
    Inherits EventArgs

    Public DialogRes As DialogResult

    Sub New(dr As DialogResult)
        DialogRes = dr
    End Sub

End Class
