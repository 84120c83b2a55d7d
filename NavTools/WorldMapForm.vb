Imports System.Drawing.Drawing2D

Public Class WorldMapForm
    Public Sub New(ByVal Master As GreatEllipticForm, ByVal Route As List(Of Waypoint))

        InitializeComponent()

        m_Master = Master
        ' The caller's list is copied, so the dummy points inserted next never reach it.
        m_Route = New List(Of Waypoint)(Route)
        m_Source = My.Resources.ImageSource
        AddDummyPoints()

        'set the minimum size
        m_HorFrame = Width - ClientRectangle.Width
        m_VerFrame = Height - ClientRectangle.Height
        Width = 480 + m_HorFrame
        Height = 240 + m_VerFrame
        MinimumSize = Size
        MinimizeBox = False

        If m_Route.Count > 0 Then m_MidLon = CalcMidLon(m_Route(0).Position.Lon, m_Route(m_Route.Count - 1).Position.Lon)

        'The AHK chart image is rotated 180° around vertical axis
        'in order to get the correct direction for East & West; hence
        'the image must not be rotated again by the BackgroundImageLayout (RotateFlip.X)
        'the magnetic variation symbol is changed to the top as well
        BackgroundImageLayout = ImageLayout.Stretch
        CreateBackground(m_MidLon)
        Invalidate()

    End Sub

    Public WriteOnly Property Route As List(Of Waypoint)
        Set(value As List(Of Waypoint))
            m_Route = New List(Of Waypoint)(value)
            AddDummyPoints()
            ' An empty route resets the centre to 0 and does not bring the window to the front.
            If m_Route.Count > 0 Then m_MidLon = CalcMidLon(m_Route(0).Position.Lon, m_Route(m_Route.Count - 1).Position.Lon) _
                                            Else m_MidLon = 0.0
            SetCaption()
            CreateBackground(m_MidLon)
            Invalidate()
            If m_Route.Count > 0 Then BringToFront()
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)

        MyBase.OnLoad(e)
        'retrievel of right & bottom frame - if any - of a resizable form is tricky
        'we must save the initial client rect values for latter comparison
        'the initial form should just about fit into the client area with all its marginals
        m_OldWidth = ClientRectangle.Width
        m_OldHeight = ClientRectangle.Height
        'save the ratio for latter resizing the form
        Using worldMap = My.Resources.Weltkarte
            m_WorldMapRatio = worldMap.Width / worldMap.Height
        End Using

        'locate the form
        Dim ptLoc = New Point()
        ' If the form would not fit right of the master with a 12 pixel gap, it is placed 24
        ' pixels down and right of the master's corner instead.
        If m_Master.Location.X + m_Master.Width + 12 + Width > Screen.FromControl(My.Forms.AppMainForm).WorkingArea.Width Then
            'there is not enough space aside GreatEllipticForm, so shift this form
            'in relation to the CIO
            ptLoc.X = m_Master.Location.X + 24
            ptLoc.Y = m_Master.Location.Y + 24
        Else
            ptLoc.X = m_Master.Location.X + m_Master.Width + 12
            ptLoc.Y = m_Master.Location.Y
        End If
        Location = ptLoc

        'this must happen after inital Location setting, because for
        'some reason this triggers Form.Closing event
        SetCaption()

        ' Cleared again in OnFormClosing.
        m_Master.WorldMapFormLoaded = True

    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        m_Master.WorldMapFormLoaded = False
    End Sub

    Protected Overrides Sub OnResizeEnd(e As EventArgs)
        MyBase.OnResizeEnd(e)

        ' The ratio is set in OnLoad; resize events before that leave the size untouched.
        If m_WorldMapRatio <> 0.0 Then
            'we must to retrieve the overall right & bottom frame values
            'before we can ajust the new client rect
            Dim ClientWidth As Integer = ClientRectangle.Width
            Dim ClientHeight As Integer = ClientRectangle.Height
            Dim newRatio As Double = ClientWidth / ClientHeight

            ' Whether the width or the height is corrected depends on which side shrank compared
            ' with the last stored client size.
            If newRatio > m_WorldMapRatio Then
                'width is greater than height
                'set the original ratio for world map
                If ClientHeight < m_OldHeight Then
                    'the user made the window smaller, so adjust the width
                    Width = CInt(m_WorldMapRatio * ClientHeight) + m_HorFrame
                Else
                    'vice versa, the user made the window greater, so adjust the height
                    Height = CInt(ClientWidth / m_WorldMapRatio) + m_VerFrame
                End If
            ElseIf newRatio < m_WorldMapRatio Then
                If ClientWidth < m_OldWidth Then
                    'the user made the window smaller, so adjust the height
                    Height = CInt(ClientWidth / m_WorldMapRatio) + m_VerFrame
                Else
                    'vice versa, the user made the window greater, so adjust the width
                    Width = CInt(m_WorldMapRatio * ClientHeight) + m_HorFrame
                End If
            End If

            'the initial form should just about fit into the client area with all its marginals
            'retrieval of client rect after resize is best done  here, not in OnResizeBegin(),
            'because OnResizeBegin() will not be called, if user resizes via handle and arrow keys
            'thus an inconsistent state may be created
            If Width > My.Forms.AppMainForm.DisplaySize.Width Then
                Width = My.Forms.AppMainForm.DisplaySize.Width
                Height = CInt((My.Forms.AppMainForm.DisplaySize.Width - m_HorFrame) / m_WorldMapRatio) + m_VerFrame
            End If

            If Height > My.Forms.AppMainForm.DisplaySize.Height Then
                Height = My.Forms.AppMainForm.DisplaySize.Height
                Width = CInt((My.Forms.AppMainForm.DisplaySize.Height - m_VerFrame) * m_WorldMapRatio) + m_HorFrame
            End If

            ' The next resize decides its direction from these, so they are refreshed after every
            ' correction.
            m_OldWidth = ClientRectangle.Width
            m_OldHeight = ClientRectangle.Height
            Invalidate()
        End If

    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        MyBase.OnPaint(e)

        'calculate display ratio
        Dim degLon As Double = ClientRectangle.Width / (2 * Math.PI)
        ' At the minimum size this is 0.5; doubling both sides gives sqrt(4) * 0.5 = 1.0. It uses
        ' the outer size, not the client size.
        Dim zoomFactor As Single = CSng(Math.Sqrt(((Height / MinimumSize.Height) * Width) / MinimumSize.Width) * 0.5)

        Dim grfx As Graphics = e.Graphics
        grfx.PixelOffsetMode = PixelOffsetMode.HighQuality
        grfx.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        grfx.InterpolationMode = InterpolationMode.HighQualityBicubic
        grfx.SmoothingMode = SmoothingMode.HighQuality

        Using linePen = New Pen(Color.DimGray, 0.5F + 0.25F * zoomFactor)

            'east & west meridian
            Dim centerLon As Double = m_MidLon
            If centerLon < 0 Then centerLon += 2 * Math.PI
            ' At 0 or π one meridian would fall on the centre and the other on the edge, so only
            ' the centre line is drawn.
            If centerLon = 0 OrElse centerLon = Math.PI Then
                grfx.DrawLine(linePen, New Point(ClientRectangle.Width \ 2, 0), New Point(ClientRectangle.Width \ 2, ClientSize.Height))
            Else
                ' Math.Sign picks the half-turn offset that keeps this meridian inside the client
                ' area, half a width away from the other one.
                grfx.DrawLine(linePen, New Point(ClientRectangle.Width - CInt(((centerLon + Math.PI * Math.Sign(m_MidLon)) * degLon)), 0),
                                   New Point(ClientRectangle.Width - CInt(((centerLon + Math.PI * Math.Sign(m_MidLon)) * degLon)), ClientSize.Height))
                grfx.DrawLine(linePen, New Point(ClientRectangle.Width - CInt((centerLon * degLon)), 0),
                                   New Point(ClientRectangle.Width - CInt((centerLon * degLon)), ClientSize.Height))
            End If

            'equator
            grfx.DrawLine(linePen, New Point(0, ClientSize.Height \ 2), New Point(ClientSize.Width, ClientSize.Height \ 2))

            'image source
            Using srcFont As Font = New Font(Me.Font.FontFamily, 1.25F + CSng(Math.Pow(ClientRectangle.Width, 0.27)))
                ' The note sits at the bottom right with a 16 pixel margin; its font grows slowly
                ' with width, about 6.6 at 480 pixels and 9.0 at 1920.
                Dim textSize = grfx.MeasureString(m_Source, srcFont)
                Using srcBrush As New SolidBrush(Color.FromArgb(10, 10, 50))
                    grfx.DrawString(m_Source,
                                    srcFont,
                                    srcBrush,
                                    New Point(ClientRectangle.Width - CInt(Math.Ceiling(textSize.Width)) - 16, ClientRectangle.Height - CInt(textSize.Height)))
                End Using

            End Using

        End Using

        'the desired GC (or geodesic in general) can ever be shown only between
        'its defined turn around points; if the flight is done in many legs,
        'or the distance ist great thus a hell fire curve may appear, then large
        'light blue dead lines are printed
        If m_Route.Count > 0 Then

            'we need not to mirror the GCTrack at the horizontal axis, because
            'if going west from -190° to 190 (=170°), the m_Route(j).Postion is 170° or 3.0PI
            'that is, the mapping is running automatically from the left to the right image
            ReDim m_RoutePoints(0 To m_Route.Count - 1)
            For k = 0 To m_Route.Count - 1
                ' A positive longitude difference from m_MidLon is drawn left of centre. Latitude
                ' uses the same pixels per radian as longitude, so ±π/2 reaches the top and bottom
                ' edge only when the client area is twice as wide as high.
                m_RoutePoints(k) = New System.Drawing.PointF(CSng(ClientRectangle.Width / 2 - (CalcDeltaLon(m_Route(k).Position.Lon, m_MidLon) * degLon)),
                                                            CSng((ClientRectangle.Height / 2) - (m_Route(k).Position.Lat * degLon)))
            Next k

            Using routePen = New Pen(Color.Red, 1.25F + zoomFactor)

                'the ajustable arrow cap needs not to be disposed in order
                'to avoid unhandled exception, when it pointing at the same location
                Dim startCap As Single = 0
                Dim arrowCap As CustomLineCap = New AdjustableArrowCap(3, 3, isFilled:=True)
                arrowCap.WidthScale = zoomFactor
                routePen.StartCap = LineCap.Round
                routePen.CustomEndCap = arrowCap
                grfx.DrawCurve(routePen, m_RoutePoints, startCap)

            End Using

        End If

        grfx = Nothing

    End Sub

    'this is a hack - the user must not minimize nor maximize the form
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        ' This message is never passed to the base, so the default maximize handling never runs;
        ' each such message toggles between the screen-fitting size and the saved size.
        If m.Msg = &HA3 Then
            'user has pressed or double clicked the MaximizeButton
            If m_IsMaximized Then
                'show size grip
                FormBorderStyle = FormBorderStyle.SizableToolWindow
                SizeGrip.Show()
                'set the old size and location
                Size = m_OldSize
                Location = m_OldLocation
                m_OldWidth = ClientRectangle.Width
                m_OldHeight = ClientRectangle.Height
                m_IsMaximized = False
            Else
                'save size and location
                m_OldSize = Size
                m_OldLocation = Location

                'get the screen size
                Dim dispSize As New Size(My.Forms.AppMainForm.DisplaySize.Width, My.Forms.AppMainForm.DisplaySize.Height)

                'calculate the maximized form size
                Dim maxFormSize = New Size()
                ' The form is fitted to the screen on one side first and, if the other side then
                ' overflows, on the other. Example with ratio 2.0 and frames 16 and 39 on a 1920 x
                ' 1080 display: width (1080 - 39) * 2 + 16 = 2098 is too wide, so width becomes
                ' 1920 and height (1920 - 16) / 2 + 39 = 991.
                If dispSize.Width > dispSize.Height Then
                    maxFormSize.Height = dispSize.Height
                    'subtract the frame and add a minor parameter to the right as well
                    maxFormSize.Width = CInt((dispSize.Height - m_VerFrame) * m_WorldMapRatio) + m_HorFrame
                    If maxFormSize.Width > dispSize.Width Then
                        maxFormSize.Width = dispSize.Width
                        'subtract the frame and add a minor parameter to the right as well
                        maxFormSize.Height = CInt((dispSize.Width - m_HorFrame) / m_WorldMapRatio) + m_VerFrame
                    End If
                Else
                    maxFormSize.Width = dispSize.Width
                    'subtract the frame and add a minor parameter to the right as well
                    maxFormSize.Height = CInt((dispSize.Width - m_HorFrame) / m_WorldMapRatio) + m_VerFrame
                    If maxFormSize.Height > dispSize.Height Then
                        maxFormSize.Height = dispSize.Height
                        'subtract the frame and add a minor parameter to the right as well
                        maxFormSize.Width = CInt((dispSize.Height - m_VerFrame) * m_WorldMapRatio) + m_HorFrame
                    End If
                End If

                'set new size
                Size = maxFormSize
                Location = New Point((dispSize.Width - Width) \ 2, (dispSize.Height - Height) \ 2)

                'initialize client rect
                ' retrieval of client rect after resize is best done  here, not in OnResizeBegin(),
                ' because OnResizeBegin() will not be called, if user resizes via handle and arrow keys
                ' thus an inconsistent state may be created
                m_OldWidth = ClientRectangle.Width
                m_OldHeight = ClientRectangle.Height

                'hide size grip
                FormBorderStyle = FormBorderStyle.FixedToolWindow
                SizeGrip.Hide()
                m_IsMaximized = True

            End If
        Else
            MyBase.DefWndProc(m)
        End If

    End Sub

    Private Sub AddDummyPoints()
        'Find out if there are two track points which differ from their COG more than 90°(PI)
        'add two dummy points to avoid curvature in displayed route.

        For j = 1 To m_Route.Count - 1
            ' Only an exact half-turn between consecutive courses counts, which is a route
            ' crossing a pole. The two points inserted at latitude ±π/2 make the drawn curve run
            ' along the top or bottom edge instead of bending across the map.
            If Math.Abs(m_Route(j).COG2NextWaypoint - m_Route(j - 1).COG2NextWaypoint) = Math.PI Then
                ' A previous course of exactly 0.0 selects the north pole; any other course
                ' selects the south pole.
                Dim hemiSphere As Integer = If(m_Route(j - 1).COG2NextWaypoint = 0.0, 1, -1)
                m_Route.Insert(j, New Waypoint("Dummy",
                                            Waypoint.TypeOfWaypoint.RoutePoint,
                                            New Position(hemiSphere * (Math.PI / 2), m_Route(j - 1).Position.Lon), ""))
                ' After the first insert, index j + 1 holds the original point j, so the second
                ' dummy takes the longitude of the point after the pole.
                m_Route.Insert(j + 1, New Waypoint("Dummy",
                                            Waypoint.TypeOfWaypoint.RoutePoint,
                                            New Position(hemiSphere * (Math.PI / 2), m_Route(j + 1).Position.Lon), ""))
                ' Only the first pole crossing is handled. Returning here also stops iterating a
                ' list that was just grown.
                Return
            End If
        Next

    End Sub

    Private Shared Function CalcMidLon(LonStart As Double, LonDest As Double) As Double

        'Calculates the mid longitude in order to display
        'the equirectangular world map right handed.

        Dim dLon = CalcDeltaLon(LonStart, LonDest)
        ' The start plus half the short delta is wrapped back into -π..π. Example: 170° and -170°
        ' give a middle of 180°.
        Dim midLon As Double = LonStart + dLon / 2
        If midLon > Math.PI Then
            midLon -= (2 * Math.PI)
        ElseIf midLon < -Math.PI Then
            midLon += (2 * Math.PI)
        End If

        Return midLon

    End Function

    Private Shared Function CalcDeltaLon(LonStart As Double, LonDest As Double) As Double

        'Calculates the shortest longitude between two locations.

        Dim lonA = LonStart
        Dim lonB = LonDest

        ' Both longitudes are moved into 0..2π before subtracting, so the result, after wrapping
        ' into -π..π, is the short way round. Example: 170° to -170° gives 20° east, not 340°
        ' west.
        If lonA < 0.0 Then lonA += 2 * Math.PI
        If lonB < 0.0 Then lonB += 2 * Math.PI

        Dim result As Double = lonB - lonA

        If result > Math.PI Then
            result -= (2 * Math.PI)
        ElseIf result < -Math.PI Then
            result += (2 * Math.PI)
        End If

        Return result
    End Function

    Private Sub CreateBackground(MidLon As Double)
        'Calculate the new start coordinate for drawing

        Dim worldMap = My.Resources.Weltkarte
        Dim bmp = New Bitmap(worldMap.Width, worldMap.Height)
        Dim degLon As Double = bmp.Width / (2 * Math.PI)

        Using g As Graphics = Graphics.FromImage(bmp)
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.SmoothingMode = SmoothingMode.HighQuality
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            ' With a zero middle longitude the image is copied unchanged.
            If MidLon = 0.0 Then
                g.DrawImage(worldMap, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Else
                Dim srcX As Integer
                Dim destW As Integer
                Dim destX As Integer

                Dim centerLon As Double = MidLon
                If m_MidLon < 0L Then centerLon += 2 * Math.PI

                'left part of the source image to the right of the destination
                srcX = 0  'start source x coordinate
                ' The map is cut at the column of centerLon and its two parts swapped. Example:
                ' width 1000 and MidLon π/2 give destW 250, so source columns 0..250 go to
                ' 750..1000 and 250..1000 go to 0..750.
                destW = CInt(centerLon * degLon) 'end source x coordinate
                destX = bmp.Width - destW 'destination x coordinate

                g.DrawImage(worldMap,
                            New Rectangle(destX, 0, destW, bmp.Height),
                            New Rectangle(srcX, 0, destW, bmp.Height),
                            GraphicsUnit.Pixel)

                'now the right part of the source image to the left of the destination
                srcX = destW
                destW = bmp.Width - srcX
                destX = 0

                g.DrawImage(worldMap,
                            New Rectangle(destX, 0, destW, bmp.Height),
                            New Rectangle(srcX, 0, destW, bmp.Height),
                            GraphicsUnit.Pixel)
            End If

        End Using
        worldMap.Dispose()

        'assign object to Form.BackgroundImage
        Dim oldBackground = BackgroundImage
        BackgroundImage = bmp
        If oldBackground IsNot Nothing Then oldBackground.Dispose()

    End Sub

    Private Sub SetCaption()
        Text = My.Resources.GCS

        With m_Master
            ' Blank departure or destination names are left out of the caption.
            If Not String.IsNullOrWhiteSpace(.grpDeparture.Text) Then
                Text &= " " & My.Resources.from & " " & .grpDeparture.Text
            End If
            If Not String.IsNullOrWhiteSpace(.grpDestination.Text) Then
                Text &= " " & My.Resources.toto & " " & .grpDestination.Text
            End If
        End With

    End Sub

    Private ReadOnly m_Master As GreatEllipticForm

    Private m_Route As List(Of Waypoint)
    Private m_RoutePoints() As PointF

    Private m_MidLon As Double
    Private m_WorldMapRatio As Double

    Private m_OldWidth As Integer
    Private m_OldHeight As Integer
    Private ReadOnly m_HorFrame As Integer
    Private ReadOnly m_VerFrame As Integer

    Private m_IsMaximized As Boolean
    Private m_OldSize As Size
    Private m_OldLocation As Point

    Private ReadOnly m_Source As String

End Class
