' Stand-in for the HarCons file of harmonic constants, which the maker ships with NavTools and
' which is not in the repository. It writes three sample stations (invented, not real ports) with
' the program's own SerializableDictionary.EncryptToFile and the password Startup passes to
' DecryptFromFile, into the file HarCons of each folder named on the command line.
Imports System.Globalization
Imports NavTools

Module HarCons

    ''' <summary>
    ''' Constituent names in the index order of TideStation.Amplitudes and PhaseLags.
    ''' </summary>
    Private ReadOnly m_ConstituentID As String() = New TideCorrections(Date.Today).ConstituentID

    Sub Main(Folders As String())
        Dim Stations As New SerializableDictionary(Of String, TideStation) From {
            {"AEU_Sample Harbour A", Station(50.2, -1.5, "LAT", 3.7,
                "M2 2.20 330", "S2 0.70 20", "N2 0.42 310", "K2 0.20 18", "K1 0.07 20",
                "O1 0.06 190", "P1 0.02 15", "Q1 0.02 160", "M4 0.12 200", "MS4 0.07 250")},
            {"AEU_Sample Harbour B", Station(53.5, 4.0, "LAT", 1.9,
                "M2 1.20 70", "S2 0.30 130", "N2 0.20 50", "K2 0.08 128", "K1 0.10 200",
                "O1 0.12 40", "P1 0.03 195", "M4 0.08 120", "MS4 0.04 170")},
            {"MED_Sample Harbour C", Station(43.0, 15.0, "MSL", 0.0,
                "M2 0.18 280", "S2 0.10 285", "N2 0.03 270", "K2 0.03 280", "K1 0.15 70",
                "O1 0.05 60", "P1 0.05 68")}
        }
        For Each Folder In Folders
            Stations.EncryptToFile(IO.Path.Combine(Folder, "HarCons"), "NavTools")
        Next
    End Sub

    ''' <summary>
    ''' A station at Lat, Lon (degrees) whose mean level lies HeightOffset metres above its datum,
    ''' with constituents given as "name amplitude(m) Greenwich phase lag(degrees)".
    ''' </summary>
    Private Function Station(Lat As Single, Lon As Single, Datum As String, HeightOffset As Single,
                             ParamArray Constituents As String()) As TideStation
        Dim Result As New TideStation With {.Source = "NavTools sample, not for navigation",
            .Region = "Sample", .Lat = Lat, .Lon = Lon, .Datum = Datum, .HeightOffset = HeightOffset}
        For Each Constituent In Constituents
            Dim Parts = Constituent.Split(" "c)
            Dim Index = Array.IndexOf(m_ConstituentID, Parts(0))
            Result.Amplitudes(Index) = Single.Parse(Parts(1), CultureInfo.InvariantCulture)
            Result.PhaseLags(Index) = Single.Parse(Parts(2), CultureInfo.InvariantCulture)
        Next
        Return Result
    End Function

End Module
