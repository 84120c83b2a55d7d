Public Class MeteoCalculationTests

    <Fact>
    Public Sub WindseaIsLimitedByFetchAndSwellDecays()
        ' 20 m/s over 100 NM for two days: the fetch limits the sea to about 1.96 m and 5.48 s.
        Dim Sea As New Wave(20, 100, 48)
        Assert.Equal(1.96, Sea.WindseaHeight, 2)
        Assert.Equal(5.48, Sea.WindseaPeriod, 2)
        Assert.Equal(0.0, Sea.SwellHeight)
        ' Below 11 m/s nothing is computed.
        Assert.Equal(0.0, New Wave(10, 100, 48).WindseaHeight)
        Dim WithSwell As New Wave(20, 100, 48, 200, 300)
        Assert.InRange(WithSwell.SwellHeight, 0.01, WithSwell.WindseaHeight)
    End Sub

End Class
