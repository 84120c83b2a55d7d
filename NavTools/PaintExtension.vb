' Draws a text label over a filled rounded box with 4-pixel corners, as an extension on Graphics.
' DrawBackgroundAndString truncates the layout rectangle to whole pixels. It fills the box through
' FillRoundedRectangle, which gets its outline from CreateRoundedRectangle, and then writes the
' text at the box's top-left corner.
Imports System.Drawing.Drawing2D

Module PaintExtension

   <Runtime.CompilerServices.Extension>
   Public Sub DrawBackgroundAndString(ByVal Graphics As Graphics, ByVal Text As String, ByVal Font As Font, ByVal BrushForeground As Brush, ByVal BrushBackground As Brush, ByVal Rect As RectangleF)
      ' Truncation drops fractions, so a box at 10.7 starts at 10, and the fill and the text share
      ' the same integer corner.
      Dim R As Rectangle = Rectangle.Truncate(Rect)
      FillRoundedRectangle(Graphics, R, BrushBackground, 4)
      Graphics.DrawString(Text, Font, BrushForeground, R.Left, R.Top)
   End Sub

   Private Sub FillRoundedRectangle(ByVal Graphics As Graphics, ByVal Rectangle As Rectangle, ByVal Brush As Brush, ByVal Radius As Integer)
      ' The caller's smoothing mode is saved and restored, so antialiasing applies only to this
      ' fill.
      Dim SmoothingMode As SmoothingMode = Graphics.SmoothingMode
      Graphics.SmoothingMode = SmoothingMode.AntiAlias
      Using Path As GraphicsPath = CreateRoundedRectangle(Rectangle, Radius)
         Graphics.FillPath(Brush, Path)
      End Using
      Graphics.SmoothingMode = SmoothingMode
   End Sub

   Private Function CreateRoundedRectangle(ByVal Rectangle As Rectangle, ByVal Radius As Integer) As GraphicsPath
      ' ArcSize is the corner diameter, so radius 4 gives 8-pixel arc boxes. The outline runs
      ' clockwise from the top edge, and GraphicsPath joins each line to the arc after it.
      Dim ArcSize As Integer = Radius * 2
      Dim Path As New GraphicsPath()
      Path.AddLine(Rectangle.Left + ArcSize, Rectangle.Top, Rectangle.Right - ArcSize, Rectangle.Top)
      Path.AddArc(Rectangle.FromLTRB(Rectangle.Right - ArcSize, Rectangle.Top, Rectangle.Right, Rectangle.Top + ArcSize), -90, 90)
      Path.AddLine(Rectangle.Right, Rectangle.Top + ArcSize, Rectangle.Right, Rectangle.Bottom - ArcSize)
      Path.AddArc(Rectangle.FromLTRB(Rectangle.Right - ArcSize, Rectangle.Bottom - ArcSize, Rectangle.Right, Rectangle.Bottom), 0, 90)
      Path.AddLine(Rectangle.Right - ArcSize, Rectangle.Bottom, Rectangle.Left + ArcSize, Rectangle.Bottom)
      Path.AddArc(Rectangle.FromLTRB(Rectangle.Left, Rectangle.Bottom - ArcSize, Rectangle.Left + ArcSize, Rectangle.Bottom), 90, 90)
      Path.AddLine(Rectangle.Left, Rectangle.Bottom - ArcSize, Rectangle.Left, Rectangle.Top + ArcSize)
      Path.AddArc(Rectangle.FromLTRB(Rectangle.Left, Rectangle.Top, Rectangle.Left + ArcSize, Rectangle.Top + ArcSize), 180, 90)
      Path.CloseFigure()
      Return Path
   End Function

End Module
