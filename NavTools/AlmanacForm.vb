' Prints a multi-page nautical almanac for a chosen date range on A4 paper. A PrintDocument calls
' its PrintPage handler once per sheet, on a worker thread. The button handler checks the dates
' and the paper, then PrintRoutine resets the paging fields and starts the job. OnPrintPage uses
' those fields as a state machine that picks the next page: title, one page per day, an optional
' star-name list, optional correction tables, optional increment tables and a closing intercept
' form. Each daily page first fills a shared physics list that the column painters then read, and
' the fonts made in OnLoad are disposed when the form closes.
#Region "Imports directives"
Imports System.Drawing.Printing
Imports System.Globalization

Imports NavToolsLib
#End Region

''' <summary>
''' Almanac Form for printing the Nautical Almanac
''' </summary>
Public Class AlmanacForm

#Region "Private Constants"
	' Medium apparent radius of the sun (16.0´) in radians
	Private Const m_MediumAppRadiusSun As Double = 0.004654211338651545
	' Medium daily horizontal parallax of the sun in radians
	Private Const m_MediumDailyHPSun As Double = 4.26345151167726E-05
#End Region

#Region "Private Variables"
	''' <summary>
	''' Date of the next daily page; PrintRoutine sets it to the start date and each DrawDailyPage
	''' moves it on by one day.
	''' </summary>
	Private m_PrintDate As Date
	''' <summary>
	''' Becomes True once m_PrintDate has passed the end date, which ends the run of daily pages in
	''' OnPrintPage.
	''' </summary>
	Private m_EndDateAchieved As Boolean
	''' <summary>
	''' Per-day list of (body name, transit text, phase or magnitude text).
	''' CalcTransitAndIllumination rebuilds it, and the Sun, Moon, Aries and planet painters look
	''' entries up by name.
	''' </summary>
	Private m_Physics As Generic.List(Of Tuple(Of String, String, String))
	''' <summary>
	''' Culture for long dates and month names: the current culture when its language is English or
	''' German, otherwise British English.
	''' </summary>
	Private m_CalendarCulture As CultureInfo

	'Prepare fonts and graphics objects for report page
	Private WithEvents m_PrintDocument As PrintDocument
	''' <summary>
	''' Every font below is built from this family in OnLoad and disposed with it in OnFormClosing.
	''' </summary>
	Private m_FontFamily As FontFamily
	''' <summary>
	''' Each font name carries its point size and style, so m_FontBold_14 is 14 pt bold.
	''' </summary>
	Private m_FontRegular_7, m_FontBold_7, m_FontItalic_8, m_FontBoldItalic_8, m_FontRegular_9,
		m_FontBold_9, m_FontRegular_10, m_FontRegular_12, m_FontBold_14, m_FontBold_30 As Font
	''' <summary>
	''' Text heights are measured again from the page Graphics on each page. m_DoublePadding is
	''' always twice m_Padding.
	''' </summary>
	Private m_TextHeight_7, m_BorderWidth, m_Padding, m_DoublePadding As Single
	Private ReadOnly m_TextHeight_8 As Single
	Private m_TextHeight_9, m_TextHeight_14 As Single

	'Prepare bools, index and drawing objects
	Private m_PenDotted As Pen
	''' <summary>
	''' Paging flags read by OnPrintPage. The star-list flag starts True when the list is not
	''' wanted, so its branch is skipped.
	''' </summary>
	Private m_IsTitelPagePrinted, m_IsStarNamesListPrinted As Boolean
	''' <summary>
	''' m_PageIndexAltCorr counts the correction pages 0 to 3 (two Sun/star pages, then two Moon
	''' pages) and starts at 5 to skip them. m_MinuteIndex is the first minute of the next increment
	''' page; it steps by 2 up to 60 and starts at 60 to skip them.
	''' </summary>
	Private m_PageIndexAltCorr, m_MinuteIndex As Integer
#End Region

#Region "Standard operations"
	''' <summary>
	''' Sets the date limits, the drawing resources and the enabled state of the print options;
	''' printing relies on every object created here.
	''' </summary>
	Protected Overrides Sub OnLoad(e As EventArgs)
		MyBase.OnLoad(e)
		' Set properties of date input boxes
		With mtxtDatumAnfang
			' Both boxes start on today and accept only dates from 1825 through 2050.
			.Date = Now.Date
			.MinValue = New Date(1825, 1, 1)
			.MaxValue = New Date(2050, 12, 31)
		End With

		With mtxtDatumEnde
			.Date = Now.Date
			.MinValue = New Date(1825, 1, 1)
			.MaxValue = New Date(2050, 12, 31)
		End With

		' Reset Physics list
		m_Physics = New Generic.List(Of Tuple(Of String, String, String))

		' Prepare print document
		m_PrintDocument = New PrintDocument()

		' Prepare printing font
		m_FontFamily = New FontFamily("Arial")

		' Sizes are in points. Many cell heights are later measured from these fonts, so changing
		' a size changes the page layout.
		m_FontRegular_7 = New Font(m_FontFamily, 7, FontStyle.Regular)
		m_FontBold_7 = New Font(m_FontFamily, 7, FontStyle.Bold)
		m_FontItalic_8 = New Font(m_FontFamily, 8, FontStyle.Italic)
		m_FontBoldItalic_8 = New Font(m_FontFamily, 8, FontStyle.Bold Or FontStyle.Italic)
		m_FontRegular_9 = New Font(m_FontFamily, 9, FontStyle.Regular)
		m_FontBold_9 = New Font(m_FontFamily, 9, FontStyle.Bold)
		m_FontRegular_10 = New Font(m_FontFamily, 10, FontStyle.Regular)
		m_FontRegular_12 = New Font(m_FontFamily, 12, FontStyle.Regular)
		m_FontBold_14 = New Font(m_FontFamily, 14, FontStyle.Bold)
		m_FontBold_30 = New Font(m_FontFamily, 30, FontStyle.Bold)

		' Prepare other drawing objects
		m_PenDotted = New Pen(Brushes.Black) With {.DashStyle = Drawing2D.DashStyle.Dot}

		' Border width follows the stock black pen, so cell offsets can allow for the drawn line.
		m_BorderWidth = Pens.Black.Width
		m_Padding = 3
		m_DoublePadding = m_Padding * 2
		' Dates stay in English or German; any other UI language falls back to en-GB.
		m_CalendarCulture = If(CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "en" OrElse CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de", CultureInfo.CurrentCulture, New CultureInfo("en-GB"))

		' Set property for error provider
		mtxtDatumAnfang.ErrorProviderAlignLeft = True
		mtxtDatumEnde.ErrorProviderAlignLeft = True

		' With the printer list disabled, every print option and the print button are switched
		' off, so no job can start from this form.
		If Not cbxPrinter.Enabled Then
			chkDuplex.Enabled = False
			chkStarList.Enabled = False
			chkAltCorr.Enabled = False
			chkIncrement.Enabled = False
			btnPrint.Enabled = False
		Else
			' Default printer can duplex?
			chkDuplex.Enabled = cbxPrinter.DefaultPrinterCanDuplex

			chkStarList.Enabled = True
			chkAltCorr.Enabled = True
			chkIncrement.Enabled = True

			' Needed, because the selected index changed event of the cbxDrucker control will be triggered for any designer initialisation.
			chkDuplex.TabStop = False
			chkStarList.TabStop = False
			chkAltCorr.TabStop = False
			chkIncrement.TabStop = False
		End If

		' Reposition this window slightly for faster access
		Location = New Point(Location.X + 12, Location.Y + 12)
	End Sub

	''' <summary>
	''' This is the only place the fonts are disposed. PrintRoutine closes the form only after Print
	''' has returned, so all pages of a job are drawn before this runs.
	''' </summary>
	Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
		MyBase.OnFormClosing(e)
		m_FontRegular_7.Dispose()
		m_FontBold_7.Dispose()
		m_FontItalic_8.Dispose()
		m_FontBoldItalic_8.Dispose()
		m_FontRegular_9.Dispose()
		m_FontBold_9.Dispose()
		m_FontRegular_10.Dispose()
		m_FontRegular_12.Dispose()
		m_FontBold_14.Dispose()
		m_FontBold_30.Dispose()
		m_FontFamily.Dispose()
	End Sub

	''' <summary>
	''' Keeps start ≤ end: a later start date pulls the end date up to it. Nothing changes while
	''' either box reports an input error, so half-typed entries are not copied.
	''' </summary>
	Private Sub mtxtDatumAnfang_DateChanged(sender As Object, e As EventArgs) Handles mtxtDatumAnfang.DateChanged
		If mtxtDatumAnfang.IsInputError OrElse mtxtDatumEnde.IsInputError Then Exit Sub
		If mtxtDatumAnfang.Date > mtxtDatumEnde.Date Then mtxtDatumEnde.Date = mtxtDatumAnfang.Date
	End Sub

	''' <summary>
	''' Mirror of the start-date handler: an earlier end date pulls the start date down to it.
	''' </summary>
	Private Sub mtxtDatumEnde_DateChanged(sender As Object, e As EventArgs) Handles mtxtDatumEnde.DateChanged
		If mtxtDatumAnfang.IsInputError OrElse mtxtDatumEnde.IsInputError Then Exit Sub
		If mtxtDatumAnfang.Date > mtxtDatumEnde.Date Then mtxtDatumAnfang.Date = mtxtDatumEnde.Date
	End Sub

	Private Sub cbxDrucker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPrinter.SelectedIndexChanged
		' The event can fire before OnLoad has created the print document, so it is ignored until
		' then.
		If m_PrintDocument Is Nothing Then Exit Sub
		' On a printer change, duplex support is read again. If the new printer cannot duplex, the
		' option is unchecked as well as disabled.
		m_PrintDocument.PrinterSettings.PrinterName = cbxPrinter.Text
		' Duplex and reverse landscape possible?
		chkDuplex.Enabled = m_PrintDocument.PrinterSettings.CanDuplex
		If Not chkDuplex.Enabled Then chkDuplex.Checked = False
	End Sub
#End Region

#Region "Print Nautical Almanac"
	''' <summary>
	''' Checks the input, chooses A4 paper and starts printing on a separate thread so the form is
	''' not blocked; any failed check returns without printing.
	''' </summary>
	Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
		If IsInputErrorMTB() Then Exit Sub

		' A start date after the end date is rejected with focus on the end box and a sound, even
		' though the DateChanged handlers normally prevent it.
		If mtxtDatumAnfang.Date > mtxtDatumEnde.Date Then
			mtxtDatumEnde.Select()
			My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
			Exit Sub
		End If

		' Check if A4 is defined (Mono reports a CUPS printer's A4 by name, with Kind Custom)
		Dim oA4 = From pz As PaperSize In m_PrintDocument.PrinterSettings.PaperSizes.OfType(Of PaperSize)()
				Where pz.Kind = PaperKind.A4 OrElse pz.PaperName = "A4"

		' The first matching paper size is used. Without A4, an error box is shown and nothing is
		' printed.
		If oA4.Any Then
			m_PrintDocument.DefaultPageSettings.PaperSize = oA4(0)
		Else
			Dim InfoBox As New InfoForm(AppMainForm, Nothing, "NavTools", My.Resources.A4Missing, True, InfoForm.IconType.ErrorIcon)
			InfoBox.Show()
			Exit Sub
		End If

		' Start the print job in an own thread
		Dim PrintThread As New Threading.Thread(AddressOf PrintRoutine)

		' Set global flags
		AppMainForm.IsPrintJobRunning = True

		' Run the print job
		PrintThread.Start()

		' Hide window from Windows taskbar
		Size = New Size(0, 0)
	End Sub

	''' <summary>
	''' Runs on the worker thread: sets up the document, resets the paging state read by
	''' OnPrintPage, prints, then closes the form on the UI thread.
	''' </summary>
	Private Sub PrintRoutine()
		' Set printing parameter
		With m_PrintDocument
			' The document name is the product name, "NA" and the start date, plus the end date
			' when it is later. Date separators become underscores.
			.DocumentName = My.Application.Info.ProductName & " - NA " & mtxtDatumAnfang.Date.Value.ToString("d").Replace(CultureManager.DateSeparator, "_")
			If mtxtDatumEnde.Date.Value > mtxtDatumAnfang.Date.Value Then
				.DocumentName &= "-" & mtxtDatumEnde.Date.Value.ToString("d").Replace(CultureManager.DateSeparator, "_")
			End If

			' Duplex is only switched on here, never off, so an unchecked box leaves the printer's
			' own setting.
			If chkDuplex.Checked Then .PrinterSettings.Duplex = Duplex.Vertical

			' Set margins
			.DefaultPageSettings.Margins = New Margins(50, 50, 50, 20)
			.DefaultPageSettings.Landscape = False
		End With

		' Define variables for paging
		m_PrintDate = mtxtDatumAnfang.Date.Value.Date
		' These starting values set the page order: title first, then the days, then each optional
		' section not already marked as done.
		m_IsTitelPagePrinted = False
		m_IsStarNamesListPrinted = Not chkStarList.Checked
		' 5 is past both correction tests (< 2 and < 4), so neither correction branch ever fires.
		m_PageIndexAltCorr = If(chkAltCorr.Checked, 0, 5)
		' 60 fails the < 60 test, so no increment page is printed; starting at 0 gives 30 pages of
		' two minutes each.
		m_MinuteIndex = If(chkIncrement.Checked, 0, 60)

		' Print
		Try
			' Print blocks this thread until the last page. Exceptions are caught, so the flag
			' reset and Close below still run.
			m_PrintDocument.Print()
		Catch
		End Try

		' Invoke moves back to the UI thread, which owns this form and the main form whose flag is
		' reset.
		Invoke(New MethodInvoker(Sub()
									 ' Reset global flags
									 AppMainForm.IsPrintJobRunning = False

									 Close()
								 End Sub))
	End Sub

	''' <summary>
	''' PrintDocument's OnPrintPage event
	''' </summary>
	''' <param name="sender">The calling object</param>
	''' <param name="e">Additional event information</param>
	Private Sub OnPrintPage(sender As Object, e As PrintPageEventArgs) Handles m_PrintDocument.PrintPage
		' When PrintOnBitmap returns True, nothing else is drawn by this call.
		If PrintUtils.PrintOnBitmap(sender, e, AddressOf OnPrintPage) Then Exit Sub
		' The page's Graphics belongs to the print controller, which ends the page with it: not disposed.
		Dim grfx As Graphics = e.Graphics
			' Get text height from font. All the simple strings can use the same.
			m_TextHeight_14 = m_FontBold_14.GetHeight(grfx)
			' The drawing methods read these heights, so they must be set before any page kind is
			' chosen below.
			m_TextHeight_9 = m_FontRegular_9.GetHeight(grfx)
			m_TextHeight_7 = m_FontRegular_7.GetHeight(grfx)

			' Define printing area
			Dim PrintArea As New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, CSng(e.MarginBounds.Height))

			' Eliminate margins
			PrintArea.Width -= e.PageSettings.HardMarginX * 2.1F
			' Hard margins are taken off with a factor of 2.1 on each axis, so the area shrinks
			' slightly more than both hard margins together.
			PrintArea.Height -= e.PageSettings.HardMarginY * 2.1F

			' Draw application information at bottom left corner
			Dim sf As New StringFormat With {
					.FormatFlags = StringFormatFlags.NoWrap,
					.Alignment = StringAlignment.Near,
					.LineAlignment = StringAlignment.Far
				}

			' Version is printed as Major.Minor.Build with two-digit minor and build parts, e.g.
			' 3.2.5 prints as 3.02.05.
			grfx.DrawString($"{My.Application.Info.ProductName} - Version {My.Application.Info.Version.Major}.{My.Application.Info.Version.Minor:00}.{My.Application.Info.Version.Build:00}", m_FontRegular_7, Brushes.Black, PrintArea, sf)

			' Draw application information at bottom right corner
			sf.Alignment = StringAlignment.Far
			grfx.DrawString(My.Application.Info.Copyright, m_FontRegular_7, Brushes.Black, PrintArea, sf)

			' Print header and footer
			PrintArea.Height -= (m_TextHeight_7 + 2 * m_DoublePadding)

			' The first unfinished stage picks the page kind. Each branch sets HasMorePages to
			' True so the controller calls again; only the final intercept-form branch ends the
			' job.
			If Not m_IsTitelPagePrinted Then
				' Title page
				DrawTitlePage(grfx, PrintArea)

				' Set flags for repeated call
				m_IsTitelPagePrinted = True
				' m_EndDateAchieved is only updated after a day has been drawn, so the daily stage
				' prints the start date before it can end.
				e.HasMorePages = True

			ElseIf Not m_EndDateAchieved Then
				' Each day
				DrawDailyPage(grfx, PrintArea)

				' Set flags for repeated call
				e.HasMorePages = True

			ElseIf Not m_IsStarNamesListPrinted Then
				' Star's names list
				DrawStarNamesList(grfx, PrintArea)

				' Set flags for repeated call
				m_IsStarNamesListPrinted = True
				e.HasMorePages = True

			ElseIf m_PageIndexAltCorr < 2 Then
				' Table of altitude corrections (Sun + Stars)
				DrawTableOfCorrectionsSunAndStars(grfx, PrintArea, m_PageIndexAltCorr)

				' Set flags for repeated call
				m_PageIndexAltCorr += 1
				' The counter is passed as the index for pages 0 and 1. After page 1 it reaches 2
				' and the Moon branch takes over.
				e.HasMorePages = True

			ElseIf m_PageIndexAltCorr < 4 Then
				' Table of altitude corrections (Moon)
				DrawTableOfCorrectionsMoon(grfx, PrintArea, m_PageIndexAltCorr - 2)

				' Set flags for repeated call
				m_PageIndexAltCorr += 1
				' Moon pages get the counter minus 2, so index 0 then 1. At 4 both tests fail and
				' the increment stage follows.
				e.HasMorePages = True

			ElseIf m_MinuteIndex < 60 Then
				' Table of increments
				DrawTableOfIncrements(grfx, PrintArea, m_MinuteIndex)

				' Set flags for repeated call
				m_MinuteIndex += 2
				' Each increment page covers two minutes, so the pages start at 0, 2, … 58: 30
				' pages.
				e.HasMorePages = True

			Else
				' A German UI gets the German form image; every other language gets the English
				' one.
				Dim FormIntercept = If(CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de", My.Resources.FormIntercept_de, My.Resources.FormIntercept_en)
				' The scale is the smaller of the two ratios, so the image keeps its aspect ratio
				' and fits both ways; e.g. a 1000×1400 image in a 700×980 area scales by min(0.7,
				' 0.7) = 0.7.
				Dim hw As Single = Math.Min(PrintArea.Height / FormIntercept.Height, PrintArea.Width / FormIntercept.Width)
				' The image is centred horizontally and aligned to the top of the print area.
				grfx.DrawImage(FormIntercept, New RectangleF(PrintArea.X + (PrintArea.Width - FormIntercept.Width * hw) / 2, PrintArea.Y, FormIntercept.Width * hw, FormIntercept.Height * hw))
				e.HasMorePages = False
			End If
	End Sub

	<Diagnostics.DebuggerStepThrough()>
	Protected Overrides Sub DefWndProc(ByRef m As Message)
		MyBase.DefWndProc(m)
		' Each message is first handled normally, then passed to BringMeToFront together with this
		' form.
		WindowsUtils.BringMeToFront(m, Me)
	End Sub
#End Region

#Region "Cover page"
	''' <summary>
	''' Draw the cover page of the Nautical Almanac
	''' </summary>
	''' <param name="Graphics"></param>
	''' <param name="PrintArea"></param>
	Private Sub DrawTitlePage(Graphics As Graphics, PrintArea As RectangleF)
		' Create logo of program
		Dim ScaleFactor = 8
		' Alpha 190 of 255 makes the shadow mostly opaque black.
		Dim Transparency As Integer = 190
		Dim ShadowDistance = 5

		' The shadow is built at one eighth of the logo size and stretched later; bicubic
		' interpolation softens its edges.
		Dim ScaledWidth As Integer = My.Resources.NavTools.Width \ ScaleFactor
		Dim ScaledHeight As Integer = My.Resources.NavTools.Height \ ScaleFactor

		Dim TmpBitmap As New Bitmap(ScaledWidth, ScaledHeight)

		Using GraphicsMark As Graphics = Graphics.FromImage(TmpBitmap)
			GraphicsMark.Clear(Color.Transparent)
			GraphicsMark.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
			GraphicsMark.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
			' The fill starts at (1,1), leaving a transparent one-pixel edge at the top and left
			' of the small bitmap.
			GraphicsMark.FillRectangle(New SolidBrush(Color.FromArgb(Transparency, Color.Black)), 1, 1, ScaledWidth, ScaledHeight)
		End Using

		' The canvas is 5 pixels larger than the logo each way, so the stretched shadow shows 5
		' pixels right of and below the logo.
		Dim TargetWidth As Integer = My.Resources.NavTools.Width + ShadowDistance
		Dim TargetHeight As Integer = My.Resources.NavTools.Height + ShadowDistance

		Dim IconMark As New Bitmap(TargetWidth, TargetHeight)

		Using GraphicsMark As Graphics = Graphics.FromImage(IconMark)
			GraphicsMark.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
			GraphicsMark.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
			' The shadow is stretched over the whole enlarged canvas first; the logo is then drawn
			' on top at the origin at its own size.
			GraphicsMark.DrawImage(TmpBitmap, New Rectangle(0, 0, TargetWidth, TargetHeight), 0, 0, TmpBitmap.Width, TmpBitmap.Height, GraphicsUnit.Pixel)

			GraphicsMark.DrawImage(My.Resources.NavTools, New Rectangle(0, 0, My.Resources.NavTools.Width, My.Resources.NavTools.Height), 0, 0, My.Resources.NavTools.Width, My.Resources.NavTools.Height, GraphicsUnit.Pixel)
		End Using

			Dim HeightProductName As Single = m_FontBold_30.GetHeight(Graphics)
			Dim HeightPresentsFont As Single = m_FontRegular_10.GetHeight(Graphics)
			Dim HeightPresentsExpert As Single = m_FontRegular_12.GetHeight(Graphics)

			' Draw logo
			Graphics.DrawImage(IconMark, New RectangleF(PrintArea.X + (PrintArea.Width - IconMark.Width) / 2, PrintArea.Y + 240, IconMark.Width, IconMark.Height))

			' Write title
			Dim sf As New StringFormat With {
					.FormatFlags = StringFormatFlags.NoWrap,
					.Alignment = StringAlignment.Center,
					.LineAlignment = StringAlignment.Center
				}

			' The logo sits 240 units and the title block 400 units below the top of the print
			' area; these offsets do not depend on font sizes.
			Dim RectString As New RectangleF(PrintArea.X, PrintArea.Y + 400, PrintArea.Width, HeightProductName)
			Graphics.DrawString(My.Application.Info.ProductName, m_FontBold_30, Brushes.Black, RectString, sf)

			RectString.Y += RectString.Height
			Graphics.DrawString(My.Resources.TitleNA, m_FontBold_30, Brushes.Black, RectString, sf)

			RectString.Y += RectString.Height
			RectString.Height = HeightPresentsExpert * 2
			Graphics.DrawString(My.Resources.SubtitleNA, m_FontRegular_12, Brushes.Black, RectString, sf)
			RectString.Y += RectString.Height + m_TextHeight_14

			RectString.Height = HeightPresentsFont
			' Shows "start until end" when the range spans more than one day, otherwise only the
			' start date, both in the long date format of m_CalendarCulture.
			Dim StrText = If(mtxtDatumEnde.Date.Value > mtxtDatumAnfang.Date.Value,
							 mtxtDatumAnfang.Date.Value.ToString("D", m_CalendarCulture) & " " & My.Resources._until & " " & mtxtDatumEnde.Date.Value.ToString("D", m_CalendarCulture),
							 mtxtDatumAnfang.Date.Value.ToString("D", m_CalendarCulture))

			Graphics.DrawString(StrText, m_FontRegular_10, Brushes.Black, RectString, sf)
			' Leaves a gap of ten date-line heights before the disclaimer.
			RectString.Y += 10 * RectString.Height

			' Print disclaimer
			RectString.Height = HeightPresentsFont * 9
			' Dropping NoWrap lets the disclaimer wrap. LineLimit shows only whole lines within
			' the nine-line box, and NoClip does not cut text at the box edge.
			sf.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
			Graphics.DrawString(My.Resources.DisclaimerNA, m_FontRegular_10, Brushes.Black, RectString, sf)
	End Sub
