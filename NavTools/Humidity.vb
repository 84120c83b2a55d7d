''' <summary>
''' Derives the dew point, an optional frost point, and relative and absolute humidity. The input is
''' either psychrometer readings or a dry-bulb temperature with relative humidity.
''' </summary>
Public Class Humidity

#Region "Privat Constants"

    ''' <summary>
    ''' Vapour-pressure threshold in hPa. A converged pressure below it also yields a frost point.
    ''' </summary>
    Private Const m_TriplePoint As Double = 6.11567

#End Region

#Region "Privat Fields"

    ''' <summary>
    ''' Stays Nothing when the vapour pressure at the dew point is at or above m_TriplePoint.
    ''' </summary>
    Private ReadOnly m_FrostPoint As Double?
    Private m_DewPoint As Double
    Private m_RelHumidity As Double
    Private m_AbsHumidity As Double

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The optional Frost Point in °C
    ''' </summary>
    ''' <returns>Frost Point in °C</returns>
    Public ReadOnly Property FrostPoint As Double?
        Get
            Return m_FrostPoint
        End Get
    End Property

    ''' <summary>
    ''' The Dew Point in °C
    ''' </summary>
    ''' <returns>Dew Point in °C</returns>
    Public ReadOnly Property DewPoint As Double
        Get
            Return m_DewPoint
        End Get
    End Property

    ''' <summary>
    ''' The Relative Humidity (0 ≤ RH ≤ 1)
    ''' </summary>
    ''' <returns>Relative Humidity (dimensionless, 0 ≤ RH ≤ 1)</returns>
    Public ReadOnly Property RelHumidity As Double
        Get
            Return m_RelHumidity
        End Get
    End Property

    ''' <summary>
    ''' The Absolute Humidity
    ''' </summary>
    ''' <returns>The Absolute Humidity in g/m³</returns>
    Public ReadOnly Property AbsHumidity As Double
        Get
            Return m_AbsHumidity
        End Get
    End Property

#End Region

