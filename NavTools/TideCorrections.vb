Imports System.Math

''' <summary>
''' Corrections for one instant: orbit elements, node factors and equilibrium arguments, all in
''' degrees. Every table uses the ConstituentID order with a dummy at index 0. Fields are fixed at
''' construction, so a different date needs a new object.
''' </summary>
Public Class TideCorrections
  '' Orbit elements will be derived from the date at which the
  '' object is created.
  ''
  '' We will follow most of the calculations exactly as prescribed
  '' in the Admiralty Handbook of Tides, and adopt their degree
  '' units rather than radians, hence the use of "Degrees" in
  '' variable names (or ..._D in their test cases).

  Private Class OrbitElements
    'The degree constants and day parameter D follow those in Admiralty Tidal Handbook p.7

    'All units in degrees

    ' mean lunar longitude
    Friend MeanLonMoon_D, MeanLonSun_D, MeanLonLunarPerigee_R,
      LonAscNodeMoon_D, LonAscNodeMoon_R,
      LonLunarPerigee_R, LonLunarPerigee_D,
      LonSolarPerigee_D, ObliquityMoon_R, ObliquityMoon_D As Double

    ''' <summary>
    ''' Ny and Xi stay signed and are not normalised; Ny comes from Asin and lies within ±90°.
    ''' </summary>
    Friend Xi_D, Ny_R, Ny_D, NyS_D, NySS_D As Double

    ''' <summary>
    ''' NySS_D is stored halved, so it is doubled here to print 2Ny''.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return "s=" & MeanLonMoon_D.ToString("000.000°") &
        " p=" & LonLunarPerigee_D.ToString("000.000°") &
        " h=" & MeanLonSun_D.ToString("000.000°") &
        " p1=" & LonSolarPerigee_D.ToString("000.000°") &
        " N=" & LonAscNodeMoon_D.ToString("000.000°") &
        vbNewLine &
        "I=" & ObliquityMoon_D.ToString("000.000°") &
        " Ny=" & Ny_D.ToString("000.000°") &
        " Xi=" & Xi_D.ToString("000.000°") &
        " Ny'=" & NyS_D.ToString("000.000°") &
        " 2Ny''=" & (NySS_D * 2.0).ToString("000.000°")
    End Function
  End Class

  ''' <summary>
  ''' HighAndLowWaters uses these values as its search step in minutes, so changing them changes the
  ''' search resolution. MixedDiurnal and MixedSemidiurnal share the value 30.
  ''' </summary>
  Enum NatureType
    Diurnal = 360
    Semidiurnal = 180
    MixedDiurnal = 30
    MixedSemidiurnal = 30
  End Enum

  ''' <summary>
  ''' Nature of a tide based on the *form number* of the tidal harmonic constituents
  ''' </summary>
  Public ReadOnly Property NatureOfTide As NatureType
    Get
      ' Up to 0.25 gives the 180-minute step, above 3.0 the 360-minute step, and anything between
      ' the 30-minute step.
      Dim FormNumber = (m_FormNumber)
      If FormNumber <= 0.25 Then Return NatureType.Semidiurnal
      If FormNumber <= 1.5 Then Return NatureType.MixedDiurnal
      If FormNumber <= 3.0 Then Return NatureType.MixedDiurnal
      Return NatureType.Diurnal
    End Get
  End Property

  ''Form Number is (K1+O1)/(M2+S2)
  Private ReadOnly m_FormNumber As Double

  ' Data from the Admiralty Tidal Handbook, Appendix E.

  'Note that OO1 is the term previously referred to as J1 in Pugh's Tides
  ' and LAM2 is the term formerly L2

  ''' <summary>
  ''' Angular speed of constituents/Doodson angle(s) (in deg/hr)
  ''' </summary>
  ''' <remarks>RED: Stumpff; * Doodson angles </remarks>
  Public ReadOnly ConstituentSpeed As Double() =
    {-999, 28.9841042, 30.0, 28.4397295, 15.0410686, 57.9682085,
     13.9430356, 86.9523127, 44.0251729, 60.0, 57.4238338,
     28.5125832, 90.0, 27.9682085, 27.8953548, 16.1391017,
     29.4556253, 15.0, 14.4966939, 15.5854433, 0.5443747,
     0.0821373, 0.0410686, 1.0158958, 1.098033, 13.4715145,
     13.3986609, 29.9589333, 30.0410667, 12.8542862, 14.9589314,
     31.0158958, 43.4761564, 29.5284789, 42.9271398, 30.0821373,
     115.936417, 58.9841042, 2.1139287, 27.4238338, 1.6424078,
     29.0662415, 56.8794591, 45.0, 28.943036, 29.025173}

  ''' <summary>
  ''' ID of astronomical constituents (NB contains a dummy in element ``0``)
  ''' </summary>
  Public ReadOnly ConstituentID As String() =
    {"Dummy", "M2", "S2", "N2", "K1",
    "M4", "O1", "M6", "MK3", "S4", "MN4",
    "NU2", "S6", "MU2", "2N2", "OO1", "LAM2",
    "S1", "M1", "J1", "MM", "SSA", "SA", "MSF", "MF",
    "RHO", "Q1", "T2", "R2", "2Q1", "P1", "2SM2", "M3", "L2",
    "2MK3", "K2", "M8", "MS4", "MSQ", "EPS2", "MTM", "MKS", "N4",
    "S3", "MA2", "MB2"}

  ''' <summary>
  ''' Highest constituent index. With the dummy at 0 each table holds 46 entries, and
  ''' ConstituentSpeed, ConstituentID, NodeFactors and EquilibriumArgs must keep the same order.
  ''' </summary>
  Private Const m_NumberOfConstituents As Integer = 45

  ''' <summary>
  ''' Node factors for each harmonic constituent
  ''' </summary>
  ''' <remarks>Stumpff table of node factors. NB The table has a DUMMY in element 0.
  ''' The number of the constituent indexes the corresponding data</remarks>
  Public ReadOnly NodeFactors As Double()

  ''' <summary>
  ''' Equilibrium argument for each constituent (in degrees)
  ''' </summary>
  ''' <remarks>Derived from Stumpff Table etc. WARNING Dummy index 0 included.</remarks>
  Public ReadOnly EquilibriumArgs As Double()

  ''Class level record of chronological orbit elements for the calculation date
  Private ReadOnly m_OrbitElementsOfDate As OrbitElements

  ''' <summary>
  ''' Order matters: node factors and equilibrium arguments both read m_OrbitElementsOfDate. The
  ''' form number needs a station's Amplitudes; without them it stays 0.
  ''' </summary>
  Public Sub New(CalcDate As Date, Optional Amplitudes As Single() = Nothing)
    m_OrbitElementsOfDate = CalcOrbitElements(CalcDate)
    NodeFactors = CalcNodeFactors()
    EquilibriumArgs = CalcEquiArgs(CalcDate)
    ' Indices 4, 6, 1 and 2 are K1, O1, M2 and S2 in the ConstituentID order.
    If Amplitudes IsNot Nothing Then m_FormNumber = (Amplitudes(4) + Amplitudes(6)) / (Amplitudes(1) + Amplitudes(2))
  End Sub


  ''' <summary>
  ''' Normalise an angle to a value between 0 and 360.0 deg.
  ''' </summary>
  ''' <param name="Angle">Angle to be normalised</param>
  ''' <returns>Value of angle between 0 and 360.0 deg.</returns>
  Private Shared Function NormTo360(Angle As Double) As Double
    ' CInt rounds to nearest, so the first step leaves a value in -180..180 and the second lifts
    ' negatives. Example: 540 - 2*360 = -180, then 180; -30 stays -30, then 330.
    Dim Result = Angle - CInt(Angle / 360) * 360
    If Result < 0 Then Result += 360
    Return Result
  End Function


  ''' <summary>
  ''' Set the chronological Orbit Elements for the given date
  ''' </summary>
  ''' <param name="CalcDate">Date to be used for calculation</param>
  ''' <returns>Orbit elements in *degrees* end in "_D", radians in "_R". All values are normed to 360 deg.</returns>
  ''' <remarks>The "ephemeris"</remarks>
  Private Shared Function CalcOrbitElements(CalcDate As Date) As OrbitElements

    Dim Result As New OrbitElements()

    'These values per the Admiralty Handbook of Tides, September 1958

    ' Number of fourth year leap year cycles since 1901
    Dim OrdinalDayNumber As Integer = CalcDate.DayOfYear
    ' Whole four-year cycles since 1901, truncated toward zero. Example: 1 March 2024 gives
    ' DayOfYear 61, phase Fix(123/4) = 30, D = 90 and LeapYear = 124.
    Dim LeapYearPhase As Integer = CInt(Fix((CalcDate.Year - 1901.0) / 4.0))
    Dim D As Double = OrdinalDayNumber + LeapYearPhase - 1
    Dim LeapYear = CalcDate.Year - 1900.0
    ' Decimal hours from Hour, Minute and Second; milliseconds and the Date's Kind are ignored, so
    ' the value is taken as UT. Example: 13:30:00 gives 13.5.
    Dim UT = CalcDate.Hour + CalcDate.Minute / 60 + CalcDate.Second / 3600

    Dim LonAscNodeMoonDeg = 259.1560564 - 19.328185764 * LeapYear - 5.29539336E-02 * D -
                            2.2064139E-03 * UT
    Result.LonAscNodeMoon_D = NormTo360(LonAscNodeMoonDeg)
    ' Rho is 180/pi and converts between degrees and radians throughout.
    Result.LonAscNodeMoon_R = Result.LonAscNodeMoon_D / Rho

    Dim LonLunarPerigeeDeg = 334.3837214 + 40.66246584 * LeapYear + 1.11404016E-01 * D +
                             4.641834E-03 * UT
    Result.LonLunarPerigee_D = NormTo360(LonLunarPerigeeDeg)
    Result.LonLunarPerigee_R = Result.LonLunarPerigee_D / Rho

    Dim MeanLonSunDeg = 280.1895014 - 0.238724988 * LeapYear + 0.9856473288 * D +
                        4.10686387E-02 * UT
    Result.MeanLonSun_D = NormTo360(MeanLonSunDeg)

    Dim LonSolarPerigeeDeg = 281.2208569 + 1.717836E-02 * LeapYear + 4.7064E-05 * D +
                             1.961E-06 * UT
    Result.LonSolarPerigee_D = NormTo360(LonSolarPerigeeDeg)

    Dim MeanLonMoonDeg = 277.0256206 + 129.38482032 * LeapYear + 13.176396768 * D +
                         0.549016532 * UT
    Result.MeanLonMoon_D = NormTo360(MeanLonMoonDeg)

    ' The Acos argument stays within 0.9137 ± 0.0357, so the inclination lies between about 18.3°
    ' and 28.6° and Sin(I) is never zero in the divisions below.
    Result.ObliquityMoon_R = Acos(9.136949E-01 - 3.56926E-02 * Cos(Result.LonAscNodeMoon_R))
    Result.ObliquityMoon_D = NormTo360(Result.ObliquityMoon_R * Rho)

    Result.Ny_R = Asin(8.97056E-02 * Sin(Result.LonAscNodeMoon_R) / Sin(Result.ObliquityMoon_R))
    Result.Ny_D = Result.Ny_R * Rho

    Dim XiRad = Result.LonAscNodeMoon_R - 2 * Atan(6.4412E-01 * Tan(Result.LonAscNodeMoon_R / 2)) - Result.Ny_R
    Result.Xi_D = XiRad * Rho

    ' Uses Xi_D, so it must follow the Xi calculation.
    Dim MeanLonLunarPerigeeDeg = NormTo360(Result.LonLunarPerigee_D - Result.Xi_D)
    Result.MeanLonLunarPerigee_R = MeanLonLunarPerigeeDeg / Rho

    Dim NyS = Atan(Sin(Result.Ny_R) / (Cos(Result.Ny_R) + 0.334766 / Sin(2.0 * Result.ObliquityMoon_R)))
    Result.NyS_D = NyS * Rho

    ' Halved after Atan; users of 2Ny'' double it.
    Dim NySS = Atan(Sin(2.0 * Result.Ny_R) / (Cos(2.0 * Result.Ny_R) + 7.26184E-02 / (Sin(Result.ObliquityMoon_R) ^ 2))) / 2.0
    Result.NySS_D = NySS * Rho

    Return Result

  End Function

  ''' <remarks>Formulae from Admiralty Handbook and Stumpff's table of Node Factors</remarks>
  Private Function CalcNodeFactors() As Double()

    ' Node factors derived from the orbit elements from this date
    Dim OE = m_OrbitElementsOfDate

    With OE

      Dim SinI = Sin(.ObliquityMoon_R)
      Dim SinI2 = SinI ^ 2
      Dim Sin2I = Sin(2.0 * .ObliquityMoon_R)
      Dim CosHalfI = Cos(.ObliquityMoon_R / 2)
      Dim TanHalfI = Tan(.ObliquityMoon_R / 2)
      Dim I1 = (2.0 / 3.0 - SinI2) / 0.5021
      Dim IA = SinI2 / 0.1578
      Dim IAU = SinI * CosHalfI ^ 2 / 0.37988
      Dim I2U = Sin2I / 0.7214
      Dim IC = SinI * Sin(.ObliquityMoon_R / 2) ^ 2 / 0.0164
      Dim ID As Double = CosHalfI ^ 4 / 0.91544
      Dim IE = CosHalfI ^ 6 / 0.8758

      Dim IAR = Sqrt(2.31 + 1.435 * Cos(2.0 * .MeanLonLunarPerigee_R))

      Dim JR = IAU * IAR

      Dim IBR = Sqrt(1.0 - 12.0 * TanHalfI ^ 2 * Cos(2.0 * .MeanLonLunarPerigee_R) +
                     36.0 * TanHalfI ^ 4)

      Dim JRR = ID * IBR

      'As per Admiralty Handbook appendix D
      Dim IF2 = Sqrt(0.8965 * Sin2I ^ 2 + 0.6001 * Sin2I * Cos(.Ny_R) + 0.1006)
      Dim IG = Sqrt(19.0444 * SinI ^ 4 + 2.7702 * SinI ^ 2 * Cos(2 * .Ny_R) + 0.0981)

      ' Order must match ConstituentID: 0 is the dummy, 1 is M2 (ID), 4 is K1 (IF2), 6 is O1
      ' (IAU). Purely solar constituents such as S2, S4 and P1 get 1.0.
      Return {0.0, ID, 1.0, ID, IF2, ID ^ 2, IAU, ID ^ 3, ID * IF2,
                     1.0, ID ^ 2, ID, 1.0, ID, ID, IC, ID, 1.0, JR, I2U, I1,
                     1.0, 1.0, I1, IA, IAU, IAU, 1.0, 1.0, IAU, 1.0, ID, IE,
                     JRR, ID ^ 2 * IF2, IG, ID ^ 4, ID ^ 2, IA, ID, IA, ID * IG,
                     ID ^ 2, 1.0, ID, ID}
    End With

  End Function

  ''' <summary>
  ''' Equilibrium args indexed by Constituent number as in Admiralty Handbook Appendix D
  ''' </summary>
  ''' <param name="CalcDate">Date/time for which equilibrium args are to be calculated</param>
  ''' <returns>Equilibrium args for N constituents in degrees WARNING Entry 0 is a dummy and is to be disregarded.</returns>
  Private Function CalcEquiArgs(CalcDate As Date) As Double()
    'Equilibrium Arguments per the Admiralty Tidal Handbook Appendix D and Stumpff table (equil.bas)
    'All angles in degrees, formulae as per Admiralty Tidal Handbook p 7 and p. 25 Appendix D.

    ' Orbit elements derived from this date
    Dim EquiArg As Double() = New Double(45) {}
    Dim OE As OrbitElements = m_OrbitElementsOfDate

    Dim UT As Double = CalcDate.Hour + CalcDate.Minute / 60 + CalcDate.Second / 3600

    ' Hour angle of the mean sun: 180° at 00:00 UT, rising 15° an hour, so 270° at 06:00. S2 is
    ' twice this and therefore 0° at midnight.
    Dim TSDeg As Double = NormTo360(180.0 + UT * 15.0)

    Dim TemP As Double = (5.0 * Cos(OE.ObliquityMoon_R) - 1.0) * Sin(OE.MeanLonLunarPerigee_R)
    Dim TemQ As Double = (7.0 * Cos(OE.ObliquityMoon_R) + 1.0) * Cos(OE.MeanLonLunarPerigee_R)

    ' Atan2 keeps the quadrant of TemP and TemQ, which Atan of their ratio would lose.
    Dim PIR As Double = NormTo360(Atan2(TemP, TemQ) * Rho)

    ' Plain Atan limits Q2R to ±90° before it is normalised.
    Dim Q2R As Double = Atan(Sin(2.0 * OE.MeanLonLunarPerigee_R) / (1.0 / 6.0 *
      Tan(0.5 * OE.ObliquityMoon_R) ^ -2.0 - Cos(2.0 * OE.MeanLonLunarPerigee_R)))
    Q2R = NormTo360(Q2R * Rho)

    ' set the equilibrium args. (as per the admiralty tide handbook appendix D)
    EquiArg(1) = 2 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(2) = 2 * TSDeg
    EquiArg(3) = 2 * (TSDeg + OE.MeanLonSun_D) - 3 * OE.MeanLonMoon_D + OE.LonLunarPerigee_D + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(4) = TSDeg + OE.MeanLonSun_D - 90.0 - OE.NyS_D
    EquiArg(5) = 4 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 4 * (OE.Xi_D - OE.Ny_D)
    EquiArg(6) = TSDeg - 2 * OE.MeanLonMoon_D + OE.MeanLonSun_D + 90.0 + 2 * OE.Xi_D - OE.Ny_D
    EquiArg(7) = 6 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 6 * (OE.Xi_D - OE.Ny_D)
    EquiArg(8) = 3 * (TSDeg + OE.MeanLonSun_D) - 2 * OE.MeanLonMoon_D - 90.0 + 2 * (OE.Xi_D - OE.Ny_D) - OE.NyS_D
    EquiArg(9) = 4 * TSDeg
    EquiArg(10) = 4 * (TSDeg + OE.MeanLonSun_D) - 5 * OE.MeanLonMoon_D + OE.LonLunarPerigee_D + 4 * (OE.Xi_D - OE.Ny_D)
    EquiArg(11) = 2 * TSDeg - 3 * OE.MeanLonMoon_D + 4 * OE.MeanLonSun_D - OE.LonLunarPerigee_D + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(12) = 6 * TSDeg
    EquiArg(13) = 2 * (TSDeg + 2 * (OE.MeanLonSun_D - OE.MeanLonMoon_D)) + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(14) = 2 * (TSDeg - 2 * OE.MeanLonMoon_D + OE.MeanLonSun_D + OE.LonLunarPerigee_D) + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(15) = TSDeg + 2 * OE.MeanLonMoon_D + OE.MeanLonSun_D - 90.0 - 2 * OE.Xi_D - OE.Ny_D
    EquiArg(16) = 2 * TSDeg - OE.MeanLonMoon_D + OE.LonLunarPerigee_D + 180.0 + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(17) = TSDeg
    EquiArg(18) = TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D - 90 + OE.Xi_D - OE.Ny_D + PIR
    EquiArg(19) = TSDeg + OE.MeanLonMoon_D + OE.MeanLonSun_D - OE.LonLunarPerigee_D - 90 - OE.Ny_D
    EquiArg(20) = OE.MeanLonMoon_D - OE.LonLunarPerigee_D
    EquiArg(21) = 2 * OE.MeanLonSun_D
    EquiArg(22) = OE.MeanLonSun_D
    EquiArg(23) = 2 * (OE.MeanLonMoon_D - OE.MeanLonSun_D)
    EquiArg(24) = 2 * OE.MeanLonMoon_D - 2 * OE.Xi_D
    EquiArg(25) = TSDeg + 3 * (OE.MeanLonSun_D - OE.MeanLonMoon_D) - OE.LonLunarPerigee_D + 90.0 + 2 * OE.Xi_D - OE.Ny_D
    EquiArg(26) = TSDeg - 3 * OE.MeanLonMoon_D + OE.MeanLonSun_D + OE.LonLunarPerigee_D + 90.0 + 2 * OE.Xi_D - OE.Ny_D
    EquiArg(27) = 2 * TSDeg - OE.MeanLonSun_D + OE.LonSolarPerigee_D
    EquiArg(28) = 2 * TSDeg + OE.MeanLonSun_D - OE.LonSolarPerigee_D + 180.0
    EquiArg(29) = TSDeg - 4 * OE.MeanLonMoon_D + OE.MeanLonSun_D + 2 * OE.LonLunarPerigee_D + 90.0 + 2 * OE.Xi_D - OE.Ny_D
    EquiArg(30) = TSDeg - OE.MeanLonSun_D + 90.0
    EquiArg(31) = 2 * (TSDeg + OE.MeanLonMoon_D - OE.MeanLonSun_D) + 2 * (OE.Ny_D - OE.Xi_D)
    EquiArg(32) = 3 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 3 * (OE.Xi_D - OE.Ny_D)
    EquiArg(33) = 2 * (TSDeg + OE.MeanLonSun_D) - OE.MeanLonMoon_D - OE.LonLunarPerigee_D + 180.0 + 2 * (OE.Xi_D - OE.Ny_D) - Q2R
    EquiArg(34) = 3 * (TSDeg + OE.MeanLonSun_D) - 4 * OE.MeanLonMoon_D + 90.0 + 4 * (OE.Xi_D - OE.Ny_D) + OE.NyS_D
    EquiArg(35) = 2 * (TSDeg + OE.MeanLonSun_D) - 2 * OE.NySS_D
    EquiArg(36) = 8 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 8 * (OE.Xi_D - OE.Ny_D)
    EquiArg(37) = 2 * (2 * TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(38) = 2 * (2 * OE.MeanLonMoon_D - OE.MeanLonSun_D) - 2 * OE.Xi_D
    EquiArg(39) = 2 * (TSDeg + 2 * OE.MeanLonSun_D) - 5 * OE.MeanLonMoon_D + OE.LonLunarPerigee_D + 2 * (OE.Xi_D - OE.Ny_D)
    EquiArg(40) = 3 * OE.MeanLonMoon_D - OE.LonLunarPerigee_D - 2 * OE.Xi_D
    EquiArg(41) = 2 * (TSDeg - OE.MeanLonMoon_D + 2 * OE.MeanLonSun_D) + 2 * (OE.Xi_D - OE.Ny_D - OE.NySS_D)
    EquiArg(42) = 4 * (TSDeg + OE.MeanLonSun_D) - 6 * OE.MeanLonMoon_D + 2 * OE.LonLunarPerigee_D + 4 * (OE.Xi_D - OE.Ny_D)
    EquiArg(43) = 3 * TSDeg
    EquiArg(44) = 2 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 2 * (OE.Xi_D - OE.Ny_D)
    ' MB2 gets the same argument as M2 and MA2; these entries differ only in ConstituentSpeed.
    EquiArg(m_NumberOfConstituents) = 2 * (TSDeg - OE.MeanLonMoon_D + OE.MeanLonSun_D) + 2 * (OE.Xi_D - OE.Ny_D)
    ' Clears only the local; m_OrbitElementsOfDate still holds the elements.
    OE = Nothing

    'Normalise values in the range 0 to 360 deg
    For Cntr = 1 To m_NumberOfConstituents
      ' Entry 0 is skipped and stays 0.
      EquiArg(Cntr) = NormTo360(EquiArg(Cntr))
    Next

    Return EquiArg

  End Function

End Class