#End Region

#Region "Daily Page"
	''' <summary>
	''' Draw page for each day of the Nautical Almanac
	''' </summary>
	''' <param name="Graphics">Graphics object for the page</param>
	''' <param name="PrintArea">Drawing area</param>
	''' <remarks></remarks>
	Private Sub DrawDailyPage(Graphics As Graphics, PrintArea As RectangleF)
			' Lays out one day. The date heads the page, the Stars column runs down the left, and
			' UT, Sun, Moon and Aries fill the top half. The planet columns fill the bottom half
			' next to the second UT column.
			Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y, PrintArea.Width, PrintArea.Height)
			Dim sf As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Center,
							.LineAlignment = StringAlignment.Near
						}

			' Draw date
			Graphics.DrawString(m_PrintDate.ToString("D", m_CalendarCulture), m_FontBold_14, Brushes.Black, RectCell, sf)
			' The 14 pt date line and three double paddings are taken off the working cell.
			RectCell.Y += m_TextHeight_14 + 3 * m_DoublePadding
			RectCell.Height -= (m_TextHeight_14 + 3 * m_DoublePadding)

			' Calculate data we reuire
			CalcTransitAndIllumination()

			' Draw the different parts of the page
			Dim WidthCell As Single = 140
			' Painters from here on read this day's m_Physics entries, so the call above must come
			' first. Widths are fixed units: Stars 140, UT 40, Sun 165, Moon 245.3, and Aries
			' takes what is left.
			Dim RectBorder As New RectangleF(RectCell.X, RectCell.Y, WidthCell, RectCell.Height)
			DrawStars(Graphics, RectBorder)

			RectBorder.X += RectBorder.Width
			WidthCell = 40
			RectBorder.Width = WidthCell
			' The UT column is drawn once in each half of the height. DrawUT switches its border
			' and Diff label through a Static toggle, so the two calls must stay paired on every
			' page.
			RectBorder.Height = RectCell.Height / 2
			DrawUT(Graphics, RectBorder)
			RectBorder.Y += RectBorder.Height
			DrawUT(Graphics, RectBorder)
			' Remembers the top-right corner of the lower UT column, where the planet row begins.
			Dim RemPoint As New PointF(RectBorder.X + RectBorder.Width, RectBorder.Y)

			RectBorder.X += RectBorder.Width
			RectBorder.Y = RectCell.Y
			WidthCell = 165
			RectBorder.Width = WidthCell
			DrawSun(Graphics, RectBorder)

			RectBorder.X += RectBorder.Width
			RectBorder.Y = RectCell.Y
			WidthCell = 245.3F
			RectBorder.Width = WidthCell
			DrawMoon(Graphics, RectBorder)

			RectBorder.X += RectBorder.Width
			RectBorder.Y = RectCell.Y
			' Aries fills from its left edge to the right edge of the working cell.
			WidthCell = RectCell.Right - RectBorder.X
			RectBorder.Width = WidthCell
			DrawAries(Graphics, RectBorder)

			RectBorder.X = RemPoint.X
			RectBorder.Y = RemPoint.Y
			' The lower area right of the UT column is split into four equal columns, and each
			' entry of ListOfPlanets takes the next one from left to right.
			WidthCell = (RectCell.Right - RectBorder.X) / 4
			RectBorder.Width = WidthCell
			For Each cPlanet In AppConstants.ListOfPlanets
				DrawPlanet(Graphics, RectBorder, cPlanet)
				RectBorder.X += RectBorder.Width
			Next

		' Prepare next page
		m_PrintDate = m_PrintDate.AddDays(1)
		' After the end date is drawn, the next date is past it and the stage ends; a start on day
		' 1 and an end on day 3 gives three daily pages.
		m_EndDateAchieved = m_PrintDate > mtxtDatumEnde.Date.Value
	End Sub

	''' <summary>
	''' Print list of stars
	''' </summary>
	''' <param name="Graphics">Graphics object for the page</param>
	''' <remarks></remarks>
	Private Sub DrawStars(Graphics As Graphics, PrintArea As RectangleF)
		' Print population data
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + m_Padding, PrintArea.Width, m_TextHeight_9)
		Dim sf As New StringFormat With {
						.FormatFlags = StringFormatFlags.NoWrap,
						.Alignment = StringAlignment.Center,
						.LineAlignment = StringAlignment.Center
					}

		Graphics.DrawString(My.Resources.StarsHeadline, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Compute cell's width
		Dim WidthNumber As Single = 25
		' The two coordinate columns share the width after the 25-unit number column, the second
		' 10 units wider than the first. At 140 wide they are 52.5 and 62.5.
		Dim WidthDegree As Single = (PrintArea.Width - WidthNumber) / 2 - 5
		Dim WidthMinute As Single = WidthDegree + 10

		' Use space for header drawing
		RectCell.Y += RectCell.Height + m_Padding
		RectCell.Height = m_TextHeight_7

		Dim RectNumber As RectangleF = New RectangleF(RectCell.X, RectCell.Y, WidthNumber, RectCell.Height)
		Dim RectDegree As RectangleF = New RectangleF(RectNumber.X + WidthNumber, RectCell.Y, WidthDegree, RectCell.Height)
		Dim RectMinute As RectangleF = New RectangleF(RectDegree.X + WidthDegree, RectCell.Y, WidthMinute, RectCell.Height)

		' Draw header
		Graphics.DrawString(My.Resources.Number, m_FontBold_7, Brushes.Black, RectNumber, sf)
		Graphics.DrawString(My.Resources.SHA, m_FontBold_7, Brushes.Black, RectDegree, sf)
		Graphics.DrawString(My.Resources.Dec, m_FontBold_7, Brushes.Black, RectMinute, sf)

		' Use additional space for drawing aides
		RectDegree.Y += RectDegree.Height
		RectMinute.Y += RectMinute.Height

		Graphics.DrawString("°      ´", m_FontBold_7, Brushes.Black, RectDegree, sf)
		Graphics.DrawString("°      ´", m_FontBold_7, Brushes.Black, RectMinute, sf)

		RectDegree.Y += 3 * m_Padding
		RectMinute.Y = RectDegree.Y
		RectNumber.Y = RectDegree.Y

		' The remaining height is split into 80 equal rows, one per star line.
		Dim height As Single = (PrintArea.Bottom - RectDegree.Y) / 80
		RectDegree.Height = height
		RectMinute.Height = height
		RectNumber.Height = height

		' Prepare a new AstronomicalDateAndTime object replacing the issues of adding 1 degree in the Goto statement
		Dim ADaT As AstroDateAndTime = New AstroDateAndTime(m_PrintDate)

		' Print listing of stars
		Star.NavStars.ForEach(
			Sub(m_Star)
				' The star name with its two-digit number is the body identifier passed to
				' EquCoord.
				Dim StarName As String = m_Star.Name & " (" & m_Star.NoNJ.ToString("00") & ")"
				Dim EquCoord As EquCoord = New EquCoord(StarName, ADaT.ET, ADaT.EpsAtET, ADaT.GAST)
				' Every tenth star number is printed in bold.
				Dim ReportFont As Font = If(m_Star.NoNJ Mod 10 = 0, m_FontBold_7, m_FontRegular_7)

				Graphics.DrawString(m_Star.NoNJ.ToString, ReportFont, Brushes.Black, RectNumber, sf)
				Graphics.DrawString(EquCoord.BetaStr, ReportFont, Brushes.Black, RectDegree, sf)
				' Keeps the first seven characters and the ninth of the declination text, with a
				' space instead of the eighth; DeclStr must be at least nine characters long.
				Graphics.DrawString(EquCoord.DeclStr.Substring(0, 7) & " " & EquCoord.DeclStr.Substring(8, 1), ReportFont, Brushes.Black, RectMinute, sf)

				' Prepare next cell
				RectNumber.Y += RectNumber.Height
				RectDegree.Y += RectDegree.Height
				RectMinute.Y += RectMinute.Height
			End Sub)

		' Draw borders
		GraphicExtension.DrawBorders(Graphics, PrintArea, False, False, False, False, True)
	End Sub

	Private Sub DrawUT(Graphics As Graphics, PrintArea As RectangleF)
		' Print funktion value
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + 3 * m_Padding + 2 * m_TextHeight_9, PrintArea.Width, m_TextHeight_9)
		Dim sf As New StringFormat With {
						.FormatFlags = StringFormatFlags.NoWrap,
						.Alignment = StringAlignment.Center,
						.LineAlignment = StringAlignment.Center
					}
		' Static keeps its value across calls and pages: False on the top call, True on the bottom
		' one. So the upper column gets the top border and the lower column gets the Diff label.
		Static ToggleBorder As Boolean = False

		Graphics.DrawString(My.Resources.UT, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Loop all values
		RectCell.Y += 2 * RectCell.Height
		' 25 rows for 0 h to 24 h, with an extra gap before hours 0, 5, 10, 15 and 20. The Sun,
		' Moon, Aries and planet columns use the same gaps, so their rows line up with these.
		For Counter As Integer = 0 To 24
			If Counter Mod 5 = 0 Then RectCell.Y += m_DoublePadding

			' Print value
			Graphics.DrawString(Counter.ToString, m_FontBold_9, Brushes.Black, RectCell, sf)
			RectCell.Y += RectCell.Height
		Next

		' Only the lower UT column gets the Diff label, level with the hourly-change line of the
		' planet columns.
		If ToggleBorder Then
			RectCell.Y += 2 * m_DoublePadding

			' Write Diff-Column header
			RectCell.Height = m_TextHeight_8
			Graphics.DrawString(My.Resources.Diff, m_FontItalic_8, Brushes.Black, RectCell, sf)
		End If

		' Draw boreders
		GraphicExtension.DrawBorders(Graphics, PrintArea, Not ToggleBorder, True, False, True, False)

		' Toggle border
		ToggleBorder = Not ToggleBorder
	End Sub

	Private Sub DrawSun(Graphics As Graphics, PrintArea As RectangleF)
		' Print funktion value
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + m_DoublePadding, PrintArea.Width, m_TextHeight_9 * 2.1F)
		Dim sf As New StringFormat() With {
						.FormatFlags = StringFormatFlags.NoWrap,
						.Alignment = StringAlignment.Center,
						.LineAlignment = StringAlignment.Center
					}

		Graphics.DrawString(My.Resources.SunHeadline, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Compute cell's width
		Dim WidthDegree As Single = PrintArea.Width / 2 - 5
		Dim WidthMinute As Single = WidthDegree + 10

		' Use space for header drawing
		RectCell.Y += RectCell.Height + m_Padding
		RectCell.Height = m_TextHeight_9

		Dim RectDegree As RectangleF = New RectangleF(RectCell.X, RectCell.Y, WidthDegree, RectCell.Height)
		Dim RectMinute As RectangleF = New RectangleF(RectDegree.X + WidthDegree, RectCell.Y, WidthMinute, RectCell.Height)

		' Draw header
		Graphics.DrawString(My.Resources.GHA, m_FontBold_9, Brushes.Black, RectDegree, sf)
		Graphics.DrawString(My.Resources.Dec, m_FontBold_9, Brushes.Black, RectMinute, sf)

		' Use additional space for drawing aides
		RectDegree.Y += RectDegree.Height + m_Padding
		RectMinute.Y += RectMinute.Height + m_Padding

		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectDegree, sf)
		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectMinute, sf)

		' Print Sun's data
		Dim StarName As String = String.Empty
		' Moves from the degree/minute marks to the first data row, cancelling the padding added
		' before the marks.
		RectDegree.Y += RectDegree.Height - m_Padding
		RectMinute.Y += RectMinute.Height - m_Padding

		Dim Decl0h As Double
		Dim Decl24h As Double

		' One row per hour from 0 h to 24 h of the print date; the 24 h row is the next day's 0 h.
		For Counter As Integer = 0 To 24
			' Struct date and time
			Dim ADaT As AstroDateAndTime = New AstroDateAndTime(m_PrintDate.AddHours(Counter))

			' Calculate equatorial coordinates
			Dim EquCoord As EquCoord = New EquCoord(AppConstants.Sun, ADaT.ET, ADaT.EpsAtET, ADaT.GAST)

			' Draw values of row
			If Counter Mod 5 = 0 Then
				RectDegree.Y += m_DoublePadding
				RectMinute.Y += m_DoublePadding
			End If
			Graphics.DrawString(EquCoord.GrtStr, m_FontRegular_9, Brushes.Black, RectDegree, sf)
			Graphics.DrawString(EquCoord.DeclStr.Substring(0, 7) & " " & EquCoord.DeclStr.Substring(8, 1), m_FontRegular_9, Brushes.Black, RectMinute, sf)
			RectDegree.Y += RectDegree.Height
			RectMinute.Y += RectMinute.Height

			' The 0 h and 24 h declinations give the Diff printed below: their absolute difference
			' in arcminutes divided by 24, rounded to 0.1. For example, a 0.4° change over the day
			' gives 24´/24 = 1.0´.
			If Counter = 0 Then Decl0h = EquCoord.Decl
			' The semi-diameter text at 12 h goes to the footer after the SD label.
			If Counter = 12 Then StarName = EquCoord.RadiusStr
			If Counter = 24 Then Decl24h = EquCoord.Decl
		Next

		' Calculate diff value
		Dim KA As Double = MathUtils.RoundApprox((Math.Abs(Decl24h - Decl0h) * Rho * 60 / 24), 1, MidpointRounding.AwayFromZero)
		RectMinute.Y += 2 * m_DoublePadding
		RectMinute.Height = m_TextHeight_8

		Graphics.DrawString(My.Resources.Diff & " " & KA.ToString("0.0´"), m_FontItalic_8, Brushes.Black, RectMinute, sf)

		' Print transit and semi-diameter
		RectCell.Y = RectMinute.Y + RectMinute.Height
		RectCell.Height = PrintArea.Bottom - RectCell.Y

		' Find must return a Sun entry, or .Item2 on Nothing throws. CalcTransitAndIllumination
		' adds one for each name in ListOfSunMoonAries.
		Graphics.DrawString(My.Resources.MP & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = AppConstants.Sun).Item2 & "     " &
							My.Resources.SD & " " & StarName,
							m_FontItalic_8, Brushes.Black, RectCell, sf)

		'Abgrenzrahmen zeichnen
		GraphicExtension.DrawBorders(Graphics, PrintArea, True, True, False, True, False)
	End Sub

	Private Sub DrawMoon(Graphics As Graphics, PrintArea As RectangleF)
		' Print funktion value
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + m_DoublePadding, PrintArea.Width, m_TextHeight_9 * 2.1F)
		Dim SF As New StringFormat With {
			.FormatFlags = StringFormatFlags.NoWrap,
			.Alignment = StringAlignment.Center,
			.LineAlignment = StringAlignment.Center
		}

		Graphics.DrawString(My.Resources.MoonHeadline, m_FontBold_9, Brushes.Black, RectCell, SF)

		' Compute cell's width
		Dim WidthDiff As Single = 30
		Dim WidthLine As Single = 35
		' Two Diff columns of 30 and the HP column of 35 are taken out first. At 245.3 wide the
		' degree column is 70.15 and the declination column 80.15.
		Dim WidthDegree = (PrintArea.Width - 2 * WidthDiff - WidthLine) / 2 - 5
		Dim WidthMinute = WidthDegree + 10

		' Use space for header drawing
		RectCell.Y += RectCell.Height + m_Padding
		RectCell.Height = m_TextHeight_9

		Dim RectDegree As RectangleF = New RectangleF(RectCell.X, RectCell.Y, WidthDegree, RectCell.Height)
		Dim RectDiff1 As RectangleF = New RectangleF(RectDegree.X + RectDegree.Width, RectCell.Y, WidthDiff, RectCell.Height)
		Dim RectMinute As RectangleF = New RectangleF(RectDiff1.X + RectDiff1.Width, RectCell.Y, WidthMinute, RectCell.Height)
		Dim RectDiff2 As RectangleF = New RectangleF(RectMinute.X + RectMinute.Width, RectCell.Y, WidthDiff, RectCell.Height)
		Dim RectLine As RectangleF = New RectangleF(RectDiff2.X + RectDiff2.Width, RectCell.Y, WidthLine, RectCell.Height)

		' Draw header
		Graphics.DrawString(My.Resources.GHA, m_FontBold_9, Brushes.Black, RectDegree, SF)
		Graphics.DrawString(My.Resources.Diff, m_FontBoldItalic_8, Brushes.Black, RectDiff1, SF)
		Graphics.DrawString(My.Resources.Dec, m_FontBold_9, Brushes.Black, RectMinute, SF)
		Graphics.DrawString(My.Resources.Diff, m_FontBoldItalic_8, Brushes.Black, RectDiff2, SF)
		Graphics.DrawString(My.Resources.HP, m_FontBoldItalic_8, Brushes.Black, RectLine, SF)

		' Use additional space for drawing aides
		RectDegree.Y += RectDegree.Height + m_Padding
		RectDiff1.Y += RectDiff1.Height + m_Padding
		RectMinute.Y += RectMinute.Height + m_Padding
		RectDiff2.Y += RectDiff2.Height + m_Padding
		RectLine.Y += RectLine.Height + m_Padding

		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectDegree, SF)
		Graphics.DrawString("´", m_FontBoldItalic_8, Brushes.Black, RectDiff1, SF)
		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectMinute, SF)
		Graphics.DrawString("´", m_FontBoldItalic_8, Brushes.Black, RectDiff2, SF)
		Graphics.DrawString("´", m_FontBoldItalic_8, Brushes.Black, RectLine, SF)

		RectDegree.Y += RectDegree.Height - m_Padding
		RectDiff1.Y += RectDiff1.Height - m_Padding
		RectMinute.Y += RectMinute.Height - m_Padding
		RectDiff2.Y += RectDiff2.Height - m_Padding
		RectLine.Y += RectLine.Height - m_Padding
		' Keeps the top of the data rows as the start of the dotted separator lines.
		Dim YLine As Single = RectMinute.Y

		' Print Moon's data
		Dim Grt(24), Decl(24) As Double

		' Hourly GHA and declination are stored in arrays so the changes between consecutive hours
		' can be printed afterwards.
		For Counter As Integer = 0 To 24
			' Struct date and time
			Dim ADaT As AstroDateAndTime = New AstroDateAndTime(m_PrintDate.AddHours(Counter))

			' Calculate equatorial coordinates
			Dim EquCord As EquCoord = New EquCoord(AppConstants.Moon, ADaT.ET, ADaT.EpsAtET, ADaT.GAST)
			Grt(Counter) = EquCord.Grt
			Decl(Counter) = EquCord.Decl

			' Draw values of row
			If Counter Mod 5 = 0 Then
				RectDegree.Y += m_DoublePadding
				RectMinute.Y += m_DoublePadding
				RectLine.Y += m_DoublePadding
			End If
			Graphics.DrawString(EquCord.GrtStr, m_FontRegular_9, Brushes.Black, RectDegree, SF)
			Graphics.DrawString(EquCord.DeclStr.Substring(0, 7) & " " & EquCord.DeclStr.Substring(8, 1), m_FontRegular_9, Brushes.Black, RectMinute, SF)
			Graphics.DrawString(EquCord.HPStr, m_FontItalic_8, Brushes.Black, RectLine, SF)
			RectDegree.Y += RectDegree.Height
			RectMinute.Y += RectMinute.Height
			RectLine.Y += RectLine.Height
		Next

		' Print movement of moon
		Dim Grt0 As Double = 0.24987297124385482  'Usual hourly difference (14° 19´)
		' 25 hourly values give 24 differences, so the Diff columns have one entry fewer; the
		' dashes below fill the last row.
		For Counter As Integer = 0 To 23
			If Counter Mod 5 = 0 Then
				RectDiff1.Y += m_DoublePadding
				RectDiff2.Y += m_DoublePadding
			End If

			Dim DiffGrt As Double = Grt(Counter + 1) - Grt(Counter)
			' A GHA that passes 360° gives a negative step, which a full turn corrects; e.g. 355°
			' to 9°19´ is −345°41´ + 360° = 14°19´.
			If DiffGrt < 0 Then DiffGrt += 2 * Math.PI
			' The printed value is how far the step is from 14°19´, in arcminutes: 0.0 for the
			' example above, 8.0 for a 14°27´ step.
			DiffGrt = MathUtils.RoundApprox(Math.Abs(DiffGrt - Grt0) * Rho * 60, 1, MidpointRounding.AwayFromZero)

			' Both declinations are rounded to 0.1´ before subtracting, so the difference matches
			' the two printed values.
			Dim DiffDecl As Double = Math.Abs(MathUtils.RoundApprox(Decl(Counter + 1) * Rho * 60, 1, MidpointRounding.AwayFromZero) - MathUtils.RoundApprox(Decl(Counter) * Rho * 60, 1, MidpointRounding.AwayFromZero))
			Graphics.DrawString(DiffGrt.ToString("0.0"), m_FontItalic_8, Brushes.Black, RectDiff1, SF)
			Graphics.DrawString(DiffDecl.ToString("0.0"), m_FontItalic_8, Brushes.Black, RectDiff2, SF)
			RectDiff1.Y += RectDiff1.Height
			RectDiff2.Y += RectDiff2.Height
		Next

		Graphics.DrawString("-", m_FontItalic_8, Brushes.Black, RectDiff1, SF)
		Graphics.DrawString("-", m_FontItalic_8, Brushes.Black, RectDiff2, SF)
		' The dotted lines run from the first data row to below the last one, left of the
		' declination and HP columns.
		Graphics.DrawLine(m_PenDotted, RectMinute.X, YLine + m_DoublePadding, RectMinute.X, RectMinute.Y)
		Graphics.DrawLine(m_PenDotted, RectLine.X, YLine + m_DoublePadding, RectLine.X, RectLine.Y)

		RectCell.Y = RectDegree.Y
		RectCell.Height = PrintArea.Bottom - RectCell.Y
		' The footer shows the Moon's transit and phase from m_Physics; both lookups need a Moon
		' entry.
		Graphics.DrawString(My.Resources.MP & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = AppConstants.Moon).Item2 & "        " &
							My.Resources.Ph & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = AppConstants.Moon).Item3,
							m_FontItalic_8, Brushes.Black, RectCell, SF)

		' Draw outer border
		GraphicExtension.DrawBorders(Graphics, PrintArea, True, True, False, True, False)
	End Sub

	Private Sub DrawAries(Graphics As Graphics, PrintArea As RectangleF)
		' Print funktion value
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + m_DoublePadding, PrintArea.Width, m_TextHeight_9 * 2.1F)
		Dim sf As New StringFormat With {
			.FormatFlags = StringFormatFlags.NoWrap,
			.Alignment = StringAlignment.Center,
			.LineAlignment = StringAlignment.Center
		}

		Graphics.DrawString(My.Resources.AriesHeadline, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Use space for header drawing
		RectCell.Y += RectCell.Height + m_Padding
		RectCell.Height = m_TextHeight_9

		Graphics.DrawString(My.Resources.GHA, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Use space for aides
		RectCell.Y += RectCell.Height + m_Padding
		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectCell, sf)
		RectCell.Y += RectCell.Height - m_Padding

		' Print GHA of Aries' Point
		For Counter As Integer = 0 To 24
			' Prepare date
			Dim ADaT As AstroDateAndTime = New AstroDateAndTime(m_PrintDate.AddHours(Counter))
			If Counter Mod 5 = 0 Then RectCell.Y += m_DoublePadding
			Graphics.DrawString(ADaT.GASTStr, m_FontRegular_9, Brushes.Black, RectCell, sf)

			' Prepare next cell
			RectCell.Y += RectCell.Height
		Next

		' Draw transit of Aries
		RectCell.Height = PrintArea.Bottom - RectCell.Y
		Graphics.DrawString(My.Resources.MP & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = AppConstants.Aries).Item2, m_FontItalic_8,
							Brushes.Black, RectCell, sf)

		'Abgrenzrahmen zeichnen
		GraphicExtension.DrawBorders(Graphics, PrintArea, True, True, False, True, False)
	End Sub

	Private Sub DrawPlanet(Graphics As Graphics, PrintArea As RectangleF, Planet As String)
		' Print planet's name
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + m_DoublePadding, PrintArea.Width, m_TextHeight_9)
		Dim sf As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Center,
							.LineAlignment = StringAlignment.Center
						}

		Graphics.DrawString(Planet.ToUpper, m_FontBold_9, Brushes.Black, RectCell, sf)

		' Use space for additional population information
		RectCell.Y += RectCell.Height
		' Magnitude comes from Item3 of the planet's m_Physics entry.
		Graphics.DrawString(My.Resources.Mag & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = Planet).Item3, m_FontItalic_8, Brushes.Black, RectCell, sf)
		RectCell.Y += RectCell.Height + m_Padding

		' Define header subareas
		Dim WidthDegree As Single = PrintArea.Width / 2
		'Aufgrund der Round-Differenzen mit dem Verlauf addiert sich die Spalte nicht zu 100%
		Dim WidthMinute As Single = WidthDegree
		Dim RectDegree As RectangleF = New RectangleF(RectCell.X, RectCell.Y, WidthDegree, RectCell.Height)
		Dim RectMinute As RectangleF = New RectangleF(RectDegree.X + WidthDegree, RectCell.Y, WidthMinute, RectCell.Height)

		' Draw headers
		Graphics.DrawString(My.Resources.GHA, m_FontBold_9, Brushes.Black, RectDegree, sf)
		Graphics.DrawString(My.Resources.Dec, m_FontBold_9, Brushes.Black, RectMinute, sf)

		' Use additional space for drawing aides
		RectDegree.Y += RectDegree.Height + m_Padding
		RectMinute.Y += RectMinute.Height + m_Padding

		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectDegree, sf)
		Graphics.DrawString("°      ´", m_FontBold_9, Brushes.Black, RectMinute, sf)

		' Prepare next cap for changes
		Dim StarName As String = String.Empty
		Dim Grt(24) As Double
		RectDegree.Y += RectDegree.Height - m_Padding
		RectMinute.Y += RectMinute.Height - m_Padding

		' Draw values
		Dim Decl0h As Double
		Dim Decl24h As Double
		' GrtDiff adds up, over 24 hourly steps, how far each GHA step (wrapped by a full turn if
		' negative) exceeds 15° (2π/24). Averaged and turned into arcminutes, it gives the mean
		' hourly excess: a steady 15°00.6´ per hour gives 0.6´.
		Dim GrtDiff As Double

		For Counter As Integer = 0 To 24
			' Struct date and time
			Dim ADaT As AstroDateAndTime = New AstroDateAndTime(m_PrintDate.AddHours(Counter))

			' Calculate equatorial coordinates
			Dim EquCoord As EquCoord = New EquCoord(Planet, ADaT.ET, ADaT.EpsAtET, ADaT.GAST)
			Grt(Counter) = EquCoord.Grt

			If Counter Mod 5 = 0 Then
				RectDegree.Y += m_DoublePadding
				RectMinute.Y += m_DoublePadding
			End If
			Graphics.DrawString(EquCoord.GrtStr, m_FontRegular_9, Brushes.Black, RectDegree, sf)
			Graphics.DrawString(EquCoord.DeclStr.Substring(0, 7) & " " & EquCoord.DeclStr.Substring(8, 1), m_FontRegular_9, Brushes.Black, RectMinute, sf)

			If Counter = 0 Then Decl0h = EquCoord.Decl
			' The HP text at 12 h goes to the footer.
			If Counter = 12 Then StarName = EquCoord.HPStr
			If Counter = 24 Then Decl24h = EquCoord.Decl

			RectDegree.Y += RectDegree.Height
			RectMinute.Y += RectMinute.Height
		Next

		' Calculate movement
		For Counter As Integer = 0 To 23
			' Expected movement of Planet
			Dim diffGrt As Double = Grt(Counter + 1) - Grt(Counter)
			' Varianz durch evtl falsches Vorzeichen von diff_grt Quadrant 3+4 aufgrund Geozentik
			If diffGrt < 0 Then diffGrt += 2 * Math.PI

			' Verminderung um Korr an der Fortschreitung des Planeten aufgrund Geozentik
			diffGrt -= (2 * Math.PI / 24)

			' Addiert sich die differenz pro Stunde
			GrtDiff += diffGrt
		Next Counter

		' Korriegiert (Rundungstoleranzen 0.0´)
		GrtDiff = MathUtils.RoundApprox((GrtDiff / 24 * Rho * 60), 1, MidpointRounding.AwayFromZero)
		' Differenz Deklenationsänderung
		Dim KA As Double = MathUtils.RoundApprox((Math.Abs(Decl24h - Decl0h) * Rho * 60 / 24), 1, MidpointRounding.AwayFromZero)

		' Print partial increment and declination change
		RectDegree.Y += 2 * m_DoublePadding
		RectMinute.Y += 2 * m_DoublePadding
		RectDegree.Height = m_TextHeight_8
		RectMinute.Height = m_TextHeight_8

		' The mean hourly GHA excess goes under the GHA column and the mean hourly declination
		' change under Dec, both to 0.1´.
		Graphics.DrawString(GrtDiff.ToString("0.0´"), m_FontItalic_8, Brushes.Black, RectDegree, sf)
		Graphics.DrawString(KA.ToString("0.0´"), m_FontItalic_8, Brushes.Black, RectMinute, sf)

		' Print physic data
		RectCell.Y = RectDegree.Y + RectCell.Height
		RectCell.Height = PrintArea.Bottom - RectCell.Y
		Graphics.DrawString(My.Resources.MP & " " & m_Physics.Find(Function(m_Item) m_Item.Item1 = Planet).Item2 & "    " &
							My.Resources.HP & " " & StarName,
							m_FontItalic_8, Brushes.Black, RectCell, sf)

		' Draw outer border
		GraphicExtension.DrawBorders(Graphics, PrintArea, False, True, False, True, False)
	End Sub

	''' <summary>
	''' Prints the star list in two centred columns of number, name and magnitude, then frames it.
	''' </summary>
	Private Sub DrawStarNamesList(Graphics As Graphics, PrintArea As RectangleF)
		' Print title of table
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y + m_BorderWidth + 2 * m_DoublePadding, PrintArea.Width, m_TextHeight_14)
		Dim SF1 As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Center,
							.LineAlignment = StringAlignment.Center
						}
		Dim SF2 As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Near,
							.LineAlignment = StringAlignment.Center
						}

		Graphics.DrawString(My.Resources.StarNamesList, m_FontBold_14, Brushes.Black, RectCell, SF1)

		' Compute cell's width
		Dim WidthNumber As Single = 40
		Dim WidthStarName As Single = 240
		Dim WidthMagnitude As Single = 40
		' Places the first column so that two 320-unit columns are centred: its left edge is the
		' centre minus one column width.
		RectCell.X += RectCell.Width / 2 - WidthNumber - WidthStarName - WidthMagnitude
		RectCell.Y += m_TextHeight_14 + 3 * m_DoublePadding
		RectCell.Width = WidthNumber + WidthStarName + WidthMagnitude

		Dim RectNumber As RectangleF = New RectangleF(RectCell.X, RectCell.Y, WidthNumber, m_TextHeight_9)
		Dim RectStarName As RectangleF = New RectangleF(RectNumber.X + WidthNumber, RectCell.Y, WidthStarName, m_TextHeight_9)
		Dim RectMagnitude As RectangleF = New RectangleF(RectStarName.X + WidthStarName, RectCell.Y, WidthMagnitude, m_TextHeight_9)

		' Cover present area with stars names
		Dim StarIndex As Integer
		' The second column starts at Star.NavStars.Count \ 2; with 57 stars the first column
		' takes 28 and the second 29.
		Star.NavStars.ForEach(
			Sub(m_Star)
				' Start a column with headers
				If StarIndex = 0 OrElse StarIndex = Star.NavStars.Count \ 2 Then
					' Closing the first column draws its right border over its full height. All
					' cells then shift one column width right and back to the top.
					If StarIndex > 0 Then
						' Close the first column and move to the second one
						RectCell.Y -= m_DoublePadding
						RectCell.Height = RectNumber.Y - RectCell.Y + m_DoublePadding
						GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, False, True)
						RectCell.Y += m_DoublePadding
						RectCell.X += RectCell.Width
						RectNumber.X += RectCell.Width
						RectNumber.Y = RectCell.Y
						RectStarName.X += RectCell.Width
						RectStarName.Y = RectCell.Y
						RectMagnitude.X += RectCell.Width
						RectMagnitude.Y = RectCell.Y
					End If

					' Each column starts with its own header row, followed by three paddings.
					Graphics.DrawString(My.Resources.Number, m_FontBold_9, Brushes.Black, RectNumber, SF1)
					Graphics.DrawString(My.Resources.StarName, m_FontBold_9, Brushes.Black, RectStarName, SF2)
					Graphics.DrawString(My.Resources.Mag, m_FontBold_9, Brushes.Black, RectMagnitude, SF1)

					RectNumber.Y += RectNumber.Height + 3 * m_Padding
					RectStarName.Y += RectStarName.Height + 3 * m_Padding
					RectMagnitude.Y += RectMagnitude.Height + 3 * m_Padding
				ElseIf StarIndex Mod 5 = 0 Then
					' Adds a gap before every star whose overall index is a multiple of five,
					' except where a column starts. The count does not restart in the second
					' column.
					RectNumber.Y += m_DoublePadding
					RectStarName.Y += m_DoublePadding
					RectMagnitude.Y += m_DoublePadding
				End If

				Dim StarName As String = m_Star.Name
				' A Greek designation, when present, is added in parentheses.
				If Not String.IsNullOrEmpty(m_Star.GreekName) Then StarName &= " (" & m_Star.GreekName & ")"

				Graphics.DrawString(m_Star.NoNJ.ToString, m_FontRegular_9, Brushes.Black, RectNumber, SF1)
				Graphics.DrawString(StarName, m_FontRegular_9, Brushes.Black, RectStarName, SF2)
				Graphics.DrawString(m_Star.MagStr, m_FontRegular_9, Brushes.Black, RectMagnitude, SF1)

				' Prepare next cell
				RectNumber.Y += RectNumber.Height
				RectStarName.Y += RectStarName.Height
				RectMagnitude.Y += RectMagnitude.Height

				StarIndex += 1
			End Sub)

		' Moves back up by one double padding before drawing the outer frame around the list.
		RectCell.Y -= m_DoublePadding

		'Abgrenzrahmen zeichnen
		GraphicExtension.DrawBorders(Graphics, RectCell, True, True, False, True, False)
	End Sub
