''' <summary>
''' Fits a straight line to paired observations by minimising perpendicular rather than vertical
''' distances, with all work done in the constructor. It centres the data on the means and sums the
''' centred cross and square terms. From these it takes the line angle Phi, then slope, intercept
''' and the normal-form offset D. With more than two points it also yields per-point perpendicular
''' residuals and their standard deviation. ErrorFlag should be checked before reading the other
''' properties.
''' </summary>
Public Class BestFitLine

    ''' <summary>
    ''' Normal form of the fitted line: points on it satisfy y·Cos(Phi) − x·Sin(Phi) = D, so a
    ''' vertical line gives x = −D even though slope and intercept are infinite.
    ''' </summary>
    Private m_D As Double
    Private m_Phi As Double
    Private m_Slope As Double
    Private m_Intercept As Double
    Private m_CorrOrtho() As Double
    Private m_CorrX() As Double
    Private m_CorrY() As Double
    Private m_StDevOrtho As Double
    Private m_Error As Boolean

    Public Sub New(ObsX() As Double, ObsY() As Double)

        Dim i As Integer
        Dim NData As Integer
        Dim StdX As Double
        Dim StdY As Double
        Dim Num As Double
        Dim Den1 As Double
        Dim Den2 As Double
        Dim Dist() As Double
        Dim Elev() As Double

        NData = ObsX.GetLength(0)
        ' Fewer than two points or unequal lengths set the flag and leave every result at zero
        ' with the correction arrays unallocated.
        If NData < 2 OrElse ObsY.GetLength(0) <> NData Then
            m_Error = True
            Exit Sub
        End If

        'Calculate regression line
        StdX = ObsX.Sum / NData
        StdY = ObsY.Sum / NData
        ReDim Dist(0 To NData - 1)
        ReDim Elev(0 To NData - 1)
        Num = 0
        Den1 = 0
        Den2 = 0
        For i = 0 To NData - 1
            Dist(i) = ObsX(i) - StdX
            Elev(i) = ObsY(i) - StdY
            Num = Num + Dist(i) * Elev(i)
            Den1 = Den1 + Dist(i) * Dist(i)
            Den2 = Den2 + Elev(i) * Elev(i)
        Next

        ' With zero covariance the line follows the axis with the larger spread; equal spreads,
        ' for instance all points identical, fall through to horizontal.
        If Num = 0 Then
            If Den1 < Den2 Then
                'Vertical line x = StdX
                m_Phi = Math.PI / 2
                m_Slope = Double.PositiveInfinity
                m_Intercept = Double.PositiveInfinity
                m_D = -StdX
            Else
                'Horizontal y = StdY
                m_Phi = 0
                m_Slope = 0.0#
                m_Intercept = StdY
                m_D = m_Intercept
            End If
        Else
            ' Example: points (0,0), (1,1), (2,2) give Num = 2 and Den1 = Den2 = 2, so Phi = π/4,
            ' slope 1, D = 0 and intercept 0.
            m_Phi = Math.Atan2(2.0# * Num, Den1 - Den2) / 2.0#
            m_Slope = Math.Tan(m_Phi)
            m_D = StdY * Math.Cos(m_Phi) - StdX * Math.Sin(m_Phi)
            ' Snaps near-zero D so a line through the origin reports an intercept of exactly 0.
            If Math.Abs(m_D) < 0.00001 Then m_D = 0.0#
            m_Intercept = m_D / Math.Cos(m_Phi)
        End If

        'Correction
        ReDim m_CorrOrtho(0 To NData - 1)
        ReDim m_CorrX(0 To NData - 1)
        ReDim m_CorrY(0 To NData - 1)
        Dim SumDist2 As Double

        ' With 2 points the fit is exact and St. Dev. = 0
        If NData > 2 Then
            Dim Dsin As Double
            Dim Dcos As Double
            Dsin = Math.Sin(m_Phi)
            Dcos = Math.Cos(m_Phi)
            For i = 0 To NData - 1
                ' Adding CorrX and CorrY to a point moves it along the normal onto the line, since
                ' y·Cos − x·Sin then equals D.
                m_CorrOrtho(i) = Dist(i) * Dsin - Elev(i) * Dcos
                m_CorrX(i) = -m_CorrOrtho(i) * Dsin
                m_CorrY(i) = +m_CorrOrtho(i) * Dcos
                SumDist2 = SumDist2 + m_CorrOrtho(i) ^ 2
            Next
            'There are 2 parameters
            m_StDevOrtho = Math.Sqrt(SumDist2 / (NData - 2))
        End If

    End Sub

    Public ReadOnly Property D As Double
        Get
            D = m_D
        End Get
    End Property

    Public ReadOnly Property Phi As Double
        Get
            Phi = m_Phi
        End Get
    End Property

    Public ReadOnly Property Slope As Double
        Get
            Slope = m_Slope
        End Get
    End Property

    Public ReadOnly Property Intercept As Double
        Get
            Intercept = m_Intercept
        End Get
    End Property

    Public ReadOnly Property CorrOrtho() As Double()
        Get
            CorrOrtho = m_CorrOrtho
        End Get
    End Property

    Public ReadOnly Property CorrX() As Double()
        Get
            CorrX = m_CorrX
        End Get
    End Property

    Public ReadOnly Property CorrY() As Double()
        Get
            CorrY = m_CorrY
        End Get
    End Property

    Public ReadOnly Property StDevOrtho As Double
        Get
            StDevOrtho = m_StDevOrtho
        End Get
    End Property

    Public ReadOnly Property ErrorFlag As Boolean
        Get
            ErrorFlag = m_Error
        End Get
    End Property

End Class
