' Paints a tide curve for the entered date on a panel and shows the time and height in a tooltip
' as the mouse moves along the curve. The paint handler scales m_HeightsOfTide, one sample per 10
' minutes, to the panel. It draws the day axes, height grid lines with labels, the zero line, the
' curve, the current zone-time marker and the datum name. It then stores a hit region around the
' curve in m_CurveRegion. The mouse handler reads that region and the same heights, so it depends
' on a paint having run first.
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports NavToolsLib

Partial Public Class TideForm
   Inherits Form

   Private Sub PanelPaintHandler(sender As Object, e As PaintEventArgs)

      ' --- 1) Setup
      Dim PanelTides As Control = sender
      Dim Path As New GraphicsPath
      Dim Graphics As Graphics = e.Graphics
      Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
      Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
      Graphics.SmoothingMode = SmoothingMode.HighQuality

      ' --- 2) Draw lines
      ' HW and LW
      Dim Height1 As Double = m_HeightsOfTide.Max
      Dim Height2 As Double = m_HeightsOfTide.Min
      ' PointsPerX is pixels per sample. PointsPerY is the 80% of panel height that the curve
      ' spans, below a 5% top margin.
      Dim PointsPerX As Double = PanelTides.Width / m_HeightsOfTide.Length
      Dim PointsPerY As Double = PanelTides.Height * 0.8F
      Dim RefY As Double
      Dim PointsPerUnit As Double
      ' With a negative low, the span covers max minus min, and RefY (the pixel row of height
      ' zero) moves up so the low lands at 85% of the height. Example: a 200 px panel with max 3
      ' and min -1 gives a 160 px span and 40 px per unit. RefY = 10 + 160 - 40 = 130, so 3 maps
      ' to 10 and -1 maps to 170.
      If Height2 < 0 Then
         PointsPerUnit = PointsPerY / (Height1 - Height2)
         RefY = (PanelTides.Height * 0.05F) + PointsPerY + (Height2 * PointsPerUnit)
      Else
         ' Otherwise zero sits at 85% of the height and the maximum at 5%.
         PointsPerUnit = PointsPerY / Height1
         RefY = (PanelTides.Height * 0.05F) + PointsPerY
      End If
      ' Caps the scale for very flat curves. A maximum of 0 here gives infinity from Double
      ' division, and that is capped too.
      If PointsPerUnit > 1000 Then PointsPerUnit = 1000

      ' Array of points in sinus curve (every 10 minutes)
      Dim Points(m_HeightsOfTide.Length - 1) As PointF
      For i As Integer = 0 To Points.Length - 1
         ' Screen Y grows downward, so heights are subtracted from RefY.
         Points(i) = New PointF(i * PointsPerX, RefY - (PointsPerUnit * m_HeightsOfTide(i)))
      Next i

      Path.StartFigure()
      ' Draw the path
      Path.AddCurve(Points)

      Dim PenPath As Color = SystemColors.Highlight
      Dim PenText As Color = Color.Blue
      Dim PenLine As Color = Color.Red
      ' A disabled form paints the curve, text and marker in the gray-text color.
      If Enabled = False Then
         PenPath = SystemColors.GrayText
         PenText = SystemColors.GrayText
         PenLine = SystemColors.GrayText
      End If

      Dim StrFontSmall As New Font(Font.FontFamily, 8, FontStyle.Bold)
      Dim StrFont As New Font(Font.FontFamily, 8)
      ' ZT linija
      Using PenCurve As New Pen(PenText, 2), PenPathBrush As New Pen(PenPath, 2), PenAxis As New Pen(Color.DimGray, 1), PenGridLine As New Pen(Color.LightGray, 0.5F) With {.DashStyle = DashStyle.Dash}, PenZT As New Pen(PenLine, 1.75F)

         Dim YEnd As Single = PanelTides.Height - 20

         ' Sample 18 is 3 hours after the first sample, and the mouse handler puts the first
         ' sample at the entered time minus 3 hours. So this axis marks the entered date and time,
         ' and X30 at sample 162 marks the same clock time one day later.
         Dim X6 As Single = CSng(6 * 3 * PointsPerX)
         Graphics.DrawLine(PenAxis, X6, 0, X6, YEnd)
         Dim Date1 As DateTime = mtxtDate_3.Date.Value
         Dim StrTime As String = Date1.ToString("d") & Date1.ToString(" HH:mm ") & My.Resources.ZT
         Dim StrTimeSize As SizeF = Graphics.MeasureString(StrTime, StrFontSmall)
         Graphics.DrawString(StrTime, StrFontSmall, Brushes.DimGray, X6 - (StrTimeSize.Width * 0.5F), YEnd + 3)

         Dim X30 As Single = CSng(6 * 27 * PointsPerX)
         Graphics.DrawLine(PenAxis, X30, 0, X30, YEnd)
         StrTime = Date1.AddDays(1).ToString("d") & Date1.ToString(" HH:mm ") & My.Resources.ZT
         StrTimeSize = Graphics.MeasureString(StrTime, StrFontSmall)
         Graphics.DrawString(StrTime, StrFontSmall, Brushes.DimGray, X30 - (StrTimeSize.Width * 0.5F), YEnd + 3)

         ' Make grid lines every 0.5 meter
         Dim GridArray() As Single = {}
         Dim High2 As Double = Height1.RoundApprox(2, MidpointRounding.AwayFromZero)
         Dim Low2 As Double = Height2.RoundApprox(2, MidpointRounding.AwayFromZero)
         ' The first matching case wins, so the top grid value is at or below the rounded maximum:
         ' High2 3.2 gives 1, 2 and 3. Below 0.15 no positive lines are drawn.
         Select Case High2 ' Maximum of curve tide
            Case >= 12.05
               GridArray = {2, 4, 6, 8, 10, 12}
            Case >= 10.05
               GridArray = {2, 4, 6, 8, 10}
            Case >= 8.05
               GridArray = {2, 4, 6, 8}
            Case >= 6.05
               GridArray = {2, 4, 6}
            Case >= 5.05
               GridArray = {1, 2, 3, 4, 5}
            Case >= 4.05
               GridArray = {1, 2, 3, 4}
            Case >= 3.05
               GridArray = {1, 2, 3}
            Case >= 2.05
               GridArray = {1, 2}
            Case >= 1.55
               GridArray = {0.5F, 1, 1.5F}
            Case >= 1.05
               GridArray = {0.5F, 1}
            Case >= 0.55
               GridArray = {0.5F}
            Case >= 0.45
               GridArray = {0.2F, 0.4F}
            Case >= 0.35
               GridArray = {0.1F, 0.2F, 0.3F}
            Case >= 0.25
               GridArray = {0.1F, 0.2F}
            Case >= 0.15
               GridArray = {0.1F}
         End Select

         ' Negative lines are appended only when the maximum is also small, so wide ranges keep
         ' only positive lines. Example: Low2 -1.2 with High2 1.3 gives 0.5, 1, -0.5 and -1.
         Select Case Low2 ' Minimum of curve tide
            Case <= -1.55
               If High2 <= 1.55 Then
                  GridArray = [GridArray].Concat({-0.5F, -1, -1.5F}).ToArray
               End If
            Case <= -1.05
               If High2 <= 1.55 Then
                  GridArray = [GridArray].Concat({-0.5F, -1}).ToArray
               End If
            Case <= -0.55
               If High2 <= 0.55 Then
                  GridArray = [GridArray].Concat({-0.5F}).ToArray
               End If
            Case <= -0.45
               If High2 <= 0.45 Then
                  GridArray = [GridArray].Concat({-0.2F, -0.4F}).ToArray
               End If
            Case <= -0.35
               If High2 <= 0.45 Then
                  GridArray = [GridArray].Concat({-0.1F, -0.2F, -0.3F}).ToArray
               End If
            Case <= -0.25
               If High2 <= 0.45 Then
                  GridArray = [GridArray].Concat({-0.1F, -0.2F}).ToArray
               End If
            Case <= -0.15
               If High2 <= 0.45 Then
                  GridArray = [GridArray].Concat({-0.1F}).ToArray
               End If
         End Select

         For i As Integer = 0 To GridArray.Length - 1
            Graphics.DrawLine(PenGridLine, 0, CSng(RefY - (PointsPerUnit * GridArray(i))), PanelTides.Width, CSng(RefY - (PointsPerUnit * GridArray(i))))
         Next i

         ' The highlighted line at RefY is height zero. It is drawn over the grid and under the
         ' curve.
         Graphics.DrawLine(PenPathBrush, 0, CSng(RefY), PanelTides.Width, CSng(RefY))
         Graphics.DrawPath(PenCurve, Path)

         ' Write Text with y-values
         For i As Integer = 0 To GridArray.Length - 1
            ' Each value is labeled at both panel edges, centered vertically on its line, over a
            ' filled box that hides the line behind the text.
            Dim Str As String = CDbl(GridArray(i)).RoundApprox(1, MidpointRounding.AwayFromZero).ToString("0.0 m")
            StrTimeSize = Graphics.MeasureString(Str, StrFontSmall)
            Dim Y As Single = CSng(RefY - (PointsPerUnit * GridArray(i)) - (StrTimeSize.Height * 0.5))
            Graphics.DrawBackgroundAndString(Str, StrFont, Brushes.DimGray, SystemBrushes.Control, New RectangleF(0, Y, StrTimeSize.Width, StrTimeSize.Height)) ' Left
            X6 = CSng(PanelTides.Width - StrTimeSize.Width)
            Graphics.DrawBackgroundAndString(Str, StrFont, Brushes.DimGray, SystemBrushes.Control, New RectangleF(X6, Y, StrTimeSize.Width, StrTimeSize.Height)) ' Right
         Next i

         ' Draw ZT line
         Dim Timezone As Integer = CInt((m_TideStation.Lon / 15).RoundApprox(MidpointRounding.AwayFromZero))
         Dim Date2 As DateTime = Date.UtcNow.AddHours(Timezone)
         ' The marker is drawn only when zone time falls strictly between one hour before and 25
         ' hours after the entered time.
         If Not Date2 <= Date1.AddHours(-1) AndAlso Not Date2 >= Date1.AddHours(25) Then
            Dim TS As TimeSpan = Date2.Subtract(Date1)
            ' Adding 18 samples accounts for the 3 hours shown before the entered time. For
            ' example, 2 hours after it gives sample 30.
            Dim X As Single = CSng((18 + (TS.TotalMinutes / 10)) * PointsPerX)
            Graphics.DrawLine(PenZT, X, 12, X, YEnd - 12)
            StrTime = Date2.ToString("HH:mm ") & My.Resources.ZT
            StrTimeSize = Graphics.MeasureString(StrTime, StrFontSmall)
            ' CInt rounds the ten-minute count to the nearest sample to look up the height at the
            ' marker.
            Dim StrHeight As String = m_HeightsOfTide(18 + CInt(TS.TotalMinutes / 10)).RoundApprox(2, MidpointRounding.AwayFromZero).ToString("0.00 m")
            Dim StrSize2 As SizeF = Graphics.MeasureString(StrHeight, StrFontSmall)
            Using BrushText As New SolidBrush(PenLine)
               ' With a negative height, the time goes on top and the height at the bottom;
               ' otherwise the two are swapped.
               If StrHeight.StartsWith("-"c) Then
                  Graphics.DrawBackgroundAndString(StrTime, StrFontSmall, BrushText, SystemBrushes.Control, New RectangleF(X - (StrTimeSize.Width * 0.5F), 0, StrTimeSize.Width, StrTimeSize.Height))
                  Graphics.DrawBackgroundAndString(StrHeight, StrFontSmall, BrushText, SystemBrushes.Control, New RectangleF(X - (StrSize2.Width * 0.5F), YEnd - 12, StrSize2.Width, StrSize2.Height))
               Else
                  Graphics.DrawBackgroundAndString(StrHeight, StrFontSmall, BrushText, SystemBrushes.Control, New RectangleF(X - (StrSize2.Width * 0.5F), 0, StrSize2.Width, StrSize2.Height))
                  Graphics.DrawBackgroundAndString(StrTime, StrFontSmall, BrushText, SystemBrushes.Control, New RectangleF(X - (StrTimeSize.Width * 0.5F), YEnd - 12, StrTimeSize.Width, StrTimeSize.Height))
               End If
            End Using
         End If
         ' Datum
         Using BrushText As New SolidBrush(PenPath)
            ' The datum label comes from resources keyed by the station's datum. It is placed 3
            ' pixels below the zero line at both edges.
            Dim StrDat As String = m_ResManager.GetString("Tides_" & m_TideStation.Datum)
            StrTimeSize = Graphics.MeasureString(StrDat, Font)
            Graphics.DrawBackgroundAndString(StrDat, Font, BrushText, SystemBrushes.Control, New RectangleF(0, CSng(RefY + 3), StrTimeSize.Width, StrTimeSize.Height))
            Graphics.DrawBackgroundAndString(StrDat, Font, BrushText, SystemBrushes.Control, New RectangleF(PanelTides.Width - StrTimeSize.Width, CSng(RefY + 3), StrTimeSize.Width, StrTimeSize.Height))
         End Using
      End Using

      Graphics = Nothing
      ' The 4 px band around the curve is what the mouse handler hit-tests.
      m_CurveRegion = GraphicUtils.GetRegion(Path, 4)

   End Sub

   Private Sub CurveControlMouseMoveHandler(sender As Object, e As MouseEventArgs)

      If m_CurveRegion IsNot Nothing AndAlso m_CurveRegion.IsVisible(e.Location) Then
         ' Index maps the cursor's share of the control width to a fractional sample. For example,
         ' x 300 of 600 with 180 samples gives 90, which is 15 hours after the first sample.
         Dim Index As Double = e.X / m_CurveControl.Width * CDbl(m_HeightsOfTide.Length)
         Dim StrText As String
         ' The first sample is 3 hours before the entered time, matching the 18-sample offset used
         ' when painting.
         Dim Date2 As DateTime = mtxtDate_3.Date.Value.AddHours(-3)
         Date2 = Date2.AddMinutes(Index * 10)
         ' CInt rounds the index, and Math.Min holds it at the last sample when the cursor is at
         ' the right edge.
         StrText = Date2.ToString("HH:mm ") & My.Resources.ZT & " | " & m_HeightsOfTide(Math.Min(CInt(Index), m_HeightsOfTide.Length - 1)).RoundApprox(2, MidpointRounding.AwayFromZero).ToString("0.00 m")
         m_Tooltip.ToolTipTitle = String.Empty
         ' The tooltip sits below and to the right of the cursor. It hides after 5 seconds or when
         ' the cursor leaves the curve band.
         m_Tooltip.Show(StrText, m_CurveControl, e.X + 11, e.Y + 21, 5000)
      Else
         m_Tooltip.Hide(m_CurveControl)
      End If

   End Sub

   Private Sub CurveControlEnabledChanged(sender As Object, e As EventArgs)
      ' Prediction reruns only when a date is entered; otherwise the results stay cleared.
      ClearResults(tabPrediction, sender)
      If mtxtDate_3.Date.HasValue Then PredictTides()
   End Sub

End Class
