' Maps a KML 2.2 file onto classes for System.Xml.Serialization: a kml root with top-level
' placemarks and an optional Document holding more, each placemark carrying a name, a description
' and a Point, LineString or LinearRing. Coordinate text is kept as read, and KmlPosition turns
' one longitude, latitude, altitude tuple in degrees into radians when its Coordinates is set.
' KmlTrack splits a whitespace-separated list of tuples into KmlPosition objects on each read.
' Callers take ListOfAllPlacemarks and then each placemark's point or track.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO.Compression.ZipFile
Imports System.IO.Compression
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions

''' <summary>
''' Elements are matched only in the KML 2.2 namespace.
''' </summary>
<XmlType(Namespace:="http://www.opengis.net/kml/2.2")>
<XmlRoot(ElementName:="kml", Namespace:="http://www.opengis.net/kml/2.2", IsNullable:=False)>
<Serializable()>
Public Class KmlType

    ''' <summary>
    ''' NonSerialized affects only the runtime serialization that Serializable enables;
    ''' XmlSerializer still reads and writes the public Document property.
    ''' </summary>
    <NonSerialized> Private m_Document As Document

    <XmlElement("Document")>
    Public Property Document As Document
        Get
            Return m_Document
        End Get
        Set(value As Document)
            m_Document = value
        End Set
    End Property

    Private m_Placemarks As List(Of Placemark)

    <XmlElement("Placemark")>
    Public Property Placemarks As List(Of Placemark)
        Get
            Return m_Placemarks
        End Get
        Set(value As List(Of Placemark))
            m_Placemarks = value
        End Set
    End Property

    <XmlIgnore>
    Public ReadOnly Property ListOfAllPlacemarks As List(Of Placemark)
        Get
            ' Built anew on each read, top-level placemarks first, then those inside Document;
            ' AddRange needs m_Placemarks to be set, and Document's list too when a Document
            ' exists.
            Dim AllPlacemarks As New List(Of Placemark)
            AllPlacemarks.AddRange(m_Placemarks)
            If Document IsNot Nothing Then
                AllPlacemarks.AddRange(Document.Placemarks)
            End If
            Return AllPlacemarks
        End Get
    End Property

End Class

Public Class Document

    Private m_Placemarks As List(Of Placemark)

    <XmlElement("Placemark")>
    Public Property Placemarks As List(Of Placemark)
        Get
            Return m_Placemarks
        End Get
        Set(value As List(Of Placemark))
            m_Placemarks = value
        End Set
    End Property

End Class

Public Class Placemark

    ''' <summary>
    ''' The lazy match removes each tag from &lt; to the nearest &gt;, not everything between the
    ''' first &lt; and the last &gt;.
    ''' </summary>
    Private Shared ReadOnly m_HtmlRegex As New Regex("<.*?>", RegexOptions.Compiled)
    ''' <summary>
    ''' Collapses every run of white space into one space, so "&lt;b&gt;Buoy&lt;/b&gt;" followed by
    ''' a line break and "  red" reads as "Buoy red".
    ''' </summary>
    Private Shared ReadOnly m_AlphaNumRegex As New Regex("\s+", RegexOptions.Compiled)

    Private m_Name As String = String.Empty

    <XmlElement("name")>
    <DefaultValue("")>
    Public Property Name As String
        Get
            Return m_Name.Trim()
        End Get
        Set(value As String)
            m_Name = value
        End Set
    End Property

    Private m_Description As String = String.Empty

    <XmlElement("description")>
    <DefaultValue("")>
    Public Property Description As String
        Get
            ' The raw text is kept and cleaned on every read, so serializing writes the cleaned
            ' form.
            Dim HtmlMarkupRemoved = m_HtmlRegex.Replace(m_Description, String.Empty)
            Return m_AlphaNumRegex.Replace(HtmlMarkupRemoved, " ").Trim()
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property

    Private m_Point As KmlPosition

    <XmlElement("Point")>
    Public Property Point As KmlPosition
        Get
            Return m_Point
        End Get
        Set(value As KmlPosition)
            m_Point = value
        End Set
    End Property

    Private m_LineString As KmlTrack

    <XmlElement("LineString")>
    Public Property LineString As KmlTrack
        Get
            Return m_LineString
        End Get
        Set(value As KmlTrack)
            m_LineString = value
        End Set
    End Property

    Private m_LinearRing As KmlTrack

    <XmlElement("LinearRing")>
    Public Property LinearRing As KmlTrack
        Get
            Return m_LinearRing
        End Get
        Set(value As KmlTrack)
            m_LinearRing = value
        End Set
    End Property

End Class

Public Class KmlPosition

    ''' <summary>
    ''' Degrees per radian.
    ''' </summary>
    Private Const Rho As Double = 180.0 / Math.PI

    Private m_Latitude As Double = 0.0

    <XmlIgnore>
    Public Property Latitude As Double
        Get
            Return m_Latitude
        End Get
        Set(value As Double)
            m_Latitude = value
        End Set
    End Property

    Private m_Longitude As Double = 0.0

    <XmlIgnore>
    Public Property Longitude As Double
        Get
            Return m_Longitude
        End Get
        Set(value As Double)
            m_Longitude = value
        End Set
    End Property

    Private m_Coordinates As String = String.Empty

    <XmlElement("coordinates")>
    Public Property Coordinates As String
        Get
            ' Rebuilt from the radian fields on every read, with invariant decimals and altitude
            ' always 0: Longitude π/2 and Latitude 0 give "90,0,0", so any altitude read in is
            ' dropped.
            m_Coordinates = (m_Longitude * Rho).ToString(CultureInfo.InvariantCulture) &
                            "," & (m_Latitude * Rho).ToString(CultureInfo.InvariantCulture) & ",0"
            Return m_Coordinates
        End Get
        Set(value As String)
            m_Coordinates = value
            ' "10.5,53.2,0" gives 10.5 as longitude and 53.2 as latitude, and the third part is
            ' ignored.
            Dim CoordinateList = m_Coordinates.Split(","c)
            ' A failed parse leaves 0, and exponents are not accepted; surrounding white space, such
            ' as the indentation of the coordinates element, is. Input without a comma makes
            ' CoordinateList(1) throw.
            Double.TryParse(CoordinateList(0), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite,
                            CultureInfo.InvariantCulture, m_Longitude)
            Double.TryParse(CoordinateList(1), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite,
                            CultureInfo.InvariantCulture, m_Latitude)
            ' Degrees to radians: 53.2° / 57.2958 ≈ 0.9285.
            m_Longitude /= Rho
            m_Latitude /= Rho
        End Set
    End Property

End Class

Public Class KmlTrack

    Private m_Coordinates As String = String.Empty

    <XmlElement("coordinates")>
    Public Property Coordinates As String
        Get
            Return m_Coordinates
        End Get
        Set(value As String)
            m_Coordinates = value
        End Set
    End Property

    <XmlIgnore>
    Public ReadOnly Property Points As List(Of KmlPosition)
        Get
            ' Any white space separates points; an empty separator list splits on all of it.
            Dim CoordinatesList = m_Coordinates.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
            Dim PointList As New List(Of KmlPosition)
            ' Each tuple goes through KmlPosition's Coordinates setter, so "10,53,0 11,54,0" gives
            ' two points; the list is new on each read, so changing it leaves Coordinates as it
            ' was.
            For idx = 0 To CoordinatesList.Length - 1
                Dim Point As New KmlPosition With {.Coordinates = CoordinatesList(idx)}
                PointList.Add(Point)
            Next
            Return PointList
        End Get
    End Property

End Class
