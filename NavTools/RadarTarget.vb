' Builds a radar-plot solution for one contact. The constructor turns timed bearing and distance
' observations into head-up positions relative to own ship, fits a straight relative track through
' them and screens the plot for bad data. It then derives CPA, TCPA, bow crossing, true course and
' speed, and aspect, caching each in a field. Properties expose these as raw values (radians,
' hours, TimeSpans) and as text through the shared *2Str helpers. CalcSolutions proposes own
' course or speed alterations that open the CPA to a requested distance from a future point of
' action. CalcManoeuverEffects applies one Manoeuver and fills the New* fields; both rely on state
' left by the constructor.
Option Explicit On
Imports System.Drawing
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.VisualBasic.Logging

''' <summary>
''' Positions are in a head-up frame with own ship at the origin, X to starboard and Y ahead. Angles
''' are radians measured clockwise from +Y, and a head-up direction becomes true by adding own
''' course.
''' </summary>
Public Class RadarTarget
    ''' <summary>
    ''' Compared against OwnShipData.RadarMode. NorthUp makes the point-returning properties pass
    ''' their coordinates through RotateToNorth.
    ''' </summary>
    Public Enum Mode As Integer
        HeadUp = 0
        NorthUp = 1
    End Enum
    ''' <summary>
    ''' CalcSolutions tags each proposal as AlterCourse or AlterSpeed, and its final pass fills
    ''' ChangeOfCourse or ChangeOfSpeed according to this tag.
    ''' </summary>
    Public Enum ActionType
        AlterCourse
        AlterSpeed
        AlterCourseAndSpeed
        NoAction
    End Enum

    ''' <summary>
    ''' Every proposal from CalcSolutions is given OK. The other values carry Display descriptions
    ''' looked up in the resource class.
    ''' </summary>
    Public Enum ComplianceWithColreg As Integer
        OK
        <Display(Description:="Rule8d", ResourceType:=GetType(My.Resources.Resources))>
        Rule8d
        <Display(Description:="Rule19b", ResourceType:=GetType(My.Resources.Resources))>
        Rule19b
        <Display(Description:="Rule19d", ResourceType:=GetType(My.Resources.Resources))>
        Rule19d
    End Enum

    ''' <summary>
    ''' The constructor keeps one code in m_ErrorContacts. Count and plot-quality failures stop the
    ''' solution early. Follower skips the true-motion, crossing and CPA-bearing work. HistoricalCPA
    ''' is set after a full solution when the CPA lies behind the last position.
    ''' </summary>
    Public Enum ErrorCode As Integer
        NoError
        NoOberservation
        OnlyOneObservation
        Follower
        NoStraightLine
        ContactsInconclusive
        SpeedNotConstant
        HistoricalCPA
    End Enum

    Private m_OwnShipData As New OwnShipData
    Private m_NoObs As Integer
    ''' <summary>
    ''' Holds the caller's array itself, not a copy; index NoObs - 1 is the last observation, read
    ''' by LastObsTime and every extrapolation.
    ''' </summary>
    Private m_ObsTime() As TimeSpan
    ''' <summary>
    ''' Hours from first to last observation. The constructor divides the track length by it, and
    ''' CalcManoeuverEffects reuses it as the interval over which the new relative motion is
    ''' rebuilt.
    ''' </summary>
    Private m_TimeSpan_OA As Double
    Private m_CPA As Double
    Private m_CPA_X As Double
    Private m_CPA_Y As Double
    ''' <summary>
    ''' ReadOnly fields may still be assigned in the constructor, which is the only place these
    ''' three get values. They stay TimeSpan.Zero when the solution stops early or the contact is a
    ''' follower.
    ''' </summary>
    Private ReadOnly m_TCPA As TimeSpan
    Private ReadOnly m_TCA As TimeSpan
    Private m_RelBearingCPA As Double
    Private m_AbsBearingCPA As Double
    Private m_RelCourse As Double
    Private m_RelCourseAngle As Double
    Private m_RelSpeed As Double
    Private m_AbsCourse As Double
    Private m_AbsSpeed As Double
    Private m_CrossingRange As Double
    Private ReadOnly m_CrossingTime As TimeSpan
    Private m_Aspect As Double
    Private m_ErrorContacts As ErrorCode
    ''' <summary>
    ''' Plot positions in the head-up frame. With three or more observations they are shifted by the
    ''' best-fit line's corrections.
    ''' </summary>
    Private m_ShipX() As Double
    Private m_ShipY() As Double
    Private ReadOnly m_OriginalPosition As New Point2D
    Private ReadOnly m_ArrivedPosition As New Point2D
    ''' <summary>
    ''' Set only when the ship data given to the constructor is north-up. RotateToNorth reads them,
    ''' so they are zero otherwise.
    ''' </summary>
    Private m_SinNorthUp As Double
    Private m_CosNorthUp As Double

    ''' <summary>
    ''' Filled by CalcManoeuverEffects, like the New* fields below; until it runs they hold their
    ''' defaults.
    ''' </summary>
    Private m_PointOfAction As PointF
    Private m_TimeOfAction As TimeSpan

    Private m_NewRelCourse As Double
    Private m_NewRelSpeed As Double

    Private m_NewCPA As Double
    Private m_NewCPA_X As Double
    Private m_NewCPA_Y As Double
    Private m_NewTCPA As TimeSpan
    Private m_NewTCA As TimeSpan
    Private m_RelBearingNewCPA As Double
    Private m_AbsBearingNewCPA As Double
    Private m_NewCrossingRange As Double
    Private m_NewCrossingTime As TimeSpan

    ''' <summary>
    ''' Result of the last CalcManoeuverEffects call, kept apart from m_ErrorContacts so the
    ''' original solution's code is untouched.
    ''' </summary>
    Private m_ManoeuverError As ErrorCode

    ''' <summary>
    ''' Bearings are radians relative to own heading, and Bearing and Distance need at least NoObs
    ''' entries. Speeds divide by time differences, so later observations should carry later times.
    ''' </summary>
    Public Sub New(TheOwnShipData As OwnShipData, NoObs As Integer, ObsTime() As TimeSpan, Bearing() As Double, Distance() As Double)
        Dim BestFitLine As BestFitLine
        Dim DeltaS As Vector2D
        m_NoObs = NoObs
        ' With no observation nothing else is stored, so m_ObsTime stays Nothing.
        If m_NoObs < 1 Then
            m_ErrorContacts = ErrorCode.NoOberservation
            Exit Sub
        End If

        m_ObsTime = ObsTime
        m_OwnShipData = TheOwnShipData
        ReDim m_ShipX(m_NoObs - 1)
        ReDim m_ShipY(m_NoObs - 1)

        ' Polar to plot coordinates: a contact at distance 2 bearing π/2 maps to X = 2, Y = 0,
        ' abeam to starboard.
        For i As Integer = 0 To m_NoObs - 1
            m_ShipX(i) = Distance(i) * Math.Sin(Bearing(i))
            m_ShipY(i) = Distance(i) * Math.Cos(Bearing(i))
        Next
        ' One point fixes a position but no track, so the solution stops with only the plot arrays
        ' filled.
        If m_NoObs < 2 Then
            m_ErrorContacts = ErrorCode.OnlyOneObservation
            Exit Sub
        End If
        m_ErrorContacts = ErrorCode.NoError
        ' The fit uses the raw points; with exactly two the points are left as measured, since two
        ' points already define the line.
        BestFitLine = New BestFitLine(m_ShipX, m_ShipY)
        If m_NoObs > 2 Then
            For i As Integer = 0 To m_NoObs - 1
                m_ShipX(i) += BestFitLine.CorrX(i)
                m_ShipY(i) += BestFitLine.CorrY(i)
            Next
        End If
        m_OriginalPosition.X = m_ShipX(0)
        m_OriginalPosition.Y = m_ShipY(0)

        m_ArrivedPosition.X = m_ShipX(m_NoObs - 1)
        m_ArrivedPosition.Y = m_ShipY(m_NoObs - 1)
        ' Calc the vector of m_originaltarget position->last known position
        DeltaS = New Vector2D(m_ArrivedPosition.X - m_OriginalPosition.X, m_ArrivedPosition.Y - m_OriginalPosition.Y)
        ' The plot-quality checks need a third point, so two observations go straight on to the
        ' solution.
        If m_NoObs > 2 Then
            'Check if first speed = second
            Dim FirstMove As New Vector2D(m_ShipX(1) - m_OriginalPosition.X, m_ShipY(1) - m_OriginalPosition.Y)
            Dim SecondMove As New Vector2D(m_ShipX(2) - m_ShipX(1), m_ShipY(2) - m_ShipY(1))
            Dim FirstSpeed As Double
            Dim SecondSpeed As Double
            ' Both first legs shorter than 0.01 mean the contact holds its place relative to own
            ' ship. This flag bypasses the other checks and the early exit below.
            If FirstMove.Length < 0.01 AndAlso SecondMove.Length < 0.01 Then
                m_ErrorContacts = ErrorCode.Follower
            Else
                ' Scatter across the fitted line larger than a tenth of the track length rejects
                ' the plot. A track 2 long tolerates an orthogonal standard deviation up to 0.2.
                If BestFitLine.StDevOrtho > (0.1 * DeltaS.Length) Then
                    m_ErrorContacts = ErrorCode.NoStraightLine
                ElseIf (FirstMove * SecondMove) < 0 Then
                    m_ErrorContacts = ErrorCode.ContactsInconclusive
                Else
                    FirstSpeed = FirstMove.Length / (m_ObsTime(1) - m_ObsTime(0)).TotalHours
                    SecondSpeed = SecondMove.Length / (m_ObsTime(2) - m_ObsTime(1)).TotalHours
                    ' The change in relative speed over the two legs, taken as a fraction of their
                    ' mean: 10 kn then 13 kn gives 3 / 11.5 ≈ 0.26, above the 0.25 limit.
                    If Math.Abs(SecondSpeed - FirstSpeed) / ((FirstSpeed + SecondSpeed) / 2.0) > 0.25 Then
                        m_ErrorContacts = ErrorCode.SpeedNotConstant
                    End If
                End If
                ' Any of the three quality errors ends the solution here; a Follower never reaches
                ' this test.
                If m_ErrorContacts <> ErrorCode.NoError Then
                    Exit Sub
                End If
            End If
        End If
        ' CPA is the absolute D of the fitted line. Its sign is dropped, and the side of the CPA
        ' is worked out below from the intercept.
        m_CPA = Math.Abs(BestFitLine.D)
        ' Adding own course turns the head-up direction of the track into a true one; RelCourse is
        ' true-referenced from here on.
        m_RelCourse = CalcCourse(DeltaS.X, DeltaS.Y, m_OwnShipData.Course)

        m_TimeSpan_OA = (m_ObsTime(m_NoObs - 1) - m_ObsTime(0)).TotalHours

        ' Track length over observation time: 2 NM in 0.5 h gives 4 kn relative.
        m_RelSpeed = DeltaS.Length / m_TimeSpan_OA
        ' Either the leg test or a relative speed below 0.1 marks a follower. It gets own ship's
        ' course and speed, and its aspect is the reciprocal of the last relative bearing. The
        ' jump leaves true motion, crossing, CPA bearing and TCPA at their defaults.
        If m_ErrorContacts = ErrorCode.Follower OrElse m_RelSpeed < 0.1 Then
            m_ErrorContacts = ErrorCode.Follower
            m_RelCourse = 0
            m_AbsCourse = m_OwnShipData.Course
            m_AbsSpeed = m_OwnShipData.Speed
            m_Aspect = TrimAngle(Bearing(m_NoObs - 1) + Math.PI)
            GoTo NothingMoreThanCPA
        End If
        ' OK computing true course and speed
        m_AbsCourse = CalcCourse(DeltaS.X, DeltaS.Y + m_OwnShipData.Speed * m_TimeSpan_OA, m_OwnShipData.Course)
        ' Law of cosines on the velocity triangle. Continuing the example, RelCourse - Course = π,
        ' the cosine term is cos 2π = 1, and √(4² + 12² - 2·4·12) = 8 kn.
        m_AbsSpeed = Math.Sqrt(Math.Pow(m_RelSpeed, 2) + Math.Pow(m_OwnShipData.Speed, 2) - 2.0 * m_RelSpeed * m_OwnShipData.Speed * Math.Cos(m_RelCourse - m_OwnShipData.Course + Math.PI))
        ' OK getting Aspect, BSCR, SCT
        m_Aspect = TrimAngle(m_OwnShipData.Course + Bearing(m_NoObs - 1) + Math.PI - m_AbsCourse)
        ' Vector from the last position to the point where the fitted track meets the Y axis,
        ' ahead of or astern of own ship.
        Dim DeltaBscr As New Vector2D(-m_ArrivedPosition.X, BestFitLine.Intercept - m_ArrivedPosition.Y)
        If (DeltaS.Inverse * DeltaBscr) > 0 Then ' If we went past MinXPoint_m_plottime
            m_CrossingRange = 0.0               '   then BowCrossingRange = 0 (already passed)
        Else
            ' The crossing range is the intercept itself, negative when the track crosses astern.
            ' Magnitudes above 50 become PositiveInfinity, which means no crossing.
            m_CrossingRange = BestFitLine.Intercept
            If Math.Abs(m_CrossingRange) > 50 Then
                m_CrossingRange = Double.PositiveInfinity
            End If
            If Not Double.IsPositiveInfinity(m_CrossingRange) AndAlso m_RelSpeed > 0 Then
                ' Runs to the crossing point at relative speed from the last observation, then
                ' shifts the result to plot time. Last observation 10:00, plot time 10:06, and 2
                ' NM at 10 kn give 12 min - 6 min = 6 min to go.
                m_CrossingTime = TimeSpan.FromHours((DeltaBscr.Length() / m_RelSpeed)) - m_OwnShipData.PlotTime + m_ObsTime(m_NoObs - 1)
            End If
        End If
        ' Now getting CPA bearing, CPA time and CPA
        m_RelCourseAngle = TrimAngle(m_RelCourse - m_OwnShipData.Course)
        ' A track through own ship gives no side for the CPA, so its bearing is fixed at 0.
        If m_CPA < 0.01 Then
            m_RelBearingCPA = 0
        Else
            '=IF(MinXPoint_m_plotY<=0;(-CourseRelR_rad-PI()/2)%(2*PI());(-CourseRelR_rad+PI()/2)%(2*PI()))
            Dim Quad As Integer
            ' The CPA lies 90° off the track, on the side given by the intercept's sign and
            ' whether the track runs right or left. Motion at 270° crossing ahead at intercept 2
            ' keeps Quad = +1, and 270° + 90° wraps to 0°, dead ahead.
            Quad = Math.Sign(BestFitLine.Intercept)
            If m_RelCourseAngle <= Math.PI Then
                Quad = -Quad
            End If
            m_RelBearingCPA = TrimAngle(m_RelCourseAngle + Math.PI / 2.0 * Quad)
        End If
        m_AbsBearingCPA = TrimAngle(m_OwnShipData.Course + m_RelBearingCPA)
        ' CPA point in head-up coordinates, used for TCPA and the historical test and exposed
        ' through CPA_Point2D.
        m_CPA_X = m_CPA * Math.Sin(m_RelBearingCPA)
        m_CPA_Y = m_CPA * Math.Cos(m_RelBearingCPA)
        If m_RelSpeed > 0 Then
            ' Like the crossing time, this is the distance from the last position to the CPA over
            ' relative speed, counted from plot time. TCA adds plot time back, giving the clock
            ' time of the CPA.
            m_TCPA = TimeSpan.FromHours(Math.Sqrt(Math.Pow(m_ArrivedPosition.X - m_CPA_X, 2) + Math.Pow(m_ArrivedPosition.Y - m_CPA_Y, 2)) / m_RelSpeed) - m_OwnShipData.PlotTime + m_ObsTime(m_NoObs - 1)
            m_TCA = m_OwnShipData.PlotTime + m_TCPA
        End If
        ' Check whether Historical CPA
        Dim DeltaCPA As New Vector2D(m_CPA_X - m_ArrivedPosition.X, m_CPA_Y - m_ArrivedPosition.Y)
        ' Same test as for the crossing: a CPA behind the last position along the track is already
        ' passed. The values are kept and only the code changes.
        If (DeltaS.Inverse * DeltaCPA) > 0 Then
            m_ErrorContacts = ErrorCode.HistoricalCPA
        End If

