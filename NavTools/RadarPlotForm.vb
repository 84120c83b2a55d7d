''' <summary>
''' Tool window that draws the relative plot of the radar targets around own ship: the observed
''' track from the first to the last observation, its extension, the position at plot time and the
''' CPA, head-up or north-up as the master form chose. The range is zoomed with the track bar in
''' the usual radar range scales; the window keeps its aspect ratio when resized and toggles full
''' screen on a title double-click.
''' </summary>
Public Class RadarPlotForm
    Private ReadOnly m_Master As RadarForm
    Private m_ListOfRadarTargets As List(Of RadarTarget)
    ''' <summary>
    ''' One hover region per plotted target, in the order of PlottableTargets.
    ''' </summary>
    Private ReadOnly m_TargetRegions As New List(Of Region)
    Private ReadOnly m_Tooltip As New ToolTip

    ''' <summary>
    ''' Range scales in NM chosen by the track bar, and the ring spacing of each.
    ''' </summary>
    Private ReadOnly m_Ranges As Double() = {0.75, 1.5, 3.0, 6.0, 12.0, 24.0}
    Private ReadOnly m_Rings As Double() = {0.25, 0.25, 0.5, 1.0, 2.0, 4.0}

    Public Sub New(ByVal Master As RadarForm, ByVal ListOfRadarTargets As List(Of RadarTarget))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Master = Master
        m_ListOfRadarTargets = ListOfRadarTargets
        SetInitialFormSize(Master)
    End Sub

    ''' <summary>
    ''' The master hands over the list it has just calculated; the plot is redrawn at once.
    ''' </summary>
    Public WriteOnly Property ListOfRadarTargets As List(Of RadarTarget)
        Set(value As List(Of RadarTarget))
            m_ListOfRadarTargets = value
            m_Master.RadarPlotFormLoaded = True
            Me.Invalidate()
            Me.BringToFront()
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As System.EventArgs)

        MyBase.OnLoad(e)
        ' The first range is the smallest scale that holds every first and present position.
        Dim MaxDistance As Double = 0
        For Each Target In PlottableTargets()
            With Target.RelativeMovementVector.OriginalPosition
                MaxDistance = Math.Max(MaxDistance, Math.Sqrt(.X * .X + .Y * .Y))
            End With
            With Target.PlotPosition
                MaxDistance = Math.Max(MaxDistance, Math.Sqrt(.X * .X + .Y * .Y))
            End With
        Next
        Dim RangeIndex As Integer = Array.FindIndex(m_Ranges, Function(r) r >= MaxDistance)
        trkZoom.Value = If(RangeIndex < 0, trkZoom.Maximum, RangeIndex)

        m_Master.RadarPlotFormLoaded = True
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        m_Master.RadarPlotFormLoaded = False
    End Sub

    Private Sub trkZoom_ValueChanged(sender As Object, e As EventArgs) Handles trkZoom.ValueChanged
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim Center_X As Integer = ClientRectangle.Width \ 2
        Dim Center_Y As Integer = ClientRectangle.Height \ 2
        ' Stroke scale is 0.5 at MinimumSize and grows with the square root of the area ratio.
        Dim StrokeScale As Single = 0.5F * Math.Sqrt(Me.Height / MinimumSize.Height * Me.Width / MinimumSize.Width)
        Dim PlotFont As New Font("Segoe UI", 8.0F * (1.0F + (ClientRectangle.Width - 300.0F) / 3000.0F), FontStyle.Bold, GraphicsUnit.Point)
        Dim Range As Double = m_Ranges(trkZoom.Value)
        ' The outer ring fills 90% of the half width. With client width 400 and range 6 NM, one
        ' mile is 30 px.
        Dim ScaleFactor As Double = Center_X * 0.9 / Range
        ' Screen Y grows downward, so every plot point adds X but subtracts Y.
        Dim ToScreen = Function(X As Double, Y As Double) New PointF(CSng(Center_X + X * ScaleFactor), CSng(Center_Y - Y * ScaleFactor))
        Dim IsNorthUp As Boolean = m_Master.rbtNorthUp.Checked
        Dim Targets = PlottableTargets()

        With e.Graphics
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            '|| Range rings and the cross through own ship
            Using RingPen As New Drawing.Pen(Color.DimGray, 0.5F + 0.25F * StrokeScale)
                .DrawLine(RingPen, New Point(Center_X, 0), New Point(Center_X, Center_Y * 2))
                .DrawLine(RingPen, New Point(0, Center_Y), New Point(Center_X * 2, Center_Y))
                Dim Ring As Double = m_Rings(trkZoom.Value)
                For r As Double = Ring To Range + 0.001 Step Ring
                    Dim Radius As Single = CSng(r * ScaleFactor)
                    .DrawEllipse(RingPen, Center_X - Radius, Center_Y - Radius, 2 * Radius, 2 * Radius)
                Next
            End Using
            Using TextBrush As New SolidBrush(Color.DimGray)
                .DrawString(If(IsNorthUp, m_Master.rbtNorthUp.Text, m_Master.rbtHeadUp.Text), PlotFont, TextBrush, 0, 0)
                .DrawString(Range.ToString("0.## ") & My.Resources.NM, PlotFont, TextBrush, trkZoom.Left, trkZoom.Top - PlotFont.Height)
                If IsNorthUp Then
                    .DrawString(My.Resources.N, PlotFont, TextBrush, Center_X, 0)
                End If
            End Using

            '|| Own ship and its heading line, up in head-up, along the course in north-up
            Dim Heading As Double = If(IsNorthUp AndAlso Targets.Any, Targets.First.OwnShip.Course, 0.0)
            Using OwnPen As New Drawing.Pen(Color.Black, 0.75F + StrokeScale)
                .DrawLine(OwnPen, ToScreen(0, 0), ToScreen(Range * Math.Sin(Heading), Range * Math.Cos(Heading)))
                .FillEllipse(Brushes.Black, Center_X - 2 * OwnPen.Width, Center_Y - 2 * OwnPen.Width, 4 * OwnPen.Width, 4 * OwnPen.Width)
            End Using

            '|| Targets: first and last observation, present position, track and CPA
            m_TargetRegions.Clear()
            Using TrackPen As New Drawing.Pen(Color.Blue, 0.75F + StrokeScale), CPAPen As New Drawing.Pen(Color.Red, 0.5F + 0.5F * StrokeScale)
                CPAPen.DashStyle = Drawing2D.DashStyle.Dash
                Dim Dot As Single = 2 * TrackPen.Width
                For Each Target In Targets
                    Dim O As Point2D = Target.RelativeMovementVector.OriginalPosition
                    Dim A As Point2D = Target.RelativeMovementVector.ArrivedPosition
                    Dim StartPoint As PointF = ToScreen(O.X, O.Y)
                    Dim EndPoint As PointF = ToScreen(A.X, A.Y)
                    Dim PlotPoint As PointF = ToScreen(Target.PlotPosition.X, Target.PlotPosition.Y)
                    TrackPen.DashStyle = Drawing2D.DashStyle.Solid
                    .DrawEllipse(TrackPen, StartPoint.X - Dot, StartPoint.Y - Dot, 2 * Dot, 2 * Dot)
                    .DrawEllipse(TrackPen, EndPoint.X - Dot, EndPoint.Y - Dot, 2 * Dot, 2 * Dot)
                    .FillEllipse(Brushes.Blue, PlotPoint.X - Dot, PlotPoint.Y - Dot, 2 * Dot, 2 * Dot)
                    ' The letter is the one the master gives the target's group: B for the first.
                    .DrawString(StringUtils.DigitToCapitalLetter(m_ListOfRadarTargets.IndexOf(Target) + 2), PlotFont, Brushes.Blue, PlotPoint.X + Dot, PlotPoint.Y + Dot)
                    ' A follower keeps its bearing and range, so it has no track and no CPA.
                    If Target.ContactError = RadarTarget.ErrorCode.Follower Then
                        m_TargetRegions.Add(GraphicUtils.GetRegion(StartPoint, PlotPoint, 6.0F))
                        Continue For
                    End If
                    .DrawLine(TrackPen, StartPoint, EndPoint)
                    ' The track goes on beyond the last observation by its range plus twice the
                    ' display range, so it leaves the plot whatever the zoom.
                    Dim Track As Double = Math.Sqrt((A.X - O.X) ^ 2 + (A.Y - O.Y) ^ 2)
                    Dim Beyond As Double = (Math.Sqrt(A.X * A.X + A.Y * A.Y) + 2 * Range) / Track
                    Dim FarPoint As PointF = ToScreen(A.X + (A.X - O.X) * Beyond, A.Y + (A.Y - O.Y) * Beyond)
                    TrackPen.DashStyle = Drawing2D.DashStyle.Dash
                    .DrawLine(TrackPen, EndPoint, FarPoint)
                    Dim CPAPoint As PointF = ToScreen(Target.CPA_Point2D.X, Target.CPA_Point2D.Y)
                    .DrawLine(CPAPen, ToScreen(0, 0), CPAPoint)
                    .FillEllipse(Brushes.Red, CPAPoint.X - Dot, CPAPoint.Y - Dot, 2 * Dot, 2 * Dot)
                    m_TargetRegions.Add(GraphicUtils.GetRegion(StartPoint, FarPoint, 6.0F))
                Next
            End Using
        End With
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' The first target whose track lies under the mouse shows its CPA, or the master's
        ' message for a follower or a CPA already passed.
        Dim Targets = PlottableTargets()
        Dim i As Integer = m_TargetRegions.FindIndex(Function(rgn) rgn IsNot Nothing AndAlso rgn.IsVisible(e.Location))
        If i < 0 OrElse i >= Targets.Count Then
            m_Tooltip.Hide(Me)
            Exit Sub
        End If
        Dim Target As RadarTarget = Targets(i)
        Dim Message As String = $"{My.Resources.RadarTarget} {StringUtils.DigitToCapitalLetter(m_ListOfRadarTargets.IndexOf(Target) + 2)}: "
        If Target.ContactError = RadarTarget.ErrorCode.NoError Then
            Message &= $"{My.Resources.CPA} = {Target.CPAStr}, {My.Resources.TCPA} = {Target.TCPAStr}"
        Else
            Message &= m_Master.ErrorMessage(Target.ContactError)
        End If
        m_Tooltip.ToolTipTitle = String.Empty
        m_Tooltip.Show(Message, Me, e.X + 11, e.Y + 21, 5000)
    End Sub

    ''' <summary>
    ''' The targets the master counts as results: a plot without error, a CPA already passed, and a
    ''' follower.
    ''' </summary>
    Private Function PlottableTargets() As List(Of RadarTarget)
        Return m_ListOfRadarTargets.FindAll(Function(t) t.ContactError = RadarTarget.ErrorCode.NoError OrElse
                                                    t.ContactError = RadarTarget.ErrorCode.HistoricalCPA OrElse
                                                    t.ContactError = RadarTarget.ErrorCode.Follower)
    End Function

    'METHODS
    Public Sub Clear()
        ' The master refills its own list on the next calculation, so the plot keeps an empty one
        ' until the new list is handed over.
        m_ListOfRadarTargets = New List(Of RadarTarget)
        Me.Invalidate()
    End Sub

End Class
