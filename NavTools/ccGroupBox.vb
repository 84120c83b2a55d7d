' Draws a GroupBox with its own frame and caption colours, an enabled and a disabled look, and a
' caption cut off with an ellipsis when it is too wide. The caption is kept in m_Text rather than
' in the base Text, and every property setter refreshes the control so OnPaint redraws at once.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccGroupBox
   Inherits System.Windows.Forms.GroupBox

   Private m_BorderColor As Color
   Private m_Text As String = String.Empty
   Private m_TextColor As Color

   Public Sub New()
      ' Double buffering avoids flicker when each setter calls Refresh.
      DoubleBuffered = True
      m_BorderColor = SystemColors.ActiveBorder
      m_TextColor = MyBase.ForeColor
   End Sub

   <Category("Darstellung")>
   <Description("Farbe des Rahmens")>
   <DefaultValue(GetType(Color), "ActiveBorder")>
   <Browsable(True)>
   Public Property BorderColor As System.Drawing.Color
      Get
         Return m_BorderColor
      End Get
      Set(value As System.Drawing.Color)
         m_BorderColor = value
         Refresh()
      End Set
   End Property

   Public Overrides Property Text As String
      Get
         Return m_Text
      End Get
      Set(value As String)
         m_Text = value
         Refresh()
      End Set
   End Property

   <Category("Darstellung")>
   <Description("Textfarbe")>
   <DefaultValue(GetType(Color), "ControlText")>
   <Browsable(True)>
   Public Property TextColor As System.Drawing.Color
      Get
         Return m_TextColor
      End Get
      Set(value As System.Drawing.Color)
         m_TextColor = value
         Refresh()
      End Set
   End Property

   Protected Overrides Sub OnPaint(e As PaintEventArgs)
      Dim offsetRect = ClientRectangle
      ' The frame starts half a caption height down, so its top line runs through the middle of
      ' the caption; a height of 15 gives 7 with integer division.
      Dim offsetY = TextRenderer.MeasureText("Z", Font).Height \ 2
      offsetRect.Y += offsetY
      ' The extra pixel off height and width keeps the right and bottom edges inside the client
      ' area, since DrawRectangle draws them at X + Width and Y + Height.
      offsetRect.Height -= offsetY + 1
      offsetRect.Width -= 1

      If Enabled Then
         Using borderPen As New Pen(m_BorderColor)
            e.Graphics.DrawRectangle(borderPen, offsetRect)
         End Using
      Else
         Using borderPen As New Pen(SystemColors.ActiveBorder)
            e.Graphics.DrawRectangle(borderPen, offsetRect)
         End Using
      End If

      If Not String.IsNullOrWhiteSpace(Text) Then
         Dim DispText = m_Text
         Dim TextWidth = TextRenderer.MeasureText(m_Text, Font).Width
         Dim AreaWidth = DisplayRectangle.Width

         ' Example: a caption 120 pixels wide, a display area of 100 and an ellipsis of 10 loses
         ' characters until its width plus 10 is at most 100.
         If TextWidth > AreaWidth Then
            Dim dotsWidth = TextRenderer.MeasureText("…", Font).Width

            ' Drops one character at a time until the text plus "…" fits the display area or no text remains.
            While DispText.Length > 0 AndAlso TextWidth + dotsWidth > AreaWidth
               DispText = DispText.Remove(DispText.Length - 1, 1)
               TextWidth = TextRenderer.MeasureText(DispText, Font).Width
            End While
            DispText = DispText & "…"
         End If

         Dim Size = TextRenderer.MeasureText(DispText, Font)
         ' The caption is drawn 9 pixels in from the left at the top; the background fill under it
         ' blanks the part of the frame line it covers.
         Dim Rect = New Rectangle(New Point(9, 0), Size)
         Rect.Width -= 1

#Disable Warning BC42016
         Using backBrush As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(backBrush, Rect)
         End Using
#Enable Warning BC42016
         If Not Enabled Then
            ' Disabled captions are drawn twice, a highlight copy one pixel down and right and the
            ' border colour on top, for an embossed look; the frame is likewise drawn in
            ' ActiveBorder.
            Dim Rect2 = Rect
            Rect2.Offset(1, 1)
            TextRenderer.DrawText(e.Graphics, DispText, Font, Rect2, SystemColors.HighlightText)
            TextRenderer.DrawText(e.Graphics, DispText, Font, Rect, SystemColors.ActiveBorder)
         Else
            TextRenderer.DrawText(e.Graphics, DispText, Font, Rect, m_TextColor)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Setzt die Farben des GroupBox Rahmens auf den Defaultwert
   ''' </summary>
   Public Sub ResetBorderColorToDefault()
      ' Resets the text colour as well as the border colour.
      m_BorderColor = SystemColors.ActiveBorder
      m_TextColor = MyBase.ForeColor
      Refresh()
   End Sub
End Class