NothingMoreThanCPA:
        ' Sine and cosine of own course are cached here, once, for RotateToNorth.
        If m_OwnShipData.RadarMode = Mode.NorthUp Then
            m_SinNorthUp = Math.Sin(m_OwnShipData.Course)
            m_CosNorthUp = Math.Cos(m_OwnShipData.Course)
        End If

    End Sub
    ''' <summary>
    ''' Needs at least one observation, since m_ObsTime is stored only then.
    ''' </summary>
    Public ReadOnly Property LastObsTime() As TimeSpan
        Get
            Return m_ObsTime(m_NoObs - 1)
        End Get
    End Property
    Public ReadOnly Property LastObsTimeStr() As String
        Get
            Return Time2Str(m_ObsTime(m_NoObs - 1))
        End Get
    End Property
    Public ReadOnly Property CPA() As Double
        Get
            Return m_CPA
        End Get
    End Property
    Public ReadOnly Property CPAStr() As String
        Get
            Return Dist2Str(m_CPA)
        End Get
    End Property
    ''' <summary>
    ''' Point properties build head-up coordinates and rotate them through RotateToNorth whenever
    ''' the current ship data is north-up.
    ''' </summary>
    Public ReadOnly Property CPA_Point2D() As Point2D
        Get
            Dim CPA As New Point2D(m_CPA_X, m_CPA_Y)
            If m_OwnShipData.RadarMode = Mode.NorthUp Then
                CPA = RotateToNorth(CPA)
            End If
            Return CPA
        End Get
    End Property
    ''' <summary>
    ''' Counted from the plot time held at construction, not from the last observation.
    ''' </summary>
    Public ReadOnly Property TCPA() As TimeSpan
        Get
            Return m_TCPA
        End Get
    End Property
    Public ReadOnly Property TCPAStr() As String
        Get
            Return TimeSpan2Str(m_TCPA)
        End Get
    End Property
    Public ReadOnly Property TCA() As TimeSpan
        Get
            Return m_TCA
        End Get
    End Property
    Public ReadOnly Property TCAStr() As String
        Get
            Return Time2Str(m_TCA)
        End Get
    End Property
    Public ReadOnly Property SPCPA() As Double
        Get
            Return m_RelBearingCPA
        End Get
    End Property
    Public ReadOnly Property SPCPAStr() As String
        Get
            Return Course2Str(m_RelBearingCPA)
        End Get
    End Property
    Public ReadOnly Property PCPA() As Double
        Get
            Return m_AbsBearingCPA
        End Get
    End Property
    Public ReadOnly Property PCPAStr() As String
        Get
            Return Course2Str(m_AbsBearingCPA)
        End Get
    End Property
    ''' <summary>
    ''' Negative values cross astern; 0 means the crossing is already behind, and PositiveInfinity
    ''' means no crossing within 50.
    ''' </summary>
    Public ReadOnly Property BSCR() As Double
        Get
            Return m_CrossingRange
        End Get
    End Property
    ''' <summary>
    ''' Dist2Str drops the sign, so crossings ahead and astern print alike.
    ''' </summary>
    Public ReadOnly Property BSCRStr() As String
        Get
            Return Dist2Str(m_CrossingRange)
        End Get
    End Property
    Public ReadOnly Property BSCT() As TimeSpan
        Get
            Return m_CrossingTime
        End Get
    End Property
    Public ReadOnly Property BSCTStr() As String
        Get
            Return TimeSpan2Str(m_CrossingTime)
        End Get
    End Property
    Public ReadOnly Property RelCourse() As Double
        Get
            Return m_RelCourse
        End Get
    End Property
    ''' <summary>
    ''' A follower has no relative track, so its course is shown as dashes.
    ''' </summary>
    Public ReadOnly Property RelCourseStr() As String
        Get
            If m_ErrorContacts = ErrorCode.Follower Then
                Return " ---°"
            End If
            Return Course2Str(m_RelCourse)
        End Get
    End Property
    Public ReadOnly Property RelSpeed() As Double
        Get
            Return m_RelSpeed
        End Get
    End Property
    Public ReadOnly Property RelSpeedStr() As String
        Get
            Return Speed2Str(m_RelSpeed)
        End Get
    End Property
    Public ReadOnly Property AbsCourse() As Double
        Get
            Return m_AbsCourse
        End Get
    End Property
    ''' <summary>
    ''' Below 0.01 the contact is practically stopped and has no course to show.
    ''' </summary>
    Public ReadOnly Property AbsCourseStr() As String
        Get
            If m_AbsSpeed < 0.01 Then
                Return " ---°"
            End If
            Return Course2Str(m_AbsCourse)
        End Get
    End Property
    Public ReadOnly Property AbsSpeed() As Double
        Get
            Return m_AbsSpeed
        End Get
    End Property
    Public ReadOnly Property AbsSpeedStr() As String
        Get
            Return Speed2Str(m_AbsSpeed)
        End Get
    End Property
    ''' <summary>
    ''' Quadrant of the last plotted position as numbered by CalcQuadrant; 0 with fewer than two
    ''' observations.
    ''' </summary>
    Public ReadOnly Property NoQuadrant() As Integer
        Get
            If m_NoObs > 1 Then
                Return CalcQuadrant(m_ArrivedPosition.X, m_ArrivedPosition.Y)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property Aspect() As Double
        Get
            Return m_Aspect
        End Get
    End Property
    Public ReadOnly Property AspectStr() As String
        Get
            Return Aspect2Str()
        End Get
    End Property
    ''' <summary>
    ''' The solution fields are not recomputed. Members that later read own course, speed, mode or
    ''' plot time see the new object, while RotateToNorth keeps the values cached at construction.
    ''' </summary>
    Public Property OwnShip() As OwnShipData
        Get
            Return m_OwnShipData
        End Get
        Set(value As OwnShipData)
            m_OwnShipData = value
        End Set
    End Property
    ''' <summary>
    ''' Start and end of the fitted relative track, for drawing the relative-motion vector.
    ''' </summary>
    Public ReadOnly Property RelativeMovementVector() As VectorOA
        Get
            Dim MovementVector As New VectorOA
            If m_OwnShipData.RadarMode = Mode.HeadUp Then
                MovementVector.OriginalPosition = m_OriginalPosition
                MovementVector.ArrivedPosition = m_ArrivedPosition
            Else
                MovementVector.OriginalPosition = RotateToNorth(m_OriginalPosition)
                MovementVector.ArrivedPosition = RotateToNorth(m_ArrivedPosition)
            End If
            Return MovementVector
        End Get
    End Property

    ' PlotPosition updates original contact to end in the current plot time
    Public ReadOnly Property PlotPosition() As Point2D
        Get
            ' Extrapolates the last position along the relative track to the current plot time.
            ' Six minutes after the last observation at 10 kn relative moves it 1 NM, and an
            ' earlier plot time moves it backwards.
            Dim DeltaTime As Double = (m_OwnShipData.PlotTime - m_ObsTime(m_NoObs - 1)).TotalHours
            Dim PlotX As Double = m_ArrivedPosition.X + m_RelSpeed * DeltaTime * Math.Sin(m_RelCourse - m_OwnShipData.Course)
            Dim PlotY As Double = m_ArrivedPosition.Y + m_RelSpeed * DeltaTime * Math.Cos(m_RelCourse - m_OwnShipData.Course)
            Dim DeltaS As New Point2D(PlotX, PlotY)
            If m_OwnShipData.RadarMode = Mode.NorthUp Then
                DeltaS = RotateToNorth(DeltaS)
            End If
            Return DeltaS
        End Get
    End Property
    Public ReadOnly Property ContactError() As ErrorCode
        Get
            Return m_ErrorContacts
        End Get
    End Property

    ''' <summary>
    ''' Stays (0, 0) until CalcManoeuverEffects stores a point.
    ''' </summary>
    Public ReadOnly Property PointOfAction() As Point2D
        Get
            Dim PoA As New Point2D(m_PointOfAction.X, m_PointOfAction.Y)
            If m_OwnShipData.RadarMode = Mode.NorthUp Then
                PoA = RotateToNorth(PoA)
            End If
            Return PoA
        End Get
    End Property
    Public ReadOnly Property TimeOfAction() As TimeSpan
        Get
            Return m_TimeOfAction
        End Get
    End Property

    Public ReadOnly Property NewCPA() As Double
        Get
            Return m_NewCPA
        End Get
    End Property
    Public ReadOnly Property NewCPAStr() As String
        Get
            Return Dist2Str(m_NewCPA)
        End Get
    End Property
    Public ReadOnly Property NewCPA_Point2D() As Point2D
        Get
            Dim CPA As New Point2D(m_NewCPA_X, m_NewCPA_Y)
            If m_OwnShipData.RadarMode = Mode.NorthUp Then
                CPA = RotateToNorth(CPA)
            End If
            Return CPA
        End Get
    End Property
    Public ReadOnly Property NewTCPA() As TimeSpan
        Get
            Return m_NewTCPA
        End Get
    End Property
    Public ReadOnly Property NewTCPAStr() As String
        Get
            Return TimeSpan2Str(m_NewTCPA)
        End Get
    End Property
    Public ReadOnly Property NewTCA() As TimeSpan
        Get
            Return m_NewTCA
        End Get
    End Property
    Public ReadOnly Property NewTCAStr() As String
        Get
            Return Time2Str(m_NewTCA)
        End Get
    End Property
    Public ReadOnly Property SPNewCPA() As Double
        Get
            Return m_RelBearingNewCPA
        End Get
    End Property
    Public ReadOnly Property SPNewCPAStr() As String
        Get
            Return Course2Str(m_RelBearingNewCPA)
        End Get
    End Property
    Public ReadOnly Property PNewCPA() As Double
        Get
            Return m_AbsBearingNewCPA
        End Get
    End Property
    Public ReadOnly Property PNewCPAStr() As String
        Get
            Return Course2Str(m_AbsBearingNewCPA)
        End Get
    End Property
    Public ReadOnly Property NewBSCR() As Double
        Get
            Return m_NewCrossingRange
        End Get
    End Property

    Public ReadOnly Property NewBSCRStr() As String
        Get
            Return Dist2Str(m_NewCrossingRange)
        End Get
    End Property
    Public ReadOnly Property NewBSCT() As TimeSpan
        Get
            Return m_NewCrossingTime
        End Get
    End Property
    Public ReadOnly Property NewBSCTStr() As String
        Get
            Return TimeSpan2Str(m_NewCrossingTime)
        End Get
    End Property
    Public ReadOnly Property NewRelCourse() As Double
        Get
            Return m_NewRelCourse
        End Get
    End Property
    ''' <summary>
    ''' Blanks the course on the manoeuvre result's code, not the contact's.
    ''' </summary>
    Public ReadOnly Property NewRelCourseStr() As String
        Get
            If m_ManoeuverError = ErrorCode.Follower Then
                Return "---°"
            End If
            Return Course2Str(m_NewRelCourse)
        End Get
    End Property
    Public ReadOnly Property NewRelSpeed() As Double
        Get
            Return m_NewRelSpeed
        End Get
    End Property
    Public ReadOnly Property NewRelSpeedStr() As String
        Get
            Return Speed2Str(m_NewRelSpeed)
        End Get
    End Property
    Public ReadOnly Property ManoeuverError() As ErrorCode
        Get
            Return m_ManoeuverError
        End Get
    End Property

    ''' <summary>
    ''' Returns up to four course alterations, from two tangent relative courses with up to two
    ''' relative-speed roots each, then up to two speed alterations. The list is empty unless the
    ''' contact solved with NoError, the point of action lies farther than 0.05 from own ship, and
    ''' TargetCPA is below that distance.
    ''' </summary>
    Public Function CalcSolutions(TimeOfAction As TimeSpan, TargetCPA As Double) As List(Of Manoeuver)
        Dim Solutions As New List(Of Manoeuver)(6)
        If m_ErrorContacts <> ErrorCode.NoError Then
            Return Solutions
        End If
        ' Calculate PoA
        Dim DeltaPoAt As Double = (TimeOfAction - m_ObsTime(m_NoObs - 1)).TotalHours * m_RelSpeed
        Dim PoA_X As Double = m_ArrivedPosition.X + DeltaPoAt * Math.Sin(m_RelCourseAngle)
        Dim PoA_Y As Double = m_ArrivedPosition.Y + DeltaPoAt * Math.Cos(m_RelCourseAngle)
        Dim PoA As New PointF(CSng(PoA_X), CSng(PoA_Y))
        ' Rounding to five decimals puts a point that sits on an axis, apart from floating-point
        ' noise, in the quadrant CalcQuadrant gives for that axis.
        Dim Quadrant As Integer = CalcQuadrant(MathUtils.RoundApprox(PoA_X, 5, MidpointRounding.AwayFromZero), MathUtils.RoundApprox(PoA_Y, 5, MidpointRounding.AwayFromZero))
        Dim DeltaPoACPA As Double = Math.Sqrt(Math.Pow(PoA_X, 2) + Math.Pow(PoA_Y, 2))
        If DeltaPoACPA < 0.05 Then
            Return Solutions
        End If
        ' A tangent from the point of action to a circle of radius TargetCPA exists only while the
        ' ratio is below 1. A point 4 NM out with a 1 NM target gives 0.25, an offset of asin 0.25
        ' ≈ 14.5° either side of the line back to own ship.
        Dim CPARatio As Double = TargetCPA / DeltaPoACPA
        If CPARatio >= 1.0 Then
            Return Solutions
        End If

        ' First trying to calc course manoeuver
        Dim RelCourseCandidate As Double
        Dim NewRelCourses() As Double = New Double(1) {}
        NewRelCourses = CalcNewRelCourse(CPARatio, PoA_X, PoA_Y, Quadrant)
        For C As Integer = 0 To 1
            RelCourseCandidate = NewRelCourses(C)
            ' With own speed kept, the new relative speed r along candidate θ solves r² -
            ' 2·r·Vt·cos(Ct - θ) + Vt² - Vo² = 0. This is that quadratic's discriminant divided by
            ' 4; a negative value means own speed cannot produce that relative course.
            Dim DetCourse As Double = Math.Pow(m_OwnShipData.Speed, 2) - Math.Pow(m_AbsSpeed * Math.Sin(m_AbsCourse - RelCourseCandidate), 2)
            If DetCourse >= 0 Then
                Dim Sqrt = Math.Sqrt(DetCourse)
                ' Larger root. Despite its name this is a relative speed, and CalcNewAbsCourse
                ' turns it into the own course that yields it.
                Dim NewAbsSpeed As Double = m_AbsSpeed * Math.Cos(m_AbsCourse - RelCourseCandidate) + Sqrt
                If NewAbsSpeed > 0 Then
                    Dim NewManoeuver As New Manoeuver With {.TypeOfAction = ActionType.AlterCourse, .TimeOfAction = TimeOfAction,
                        .PointOfAction = PoA, .TargetCPA = TargetCPA, .NewOwnSpeed = m_OwnShipData.Speed, .ComplianceWithColreg = RadarTarget.ComplianceWithColreg.OK, .NewOwnCourse = CalcNewAbsCourse(RelCourseCandidate, NewAbsSpeed)}
                    Solutions.Add(NewManoeuver)
                End If
                ' Smaller root, kept only if positive and more than 0.1 from the first, so a
                ' double root is not proposed twice.
                Dim NewAbsSpeed2 As Double = NewAbsSpeed - 2.0 * Math.Sqrt(DetCourse)
                If NewAbsSpeed2 > 0 AndAlso Math.Abs(NewAbsSpeed2 - NewAbsSpeed) > 0.1 Then
                    Dim NewManoeuver As New Manoeuver With {.TypeOfAction = ActionType.AlterCourse, .TimeOfAction = TimeOfAction,
                        .PointOfAction = PoA, .TargetCPA = TargetCPA, .NewOwnSpeed = m_OwnShipData.Speed, .ComplianceWithColreg = RadarTarget.ComplianceWithColreg.OK, .NewOwnCourse = CalcNewAbsCourse(RelCourseCandidate, NewAbsSpeed2)}
                    Solutions.Add(NewManoeuver)
                End If
            End If
        Next

        ' Next try to find simple speed solutions
        ' To find speed solutions there should be no alteration of course
        ' i.e.: NewOwnCourse = m_OwnShip.Course, then we have to solve:
        ' NewRelCourse = atan2(PoA_x / (PoA_y - v * tmanoeuver)) for v
        ' Two equations with the solution NewRelCourse1|2 = CalcNewRelAbsCourse
        ' is to solve: tan(RelCourse) = PoA_x / (PoA_y - DeltaT * v)
        ' Tn forming a quadratic equation for v where:
        '   a * v2 + b * v + c  = 0
        '   where a = tan(NewRelCourse1|2)
        '   b = DeltaT - PoA_y * tan(NewRelCourse1|2)
        '   c = PoA_x
        Dim newSpeeds As List(Of Double) = New List(Of Double)(2)
        ' Keeping own course, the law of sines in the velocity triangle gives own speed v =
        ' Vt·sin(θ - Ct) / sin(θ - Co). A candidate parallel to own course has sine 0, has no such
        ' speed, and is skipped.
        For C As Integer = 0 To 1
            Dim Sinus As Double = Math.Sin(NewRelCourses(C) - m_OwnShipData.Course)
            If Sinus = 0 Then
                Continue For
            End If
            Dim newSpeed As Double = Math.Sin(NewRelCourses(C) - m_AbsCourse) / (Sinus) * m_AbsSpeed
            ' Only speeds from 0 to 25 are proposed.
            If newSpeed >= 0 AndAlso newSpeed <= 25 Then
                newSpeeds.Add(newSpeed)
            End If
        Next
        ' Near-equal speeds collapse to one. Two below own speed keep the faster, two above keep
        ' the slower, and one on each side keeps both. With own speed 12 kn, candidates 6 and 9
        ' keep 9.
        If newSpeeds.Count = 2 Then
            newSpeeds.Sort()
            If Math.Abs(newSpeeds(1) - newSpeeds(0)) < 0.1 Then
                newSpeeds.RemoveAt(1)
            ElseIf (newSpeeds(0) < m_OwnShipData.Speed) AndAlso (newSpeeds(1) < m_OwnShipData.Speed) Then
                newSpeeds.RemoveAt(0)
            ElseIf (newSpeeds(0) > m_OwnShipData.Speed) AndAlso (newSpeeds(1) > m_OwnShipData.Speed) Then
                newSpeeds.RemoveAt(1)
            End If
        End If
        newSpeeds.ForEach(Sub(item)
                              Dim Manoeuver As New Manoeuver With {.TypeOfAction = ActionType.AlterSpeed, .TimeOfAction = TimeOfAction,
                                    .PointOfAction = PoA, .TargetCPA = TargetCPA, .NewOwnCourse = m_OwnShipData.Course, .NewOwnSpeed = item, .ComplianceWithColreg = RadarTarget.ComplianceWithColreg.OK}
                              Solutions.Add(Manoeuver)
                          End Sub)
        ' ChangeOfCourse is normalised to (-π, π], so turns to port are negative. Going from 350°
        ' to 10° gives -340°, plus 360° = 20° to starboard.
        Solutions.ForEach(Sub(item)
                              Select Case item.TypeOfAction ' calc respective changes from existing own course & speed
                                  Case ActionType.AlterCourse
                                      Dim courseChange As Double = item.NewOwnCourse - m_OwnShipData.Course
                                      If courseChange < 0 Then
                                          courseChange = courseChange + 2 * Math.PI
                                      End If
                                      If courseChange > Math.PI Then
                                          courseChange = courseChange - 2 * Math.PI
                                      End If
                                      item.ChangeOfCourse = courseChange
                                  Case ActionType.AlterSpeed
                                      Dim SpeedChange As Double = item.NewOwnSpeed - m_OwnShipData.Speed
                                      item.ChangeOfSpeed = SpeedChange
                              End Select
                          End Sub)
        Return Solutions
    End Function
    ''' <summary>
    ''' Gives the two true relative courses from the point of action that pass own ship at Ratio
    ''' times its distance. The direction back to own ship is turned by ± asin(Ratio), then made
    ''' true with own course.
    ''' </summary>
    Private Function CalcNewRelCourse(Ratio As Double, PoA_X As Double, PoA_Y As Double, Quadrant As Integer) As Double()
        Dim Angle As Double = TrimAngle(Math.Atan2(PoA_X, PoA_Y))
        Dim DeltaA As Double = TrimAngle(Math.Asin(Ratio))
        Dim Angle2(1) As Double
        If Quadrant < 3 Then
            Angle2(0) = TrimAngle(Angle + Math.PI + DeltaA + m_OwnShipData.Course)
            Angle2(1) = TrimAngle(Angle + Math.PI - DeltaA + m_OwnShipData.Course)
        Else
            Angle2(0) = TrimAngle(Angle - Math.PI + DeltaA + m_OwnShipData.Course)
            Angle2(1) = TrimAngle(Angle - Math.PI - DeltaA + m_OwnShipData.Course)
        End If
        Return Angle2
    End Function
    ''' <summary>
    ''' Own velocity is target velocity minus relative velocity. Subtracting the two vectors built
    ''' from each course and speed and taking the direction gives the own course in [0, 2π).
    ''' </summary>
    Private Function CalcNewAbsCourse(NewRelCourse As Double, NewRelSpeed As Double) As Double
        Return TrimAngle((New Vector2D(m_AbsCourse, m_AbsSpeed, True) - New Vector2D(NewRelCourse, NewRelSpeed, True)).DirRad)
    End Function
    ''' <summary>
    ''' Reads TimeOfAction, ChangeOfCourse and NewOwnSpeed from the Manoeuver and stores the new
    ''' relative motion, CPA, TCPA, TCA and crossing in the New* fields. Contact errors other than
    ''' Follower and HistoricalCPA are copied to ManoeuverError, and nothing else changes.
    ''' </summary>
    Public Sub CalcManoeuverEffects(ManoeuverData As Manoeuver)

        If m_ErrorContacts <> ErrorCode.NoError AndAlso m_ErrorContacts <> ErrorCode.Follower AndAlso m_ErrorContacts <> ErrorCode.HistoricalCPA Then
            m_ManoeuverError = m_ErrorContacts
            Exit Sub
        End If
        m_ManoeuverError = ErrorCode.NoError
        m_TimeOfAction = ManoeuverData.TimeOfAction
        ' Calc PoA & Speed & Heading Changes
        Dim courseDiff As Double = ManoeuverData.ChangeOfCourse
        ' Point of action as in CalcSolutions, this time stored for PointOfAction.
        Dim DeltaAT As TimeSpan = m_TimeOfAction - m_ObsTime(m_NoObs - 1)
        Dim DeltaPoAt As Double = DeltaAT.TotalHours * m_RelSpeed
        Dim PoA_X As Double = m_ArrivedPosition.X + DeltaPoAt * Math.Sin(m_RelCourseAngle)
        Dim PoA_Y As Double = m_ArrivedPosition.Y + DeltaPoAt * Math.Cos(m_RelCourseAngle)
        m_PointOfAction = New PointF(CSng(PoA_X), CSng(PoA_Y))
        ' The new relative track is rebuilt over the observation interval. Own ship's old run
        ' (Speed·T along +Y) is replaced by the new run (NewOwnSpeed·T turned by courseDiff),
        ' which moves the start point while the end stays at the last position.
        Dim OwnStartPosAfterManoeuver_X As Double = m_OriginalPosition.X + ManoeuverData.NewOwnSpeed * m_TimeSpan_OA * Math.Sin(courseDiff)
        Dim OwnStartPosAfterManoeuver_Y As Double = m_OriginalPosition.Y - m_OwnShipData.Speed * m_TimeSpan_OA + ManoeuverData.NewOwnSpeed * m_TimeSpan_OA * Math.Cos(courseDiff)
        Dim RelativeMovementAfterManoeuver As New Vector2D(m_ArrivedPosition.X - OwnStartPosAfterManoeuver_X, m_ArrivedPosition.Y - OwnStartPosAfterManoeuver_Y)
        ' The new relative course is true-referenced like RelCourse; newRelCourseAngle is its
        ' head-up direction.
        m_NewRelCourse = CalcCourse(RelativeMovementAfterManoeuver.X, RelativeMovementAfterManoeuver.Y, m_OwnShipData.Course)
        Dim newRelCourseAngle As Double = TrimAngle(m_NewRelCourse - m_OwnShipData.Course)
        m_NewRelSpeed = RelativeMovementAfterManoeuver.Length / m_TimeSpan_OA

        ' Calc new CPA & Cointercept + CPA position & time + PCPA, SPCPA
        Dim newCointercept As Double = InterceptY(OwnStartPosAfterManoeuver_X, OwnStartPosAfterManoeuver_Y, m_ArrivedPosition.X, m_ArrivedPosition.Y)
        ' For a track parallel to Y the CPA is the point of action's X offset, or its full
        ' distance when the new own speed is 0.
        If newCointercept = Double.PositiveInfinity Then
            If ManoeuverData.NewOwnSpeed = 0 Then
                m_NewCPA = Math.Sqrt(Math.Pow(m_PointOfAction.X, 2) + Math.Pow(m_PointOfAction.Y, 2))
            Else
                m_NewCPA = Math.Abs(m_PointOfAction.X)
            End If
        Else
            ' contactlastObsTime & PlotTime are not the same: so adjust Intercept to PlotTime
            newCointercept = newCointercept - DeltaPoAt * Math.Sin(newRelCourseAngle - m_RelCourseAngle) / Math.Cos((3.0 / 2.0 * Math.PI - newRelCourseAngle) Mod (2 * Math.PI))
            m_NewCPA = Math.Abs(newCointercept * Math.Sin(newRelCourseAngle - Math.PI))

        End If
        ' Side of the new CPA, as in the constructor but with exact 0 and π handled. A track
        ' straight up at PoA.X = 2 keeps Quad +1 and a bearing of 90°; at PoA.X = -2 it flips to
        ' 270°.
        Dim Quad As Integer = Math.Sign(newCointercept)
        Select Case newRelCourseAngle
            Case 0
                ' Quadrantnr should be the same as is returned by fnNoQuadrant(Objekt.xCPA, Objekt.yCPA)
                If m_PointOfAction.X < 0 Then Quad = -Quad
            Case Math.PI
                If m_PointOfAction.X > 0 Then Quad = -Quad
            Case Is < Math.PI
                Quad = -Quad
        End Select
        ' The relative bearing is taken from the new heading, so the course change is subtracted.
        ' The absolute bearing and the X/Y point add it back, keeping the point in the current
        ' head-up frame.
        m_RelBearingNewCPA = TrimAngle(newRelCourseAngle + Math.PI / 2.0 * Quad - ManoeuverData.ChangeOfCourse)
        m_AbsBearingNewCPA = TrimAngle(m_OwnShipData.Course + m_RelBearingNewCPA + ManoeuverData.ChangeOfCourse)
        m_NewCPA_X = m_NewCPA * Math.Sin(m_RelBearingNewCPA + ManoeuverData.ChangeOfCourse)
        m_NewCPA_Y = m_NewCPA * Math.Cos(m_RelBearingNewCPA + ManoeuverData.ChangeOfCourse)
        ' If the direction from the point of action to the new CPA differs from the track
        ' direction by more than 0.001 rad, the CPA lies behind. TCPA is then negated and the
        ' manoeuvre marked HistoricalCPA.
        Dim CPADirection As Double = TrimAngle(Math.Atan2(m_NewCPA_X - PoA_X, m_NewCPA_Y - PoA_Y))
        If m_NewRelSpeed > 0.01 Then
            m_NewTCPA = TimeSpan.FromHours(Math.Sqrt(Math.Pow(PoA_X - m_NewCPA_X, 2) + Math.Pow(PoA_Y - m_NewCPA_Y, 2)) / m_NewRelSpeed)
            If Math.Abs(CPADirection - newRelCourseAngle) > 0.001 Then
                m_ManoeuverError = ErrorCode.HistoricalCPA
                m_NewTCPA = -m_NewTCPA
            End If
        Else '  m_RelSpeed = 0 then
            ' No relative motion after the manoeuvre: it is marked Follower with zero TCPA.
            m_ManoeuverError = ErrorCode.Follower
            m_NewTCPA = TimeSpan.Zero
        End If
        ' Unlike TCA, this counts from the time of action, where the new TCPA starts.
        m_NewTCA = ManoeuverData.TimeOfAction + m_NewTCPA

        ' Calc new Crossing Range & Time
        Dim SinOfCourseToArrived As Double = Math.Sin(newRelCourseAngle - ManoeuverData.ChangeOfCourse)
        If Double.IsPositiveInfinity(newCointercept) OrElse SinOfCourseToArrived = 0 Then
            m_NewCrossingRange = Double.PositiveInfinity
            m_NewCrossingTime = TimeSpan.Zero
            Exit Sub
        End If
        ' Law of sines in the triangle formed by own ship, the Y-axis intercept and the crossing
        ' point on the new heading line. As with BSCR, values above 50 count as no crossing.
        m_NewCrossingRange = newCointercept * Math.Sin(Math.PI - newRelCourseAngle) / SinOfCourseToArrived
        m_NewCrossingTime = TimeSpan.Zero
        If Math.Abs(m_NewCrossingRange) > 50 Then
            m_NewCrossingRange = Double.PositiveInfinity
            Exit Sub
        End If
        ' Crossing point in head-up coordinates along the new heading. If the direction from the
        ' point of action to it differs from the track direction, the crossing is already behind
        ' and range and time become 0.
        Dim X As Double = m_NewCrossingRange * Math.Sin(ManoeuverData.ChangeOfCourse)
        Dim Y As Double = m_NewCrossingRange * Math.Cos(ManoeuverData.ChangeOfCourse)
        Dim newCrossingDist As Double = Math.Sqrt(Math.Pow(X - PoA_X, 2) + Math.Pow(Y - PoA_Y, 2))
        If Math.Abs(TrimAngle(Math.Atan2(X - PoA_X, Y - PoA_Y)) - newRelCourseAngle) > 0.001 Then
            m_NewCrossingRange = 0
            Exit Sub
        End If
        ' Time from the point of action to the crossing at the new relative speed. With
        ' practically no relative motion the range falls back to PositiveInfinity.
        If m_NewRelSpeed > 0.01 Then
            m_NewCrossingTime = TimeSpan.FromHours(newCrossingDist / m_NewRelSpeed)
            Exit Sub
        End If
        m_NewCrossingRange = Double.PositiveInfinity
    End Sub
    ''' <summary>
    ''' Atan2(x, y) measures clockwise from +Y, the plot's ahead; adding own course gives a true
    ''' direction in [0, 2π).
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function CalcCourse(DeltaX As Double, DeltaY As Double, OwnCourse As Double) As Double
        Return TrimAngle(Math.Atan2(DeltaX, DeltaY) + OwnCourse)
    End Function
    ''' <summary>
    ''' VB Mod keeps the dividend's sign, so negative results need 2π added: -π/2 becomes 3π/2.
    ''' Results lie in [0, 2π).
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function TrimAngle(Angle As Double) As Double
        Dim ReturnAngle As Double = Angle Mod (2 * Math.PI)
        If ReturnAngle < 0 Then
            ReturnAngle += 2 * Math.PI
        End If
        Return ReturnAngle
    End Function
    ''' <summary>
    ''' Radians to whole degrees; 359.6° rounds to 360 and is shown as 000°.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function Course2Str(Course As Double) As String
        Dim Direction As Double = MathUtils.RoundApprox(Course * (180 / Math.PI), MidpointRounding.AwayFromZero)
        If Direction = 360 Then Direction = 0
        Return Direction.ToString("000°")
    End Function
    ''' <summary>
    ''' One decimal plus the knot unit taken from resources.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function Speed2Str(Speed As Double) As String
        Speed = MathUtils.RoundApprox(Speed, 1, MidpointRounding.AwayFromZero)
        Return Speed.ToString("0.0 " & My.Resources.kn)
    End Function
    ''' <summary>
    ''' The sign is dropped. Below 10 one decimal is shown (2.35 → 2.4), otherwise whole units (12.5
    ''' → 13).
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function Dist2Str(Dist As Double) As String
        Dim Result As String
        Dim absDist As Double = Math.Abs(Dist)
        If absDist < 10 Then
            Result = MathUtils.RoundApprox(absDist, 1, MidpointRounding.AwayFromZero).ToString("0.0 " & My.Resources.NM)
        Else
            Result = MathUtils.RoundApprox(absDist, MidpointRounding.AwayFromZero).ToString("0 " & My.Resources.NM)
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Rounded to the minute. With an hour part it prints hh:mm with the minutes made positive;
    ''' otherwise it prints minutes only, so -5 min keeps its sign.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function TimeSpan2Str(TS As TimeSpan) As String
        Dim ts_rounded As TimeSpan = DateTimeExtensions.RoundTimeSpan(TS, RoundToOption.Minute)
        If ts_rounded.Hours <> 0 Then
            Return String.Format("{0:00}:{1:00} " & My.Resources.hr, ts_rounded.Hours, Math.Abs(ts_rounded.Minutes))
        End If
        Return String.Format("{0:0} " & My.Resources.min, ts_rounded.Minutes)

    End Function
    ''' <summary>
    ''' Clock-style hh:mm from the hours and minutes of the rounded span, used for observation time
    ''' and TCA.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function Time2Str(TS As TimeSpan) As String
        Dim ts_rounded As TimeSpan = DateTimeExtensions.RoundTimeSpan(TS, RoundToOption.Minute)
        Return String.Format("{0:00}:{1:00}", ts_rounded.Hours, ts_rounded.Minutes)
    End Function
    ''' <summary>
    ''' Aspects of exactly 0 and π are named outright. Below π the degrees go to starboard; above π
    ''' the remainder to 360° goes to port, so 300° prints as 060° on port.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Function Aspect2Str() As String
        If m_Aspect = 0 Then
            Return My.Resources.straight & " " & My.Resources.ahead
        End If
        If m_Aspect < Math.PI Then
            Return Course2Str(m_Aspect) & " " & My.Resources.onon & " " & My.Resources.Starboard
        End If
        If m_Aspect = Math.PI Then
            Return My.Resources.straight & " " & My.Resources.astern
        End If
        Return Course2Str(2.0 * Math.PI - m_Aspect) & " " & My.Resources.onon & " " & My.Resources.Port
    End Function
    ''' <summary>
    ''' Numbering runs clockwise from ahead-right. X ≥ 0 with Y &gt; 0 is 1, X ≥ 0 with Y ≤ 0 is 2,
    ''' X &lt; 0 with Y ≤ 0 is 3, the rest is 4, and the origin is 0.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function CalcQuadrant(X As Double, Y As Double) As Integer
        If X = 0 AndAlso Y = 0 Then
            Return 0
        End If
        Dim Ge0X As Boolean = X >= 0
        Dim Ge0Y As Boolean = Y > 0
        If Ge0X AndAlso Ge0Y Then Return 1
        If Ge0X AndAlso Not Ge0Y Then Return 2
        If Not Ge0X AndAlso Not Ge0Y Then Return 3
        Return 4
    End Function
    ''' <summary>
    ''' Y where the line through both points meets X = 0: (1, 3) and (3, 7) give 3 - 4·1/2 = 1.
    ''' Points less than 1e-6 apart in X give PositiveInfinity.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Shared Function InterceptY(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As Double
        If Math.Abs(X2 - X1) < 0.000001 Then
            Return Double.PositiveInfinity
        End If
        Return Y1 - ((Y2 - Y1) * X1 / (X2 - X1))
    End Function
    ''' <summary>
    ''' Rotates a head-up point by own course into north-up. With course 90°, a point dead ahead (0,
    ''' 1) becomes (1, 0), east.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Function RotateToNorth(Point As Point2D) As Point2D
        Return New Point2D With {.X = Point.X * m_CosNorthUp + Point.Y * m_SinNorthUp, .Y = Point.Y * m_CosNorthUp - Point.X * m_SinNorthUp}
    End Function
End Class
