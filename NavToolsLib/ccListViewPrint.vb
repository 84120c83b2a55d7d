Imports System.ComponentModel
Imports System.IO
Imports System.Resources
Imports System.Runtime.CompilerServices

''' <summary> Steuerung zur Darstellung von Daten in einer Listenform (erweitert für Druck). </summary>
<ToolboxBitmap(GetType(System.Windows.Forms.ListView))>
Public Class ccListViewPrint : Inherits ccListView

#Region "Constructor"

    ''' <summary> Initializes a new instance of the <see cref="ccListViewPrint"/> class. </summary>
    Public Sub New()
        ' Page-Format beim Drucken setzen
        Me.m_PageHeaderFont = New Font("Arial", 14.25F, FontStyle.Bold)
        ' The print fonts start as their default values until the properties are set.
        Me.m_PageFooterFont = New Font("Arial", 7.0F)
        Me.m_PageRowFont = New Font("Arial", 9.0F)
    End Sub

    ''' <summary> Initializes a new instance of the <see cref="ccListViewPrint"/> class. </summary>
    ''' <param name="Header"> Kopfzeile des Ausdrucks. </param>
    ''' <param name="PageMargins"> Seitenränder des Ausdrucks. </param>
    ''' <param name="FitToPage"> Nicht alle Spalten auf einer Seite darstellen lassen. </param>
    Public Sub New(Header As String, Optional PageMargins As Printing.Margins = Nothing, Optional FitToPage As Boolean = False)
        ' Kopfzeile setzen
        Me.m_PageHeader = Header
        ' Spalten auf einer Seite darstellen
        Me.m_FitToPage = FitToPage
        ' Druck-Seitenränder setzen
        If PageMargins IsNot Nothing Then
            ' Without margins the PrintDocument's own default margins stay in effect.
            Me.m_PrintDocument.DefaultPageSettings.Margins = PageMargins
        End If

        Me.DoubleBuffered = True
        ' Details-Modus
        Me.View = View.Details

        ' Kopfzeile drucken
        Me.m_PrintHeader = True
        ' Fusszeile drucken
        Me.m_PrintFooter = True

        ' Page-Format beim Drucken setzen
        Me.m_PageHeaderFont = New Font("Arial", 14.25F, FontStyle.Bold)
        Me.m_PageFooterFont = New Font("Arial", 7.0F)
        Me.m_PageRowFont = New Font("Arial", 9.0F)
    End Sub

#End Region

