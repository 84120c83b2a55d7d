' Maps a GPX 1.1 document for XmlSerializer: the class becomes the root element "gpx" in the GPX
' 1.1 namespace. Waypoints, routes and tracks become repeated child elements, while version and
' creator become attributes.
Imports System.Xml.Serialization
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.topografix.com/GPX/1/1")>
<System.Xml.Serialization.XmlRootAttribute("gpx", [Namespace]:="http://www.topografix.com/GPX/1/1", IsNullable:=False)>
Public Class GpxType

    <System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Sub New()
        ' The defaults ensure that the version and creator attributes are written even if they are
        ' never set.
        Me.m_versionField = "1.1"
        Me.m_creatorField = String.Empty
    End Sub

    ''' <summary>
    ''' XmlElement on an array writes each item as its own sibling element with no wrapper; a
    ''' Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("wpt")>
    Public Property wpt As wptType()
        Get
            Return Me.m_wptField
        End Get
        Set
            Me.m_wptField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("rte")>
    Public Property rte As rteType()
        Get
            Return Me.m_rteField
        End Get
        Set
            Me.m_rteField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("trk")>
    Public Property trk As trkType()
        Get
            Return Me.m_trkField
        End Get
        Set
            Me.m_trkField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("version")>
    Public Property version As String
        Get
            Return Me.m_versionField
        End Get
        Set
            Me.m_versionField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("creator")>
    Public Property creator As String
        Get
            Return Me.m_creatorField
        End Get
        Set
            Me.m_creatorField = Value
        End Set
    End Property

    ''' <summary>
    ''' NonSerialized affects only runtime serialization of this [Serializable] type. XmlSerializer
    ''' reads the public properties instead.
    ''' </summary>
    <System.NonSerializedAttribute>
    Private m_wptField As wptType()
    <System.NonSerializedAttribute>
    Private m_rteField As rteType()
    <System.NonSerializedAttribute>
    Private m_trkField As trkType()
    Private m_versionField As String
    Private m_creatorField As String

End Class
