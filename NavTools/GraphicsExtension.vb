Imports System.Drawing.Drawing2D
Imports NavTools.ColorExtension

''' <summary>
''' Drawing helpers; each one converts its colors with ToBlackAndWhite when BlackAndWhite is set,
''' before any test or drawing.
''' </summary>
Module GraphicsExtension

    '-----------------------------------------------------------------------------
    ' Draws a star on the GDI with NoPoints inscribed in an ellipse that encloses
    ' the rectangle (Center - Radius; Center + Radius) which distance are spaced
    ' evenly by the skipping value Density (which is therefore an integer >= 2
    ' and <= (NoPoints - 1) \ 2 because linear stars are drawn with 2, 3, and 4
    ' points).
    '-----------------------------------------------------------------------------
    Public Sub DrawRegularStar(GDI As Graphics, Center As PointF, Radius As Integer, NoPoints As Integer,
                               Density As Integer, Random As Random, BorderColor As Color, FillColor As Color,
                               BlackAndWhite As Boolean)

        ' Quick exit cases: bad values, or a GCD greater than 1 (NoPoints and
        ' Density are necessarily prime between them), etc.
        If Radius < Density OrElse
           NoPoints < 5 OrElse
           Density < 2 OrElse
           Density > (NoPoints - 1) \ 2 OrElse
           GCD(NoPoints, Density) > 1 Then Return

        ' First calculate the base polygon vertices of the NoPoints around its
        ' center by increasing the angle step by 2 * Pi / NoPoints.
        Dim AngleStep As Double = (2.0 * Math.PI) / NoPoints
        ' A random start angle in [0, AngleStep) turns the star by a different amount on each
        ' call; one step is enough because turning by a full step gives the same shape.
        Dim Angle As Double = Random.NextDouble() * AngleStep
        Dim BasePolygon(NoPoints - 1) As PointF

        For Index As Integer = 0 To NoPoints - 1

            ' Calculate on the circle of radius Radius
            BasePolygon(Index).X = Center.X + CSng(Radius * Math.Cos(Angle))
            ' GDI's Y axis points down, so increasing Angle places the vertices clockwise on
            ' screen.
            BasePolygon(Index).Y = Center.Y + CSng(Radius * Math.Sin(Angle))
            Angle += AngleStep

        Next Index

        ' Now, package these vertices in order to draw the star with the spacing.
        Dim Star(NoPoints - 1) As PointF

        For Index As Integer = 0 To NoPoints - 1
            ' Because GCD(NoPoints, Density) = 1, Index * Density Mod NoPoints visits every vertex
            ' exactly once. Example: 5 points with density 2 gives the order 0, 2, 4, 1, 3, a
            ' pentagram.
            Star(Index) = BasePolygon((Index * Density) Mod NoPoints)
        Next Index

        ' Finally, draw the star.
        Dim InnerColor As Color = FillColor
        Dim OuterColor As Color = BorderColor

        If BlackAndWhite Then
            OuterColor = OuterColor.ToBlackAndWhite
            InnerColor = InnerColor.ToBlackAndWhite
        End If

        Using Pen As New Pen(OuterColor)
            GDI.DrawPolygon(Pen, Star)
        End Using

        Using Brush As New SolidBrush(InnerColor)
            ' Winding mode also fills the central polygon, which Alternate mode would leave empty;
            ' painting the fill after the border hides the chords of the outline that cross the
            ' inside.
            GDI.FillPolygon(Brush, Star, FillMode.Winding)
        End Using

    End Sub

    ' Returns Greatest Common Divisor for both arguments. Should be strictly
    ' positive integers.
    Private Function GCD(ValueA As Integer, ValueB As Integer) As Integer

        Dim a As Integer = ValueA
        Dim b As Integer = ValueB

        ' Euclid's algorithm: (a, b) becomes (b, a Mod b) until b is 0. Example: (6, 2) -> (2, 0)
        ' returns 2, so a 6-point star with density 2 is rejected.
        Do While b <> 0

            Dim Temp As Integer = b
            b = a Mod b
            a = Temp

        Loop

        GCD = a

    End Function


    '-----------------------------------------------------------------------------
    ' Draws a circle on the GDI with the border color BorderColor and the fill
    ' color FillColor. If BlackAndWhite is true then it uses the color's luma
    ' to convert these two colors to shades of gray.
    '-----------------------------------------------------------------------------
    Public Sub DrawCircle(GDI As Graphics, Center As PointF, Radius As Integer,
                          BorderColor As Color, FillColor As Color, BlackAndWhite As Boolean)

        If Radius < 1 Then Return

        ' Bounding square of the circle. Example: center (50, 50) and radius 10 give (40, 40, 20,
        ' 20).
        Dim Rect As New RectangleF With {
            .X = Center.X - Radius,
            .Y = Center.Y - Radius,
            .Width = Radius * 2.0F,
            .Height = Radius * 2.0F
        }
        Dim InnerColor As Color = FillColor
        Dim OuterColor As Color = BorderColor

        If BlackAndWhite Then
            OuterColor = OuterColor.ToBlackAndWhite
            InnerColor = InnerColor.ToBlackAndWhite
        End If

        ' A color equal to the default value, Color.Empty, skips the border; the test comes after
        ' grayscale conversion. The fill below follows the same rule.
        If OuterColor <> Nothing Then
            Using Pen As New Pen(OuterColor)
                GDI.DrawEllipse(Pen, Rect)
            End Using
        End If

        If InnerColor <> Nothing Then
            Using Brush As New SolidBrush(InnerColor)
                GDI.FillEllipse(Brush, Rect)
            End Using
        End If

    End Sub

    '-----------------------------------------------------------------------------
    ' Draws a moon in the GDI :
    ' Center               -> center coordinates
    ' Radius               -> radius
    ' BorderColor          -> border color.
    ' FillColorIllum       -> fill color used for the illuminated part.
    ' FillColorDark        -> fill color used for the dark part.
    ' Phase                -> between 0 and 1 included,
    '                         0 = new moon, 1 = full moon, 0.5 = half moon.
    ' Rotangle             -> clockwise angle of rotation in radians with 0 when
    '                         the right side of the moon is drawn.
    ' Blackandwhite        -> convert colors to grayscale according to their luma.
    '-----------------------------------------------------------------------------
    Public Sub DrawMoon(GDI As Graphics, Center As PointF, Radius As Integer, BorderColor As Color,
                        FillColorIllum As Color, FillColorDark As Color, Phase As Double,
                        RotAngle As Double, BlackAndWhite As Boolean)

        If Radius < 1 Then Return

        Dim InnerColorLight As Color = FillColorIllum
        Dim InnerColorDark As Color = FillColorDark
        Dim OuterColor As Color = BorderColor

        If BlackAndWhite Then
            OuterColor = OuterColor.ToBlackAndWhite
            InnerColorLight = InnerColorLight.ToBlackAndWhite
            InnerColorDark = InnerColorDark.ToBlackAndWhite
        End If

        ' whether Phase < 0.5 or Phase > 0.5 we begin drawing by the right part of
        ' the moon.
        Dim Rect As New Rectangle(-Radius, -Radius, 2 * Radius, 2 * Radius)
        Dim Matrix As New Matrix()
        Matrix.Translate(Center.X, Center.Y)
        ' Matrix.Rotate takes degrees: (Pi/2 - RotAngle) * 180 / Pi, so RotAngle 0 gives 90.
        ' Prepend rotates around the origin before translating, so Rect, centered on the origin,
        ' turns around Center.
        Matrix.Rotate((Math.PI / 2 - RotAngle) / Math.PI * 180, MatrixOrder.Prepend)
        GDI.Transform = Matrix

        ' draw the dark part of the moon
        If InnerColorDark <> Nothing Then
            ' The whole disk is painted dark first and the lit part is painted over it, so this
            ' order must stay.
            GDI.FillEllipse(New SolidBrush(InnerColorDark), Rect)
        End If

        ' draw the illuminated part of the moon
        If InnerColorLight <> Nothing Then
            Dim Path As New GraphicsPath()

            ' Phase is compared exactly; only exactly 1 and 0.5 take the special cases, and every
            ' other value goes through the ellipse path.
            Select Case Phase

                Case 1
                    GDI.FillEllipse(New SolidBrush(InnerColorLight), Rect)

                Case 0.5
                    Path.AddArc(Rect, 90, 180)
                    Path.CloseFigure()
                    GDI.FillPath(New SolidBrush(InnerColorLight), Path)

                Case Else
                    ' When phase > 0.5, the ellipse overlaps the circle and should
                    ' thus be bigger in order to cover the circle.
                    Dim Sign As Integer
                    If Phase < 0.5 Then
                        Sign = 1
                    Else
                        Sign = -1
                    End If
                    ' Both signs give an ellipse centered on the moon, full height, with
                    ' half-width Radius * |1 - 2 * Phase|; Sign keeps the width positive. Example:
                    ' Phase 0.25 or 0.75 with Radius 20 gives (-10, -20, 20, 40). Phase 0 gives
                    ' the full circle, so nothing is lit.
                    Dim ERect As New RectangleF(2 * -Radius * (0.5 - Phase) * Sign,
                                                -Radius, 2 * Radius * (1 - 2 * Phase) * Sign, 2 * Radius)
                    ' In the rotated frame, Sign 1 takes the left half of the ellipse plus the
                    ' left half of the circle, and alternate filling leaves only the crescent
                    ' between them. Sign -1 adds the right half of the ellipse to the left half
                    ' circle. Either way the lit area is Phase times the disk area.
                    Path.AddArc(ERect, 90 * Sign, 180)
                    Path.AddArc(Rect, 90, 180)
                    GDI.FillPath(New SolidBrush(InnerColorLight), Path)

            End Select
        End If

        ' Finally draw the outer circle
        If OuterColor <> Nothing Then
            ' The border is drawn last so neither fill covers it.
            GDI.DrawEllipse(New Pen(OuterColor), Rect)
        End If

        ' Leaves an identity transform, not the one the caller had before.
        GDI.ResetTransform()

    End Sub

    '-----------------------------------------------------------------------------
    ' Draws a double-lined Goldenrod circle that marks an object.
    '-----------------------------------------------------------------------------
    Public Sub MarkObject(GDI As Graphics, Center As PointF, Radius As Integer, BlackAndWhite As Boolean)

        If Radius < 1 Then Return

        Dim Rect As New RectangleF With {
            .X = Center.X - Radius,
            .Y = Center.Y - Radius,
            .Width = Radius * 2.0F,
            .Height = Radius * 2.0F
        }
        Dim MarkColor = Color.Goldenrod

        If BlackAndWhite Then
            MarkColor = MarkColor.ToBlackAndWhite
        End If

        ' With a 4-unit pen, the bands 0-0.33 and 0.67-1 of the width give two lines about 1.3
        ' units wide with a gap of about 1.3 units between them.
        Dim Pen As New Pen(MarkColor, 4.0) With {
            .CompoundArray = New Single() {0.0F, 0.33F, 0.67F, 1.0F}
        }
        GDI.DrawEllipse(Pen, Rect)

    End Sub

    '-----------------------------------------------------------------------------
    ' Draws the sextant cross sector at the Angle in radians on the GDI.
    ' It returns a region where no other graphic object should be drawn in order
    ' to prevent this object to be incorrectly repainted when the form that
    ' embeds this object is refreshed.
    '-----------------------------------------------------------------------------
    Public Function DrawSectorCross(GDI As Graphics, Angle As Double, Center As PointF,
                                    BlackAndWhite As Boolean) As Region

        Dim CenterColor = Color.Red
        Dim OuterColor = Color.Green

        If BlackAndWhite Then
            CenterColor = CenterColor.ToBlackAndWhite
            OuterColor = OuterColor.ToBlackAndWhite
        End If

        Dim ColorPos() As Single = {0.0F, 0.35F, 0.7F, 1.0F}
        ' Each arm is red at the center and at the tip, and green from 35% to 70% of its length.
        Dim ColorVec() As Color = {CenterColor, OuterColor, OuterColor, CenterColor}
        Dim ColorBlend As New ColorBlend With {
            .Colors = ColorVec,
            .Positions = ColorPos
        }

        ' The path only builds the returned region; the arms themselves are drawn with DrawLine.
        Dim Path As New GraphicsPath()

        ' draws the three radial segments that define the Angle
        For i As Integer = 0 To 2

            ' The arm ends at Angle measured clockwise from straight up, reaching Center.X
            ' sideways and Center.Y vertically. Example: Angle 0 gives (Center.X, 0); Angle Pi/2
            ' gives (2 * Center.X, Center.Y).
            Dim RadialPoint As New PointF(Center.X * (1.0F + CSng(Math.Sin(Angle))),
                                          Center.Y * (1.0F - CSng(Math.Cos(Angle))))

            ' Each arm is a separate figure, so no connecting line joins the tips.
            Path.StartFigure()
            Path.AddLine(Center, RadialPoint)

            Using Brush As New LinearGradientBrush(Center, RadialPoint, CenterColor, OuterColor)

                Brush.InterpolationColors = ColorBlend

                Using Pen As New Pen(Brush, 2.0)
                    GDI.DrawLine(Pen, Center, RadialPoint)
                End Using

            End Using

            ' Three arms, 120 degrees apart.
            Angle += 2.0 * Math.PI / 3.0

        Next i

        ' Each arm becomes a 12-unit band, 6 on each side of its line. The
        ' returned Region is new and is the caller's to dispose.
        Return GraphicUtils.GetRegion(Path, 12.0)

    End Function
End Module
