Imports System.Math
Imports NavToolsLib

<Serializable()>
Public Class TideStation
  Public Source As String
  Public Region As String
  Public Lat, Lon As Single
  Public Datum As String

  ' Station tables measured relative to a different datum. (See warning
  ' regarding differences in Admiralty and User defined datum)
  Public HeightOffset As Single
  ''' <summary>
  ''' Indexed like ConstituentID in TideCorrections, 0 to 37. Entry 0 is unused, and constituents
  ''' above 37 never enter the sums.
  ''' </summary>
  Public Amplitudes(37) As Single
  Public PhaseLags(37) As Single

  ''' <summary>
  ''' Calculate nominal height of tide relative defined datum for desired date and time.
  ''' WARNING If the TideStation's datum level does not reflect MLWS as defined in publications this is an APPROXIMATE calculation only.
  ''' </summary>
  ''' <param name="CalcDate">Date at which height of tide is to be calculated</param>
  ''' <returns>Nominal Height of water above datum at time of calculation</returns>
  ''' <remarks>Generally several of these calculations would be performed at different times as required to provide a tidal stream or height curve.</remarks>
  Public Function HeightOfTideAt(CalcDate As Date) As Double

    'Calculate tide corrections for date of calculation
    Dim TideCorrections As New TideCorrections(CalcDate)

    ' Corrections are built for CalcDate itself, so time enters only through the equilibrium
    ' arguments and no speed × time term is needed. CalcDate is taken as UT.
    With TideCorrections
      'Calculate height correction at defined time
      'Heights relative to Datum as set
      'Loop over the number of constituents (Admiralty 45, Stumpff some fewer)
      Dim HeightOfTide = HeightOffset
      For ConstituentCntr = 1 To 37
        ' Compose cosine terms adding height increments to obtain total due to harmonic constituents
        HeightOfTide += .NodeFactors(ConstituentCntr) * Amplitudes(ConstituentCntr) *
          Cos((.EquilibriumArgs(ConstituentCntr) - PhaseLags(ConstituentCntr)) / Rho)
      Next ConstituentCntr

      Return HeightOfTide
    End With
  End Function

  ''' <summary>
  ''' Series of heights for a given station starting at a given time for a set period at given interval.
  ''' WARNING If the TideStation's datum level does not reflect Chart Datum as defined in publications this is an APPROXIMATE calculation only.
  ''' </summary>
  ''' <param name="StartDate">Start Time/Date of series</param>
  ''' <param name="StopDate">End of series time/date</param>
  ''' <param name="Interval">Interval in minutes between successive heights</param>
  ''' <param name="TimeOffset">Hours added to UT to obtain local time (+ for east, - for west)</param>
  ''' <returns>Successive heights of tide in metres. Datum as set in TideStation.Datum </returns>
  ''' <remarks>The tide stream/calculation is not seamless when at the end of a month. 
  ''' It is best to start calculations at a new month.
  ''' The interval does not need to be a submultiple of 60
  ''' </remarks>
  Public Function HeightOfTideSeries(StartDate As Date, StopDate As Date, Interval As Integer, TimeOffset As Integer) As Double()

    ' An empty or reversed period returns Nothing, not an empty array.
    If StopDate <= StartDate Then Return Nothing

    'Set to mid-month on first day; offset to UTC; set time to Midnight
    Dim MidMonthDate As New Date(StartDate.Year, StartDate.Month, 16, 0, 0, 0)
    Dim StartTimeUTC = StartDate.AddHours(-TimeOffset)
    Dim StopTimeUTC = StopDate.AddHours(-TimeOffset)
    ' Holds total minutes \ Interval + 1 heights, matching the loop's inclusive end. Example: 24 h
    ' at 60 min gives 25 values. Interval must be positive, because integer division by zero
    ' throws.
    Dim Result(CInt(StopDate.Subtract(StartDate).TotalMinutes) \ Interval) As Double

    Dim TideCorrections = New TideCorrections(MidMonthDate)

    ' Set up a local copy of the start date
    Dim CalcDate As New Date(StartTimeUTC.Ticks)

    ' Loop until the stop time
    Dim StreamCntr As Integer = 0
    While CalcDate <= StopTimeUTC

      'Local accumulator for height due to tidal harmonics
      With TideCorrections
        'Add height offset to 'Datum'
        'Datum as set to heights relative to Admiralty Datum
        Dim HeightOfTide = HeightOffset
        ' Example: with mid month on the 16th at 00:00 and CalcDate on the 15th at 18:00, DeltaT =
        ' -6 h and M2 moves by -6 × 28.984 ≈ -173.9°.
        Dim DeltaT = CalcDate.Subtract(MidMonthDate).TotalHours     'Number of hours from mid month

        'Loop over the number of constituents (Admiralty 45, Stumpff some fewer)
        For TideCntr = 1 To 37
          ' Compose cosine terms adding height increments to obtain total due to harmonic constituents
          HeightOfTide += .NodeFactors(TideCntr) * Me.Amplitudes(TideCntr) * Cos((DeltaT * .ConstituentSpeed(TideCntr) +
            .EquilibriumArgs(TideCntr) - PhaseLags(TideCntr)) / Rho)
        Next TideCntr

        'Add height observation to output
        Result(StreamCntr) = HeightOfTide
      End With

      'Second half loop administration
      StreamCntr += 1
      ' The month is read before stepping, so a step into the next month is caught straight after
      ' it.
      Dim CalcMonth As Integer = CalcDate.Month
      CalcDate = CalcDate.AddMinutes(Interval)
      'Update tide corrections only if month changed
      If CalcDate.Month <> CalcMonth Then
        'To ensure that it does not jump at the month boundary, the Admiralty tides method calculates a tide at midnight on the 15th which is then applied for the first half of the next month (say). The calculation for the second half of it uses the same date but is referenced backwards using DeltaT = CalcDate.Subtract(MidMonthDate).TotalHours. 
        MidMonthDate = New Date(CalcDate.Year, CalcDate.Month, 16)
        ' The 16th of the new month becomes the reference, so DeltaT restarts near -15 days.
        TideCorrections = New TideCorrections(MidMonthDate)
      End If

    End While

    'Return Array of heights
    Return Result

  End Function

  ''' <summary>
  ''' Determine High and Low waters in an interval
  ''' WARNING If the TideStation's datum level does not reflect Chart Datum as defined in publications this is an APPROXIMATE calculation only.
  ''' </summary>
  ''' <param name="StartDate">Start point of midnight of appropriate day</param>
  ''' <param name="NumberOfDays">Number of 24 hour periods for which calculation is to be performed</param>
  ''' <param name="TimeOffset">Number of hours to be added to UT for conversion to Local Time</param>
  ''' <returns>List of tides</returns>
  ''' <remarks>Utilises Pegasus to obtain roots of differential = 0 function</remarks>
  Public Function HighAndLowWaters(StartDate As Date, NumberOfDays As Integer, TimeOffset As Integer) As List(Of Tide)

    ' Set date to mid point of month; the harmonic corrections for the whole calculation
    ' (including Pegasus) are referenced to this date
    Dim MidMonthDate As New Date(StartDate.Year, StartDate.Month, 16, 0, 0, 0)
    Dim SearchStepSizeMin As Integer

    ' Create a set of tidal corrections, with the form number of this station's amplitudes
    Dim TideCorrections As New TideCorrections(MidMonthDate, Amplitudes)

    'Set search time resolution (in minutes) to the nature of the tide
    'Take the form number of the constituents to determine the nature of tide at a particular point, using this information to
    'determine when High, Low, Ebb or Flood tides are found (stationary or smallest ebbs or floods present a problem)

    SearchStepSizeMin = TideCorrections.NatureOfTide

    ' Local midnight of the start day, shifted to UTC; the window runs NumberOfDays whole days
    ' from there.
    Dim FirstDateTimeUTC = New Date(StartDate.Year, StartDate.Month, StartDate.Day, 0, 0, 0)
    FirstDateTimeUTC = FirstDateTimeUTC.AddHours(-TimeOffset)
    Dim LastDateTimeUTC = FirstDateTimeUTC.AddDays(NumberOfDays)

    'Local copy of start date initialised to the start of the period for which search is initialised
    Dim CalcDate = FirstDateTimeUTC.AddMinutes(-15)    'Set up start for tide finding; accommodating double spring type tides
    'Given step size step search forward in time to bracket root
    Dim DeltaPlusT = CalcDate.AddMinutes(SearchStepSizeMin)
    Dim HWLWDerivLow As Double              'Temporary storage of derivative at start of step interval
    Dim HWLWDerivHigh As Double             'Temporary storage of derivative at end of step interval
    Dim DeltaTHrs As Double                 'Temporary storage for time difference from mid month in hours
    Dim TypeOfHWLW As Tide.TypeOfExtreme    'Stores the type of High/Low water which has been found

    Dim PegasusRoot As Date?
    Dim ResultTide As New List(Of Tide)
    ' Each pass brackets one sign change of Derivative, refines it to 2 minutes with Pegasus and
    ' keeps it only inside the UTC window. It then restarts 5 minutes past the root so the same
    ' extreme is not found twice. Heights come from HeightOfTideAt at the exact UTC time, not from
    ' the mid-month corrections.
    Do
      'Find a time at which the derivative is zero i.e. a root of that function

      DeltaTHrs = CalcDate.Subtract(MidMonthDate).TotalHours
      'Set Low Water starting estimate on derivative function
      HWLWDerivLow = Derivative(DeltaTHrs, TideCorrections)

      'Set upper bound estimate
      HWLWDerivHigh = Derivative(DeltaTHrs + SearchStepSizeMin / 60.0, TideCorrections)

      'Step forward until the derivative changes sign
      Do While HWLWDerivLow * HWLWDerivHigh >= 0
        ' Slides the bracket one step: the old upper value becomes the lower, so each step costs
        ' one Derivative call. An exact zero at either end keeps the loop stepping.
        CalcDate = DeltaPlusT
        HWLWDerivLow = HWLWDerivHigh
        DeltaPlusT = DeltaPlusT.AddMinutes(SearchStepSizeMin)
        DeltaTHrs = DeltaPlusT.Subtract(MidMonthDate).TotalHours
        HWLWDerivHigh = Derivative(DeltaTHrs, TideCorrections)
      Loop

      'Determine whether the root is a high or low water
      If Math.Sign(HWLWDerivLow) < Math.Sign(HWLWDerivHigh) Then
        ' Derivative is sign-reversed, so going from negative to positive means the height went
        ' from rising to falling: a high water.
        TypeOfHWLW = Tide.TypeOfExtreme.HW
      ElseIf Math.Sign(HWLWDerivLow) > Math.Sign(HWLWDerivHigh) Then
        TypeOfHWLW = Tide.TypeOfExtreme.LW
      ElseIf Math.Sign(HWLWDerivLow) > 0 Then
        TypeOfHWLW = Tide.TypeOfExtreme.ES
      Else
        TypeOfHWLW = Tide.TypeOfExtreme.FS
      End If

      'Find the root of the derivative function between CalcDate and DeltaPlusT
      'within 2 minutes using Pegasus.
      PegasusRoot = Pegasus(AddressOf Derivative, MidMonthDate, CalcDate, DeltaPlusT, TideCorrections, 2)
      'Time found so calculate height at that time only
      'Keep only tides inside the requested period.
      If PegasusRoot >= FirstDateTimeUTC AndAlso PegasusRoot <= LastDateTimeUTC Then
        'PegasusRoot is in UTC; it is converted to local time for the DateAndTime property
        ResultTide.Add(New Tide With {.DateAndTime = PegasusRoot.Value.AddHours(TimeOffset).RoundDateTime(RoundToOption.Minute),
                         .Height = HeightOfTideAt(PegasusRoot.Value),
                         .TypeOfTide = TypeOfHWLW})
      End If

      'Step on to the next time after the next tide
      CalcDate = PegasusRoot.Value.AddMinutes(5)

      'Always reset search deltat
      DeltaPlusT = CalcDate.AddMinutes(SearchStepSizeMin)

    Loop While CalcDate <= LastDateTimeUTC
    Return ResultTide
  End Function


  ''' <summary>
  ''' Rate-of-change function of the tidal harmonics (sign reversed)
  ''' </summary>
  ''' <param name="DeltaHours">Time since mid-point of month (Admiralty harmonics use date of mid month) used as start of calculation of preceding month</param>
  ''' <param name="TideCorrections">Set of tide corrections for appropriate date</param>
  ''' <returns>Derivative value</returns>
  ''' <remarks>Derivatives of tidal harmonics to find time & height of high & low waters.</remarks>
  Private Function Derivative(DeltaHours As Double, TideCorrections As TideCorrections) As Double
    'Based on derivatives of the tide prediction formulae as the tide height must reach a maximum or minimum when its derivative is zero.
    ' Rate of change of the constituent.

    Dim TideFuncDerivative As Double = 0.0
    ' Only the signs and zeros are used, so the constant scale from speed and 57.2958 does not
    ' move the times found. The range 1..37 matches the height sums.
    With TideCorrections
      For TideCntr = 1 To 37
        ' Each term is proportional to the negative of d/dt of f·A·cos(ωΔt + V − g).
        TideFuncDerivative += .NodeFactors(TideCntr) * Me.Amplitudes(TideCntr) *
          .ConstituentSpeed(TideCntr) * Rho * Sin((DeltaHours * .ConstituentSpeed(TideCntr) +
          .EquilibriumArgs(TideCntr) - PhaseLags(TideCntr)) / Rho)
      Next
    End With

    'Return function value
    Return TideFuncDerivative
  End Function


  ''' <summary>
  ''' Implementation of the method of Pegasus to find the zero of a function given defined delimiters.
  ''' </summary>
  ''' <param name="PegasusFunction">Function to be utilised</param>
  ''' <param name="MidMonthDate">Date of start of this month's prediction data</param>
  ''' <param name="LowerBound">Lower bound bracketing the root of the function</param>
  ''' <param name="UpperBound">Upper bound bracketing the root of the function</param>
  ''' <param name="TideCorrections">Set of corrections & constituents best utilised for the calculation range</param>
  ''' <param name="Accuracy">Required accuracy in minutes</param>
  ''' <returns>Root of the function if found within accuracy parameters</returns>
  ''' <remarks>Pegasus is a general-purpose function for finding the root of a function defined by more than a few lines of code</remarks>
  Private Shared Function Pegasus(PegasusFunction As Func(Of Double, TideCorrections, Double), MidMonthDate As Date, LowerBound As Date, UpperBound As Date, TideCorrections As TideCorrections, Accuracy As Integer) As Date?

    ' Set internal bounds as preliminary values of Pegasus bounds
    Dim XLower As Date = LowerBound
    Dim XHigher As Date = UpperBound

    ' Set function values at extrems for XLower, XHigher
    Dim FXLower = PegasusFunction.Invoke(XLower.Subtract(MidMonthDate).TotalHours, TideCorrections)
    ' Both end values feed the bracket check below. Ends without a sign change, or with an end
    ' exactly at zero, return Nothing.
    Dim FXHigher = PegasusFunction.Invoke(XHigher.Subtract(MidMonthDate).TotalHours, TideCorrections)

    ' Iteration limit
    Const LimitCount As Integer = 30

    Dim IterationCount As Integer
    Dim CloseEnough As Boolean
    Dim Root As Date

    'How accurate closeness is desired to be
    Dim ConvergenceLimit As Long = New TimeSpan(0, Accuracy, 0).Ticks

    Dim XLast As Date

    ' Check initial bounds are ok
    If FXLower * FXHigher >= 0 Then
      ' Bounds not OK hence exit
      Return Nothing
    End If

    ' Each pass takes the secant step, then either moves the bracket when the sign change lies
    ' between the new point and the old upper end, or scales FXLower so the lower end does not
    ' stick. Example: FXLower = -4 and FXHigher = 2 over 60 minutes put XLast 20 minutes before
    ' XHigher. Scaling with FXHigher = 2 and FXLast = 1 multiplies FXLower by 2/3.
    Do
      'Linear interpolation between the bounds, in minutes
      XLast = XHigher.AddMinutes(-FXHigher / ((FXHigher - FXLower) / XHigher.Subtract(XLower).TotalMinutes))

      ' reset for next estimated root
      Dim FXLast = PegasusFunction.Invoke(XLast.Subtract(MidMonthDate).TotalHours, TideCorrections)

      ' if root bracketed by upper 2
      If FXLast * FXHigher <= 0.0 Then
        ' adjust true bounds and continue
        XLower = XHigher
        ' The old upper end becomes the lower one, keeping the sign change inside the bracket.
        FXLower = FXHigher
        XHigher = XLast
        FXHigher = FXLast

      Else
        'If root is not bracketed by upper 2, scale down the function value at the lower bound
        'Geometrical part of Pegasus algorithm
        FXLower = FXLower * FXHigher / (FXHigher + FXLast)

        'Adjust tightest bound
        XHigher = XLast
        FXHigher = FXLast

      End If

      'adjust answer to closest bound and check if close enough
      If Math.Abs(FXLower) < Math.Abs(FXHigher) Then
        ' Returns the end with the smaller |f|, not the interpolated point.
        Root = XLower
      Else
        Root = XHigher
      End If

      ' The bracket width decides convergence, not the function value: 2 minutes is 1,200,000,000
      ' ticks of 100 ns.
      CloseEnough = (Math.Abs((XHigher.Ticks - XLower.Ticks))) <= ConvergenceLimit

      ' At most 30 passes; if the bracket is still wider than Accuracy the result is Nothing.
      IterationCount += 1
    Loop Until CloseEnough OrElse IterationCount >= LimitCount

    'If we are closed enough the Root has been found (we are not actually comparing
    'values of a function but values of the separation between X points - i.e. the root
    ' is known to sufficient accuracy for our purposes
    If CloseEnough Then
      Return Root
    Else
      'Not close enough within n iterations for the givem delimiter
      Return Nothing
    End If

  End Function

  Public Overrides Function ToString() As String
    ' The sectioned formats drop the minus sign: -33.86 prints as 33.86°S and 151.2 as 151.20°E.
    Return Region & "  " & Lat.ToString("00.00°N;00.00°S") &
      " | " & Lon.ToString("000.00°E;000.00°W") & "  " & Datum &
      "  " & HeightOffset.ToString("0.00 m; -0.00 m") & "  " & Source
  End Function

End Class