#Region "Public Sub New"

    ''' <summary>
    ''' Creates an instance of the Humidity class using wet- and dry-bulb temperature
    ''' </summary>
    ''' <param name="DryTemp">The dry-bulb temperature in °C</param>
    ''' <param name="WetTemp">The wet-bulb temperature in °C</param>
    ''' <param name="Icing">True if the wet-bulb temperature is below freezing point and icing</param>
    ''' <param name="AirPressure">The air pressure (air gauge) in hPa</param>
    Public Sub New(DryTemp As Double, WetTemp As Double, Icing As Boolean, AirPressure As Double)
        ' Ice formulas apply only when the dry bulb is below 0 °C and Icing is set. The wet-bulb
        ' terms use ice when the wet bulb is below 0 °C and Icing is set.
        Dim Ice As Boolean = False
        Dim WetIce As Boolean = Icing AndAlso WetTemp < 0.0
        If DryTemp < 0.0 Then
            If Icing Then Ice = True
        End If
        Dim VPDT As Double = WaterVapourPressure(DryTemp, Ice)
        Dim EFDT As Double = EnhancementFactor(AirPressure, VPDT, DryTemp, Ice)
        Dim VPWT As Double = WaterVapourPressure(WetTemp, WetIce)
        Dim EFWT As Double = EnhancementFactor(AirPressure, VPWT, WetTemp, WetIce)
        Dim Gamma As Double = My.GlobalVariables.Settings.PsychrometricCoefficient *
                              10 ^ (-6) * (1.0 + 0.00115 * WetTemp)
        Dim VPDPNew As Double
        ' The wet-bulb enhancement factor is the first guess for the dew-point factor.
        Dim VPDPCurr As Double = EFWT
        ' Psychrometer equation: the enhanced saturation pressure at the wet bulb, less Gamma ×
        ' pressure × bulb difference. Delta is the product of vapour pressure and enhancement
        ' factor at the dew point.
        Dim Delta As Double = VPWT * EFWT - Gamma * AirPressure * (DryTemp - WetTemp)
        ' Fixed-point iteration: the vapour pressure depends on the enhancement factor, which
        ' depends on the dew point taken from that pressure. There is no iteration limit, and the
        ' loop ends only when two estimates differ by at most 1e-7 hPa.
        Do
            VPDPNew = Delta / VPDPCurr
            'Calculate new chamber temperature
            m_DewPoint = CalcDewPoint(VPDPNew)
            'Calculate new enhancement factor
            VPDPCurr = EnhancementFactor(AirPressure, VPDPNew, m_DewPoint, Ice)
        Loop While Math.Abs(VPDPNew - (Delta / VPDPCurr)) > 10 ^ (-7)
        ' Recomputed with the last factor so the frost point uses the converged pressure.
        VPDPNew = Delta / VPDPCurr
        If VPDPNew < m_TriplePoint Then
            m_FrostPoint = CalcFrostPoint(VPDPNew)
        End If
        ' Both numerator and denominator carry an enhancement factor. The result is a fraction,
        ' not a percentage.
        m_RelHumidity = Delta / (VPDT * EFDT)
        ' Absolute humidity in g/m³ from hPa and Kelvin. For example, Delta 12.27 hPa at 20 °C
        ' gives 216.679 × 12.27 / 293.15 ≈ 9.07.
        m_AbsHumidity = 216.679 * Delta / (DryTemp + 273.15)
    End Sub

    ''' <summary>
    ''' Creates an instance of the Humidity class using dry-bulb temperature and relative humidity
    ''' </summary>
    ''' <param name="DryTemp">The dry-bulb temperature in °C</param>
    ''' <param name="RelHumidity">The relative humidity</param>
    ''' <param name="AirPressure">The air pressure (air gauge) in hPa</param>
    Public Sub New(DryTemp As Double, RelHumidity As Double, AirPressure As Double, Ice As Boolean)
        ' RelHumidity is a fraction, so 50 % is passed as 0.5. This overload differs from the
        ' psychrometer one only in where the Boolean sits, so argument order selects the
        ' constructor.
        m_RelHumidity = RelHumidity
        Dim UseIce As Boolean = False
        If DryTemp < 0.0 Then
            If Ice Then UseIce = True
        End If
        Dim VPDT As Double = WaterVapourPressure(DryTemp, UseIce)
        Dim EFDT As Double = EnhancementFactor(AirPressure, VPDT, DryTemp, UseIce)
        Dim VPDPNew As Double
        Dim VPDPCurr As Double = EFDT
        Dim Delta As Double = m_RelHumidity * VPDT * EFDT
        Do
            VPDPNew = Delta / VPDPCurr
            'Calculate new chamber temperature
            m_DewPoint = CalcDewPoint(VPDPNew)
            'Calculate new enhancement factor
            VPDPCurr = EnhancementFactor(AirPressure, VPDPNew, m_DewPoint, UseIce)
        Loop While Math.Abs(VPDPNew - (Delta / VPDPCurr)) > 10 ^ (-7)
        VPDPNew = Delta / VPDPCurr
        If VPDPNew < m_TriplePoint Then
            m_FrostPoint = CalcFrostPoint(VPDPNew)
        End If
        m_AbsHumidity = 216.679 * Delta / (DryTemp + 273.15)
    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Calculates the water vapour pressure according to Wagner and Pruss
    ''' </summary>
    ''' <param name="Temp">The given temperatur in °C</param>
    ''' <returns>The water vapour pressure in hPa</returns>
    ''' <remarks>Only valid for temperature between -100 and +100°C</remarks>
    Private Shared Function WaterVapourPressure(Temp As Double, Optional Ice As Boolean = False) As Double
        Const Kelvin As Double = 273.15
        Dim abstol As Double = Kelvin + Temp
        ' Outside ±100 °C the result is 0 rather than an exception.
        If Math.Abs(Temp) > 100.0 Then
            Return 0.0
        End If
        Dim Exponent, Constants() As Double
        Dim ExpOffset As Integer
        If Ice Then
            Constants = {
                -0.58666426 * 10.0 ^ 4, 0.2232870244 * 10.0 ^ 2, 0.139387003 * 10.0 ^ (-1), -0.34262402 * 10 ^ (-4),
                 0.27040955 * 10 ^ (-7), 0.67063522}
            ExpOffset = 1
        Else
            Constants = {
                -0.28365744 * 10 ^ 4, -0.6028076559 * 10 ^ 4, 0.19542636120 * 10 ^ 2, -0.2737830188 * 10 ^ (-1),
                 0.16261698 * 10 ^ (-4), 0.70229056 * 10 ^ (-9), -0.18680009 * 10 ^ (-12), 0.27150305 * 10 ^ 1}
            ExpOffset = 2
        End If
        ' Exponent = last constant × ln T + Σ c_k·T^(k − ExpOffset), with T in Kelvin. The powers
        ' run from −1 to 3 for ice and from −2 to 4 for water.
        Exponent = Constants.Last * Math.Log(abstol)
        For k As Integer = 0 To Constants.Length - 2
            Exponent += Constants(k) * abstol ^ (k - ExpOffset)
        Next
        ' The exponential result is scaled by 0.01 to return hPa.
        Return (Math.E ^ Exponent) * 0.01
    End Function

    ''' <summary>
    ''' Calculates the enhancement factor for water vapour by means of an equation of Hyland and Wexler
    ''' </summary>
    ''' <param name="AirPressure">The air pressure (air gauge) in hPa</param>
    ''' <param name="VapourPressure">The vapour pressure in hPa</param>
    ''' <param name="Temp">The temperature in °C</param>
    ''' <returns>The enhancement factor</returns>
    ''' <remarks>Only valid for temperature between -100 and +100°C</remarks>
    Private Shared Function EnhancementFactor(AirPressure As Double, VapourPressure As Double, Temp As Double,
                                              Optional Ice As Boolean = False) As Double
        ' Zero pressures would divide by zero in the final expression, so they return 0.
        ' Temperatures beyond ±100 °C also return 0.
        If AirPressure = 0.0 OrElse VapourPressure = 0.0 OrElse
           Math.Abs(Temp) > 100.0 Then Return 0.0
        Dim A, B As Double()
        If Ice Then
            ' Over ice the coefficients switch at −50 °C, and over water at 0 °C. With Ice set,
            ' the water sets are never used.
            If Temp < -50.0 Then
                A = {
                    0.98830022 * 10 ^ (-3), 0.057429701 * 10 ^ (-3), 0.89023096 * 10 ^ (-6),
                    0.62038841 * 10 ^ (-8)
                }
                B = {
                    -0.10415113 * 10 ^ 2, 0.91177156 * 10 ^ (-1), 0.51128274 * 10 ^ (-4),
                    0.35499292 * 10 ^ (-5)
                }
            Else
                A = {0.36134500 * 10 ^ (-3), 0.29471685 * 10 ^ (-4), 0.52191167 * 10 ^ (-6), 0.5019421 * 10 ^ (-8)}
                B = {
                    -0.107401 * 10 ^ 2, 0.073698447 * 10 ^ 0, -0.26890021 * 10 ^ (-3),
                    0.15395086 * 10 ^ (-5)
                }
            End If
        ElseIf Temp >= 0.0 Then
            A = {
                0.353624 * 10 ^ (-3), 0.2932836300 * 10 ^ (-4), 0.2616897900 * 10 ^ (-6),
                0.858136090 * 10 ^ (-8)
            }
            B = {
                -0.1075880 * 10 ^ 2, 0.63268134 * 10 ^ (-1), -0.2536893400 * 10 ^ (-3), 0.6340528600 * 10 ^ (-6)
            }
        Else
            A = {0.362183 * 10 ^ (-3), 0.2606124400 * 10 ^ (-4), 0.38667770 * 10 ^ (-6), 0.38268958 * 10 ^ (-8)}
            B = {
                -0.1076040 * 10 ^ 2, 0.639874410 * 10 ^ (-1), -0.26351566 * 10 ^ (-3), 0.1672508400 * 10 ^ (-5)
            }
        End If
        Dim Power As Double
        Dim AExp As Double
        Dim BExp As Double
        ' A and B are cubic polynomials in the Celsius temperature.
        For k As Integer = 0 To 3
            Power = Temp ^ k
            AExp += A(k) * Power
            BExp += B(k) * Power
        Next
        ' f = exp(A·(1 − e/p) + e^B·(p/e − 1)).
        Return Math.E ^ (AExp * (1.0 - VapourPressure / AirPressure) +
                         Math.E ^ BExp * ((AirPressure / VapourPressure) - 1.0))
    End Function

    ''' <summary>
    ''' Calculates the Dew Point temperature using a rational formula
    ''' </summary>
    ''' <param name="VapourPressure">The water vapour pressure in hPa</param>
    ''' <returns>The dew point in °C</returns>
    ''' <remarks>
    ''' Formula given in:
    ''' ROGERS, R. R.; YAU, M. K.: A Short Course in Cloud Physics, Third Edition, 1989, pp 15-17,
    ''' Institute of Terrestrial Ecology, Bangor, Gwynedd, UK
    ''' </remarks>
    Private Shared Function CalcDewPoint(VapourPressure As Double) As Double
        ' The logarithm below needs a positive pressure. Non-positive input returns 0 °C without
        ' raising.
        If VapourPressure <= 0 Then Return 0.0
        Dim ACoeffs() As Double = {207.98233, -20.156028, 0.46778925, -0.92288067 * 10 ^ (-5)}
        Dim BCoeffs() As Double = {1.0, -0.13319669, 0.56577518 * 10 ^ (-2), -0.75172865 * 10 ^ (-4)}
        Dim ANum, ADen As Double
        Dim Power As Double
        ' The fit takes the natural log of the pressure in Pa, hence the ×100 from hPa.
        Dim lnE As Double = Math.Log(VapourPressure * 100.0)
        For k As Integer = 0 To 3
            Power = lnE ^ k
            ANum += ACoeffs(k) * Power
            ADen += BCoeffs(k) * Power
        Next
        Return ANum / ADen - 273.15 ' from Kelvin to °C
    End Function

    ''' <summary>
    ''' Calculates the Frost Point temperature using a rational formula
    ''' </summary>
    ''' <param name="VapourPressure">The water vapour pressure in hPa</param>
    ''' <returns>The frost point in °C</returns>
    ''' <remarks>
    ''' Formula given in:
    ''' ROGERS, R. R.; YAU, M. K.: A Short Course in Cloud Physics, Third Edition, 1989, pp 15-17,
    ''' Institute of Terrestrial Ecology, Bangor, Gwynedd, UK
    ''' </remarks>
    Private Shared Function CalcFrostPoint(VapourPressure As Double) As Double
        If VapourPressure <= 0 Then Return 0.0
        ' The zero last coefficient gives the numerator the same four-term shape as the
        ' denominator.
        Dim ACoeffs() As Double = {212.57969, -10.264612, 0.14354796, 0.0}
        Dim BCoeffs() As Double = {1.0, -8.2871619 * 10.0 ^ (-2), 2.3540411 * 10.0 ^ (-3), -2.4363951 * 10.0 ^ (-5)}
        Dim ANum, ADen As Double
        Dim Power As Double
        Dim lnE As Double = Math.Log(VapourPressure * 100.0)
        For k As Integer = 0 To 3
            Power = lnE ^ k
            ANum += ACoeffs(k) * Power
            ADen += BCoeffs(k) * Power
        Next
        Return ANum / ADen - 273.15 ' from Kelvin to °C
    End Function

#End Region

End Class
