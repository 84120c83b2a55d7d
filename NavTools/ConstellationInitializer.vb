Public Module ConstellationInitializer
    'This module is used to add Constellation Objects to The List of constellations
    Sub Add(ListOfConst As List(Of Constellation), ConstName As String, LatinConstName As String, ConstStars As List(Of Star))
        ' No duplicate check: the same names added twice give two entries.
        ListOfConst.Add(New Constellation(ConstName, LatinConstName, ConstStars))
    End Sub

End Module
