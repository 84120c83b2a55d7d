''' <summary>
''' The current window, opened from the Terrestrial menu: its triangle with the plot window, and
''' the mean of hourly currents.
''' </summary>
Public Class CurrentTests

    ''' <summary>
    ''' The program's own main window (My.Forms.AppMainForm), into which the job windows hang their
    ''' plot and question windows.
    ''' </summary>
    Friend Shared Function ProgramMainWindow() As AppMainForm
        Dim MyProject = GetType(AppMainForm).Assembly.GetType("NavTools.My.MyProject")
        Return MyProject.GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing).AppMainForm
    End Function

    Private Shared Function Ctl(f As Form, name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub CourseToSteerAcrossACurrentAndItsPlot()
        Using Main = ProgramMainWindow()
            Dim f = TerrestrialTests.OpenJob(Main, "miStrom")
            Ctl(f, "TabControl").SelectedIndex = 1
            ' Course 000° at 5 kn through the water across a current 090° 3 kn: sin(CTW) = −3/5
            ' gives 323.1°, and the ground speed is √(5² − 3²) = 4 kn.
            Ctl(f, "mtxtKueG_2").Number = 0
            Ctl(f, "mtxtFdW_2").Number = 5
            Ctl(f, "mtxtStR_2").Number = 90
            Ctl(f, "mtxtStG_2").Number = 3
            Ctl(f, "btnCalc_2").PerformClick()
            Assert.Equal((323.1).ToString("000.0° "), Ctl(f, "lblKdW_2").Text)
            Assert.Equal((4.0).ToString("#,##0.0 kn "), Ctl(f, "lblFueG_2").Text)

            ' The plot is square and as tall as the current window, draws the triangle and closes
            ' with it.
            Ctl(f, "btnPlot_2").PerformClick()
            Dim Plot = Main.MdiChildren.OfType(Of CurrentPlotForm)().Single()
            Assert.Equal(f.Height, Plot.Height)
            Assert.Equal(Plot.ClientSize.Height, Plot.ClientSize.Width)
            Plot.Refresh()
            Assert.Equal(NavTools.My.Resources.CurrentTriangle, Plot.Text)
            f.Close()
            Assert.True(Plot.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub CurrentAlongTheCourseAddsItsSpeed()
        Using Main As New AppMainForm()
            Dim f = TerrestrialTests.OpenJob(Main, "miStrom")
            Ctl(f, "TabControl").SelectedIndex = 1
            ' Course 000° at 5 kn through the water with a current 000° 2 kn: heading 000°, 7 kn.
            Ctl(f, "mtxtKueG_2").Number = 0
            Ctl(f, "mtxtFdW_2").Number = 5
            Ctl(f, "mtxtStR_2").Number = 0
            Ctl(f, "mtxtStG_2").Number = 2
            Ctl(f, "btnCalc_2").PerformClick()
            Assert.Equal((0.0).ToString("000.0° "), Ctl(f, "lblKdW_2").Text)
            Assert.Equal((7.0).ToString("#,##0.0 kn "), Ctl(f, "lblFueG_2").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MeanOfSixHoursThenTheNextSixHours()
        Dim Culture = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-GB")
        Try
            Using Main As New AppMainForm()
                Dim f = TerrestrialTests.OpenJob(Main, "miStrom")
                Ctl(f, "TabControl").SelectedIndex = 2
                ' 2 kn at 350° and 010°, then four hours of slack: 4 kn · cos 10° / 6 = 0.7 kn at 000°.
                For i = 1 To 6
                    Ctl(f, "mtxtDir_3" & i).Number = If(i = 1, 350, If(i = 2, 10, 0))
                    Ctl(f, "mtxtSpeed_3" & i).Number = If(i <= 2, 2, 0)
                Next
                Ctl(f, "btnCalc_3").PerformClick()
                Assert.Equal((0.0).ToString("000.0° "), Ctl(f, "lblDirSum_3").Text)
                Assert.Equal((0.7).ToString("#,##0.0 kn "), Ctl(f, "lblSpeedSum_3").Text)
                Ctl(f, "btnGoOn_3").PerformClick()
                Assert.StartsWith("7th ", Ctl(f, "lblStunde1").Text)
                Assert.StartsWith("12th ", Ctl(f, "lblStunde6").Text)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = Culture
        End Try
    End Sub

End Class
