' Draws an interactive chart of the sky above the observer for an entered latitude, longitude,
' date and time. It also lets the user click objects for details, rotate the view, drag a sector
' cross and animate time. btnOK_Click computes horizontal positions into m_ListOfConstElements as
' unit-disk coordinates, along with the ecliptic points and the Milky Way outline.
' lblStarPlot_Paint maps these to pixels for the current orientation and rebuilds each drawn
' object's hit Region, which lblStarPlot_Click tests to fill m_ListOfHits and the info box. The
' animation timer advances the input time and calls btnOK_Click, while any manual edit of an input
' calls ClearDisplay so stale results are not shown.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class StarPlotForm

#Region "Fields"

    ''' <summary>
    ''' Base window title; Paint resets the title to this before appending the calculated time, so
    ''' the time text never accumulates.
    ''' </summary>
    Private ReadOnly m_DefaultHeader As String = My.Resources.StarChart

    ''' <summary>
    ''' One context menu shared by both coordinate boxes; its copy and paste events are handled
    ''' below.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)

    ''' <summary>
    ''' Stays Nothing until btnOK_Click succeeds and is reset by ClearDisplay; Paint adds the time
    ''' to the title only when it is set.
    ''' </summary>
    Private m_AstroDateAndTime As AstroDateAndTime
    ''' <summary>
    ''' Set while AddDrawingElement processes the Moon and read in the same call to orient the
    ''' Moon's illuminated side.
    ''' </summary>
    Private m_ParallacticAngleMoon As Double
    ''' <summary>
    ''' Backing store for SunVisibility; holds a SunStatus ordinal from 0 to 4 that indexes the
    ''' three color arrays.
    ''' </summary>
    Private m_Twilight As Integer

    ''' <summary>
    ''' One entry per visible constellation or body, rebuilt by btnOK_Click; Paint updates each
    ''' point's pixel position and hit Region.
    ''' </summary>
    Private ReadOnly m_ListOfConstElements As New List(Of ConstElement)
    ''' <summary>
    ''' Distinct objects under the last click; m_BrowseIndex picks the one shown in the info box and
    ''' marked on the chart.
    ''' </summary>
    Private ReadOnly m_ListOfHits As New List(Of HitPoint)
    Private m_PointsOfEcliptic As New List(Of Ecliptic.EclipticPoint)
    ''' <summary>
    ''' Replaced on every calculation and the previous path disposed; ClearDisplay only resets it,
    ''' so the field always holds a live object.
    ''' </summary>
    Private m_PathOfMilkyway As New GraphicsPath
    Private m_BrowseIndex As Integer

    ''' <summary>
    ''' Angle in radians measured clockwise from the top of the chart, set by dragging the cross in
    ''' lblStarPlot_MouseMove.
    ''' </summary>
    Private m_SectorCrossAngle As Double
    ''' <summary>
    ''' Area returned by DrawSectorCross during Paint and used for mouse hit-testing; Nothing while
    ''' the cross is hidden.
    ''' </summary>
    Private m_SectorCrossRegion As Region
    ''' <summary>
    ''' True only while a drag started inside the cross and has not left the disk.
    ''' </summary>
    Private m_SectorCrossIsSeleceted As Boolean

    Private ReadOnly m_FillColorSun As Color = Color.FromArgb(255, 247, 100)
    Private ReadOnly m_BorderColorSun As Color = Color.FromArgb(198, 188, 0)

    Private ReadOnly m_FillColorIllumMoon As Color = Color.FromArgb(245, 245, 235)
    Private ReadOnly m_FillColorDarkMoon As Color = Color.FromArgb(160, 160, 150)

    Private ReadOnly m_FillColorPlanet As Color = Color.FromArgb(236, 0, 71)
    Private ReadOnly m_BorderColorPlanet As Color = Color.FromArgb(162, 0, 49)

    Private ReadOnly m_FillColorNavStar As Color = Color.FromArgb(191, 0, 191)
    Private ReadOnly m_BorderColorNavStar As Color = Color.FromArgb(199, 21, 133)

    Private ReadOnly m_FillColorStar As Color = Color.FromArgb(255, 232, 0)
    Private ReadOnly m_BorderColorStar As Color = Color.FromArgb(218, 165, 32)

    ''' <summary>
    ''' Each array has five entries indexed by SunVisibility, from Night (0) to Day (4): grid and
    ''' constellation line color, disk gradient center, and disk rim.
    ''' </summary>
    Private ReadOnly m_LineColor As Color() = {Color.FromArgb(102, 102, 102), Color.FromArgb(102, 102, 102), Color.FromArgb(102, 102, 102), Color.FromArgb(90, 137, 173), Color.FromArgb(0, 53, 94)}
    Private ReadOnly m_CenterColor As Color() = {Color.FromArgb(0, 0, 0), Color.FromArgb(6, 6, 75), Color.FromArgb(13, 13, 101), Color.FromArgb(43, 43, 153), Color.FromArgb(178, 212, 239)}
    Private ReadOnly m_SurroundColor As Color() = {Color.FromArgb(76, 76, 84), Color.FromArgb(28, 28, 121), Color.FromArgb(67, 67, 159), Color.FromArgb(104, 104, 186), Color.FromArgb(88, 148, 194)}

    ''' <summary>
    ''' Form size minus label size, measured once in OnLoad; resizing and pseudo-maximizing use
    ''' these to keep the label square.
    ''' </summary>
    Private m_WidthConstant As Integer
    Private m_HeightConstant As Integer
    ''' <summary>
    ''' Height after the last resize; OnResizeEnd compares against it to tell whether the user
    ''' dragged the height or the width.
    ''' </summary>
    Private m_OldHeight As Integer

    ''' <summary>
    ''' Pixel center of the disk, set at the start of every Paint; because the label is square,
    ''' m_OffsetX is also the disk radius used by the mouse handlers.
    ''' </summary>
    Private m_OffsetX As Single
    Private m_OffsetY As Single
    ''' <summary>
    ''' Chart rotation in radians; 0 puts north at the top.
    ''' </summary>
    Private m_StarPlotOrientation As Single

    ''' <summary>
    ''' Corner labels in the order they are placed at top-left, bottom-left, bottom-right and
    ''' top-right, starting at m_PicBoxDirectionStartIndex.
    ''' </summary>
    Private ReadOnly m_PicBoxDirection As String() = {My.Resources.NE, My.Resources.SE, My.Resources.SW, My.Resources.NW}
    Private m_PicBoxDirectionStartIndex As Integer

    ''' <summary>
    ''' True during an interactive resize; Paint returns at once and the stretched snapshot from
    ''' OnResizeBegin is shown instead.
    ''' </summary>
    Private m_LabelIsRezising As Boolean = False
    Private m_AnimationIsRunning As Boolean = False
    Private m_IsMaximized As Boolean

    Private m_OldSize As Size
    Private m_OldLocation As Point
    Private m_StartDate As Date

    ''' <summary>
    ''' Latest instant the animation may reach; it matches the upper bound given to mtxtDatum in
    ''' OnLoad.
    ''' </summary>
    Private ReadOnly m_AnimationLimit As Date = New Date(2049, 12, 31, 23, 59, 0)
    ''' <summary>
    ''' A 40 ms tick is about 25 frames per second, and each tick advances the chart one minute.
    ''' </summary>
    Private WithEvents m_Timer As New Timer With {.Interval = 40}
    ''' <summary>
    ''' Single generator handed to every DrawRegularStar call.
    ''' </summary>
    Private ReadOnly m_Random As New Random

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Pixel radii used both for symbols and for their circular hit areas; Planet and NavStar share
    ''' the value 4.
    ''' </summary>
    Private Enum Radius
        Star = 3
        NavStar = 4
        Planet = 4
        SunMoon = 6
    End Enum

    ''' <summary>
    ''' The ordinals double as indices into the color arrays; AddDrawingElement chooses the value
    ''' from the Sun's altitude.
    ''' </summary>
    Private Enum SunStatus
        Night
        AstroTwilight
        NauticTwilight
        CivilTwilight
        Day
    End Enum

#End Region

#Region "Classes"

    ''' <summary>
    ''' A constellation, or a single body, with its points in drawing order.
    ''' </summary>
    Private Class ConstElement
        Public ConstName As String
        Public ConstPoints As List(Of ConstPoint)
    End Class

    ''' <summary>
    ''' X and Y are unit-disk coordinates (0 at the zenith, 1 on the horizon), PlotPoint is their
    ''' pixel position for the current orientation, and Region is the clickable area from the last
    ''' Paint. NoNJ is negative for bodies, 0 for plain stars and positive for numbered navigation
    ''' stars.
    ''' </summary>
    Private Class ConstPoint
        Public NoNJ As Integer
        Public StarName As String
        Public FullGreekName As String
        Public MagStr As String
        Public Phase As Double
        Public PhaseStr As String
        Public IllumAngleSun As Double
        Public HeightStr As String
        Public AzimuthStr As String
        Public Visibility As Boolean
        Public DrawInstruction As Constellation.DrawInstruction
        Public X As Single
        Public Y As Single
        Public PlotPoint As PointF
        Public Region As Region
    End Class

    ''' <summary>
    ''' Copy of a clicked point's display strings and unit-disk position, so the marker can be
    ''' redrawn after the chart is rotated.
    ''' </summary>
    Private Class HitPoint
        Implements IEquatable(Of HitPoint)

        Public ConstName As String
        Public NoNJ As Integer
        Public StarName As String
        Public GreekName As String
        Public PhaseStr As String
        Public MagStr As String
        Public AzimuthStr As String
        Public HeightStr As String
        Public X As Single
        Public Y As Single

        ''' <summary>
        ''' Equality uses only ConstName, StarName and GreekName. List.Contains in lblStarPlot_Click
        ''' therefore drops a star listed twice in one constellation, but keeps the same star when
        ''' it is hit in two different constellations.
        ''' </summary>
        Public Overloads Function Equals(ByVal HitPointToCompare As HitPoint) As Boolean Implements IEquatable(Of StarPlotForm.HitPoint).Equals
            Return ConstName = HitPointToCompare.ConstName AndAlso StarName = HitPointToCompare.StarName AndAlso GreekName = HitPointToCompare.GreekName
        End Function

    End Class

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        ' Both position boxes share one menu instance, so a single handler pair serves copy and
        ' paste.
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The setter also updates the twilight label; Night, Day and any other value blank it.
    ''' </summary>
    Private Property SunVisibility As Integer
        Get
            Return m_Twilight
        End Get
        Set(value As Integer)
            m_Twilight = value
            Select Case value
                Case SunStatus.AstroTwilight
                    lblTwilight.Text = My.Resources.AstroTwL
                Case SunStatus.NauticTwilight
                    lblTwilight.Text = My.Resources.NauticTwL
                Case SunStatus.CivilTwilight
                    lblTwilight.Text = My.Resources.CivilTwL
                Case Else
                    lblTwilight.Text = String.Empty
            End Select
        End Set
    End Property

