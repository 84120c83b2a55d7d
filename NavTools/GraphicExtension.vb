' Draws chosen edges of a rectangle as single lines, so a caller can frame a box on only some of
' its sides.
Imports System.Drawing

Module GraphicExtension

    <Runtime.CompilerServices.Extension>
    Public Sub DrawBorders(
                               MyGraphics As Graphics,
                               RectBorder As RectangleF,
                               Optional Top As Boolean = False,
                               Optional Bottom As Boolean = False,
                               Optional Left As Boolean = False,
                               Optional Right As Boolean = False,
                               Optional All As Boolean = False,
                               Optional MyPen As Pen = Nothing)

        ' Black is used when no pen is given, and All draws every edge whatever the four side
        ' flags say.
        If MyPen Is Nothing Then MyPen = Pens.Black

        ' Edges run between X/Y and Right/Bottom (X+Width, Y+Height), so neighbouring edges share
        ' their corner points.
        If Top OrElse All Then MyGraphics.DrawLine(MyPen, RectBorder.X, RectBorder.Y, RectBorder.Right, RectBorder.Y)
        If Bottom OrElse All Then MyGraphics.DrawLine(MyPen, RectBorder.X, RectBorder.Bottom, RectBorder.Right, RectBorder.Bottom)
        If Left OrElse All Then MyGraphics.DrawLine(MyPen, RectBorder.X, RectBorder.Y, RectBorder.X, RectBorder.Bottom)
        If Right OrElse All Then MyGraphics.DrawLine(MyPen, RectBorder.Right, RectBorder.Y, RectBorder.Right, RectBorder.Bottom)

    End Sub

End Module
