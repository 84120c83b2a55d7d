Imports System.Drawing.Printing
Imports NavToolsLib

''' <summary>
''' Read-only window showing the resource text named DocumentName. Printing works in two passes: a
''' counting pass splits the text into m_Pages, then printing or preview draws those stored strings.
''' </summary>
Public Class TextBrowseForm

    Private m_DocumentName As String

    Private WithEvents m_PrintDocument As New PrintDocument

    Private ReadOnly m_PageSetupDialog As New PageSetupDialog
    Private ReadOnly m_PrintPreviewDialog As New PrintPreviewDialog
    Private ReadOnly m_PrintDialog As New PrintDialog

    Private ReadOnly m_Pages As New List(Of String)
    ''' <summary>
    ''' Number of characters already put on pages by the counting pass; it is 0-based, so Mid takes
    ''' it plus 1.
    ''' </summary>
    Private m_LastPrintedChar As Integer

    ''' <summary>
    ''' 1-based number of the next page to draw from m_Pages; m_MaxPageNumber is the last one,
    ''' inclusive.
    ''' </summary>
    Private m_PageNumber As Integer
    Private m_MaxPageNumber As Integer

    ' Total number of pages,
    Private m_TotalPages As Integer

    ' this flag indicates that the printdocument event PrintPage has been fired
    ' during computations by the PageCountPrintController and no Graphics object
    ' for this reason is passed.
    Private m_PrintPreProcessing As Boolean

    ''' <summary>
    ''' With no document name, OnLoad closes the form unless DocumentName is set before it is shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        With txtDocument
            ' An empty ContextMenuStrip replaces the text box's built-in context menu, so
            ' right-click shows nothing.
            .ContextMenuStrip = New ContextMenuStrip
            .Cursor = Cursors.Default
            .ReadOnly = True
            .ScrollBars = ScrollBars.Vertical
            .TabStop = False
        End With

        SizeGripStyle = SizeGripStyle.Hide

    End Sub


    Public Sub New(DocumentName As String, Optional PrintMargins As Margins = Nothing)

        MyBase.New()

        InitializeComponent()

        With txtDocument
            .ContextMenuStrip = New ContextMenuStrip
            .Cursor = Cursors.Default
            .ReadOnly = True
            .ScrollBars = ScrollBars.Vertical
            .TabStop = False
        End With

        m_DocumentName = DocumentName

        ' Nothing keeps the margins of the default page settings.
        If PrintMargins IsNot Nothing Then
            m_PrintDocument.DefaultPageSettings.Margins = PrintMargins
        End If

        SizeGripStyle = SizeGripStyle.Hide

    End Sub

    Public Property DocumentName As String
        Get
            Return m_DocumentName
        End Get
        Set(value As String)
            m_DocumentName = value
        End Set
    End Property

    Public Property PrintMargins As Margins
        Get
            Return m_PrintDocument.DefaultPageSettings.Margins
        End Get
        Set(value As Margins)
            ' Nothing is ignored and the current margins stay.
            If value IsNot Nothing Then
                m_PrintDocument.DefaultPageSettings.Margins = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)

        MyBase.OnLoad(e)

        If String.IsNullOrEmpty(m_DocumentName) Then
            Close()
            Return
        End If

        ' ResourceManager.GetString returns Nothing for an unknown name, which the text box shows
        ' as empty text.
        txtDocument.Text = My.Resources.Resources.ResourceManager.GetString(m_DocumentName)

        ' On empty text the form stays open but skips the print job name and the position offset.
        If String.IsNullOrEmpty(txtDocument.Text) Then
            MessageBox.Show(My.Resources.Resources.TextFileEmpty, Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If Not String.IsNullOrEmpty(Application.ProductName) Then
            m_PrintDocument.DocumentName = Application.ProductName
        End If

        ' The print job name becomes the product name and the window title joined by " - ", or
        ' whichever of the two is not empty.
        If Not String.IsNullOrEmpty(Text) Then
            If Not String.IsNullOrEmpty(m_PrintDocument.DocumentName) Then
                m_PrintDocument.DocumentName = $"{m_PrintDocument.DocumentName} - {Text}"
            Else
                m_PrintDocument.DocumentName = Text
            End If
        End If

        With txtDocument
            .ContextMenuStrip = New ContextMenuStrip
            .Select()
            .SelectionStart = 0
            .SelectionLength = 0
        End With

        ' Shifts the window 12 pixels right and down from its initial location.
        Location = New Point(Location.X + 12, Location.Y + 12)

    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        NativeMethods.HideCaret(txtDocument.Handle)
    End Sub

    Private Sub btnPrintDialog_Click(sender As Object, e As EventArgs) Handles btnPrintDialog.Click

        ' Cleared first so a new count does not append to pages from an earlier pass;
        ' m_LastPrintedChar is already 0 from the reset at the end of PrintPage.
        m_Pages.Clear()
        m_PrintPreProcessing = True
        ' The flag must be set around the count so PrintPage measures and stores pages instead of
        ' drawing.
        m_TotalPages = PageCountPrintController.GetPageCount(m_PrintDocument)
        m_PrintPreProcessing = False


        With m_PrintDialog
            .Document = m_PrintDocument
            .AllowPrintToFile = False
            .AllowSomePages = True
            .UseEXDialog = True

            With .PrinterSettings
                .MinimumPage = 1
                ' The page range the user can pick is limited to the counted pages.
                .MaximumPage = m_TotalPages
                .FromPage = 1
                .ToPage = m_TotalPages
                .PrintRange = PrintRange.AllPages
                .Copies = 1
            End With

            If .ShowDialog(Me) = DialogResult.OK Then
                ' FromPage and ToPage are 1-based indexes into m_Pages.
                If m_PrintDialog.PrinterSettings.PrintRange = PrintRange.SomePages Then
                    m_PageNumber = m_PrintDialog.PrinterSettings.FromPage
                    m_MaxPageNumber = m_PrintDialog.PrinterSettings.ToPage
                Else
                    m_PageNumber = 1
                    m_MaxPageNumber = m_TotalPages
                End If
                ' Mono's preview leaves its own print controller on the document, which would swallow this print.
                If EnvironmentUtils.IsMono Then m_PrintDocument.PrintController = New StandardPrintController()
                m_PrintDocument.Print()
            End If
        End With

        With txtDocument
            .Select()
            .SelectionStart = 0
        End With

    End Sub

    Private Sub btnPrintPreview_Click(sender As Object, e As EventArgs) Handles btnPrintPreview.Click

        m_Pages.Clear()
        m_PrintPreProcessing = True
        ' Preview sets only the last page; the first page, 1, comes from the reset at the end of
        ' the counting pass.
        m_MaxPageNumber = PageCountPrintController.GetPageCount(m_PrintDocument)
        m_PrintPreProcessing = False

        With m_PrintPreviewDialog
            Try
                .Document = m_PrintDocument
                .Text = My.Resources.Resources.PrintPreview
                .UseAntiAlias = True
                .WindowState = FormWindowState.Maximized
                .Icon = Icon
                .ShowIcon = ShowIcon

                With .PrintPreviewControl
                    .Rows = 1

                    ' Up to three pages go in one row, four as 2 by 2, and more as 3 by 3.
                    Select Case m_MaxPageNumber
                        Case 1
                            .Columns = 1
                        Case 2
                            .Columns = 2
                        Case 3
                            .Columns = 3
                        Case 4
                            .Columns = 2
                            .Rows = 2
                        Case Else
                            .Columns = 3
                            .Rows = 3
                    End Select
                End With

                .ShowDialog(Me)
            Catch
                MessageBox.Show(My.Resources.Resources.PrintPreviewError, Name, MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
            End Try
        End With

        With txtDocument
            .Select()
            .SelectionStart = 0
        End With

    End Sub

    Private Sub btnPageSetup_Click(sender As Object, e As EventArgs) Handles btnPageSetup.Click

        With m_PageSetupDialog
            .Document = m_PrintDocument
            .EnableMetric = True
            ' Pages are recounted on every print and preview, so paper and margin changes made
            ' here take effect on the next one.
            .PageSettings = m_PrintDocument.DefaultPageSettings

            If .ShowDialog(Me) = DialogResult.OK Then
                m_PrintDocument.DefaultPageSettings = m_PageSetupDialog.PageSettings
            End If
        End With

        With txtDocument
            .Select()
            .SelectionStart = 0
        End With

    End Sub

    Private Sub PrintDocument_PrintPage(sender As Object, e As PrintPageEventArgs) _
    Handles m_PrintDocument.PrintPage
        If PrintUtils.PrintOnBitmap(sender, e, AddressOf PrintDocument_PrintPage) Then Exit Sub

        Dim r As RectangleF = e.MarginBounds

        ' deallocating printer hard margins. Hard margins are regions that outside
        ' of them nothing can be printed. They are added by the printer in order
        ' to drop borders, while MarginBounds is defined by the user's margins.
        If Not m_PrintDocument.PrintController.IsPreview OrElse
           m_PrintPreProcessing Then

            ' Units are hundredths of an inch. Example: a hard margin of 25 on each side takes 50
            ' off the width. The counting pass shrinks too, so pages are measured for the area a
            ' printer draws into.
            r.Width -= e.PageSettings.HardMarginX * 2.0F
            r.Height -= e.PageSettings.HardMarginY * 2.0F

        End If

        ' LineLimit keeps only whole lines in the rectangle, so a partly visible last line is left
        ' for the next page.
        Dim Fmt As New StringFormat(StringFormat.GenericTypographic) With {
            .Alignment = StringAlignment.Near,
            .LineAlignment = StringAlignment.Near,
            .FormatFlags = StringFormatFlags.LineLimit,
            .Trimming = StringTrimming.Word
        }

        If m_PrintPreProcessing Then

            Dim LinesFilled As Integer
            Dim CharsFitted As Integer

            ' Measured with the same font, rectangle and format that DrawString uses, so each
            ' stored page draws as measured. Mid is 1-based. Example: after 1200 characters, the
            ' next page starts at character 1201.
            e.Graphics.MeasureString(Mid(txtDocument.Text, m_LastPrintedChar + 1), Font, r.Size, Fmt,
                                     CharsFitted, LinesFilled)

            ' Adds a page containing these string to the list that will be printed
            ' when the print dialog will proceed.
            m_Pages.Add(Mid(txtDocument.Text, m_LastPrintedChar + 1, CharsFitted))

            ' advance in the text thanks to the fitted number of characters that
            ' could be contained in this page using this Graphics object.
            m_LastPrintedChar += CharsFitted

            e.HasMorePages = (m_LastPrintedChar < txtDocument.Text.Length)

        Else

            ' Print the listed string when the print process is launched by the user
            ' via the print dialog.
            e.Graphics.DrawString(m_Pages(m_PageNumber - 1), Font, Brushes.Black, r, Fmt)
            m_PageNumber += 1
            e.HasMorePages = (m_PageNumber <= m_MaxPageNumber)

        End If

        ' Pages are cleared only after a real print outside the preview window. After a preview,
        ' or a print from the preview window, they are kept, and each button clears them before
        ' counting anyway.
        If Not e.HasMorePages AndAlso                       ' end printing
                Not m_PrintPreProcessing AndAlso                ' end printing preprocessing
                Not m_PrintDocument.PrintController.IsPreview AndAlso ' end printing
                Not m_PrintPreviewDialog.Visible Then           ' not printed from the preview window

            m_Pages.Clear()

        End If

        If Not e.HasMorePages Then

            ' the lines below are required when the same object is used for another
            ' print just after this one. This can occur when the user wants to
            ' print again while a print has just been done.
            m_LastPrintedChar = 0
            ' Preview relies on this value after the counting pass, since it does not set
            ' m_PageNumber itself.
            m_PageNumber = 1

        End If

    End Sub

    ''' <summary>
    ''' This runs for every window message, so the debugger steps over it.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
