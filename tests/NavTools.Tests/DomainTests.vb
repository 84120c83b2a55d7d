''' <summary>
''' The magnetic variation of the IGRF model and the constellation catalogue of the star chart.
''' Reference variations are IGRF values from an independent evaluation (GMT mgd77magref).
''' </summary>
Public Class DomainTests

    Private Const Deg As Double = Math.PI / 180

    <Fact>
    Public Sub VariationFormShowsTheVariationOfThePlace()
        ' Boulder, 40° N 105° W, in mid 1950: 13.92° E.
        Using Form As New VariationForm()
            Form.Show()
            ' Copy from the result's menu before any calculation copies nothing.
            CType(Form.Controls("lblErgebnis").ContextMenuStrip.Items("C"), ToolStripMenuItem).PerformClick()
            CType(Form.Controls("mtxtDatum"), ccDateBox).Date = #7/2/1950#
            CType(Form.Controls("mtxtBreite"), ccLatBox).Lat = 40 * Deg
            CType(Form.Controls("mtxtLaenge"), ccLonBox).Lon = -105 * Deg
            CType(Form.Controls("btnCalc"), Button).PerformClick()
            Assert.Equal("13° 55´ E", Form.Controls("lblErgebnis").Text)
        End Using
    End Sub

    <Fact>
    Public Sub VariationRunsOnWithTheSecularVariation()
        ' 35° N 140° E at the start of 2017, past the last epoch 2015: 7.15° W.
        Dim Var As New Variation(#1/1/2017#, New Position(35 * Deg, 140 * Deg))
        Assert.Equal(-7.15, Var.RadValue / Deg, 0.1)
        Assert.Equal(String.Empty, Var.Hinweis)
    End Sub

    <Fact>
    Public Sub VariationWarnsOutsideTheModelYears()
        Assert.NotEmpty(New Variation(#1/1/2021#, New Position(35 * Deg, 140 * Deg)).Hinweis)
    End Sub

    <Fact>
    Public Sub EveryFigureLineJoinsNeighbouringStarsOfItsConstellation()
        For Each Con In Constellation.NavConstellations
            Dim Entries = Con.ConstStars
            Dim Drawn = Entries.Where(Function(S) S.DrawInstruction <> Constellation.DrawInstruction.Line).ToList()
            ' Each star has one symbol.
            Assert.Equal(Drawn.Count, Drawn.Select(Function(S) S.RA).Distinct().Count())
            For i = 0 To Entries.Count - 2
                If Entries(i).DrawInstruction = Constellation.DrawInstruction.Line Then
                    Dim A = Entries(i), B = Entries(i + 1)
                    Assert.Contains(Drawn, Function(S) S.RA = A.RA AndAlso S.DECL = A.DECL)
                    Assert.Contains(Drawn, Function(S) S.RA = B.RA AndAlso S.DECL = B.DECL)
                    Dim Arc = Math.Acos(Math.Sin(A.DECL) * Math.Sin(B.DECL) + Math.Cos(A.DECL) * Math.Cos(B.DECL) * Math.Cos(A.RA - B.RA))
                    Assert.True(Arc < 30 * Deg, Con.ConstName)
                End If
            Next
            Assert.NotEqual(Constellation.DrawInstruction.Line, Entries.Last.DrawInstruction)
        Next
    End Sub

    <Fact>
    Public Sub EveryNavigationalStarIsInItsConstellation()
        For Each NavStar In Star.NavStars
            ' "α Andromedae", or the name itself for stars such as "Theta Carinae".
            Dim Designation As String = If(NavStar.GreekName = "", NavStar.Name, NavStar.GreekName)
            Dim Con = Constellation.NavConstellations.Single(Function(C) Designation.EndsWith(" " & C.ConstGenitiv))
            Dim Entry = Con.ConstStars.First(Function(S) S.NoNJ = NavStar.NoNJ)
            Assert.Equal(NavStar.RA, Entry.RA, 0.0001)
            Assert.Equal(NavStar.DECL, Entry.DECL, 0.0001)
            ' The chart names the star as OldGreekName(letter) and the genitive.
            If NavStar.GreekName = "" Then
                Assert.Equal(NavStar.Name, Constellation.OldGreekName(Entry.GreekName) & " " & Con.ConstGenitiv)
            Else
                Assert.Equal(NavStar.GreekName, Entry.GreekName & " " & Con.ConstGenitiv)
            End If
        Next
    End Sub

End Class
