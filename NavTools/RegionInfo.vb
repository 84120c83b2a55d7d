Imports System.Globalization
Imports System.Text

''' <summary>
''' The user's region, as the map needs it: its Windows geographical id and its location.
''' </summary>
Public NotInheritable Class RegionInfo

    Private Const GEO_LATITUDE As Integer = 2
    Private Const GEO_LONGITUDE As Integer = 3

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property GeoId As Integer
        Get
            Return Globalization.RegionInfo.CurrentRegion.GeoId
        End Get
    End Property

    ''' <summary>
    ''' Latitude (Item1) and longitude (Item2) of the region in degrees, 0 where Windows gives none.
    ''' </summary>
    Public Shared ReadOnly Property GeoLocation As Tuple(Of Double, Double)
        Get
            Return Tuple.Create(GeoInfo(GEO_LATITUDE), GeoInfo(GEO_LONGITUDE))
        End Get
    End Property

    Private Shared Function GeoInfo(GeoType As Integer) As Double
        Dim Data As New StringBuilder(32)
        Dim Value As Double
        If NativeMethods.GetGeoInfo(GeoId, GeoType, Data, Data.Capacity, 0) > 0 Then
            Double.TryParse(Data.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, Value)
        End If
        Return Value
    End Function

End Class
