''' <summary>
''' Lists the new moons, first quarters, full moons and last quarters of a chosen year, one column
''' under each moon symbol, with day, date and time in UT.
''' </summary>
Public Class LunarPhaseForm

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' The form opens with the phases of the present year.
        mtxtJahr.Number = Now.Year
        btnCalc.PerformClick()

        ' shift
        Location = New Point(Location.X + 12, Location.Y + 12)
    End Sub

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click
        If mtxtJahr.IsInputError Then
            mtxtJahr.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        End If

        Dim Phases As New LunarPhases(CInt(mtxtJahr.Number.Value))
        ' The columns follow the order of AppConstants.LunarPhases, so the phase type indexes them.
        Dim Lists As Label() = {lblListNM, lblListFQ, lblListFM, lblListLQ}
        For Each List In Lists
            List.Text = String.Empty
        Next
        For Each Phase In Phases.ListOfPhase
            Lists(CInt(Phase.Type)).Text &= Phase.DateAndTime.ToString("ddd " & CultureManager.DayMonthPattern & "  HH:mm") & vbNewLine
        Next
    End Sub

    ''' <summary>
    ''' Any keystroke or wheel step in the year discards the shown phases, so they always match it.
    ''' </summary>
    Private Sub mtxtJahr_Changed(sender As Object, e As EventArgs) Handles mtxtJahr.KeyUp, mtxtJahr.MouseWheel
        For Each List In {lblListNM, lblListFQ, lblListFM, lblListLQ}
            List.Text = String.Empty
        Next
    End Sub

    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
