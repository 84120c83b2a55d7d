''' <summary>
''' Draws a vector plot for a current-calculation form in one of two modes and shows a tooltip when
''' the mouse is over a drawn line. In triangle mode, water and current vectors are added into a
''' ground vector, and the three are drawn as a triangle around the form centre. In add mode, a
''' series of current vectors is chained head to tail, centred in the view, and closed by a red line
''' back to the chain's start. OnPaint stores a hit region for each line it draws, and OnMouseMove
''' tests the cursor against those regions. The master form's IsCurrentPlotFormLoaded flag is set
''' while the plot is open and data arrives, and cleared on closing.
''' </summary>
Public Class CurrentPlotForm
    Private ReadOnly m_Master As CurrentForm
    Private m_ModeAdd As Boolean

    Private m_WaterVec As Vector2D
    Private m_CurrentVec As Vector2D
    Private m_CurrentVecArray() As Vector2D
    Private m_GroundVec As Vector2D
    Private m_SumVector As Vector2D
    Private m_WaterVecRegion As Region
    Private m_CurrentVecRegion As Region
    ''' <summary>
    ''' One hit region per observation index, 0 to 47, filled by OnPaint and read by OnMouseMove.
    ''' </summary>
    Private ReadOnly m_CurrentVecArrayRegion(47) As Region
    Private m_GroundVecRegion As Region
    Private m_SumVecRegion As Region
    Private ReadOnly m_Tooltip As New ToolTip
    Private m_NoObs As Integer
    ''' <summary>
    ''' Midpoint of the chained vectors' bounding box in data units, kept between paints so the
    ''' drawing can be offset back from it.
    ''' </summary>
    Private m_CenterPoint As New Vector2D

    Public Sub New(ByVal Master As CurrentForm, ByVal WaterVector As Vector2D, ByVal CurrentVector As Vector2D)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Master = Master
        m_WaterVec = WaterVector
        m_CurrentVec = CurrentVector
        ' Triangle mode: the water and current vectors supplied here are the ones OnPaint sums
        ' into the ground vector.
        m_ModeAdd = False
        SetInitialFormSize(Master)

    End Sub

    Public Sub New(ByVal Master As CurrentForm, ByVal CurrentVector() As Vector2D, ByVal NoObs As Integer, ByVal SumVector As Vector2D)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Master = Master
        m_CurrentVecArray = CurrentVector
        m_NoObs = NoObs
        m_SumVector = SumVector
        ' Add mode: NoObs sets how many entries of the array are chained and hit-tested, so it
        ' should not exceed the array length.
        m_ModeAdd = True
        SetInitialFormSize(Master)
    End Sub

    Public WriteOnly Property PlotDataTask1And2 As Tuple(Of Vector2D, Vector2D)
        Set(value As Tuple(Of Vector2D, Vector2D))
            m_WaterVec = value.Item1
            m_CurrentVec = value.Item2
            m_ModeAdd = False
            ' Setting data also marks the plot as loaded on the master, then repaints and raises
            ' the window.
            m_Master.IsCurrentPlotFormLoaded = True
            Me.Invalidate()
            Me.BringToFront()
        End Set
    End Property

    Public WriteOnly Property PlotDataAdd As Tuple(Of Vector2D(), Integer, Vector2D)
        Set(value As Tuple(Of Vector2D(), Integer, Vector2D))
            m_CurrentVecArray = value.Item1
            m_NoObs = value.Item2
            m_SumVector = value.Item3
            m_ModeAdd = True
            m_Master.IsCurrentPlotFormLoaded = True
            Me.Invalidate()
            Me.BringToFront()
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As System.EventArgs)

        MyBase.OnLoad(e)
        m_Master.IsCurrentPlotFormLoaded = True
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        m_Master.IsCurrentPlotFormLoaded = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim Center_X As Integer = ClientRectangle.Width \ 2
        Dim Center_Y As Integer = ClientRectangle.Height \ 2
        ' Square root of the form's area relative to its minimum size, halved, so line widths grow
        ' with the window; at twice the minimum width and height the ratio is 4, giving 0.5 * 2 =
        ' 1.
        Dim StrokeScale As Single = 0.5F * Math.Sqrt(Me.Height / MinimumSize.Height * Me.Width / MinimumSize.Width)
        ' Font grows by one tenth per 300 pixels of width beyond 300; a 600 pixel client area
        ' gives 8 * 1.1 = 8.8 points.
        Dim NorthFont As New Font("Segoe UI", 8.0F * (1.0F + (ClientRectangle.Width - 300.0F) / 3000.0F), FontStyle.Bold, GraphicsUnit.Point)

        '|| Plot multiple Vectors
        Dim AbsCrntVecArray(0) As Vector2D
        ' The extremes start at zero, so the bounding box always contains the chain's origin.
        Dim MaxLenght, MaxX, MinX, MaxY, MinY As Double
        ' With one or no vectors, the triangle calculation runs instead, but nothing of the chain
        ' is drawn later.
        If m_ModeAdd AndAlso m_CurrentVecArray.Length > 1 Then
            '|| Calculate vector sum 
            ReDim AbsCrntVecArray(m_NoObs - 1)
            AbsCrntVecArray(0) = m_CurrentVecArray(0)
            ' Running sums give each vector's tip position in the chain; for (2,0) and (0,2) the
            ' tips are (2,0) and (2,2).
            For i As Integer = 1 To m_NoObs - 1
                AbsCrntVecArray(i) = AbsCrntVecArray(i - 1) + m_CurrentVecArray(i)
            Next
            '|| Caculate extensions of Mutiple Current Vectors
            For i As Integer = 0 To AbsCrntVecArray.Length - 1
                If AbsCrntVecArray(i).X > MaxX Then MaxX = AbsCrntVecArray(i).X
                If AbsCrntVecArray(i).X < MinX Then MinX = AbsCrntVecArray(i).X
                If AbsCrntVecArray(i).Y > MaxY Then MaxY = AbsCrntVecArray(i).Y
                If AbsCrntVecArray(i).Y < MinY Then MinY = AbsCrntVecArray(i).Y
            Next
            '|| Normalize current vectors on Center and calculate Scale Factor
            m_CenterPoint = New Vector2D(MinX + (MaxX - MinX) / 2, MinY + (MaxY - MinY) / 2)
            For i As Integer = 0 To AbsCrntVecArray.Length - 1
                AbsCrntVecArray(i) = AbsCrntVecArray(i).Subtract(m_CenterPoint)
            Next
            ' Half the larger box side, here max(2, 2) / 2 = 1, becomes the radius that must fit
            ' on screen.
            MaxLenght = Math.Max(Math.Abs(MaxX - MinX), Math.Abs(MaxY - MinY)) / 2
        Else
            '|| Calculate ground vector
            m_GroundVec = m_WaterVec + m_CurrentVec
            MaxLenght = Math.Max(m_WaterVec.Length, m_GroundVec.Length)
        End If

        ' Clamping to 1 avoids dividing by zero for null vectors and stops short vectors being
        ' enlarged past one unit per 90% of the half width.
        If MaxLenght < 1 Then MaxLenght = 1
        ' Pixels per data unit, based on the half width only: the longest length reaches 90% of
        ' the way from centre to the side edge.
        Dim MaxLengthScaleFactor As Double = Center_X * 0.9 / MaxLenght

        '|| Draw N - S | E - W
        With e.Graphics
            .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            .TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            Using dashed_pen As New Drawing.Pen(Color.DimGray, 0.5F + 0.25F * StrokeScale)
                .DrawLine(dashed_pen, New Point(Center_X, 0), New Point(Center_X, Center_Y * 2))
                .DrawLine(dashed_pen, New Point(0, Center_Y), New Point(Center_X * 2, Center_Y))
            End Using
            Using N_Brush As New SolidBrush(Color.DimGray)
                .DrawString(My.Resources.N, NorthFont, N_Brush, Center_X, 0)
                ' East and south labels are measured so they can be right-aligned against their
                ' edges.
                Dim Size As SizeF = .MeasureString("E", NorthFont)
                Dim TextWidth As Integer = CType(Math.Ceiling(Size.Width), Integer)
                .DrawString(My.Resources.E, NorthFont, N_Brush, Center_X * 2 - TextWidth, Center_Y - NorthFont.Height)
                Size = .MeasureString("S", NorthFont)
                TextWidth = CType(Math.Ceiling(Size.Width), Integer)
                .DrawString(My.Resources.S, NorthFont, N_Brush, Center_X - TextWidth, Center_Y * 2 - NorthFont.Height)
                .DrawString(My.Resources.W, NorthFont, N_Brush, 0, Center_Y)
            End Using
        End With

        Dim Cap2 As New Drawing2D.AdjustableArrowCap(3.2F, 3.2F, True)
        Cap2.WidthScale = StrokeScale
        Using CurrentPen As New Drawing.Pen(Color.Blue, 0.75F + StrokeScale)
            CurrentPen.DashStyle = Drawing2D.DashStyle.Solid
            CurrentPen.StartCap = Drawing2D.LineCap.Round
            CurrentPen.CustomEndCap = Cap2
            Dim StartPoint As PointF
            Dim EndPoint As PointF

            If m_ModeAdd Then
                Me.Text = My.Resources.CurrentPlot
                If AbsCrntVecArray.Length > 1 Then
                    ' The chain starts at the origin, shifted opposite to the centre point; Y is
                    ' added here and subtracted below because screen Y grows downward.
                    StartPoint = New PointF(Center_X - CType(m_CenterPoint.X * MaxLengthScaleFactor, Single), Center_Y + CType(m_CenterPoint.Y * MaxLengthScaleFactor, Single))
                    EndPoint = StartPoint
                    For i As Integer = 0 To AbsCrntVecArray.Length - 1
                        StartPoint = EndPoint
                        EndPoint = New PointF(Center_X + CType(AbsCrntVecArray(i).X * MaxLengthScaleFactor, Single), Center_Y - CType(AbsCrntVecArray(i).Y * MaxLengthScaleFactor, Single))
                        ' A segment whose centred tip lies exactly at the centre is skipped and
                        ' leaves its old region in place.
                        If AbsCrntVecArray(i).Length > 0 Then
                            e.Graphics.DrawLine(CurrentPen, StartPoint, EndPoint)
                            m_CurrentVecArrayRegion(i) = GraphicUtils.GetRegion(StartPoint, EndPoint, 6.0F)
                        End If
                    Next
                    ' The red closing line runs from the chain start to the last tip, so its drawn
                    ' direction comes from the chained vectors, while m_SumVector only gates it
                    ' and supplies the tooltip values.
                    If m_SumVector.Length > 0 Then
                        CurrentPen.Color = Color.Red
                        StartPoint = New PointF(Center_X - CType(m_CenterPoint.X * MaxLengthScaleFactor, Single), Center_Y + CType(m_CenterPoint.Y * MaxLengthScaleFactor, Single))
                        With e.Graphics
                            .DrawLine(CurrentPen, StartPoint, EndPoint)
                            m_SumVecRegion = GraphicUtils.GetRegion(StartPoint, EndPoint, 6.0F)
                            ' A filled dot four pen widths across marks the chain's start.
                            .FillEllipse(Brushes.Red, New RectangleF(StartPoint.X - 2 * CurrentPen.Width,
                                                                     StartPoint.Y - 2 * CurrentPen.Width,
                                                                     4 * CurrentPen.Width, 4 * CurrentPen.Width))
                        End With
                    End If
                End If
            Else 'Draw triangle for task1a and 1b
                Me.Text = My.Resources.CurrentTriangle
                If m_CurrentVec.Length > 0 Then
                    CurrentPen.Color = Color.Red
                    ' On the first current tab, the current line runs from the water tip to the
                    ' ground tip; on other tabs, it starts at the centre and the water vector is
                    ' drawn from the current tip instead. Both give a closed triangle because
                    ' ground equals water plus current.
                    If m_Master.TabControl.SelectedTab.Name = m_Master.tabStrom_1.Name Then
                        StartPoint = New PointF(Center_X + CType(m_WaterVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_WaterVec.Y * MaxLengthScaleFactor, Single))
                        EndPoint = New PointF(Center_X + CType(m_GroundVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_GroundVec.Y * MaxLengthScaleFactor, Single))
                    Else
                        StartPoint = New PointF(CSng(Center_X), CSng(Center_Y))
                        EndPoint = New PointF(Center_X + CType(m_CurrentVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_CurrentVec.Y * MaxLengthScaleFactor, Single))
                    End If
                    e.Graphics.DrawLine(CurrentPen, StartPoint, EndPoint)
                    m_CurrentVecRegion = GraphicUtils.GetRegion(StartPoint, EndPoint, 6.0F)
                End If
                If m_WaterVec.Length > 0 Then
                    CurrentPen.Color = Color.Blue
                    If m_Master.TabControl.SelectedTab.Name = m_Master.tabStrom_1.Name Then
                        StartPoint = New PointF(Center_X, Center_Y)
                        EndPoint = New PointF(Center_X + CType(m_WaterVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_WaterVec.Y * MaxLengthScaleFactor, Single))
                    Else
                        StartPoint = New PointF(Center_X + CType(m_CurrentVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_CurrentVec.Y * MaxLengthScaleFactor, Single))
                        EndPoint = New PointF(Center_X + CType(m_GroundVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_GroundVec.Y * MaxLengthScaleFactor, Single))
                    End If
                    e.Graphics.DrawLine(CurrentPen, StartPoint, EndPoint)
                    m_WaterVecRegion = GraphicUtils.GetRegion(StartPoint, EndPoint, 6.0F)
                End If
                ' The ground vector is always drawn from the centre, in black.
                If m_GroundVec.Length > 0 Then
                    CurrentPen.Color = Color.Black
                    StartPoint = New PointF(CSng(Center_X), CSng(Center_Y))
                    EndPoint = New PointF(Center_X + CType(m_GroundVec.X * MaxLengthScaleFactor, Single), Center_Y - CType(m_GroundVec.Y * MaxLengthScaleFactor, Single))
                    e.Graphics.DrawLine(CurrentPen, StartPoint, EndPoint)
                    m_GroundVecRegion = GraphicUtils.GetRegion(StartPoint, EndPoint, 6.0F)
                End If
            End If
        End Using

    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim Message As String = String.Empty
        'Mouse over Plot and show tooltip if mouse is over vector line.
        '|| Plot multiple Vectors
        If m_ModeAdd AndAlso m_CurrentVecArray.Length > 1 Then
            For i As Integer = 0 To (m_NoObs - 1)
                If m_CurrentVecArrayRegion(i)?.IsVisible(e.Location) Then
                    ' Format example: direction 45.2 and length 1.2 give "045.2°/1.2 kn" after the
                    ' resource prefix and the one-based index.
                    Message = My.Resources.CurrentVec & (i + 1).ToString(" 0: ") & m_CurrentVecArray(i).DirDeg.ToString("000.0°") & "/" & m_CurrentVecArray(i).Length.ToString("0.0 kn")
                ElseIf m_SumVecRegion?.IsVisible(e.Location) Then
                    Message = My.Resources.AverageCurrent & m_SumVector.DirDeg.ToString("000.0°") & "/" & m_SumVector.Length.ToString("0.0 kn")
                End If
                If Not String.IsNullOrEmpty(Message) Then Exit For
            Next
        Else
            '|| Draw triangle for task1a and 1b
            If m_CurrentVecRegion?.IsVisible(e.Location) Then
                Message = My.Resources.CurrentVec & m_CurrentVec.DirDeg.ToString(": 000.0°") & "/" & m_CurrentVec.Length.ToString("0.0 kn")
            ElseIf m_WaterVecRegion?.IsVisible(e.Location) Then
                Message = My.Resources.WaterVec & m_WaterVec.DirDeg.ToString("000.0°") & "/" & m_WaterVec.Length.ToString("0.0 kn")
            ElseIf m_GroundVecRegion?.IsVisible(e.Location) Then
                Message = My.Resources.GroundVec & m_GroundVec.DirDeg.ToString("000.0°") & "/" & m_GroundVec.Length.ToString("0.0 kn")
            Else
                m_Tooltip.Hide(Me)
                Exit Sub
            End If
        End If

        m_Tooltip.ToolTipTitle = String.Empty
        ' The tooltip sits below and to the right of the cursor and disappears after five seconds.
        m_Tooltip.Show(Message, Me, e.X + 11, e.Y + 21, 5000)

    End Sub

    'METHODS
    Public Sub Clear()
        ' Zeroing both vectors makes every Length test in the triangle branch fail, so only the
        ' axes are painted.
        m_WaterVec = New Vector2D(0, 0)
        m_CurrentVec = New Vector2D(0, 0)
        ' A one-element array fails the length-greater-than-one checks, so the add branch draws no
        ' chain.
        ReDim m_CurrentVecArray(0)
        ' The mode after clearing follows the master's selected tab, so the next paint matches
        ' that tab.
        If m_Master.TabControl.SelectedTab.Name = m_Master.tabStrom_3.Name Then
            m_ModeAdd = True
        Else
            m_ModeAdd = False
        End If

        Me.Invalidate()
    End Sub

End Class
