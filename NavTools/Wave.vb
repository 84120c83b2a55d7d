Imports System.Math

''' <summary>
''' Represents a collection of windsea and swell wave parameters as well as wave power and group velocity of both.
''' </summary>
Public Class Wave
    ''' <summary>
    ''' All values stay 0 unless the constructor's wind speed and duration checks pass. The swell
    ''' values also stay 0 when swell is skipped or its height ratio is negative.
    ''' </summary>
    Private m_WindseaHeight As Double
    Private m_WindseaPeriod As Double
    Private m_WindseaLength As Double
    Private m_WindseaPropagationVelocity As Double
    Private m_WindseaWavePower As Double
    Private m_SwellHeight As Double
    Private m_SwellPeriod As Double
    Private m_SwellLength As Double
    Private m_SwellRuntime As Double
    Private m_SwellWavePower As Double
    ''' <summary>
    ''' Gets the windsea wave height in metres.
    ''' </summary>
    ''' <remarks>
    ''' The windsea wave height is calculated using the generalised SMB equations of Breivik et al (2015).
    ''' </remarks>
    Public ReadOnly Property WindseaHeight As Double
        Get
            'Return wave height in metres.
            Return m_WindseaHeight
        End Get
    End Property
    ''' <summary>
    ''' Gets the windsea wave period in seconds.
    ''' </summary>
    ''' <remarks>
    ''' The windsea period is calculated using the generalised SMB equations of Breivik et al (2015).
    ''' </remarks>
    Public ReadOnly Property WindseaPeriod As Double
        Get
            'Return wave period in seconds.
            Return m_WindseaPeriod
        End Get
    End Property
    ''' <summary>
    ''' Gets the windsea wave length in metres.
    ''' </summary>
    Public ReadOnly Property WindseaLength As Double
        Get
            'Return wave length in metres.
            Return m_WindseaLength
        End Get
    End Property
    ''' <summary>
    ''' Get the windsea wave propagation (group) velocity in m/s.
    ''' </summary>
    ''' <value>Wave propagation (group) velocity in m/s.</value>
    Public ReadOnly Property WindseaPropagationVelocity As Double
        Get
            'Return group velocity in m/s.
            Return m_WindseaPropagationVelocity
        End Get
    End Property
    ''' <summary>
    ''' Get windsea wave power in W/m.
    ''' </summary>
    ''' <value>Windsea wave power in W/m.</value>
    Public ReadOnly Property WindseaWavePower As Double
        Get
            'Return wave power in W/m.
            Return m_WindseaWavePower
        End Get
    End Property
    ''' <summary>
    ''' Gets the swell wave height in metres.
    ''' </summary>
    ''' <remarks>
    ''' The swell height is calculated using the generalised SMB equations of Breivik et al (2015).
    ''' </remarks>
    Public ReadOnly Property SwellHeight As Double
        Get
            'Return wave height in metres.
            Return m_SwellHeight
        End Get
    End Property
    ''' <summary>
    ''' Gets the swell wave period in seconds.
    ''' </summary>
    ''' <remarks>
    ''' The swell period is calculated using the generalised SMB equations of Breivik et al (2015).
    ''' </remarks>
    Public ReadOnly Property SwellPeriod As Double
        Get
            'Return wave period in seconds.
            Return m_SwellPeriod
        End Get
    End Property
    ''' <summary>
    ''' Gets the swell wave length in metres.
    ''' </summary>
    Public ReadOnly Property SwellLength As Double
        Get
            'Return wave length in metres.
            Return m_SwellLength
        End Get
    End Property
    ''' <summary>
    ''' Gets a measure of swell duration.
    ''' </summary>
    ''' <value>Relative measure of swell runtime.</value>
    Public ReadOnly Property SwellRuntime As Double
        Get
            ' Stays 0 when swell is skipped or the swell period is not above 0.875.
            Return m_SwellRuntime
        End Get
    End Property
    ''' <summary>
    ''' Gets the swell wave power in W/m.
    ''' </summary>
    ''' <value>Swell wave power in W/m.</value>
    Public ReadOnly Property SwellWavePower As Double
        Get
            'Return wave power in W/m.
            Return m_SwellWavePower
        End Get
    End Property

    ''' <summary>
    ''' Swell is computed only when both optional arguments are positive, so the default -1 yields
    ''' windsea values alone. The properties are read-only, so every result is fixed once this
    ''' constructor returns.
    ''' </summary>
    Public Sub New(WindSpeed As Double, Fetch As Double, Duration As Double, Optional FetchWidth As Double = -1, Optional DecayDistance As Double = -1)
        'Call the New sub to initialize wave.
        MyBase.New()

        'Initialize variables
        Dim MaxDuration As Double 'Maximum fetch/duration (hours).
        ' With WindSpeed 20 and a limiting fetch of 100, Epsilon = 68634.6 * 100 / 400 ≈ 17159.
        ' That gives a windsea height of about 1.96 and a period of about 5.48 below.
        Dim Epsilon As Double 'Dimensionless fetch.

        ' The wind limit keeps the argument of Log10(WindSpeed - 10) at 1 or more, so the
        ' logarithm is never negative or undefined. Below either limit every result stays 0.
        If WindSpeed >= 11 AndAlso Duration >= 1 Then
            'Only calculate if wind speed >= 11 m/s, to avoid math errors caused by the equations, and if Duration >= 1 hour, to avoid small duration problems with the equations.

            'Calculate maximum duration for current wind speed, either by the Zieger (1991) eq (for Duration >= 2 hours) or the Hanson and Phillips (1999) eq (for Duration < 2 hours).
            If Duration >= 2 Then
                'Zieger (1991) eq.
                MaxDuration = (100 * (Duration - 6) + 410) / (20.5 - 9.4 * Log10(WindSpeed - 10))
            Else
                'Hanson and Phillips (1999) eq.
                MaxDuration = 5 / (20.5 - 9.4 * Log10(WindSpeed - 10))
            End If

            'If max duration is not reached, then use the smaller of fetch or max fetch.
            Dim MaxFetch = Min(Fetch, MaxDuration)

            'Calculate dimensionless fetch.
            Epsilon = 68634.6 * MaxFetch / WindSpeed ^ 2

            'Calculate wind sea wave height and peak period using the generalised SMB equations of Breivik et al (2015).
            m_WindseaHeight = 0.006085918821628871 * WindSpeed ^ 2 * Tanh(0.0085 * Sqrt(Epsilon))
            ' Both Tanh factors stay below 1, so height never exceeds 0.00609 * WindSpeed^2 and
            ' period never exceeds 0.4245 * WindSpeed, however long the fetch. A period of 5.48
            ' gives a velocity of about 4.3 and a length of about 46.8.
            m_WindseaPeriod = 0.42446686661182415 * WindSpeed * Tanh(0.067 * Epsilon ^ 0.25)
            'Calculate wind sea propagation (group) velocity: Vg = gTp/(4*Pi).
            m_WindseaPropagationVelocity = 0.78 * m_WindseaPeriod
            'Calculate wind sea wave length using dispersion relationship: λp = gTp^2/(2*Pi).
            m_WindseaLength = 1.56 * m_WindseaPeriod ^ 2
            'Calculate wind sea wave power: P = (1/16)pgHs^2Tp.
            m_WindseaWavePower = 0.49 * m_WindseaHeight ^ 2 * m_WindseaPeriod

            'Only calculate swell parameters if FetchWidth and DecayDistance > 0.
            If (FetchWidth > 0) AndAlso (DecayDistance > 0) Then

                'Calculate swell height.

                Dim SwellHeightRatio As Double 'Swell height ratio Hm0SwellOld/Hm0SeaOld.
                ' Starting at 0 means widths or distances outside every case below add no
                ' correction.
                Dim SwellHeightRatioCor = 0.0 'Swell height ratio correction factor for fetch length, width and swell travel distance.

                'Calculate swell height ratio as function of swell travel distance only.
                SwellHeightRatio = 1.39 - 0.34 * Log10(DecayDistance) - 0.1 * Math.E ^ (-0.164 * m_WindseaHeight)

                ' The length cases end below 400 and the width cases start at 400, so at most one
                ' of the two Select blocks sets the correction.
                If DecayDistance > 100 Then
                    'Swell height ratio correction factor for fetch length.
                    Select Case FetchWidth
                        ' Falls from -0.168 at width 100 to -0.252 at width 0; width 50 gives
                        ' -0.21.
                        Case < 100
                            SwellHeightRatioCor = -0.168 - 0.084 * ((100 - FetchWidth) / 100)
                        ' Runs from -0.168 at width 100, matching the case above, to about -0.085
                        ' at 199.
                        Case < 200
                            SwellHeightRatioCor = -0.084 + 0.084 * ((FetchWidth - 200) / 100)
                        ' Runs from -0.084 at width 200 to about 0 at 399.
                        Case < 400
                            SwellHeightRatioCor = 0.084 * ((FetchWidth - 400) / 200)
                    End Select
                End If

                'Swell height ratio correction factor for fetch width.
                Select Case FetchWidth
                    ' Runs from 0 at width 400 to about 0.05 at 599.
                    Case 400 To 600
                        SwellHeightRatioCor = 0.05 * ((FetchWidth - 400) / 200)
                    ' Continues from 0.05 at width 600 to about 0.09 at 799.
                    Case 600 To 800
                        SwellHeightRatioCor = 0.05 + 0.04 * ((FetchWidth - 600) / 200)
                    ' Grows by 0.02 per 100 of width with no upper bound; the Min below caps the
                    ' total ratio at 1.0 instead.
                    Case >= 800
                        SwellHeightRatioCor = 0.09 + 0.04 * ((FetchWidth - 800) / 200)
                End Select

                ' A distance of 1000 subtracts 0.015 * 600 / 9600 ≈ 0.0009.
                If DecayDistance > 800 Then
                    'Swell height ratio correction factor for swell travel distance.
                    SwellHeightRatioCor = SwellHeightRatioCor - 0.015 * ((DecayDistance - 400) / 9600)
                End If

                'Total swell height ratio corrected for fetch length, width, and swell travel distance.
                SwellHeightRatio = Min(SwellHeightRatio + SwellHeightRatioCor, 1.0)

                'Only calculate swell if swell height ratio >= 0.
                If SwellHeightRatio >= 0 Then
                    'Calculate swell height.
                    m_SwellHeight = SwellHeightRatio * m_WindseaHeight

                    'Calculate T(p,sw)/T(p,ss) using the regression equation, assuming T(p,ss) = T(p,ws)/14. [Forristall eq. 20]
                    Dim PeriodOfSwellPeriodDividedBySeaPeriod = 1.15 + (Log10(DecayDistance) - 2) * 0.27 - Math.E ^ (-0.24 * m_WindseaPeriod - 0.1 - 0.00001 * DecayDistance)

                    'Calculate T(p,sw)/T(p,ss) correction factor for fetch length.
                    Dim PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = 0.0
                    ' The correction is added to the period ratio before it is multiplied by the
                    ' windsea period.
                    Select Case FetchWidth
                        ' Rises as width falls: width 50 gives -0.2 * -50 / 50 = +0.2, and width
                        ' 100 gives 0.
                        Case < 100
                            'Calculate correction factor from 0.0 to -0.2 for FetchWidth from 150 to 100 [Forristall eq. 21].
                            PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = -0.2 * (FetchWidth - 100) / (150 - 100)
                        ' Runs from 0 at width 100 to about -0.099 at 199.
                        Case < 200
                            'Calculate correction factor from -0.1 to -0.2 for FetchWidth from 200 to 300 [Forristall eq. 22].
                            PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = -0.1 - 0.1 * (FetchWidth - 200) / (300 - 200)
                        ' Runs from +0.1 at width 200 to about 0 at 399.
                        Case < 400
                            'Calculate correction factor from 0.0 to -0.1 for FetchWidth from 400 to 600 [Forristall eq. 23].
                            PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = -0.1 * (FetchWidth - 400) / (600 - 400)
                        ' Runs from 0 at width 400 to about -0.08 at 599.
                        Case < 600
                            'Calculate correction factor from 0.0 to -0.08 for FetchWidth from 400 to 600 [Forristall eq. 23].
                            PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = -0.08 * (FetchWidth - 400) / (600 - 400)
                        ' Reaches -0.118 at width 800 and keeps falling, to -0.156 at 1000.
                        Case >= 600
                            'Calculate correction factor from -0.08 to -0.118 for FetchWidth from 600 to 800 [Forristall eq. 24].
                            PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength = -0.08 - 0.038 * (FetchWidth - 600) / (800 - 600)
                    End Select

                    'Calculate swell period [Forristall with correction factor].
                    m_SwellPeriod = m_WindseaPeriod * (PeriodOfSwellPeriodDividedBySeaPeriod + PeriodOfSwellPeriodDividedBySeaPeriodCorFetchLength) - m_WindseaPeriod / 14

                    'Make sure swell period is larger than sea period.
                    If m_SwellPeriod < m_WindseaPeriod Then
                        ' Keeps the swell period 1% above the windsea period, so 5.48 becomes
                        ' about 5.53.
                        m_SwellPeriod = m_WindseaPeriod * (1 + 0.01)
                    End If

                    'Calculate swell duration from Rogers et al (2012) Eq. 15 [Forristall eq. 26].
                    If m_SwellPeriod > 0.875 Then
                        ' The guard keeps 32 * period - 28 positive, since 32 * 0.875 = 28. A
                        ' period of 6 with distance 500 gives 20 * 500 / 164 ≈ 61.
                        m_SwellRuntime = 20 * (DecayDistance / (32 * m_SwellPeriod - 28))
                    End If

                    'Calculate swell wave length using dispersion relationship: λp = gTp^2/(2*Pi).
                    m_SwellLength = 1.56 * m_SwellPeriod ^ 2

                    'Calculate swell wave power: P = (1/16)pgHs^2Tp.
                    m_SwellWavePower = 0.49 * m_SwellHeight ^ 2 * m_SwellPeriod

                End If
            End If
        End If
    End Sub
End Class
