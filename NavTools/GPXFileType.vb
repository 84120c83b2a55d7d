' Maps GPX waypoint, route and track XML onto classes for XmlSerializer: a track holds segments,
' and segments and routes hold arrays of waypoints, each written as repeated elements without a
' wrapper element. Waypoints store position twice, as decimal degrees in the lat and lon
' attributes and as radians in Latitude and Longitude, and every setter updates its twin, so
' either form can be set first. Text getters trim, so surrounding whitespace is dropped both when
' read and when written.
Imports System.Xml.Serialization

Public Class wptType
    ''' <summary>
    ''' Degrees per radian, about 57.2958; dividing degrees by it gives radians.
    ''' </summary>
    Private Const Rho As Double = 180.0 / Math.PI
    Private m_nameField As String = String.Empty
    Private m_descField As String = String.Empty
    Private m_typeField As String = String.Empty
    Private m_symField As String = String.Empty
    Private m_latField As Decimal = 0.0D
    Private m_lonField As Decimal = 0.0D
    Private m_Latitude As Double
    Private m_Longitude As Double

    ''' <summary>
    ''' With a default of "", XmlSerializer skips the element when the trimmed getter returns empty,
    ''' so a whitespace-only name is not written at all.
    ''' </summary>
    <XmlElement("name")>
    <System.ComponentModel.DefaultValueAttribute("")>
    Public Property name As String
        Get
            Return m_nameField.Trim
        End Get
        Set(value As String)
            m_nameField = value
        End Set
    End Property

    <XmlElement("desc")>
    <System.ComponentModel.DefaultValueAttribute("")>
    Public Property desc As String
        Get
            Return m_descField.Trim
        End Get
        Set(value As String)
            m_descField = value
        End Set
    End Property

    <XmlElement("type")>
    <System.ComponentModel.DefaultValueAttribute("")>
    Public Property type As String
        Get
            Return m_typeField.Trim
        End Get
        Set(value As String)
            m_typeField = value
        End Set
    End Property

    <XmlElement("sym")>
    <System.ComponentModel.DefaultValueAttribute("")>
    Public Property sym() As String
        Get
            Return m_symField.Trim
        End Get
        Set(value As String)
            m_symField = value
        End Set
    End Property

    <XmlAttribute("lat")>
    Public Property lat() As Decimal
        Get
            Return m_latField
        End Get
        Set(value As Decimal)
            m_latField = value
            ' Deserialization sets lat through here, which keeps Latitude in sync; for example, 45
            ' degrees becomes 0.785398 radians (π/4).
            m_Latitude = value / Rho
        End Set
    End Property

    <XmlAttribute("lon")>
    Public Property lon() As Decimal
        Get
            Return m_lonField
        End Get
        Set(value As Decimal)
            m_lonField = value
            m_Longitude = value / Rho
        End Set
    End Property

    <XmlIgnore()>
    Public Property Latitude() As Double
        Get
            Return m_Latitude
        End Get
        Set(ByVal value As Double)
            m_Latitude = value
            ' Converting the degrees back through Double may not give back the exact decimal text
            ' that was read. A NaN or infinite value makes CDec throw OverflowException.
            m_latField = CDec(value * Rho)
        End Set
    End Property

    <XmlIgnore()>
    Public Property Longitude() As Double
        Get
            Return m_Longitude
        End Get
        Set(ByVal value As Double)
            m_Longitude = value
            m_lonField = CDec(value * Rho)
        End Set
    End Property


End Class

Public Class rteType
    Private m_nameField As String = String.Empty
    Private m_descField As String = String.Empty
    Private m_rteptField() As wptType

    ''' <summary>
    ''' Unlike wptType, this has no DefaultValue, so an empty name is still written as an empty
    ''' element.
    ''' </summary>
    <XmlElement("name")>
    Public Property name As String
        Get
            Return m_nameField.Trim
        End Get
        Set(value As String)
            m_nameField = value
        End Set
    End Property
    <XmlElement("desc")>
    Public Property desc As String
        Get
            Return m_descField.Trim
        End Get
        Set(value As String)
            m_descField = value
        End Set
    End Property
    ''' <summary>
    ''' Each rtept element becomes one waypoint, kept in document order.
    ''' </summary>
    <XmlElement("rtept")>
    Public Property rtept As wptType()
        Get
            Return m_rteptField
        End Get
        Set(value As wptType())
            m_rteptField = value
        End Set
    End Property


End Class

Public Class trkType
    Private m_nameField As String = String.Empty
    Private m_descField As String = String.Empty
    Private m_trksegField() As trksegType

    <XmlElement("name")>
    Public Property name As String
        Get
            Return m_nameField.Trim
        End Get
        Set(value As String)
            m_nameField = value
        End Set
    End Property

    <XmlElement("desc")>
    Public Property desc As String
        Get
            Return m_descField.Trim
        End Get
        Set(value As String)
            m_descField = value
        End Set
    End Property

    ''' <summary>
    ''' Each trkseg element becomes one segment, kept in order, and each segment holds its own run
    ''' of track points.
    ''' </summary>
    <XmlElement("trkseg")>
    Public Property trkseg As trksegType()
        Get
            Return m_trksegField
        End Get
        Set(value As trksegType())
            m_trksegField = value
        End Set
    End Property


End Class

Public Class trksegType
    Private m_trkptField() As wptType

    ''' <summary>
    ''' The trkpt elements reuse wptType, so track points get the same degree and radian pairing as
    ''' waypoints.
    ''' </summary>
    <XmlElement("trkpt")>
    Public Property trkpt As wptType()
        Get
            Return m_trkptField
        End Get
        Set(value As wptType())
            m_trkptField = value
        End Set
    End Property
End Class
