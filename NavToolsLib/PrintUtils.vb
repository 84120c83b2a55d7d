''' <summary>
''' Printing under Mono: on a printer's Graphics libgdiplus places DrawString text at 100/72 of its
''' place and clips it to the layout rectangle, while text drawn on a bitmap comes out right.
''' </summary>
Public NotInheritable Class PrintUtils

    ''' <summary> Set while PrintPage draws a page onto the bitmap. </summary>
    <ThreadStatic> Private Shared m_OnBitmap As Boolean

    ''' <summary>
    ''' Under Mono, while a PrintDocument prints to a printer, lets PrintPage draw the page onto a
    ''' 300-dpi bitmap (three times PageBounds) and draws that onto the page. Returns whether it
    ''' did; if not, PrintPage draws the page itself.
    ''' </summary>
    Public Shared Function PrintOnBitmap(sender As Object, e As Printing.PrintPageEventArgs, PrintPage As Printing.PrintPageEventHandler) As Boolean
        If Not EnvironmentUtils.IsMono OrElse m_OnBitmap OrElse Not TypeOf sender Is Printing.PrintDocument OrElse
           DirectCast(sender, Printing.PrintDocument).PrintController.IsPreview Then Return False
        Using Page As New Bitmap(e.PageBounds.Width * 3, e.PageBounds.Height * 3), g As Graphics = Graphics.FromImage(Page)
            g.ScaleTransform(3, 3)
            Dim PageOnBitmap As New Printing.PrintPageEventArgs(g, e.MarginBounds, e.PageBounds, e.PageSettings)
            m_OnBitmap = True
            Try
                PrintPage(sender, PageOnBitmap)
            Finally
                m_OnBitmap = False
            End Try
            e.HasMorePages = PageOnBitmap.HasMorePages
            e.Cancel = PageOnBitmap.Cancel
            e.Graphics.DrawImage(Page, New Rectangle(0, 0, e.PageBounds.Width, e.PageBounds.Height))
        End Using
        Return True
    End Function

End Class
