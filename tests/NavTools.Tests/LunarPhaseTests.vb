''' <summary>
''' The moon phases window against the published phases of a year.
''' </summary>
Public Class LunarPhaseTests

    <Fact>
    Public Sub FullMoonsOf2024MatchThePublishedTimes()
        ' The full moons of 2024 in UT as the US Naval Observatory publishes them.
        Dim FullMoons = {#1/25/2024 17:54#, #2/24/2024 12:30#, #3/25/2024 07:00#, #4/23/2024 23:49#,
                         #5/23/2024 13:53#, #6/22/2024 01:08#, #7/21/2024 10:17#, #8/19/2024 18:26#,
                         #9/18/2024 02:34#, #10/17/2024 11:26#, #11/15/2024 21:28#, #12/15/2024 09:02#}
        Using Form As New LunarPhaseForm()
            Form.Show()
            CType(Form.Controls.Find("mtxtJahr", True)(0), ccNumBox).Number = 2024
            CType(Form.Controls.Find("btnCalc", True)(0), Button).PerformClick()

            Dim Lines = Form.Controls.Find("lblListFM", True)(0).Text.Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(FullMoons.Length, Lines.Length)
            For i = 0 To FullMoons.Length - 1
                Assert.StartsWith(FullMoons(i).ToString("ddd " & CultureManager.DayMonthPattern), Lines(i))
                Dim Shown = TimeSpan.Parse(Lines(i).Substring(Lines(i).Length - 5))
                Assert.InRange((Shown - FullMoons(i).TimeOfDay).TotalMinutes, -3.0, 3.0)
            Next
        End Using
    End Sub

End Class