#Region "Properties"

    ''' <summary> Gets or sets the page header. </summary>
    ''' <value> Die Kopfzeile. </value>
    <Category("Ausdruck")>
    <Description("Kopfzeile des Ausdrucks der ListView")>
    <DefaultValue("")>
    <Browsable(True)>
    Public Property PageHeader As String
        Get
            Return Me.m_PageHeader
        End Get
        Set(Value As String)
            Me.m_PageHeader = Value
        End Set
    End Property

    ''' <summary> Gets or sets the page margins. </summary>
    ''' <value> The Seitenränder. </value>
    <Category("Ausdruck")>
    <Description("Seitenränder des Ausdrucks der ListView")>
    <DefaultValue(GetType(Printing.Margins), "100,100,100,100")>
    <Browsable(True)>
    Public Property PageMargins As Printing.Margins
        Get
            ' Margins live in the PrintDocument's default page settings, so changes made in
            ' PageSetup show up here and the other way round.
            Return Me.m_PrintDocument.DefaultPageSettings.Margins
        End Get
        Set(Value As Printing.Margins)
            Me.m_PrintDocument.DefaultPageSettings.Margins = Value
        End Set
    End Property

    ''' <summary> Gets or sets a value indicating whether columns should be fit on to one page. </summary>
    ''' <value> <c>True</c> if fit to page; oder <c>false</c>. </value>
    <Category("Ausdruck")>
    <Description("Spalten der ListView auf einer Seite darstellen")>
    <DefaultValue(False)>
    <Browsable(True)>
    Public Property FitToPage As Boolean
        Get
            Return Me.m_FitToPage
        End Get
        Set(Value As Boolean)
            Me.m_FitToPage = Value
        End Set
    End Property

    ''' <summary> Gets or sets the print horizontal alignment Of the columns. </summary>
    ''' <value> The print horizontal alignment Of the columns. </value>
    <Category("Ausdruck")>
    <Description("Ausrichtung der Spalten der ListView")>
    <DefaultValue(0)>
    <Browsable(True)>
    Public Property PrintHorizontalAlignment As ColumnHorizontalAlignment
        Get
            Return Me.m_PrintHorizontalAlignment
        End Get
        Set(Value As ColumnHorizontalAlignment)
            Me.m_PrintHorizontalAlignment = Value
        End Set
    End Property

    ''' <summary> Gets or sets a value indicating whether Kopfzeile drucken. </summary>
    ''' <value> <c>true</c> if print header; else, <c>false</c>. </value>
    <Category("Ausdruck")>
    <Description("Kopfzeile drucken")>
    <DefaultValue(True)>
    <Browsable(True)>
    Public Property PrintHeader As Boolean
        Get
            Return Me.m_PrintHeader
        End Get
        Set(Value As Boolean)
            Me.m_PrintHeader = Value
        End Set
    End Property

    ''' <summary> Gets or sets a value indicating whether Fusszeile drucken. </summary>
    ''' <value> <c>true</c> if print footer; else, <c>false</c>. </value>
    <Category("Ausdruck")>
    <Description("Fusszeile drucken")>
    <DefaultValue(True)>
    <Browsable(True)>
    Public Property PrintFooter As Boolean
        Get
            Return Me.m_PrintFooter
        End Get
        Set(Value As Boolean)
            Me.m_PrintFooter = Value
        End Set
    End Property

    ''' <summary> Gets or sets the Kopfzeilenformat. </summary>
    ''' <value> The Kopfzeilenformat. </value>
    <Category("Ausdruck")>
    <Description("Format der Kopfzeile")>
    <DefaultValue(GetType(Font), "Arial, 14.25pt, style=Bold")>
    <Browsable(True)>
    Public Property PageHeaderFont As Font
        Get
            Return Me.m_PageHeaderFont
        End Get
        Set(Value As Font)
            Me.m_PageHeaderFont = Value
        End Set
    End Property

    ''' <summary> Gets or sets the Fusszeilenformat. </summary>
    ''' <value> The Fusszeilenformat. </value>
    <Category("Ausdruck")>
    <Description("Format der Fusszeile")>
    <DefaultValue(GetType(Font), "Arial, 7pt")>
    <Browsable(True)>
    Public Property PageFooterFont As Font
        Get
            Return Me.m_PageFooterFont
        End Get
        Set(Value As Font)
            Me.m_PageFooterFont = Value
        End Set
    End Property

    ''' <summary> Gets or sets the Textzeilenformat. </summary>
    ''' <value> The Textzeilenformat. </value>
    <Category("Ausdruck")>
    <Description("Format der Textzeilen")>
    <DefaultValue(GetType(Font), "Arial, 9pt")>
    <Browsable(True)>
    Public Property PageRowFont As Font
        Get
            Return Me.m_PageRowFont
        End Get
        Set(Value As Font)
            Me.m_PageRowFont = Value
        End Set
    End Property

#End Region

