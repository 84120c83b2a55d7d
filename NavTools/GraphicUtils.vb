' Saves a form's screen area as a JPEG and opens it, and builds hit-test regions around lines.
' Screenshot measures the window, clips it to the working area of its screen, copies those screen
' pixels and saves them in the default folder. It then starts a viewer and reports failures in an
' InfoForm. Both GetRegion overloads end in the path overload, which joins one quadrilateral per
' flattened segment.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public NotInheritable Class GraphicUtils

    Public Shared Sub Screenshot(WinForm As Form)
        'Overview virtual screen
        'Primary Screen:    0, 0 To ScreenWidth, ScreenHeight
        'Desktop:           X, Y To Width, Height (Primary + all secondary)
        'Min/Max:           SystemInformation.VirtualScreen (Only attached screens)

        'Window bounds:     WinForm.DesktopBounds
        'Current screen:    Windows.Forms.Screen.FromControl(WinForm).Bounds

        Dim winRect As NativeMethods.RECT
        Dim drawingBounds As Rectangle

        Try
            ' The extended frame bounds give the visible window rectangle without invisible resize
            ' borders, and if the native call throws, DesktopBounds is used instead.
            NativeMethods.DwmGetWindowAttribute(WinForm.Handle, NativeMethods.DWMWINDOWATTRIBUTE.DWMWA_EXTENDED_FRAME_BOUNDS, winRect, Marshal.SizeOf(winRect))
            drawingBounds = New Rectangle With {.X = winRect.Left, .Y = winRect.Top, .Width = winRect.Right - winRect.Left, .Height = winRect.Bottom - winRect.Top}
        Catch
            drawingBounds = WinForm.DesktopBounds
        End Try
        ' Clipping keeps the bitmap on the form's screen, and a window entirely outside gives an
        ' empty rectangle, so no file is written.
        drawingBounds = Rectangle.Intersect(drawingBounds, Screen.FromControl(WinForm).WorkingArea)

        If Not drawingBounds.IsEmpty Then
            Using myBitmap As New Bitmap(drawingBounds.Width, drawingBounds.Height)
                Using myGraphic As Graphics = Graphics.FromImage(DirectCast(myBitmap, Image))
                    myGraphic.SmoothingMode = SmoothingMode.HighQuality
                    myGraphic.PixelOffsetMode = PixelOffsetMode.HighQuality
                    myGraphic.InterpolationMode = InterpolationMode.HighQualityBicubic
                    myGraphic.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                    ' Copies whatever is on screen at those coordinates, so anything covering the
                    ' form is captured too.
                    myGraphic.CopyFromScreen(drawingBounds.X, drawingBounds.Y, 0, 0, drawingBounds.Size)

                    ' The file name uses the UTC time to the second, so two captures within one
                    ' second write the same file.
                    Dim file As String = IO.Path.Combine(My.GlobalVariables.Settings.DefaultPath, $"NavTools Screenshot {Date.UtcNow:yyyy-MM-dd_HH-mm-ss}.jpg")
                    Try
                        myBitmap.Save(file, ImageFormat.Jpeg)
                    Catch ex As Exception
                        Dim tmpInfoForm As New InfoForm(AppMainForm, New Point, "NavTools", "Screenshot konnte nicht gespeichert werden.", True, InfoForm.IconType.WarnIcon)
                        tmpInfoForm.Show()
                    Finally
                        ' Runs after the save whether or not the save succeeded.
                        Try
                            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                                Process.Start(New ProcessStartInfo With {.FileName = file, .UseShellExecute = True})
                            Else
                                ' Elsewhere the desktop's opener shows it, found through PATH.
                                Process.Start(New ProcessStartInfo("xdg-open", $"""{file}""") With {.UseShellExecute = False})
                            End If
                        Catch ex As Exception
                            Dim tmpInfoForm As New InfoForm(AppMainForm, New Point, "NavTools", "Screenshot kann nicht angezeigt werden.", True, InfoForm.IconType.WarnIcon)
                            tmpInfoForm.Show()
                        End Try
                    End Try
                End Using
            End Using
        End If
    End Sub

    Public Shared Function GetRegion(PointStart As System.Drawing.PointF, PointEnd As System.Drawing.PointF, Optional LineWidening As Single = 6) As System.Drawing.Region
        ' Identical points give Nothing, because a zero-length line has no direction for the band.
        If PointStart.X = PointEnd.X AndAlso PointStart.Y = PointEnd.Y Then Return Nothing

        Dim path As New GraphicsPath

        path.AddLine(PointStart, PointEnd)
        ' For example, (0,0) to (10,0) with the default 6 gives the rectangle from (0,-3) to
        ' (10,3), with no end caps.
        Return GetRegion(path, LineWidening)
    End Function

    ''' <summary>
    ''' Returns the band Width wide around the lines of Path: one quadrilateral for each segment of
    ''' the flattened path, all turning the same way, so that the winding fill joins them. This
    ''' takes the place of GraphicsPath.Widen, which libgdiplus does not implement.
    ''' </summary>
    Public Shared Function GetRegion(Path As GraphicsPath, Width As Single) As Region
        Dim Band As New GraphicsPath(FillMode.Winding)
        ' Flattening works on a clone, so the caller's path keeps its curves.
        Dim Flat = CType(Path.Clone(), GraphicsPath)
        Flat.Flatten()
        Dim Points = Flat.PathPoints, Types = Flat.PathTypes
        For i = 1 To Points.Length - 1
            Dim Dx = Points(i).X - Points(i - 1).X, Dy = Points(i).Y - Points(i - 1).Y
            Dim Length = Math.Sqrt(Dx * Dx + Dy * Dy)
            ' A Start point begins a new figure, so it is not joined to the previous point, and
            ' zero-length segments are skipped to avoid dividing by zero.
            If (Types(i) And PathPointType.PathTypeMask) = PathPointType.Start OrElse Length = 0 Then Continue For
            ' The segment direction is turned 90 degrees and scaled to half the width, so the
            ' polygon's sides lie Width/2 to either side of the segment.
            Dim Normal As New SizeF(CSng(-Dy / Length * Width / 2), CSng(Dx / Length * Width / 2))
            Band.AddPolygon({Points(i - 1) + Normal, Points(i) + Normal, Points(i) - Normal, Points(i - 1) - Normal})
        Next
        Return New Region(Band)
    End Function

End Class