#End Region

#Region "Correction Pages"
	''' <summary>
	''' Draws one total-correction page: Index 0 for the Sun's lower limb, Index 1 for stars and
	''' planets. Each has a 39-row main table by height of eye, followed by a monthly Sun table or a
	''' small planet parallax table.
	''' </summary>
	Private Sub DrawTableOfCorrectionsSunAndStars(Graphics As Graphics, PrintArea As RectangleF, Index As Integer)
		' Print headline
		Dim SF As New StringFormat With {
					.FormatFlags = StringFormatFlags.NoWrap,
					.Alignment = StringAlignment.Center,
					.LineAlignment = StringAlignment.Center
				}

		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y, PrintArea.Width, m_TextHeight_14)
		Graphics.DrawString(My.Resources.TotalAltCorr & My.Resources.ObservedAltitude & If(Index = 0, My.Resources.SunLowerLimb, My.Resources.StarPlanet), m_FontBold_14, Brushes.Black, RectCell, SF)

		' Define column widths
		Dim WidthCellF As Single = 40
		' 21 equal columns for heights of eye 0, 2, … 40, after the 40-unit altitude column.
		Dim WidthCellV As Single = (PrintArea.Width - WidthCellF) / 21

		'Ueberschriften 
		RectCell.Y += RectCell.Height + m_DoublePadding * 3
		RectCell.Width = WidthCellF
		RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 3

		Graphics.DrawString(My.Resources.ObsAlt, m_FontRegular_7, Brushes.Black, RectCell, SF)

		' Draw outer border
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, False, True)

		RectCell.X = PrintArea.X + WidthCellF
		RectCell.Width = PrintArea.Width - WidthCellF
		RectCell.Height = m_TextHeight_9 + m_DoublePadding

		SF.LineAlignment = StringAlignment.Far
		Graphics.DrawString(My.Resources.HeightOfEye, m_FontRegular_9, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, True, False, False, True, False)
		RectCell.Y += RectCell.Height

		' Print height of eye from 0 ft to 40 ft by steps of 2
		RectCell.Width = WidthCellV
		' Makes the eye-height row end level with the three-line altitude header on its left: (h9
		' + dp) + (3·h7 + 2·dp − h9) = 3·h7 + 3·dp.
		RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 2 - m_TextHeight_9
		SF.LineAlignment = StringAlignment.Center

		Dim sngDip As Double
		For Dip As Integer = 0 To 40 Step 2
			Graphics.DrawString(Dip.ToString, m_FontRegular_7, Brushes.Black, RectCell, SF)

			' Draw outer border
			GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, (Dip = 40), False)
			RectCell.X += RectCell.Width
		Next

		' Print degree and minutes of height of eye correction
		RectCell.X = PrintArea.X
		RectCell.Y += RectCell.Height
		RectCell.Height = m_TextHeight_7 + m_DoublePadding
		RectCell.Width = WidthCellF
		SF.LineAlignment = StringAlignment.Far

		Graphics.DrawString("°", m_FontBold_7, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

		RectCell.X += RectCell.Width
		RectCell.Width = WidthCellV

		For Dip As Integer = 0 To 40 Step 2
			Graphics.DrawString("´", m_FontBold_7, Brushes.Black, RectCell, SF)

			' Draw outer border
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, (Dip = 40), False)
			RectCell.X += RectCell.Width
		Next

		' Print section of main table
		sngDip = 2.5
		RectCell.Y += RectCell.Height
		RectCell.Height = m_TextHeight_7
		SF.LineAlignment = StringAlignment.Center
		' 39 altitude rows, each starting with a step from 2.5°: 3.0–10.0 in 0.5° steps (rows
		' 0–14), 11–20 in 1° steps (15–24), 22–30 in 2° steps (25–29), 35–60 in 5° steps (30–35),
		' then 70, 80 and 90.
		For Counter As Integer = 0 To 38
			' Draw border at beginning of every 3rd column
			If Counter > 0 AndAlso Counter Mod 3 = 0 Then
				' Before every third row after the first, a thin gap one double padding high is
				' framed on both sides.
				Dim ncH As Single = RectCell.Height
				RectCell.X = PrintArea.X
				RectCell.Height = m_DoublePadding
				RectCell.Width = WidthCellF

				' Draw outer border
				GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

				RectCell.X += RectCell.Width
				RectCell.Width = PrintArea.Width - WidthCellF

				' Draw outer border
				GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)
				RectCell.Y += RectCell.Height
				RectCell.Height = ncH
			End If

			'AvS-Wert ermitteln und ausgeben
			Select Case Counter
				' sngDip holds the altitude in degrees for the row about to be printed.
				Case 0 To 14
					'0.5° von 2.5 bis 10°
					sngDip += 0.5
				Case 15 To 24
					'1.0° von 10 bis 20°
					sngDip += 1
				Case 25 To 29
					'2.0° von 20 bis 30°
					sngDip += 2
				Case 30 To 35
					'5.0° von 30 bis 60°
					sngDip += 5
				Case Else
					'10.0° 
					sngDip += 10
			End Select

			RectCell.X = PrintArea.X
			RectCell.Width = WidthCellF
			'Ganzzahliger Teil
			Graphics.DrawString(If(sngDip >= 10, $"{sngDip:00}", $"{sngDip:0.0}"), m_FontRegular_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

			RectCell.X += RectCell.Width
			RectCell.Width = WidthCellV

			For Dip As Integer = 0 To 40 Step 2
				' Each cell is GB for that height of eye and altitude, treated as the Sun only on
				' page 0, and printed with a sign by Min2Str.
				Graphics.DrawString(Min2Str(GB(Dip, sngDip, Index = 0)), m_FontRegular_7, Brushes.Black, RectCell, SF)
				If Dip = 40 Then GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)
				RectCell.X += RectCell.Width
			Next
			RectCell.Y += RectCell.Height
		Next

		RectCell.X = PrintArea.X
		RectCell.Height = m_DoublePadding
		RectCell.Width = WidthCellF

		' Draw outer border
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)

		RectCell.X += RectCell.Width
		RectCell.Width = PrintArea.Width - WidthCellF

		' Draw outer border
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, True, False)

		' Draw additional section for the appropriate correction according to the changed semi-diameter of the sun
		If Index = 0 Then
			' Calculate correction values for the middle of all 12 months
			Dim AvS(24) As Double

			' For the 15th of each month of m_PrintDate's year, the lower-limb value is the Sun's
			' semi-diameter offset from its mean, minus the HP offset times cos 45°, rounded to
			' 0.1´. The upper-limb entry 12 places later is its negation minus 32, so +0.2 becomes
			' −32.2.
			For Counter As Integer = 1 To 12
				Dim Datum As New Date(m_PrintDate.Year, Counter, 15)
				Dim ADaT As New AstroDateAndTime(Datum)
				Dim EquCoord As New EquCoord(AppConstants.Sun, ADaT.ET, ADaT.EpsAtET, ADaT.GAST)

				' Difference of the semi-diameter to its mean value in arcmin
				Dim KREf As Double = (EquCoord.Radius - m_MediumAppRadiusSun) * Rho * 60

				' Horizontal parallax correction in arcmin
				Dim KHP As Double = (EquCoord.HP - m_MediumDailyHPSun) * Math.Cos(45 / 180 * Math.PI) * Rho * 60

				'Gesamtdifferenz 
				AvS(Counter) = MathUtils.RoundApprox(KREf - KHP, 1, MidpointRounding.AwayFromZero)

				'Gleichzeitig AvS-Wert für ND ermitteln
				AvS(Counter + 12) = -AvS(Counter) - 32
			Next

			'Groesse der Tabellen ermitteln
			Dim WidthCellH As Single = PrintArea.Width / 12

			' Two small tables, lower limb (entries 1–12) then upper limb (13–24), each with a
			' header row, a month row and a value row.
			For Counter As Integer = 0 To 1
				'Ueberschrift
				RectCell.X = PrintArea.X
				RectCell.Y += RectCell.Height
				RectCell.Height = 60
				RectCell.Width = PrintArea.Width
				SF.LineAlignment = StringAlignment.Far
				Dim print1 As String = My.Resources.AddAltCorr & My.Resources.ObservedAltitude
				If Counter = 0 Then print1 &= My.Resources.SunLowerLimb Else print1 &= My.Resources.SunUpperLimb

				Graphics.DrawString(print1, m_FontRegular_12, Brushes.Black, RectCell, SF)

				'Abgrenzrahmen
				GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

				RectCell.Y += RectCell.Height
				RectCell.Height = m_TextHeight_9 * 3
				RectCell.Width = WidthCellH

				' Laenderunsabhaengig die Monatbezeichnungen wie in Deutschland, Englischland, USA üblich auf Englisch
				Dim CultDatInfo As CultureInfo = If(CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "en" OrElse CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de", CultureInfo.CurrentCulture, New CultureInfo("en-GB"))

				' Month abbreviations follow the same en/de/en-GB rule as m_CalendarCulture.
				For Counter1 As Integer = 1 To 12
					Graphics.DrawString(CultDatInfo.DateTimeFormat.GetAbbreviatedMonthName(Counter1), m_FontRegular_9, Brushes.Black, RectCell, SF)
					GraphicExtension.DrawBorders(Graphics, RectCell, False, False, (Counter1 = 1),
												 (Counter1 = 12), False)
					RectCell.X += WidthCellH
				Next

				RectCell.X = PrintArea.X
				RectCell.Y += RectCell.Height
				RectCell.Height = m_TextHeight_9 + m_DoublePadding

				For Counter1 As Integer = 1 To 12
					'    0.0° are "±" because of formatting. A formatting of "" would have the same result. Perhaps a matter of style ?
					Graphics.DrawString(AvS(Counter1 + Counter * 12).ToString("+0.0´;-0.0´;±0.0´"), m_FontRegular_9, Brushes.Black, RectCell, SF)
					GraphicExtension.DrawBorders(Graphics, RectCell, False, False, (Counter1 = 1),
												 (Counter1 = 12), False)
					RectCell.X += WidthCellH
				Next

				RectCell.X = PrintArea.X
				RectCell.Width = PrintArea.Width

				'Tabelle schließen
				GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

				RectCell.Y += RectCell.Height
				GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)
			Next
		Else
			'Ueberschrift
			RectCell.X = PrintArea.X
			RectCell.Y += RectCell.Height
			RectCell.Height = 50
			RectCell.Width = PrintArea.Width
			SF.LineAlignment = StringAlignment.Far

			Graphics.DrawString(My.Resources.AddAltCorr & My.Resources.Planets,
								m_FontRegular_12, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)
			RectCell.Y += RectCell.Height
			RectCell.Height = m_TextHeight_9 * 2
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

			' Groesse der kleinen Tabelle ermitteln
			Dim WidthCellAvS As Single = PrintArea.Width / 11
			' Centres a small table made of the 40-unit altitude column and six parallax columns,
			' each one eleventh of the width.
			Dim XTabSmall As Single = PrintArea.X + (PrintArea.Width - WidthCellF - WidthCellAvS * 6) / 2
			RectCell.X = XTabSmall
			RectCell.Y += RectCell.Height
			Dim yTabNorm As Single = RectCell.Y

			RectCell.Width = WidthCellF
			RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 3

			SF.LineAlignment = StringAlignment.Center
			Graphics.DrawString(My.Resources.ObsAlt, m_FontRegular_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, True, False)

			RectCell.X += RectCell.Width
			RectCell.Width = WidthCellAvS * 6
			RectCell.Height = m_TextHeight_9 + m_DoublePadding

			SF.LineAlignment = StringAlignment.Far
			Graphics.DrawString(My.Resources.HorParall, m_FontRegular_9, Brushes.Black, RectCell, SF)
			RectCell.Y += RectCell.Height
			RectCell.Width = WidthCellAvS
			RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 2 - m_TextHeight_9

			'Parallaxenwerte ausgeben
			SF.LineAlignment = StringAlignment.Center
			Dim sngParallax As Double
			' Horizontal parallax columns run from 0.1´ to 0.6´.
			For Counter As Integer = 0 To 5
				sngParallax += 0.1
				Graphics.DrawString(sngParallax.ToString("0.0´"), m_FontRegular_7, Brushes.Black, RectCell, SF)

				'Abgrenzrahmen
				GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, False, False)

				RectCell.X += RectCell.Width
			Next

			RectCell.X = XTabSmall
			RectCell.Y += RectCell.Height
			RectCell.Height = m_TextHeight_7 + m_DoublePadding
			RectCell.Width = WidthCellF

			SF.LineAlignment = StringAlignment.Far
			Graphics.DrawString("°", m_FontBold_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)

			RectCell.X += RectCell.Width
			RectCell.Width = WidthCellAvS

			For Counter As Integer = 0 To 5
				Graphics.DrawString("´", m_FontBold_7, Brushes.Black, RectCell, SF)
				RectCell.X += RectCell.Width
			Next

			' Kleiner Abschnitt drucken
			sngDip = -10
			' Six altitude rows stepping from −10°: 10, 30, 50, 70, then 80 and 90.
			RectCell.Y += RectCell.Height
			RectCell.Height = m_TextHeight_7
			SF.LineAlignment = StringAlignment.Center
			' Three-row groups start with a gap, at rows 0 and 3.
			For Counter As Integer = 0 To 5
				'Rahmen draufzeichnen?
				If Counter Mod 3 = 0 Then
					Dim NewHeight As Single = RectCell.Height
					RectCell.X = XTabSmall
					RectCell.Height = m_DoublePadding
					RectCell.Width = WidthCellF

					'Abgrenzrahmen
					GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)

					RectCell.Y += RectCell.Height
					RectCell.Height = NewHeight
				End If

				'AvS-Wert ermitteln und ausgeben
				Select Case Counter
					Case 0 To 3
						'20° of -10 till 70
						sngDip += 20

					Case Else
						'10° after that
						sngDip += 10
				End Select

				RectCell.X = XTabSmall
				RectCell.Height = m_TextHeight_9
				RectCell.Width = WidthCellF

				'Ganzzahliger Teil
				Graphics.DrawString($"{sngDip: 00}", m_FontRegular_7, Brushes.Black, RectCell, SF)

				'Abgrenzrahmen
				GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)
				RectCell.X += RectCell.Width
				RectCell.Width = WidthCellAvS

				sngParallax = 0
				For Counter2 As Integer = 0 To 5
					sngParallax += 0.1

					' Calculation of height of sun values according to HP
					Dim KHS As Double = MathUtils.RoundApprox((sngParallax * Math.Cos((sngDip / 180) * Math.PI)), 1, MidpointRounding.AwayFromZero)

					' Each cell is HP times the cosine of the altitude, rounded to 0.1´; e.g. 0.5´
					' at 30° is 0.433, printed +0.4.
					Graphics.DrawString($"{KHS:+0.0;-0.0;±0.0}", m_FontRegular_7, Brushes.Black, RectCell, SF)
					RectCell.X += RectCell.Width
				Next

				' Prepare next cell
				RectCell.Y += RectCell.Height
			Next

			RectCell.Height = RectCell.Y - yTabNorm + 42.03F
			RectCell.Width = PrintArea.Width
			RectCell.X = PrintArea.X
			RectCell.Y = yTabNorm

			'Abgrenzrahmen 
			GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)
		End If
	End Sub

	''' <summary>
	''' Draws one Moon correction page: Index 0 covers altitudes 3.0° to 43°, Index 1 covers 43° to
	''' 90°, both with HP columns 54.0´ to 61.0´. Each page ends with a diameter row, a remark and a
	''' height-of-eye table.
	''' </summary>
	Private Sub DrawTableOfCorrectionsMoon(Graphics As Graphics, PrintArea As RectangleF, Index As Integer)
		' Print headline
		Dim SF As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Center,
							.LineAlignment = StringAlignment.Center
						}
		Dim RectCell As New RectangleF(PrintArea.X, PrintArea.Y, PrintArea.Width, m_TextHeight_14)
		Graphics.DrawString(My.Resources.TotalAltCorr & My.Resources.ObservedAltitude & My.Resources.MoonLowerLimb,
							m_FontBold_14, Brushes.Black, RectCell, SF)

		' Define column widths
		Dim WidthCellF As Single = 40
		' 15 HP columns, 54.0´ to 61.0´ in 0.5´ steps.
		Dim WidthCellV As Single = (PrintArea.Width - WidthCellF) / 15

		'Ueberschriften 
		RectCell.Y += RectCell.Height + m_DoublePadding * 3
		RectCell.Width = WidthCellF
		RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 3
		Graphics.DrawString(My.Resources.ObsAlt, m_FontRegular_7, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, False, True)

		RectCell.X = PrintArea.X + WidthCellF
		RectCell.Width = PrintArea.Width - WidthCellF
		RectCell.Height = m_TextHeight_9 + m_DoublePadding

		SF.LineAlignment = StringAlignment.Far
		Graphics.DrawString(My.Resources.HorParall, m_FontRegular_9, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, True, False, False, True, False)
		RectCell.Y += RectCell.Height

		' Print HP for 54.0' until 61.0'
		RectCell.Width = WidthCellV
		RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding * 2 - m_TextHeight_9
		SF.LineAlignment = StringAlignment.Center

		For wh As Integer = 540 To 610 Step 5
			Graphics.DrawString((wh / 10).ToString("00.0´"), m_FontRegular_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, (wh = 610), False)
			RectCell.X += RectCell.Width
		Next

		' Print degree and minutes of HP correction
		RectCell.X = PrintArea.X
		RectCell.Y += RectCell.Height
		RectCell.Height = m_TextHeight_7 + m_DoublePadding
		RectCell.Width = WidthCellF

		SF.LineAlignment = StringAlignment.Far
		Graphics.DrawString("°", m_FontBold_7, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

		RectCell.X += RectCell.Width
		RectCell.Width = WidthCellV

		For yGrad As Integer = 0 To 14
			Graphics.DrawString("´", m_FontBold_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, (yGrad = 14), False)
			RectCell.X += RectCell.Width
		Next

		' Print section of main table
		Dim sngDip = If(Index = 0, 2.5, 42)
		RectCell.Y += RectCell.Height
		RectCell.Height = m_TextHeight_7

		SF.LineAlignment = StringAlignment.Center
		' Index 0 runs rows 0–47 and Index 1 rows 43–90, and the row number picks the altitude
		' step. Page 1 therefore steps by 1° from 42 to 90, and 43° appears on both pages.
		Dim yBeg As Integer = (Index * 43)
		Dim yEnd As Integer = (Index * 43) + 47

		For Counter As Integer = yBeg To yEnd
			Select Case Counter
				' Neither page gets a gap before its first row. Otherwise (Counter − Index) Mod 3
				' = 0 adds a gap every third row, and the Case 43 test keeps one off the top of
				' page 1, since 43 − 1 = 42.
				Case 0, 43
				Case Else
					If (Counter - Index) Mod 3 = 0 Then
						'Rahmen draufzeichnen?
						Dim NewHeight As Single = RectCell.Height

						RectCell.X = PrintArea.X
						RectCell.Height = m_DoublePadding
						RectCell.Width = WidthCellF

						'Abgrenzrahmen
						GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)

						RectCell.X += RectCell.Width
						RectCell.Width = PrintArea.Width - WidthCellF

						'Abgrenzrahmen
						GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)

						RectCell.Y += RectCell.Height
						RectCell.Height = NewHeight
					End If
			End Select

			' Calculate value
			Select Case Counter
				Case 0 To 14
					'0.5° von 2.5 bis 10°
					sngDip += 0.5
				Case Else
					'1.0° danach
					sngDip += 1
			End Select

			RectCell.X = PrintArea.X
			RectCell.Width = WidthCellF

			' Print value
			Graphics.DrawString(If(sngDip >= 10, $"{sngDip:00}", $"{sngDip:0.0}"), m_FontRegular_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)
			RectCell.X += RectCell.Width
			RectCell.Width = WidthCellV

			For wh As Integer = 540 To 610 Step 5
				' Each cell uses a fixed height of eye of 10 ft with the column's HP in
				' arcminutes; the table at the bottom gives the adjustment for other heights.
				Graphics.DrawString(Min2Str(GB(10, sngDip, False, wh / 10)), m_FontRegular_7, Brushes.Black, RectCell, SF)

				If wh = 610 Then
					'Abgrenzrahmen
					GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)
				End If

				RectCell.X += RectCell.Width
			Next
			RectCell.Y += RectCell.Height
		Next

		' Draw border
		RectCell.X = PrintArea.X
		RectCell.Height = m_DoublePadding
		RectCell.Width = WidthCellF

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)

		RectCell.Width = PrintArea.Width

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, False, True, False)
		RectCell.Y += RectCell.Height
		RectCell.Height = m_DoublePadding

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)
		RectCell.Width = WidthCellF
		RectCell.Height = m_TextHeight_7 * 3 + m_DoublePadding
		Graphics.DrawString(My.Resources.MoonDiam, m_FontRegular_7, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, False, False)

		RectCell.X += RectCell.Width
		RectCell.Width = WidthCellV

		For Koor As Integer = 540 To 610 Step 5
			'Moon-Diameter to min
			Dim MoonDiam As Double = MoonRadius(Koor / 10 / 60 / 180 * Math.PI) * 2
			' The diameter is twice MoonRadius of the column's HP converted from arcminutes to
			' radians, printed without a sign.
			Graphics.DrawString(Min2Str(MoonDiam, False), m_FontRegular_7, Brushes.Black, RectCell, SF)

			'Abgrenzrahmen
			If Koor = 610 Then GraphicExtension.DrawBorders(Graphics, RectCell, False, False, False, True, False)
			RectCell.X += WidthCellV
		Next

		RectCell.X = PrintArea.X
		RectCell.Y += RectCell.Height
		RectCell.Width = PrintArea.Width
		RectCell.Height = m_TextHeight_7
		Graphics.DrawString(My.Resources.MoonRemark, m_FontRegular_7, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)
		RectCell.Y += RectCell.Height
		RectCell.Height = m_DoublePadding * 2

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)
		RectCell.Y += RectCell.Height
		RectCell.Height = 50
		Graphics.DrawString(My.Resources.CorrMoon, m_FontRegular_12, Brushes.Black, RectCell, SF)

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, False, True, True, False)
		RectCell.Y += RectCell.Height

		Dim yPos = RectCell.Y
		WidthCellV = 45
		' The label column takes what is left after 11 value columns of 45 and three 40-unit
		' widths.
		Dim WidthHE = PrintArea.Width - 11 * WidthCellV - 3 * WidthCellF
		For counter As Integer = 0 To 1
			RectCell.X = PrintArea.X + WidthCellF
			RectCell.Height = m_TextHeight_9 + m_DoublePadding
			RectCell.Width = WidthHE
			SF.Alignment = StringAlignment.Near
			Graphics.DrawString(My.Resources.HE, m_FontRegular_7, Brushes.Black, RectCell, SF)
			RectCell.X += RectCell.Width

			' Print height of eye in steps of 2
			Dim X1 As Single = RectCell.X
			RectCell.Width = WidthCellV
			SF.Alignment = StringAlignment.Center
			' Two rows of eye heights, 0–20 ft and 20–40 ft in steps of 2, with 11 values each.
			For DIP As Integer = (counter * 20) To 20 + (counter * 20) Step 2
				Graphics.DrawString(DIP.ToString(), m_FontRegular_7, Brushes.Black, RectCell, SF)
				RectCell.X += WidthCellV
			Next
			Dim X2 As Single = RectCell.X

			RectCell.X = PrintArea.X + WidthCellF
			RectCell.Y += RectCell.Height
			RectCell.Width = WidthHE
			SF.Alignment = StringAlignment.Near
			Graphics.DrawString(My.Resources.Corr, m_FontRegular_7, Brushes.Black, RectCell, SF)
			RectCell.X += WidthHE

			' Print height of eye correction
			RectCell.Width = WidthCellV
			SF.Alignment = StringAlignment.Center
			For wh As Integer = (counter * 20) To 20 + (counter * 20) Step 2
				' Correction in radians
				Dim HE As Double = 1.779 * (Math.Sqrt(10) - Math.Sqrt(wh)) / 60! / 180.0! * Math.PI 'Rad
				' Correction relative to the 10 ft used in the main table: 1.779(√10 − √h)
				' arcminutes, e.g. 0 ft gives +5.6´, 10 ft gives 0.0´, 20 ft gives −2.3´.
				Graphics.DrawString(Min2Str(HE) & "´", m_FontRegular_7, Brushes.Black, RectCell, SF)
				RectCell.X += WidthCellV
			Next

			RectCell.Y += RectCell.Height
			If counter = 0 Then
				RectCell.Height = m_DoublePadding * 2
				' Horizontal rule between the two blocks of eye heights.
				Graphics.DrawLine(Pens.Black, X1, RectCell.Y + RectCell.Height / 2, X2, RectCell.Y + RectCell.Height / 2)
				RectCell.Y += RectCell.Height
			End If
		Next

		RectCell.X = PrintArea.X
		' The outer frame spans from yPos to one double padding below the second block.
		RectCell.Height = RectCell.Y + m_DoublePadding - yPos
		RectCell.Y = yPos
		RectCell.Width = PrintArea.Width

		'Abgrenzrahmen
		GraphicExtension.DrawBorders(Graphics, RectCell, False, True, True, True, False)
	End Sub

	''' <summary>
	''' Reformat degree properly. The standard formatter of .NET can't handle that
	''' </summary>
	''' <param name="Degree">Degree value to format</param>
	''' <returns>Formatted string</returns>
	''' <remarks></remarks>
	Private Shared Function Deg2Str(Degree As Double) As String
		' Split values
		Dim i As Double = Math.Truncate(Degree)

		' Calculate minutes with decimal digits
		Dim d As Double = MathUtils.RoundApprox(((Degree - i) * 60), 1, MidpointRounding.AwayFromZero)

		' Maximum number of minutes is 60 ('), so complete the degree first
		If d = 60 Then
			' Deg2Str splits a value into whole degrees and minutes rounded to 0.1, carrying a
			' minute count that rounds to 60.0 into the degrees. For example, 4.99999° becomes " 5
			' 00.0" and 0.625° becomes " 0 37.5".
			i += 1
			d = 0
		End If

		' Format string
		If i >= 10 Then
			' Degrees under 10 get a leading space, so they line up with two-digit values.
			Deg2Str = String.Format("{0:00} ", i) & String.Format("{0:00.0}", d)
		Else
			Deg2Str = String.Format("{0: 0} ", i) & String.Format("{0:00.0}", d)
		End If
	End Function

	''' <summary>
	''' Function for formatting minutes value for printing in the nautical almanac
	''' </summary>
	''' <param name="Minute">minute value in radians</param>
	''' <param name="WithSign"></param>
	''' <returns>Formatted string</returns>
	''' <remarks>The print format allows only for one level of digits</remarks>
	Private Shared Function Min2Str(Minute As Double, Optional WithSign As Boolean = True) As String
		' Minute in degree
		Dim Grd As Double = MathUtils.RoundApprox((Minute * 180 / Math.PI * 60), 1, MidpointRounding.AwayFromZero)

		' Format string
		Dim ReturnValue As String

		' The threshold is tested on the rounded value: 0.0029 rad is 9.97´, which rounds to 10.0
		' and prints as "+10.0".
		If Math.Abs(Grd) >= 10 Then
			ReturnValue = If(WithSign, $"{Grd:+00.0;-00.0}", $"{Grd:00.0}")
		Else
			' Values under 10 get a leading space to line up with two-digit ones. With a sign,
			' zero prints as ±0.0.
			ReturnValue = If(WithSign, $"{Grd: +0.0; -0.0; ±0.0}", $"{Grd: 0.0}")
		End If

		Return ReturnValue
	End Function
#End Region

#Region "increment table"
	''' <summary>
	''' Draws one increment page for Minute and Minute + 1 side by side. Each row, one per second of
	''' time, gives the GHA increment for Sun/planets, Aries and Moon, plus a v/d value and its
	''' correction for that minute.
	''' </summary>
	Private Sub DrawTableOfIncrements(Graphics As Graphics, PrintArea As RectangleF, Minute As Integer)
		Dim sf As New StringFormat With {
							.FormatFlags = StringFormatFlags.NoWrap,
							.Alignment = StringAlignment.Near,
							.LineAlignment = StringAlignment.Near
						}

		' Draw title
		Dim pos As New PointF(PrintArea.X, PrintArea.Y)
		' tmpWidth is 80 here for the header corners and is later reused to hold each row's top Y.
		Dim tmpWidth As Single = 80
		Dim RectHeader As New RectangleF(pos.X, pos.Y, tmpWidth, m_TextHeight_14)

		Graphics.DrawString(CStr(Minute) & " " & My.Resources.min, m_FontBold_14, Brushes.Black, RectHeader, sf)
		RectHeader.X += tmpWidth
		RectHeader.Width = PrintArea.Width - 2 * tmpWidth

		sf.Alignment = StringAlignment.Center
		Graphics.DrawString(My.Resources.TOfIncr, m_FontBold_14, Brushes.Black, RectHeader, sf)
		RectHeader.X += RectHeader.Width
		RectHeader.Width = tmpWidth

		sf.Alignment = StringAlignment.Far
		Graphics.DrawString(CStr(Minute + 1) & " " & My.Resources.min, m_FontBold_14, Brushes.Black, RectHeader, sf)

		' Calculate width of the increment boxes
		Dim Width As Single = 40
		' Height is the width of each wide column: six 40-unit and six wide columns fill the page
		' width, three of each per minute table.
		Dim Height As Single = (PrintArea.Width - 6 * Width) / 6

		pos.Y += RectHeader.Height + m_DoublePadding
		' The second table starts three narrow and three wide columns, half the width, to the
		' right.
		For counter As Integer = Minute To Minute + 1
			' Calculate position for the I/II tables
			If counter = Minute + 1 Then pos.X += 3 * (Width + Height)

			' Draw heading for tables
			RectHeader.X = pos.X
			RectHeader.Y = pos.Y
			RectHeader.Width = Width
			' Tall header cell spanning both header rows of the table.
			RectHeader.Height = 3 * m_TextHeight_7 + 4 * m_DoublePadding
			sf.Alignment = StringAlignment.Center
			sf.LineAlignment = StringAlignment.Center

			Graphics.DrawString(CStr(counter) & vbCrLf & My.Resources.min, m_FontRegular_7, Brushes.Black, RectHeader, sf)
			GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, False, True)
			RectHeader.X = pos.X + Width
			RectHeader.Width = 3 * Height
			RectHeader.Height = m_TextHeight_7 + 2 * m_DoublePadding
			Graphics.DrawString(My.Resources.Increment & " " & My.Resources.GHA, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, True, True, False, True, False)

			RectHeader.Y = pos.Y + RectHeader.Height
			RectHeader.Width = Height
			RectHeader.Height += m_TextHeight_7
			Graphics.DrawString(My.Resources.Sun & vbCrLf & My.Resources.Planet, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, False, True, False)
			RectHeader.X += RectHeader.Width
			Graphics.DrawString(My.Resources.AriesHeadlineSmall, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, False, True, False)
			RectHeader.X += RectHeader.Width
			Graphics.DrawString(My.Resources.Moon, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, False, True, False)
			RectHeader.X += RectHeader.Width
			RectHeader.Y = pos.Y
			RectHeader.Width = Width
			RectHeader.Height = 3 * m_TextHeight_7 + 4 * m_DoublePadding
			Graphics.DrawString(My.Resources.Diff, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, True, True, False, True, False)

			RectHeader.X += RectHeader.Width
			Graphics.DrawString(My.Resources.Adj, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, True, True, False, (counter = Minute + 1), False)

			RectHeader.X = pos.X
			RectHeader.Y += RectHeader.Height
			RectHeader.Height = m_TextHeight_7 + m_DoublePadding
			Graphics.DrawString(My.Resources.sec, m_FontRegular_7, Brushes.Black, RectHeader, sf)

			' Draw border
			GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, (counter = Minute), True, False)
			RectHeader.X += RectHeader.Width
			RectHeader.Width = Height

			Dim RectDegree As RectangleF
			For counter1 As Integer = 0 To 2
				RectDegree = New RectangleF(RectHeader.X + m_Padding, RectHeader.Y + m_DoublePadding, RectHeader.Width - m_DoublePadding, m_TextHeight_7)

				Graphics.DrawString("°      ´", m_FontBold_7, Brushes.Black, RectDegree, sf)

				' Draw border
				GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
				RectHeader.X += RectHeader.Width
			Next

			' Prepare loop for the detailed tables
			RectHeader.Width = Width

			For counter1 As Integer = 0 To 1
				RectDegree.X = RectHeader.X + m_Padding
				RectDegree.Width = RectHeader.Width - m_DoublePadding
				Graphics.DrawString("´", m_FontBold_7, Brushes.Black, RectDegree, sf)

				' Draw border
				GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
				RectHeader.X += RectHeader.Width
			Next

			' Increment in degrees per second of time (Sun/Planets 15°, Aries 15° 02.5´, Moon 14° 19´ per hour)
			Dim pms_Corr1 As Double = 0.004166666666666667
			' Per-second rates come from the hourly rates in the comment above, e.g. 15°/3600 =
			' 0.0041667 and 15°02.5´/3600 = 0.0041782.
			Dim pms_Corr2 As Double = 0.00417824074074074
			Dim pms_Corr3 As Double = 0.003976851851851852

			' Print tables
			For counter1 As Integer = 0 To 59
				'Values start always with 0 then 5, 10 usw.
				RectHeader.X = pos.X
				RectHeader.Y += RectHeader.Height
				' The row top is saved so each of the six cells in the row can restart from it
				' after moving down for a gap.
				Dim tmpHeight As Single = RectHeader.Y
				RectHeader.Width = Width
				RectHeader.Height = m_TextHeight_9

				' Draw border at beginning of every 5th column
				If counter1 > 0 AndAlso counter1 Mod 5 = 0 Then
					' Every fifth row gets a gap, and each column repeats the same gap step so all
					' cells of the row move together.
					Dim RectBorder As Single = RectHeader.Height
					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, (counter = Minute), True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = RectBorder
				End If

				tmpWidth = RectHeader.Y
				RectDegree = New RectangleF(RectHeader.X + m_Padding, RectHeader.Y + m_Padding, RectHeader.Width - m_DoublePadding, m_TextHeight_9)

				' Seconds under 10 get a leading space.
				Graphics.DrawString(If(counter1 >= 10, $"{counter1:00}", $"{counter1: 0}"), m_FontRegular_7, Brushes.Black, RectDegree, sf)

				' Draw border
				GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, (counter = Minute), True, False)

				' Draw border at end of every 5th column
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If

				' Prepare next col
				RectHeader.X += RectHeader.Width
				RectHeader.Y = tmpWidth
				RectHeader.Width = Height
				RectHeader.Height = m_TextHeight_9
				If counter1 > 0 AndAlso counter1 Mod 5 = 0 Then
					Dim RectBorder As Single = RectHeader.Height
					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = RectBorder
				End If

				' Seconds elapsed since the table's hour mark times the rate: minute 2, second 30
				' is 150 s × 0.0041667 = 0.625°, printed " 0 37.5".
				Dim IncVal As Double = (counter * 60 + counter1) * pms_Corr1
				DrawWideCell(Graphics, RectHeader, IncVal, sf)

				' Draw border at end of every 5th column
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If

				RectHeader.X += RectHeader.Width
				RectHeader.Y = tmpWidth
				RectHeader.Height = m_TextHeight_9
				If counter1 > 0 AndAlso counter1 Mod 5 = 0 Then
					Dim RectBorder As Single = RectHeader.Height
					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = RectBorder
				End If

				IncVal = (counter * 60 + counter1) * pms_Corr2
				DrawWideCell(Graphics, RectHeader, IncVal, sf)

				' Draw border at end of every 5th column
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If

				RectHeader.X += RectHeader.Width
				RectHeader.Y = tmpWidth
				RectHeader.Height = m_TextHeight_9
				If counter1 > 0 AndAlso counter1 Mod 5 = 0 Then
					Dim RectBorder As Single = RectHeader.Height
					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = RectBorder
				End If

				' The Moon rate is 14°19´/3600 ≈ 0.0039769 degrees per second.
				IncVal = (counter * 60 + counter1) * pms_Corr3
				DrawWideCell(Graphics, RectHeader, IncVal, sf)

				' Draw border at end of every 5th column
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If

				RectHeader.X += RectHeader.Width
				RectHeader.Y = tmpWidth
				RectHeader.Width = Width
				RectHeader.Height = m_TextHeight_9

				If (counter1 > 0) AndAlso ((counter1 Mod 5) = 0) Then
					Dim nh As Single = RectHeader.Height
					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = nh
				End If

				' The v/d column runs 0.0, 0.3, … 17.7, one value per row.
				IncVal = counter1 * 0.3
				DrawSmallCell(Graphics, RectHeader, IncVal, sf)

				' Draw border at end of every 5th column
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If

				RectHeader.X += RectHeader.Width
				RectHeader.Y = tmpWidth
				RectHeader.Width = Width
				RectHeader.Height = m_TextHeight_9 

				If (counter1 > 0) AndAlso ((counter1 Mod 5) = 0) Then
					Dim nh As Single = RectHeader.Height

					RectHeader.Height = m_DoublePadding

					' Draw border
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, False, False, True, False)
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = nh
				End If

				' Correction for that v/d at the middle of the minute, v × (minute + 0.5)/60; e.g.
				' minute 5, row 40 gives 12.0 × 5.5/60 = 1.1.
				IncVal = counter1 * 0.3 / 60 * (counter + 0.5)
				DrawSmallCell(Graphics, RectHeader, IncVal, sf)

				' Ist spaltenende erreicht?
				If counter1 = 59 Then
					RectHeader.Y += RectHeader.Height
					RectHeader.Height = m_DoublePadding
					GraphicExtension.DrawBorders(Graphics, RectHeader, False, True, (counter = Minute), True, False)
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Draws a degree value as Deg2Str text, inset by the padding, and closes the cell's right
	''' border.
	''' </summary>
	Private Sub DrawWideCell(Graphics As Graphics, RectBorder As RectangleF, Value As Double, Format As StringFormat)
		Dim RectHeader As New RectangleF(RectBorder.X + m_Padding, RectBorder.Y + m_Padding, RectBorder.Width - m_DoublePadding, m_TextHeight_9)

		Graphics.DrawString(Deg2Str(Value), m_FontRegular_7, Brushes.Black, RectHeader, Format)

		' Draw border
		GraphicExtension.DrawBorders(Graphics, RectBorder, False, False, False, True, False)
	End Sub

	''' <summary>
	''' Draws a one-decimal value, padded with a space below 10, and closes the right border.
	''' </summary>
	Private Sub DrawSmallCell(Graphics As Graphics, RectBorder As RectangleF, Value As Double, Format As StringFormat)
		Dim RectHeader As New RectangleF(RectBorder.X + m_Padding, RectBorder.Y + m_Padding, RectBorder.Width - m_DoublePadding, m_TextHeight_9)

		Graphics.DrawString(If(Value >= 10, $"{Value:00.0}", $"{Value: 0.0}"), m_FontRegular_7, Brushes.Black, RectHeader, Format)

		' Draw border
		GraphicExtension.DrawBorders(Graphics, RectBorder, False, False, False, True, False)
	End Sub
#End Region

#Region "Calculate physics data"
	''' <summary>
	''' Rebuilds m_Physics for m_PrintDate: transit text for each name in ListOfSunMoonAries, with
	''' phase for the Moon, and transit plus magnitude for each planet.
	''' </summary>
	Private Sub CalcTransitAndIllumination()
		' Define required objects
		Dim Loc As Location = New Location(m_PrintDate, 0, 0)
		' Location is built from the print date with both other arguments zero; every event below
		' uses it.
		Dim SMA As SunMoonAriesEvent
		Dim II As Illumination
		Dim PS As PlanetStarEvent

		' Reset Physics list
		m_Physics.Clear()

		AppConstants.ListOfSunMoonAries.ForEach(
			Sub(m_Item)
				SMA = New SunMoonAriesEvent(Loc, m_Item)
				With SMA
					If m_Item = AppConstants.Moon Then
						' The phase is computed at the Moon's transit, added in hours to midnight
						' of the print date.
						II = New Illumination(m_PrintDate.AddHours(.Transit), m_Item)
						m_Physics.Add(Tuple.Create(m_Item, .TransitStr, II.PhaseStr))
					Else
						m_Physics.Add(Tuple.Create(m_Item, .TransitStr, ""))
					End If
				End With
			End Sub)

		AppConstants.ListOfPlanets.ForEach(
			Sub(m_Item)
				PS = New PlanetStarEvent(Loc, m_Item)
				With PS
					' Magnitude is likewise computed at the planet's transit time.
					II = New Illumination(m_PrintDate.AddHours(.Transit), m_Item)
					m_Physics.Add(Tuple.Create(m_Item, .TransitStr, II.MagStr))
				End With
			End Sub)
	End Sub

	''' <summary>
	''' Calculates the total altitude correction for the tables of altitude corrections in the nautical almanac
	''' </summary>
	''' <param name="Ah">Height of eye in ft</param>
	''' <param name="KA">Observed altitude in degrees</param>
	''' <param name="IsSun">Specify whether you want to calculate a correction for the sun (HP is not required)</param>
	''' <param name="HP">Horizontal parallax in arcmin (IsSun has priority)</param>
	''' <returns>Correction of altitude in radians</returns>
	Private Shared Function GB(Ah As Integer, KA As Double, Optional IsSun As Boolean = False, Optional HP As Double = 0.0) As Double
		' Divide paramater into separate values for calculating the auxiliary angle tau
		Dim Horpax As Double
		' Builds the correction in radians from dip at the eye height, refraction at the
		' dip-corrected altitude, and a combined parallax and semi-diameter term. For stars (IsSun
		' False, HP 0), Horpax and rECm stay 0, so only dip and refraction remain.
		Dim rECm As Double
		If IsSun = True Then
			'Sun's HP is set constant for a day
			Horpax = m_MediumDailyHPSun
			' The Sun uses the mean HP constant and the R_Sun radius.
			rECm = R_Sun
		ElseIf HP > 0 Then
			'Moon: HE is here ignored. In the table of corrections there is a connected and for this curve valid value of HE to be found
			Horpax = HP / 60.0F / Rho
			' The Moon's HP arrives in arcminutes; /60/Rho converts it the same way degree values
			' are divided by Rho below.
			rECm = R_Moon
		End If

		'Height of eye and correction of refraction
		Dim KBH As Double = 1.779 * Math.Sqrt(Ah) / 60.0F / Rho

		'True altitude
		Dim TH As Double = (KA / Rho) - KBH

		' Correction for refraction
		Dim Kr As Double = 7.31 / (TH * Rho + 4.4)

		' Approximated h´
		Dim IHaS As Double = TH + Kr / Rho

		' Correction for refraction R
		Dim R As Double = 1 / Math.Tan(IHaS)
		' R is the refraction in arcminutes from the cotangent of the altitude shifted by Kr,
		' minus a small sine term; Corr_R turns it into radians.
		R -= 0.06 * Math.Sin((14.7 * R + 13) / Rho)

		' Indicate R
		Dim Corr_R As Double = R / 60 / Rho

		' Subtract refraction to obtain h
		Dim HAR As Double = TH - Corr_R

		'Auxiliary angle 
		Dim BP As Double
		' sin(HP)·cos(h) gives parallax in altitude, and sin(HP)·r/R_Earth equals the sine of the
		' body's angular radius, since sin HP = R_Earth/d. The asin of their sum adds both.
		Dim TAU As Double = Math.Asin(Math.Sin(Horpax) * (Math.Cos(HAR) + rECm / R_Earth))

		'True altitude + differential mean normal refraction + height of eye correction - 27.02.2009
		BP = -KBH - Corr_R + TAU

		' The result is parallax plus semi-diameter minus dip and refraction; for a star, only
		' −dip − refraction remains.
		Return BP
	End Function

	''' <summary>
	''' Radius of the moon
	''' </summary>
	''' <param name="HP">Horizontal parallax in radians</param>
	''' <returns>Radius in radians</returns>
	''' <remarks>Radius may differentiates from the almanac in the second's digit</remarks>
	Private Shared Function MoonRadius(HP As Double) As Double
		Return Math.Asin(0.2724933628738298 * Math.Sin(HP))
	End Function
#End Region

#Region "Helpers"
	''' <summary>
	''' Check if the MaskedTextBox has valid input
	''' </summary>
	''' <returns></returns>
	Private Function IsInputErrorMTB() As Boolean
		' Reads IsInputError by name on every TextBoxBase directly on the form, so each such box
		' must expose that property. The one with the lowest TabIndex comes first.
		Dim ErrorQuery = From mtb As TextBoxBase In Controls.OfType(Of TextBoxBase)()
						 Where CallByName(mtb, "IsInputError", CallType.Get)
						 Order By mtb.TabIndex

		If ErrorQuery.Any Then
			' Focus goes to the first erroneous box, a sound plays, and True stops the print in
			' btnPrint_Click.
			ErrorQuery.First.Select()
			My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
			Return True
		Else
			Return False
		End If
	End Function
#End Region
End Class