#End Region

#Region "EventProcessing"

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Chrome is measured before any code changes the size; later, every size computation adds
        ' these constants back to a square label.
        m_WidthConstant = Me.Width - lblStarPlot.Width
        m_HeightConstant = Me.Height - lblStarPlot.Height
        m_OldHeight = Me.Height
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)
        rbtNorth.TabStop = False
        rbtEast.TabStop = False
        rbtSouth.TabStop = False
        rbtWest.TabStop = False

        ' If the local zone is in daylight saving now, the delta of its first adjustment rule is
        ' subtracted, so the fields start at local standard time.
        Dim DaylightSavingTimeDelta As TimeSpan

        Dim CurrentTimeZone As TimeZoneInfo = TimeZoneInfo.Local
        If CurrentTimeZone.IsDaylightSavingTime(Date.Now) Then
            DaylightSavingTimeDelta = CurrentTimeZone.GetAdjustmentRules()(0).DaylightDelta
        Else
            DaylightSavingTimeDelta = TimeSpan.Zero
        End If

        With mtxtDatum
            .Date = Date.Now.Subtract(DaylightSavingTimeDelta)
            ' Dates are limited to this range, and the animation limit uses the same upper bound.
            .MinValue = New Date(1970, 1, 2)
            .MaxValue = New Date(2049, 12, 31)
            .ErrorProviderAlignLeft = True
            .Select()
        End With

        mtxtZZ.TimeSpan = Date.Now.TimeOfDay.Subtract(DaylightSavingTimeDelta)
        ' Rough sky color from the clock until a calculation sets the real status: before 6 h or
        ' after 18 h is Night, otherwise Day; for example 19:30 gives 19.5 > 18, so Night.
        If mtxtZZ.TimeSpan.Value.TotalHours < 6 OrElse mtxtZZ.TimeSpan.Value.TotalHours > 18 Then
            SunVisibility = SunStatus.Night
        Else
            SunVisibility = SunStatus.Day
        End If
    End Sub

    Protected Overrides Sub OnMove(e As EventArgs)
        MyBase.OnMove(e)
        lblStarPlot.Invalidate()
    End Sub

    Protected Overrides Sub OnResizeBegin(e As EventArgs)
        MyBase.OnResizeBegin(e)
        With Me.lblStarPlot
            ' The border is removed while capturing so the snapshot has no frame. The bitmap is
            ' then stretched during the drag, while Paint skips the full redraw.
            .BorderStyle = BorderStyle.None
            Dim bmp As New Bitmap(.ClientSize.Width, .ClientSize.Height)
            .DrawToBitmap(bmp, .ClientRectangle)
            .BackgroundImage = bmp
            .BackgroundImageLayout = ImageLayout.Stretch
            .BorderStyle = BorderStyle.FixedSingle
        End With
        m_LabelIsRezising = True
    End Sub

    Protected Overrides Sub OnResizeEnd(e As EventArgs)
        MyBase.OnResizeEnd(e)

        ' The snapshot is detached before it is disposed, so the label never holds a disposed
        ' image.
        Dim OldSnapshot = lblStarPlot.BackgroundImage
        lblStarPlot.BackgroundImage = Nothing
        If OldSnapshot IsNot Nothing Then OldSnapshot.Dispose()
        m_LabelIsRezising = False

        If Me.Width > AppMainForm.DisplaySize.Width Then
            Me.Width = AppMainForm.DisplaySize.Width
        End If

        ' Keeps the label square, following whichever side was dragged. Example with constants 100
        ' and 200: dragging the height to 800 gives width 800 - 200 + 100 = 700 and a 600 by 600
        ' label.
        If Me.Height <> m_OldHeight Then
            Me.Width = Me.Height - m_HeightConstant + m_WidthConstant
            m_OldHeight = Me.Height
        Else
            Me.Height = Me.Width - m_WidthConstant + m_HeightConstant
        End If

        With lblStarPlot
            .Width = Me.Width - m_WidthConstant
            .Height = .Width
        End With

        lblStarPlot.Invalidate()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The flag is cleared and the Milky Way box unchecked before disposal. Paint tests Checked
        ' first, with AndAlso, so any repaint skips the disposed path.
        m_AnimationIsRunning = False
        chkMilkyWay.Checked = False
        m_PathOfMilkyway.Dispose()
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        m_Timer.Stop()
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Shared handler: radio buttons set the rotation and the starting corner label, while check
    ''' boxes only repaint.
    ''' </summary>
    Private Sub rbtchk_CheckedChanged(sender As Object, e As EventArgs) Handles rbtNorth.CheckedChanged, rbtWest.CheckedChanged, rbtSouth.CheckedChanged, rbtEast.CheckedChanged, chkSectorCross.CheckedChanged, chkNavStars.CheckedChanged, chkMilkyWay.CheckedChanged, chkGrid.CheckedChanged, chkEcliptic.CheckedChanged, chkConstellations.CheckedChanged
        If sender.GetType() Is GetType(RadioButton) Then
            Dim rbt = DirectCast(sender, RadioButton)
            ' Each switch of radio button raises CheckedChanged twice, and the event from the
            ' button being unchecked is ignored here along with textless buttons.
            If String.IsNullOrEmpty(rbt.Text) OrElse rbt.Checked = False Then
                Exit Sub
            End If
            Select Case rbt.Name
                Case rbtNorth.Name
                    m_StarPlotOrientation = 0.0!
                    m_PicBoxDirectionStartIndex = 0
                Case rbtEast.Name
                    ' East on top: sin = -1 and cos = 0 turn the projection into px = ox(1 + Y)
                    ' and py = oy(1 - X), so a horizon star due east (X = 1, Y = 0) lands at top
                    ' center. Index 1 puts SE at the top-left corner.
                    m_StarPlotOrientation = CSng(3.0 * Math.PI / 2.0)
                    m_PicBoxDirectionStartIndex = 1
                Case rbtSouth.Name
                    m_StarPlotOrientation = CSng(Math.PI)
                    m_PicBoxDirectionStartIndex = 2
                Case Else
                    m_StarPlotOrientation = CSng(Math.PI / 2.0)
                    m_PicBoxDirectionStartIndex = 3
            End Select
            lblStarPlot.Invalidate()
            rbt.TabStop = False
        Else
            lblStarPlot.Invalidate()
            ' Dropping the region stops a hidden cross from being grabbed or showing the hand
            ' cursor.
            If chkSectorCross.Checked = False Then
                m_SectorCrossRegion = Nothing
            End If
        End If
    End Sub

    Private Sub mtxt_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtDatum.KeyUp, mtxtZZ.KeyUp
        ' Any keystroke in an input invalidates the current chart, so it is wiped rather than
        ' shown for values no longer in the fields.
        ClearDisplay()
    End Sub

    Private Sub mtxt_KeyDownMouseWheel(sender As Object, e As EventArgs) Handles mtxtDatum.KeyDown, mtxtZZ.KeyDown, mtxtLaenge.KeyDown, mtxtBreite.KeyDown, mtxtDatum.MouseWheel, mtxtZZ.MouseWheel, mtxtLaenge.MouseWheel, mtxtBreite.MouseWheel
        ClearDisplay()
    End Sub

    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        Call AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub

    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        ' Pasted coordinates invalidate the chart, and focus then moves to the first field that is
        ' still flagged as an input error.
        Dim PositionMemory As PositionMemory = AppClipboard.Position(True)
        mtxtBreite.Lat = PositionMemory.Lat
        mtxtLaenge.Lon = PositionMemory.Lon
        ClearDisplay()
        SelectFirstEmptyMTB()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If IsInputErrorMTB() = False Then
            ' Universal time is taken from date plus time; longitude is passed so local values can
            ' be derived.
            Me.m_AstroDateAndTime = New AstroDateAndTime(mtxtDatum.Date.Value + mtxtZZ.TimeSpan.Value, mtxtLaenge.Lon.Value)
            Dim ObsLoc = New Location(m_AstroDateAndTime, mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
            m_ListOfConstElements.Clear()
            ' Constellations are added before the bodies, so bodies paint on top and come later in
            ' the hit list. Processing the Sun here also sets SunVisibility.
            Constellation.NavConstellations.ForEach(Sub(item) AddDrawingElement(ObsLoc, item))
            AppConstants.ListOfAstroPlotBodies.ForEach(Sub(item) AddDrawingElement(ObsLoc, item))
            m_PointsOfEcliptic = New Ecliptic(ObsLoc).VisiblePointsOfEcliptic
            ' The new path is stored before the old one is disposed, so the field never refers to
            ' a disposed object.
            Dim OldMilkyWayPath = m_PathOfMilkyway
            m_PathOfMilkyway = Milkyway.CalcOutline(ObsLoc)
            OldMilkyWayPath.Dispose()
            lblStarPlot.Invalidate()
        End If
    End Sub

    Private Sub btnAnimate_Click(sender As Object, e As EventArgs) Handles btnAnimate.Click
        If m_AnimationIsRunning Then
            m_Timer.Stop()
            m_AnimationIsRunning = False
            btnAnimate.Text = My.Resources.StartAnimation
            btnOK.Enabled = True
            chkSectorCross.Enabled = True
            ' The sector cross is hidden during animation, so a repaint brings it back.
            If chkSectorCross.Checked Then
                lblStarPlot.Invalidate()
            End If
        Else
            If IsInputErrorMTB() = False Then
                ' The info box and hits are cleared because FillStarInfo writes nothing while the
                ' animation runs.
                rtxtStarInfo.Clear()
                m_ListOfHits.Clear()
                btnAnimate.Text = My.Resources.StopAnimation
                btnOK.Enabled = False
                chkSectorCross.Enabled = False
                Me.m_StartDate = mtxtDatum.Date.Value + mtxtZZ.TimeSpan.Value
                m_AnimationIsRunning = True
                m_Timer.Start()
            End If
        End If
    End Sub

    Private Sub TimerEventProcessor(sender As Object, e As EventArgs) Handles m_Timer.Tick
        ' Each tick advances one minute, writes the time back into the input fields and
        ' recalculates. A disabled form or reaching the limit calls btnAnimate_Click, which takes
        ' its stop branch because the flag is still set.
        If Me.Enabled AndAlso m_StartDate < m_AnimationLimit Then
            m_StartDate = m_StartDate.AddSeconds(60)
            mtxtDatum.Date = m_StartDate.Date
            mtxtZZ.TimeSpan = m_StartDate.TimeOfDay

            btnOK_Click(sender, e)

            ' Lets paint and input messages through between ticks, so the chart redraws and the
            ' stop click is seen.
            My.Application.DoEvents()
        Else
            btnAnimate_Click(sender, New EventArgs)
        End If
    End Sub

    Private Sub lblStarPlot_Click(sender As Object, e As MouseEventArgs) Handles lblStarPlot.MouseClick
        ' A click during animation only stops it.
        If m_AnimationIsRunning Then
            btnAnimate_Click(sender, New EventArgs)
        Else
            m_ListOfHits.Clear()
            For Each StarElement In m_ListOfConstElements
                For Each StarPoint In StarElement.ConstPoints
                    ' Regions come from the last Paint and are Nothing for points never drawn,
                    ' such as invisible points or Line points.
                    If StarPoint.Region IsNot Nothing AndAlso StarPoint.Region.IsVisible(e.Location) Then
                        Dim HitPointTemp As New HitPoint With {
                            .ConstName = StarElement.ConstName,
                            .NoNJ = StarPoint.NoNJ,
                            .StarName = StarPoint.StarName,
                            .GreekName = StarPoint.FullGreekName,
                            .MagStr = StarPoint.MagStr,
                            .PhaseStr = StarPoint.PhaseStr,
                            .HeightStr = StarPoint.HeightStr,
                            .AzimuthStr = StarPoint.AzimuthStr,
                            .X = StarPoint.X,
                            .Y = StarPoint.Y
                            }
                        If Not m_ListOfHits.Contains(HitPointTemp) Then
                            m_ListOfHits.Add(HitPointTemp)
                        End If
                    End If
                Next
            Next

            ' With several hits, repeated clicks at one spot cycle through them: three hits move
            ' the index from 0 to 1, 2 and back to 0. The index carries over from the previous
            ' click before the modulo.
            Select Case m_ListOfHits.Count
                Case 0
                    rtxtStarInfo.Clear()
                    ' Repaint removes the marker of the previous selection.
                    lblStarPlot.Invalidate()
                Case 1
                    m_BrowseIndex = 0
                    FillStarInfo(m_BrowseIndex)
                Case Is > 1
                    m_BrowseIndex = (m_BrowseIndex + 1) Mod m_ListOfHits.Count
                    FillStarInfo(m_BrowseIndex)
            End Select
        End If
    End Sub

    Private Sub lblStarPlot_MouseDown(sender As Object, e As MouseEventArgs) Handles lblStarPlot.MouseDown
        ' A drag starts only when the press lands inside the cross drawn in the last Paint.
        m_SectorCrossIsSeleceted = m_SectorCrossRegion IsNot Nothing AndAlso m_SectorCrossRegion.IsVisible(e.Location)
    End Sub

    Private Sub lblStarPlot_MouseMove(sender As Object, e As MouseEventArgs) Handles lblStarPlot.MouseMove
        If m_SectorCrossIsSeleceted Then
            ' Offsets are taken from the center with y flipped so up is positive. Atan2(dx, dy) is
            ' then measured clockwise from the top; a pointer straight right of center gives pi/2.
            ' Moving beyond the radius m_OffsetX ends the drag.
            Dim dx = e.X - m_OffsetX
            Dim dy = m_OffsetY - e.Y
            If Math.Sqrt(dx ^ 2 + dy ^ 2) > m_OffsetX Then
                m_SectorCrossIsSeleceted = False
            Else
                m_SectorCrossAngle = Math.Atan2(dx, dy)
                lblStarPlot.Invalidate()
            End If
        End If
        ' Hand cursor while dragging or when hovering over the cross.
        If m_SectorCrossIsSeleceted OrElse m_SectorCrossRegion IsNot Nothing AndAlso m_SectorCrossRegion.IsVisible(e.Location) Then
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub lblStarPlot_MouseUp(sender As Object, e As MouseEventArgs) Handles lblStarPlot.MouseUp
        m_SectorCrossIsSeleceted = False
    End Sub

    Private Sub lblStarPlot_Paint(sender As Object, e As PaintEventArgs) Handles lblStarPlot.Paint
        If m_LabelIsRezising = True Then
            Exit Sub
        End If

        Me.Text = m_DefaultHeader
        If m_AstroDateAndTime IsNot Nothing Then
            Me.Text &= " " & My.Resources.at & " " & Me.m_AstroDateAndTime.UTStr & "  -  " & My.Resources.TD & " = " & Me.m_AstroDateAndTime.ZUStr
        End If

        With e.Graphics
            .PixelOffsetMode = PixelOffsetMode.Half
            .SmoothingMode = SmoothingMode.HighQuality
            .InterpolationMode = InterpolationMode.NearestNeighbor
            .TextRenderingHint = TextRenderingHint.AntiAlias
        End With

        Dim x0 As Integer = 0
        Dim y0 As Integer = 0
        ' Width and height minus 1 keep the ellipse outline inside the client area.
        Dim EllipseRect As New Rectangle(x0, y0, lblStarPlot.ClientRectangle.Width - 1, lblStarPlot.ClientRectangle.Height - 1)

        m_OffsetX = CSng(EllipseRect.X + EllipseRect.Width / 2)
        m_OffsetY = CSng(EllipseRect.Y + EllipseRect.Height / 2)

        Dim EllipsePath As New GraphicsPath
        EllipsePath.AddEllipse(EllipseRect)

        ' Diagonals span the whole label; the disk fill then covers the middle, leaving them
        ' visible only in the corners beside the labels.
        With lblStarPlot.ClientRectangle
            e.Graphics.DrawLine(SystemPens.ControlDarkDark, .X, .Y, .Width, .Height)
            e.Graphics.DrawLine(SystemPens.ControlDarkDark, .X, .Height - 1, .Width - 1, .Y)
        End With

        ' The gradient runs from center to rim color for the current sun status. A disabled form
        ' uses grayscale and the Night rim, and FocusScales 0.84 keeps the center color over the
        ' inner 84 %.
        Using gPathEllipseGradientBrush As New PathGradientBrush(EllipsePath)
            With gPathEllipseGradientBrush
                .CenterColor = m_CenterColor(SunVisibility)
                .SurroundColors = {m_SurroundColor(SunVisibility)}
                If Not Me.Enabled Then
                    .CenterColor = .CenterColor.ToBlackAndWhite
                    .SurroundColors = {m_SurroundColor(SunStatus.Night).ToBlackAndWhite()}
                End If
                .CenterPoint = New PointF(CSng(EllipseRect.Width / 2), CSng(EllipseRect.Height / 2))
                .FocusScales = New PointF(0.84, 0.84)
            End With
            e.Graphics.FillEllipse(gPathEllipseGradientBrush, EllipseRect)
        End Using
        e.Graphics.DrawEllipse(SystemPens.ControlDarkDark, EllipseRect)

        ' The font grows with the label: 400 px gives 12 pt and 800 px gives 12 * 1.2 = 14.4 pt.
        Dim myFont As New Font("Segoe UI", 12 * (1.0! + (lblStarPlot.Width - 400) / 2000.0!), FontStyle.Bold, GraphicsUnit.Point)
        Dim CenterStrFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' Corner anchors sit at 20 % and 180 % of the radius; m_OffsetX serves both axes because
        ' the label is square.
        Dim CardinalPoints = New PointF() {New PointF(m_OffsetX * 0.2!, m_OffsetX * 0.2!),
                                            New PointF(m_OffsetX * 0.2!, m_OffsetX * 1.8!),
                                            New PointF(m_OffsetX * 1.8!, m_OffsetX * 1.8!),
                                            New PointF(m_OffsetX * 1.8!, m_OffsetX * 0.2!)}

        For i = 0 To 3
            Using mySolidBrush As New SolidBrush(SystemColors.ControlDarkDark)
                Dim Cardinal = m_PicBoxDirection(m_PicBoxDirectionStartIndex)
                ' The index advances four times modulo four, so it ends where it began and the
                ' next Paint starts with the same corner label.
                m_PicBoxDirectionStartIndex = (m_PicBoxDirectionStartIndex + 1) Mod m_PicBoxDirection.Length

                Dim szFString = e.Graphics.MeasureString(Cardinal, myFont)
                Dim sfWidth = CInt(Math.Ceiling(szFString.Width))
                Dim sfHeight = CInt(Math.Ceiling(szFString.Height))
                ' The text box is centered on the anchor and filled with the back color, so the
                ' diagonals do not run through the text.
                Dim rect As New RectangleF(CardinalPoints(i).X - sfWidth \ 2, CardinalPoints(i).Y - sfHeight \ 2, sfWidth, sfHeight)
                Using BackBrush As New SolidBrush(lblStarPlot.BackColor)
                    e.Graphics.FillRectangle(BackBrush, rect)
                End Using
                e.Graphics.DrawString(Cardinal, myFont, mySolidBrush, rect)
            End Using
        Next
        myFont.Dispose()

        ' Clipping is applied after the corner labels, so everything drawn afterwards stays inside
        ' the disk.
        e.Graphics.Clip = New Region(EllipsePath)

        ' Four lines through the center at 45° steps, plus circles at one and two thirds of the
        ' radius. With dr = 1 - h/90°, those circles mark altitudes 60° and 30°.
        If chkGrid.Checked Then
            With e.Graphics
                Using gPen As New Pen(m_LineColor(SunVisibility))
                    gPen.DashStyle = Drawing2D.DashStyle.Dash
                    For i = 1 To 4
                        Dim Arc = CDbl(i) * 45.0 / (180.0 / Math.PI)
                        Dim x = CSng(Math.Sin(Arc))
                        Dim y = CSng(Math.Cos(Arc))
                        .DrawLine(gPen, New PointF(m_OffsetX * (1 + x), m_OffsetY * (1 - y)),
                                  New PointF(m_OffsetX * (1 - x), m_OffsetY * (1 + y)))
                    Next
                    For j = 1 To 2
                        Dim r = CSng(j) * m_OffsetX / 3.0!
                        .DrawEllipse(gPen, New RectangleF(m_OffsetX - r, m_OffsetY - r, r * 2 - 1, r * 2 - 1))
                    Next
                End Using
            End With
        End If

        ' Projection used for every object: px = ox(1 - X cos - Y sin) and py = oy(1 + X sin - Y
        ' cos). With north up this is ox(1 - X), oy(1 - Y), so north is at the top and east (X =
        ' 1) at the left edge.
        Dim Sin As Single = Math.Sin(m_StarPlotOrientation)
        Dim Cos As Single = Math.Cos(m_StarPlotOrientation)

        ' Outline points are mapped to pixels, and the original path types are reused so figure
        ' starts and closures are kept.
        If chkMilkyWay.Checked AndAlso m_PathOfMilkyway.PointCount > 0 Then
            Dim points(m_PathOfMilkyway.PointCount - 1) As PointF
            Dim index As Integer = 0
            For Each myPoint In m_PathOfMilkyway.PathData.Points
                points(index).X = m_OffsetX * (1 - myPoint.X * Cos - myPoint.Y * Sin)
                points(index).Y = m_OffsetY * (1 + myPoint.X * Sin - myPoint.Y * Cos)
                index += 1
            Next
            Dim NewPath As New GraphicsPath(points, m_PathOfMilkyway.PathTypes)
            With e.Graphics
                Dim ColorOfMilkyWay As Color
                ' Gray by day, otherwise the star fill color; alpha 66 keeps the band translucent
                ' over the stars' background.
                If SunVisibility = SunStatus.Day Then
                    ColorOfMilkyWay = Color.FromArgb(66, Color.Gray)
                Else
                    ColorOfMilkyWay = Color.FromArgb(66, m_FillColorStar)
                End If
                If Not Me.Enabled Then
                    ColorOfMilkyWay = ColorOfMilkyWay.ToBlackAndWhite()
                End If
                Using MilkyWayBrush As New SolidBrush(ColorOfMilkyWay)
                    .FillPath(MilkyWayBrush, NewPath)
                End Using
            End With
            NewPath.Dispose()
        End If

        ' A dashed spline through the visible ecliptic points, mapped with the same projection.
        If chkEcliptic.Checked AndAlso m_PointsOfEcliptic.Count > 0 Then
            Dim index As Integer = 0
            Dim PointsArray(m_PointsOfEcliptic.Count - 1) As PointF
            For Each myPoint In m_PointsOfEcliptic
                PointsArray(index).X = m_OffsetX * (1 - myPoint.X * Cos - myPoint.Y * Sin)
                PointsArray(index).Y = m_OffsetY * (1 + myPoint.X * Sin - myPoint.Y * Cos)
                index += 1
            Next
            With e.Graphics
                Dim EclipticColor As Color = Color.Magenta
                If Not Me.Enabled Then
                    EclipticColor = EclipticColor.ToBlackAndWhite()
                End If
                Using EclipticPen As New Pen(EclipticColor)
                    EclipticPen.DashStyle = Drawing2D.DashStyle.Dash
                    .DrawCurve(EclipticPen, PointsArray)
                End Using
            End With
        End If

        ' Every point's PlotPoint is refreshed on each paint, even with constellation lines
        ' hidden, because symbols and regions use it. The previous point's instruction decides the
        ' segment: Line joins it to the current point, and anything else starts a new figure.
        Dim GraphicsPath As New GraphicsPath
        For Each StarElement In m_ListOfConstElements
            For Each StarPoint In StarElement.ConstPoints
                StarPoint.PlotPoint.X = m_OffsetX * (1 - StarPoint.X * Cos - StarPoint.Y * Sin)
                StarPoint.PlotPoint.Y = m_OffsetY * (1 + StarPoint.X * Sin - StarPoint.Y * Cos)
            Next
            If StarElement.ConstPoints.Count > 1 Then
                GraphicsPath.StartFigure()
                For i = 1 To StarElement.ConstPoints.Count - 1
                    Select Case StarElement.ConstPoints(i - 1).DrawInstruction
                        Case Constellation.DrawInstruction.Line
                            GraphicsPath.AddLine(StarElement.ConstPoints(i - 1).PlotPoint, StarElement.ConstPoints(i).PlotPoint)
                        Case Else
                            GraphicsPath.StartFigure()
                    End Select
                Next
            End If
        Next

        If chkConstellations.Checked Then
            Dim LinePen As Pen
            If Me.Enabled Then
                LinePen = New Pen(m_LineColor(SunVisibility))
            Else
                LinePen = New Pen(m_LineColor(SunVisibility).ToBlackAndWhite)
            End If
            If GraphicsPath.PointCount > 0 Then
                e.Graphics.DrawPath(LinePen, GraphicsPath)
            End If
            LinePen.Dispose()
        End If

        For Each StarElement In m_ListOfConstElements
            For Each StarPoint In StarElement.ConstPoints
                Dim RegionPath As New GraphicsPath
                ' Only visible points whose instruction is not Line get a symbol and a fresh hit
                ' region; the old region is disposed before it is replaced.
                If StarPoint.Visibility AndAlso StarPoint.DrawInstruction <> Constellation.DrawInstruction.Line Then
                    Dim PointRadius As Integer
                    ' Negative NoNJ means a body, chosen by name; 0 means a plain star; positive
                    ' means a navigation star, highlighted only when chkNavStars is checked.
                    Select Case StarPoint.NoNJ
                        Case Is < 0
                            Select Case StarElement.ConstName
                                Case AppConstants.Sun
                                    PointRadius = CInt(Radius.SunMoon)
                                    GraphicsExtension.DrawCircle(e.Graphics, StarPoint.PlotPoint, PointRadius, m_BorderColorSun, m_FillColorSun, Not Me.Enabled)
                                Case AppConstants.Moon
                                    PointRadius = CInt(Radius.SunMoon)
                                    ' The orientation is added to the Moon's lit-side angle so its
                                    ' shading rotates with the chart.
                                    GraphicsExtension.DrawMoon(e.Graphics, StarPoint.PlotPoint, PointRadius, Nothing, m_FillColorIllumMoon, m_FillColorDarkMoon, StarPoint.Phase, StarPoint.IllumAngleSun + m_StarPlotOrientation, Not Me.Enabled)
                                Case Else
                                    PointRadius = CInt(Radius.Planet)
                                    GraphicsExtension.DrawCircle(e.Graphics, StarPoint.PlotPoint, PointRadius, m_BorderColorPlanet, m_FillColorPlanet, Not Me.Enabled)
                            End Select
                        Case 0
                            PointRadius = CInt(Radius.Star)
                            GraphicsExtension.DrawRegularStar(e.Graphics, StarPoint.PlotPoint, PointRadius, 5, 2, m_Random, m_BorderColorStar, m_FillColorStar, Not Me.Enabled)
                        Case Else
                            If chkNavStars.Checked Then
                                PointRadius = CInt(Radius.NavStar)
                                GraphicsExtension.DrawRegularStar(e.Graphics, StarPoint.PlotPoint, PointRadius, 5, 2, m_Random, m_BorderColorNavStar, m_FillColorNavStar, Not Me.Enabled)
                            Else
                                PointRadius = CInt(Radius.Star)
                                GraphicsExtension.DrawRegularStar(e.Graphics, StarPoint.PlotPoint, PointRadius, 5, 2, m_Random, m_BorderColorStar, m_FillColorStar, Not Me.Enabled)
                            End If
                    End Select
                    ' The hit area is a circle with the same radius as the symbol.
                    RegionPath.AddEllipse(CSng(StarPoint.PlotPoint.X - PointRadius), CSng(StarPoint.PlotPoint.Y - PointRadius), CSng(PointRadius * 2), CSng(PointRadius * 2))
                    If StarPoint.Region IsNot Nothing Then StarPoint.Region.Dispose()
                    StarPoint.Region = New Region(RegionPath)
                End If
                RegionPath.Dispose()
            Next
        Next

        If m_ListOfHits.Count <> 0 Then
            Dim HitPointRadius As Integer
            ' Bodies have ConstName equal to their name, so the marker radius follows the object
            ' type. The position is recomputed from X and Y so the marker follows rotation, and
            ' the ring is drawn 5 px wider than the symbol.
            Select Case m_ListOfHits(m_BrowseIndex).ConstName
                Case AppConstants.Sun, AppConstants.Moon
                    HitPointRadius = CInt(Radius.SunMoon)
                Case AppConstants.Venus, AppConstants.Mars, AppConstants.Jupiter, AppConstants.Saturn
                    HitPointRadius = CInt(Radius.Planet)
                Case Else
                    HitPointRadius = CInt(Radius.Star)
            End Select
            Dim TagPoint As New PointF(m_OffsetX * (1 - m_ListOfHits(m_BrowseIndex).X * Cos - m_ListOfHits(m_BrowseIndex).Y * Sin), m_OffsetY * (1 + m_ListOfHits(m_BrowseIndex).X * Sin - m_ListOfHits(m_BrowseIndex).Y * Cos))
            GraphicsExtension.MarkObject(e.Graphics, TagPoint, HitPointRadius + 5, Not Me.Enabled)
        End If

        If chkSectorCross.Checked AndAlso m_AnimationIsRunning = False AndAlso m_ListOfConstElements.Count > 0 Then
            ' Shown only when idle and a chart exists; the returned region drives dragging and the
            ' cursor.
            m_SectorCrossRegion = GraphicsExtension.DrawSectorCross(e.Graphics, m_SectorCrossAngle, New PointF(m_OffsetX, m_OffsetY), Not Me.Enabled)
        End If

    End Sub

    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        ' A caption double-click toggles a pseudo-maximize that keeps the label square; all other
        ' messages go to the base handler and then BringMeToFront.
        If m.Msg = &HA3 Then 'WM_NCLBUTTONDBLCLK
            If m_IsMaximized Then
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                SizeGrip.Show()
                Me.Size = m_OldSize
                Me.Location = m_OldLocation
                m_IsMaximized = False
            Else
                m_OldSize = Me.Size
                m_OldLocation = Me.Location
                ' Finds the largest size with a square label that fits the display. Example: a
                ' 1920 by 1080 display with constants 100 and 200 gives height 1080 and width 1080
                ' - 200 + 100 = 980, placed at ((1920 - 980) \ 2, 0) = (470, 0).
                Dim DisplaySize As New Size(AppMainForm.DisplaySize.Width, AppMainForm.DisplaySize.Height)
                Dim NewSize As New Size()
                If DisplaySize.Width > DisplaySize.Height Then
                    NewSize.Height = DisplaySize.Height
                    NewSize.Width = NewSize.Height - m_HeightConstant + m_WidthConstant
                    If NewSize.Width > DisplaySize.Width Then
                        NewSize.Width = DisplaySize.Width
                        NewSize.Height = NewSize.Width - m_WidthConstant + m_HeightConstant
                    End If
                Else
                    NewSize.Width = DisplaySize.Width
                    NewSize.Height = NewSize.Width - m_WidthConstant + m_HeightConstant
                    If NewSize.Height > DisplaySize.Height Then
                        NewSize.Height = DisplaySize.Height
                        NewSize.Width = NewSize.Height - m_HeightConstant + m_WidthConstant
                    End If
                End If
                Me.Size = NewSize
                ' Updating m_OldHeight keeps the next OnResizeEnd from treating this as a height
                ' drag.
                m_OldHeight = Me.Height
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                SizeGrip.Hide()
                m_IsMaximized = True
                ' A form larger than the display is pinned to the top-left, otherwise it is
                ' centered.
                If Me.Width > DisplaySize.Width OrElse Me.Height > DisplaySize.Height Then
                    Me.Location = New Point(0, 0)
                Else
                    Me.Location = New Point((DisplaySize.Width - Me.Width) \ 2, (DisplaySize.Height - Me.Height) \ 2)
                End If
            End If
        Else
            MyBase.DefWndProc(m)
            Call WindowsUtils.BringMeToFront(m, Me)
        End If
    End Sub

#End Region

#Region "AuxiliaryFunctions"

    Private Function IsInputErrorMTB() As Boolean
        ' IsInputError is read late-bound on every text box directly on the form, ordered by
        ' TabIndex. The query is deferred and runs again for Any and First; the first failing box
        ' gets focus and a sound plays.
        Dim IsInputError = From mtb In Me.Controls.OfType(Of TextBoxBase) Where CallByName(mtb, "IsInputError", CallType.Get) Order By mtb.TabIndex

        If IsInputError.Any Then
            IsInputError.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SelectFirstEmptyMTB()
        ' The same query, used here to place focus on the first field still flagged after a paste,
        ' or on OK when none is.
        Dim EmptyMTBs = From mtb In Me.Controls.OfType(Of TextBoxBase) Where CallByName(mtb, "IsInputError", CallType.Get) Order By mtb.TabIndex
        If EmptyMTBs.Any Then
            EmptyMTBs.First.Select()
        Else
            btnOK.Select()
        End If
    End Sub

    ''' <summary>
    ''' A String element is a body name and a Constellation is a star list; elements of any other
    ''' type add nothing.
    ''' </summary>
    Private Sub AddDrawingElement(ObsLoc As Location, Element As Object)
        If TypeOf Element Is String Then
            Dim HorCoordinates As New HorCoord(ObsLoc, CStr(Element))

            ' Sun altitude thresholds: -pi/10 = -18°, -pi/15 = -12°, -pi/30 = -6°, and -pi/216 ≈
            ' -0.83°. For example, -8° is below -6° but not below -12°, so NauticTwilight.
            If CStr(Element) = AppConstants.Sun Then
                Dim CurrentHeight As Double = HorCoordinates.HeightCalc
                If CurrentHeight < -Math.PI / 10.0 Then
                    SunVisibility = SunStatus.Night
                ElseIf CurrentHeight < -Math.PI / 15.0 Then
                    SunVisibility = SunStatus.AstroTwilight
                ElseIf CurrentHeight < -Math.PI / 30.0 Then
                    SunVisibility = SunStatus.NauticTwilight
                ElseIf CurrentHeight < -Math.PI / 216.0 Then
                    SunVisibility = SunStatus.CivilTwilight
                Else
                    SunVisibility = SunStatus.Day
                End If
            ElseIf CStr(Element) = AppConstants.Moon Then
                ' The Moon's parallactic angle is computed before the visibility test, from its
                ' azimuth, its altitude and the observer's latitude.
                m_ParallacticAngleMoon = Math.Atan2(Math.Sin(HorCoordinates.Az), Math.Tan(ObsLoc.Position.Lat) * Math.Cos(HorCoordinates.HeightCalc) - Math.Sin(HorCoordinates.HeightCalc) * Math.Cos(HorCoordinates.Az))
            End If

            If HorCoordinates.IsVisible Then
                Dim MagnitudeAsString As String = String.Empty
                Dim PhaseAsString As String = String.Empty
                Dim Phase As Double

                Dim IllumAngleSun As Double

                ' The Sun gets no magnitude or phase. The Moon gets magnitude, phase and its
                ' lit-side angle, and every other body gets only a magnitude.
                If CStr(Element) <> AppConstants.Sun Then
                    Dim IllumObj As New Illumination(ObsLoc.LocDateAndTime.UT, CStr(Element))
                    If CStr(Element) = AppConstants.Moon Then
                        MagnitudeAsString = IllumObj.MagStr
                        Phase = IllumObj.Phase
                        PhaseAsString = IllumObj.PhaseStr
                        IllumAngleSun = HorCoordinates.Az - Math.PI + IllumObj.PosAngleSun + m_ParallacticAngleMoon
                        ' Normalized into [0, 2pi): -0.5 becomes 2pi - 0.5, and the Mod removes
                        ' any full turn above the range.
                        If IllumAngleSun < 0.0 Then
                            IllumAngleSun += 2 * Math.PI
                        End If
                        IllumAngleSun = IllumAngleSun Mod (2 * Math.PI)
                    Else
                        MagnitudeAsString = IllumObj.MagStr
                    End If
                End If

                Dim ListOfConstPoints As New List(Of ConstPoint)
                ' The altitude becomes a radius: 90° gives 0 (center), 45° gives 0.5, and 0° gives
                ' 1 (rim). Azimuth becomes X = dr sin Az and Y = dr cos Az, and NoNJ -1 marks the
                ' point as a body.
                Dim dr As Double = (1 - HorCoordinates.HeightCalc / (Math.PI / 2))
                ListOfConstPoints.Add(New ConstPoint With {
                    .NoNJ = -1,
                    .StarName = CStr(Element),
                    .FullGreekName = String.Empty,
                    .MagStr = MagnitudeAsString,
                    .Phase = Phase,
                    .PhaseStr = PhaseAsString,
                    .IllumAngleSun = IllumAngleSun,
                    .HeightStr = HorCoordinates.HeightCalcShortStr,
                    .AzimuthStr = HorCoordinates.AzShortStr,
                    .Visibility = HorCoordinates.IsVisible,
                    .X = dr * Math.Sin(HorCoordinates.Az),
                    .Y = dr * Math.Cos(HorCoordinates.Az),
                    .DrawInstruction = Constellation.DrawInstruction.Star
                })

                ' Each visible body becomes its own one-point element with ConstName equal to its
                ' name.
                m_ListOfConstElements.Add(New ConstElement With {
                    .ConstName = CStr(Element),
                    .ConstPoints = ListOfConstPoints
                })
            End If

        ElseIf TypeOf Element Is Constellation Then
            Dim ListOfConstPoints As New List(Of ConstPoint)

            For Each Star In CType(Element, Constellation).ConstStars
                Dim FullGreekName As String = Constellation.OldGreekName(Star.GreekName) + " " + CType(Element, Constellation).ConstGenitiv

                ' A navigation star is swapped for its catalog entry, keeping the constellation's
                ' draw instruction. The Greek designation is blanked when it equals the catalog
                ' name, so the info heading does not repeat it.
                If Star.NoNJ > 0 Then
                    Dim AstroStar As Star = Star.NavStars.Find(Function(NavStar) NavStar.NoNJ = Star.NoNJ)
                    Dim TempDrawInstruction = Star.DrawInstruction
                    FullGreekName = Constellation.OldGreekName(Star.GreekName) + " " + CType(Element, Constellation).ConstGenitiv
                    If FullGreekName = AstroStar.Name Then
                        FullGreekName = String.Empty
                    End If
                    Star = AstroStar
                    Star.DrawInstruction = TempDrawInstruction
                End If

                Dim Coordinates As New HorCoord(ObsLoc, Star)
                Dim dr As Double = (1 - Coordinates.HeightCalc / (Math.PI / 2))
                ListOfConstPoints.Add(New ConstPoint With {
                    .NoNJ = Star.NoNJ,
                    .StarName = Star.Name,
                    .FullGreekName = FullGreekName,
                    .MagStr = Star.MagStr,
                    .HeightStr = Coordinates.HeightCalcShortStr,
                    .AzimuthStr = Coordinates.AzShortStr,
                    .Visibility = Coordinates.IsVisible,
                    .X = dr * Math.Sin(Coordinates.Az),
                    .Y = dr * Math.Cos(Coordinates.Az),
                    .DrawInstruction = Star.DrawInstruction
                })
            Next

            ' A constellation is kept if any point is above the horizon; its invisible points stay
            ' so the line sequence remains intact.
            If ListOfConstPoints.Any(Function(item) item.Visibility = True) Then
                m_ListOfConstElements.Add(New ConstElement With {
                    .ConstName = CType(Element, Constellation).ConstName,
                    .ConstPoints = ListOfConstPoints
                })
            End If
        End If
    End Sub

    Private Sub FillStarInfo(Index As Integer)
        ' Text is built by appending to SelectedText at the caret, piece by piece; nothing is
        ' written while the animation runs.
        With rtxtStarInfo
            .Clear()
            .SelectionAlignment = HorizontalAlignment.Center
            If m_AnimationIsRunning = False Then
                Dim HeadText As String = String.Empty
                If Not String.IsNullOrEmpty(m_ListOfHits(Index).StarName) Then
                    HeadText = m_ListOfHits(Index).StarName
                    If Not String.IsNullOrEmpty(m_ListOfHits(Index).GreekName) Then
                        HeadText &= "  -  "
                    End If
                End If
                HeadText &= m_ListOfHits(Index).GreekName
                .SelectionFont = New Font(rtxtStarInfo.Font, FontStyle.Bold)
                .SelectedText = HeadText & ControlChars.CrLf

                If m_ListOfHits(Index).NoNJ > 0 Then
                    HeadText = My.Resources.Number & m_ListOfHits(Index).NoNJ.ToString("0") & " " & My.Resources.ofNA & ControlChars.CrLf
                    .SelectedText = HeadText & ControlChars.CrLf
                Else
                    .SelectedText = ControlChars.CrLf
                End If

                ' The constellation line is skipped for bodies, whose ConstName equals StarName.
                If Not String.IsNullOrEmpty(m_ListOfHits(Index).ConstName) AndAlso m_ListOfHits(Index).ConstName <> m_ListOfHits(Index).StarName Then
                    HeadText = My.Resources.Constellation & ": " & m_ListOfHits(Index).ConstName & ControlChars.CrLf & ControlChars.CrLf
                    .SelectedText = HeadText
                End If

                ' The Sun shows only a space, the Moon shows its phase plus a brightness line when
                ' one exists, and every other object shows its brightness.
                Select Case m_ListOfHits(Index).StarName
                    Case AppConstants.Sun
                        HeadText = " "
                    Case AppConstants.Moon
                        If String.IsNullOrEmpty(m_ListOfHits(Index).MagStr) Then
                            HeadText = My.Resources.Phase & " = " & m_ListOfHits(Index).PhaseStr & ControlChars.CrLf & ControlChars.CrLf
                        Else
                            HeadText = My.Resources.Phase & " = " & m_ListOfHits(Index).PhaseStr & ControlChars.CrLf &
                                        My.Resources.Brightness & " = " & m_ListOfHits(Index).MagStr & ControlChars.CrLf & ControlChars.CrLf
                        End If
                    Case Else
                        HeadText = My.Resources.Brightness & " = " & m_ListOfHits(Index).MagStr & ControlChars.CrLf & ControlChars.CrLf
                End Select

                .SelectedText = HeadText
                .SelectedText = My.Resources.Azimuth & " = " & m_ListOfHits(Index).AzimuthStr & ControlChars.CrLf & My.Resources.Altitude & " = " & m_ListOfHits(Index).HeightStr

                ' Repaint moves the marker to the object just shown.
                lblStarPlot.Invalidate()
            End If
        End With
    End Sub

    Private Sub ClearDisplay()
        ' Resets every calculated result, stops the animation and restores the idle button states;
        ' the Milky Way path is reset in place so it stays a live object.
        m_AstroDateAndTime = Nothing
        m_ListOfConstElements.Clear()
        m_ListOfHits.Clear()
        m_PointsOfEcliptic.Clear()
        m_PathOfMilkyway.Reset()
        m_Timer.Stop()
        m_AnimationIsRunning = False
        btnAnimate.Text = My.Resources.StartAnimation
        btnOK.Enabled = True
        chkSectorCross.Enabled = True
        lblStarPlot.Invalidate()
        rtxtStarInfo.Clear()
        lblTwilight.Text = String.Empty
    End Sub

#End Region

End Class