#Region "Printing"

    ''' <summary> The m print document. </summary>
    Private WithEvents m_PrintDocument As New Printing.PrintDocument()

    ''' <summary> Flag Vorverarbeitung -> kein Druck. </summary>
    Private m_PrintPreProcessing As Boolean ' = False

    ''' <summary> Horizontale Auflösung des Bildschirms (DPI). </summary>
    Private m_HorDpi As Single

    ''' <summary> Innenabstand des Texts zu den Gitterlinien. </summary>
    Private m_Padding As Single

    ''' <summary> Gets or sets width of the separator lines. </summary>
    ''' <value> The width of the separator lines. </value>
    Private m_SeparatorLineWidth As Single

    ''' <summary> Proportionale Breite der gesamten ListView. </summary>
    Private m_ListViewWidth As Single

    ''' <summary> Proportionale Breite jeder einzelnen Spalte der ListView. </summary>
    Private m_ColumnsWidth() As Single

    ''' <summary> Gets or sets the m columns align. </summary>
    ''' <value> The m columns align. </value>
    Private m_ColumnsAlign() As StringAlignment

    ''' <summary> Aktuelle Seitennummer. </summary>
    Private m_PageNumber As Integer

    ''' <summary> Minimale Seitennummer. </summary>
    Private m_MinPageNumber As Integer

    ''' <summary> Gets or sets the m maximum page number. </summary>
    ''' <value> The m maximum page number. </value>
    Private m_MaxPageNumber As Integer

    ''' <summary> Gesamtanzahl aller zu druckenden Seiten. </summary>
    Private m_TotalPages As Integer

    ''' <summary> Gets or sets the m start row. </summary>
    ''' <value> The m start row. </value>
    Private m_StartRow As Integer

    ''' <summary> Gets or sets the m start column. </summary>
    ''' <value> The m start column. </value>
    Private m_StartCol As Integer

    ''' <summary> Gets or sets the m maximum item to print. </summary>
    ''' <value> The m maximum item to print. </value>
    Private m_MaxItemToPrint As Integer

    ''' <summary> Gets or sets the m page list. </summary>
    ''' <value> The m page list. </value>
    Private m_PageList(,) As Integer

    ''' <summary> Gets the m text format. </summary>
    ''' <value> The m text format. </value>
    Private ReadOnly m_StringFormat As New StringFormat()

    ''' <summary> The item text format. </summary>
    Private ReadOnly m_ItemStringFormat As New StringFormat()

    ''' <summary> The resource manager. </summary>
    Private ReadOnly m_ResourceManager As New ResourceManager(GetType(ccListViewPrint))

    ''' <summary> Ausrichtung der Spalten beim Druck. </summary>
    Private m_PrintHorizontalAlignment As ColumnHorizontalAlignment

    ''' <summary> Kopfzeile des Ausdrucks. </summary>
    Private m_PageHeader As String = String.Empty

    ''' <summary> Spalten auf einer Seite darstellen. </summary>
    Private m_FitToPage As Boolean = False

    ''' <summary> Kopfzeile drucken. </summary>
    Private m_PrintHeader As Boolean = True

    ''' <summary> Fusszeile drucken. </summary>
    Private m_PrintFooter As Boolean = True

    ''' <summary> Format der Kopfzeile. </summary>
    Private m_PageHeaderFont As Font

    ''' <summary> Format der Fusszeile. </summary>
    Private m_PageFooterFont As Font

    ''' <summary> Format der Textzeilen. </summary>
    Private m_PageRowFont As Font

#Region "PrintDocument"

    ''' <summary> Print Document-Event. </summary>
    ''' <param name="sender"> Sender. </param>
    ''' <param name="e"> <see cref="Printing.PrintEventArgs"/> instance containing the event data. </param>
    Private Sub OnBeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles m_PrintDocument.BeginPrint

        ' Print Device Horizontal Resolution Dots per Inch
        Using g As Graphics = Me.CreateGraphics()
            ' DPI comes from the screen, not the printer, because column and row sizes are screen
            ' pixels. Dividing by DPI and multiplying by 100 yields the printer's hundredths of an
            ' inch.
            Me.m_HorDpi = g.DpiX
        End Using

        ' Breite der Trennlinien in Table
        Me.m_SeparatorLineWidth = Pens.Black.Width
        ' Innenabstand des Texts zu den Gitterlinien
        Me.m_Padding = 3.0F
        ' alle Spaltenbreiten in Listview addidieren
        ReDim Me.m_ColumnsWidth(Me.Columns.Count - 1)
        ReDim Me.m_ColumnsAlign(Me.Columns.Count - 1)
        ' vorgegebene Trennlinien-Breite hinzuaddieren
        Me.m_ListViewWidth = Me.m_SeparatorLineWidth
        For col As Integer = 0 To Me.Columns.Count - 1
            ' Spaltenbreiten in Druckbreitee berechnen
            Me.m_ColumnsWidth(col) = Me.Columns(col).Width / Me.m_HorDpi * 100 + (Me.m_Padding + Me.m_SeparatorLineWidth) * 2
            ' alle Spaltenbreiten in Listview addidieren
            Me.m_ListViewWidth += Me.m_ColumnsWidth(col)

            ' Ausrichtung bestimmen
            If Me.m_PrintHorizontalAlignment = 0 Then
                Select Case Me.Columns(col).TextAlign
                    Case HorizontalAlignment.Left : Me.m_ColumnsAlign(col) = StringAlignment.Near
                    Case HorizontalAlignment.Center : Me.m_ColumnsAlign(col) = StringAlignment.Center
                    Case HorizontalAlignment.Right : Me.m_ColumnsAlign(col) = StringAlignment.Far
                End Select
            Else
                Select Case Me.m_PrintHorizontalAlignment
                    Case ColumnHorizontalAlignment.Left : Me.m_ColumnsAlign(col) = StringAlignment.Near
                    Case ColumnHorizontalAlignment.Center : Me.m_ColumnsAlign(col) = StringAlignment.Center
                    Case ColumnHorizontalAlignment.Right : Me.m_ColumnsAlign(col) = StringAlignment.Far
                End Select
            End If
        Next col

        ' Druckformat initialisieren: Kopfzeile
        Me.m_StringFormat.FormatFlags = StringFormatFlags.NoWrap
        ' Druckformat initialisieren: Textzeilen
        With Me.m_ItemStringFormat
            .LineAlignment = StringAlignment.Center
            ' Cell text keeps trailing spaces when measured and ends in an ellipsis when it is too
            ' wide for its cell.
            .FormatFlags = StringFormatFlags.MeasureTrailingSpaces
            .Trimming = StringTrimming.EllipsisCharacter
        End With

        ' Standardwerte des PrintDocuments
        With Me.m_PrintDocument
            ' Produktname als Dokumentname
            If Not String.IsNullOrEmpty(Application.ProductName) Then
                .DocumentName = Application.ProductName
            End If
            ' Um den Titel ergänzen
            If Not String.IsNullOrEmpty(Me.m_PageHeader) Then
                ' The document name becomes "Product - Header", or either part alone when the
                ' other is empty.
                .DocumentName = If(String.IsNullOrEmpty(.DocumentName),
                                   Me.m_PageHeader,
                                   .DocumentName & " - " & Me.m_PageHeader)
            End If
            ' Ungültige Zeichen eliminieren
            .DocumentName = GetValidFileName(.DocumentName)
        End With

        ' --- PrintDocument: PrintRange auswerten
        If Me.m_PrintPreProcessing = False AndAlso
           Me.m_PrintDocument.PrintController.IsPreview = False Then
            If Me.m_MinPageNumber > 1 OrElse Me.m_MaxPageNumber < Me.m_TotalPages Then
                If Me.m_MaxPageNumber = Me.m_TotalPages Then
                    Me.m_MaxItemToPrint = Me.Items.Count
                Else
                    ' The start row of page 2 is the number of rows page 1 held, and the bound
                    ' assumes every page holds that many. With 40 rows per page and pages up to 3,
                    ' this gives 40 * 3 = 120, one past the last row printed.
                    Me.m_MaxItemToPrint = Me.m_PageList(0, 2) * Me.m_MaxPageNumber
                End If
                Me.m_StartRow = Me.m_PageList(0, Me.m_MinPageNumber)
                Me.m_StartCol = Me.m_PageList(1, Me.m_MinPageNumber)
                Exit Sub
            End If
        End If
        ' --- Standardvorgaben
        Me.m_MaxItemToPrint = Me.Items.Count
        Me.m_StartRow = 0
        Me.m_StartCol = 0

    End Sub

    ''' <summary> Print Page-Event. </summary>
    ''' <param name="sender"> Sender. </param>
    ''' <param name="e"> <see cref="Printing.PrintPageEventArgs"/> instance containing the event data. </param>
    Private Sub OnPrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        If PrintUtils.PrintOnBitmap(sender, e, AddressOf Me.OnPrintPage) Then Exit Sub

        ' Abbruchkriterium
        If Me.m_MaxItemToPrint = 0 OrElse Me.m_StartRow >= Me.m_MaxItemToPrint Then
            e.HasMorePages = False
            Exit Sub
        End If

        ' X- und Y-Start, Increments der Aufrufe von e.PageBounds.Width, e.PageBounds.Height
        Dim printPosX, printPosY, printIncX, printIncY As Single
        ' System.Drawing.Rectangle: Ränder
        Dim mRectF, pRectF As RectangleF
        ' No more columns or rows
        Dim doneColumns, doneRows As Boolean
        ' Aktuelle Zeile
        Dim currentRow As Integer
        ' Last column
        Dim lastColumn As Integer

        ' The page's Graphics belongs to the print controller, which ends the page with it: not disposed.
        Dim g As Graphics = e.Graphics

            ' als Voreinstellung die Startzeile/StartSpalte abspeichern
            If Me.m_PrintPreProcessing Then
                ' ReDim Preserve can only grow the last dimension. Row 0 holds each page's start
                ' row and row 1 its start column, indexed by page number from 1 upward. In the
                ' counting pass this snapshot is taken before anything on the page moves the start
                ' values.
                ReDim Preserve Me.m_PageList(1, Me.m_PageNumber)
                Me.m_PageList(0, Me.m_PageNumber) = Me.m_StartRow
                Me.m_PageList(1, Me.m_PageNumber) = Me.m_StartCol
            End If

            ' gesamten Bereich für den Ausdruck
            mRectF = e.MarginBounds
            ' Sonderregelung HardMargins wegen PrintPreview
            If Me.m_PrintDocument.PrintController.IsPreview OrElse Me.m_PrintPreProcessing = True Then
                ' HardMargins durch Offset ausgleichen
                mRectF.Width = mRectF.Width - e.PageSettings.HardMarginX * 2.1F
                mRectF.Height = mRectF.Height - e.PageSettings.HardMarginY * 2.1F
            End If

            ' Bereich für den Ausdruck eingeschränkt um Header und Footer
            pRectF = mRectF
            ' CInt(True) is -1 in Visual Basic, so these lines move the table area down and shrink
            ' it instead of growing it. With a header font height of 22 and a footer font height
            ' of 11, Y moves down by 44 and the height shrinks by 2 * (22 + 11) = 66. A flag set
            ' to False contributes nothing.
            pRectF.Y -= 2 * Me.m_PageHeaderFont.GetHeight(g) * CInt(Me.m_PrintHeader)
            pRectF.Height += 2 * (Me.m_PageHeaderFont.GetHeight(g) * CInt(Me.m_PrintHeader) +
                                 Me.m_PageFooterFont.GetHeight(g) * CInt(Me.m_PrintFooter))

            ' Kopfzeile drucken
            If Me.m_PrintHeader Then
                ' m_StringFormat is shared by the header and all footer parts, so alignment and
                ' trimming must be set before each DrawString.
                Me.m_StringFormat.Alignment = StringAlignment.Center
                Me.m_StringFormat.LineAlignment = StringAlignment.Near
                Me.m_StringFormat.Trimming = StringTrimming.EllipsisPath
                ' The header and footer are drawn into mRectF before any scaling is applied, so
                ' they keep their size when the table is shrunk to fit.
                g.DrawString(Me.m_PageHeader.Trim, Me.m_PageHeaderFont, Brushes.Black, mRectF, Me.m_StringFormat)
            End If

            ' Fusszeile drucken
            If Me.m_PrintFooter Then
                ' Projektname und Version
                Me.m_StringFormat.Alignment = StringAlignment.Near
                Me.m_StringFormat.LineAlignment = StringAlignment.Far
                Me.m_StringFormat.Trimming = StringTrimming.EllipsisCharacter
                ' Minor and build are padded to two digits, so version 2.3.7 prints as "Version
                ' 2.03.07".
                g.DrawString(String.Format("{0} - Version {1}.{2:00}.{3:00}",
                                           My.Application.Info.ProductName,
                                           My.Application.Info.Version.Major,
                                           My.Application.Info.Version.Minor,
                                           My.Application.Info.Version.Build),
                             Me.m_PageFooterFont, Brushes.Black, mRectF, Me.m_StringFormat)
                ' Seitennummer
                If Me.m_TotalPages > 1 Then
                    ' m_TotalPages is set only by Print. Before that it is 0, and preview pages
                    ' carry no page number.
                    Me.m_StringFormat.Alignment = StringAlignment.Center
                    g.DrawString(Me.m_ResourceManager.GetString("Page") & " " & CStr(Me.m_PageNumber),
                                 Me.m_PageFooterFont, Brushes.Black, mRectF, Me.m_StringFormat)
                End If
                ' Copyright
                Me.m_StringFormat.Alignment = StringAlignment.Far
                g.DrawString(My.Application.Info.Copyright,
                             Me.m_PageFooterFont, Brushes.Black, mRectF, Me.m_StringFormat)
            End If

            ' FitToPage
            If Me.m_FitToPage Then
                If Me.m_ListViewWidth > pRectF.Width Then
                    ' ScaleTransform shrinks everything drawn afterwards, so the target rectangle
                    ' is enlarged by the inverse factor to keep the same physical area. A table
                    ' 1000 wide on a 650-wide area gives scale 0.65 and a rectangle 1000 wide in
                    ' scaled units.
                    Dim scaleFitToPage As Single = pRectF.Width / Me.m_ListViewWidth
                    pRectF = New RectangleF(pRectF.X / scaleFitToPage,
                                            pRectF.Y / scaleFitToPage,
                                            pRectF.Width / scaleFitToPage,
                                            pRectF.Height / scaleFitToPage)
                    g.ScaleTransform(scaleFitToPage, scaleFitToPage)
                End If
            End If

            ' Druckposition initialisieren
            printPosX = pRectF.Left
            printPosY = pRectF.Top

            ' Kopfzeile drucken
            Using brush As New SolidBrush(Color.LightGray)
                ' Alle Einstellungen Kopfzeile vorbereiten -> um beide Zeilen in der Höhe gleich zugestalten
                Dim columnFont As New Font(Me.m_PageRowFont, FontStyle.Bold)
                ' Gesamthöhe Kopfzeile
                printIncY = columnFont.GetHeight(g) * 3.0F
                ' Anfangsspalte
                For col As Integer = Me.m_StartCol To Me.Columns.Count - 1
                    ' Spaltenbreite
                    printIncX = Me.m_ColumnsWidth(col)
                    ' Kopfzeile drucken, falls nötig
                    If printPosX + printIncX <= pRectF.Right AndAlso printPosY + printIncY <= pRectF.Bottom Then
                        g.FillRectangle(brush, printPosX, printPosY, printIncX, printIncY)
                        g.DrawRectangle(Pens.Black, printPosX, printPosY, printIncX, printIncY)
                        Me.m_ItemStringFormat.Alignment = Me.m_ColumnsAlign(col)
                        Dim rectF As New RectangleF(printPosX + Me.m_SeparatorLineWidth + Me.m_Padding, printPosY, printIncX - 2 *
                                                    (Me.m_Padding + Me.m_SeparatorLineWidth), printIncY)
                        g.DrawString(Me.Columns(col).Text.Trim(), columnFont, Brushes.Black, rectF, Me.m_ItemStringFormat)
                        ' Printposition Spalte verschieben
                        printPosX += printIncX
                    Else
                        ' If even the first column of this page cannot be drawn, doneColumns ends
                        ' the job. Otherwise m_StartCol would never advance and every later page
                        ' would come out empty.
                        If col = Me.m_StartCol Then
                            ' kein Druck möglich: Startposition zu hoch -> Seite zu klein
                            doneColumns = True
                        End If
                        ' kein Druck möglich: PageBounds.Width überschritten
                        lastColumn = col
                        Exit For
                    End If
                Next col
                ' Printposition Zeile verschieben
                printPosY += printIncY
                columnFont.Dispose()
            End Using

            ' Einzelne Zeilen drucken
            currentRow = Me.m_StartRow
            Do While Not doneRows AndAlso currentRow < Me.m_MaxItemToPrint
                With Me.Items(currentRow)
                    ' Gesamthöhe Textzeile
                    printIncY = .Bounds.Height / Me.m_HorDpi * 100 + Me.m_Padding
                    ' Zeilenhöhe
                    If printPosY + printIncY <= pRectF.Bottom Then
                        ' Gesamtbreite Textzeile
                        printPosX = pRectF.Left
                        ' Anfangsspalte
                        For col As Integer = Me.m_StartCol To Me.Columns.Count - 1
                            ' Spaltenbreite
                            printIncX = Me.m_ColumnsWidth(col)
                            ' Textzeile drucken, falls nötig
                            If printPosX + printIncX <= pRectF.Right Then
                                ' Gitterränder drucken, Speltentexte exportieren
                                g.DrawRectangle(Pens.Black, printPosX, printPosY, printIncX, printIncY)
                                ' Column 0 reads the item text. A column without a matching subitem
                                ' prints empty.
                                Dim text As String = If(col = 0, .Text, If(col < .SubItems.Count, .SubItems(col).Text, String.Empty))
                                Me.m_ItemStringFormat.Alignment = Me.m_ColumnsAlign(col)
                                Dim rectF As New RectangleF(printPosX + Me.m_SeparatorLineWidth + Me.m_Padding, printPosY, printIncX - 2 * (Me.m_Padding + Me.m_SeparatorLineWidth), printIncY)
                                g.DrawString(text, Me.m_PageRowFont, Brushes.Black, rectF, Me.m_ItemStringFormat)
                                ' Printposition Spalte verschieben
                                printPosX += printIncX
                            Else
                                ' kein Druck möglich: PageBounds.Width überschritten
                                lastColumn = col
                                Exit For
                            End If
                        Next col
                        ' Printposition Zeile verschieben
                        printPosY += printIncY
                        ' nächste Zeile
                        currentRow += 1
                    Else
                        ' letzte Zeile: kein Druck möglich: PageBounds.Height überschritten
                        doneRows = True
                        Exit Do
                    End If
                End With
            Loop

            ' Alle Spalten gedruckt: Startzeile weitersetzen
            If lastColumn = 0 Then
                Me.m_StartRow = currentRow
            End If
            ' Printposition verschieben: Spalte zurücksetzen
            Me.m_StartCol = lastColumn
            ' Neue Seite hinzufügen
            Me.m_PageNumber += 1
            ' The job continues while rows remain after the current one or a column split is
            ' pending. A page that printed no rows from row 0 and split no columns stops the job.
            e.HasMorePages = Not doneColumns AndAlso ((Me.m_StartRow > 0 AndAlso Me.m_StartRow < Me.m_MaxItemToPrint) OrElse
                                      Me.m_StartCol > 0)

    End Sub

    ''' <summary> PageSetup-Dialog aufrufen. </summary>
    Public Sub PageSetup()
        Dim dialog As New PageSetupDialog() With
            {
                .Document = Me.m_PrintDocument,
                .EnableMetric = True
            }
        dialog.ShowDialog(Me)
    End Sub

    ''' <summary> PrintPreview-Dialog aufrufen. </summary>
    Public Sub PrintPreview()
        ' Preview always starts numbering at page 1, whatever range was printed last.
        Me.m_PageNumber = 1
        Dim dialog As New PrintPreviewDialog()
        Dim parentForm As System.Windows.Forms.Form = ccListViewPrint.GetParentForm(Me)
        With dialog
            Try
                .Document = Me.m_PrintDocument
                If parentForm IsNot Nothing Then
                    .Icon = parentForm.Icon
                    .ShowIcon = parentForm.ShowIcon
                End If
                .Text = Me.m_ResourceManager.GetString("PrintPreview")
                .UseAntiAlias = True
                .WindowState = FormWindowState.Maximized
                .ShowDialog(Me)
            Catch
                ' Any failure while setting up or showing the preview ends in this message, not an
                ' exception.
                MessageBox.Show(Me.m_ResourceManager.GetString("PrintPreviewError"), Me.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                .Dispose()
            End Try
        End With
    End Sub

    ''' <summary> Print-Dialog aufrufen. </summary>
    Public Sub Print()

        Dim dialog As New PrintDialog()
        ' zu druckende Seiten ermitteln
        Me.m_PrintPreProcessing = True
        ' The flag makes OnPrintPage record each page's start row and column in m_PageList.
        ' Starting at 1 keeps those indices equal to the page numbers shown in the dialog. The
        ' flag must be cleared before the real print, or OnBeginPrint ignores the chosen range.
        Me.m_PageNumber = 1 '; GetPageCount: nur Pageindex -> letzte gedruckte Zeile bei Aufruf pro Seite
        Me.m_TotalPages = PageCountPrintController.GetPageCount(Me.m_PrintDocument)
        Me.m_PrintPreProcessing = False
        dialog.Document = Me.m_PrintDocument
        dialog.AllowPrintToFile = False
        ' Page numbers can be chosen only because the counting pass has set m_TotalPages and
        ' MaximumPage.
        dialog.AllowSomePages = True
        dialog.UseEXDialog = True
        With dialog.PrinterSettings
            .MinimumPage = 1
            .MaximumPage = Me.m_TotalPages
            .FromPage = 1
            .ToPage = Me.m_TotalPages
            .PrintRange = Printing.PrintRange.AllPages
            .Copies = 1
        End With

        Try
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                If dialog.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
                    ' Starting the page counter at FromPage keeps the footer numbers equal to the
                    ' printed page numbers.
                    Me.m_PageNumber = dialog.PrinterSettings.FromPage
                    Me.m_MinPageNumber = Me.m_PageNumber
                    Me.m_MaxPageNumber = dialog.PrinterSettings.ToPage
                Else
                    Me.m_PageNumber = 1
                    Me.m_MinPageNumber = Me.m_PageNumber
                    Me.m_MaxPageNumber = Me.m_TotalPages
                End If
                Me.m_PrintDocument.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary> Gets the parent form. </summary>
    ''' <param name="ParentControl"> The parent control. </param>
    Private Shared Function GetParentForm(ParentControl As Control) As System.Windows.Forms.Form
        Dim parentForm As System.Windows.Forms.Form = TryCast(ParentControl, System.Windows.Forms.Form)
        ' Walks up the Parent chain until a Form is found; it returns Nothing if the control is
        ' not on a form.
        Return If(parentForm Is Nothing, If(ParentControl Is Nothing, Nothing, GetParentForm(ParentControl.Parent)), parentForm)
    End Function

    ''' <summary> Gets the valid file name. </summary>
    ''' <param name="Title"> Title der Datei. </param>
    ''' <param name="Extension"> Extension of the Datei. </param>
    ''' <returns> Secure filename. </returns>
    Private Shared Function GetValidFileName(Title As String, Optional Extension As String = "") As String

        Dim validName As String
        If String.IsNullOrWhiteSpace(Title) = True Then
            ' A blank title yields Nothing, not an empty string.
            validName = Nothing
        Else
            ' Dots are replaced so the title cannot pass for a file extension.
            validName = Title.Trim().Replace(".", "_")
            Array.ForEach(Path.GetInvalidFileNameChars(), Sub(item) validName = validName.Replace(item, String.Empty))
            Array.ForEach(Path.GetInvalidPathChars(), Sub(item) validName = validName.Replace(item, String.Empty))
            ' Names longer than 160 characters are cut to 156 plus an ellipsis, giving 157
            ' characters.
            If validName.Length > 160 Then
                validName = validName.Remove(156) & "…"
            End If
            If String.IsNullOrWhiteSpace(Extension) = False Then
                validName &= "." & Extension
            End If
        End If

        Return validName

    End Function

#End Region

#End Region

End Class
