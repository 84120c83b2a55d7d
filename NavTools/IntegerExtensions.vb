Imports System.Runtime.CompilerServices

Public Module IntegerExtensions

    ''' <summary>
    ''' The ordinal number in the user interface's language: 1st, 2nd, 3rd, 4th in English, 1., 2.
    ''' in the others.
    ''' </summary>
    <Extension>
    Public Function ToOrdinal(Number As Integer) As String
        If Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName <> "en" Then Return Number & "."
        Select Case If((Math.Abs(Number) Mod 100) \ 10 = 1, 0, Math.Abs(Number) Mod 10)
            Case 1 : Return Number & "st"
            Case 2 : Return Number & "nd"
            Case 3 : Return Number & "rd"
            Case Else : Return Number & "th"
        End Select
    End Function

End Module
