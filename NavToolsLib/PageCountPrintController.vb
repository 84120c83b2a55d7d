' Counts a PrintDocument's pages by printing it through a preview controller, which draws to
' in-memory images instead of a printer. GetPageCount swaps this controller in, runs Print, which
' resets the counter at start and adds one per page, then restores the previous controller.
Imports System.Drawing.Printing
Imports System.Drawing

Public Class PageCountPrintController
    Inherits PreviewPrintController

    Private m_PageCount As Integer

    Private ReadOnly Property PageCount As Integer
        Get
            Return m_PageCount
        End Get
    End Property

    Public Overloads Overrides Sub OnStartPrint(ByVal Document As PrintDocument, ByVal e As PrintEventArgs)
        MyBase.OnStartPrint(Document, e)
        ' Reset after the base call so each print run counts from zero.
        m_PageCount = 0
    End Sub

    Public Overloads Overrides Function OnStartPage(ByVal Document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
        m_PageCount += 1
        Return MyBase.OnStartPage(Document, e)
    End Function

    Public Shared Function GetPageCount(Document As PrintDocument) As Integer

        If Document Is Nothing Then
            ' A null document yields zero pages instead of throwing.
            Return 0
        Else
            Dim oldPrintController As PrintController = Document.PrintController
            Dim printController As New PageCountPrintController
            Document.PrintController = printController
            Try
                Document.Print()
            Finally
                ' In Finally, so the caller's controller comes back even if printing throws; only
                ' the count is kept, so each preview image is disposed.
                Document.PrintController = oldPrintController
                For Each pageInfo As PreviewPageInfo In printController.GetPreviewPageInfo()
                    pageInfo.Image.Dispose()
                Next
            End Try
            Return printController.PageCount
        End If
    End Function

End Class
