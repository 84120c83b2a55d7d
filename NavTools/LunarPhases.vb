''' <summary>
''' Calculate the dates of all principle lunar phases (new moon, quarters, full moon) for a given year
''' </summary>
Public Class LunarPhases
#Region "Private constants"

    Private ReadOnly m_Year As Integer
    Private m_LunarPhase As AppConstants.LunarPhases
    Private ReadOnly m_ListOfLunarPhase As New List(Of LunarPhase)()

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Creates a new instance of the <c>LunarPhases</c> class for the given year
    ''' </summary>
    ''' <param name="Year">The year for which to compute the principle lunar phases</param>
    Public Sub New(Year As Integer)
        m_Year = Year
        CalcLunarPhases(Year)
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The list of lunar phases for the given year
    ''' </summary>
    ''' <returns>List of lunar phases</returns>
    Public ReadOnly Property ListOfPhase As List(Of LunarPhase)
        Get
            Return m_ListOfLunarPhase
        End Get
    End Property

    ''' <summary>
    ''' The year for which the calculations have been done
    ''' </summary>
    ''' <returns>The calculation year</returns>
    Public ReadOnly Property Year As Integer
        Get
            Return m_Year
        End Get
    End Property

#End Region

#Region "Private Functions"

    Private Sub CalcLunarPhases(Year As Integer)
        ' The search starts on 1 December of the previous year so that phases near 1 January are
        ' found. Fourteen rounds of four phases run past the year end, and only dates inside Year
        ' are kept.
        Dim adt = New AstroDateAndTime(New DateTime(Year - 1, 12, 1))
        Dim lowerBound = adt.ET
        ' ET is in Julian centuries, and the search steps one week at a time.
        Dim upperBound = lowerBound + 7.0 / 36525.0 ' 7 days in Julian centuries
        For rnd As Integer = 0 To 13
            For phase As AppConstants.LunarPhases = AppConstants.LunarPhases.NewMoon To AppConstants.LunarPhases.LastQuarter
                m_LunarPhase = phase
                Dim lowerBnd = LunarPhaseFunction(lowerBound)
                Dim upperBnd = LunarPhaseFunction(upperBound)
                ' Advances until the function rises through zero. Requiring upperBnd ≥ lowerBnd
                ' rejects the jump from +π to −π at the wrap.
                While lowerBnd * upperBnd > 0.0 OrElse upperBnd < lowerBnd
                    lowerBound = upperBound
                    lowerBnd = upperBnd
                    upperBound += 7.0 / 36525.0
                    upperBnd = LunarPhaseFunction(upperBound)
                End While
                ' result.Value throws InvalidOperationException when Pegasus returns Nothing.
                Dim result = Pegasus(AddressOf LunarPhaseFunction,
                                                 lowerBound,
                                                 upperBound,
                                                 9.506426344208685E-09) ' 30 seconds in Julian centuries
                ' Centuries are converted to days, and adding 51544.5 gives MJD. The ΔT in seconds
                ' is taken for the start date and applied to every phase.
                Dim Dt = AstroDateAndTime.MJD2UT(result.Value * 36525 + 51544.5 - adt.DeltaT / 86400.0)
                If Dt.Year = Year Then m_ListOfLunarPhase.Add(New LunarPhase() With {
                    .Type = m_LunarPhase,
                    .DateAndTime = Dt
                    })
                ' The next phase is searched from the one just found.
                lowerBound = result.Value
                upperBound = lowerBound + 7.0 / 36525.0
            Next
        Next
    End Sub

    Private Function LunarPhaseFunction(ET As Double) As Double
        Dim SunLon As New EclCoord(Sun, ET - 1.5818693436763253E-07) ' 8.32 minutes in Julian centuries
        Dim MoonLon As New EclCoord(Moon, ET)
        ' The value is zero when the Moon leads the Sun by the phase enum value × 90°. It is
        ' wrapped into [−π, π).
        Dim f = (MoonLon.L - SunLon.L - m_LunarPhase * HALF_PI + Math.PI) Mod TWO_PI
        If f < 0 Then f = f + TWO_PI
        Return f - Math.PI
    End Function

    ''' <summary>
    ''' Pegasus variant of regula falsi. It needs a sign change between the bounds and otherwise
    ''' returns Nothing; it also returns Nothing after 30 steps without convergence.
    ''' </summary>
    Private Shared Function Pegasus(PegasusFunction As Func(Of Double, Double),
                                    LowerBound As Double,
                                    UpperBound As Double,
                                    Accuracy As Double) As Double?
        Dim x1 As Double = LowerBound
        Dim x2 As Double = UpperBound
        Dim y1 As Double = PegasusFunction.Invoke(x1)
        Dim y2 As Double = PegasusFunction.Invoke(x2)
        If y1 * y2 >= 0.0 Then
            Return Nothing
        End If

        Dim i As Integer
        Dim xVal As Double
        Dim bDone As Boolean
        Do
            Dim x3 = x2 - y2 / ((y2 - y1) / (x2 - x1))
            Dim y3 = PegasusFunction.Invoke(x3)
            If y3 * y2 <= 0.0 Then
                x1 = x2
                y1 = y2
                x2 = x3
                y2 = y3
            Else
                ' Scaling the kept end's value stops one side from stalling.
                y1 = y1 * y2 / (y2 + y3)
                x2 = x3
                y2 = y3
            End If
            ' Returns the end with the smaller residual.
            If Math.Abs(y1) < Math.Abs(y2) Then
                xVal = x1
            Else
                xVal = x2
            End If
            ' Convergence is judged by bracket width in the argument, not by the function value.
            bDone = (Math.Abs(x2 - x1) <= Accuracy)
            i += 1
        Loop While Not bDone AndAlso i < 30

        Return If(bDone, New Double?(xVal), Nothing)
    End Function

#End Region

End Class
