''' <summary>
''' Holds a moon phase with its date and time, formatted as one tab-separated line.
''' </summary>
Public Class LunarPhase
    Public Type As AppConstants.LunarPhases
    Public DateAndTime As Date

    Public ReadOnly Property PhaseString As String
        Get
            ' Day abbreviation, localized day-month, 24-hour time, then the symbol at the phase's
            ' integer index.
            Return DateAndTime.ToString("ddd" & vbTab & CultureManager.DayMonthPattern & vbTab & "HH:mm") & vbTab & AppConstants.MoonSymbols(CInt(Type))
        End Get
    End Property
End Class
