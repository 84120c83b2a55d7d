' Draws a bold text label followed by an optional symbol taken from AppConstants.MoonSymbols,
' centering the pair horizontally and vertically within the padded client area. The Text,
' LunarPhaseType and Space setters store their value and call Refresh, so each change triggers
' OnPaint, where all layout and drawing happen. LunarPhaseType selects the symbol index, with -1
' meaning no symbol, and Space sets the gap between text and symbol.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccLabelTide
	Inherits Control

#Region "Variables"

	Private m_Text As String
	''' <summary>
	''' Index into AppConstants.MoonSymbols, or -1 when no symbol should be drawn.
	''' </summary>
	Private m_LunarPhaseType As Integer
	Private m_Space As Integer

#End Region

	Public Sub New()
		' init
		SetStyle(ControlStyles.ResizeRedraw, True)
	End Sub

#Region "Properties"

	Public Overrides Property Text() As String
		Get
			Return m_Text
		End Get
		Set(ByVal value As String)
			m_Text = value
			Refresh()
		End Set
	End Property

	<Category("Darstellung")>
	<Description("Typ der Mondphase")>
	<DefaultValue(0)>
	<Browsable(True)>
	Public WriteOnly Property LunarPhaseType() As Integer
		Set(Byval value As Integer)
			' Values outside 0 to 3 become -1, which OnPaint reads as no symbol.
			If (value >= 0) AndAlso (value <= 3) Then
				m_LunarPhaseType = value
			Else
				m_LunarPhaseType = -1
			End If
			Refresh()
		End Set
	End Property

	<Category("Layout")>
	<Description("Abstand Text-Symbol")>
	<DefaultValue(3)>
	<Browsable(True)>
	Public WriteOnly Property Space() As Integer
		Set(Byval value As Integer)
			' Negative values are ignored and cause no repaint.
			If (value >= 0) Then
				m_Space = value
				Refresh()
			End If
		End Set
	End Property

	<Browsable(False)>
	Public Overloads Property TabStop() As Boolean
		Get
			' Always reports False, whatever was passed to the base property.
			Return False
		End Get
		Set(Byval value As Boolean)
			MyBase.TabStop = value
		End Set
	End Property

#End Region

	Protected Overrides Sub OnPaint(Byval e As PaintEventArgs)
		Dim rc As Rectangle
		Dim fc As Color

		' Get client area and paint background
		Dim g As Graphics = e.Graphics
		Try
			rc = Me.ClientRectangle
			Using brush As New SolidBrush(Me.BackColor)
				g.FillRectangle(brush, rc)
			End Using

			If (Me.m_Text IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(m_Text)) Then
				' create fonts
				Using fnt As New Font(Me.Font, FontStyle.Bold),
					  symbolfont As New Font("Segoe UI Symbol", Me.Font.Size - 0.75F)

					' prepare drawing
					g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
					rc = New Rectangle(rc.X + Me.Padding.Left,
									  rc.Y + Me.Padding.Top,
									  rc.Width - (Me.Padding.Left + Me.Padding.Right),
									  rc.Height - (Me.Padding.Top + Me.Padding.Bottom))

					' calc string size information
					Dim stringsize As Single = g.MeasureString(Me.m_Text, fnt).Width
					Dim symbolsize As Single = 0
					If (Me.m_LunarPhaseType >= 0) Then
						' calc phase symbol width
						symbolsize = g.MeasureString(AppConstants.MoonSymbols(Me.m_LunarPhaseType), symbolfont).Width + m_Space
					End If
					' The text gives up width so the symbol keeps its full width: in a 100-wide
					' area, text 90 and symbol 20 leave the text 80 wide.
					If (stringsize + symbolsize > rc.Width) Then
						stringsize = rc.Width - symbolsize
					End If

					Dim strrc As New RectangleF
					strrc.X = rc.X
					strrc.Y = rc.Y
					strrc.Width = stringsize
					strrc.Height = rc.Height
					Dim sf As New StringFormat(StringFormat.GenericTypographic) With {
						.Alignment = StringAlignment.Near,
						.Trimming = StringTrimming.None,
						.LineAlignment = StringAlignment.Center
						}
					' Half the spare width: with width 100, text 60 and symbol 20, both rectangles
					' shift right by 10, while a negative value leaves them at the left edge.
					Dim align As Single = (rc.Width - stringsize - symbolsize) / 2

					' calc icon rect
					Dim icnrc As New RectangleF
					' symbolsize already includes m_Space, so the gap is added to X here and taken
					' back out of the width below.
					icnrc.X = rc.X + stringsize + m_Space
					icnrc.Y = rc.Y - 1
					icnrc.Width = symbolsize - m_Space
					icnrc.Height = rc.Height
					If (align > 0) Then
						strrc.X += align
						icnrc.X += align
					End If
					If (Me.Enabled) Then
						fc = Me.ForeColor
					Else
						fc = SystemColors.GrayText
					End If

					' paint text
					Dim symbolRadius As Integer = symbolfont.Height
					' A square as high as the symbol font, centered in the icon rectangle and then
					' shrunk by 3 on each side, is the area filled behind the glyph.
					Dim symbolCenter As New RectangleF(icnrc.X + (icnrc.Width - symbolRadius) / 2,
										icnrc.Y + (icnrc.Height - symbolRadius) / 2,
										symbolRadius, symbolRadius)
					symbolCenter.Inflate(New SizeF(-3, -3))


					Using foregoundbrush As New SolidBrush(fc)
						g.DrawString(m_Text, fnt, foregoundbrush, strrc, sf)
						If (Me.m_LunarPhaseType >= 0) Then
							Using whitebrush As New SolidBrush(Color.LightYellow)
								' Index 0 gets no light yellow fill, while indexes 1 to 3 draw it
								' beneath the glyph.
								If m_LunarPhaseType > 0 Then
									g.FillEllipse(whitebrush, symbolCenter)
								End If
								g.DrawString(AppConstants.MoonSymbols(Me.m_LunarPhaseType), symbolfont, foregoundbrush, icnrc, sf)
							End Using
						End If
					End Using
				End Using
			End If

			g.Flush()
		Finally
			' The Graphics belongs to the paint event and is released by the framework.
		End Try
	End Sub

End Class
