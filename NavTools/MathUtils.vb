Imports System.Runtime.CompilerServices

''' <summary>
''' Rounding and angle helpers of the calculations.
''' </summary>
Public Module MathUtils

    Public Const TWO_PI As Double = Math.PI * 2
    Public Const HALF_PI As Double = Math.PI / 2
    Public Const RAD2DEG As Double = 180 / Math.PI
    ''' <summary>
    ''' Degrees in one radian: a value in degrees divided by it gives radians.
    ''' </summary>
    Public Const ToDegree As Double = RAD2DEG

    ''' <summary>
    ''' The fractional part, always in 0..1 (also for negative values). Not inlined: Mono 6.8's JIT
    ''' aborts on Math.Floor inlined into the long lunar series of EclCoord.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Function Frac(Value As Double) As Double
        Return Value - Math.Floor(Value)
    End Function

    ''' <summary>
    ''' Rounds as written in decimal: the value is taken with its 15 significant digits first, so a
    ''' half such as 2.675, which binary holds a little below, still rounds as a half.
    ''' </summary>
    <Extension>
    Public Function RoundApprox(Value As Double, Digits As Integer, Mode As MidpointRounding) As Double
        If Double.IsNaN(Value) OrElse Double.IsInfinity(Value) OrElse Math.Abs(Value) >= 1.0E+27 Then Return Math.Round(Value, Digits, Mode)
        Return CDbl(Decimal.Round(CDec(Value), Digits, Mode))
    End Function

    <Extension>
    Public Function RoundApprox(Value As Double, Mode As MidpointRounding) As Double
        Return RoundApprox(Value, 0, Mode)
    End Function

    <Extension>
    Public Function RoundApprox(Value As Single, Digits As Integer, Mode As MidpointRounding) As Single
        Return CSng(RoundApprox(CDbl(CDec(Value)), Digits, Mode))
    End Function

    <Extension>
    Public Function RoundApprox(Value As Single, Mode As MidpointRounding) As Single
        Return RoundApprox(Value, 0, Mode)
    End Function

End Module
