''' <summary>
''' Radar plotting: a target's CPA as the radar form works it out, and the plot window.
''' </summary>
Public Class RadarTests

    ''' <summary>
    ''' Own ship 000° at 10 kn; a stationary target 2 NM right of the track and 8 NM ahead, seen at
    ''' 0:00, 0:06 and 0:12. As RadarForm.CheckInput passes it: radians, bearings relative to the
    ''' heading, plot time at the last observation.
    ''' </summary>
    Private Shared Function StationaryTarget() As RadarTarget
        Dim Own As New OwnShipData With {.Course = 0, .Speed = 10, .RadarMode = RadarTarget.Mode.HeadUp, .PlotTime = TimeSpan.FromMinutes(12)}
        Dim Times = {TimeSpan.Zero, TimeSpan.FromMinutes(6), TimeSpan.FromMinutes(12)}
        Return New RadarTarget(Own, 3, Times, {14.0 / AppConstants.Rho, 15.9 / AppConstants.Rho, 18.4 / AppConstants.Rho}, {8.2, 7.3, 6.3})
    End Function

    <Fact>
    Public Sub StationaryTargetPassesTwoMilesAbeam()
        ' Relative to the ship the target runs straight astern at 10 kn: CPA 2.0 NM on the
        ' starboard beam, 36 min after the last observation, at 00:48.
        Dim Target = StationaryTarget()
        Assert.Equal(RadarTarget.ErrorCode.NoError, Target.ContactError)
        Assert.InRange(Target.CPA, 1.95, 2.05)
        Assert.InRange(Target.TCPA.TotalMinutes, 35.5, 36.5)
        Assert.Equal("00:48", Target.TCAStr)
        Assert.InRange(Target.SPCPA * AppConstants.Rho, 89.5, 90.5)
    End Sub

    <Fact>
    Public Sub PlotWindowFitsTheTargetsAndHoldsPlotWhileOpen()
        Using Radar As New RadarForm()
            Dim BtnPlot = CType(Radar.Controls.Find("btnPlot", True)(0), Button)
            Dim Plot As New RadarPlotForm(Radar, New List(Of RadarTarget) From {StationaryTarget()})
            Plot.Show()
            ' The first observation at 8.2 NM opens the plot on the 12 NM range (index 4).
            Assert.Equal(4, CType(Plot.Controls.Find("trkZoom", True)(0), ccTrackBar).Value)
            ' While the plot is open the radar form keeps Plot disabled.
            Assert.False(BtnPlot.Enabled)
            Plot.Close()
            Assert.True(BtnPlot.Enabled)
        End Using
    End Sub

End Class
