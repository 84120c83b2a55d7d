' Holds one route waypoint, with its name, type, position and remarks, plus the leg to the next
' waypoint: course over ground in radians, distance, speed and time to go. The leg values are set
' only through the constructors and the COG and DOG setters. Moving the waypoint with the Position
' setter clears all four, so a caller must set or recompute the leg after a move. XML
' serialization writes the name, position, remarks and the integer TypeID, while the type and the
' leg data are marked XmlIgnore. The fixed-width ToString variants build string keys, and
' ToStringName is the key that WaypointEqualityComparerNameTypePos compares.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Math

<Serializable()>
Public Class Waypoint
    Dim m_Name As String
    Dim m_Type As TypeOfWaypoint
    Dim m_Position As Position
    Dim m_Remarks As String
    Dim m_COG As Double
    Dim m_DOG As Double
    Dim m_SOG As Double
    Dim m_TTG As TimeSpan
    ''' <summary>
    ''' Each Description is a resource key equal to the member name.
    ''' GetTypeOfWaypointByLocalizedName parses such a key back into a member, so renaming a member
    ''' without its key breaks that lookup. The numbers are also what TypeID writes to XML.
    ''' </summary>
    Public Enum TypeOfWaypoint As Integer
        <Display(Description:="OtherWaypoint", ResourceType:=GetType(My.Resources.Resources))> OtherWaypoint = 0
        <Display(Description:="Anchorage", ResourceType:=GetType(My.Resources.Resources))> Anchorage = 1
        <Display(Description:="Approach", ResourceType:=GetType(My.Resources.Resources))> Approach = 2
        <Display(Description:="Beacon", ResourceType:=GetType(My.Resources.Resources))> Beacon = 3
        <Display(Description:="Bridge", ResourceType:=GetType(My.Resources.Resources))> Bridge = 4
        <Display(Description:="CM", ResourceType:=GetType(My.Resources.Resources))> CM = 5
        <Display(Description:="IDM", ResourceType:=GetType(My.Resources.Resources))> IDM = 6
        <Display(Description:="LANBY", ResourceType:=GetType(My.Resources.Resources))> LANBY = 7
        <Display(Description:="Landfall", ResourceType:=GetType(My.Resources.Resources))> Landfall = 8
        <Display(Description:="Landmark", ResourceType:=GetType(My.Resources.Resources))> Landmark = 9
        <Display(Description:="Lighthouse", ResourceType:=GetType(My.Resources.Resources))> Lighthouse = 10
        <Display(Description:="LM", ResourceType:=GetType(My.Resources.Resources))> LM = 11
        <Display(Description:="Lock", ResourceType:=GetType(My.Resources.Resources))> Lock = 12
        <Display(Description:="NavLight", ResourceType:=GetType(My.Resources.Resources))> NavLight = 13
        <Display(Description:="MidChannel", ResourceType:=GetType(My.Resources.Resources))> MidChannel = 14
        <Display(Description:="Platform", ResourceType:=GetType(My.Resources.Resources))> Platform = 15
        <Display(Description:="RoutePoint", ResourceType:=GetType(My.Resources.Resources))> RoutePoint = 16
        <Display(Description:="SM", ResourceType:=GetType(My.Resources.Resources))> SM = 17
    End Enum
    ''' <summary>
    ''' The values -1, 0 and 1 are the results IsAntimeridianCrossing returns for westbound, no and
    ''' eastbound crossings.
    ''' </summary>
    Public Enum CrossingType As Integer
        Westbound = -1
        No = 0
        Eastbound = 1
    End Enum
    ''' <summary>
    ''' Leaves the position and all leg values at their defaults. Name and remarks start empty
    ''' instead of Nothing, so the PadRight calls in the ToString variants do not fail on them.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Sub New()
        'Call the New sub to initialize Point.
        MyBase.New()
        m_Name = String.Empty
        m_Type = TypeOfWaypoint.OtherWaypoint
        m_Remarks = String.Empty
    End Sub
    ''' <summary>
    ''' Copies through the fields instead of the properties, so the Position setter does not clear
    ''' the leg values and the read-only SOG and TTG can be carried over. WPT must not be Nothing.
    ''' </summary>
    Public Sub New(WPT As Waypoint)
        'Call the New sub to initialize Point.
        MyBase.New()
        With WPT
            'Copies Waypoint data into the current waypoint.
            m_Name = .Name
            m_Type = .Type
            m_Position = .Position
            m_Remarks = .Remarks
            m_COG = .COG2NextWaypoint
            m_DOG = .DOG2NextWaypoint
            m_SOG = .SOG2NextWaypoint
            m_TTG = .TTG2NextWaypoint
        End With
    End Sub
    ''' <summary>
    ''' Leaves the leg values at zero. Remarks is stored as given, without the line-ending
    ''' conversion that the Remarks setter applies.
    ''' </summary>
    Public Sub New(Name As String, Type As TypeOfWaypoint, Position As Position, Optional Remarks As String = "")
        MyBase.New()
        m_Name = Name
        m_Type = Type
        m_Position = Position
        m_Remarks = Remarks
    End Sub
    Public Sub New(Name As String, Type As TypeOfWaypoint, Position As Position, COG2NextWaypoint As Double, DOG2NextWaypoint As Double,
                   SOG2NextWaypoint As Double, Optional Remarks As String = "")
        MyBase.New()
        m_Name = Name
        m_Type = Type
        m_Position = Position
        m_Remarks = Remarks
        m_COG = COG2NextWaypoint
        m_DOG = DOG2NextWaypoint
        m_SOG = SOG2NextWaypoint
        'Calculate TTG in hours.
        If m_SOG > 0 Then
            ' TTG is DOG divided by SOG in hours, so 30 and 6 give 5 hours. With SOG zero or
            ' negative it stays TimeSpan.Zero instead of dividing by zero.
            m_TTG = TimeSpan.FromHours(m_DOG / m_SOG)
        End If
    End Sub
    ''' <summary>
    ''' Represents the name of the current waypoint.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("Name")>
    <DefaultValue("")>
    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(Value As String)
            m_Name = Value
        End Set
    End Property
    ''' <summary>
    ''' Represents the type of the current waypoint.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore>
    Public Property Type As TypeOfWaypoint
        Get
            Return m_Type
        End Get
        Set(Value As TypeOfWaypoint)
            m_Type = Value
        End Set
    End Property
    ''' <summary>
    ''' Serialized form of Type: XML stores the integer value of the enum, so member numbers must
    ''' not change if saved files are to load. An integer with no matching member is kept as it is,
    ''' and Type then returns that undefined value.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("TypeID")>
    Public Property TypeID As Integer
        Get
            Return m_Type
        End Get
        Set(Value As Integer)
            m_Type = CType(Value, TypeOfWaypoint)
        End Set
    End Property
    ''' <summary>
    ''' Represents the position of the current waypoint.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("Position")>
    Public Property Position As Position
        Get
            Return m_Position
        End Get
        Set(Value As Position)
            ' Assigning Nothing to a Double sets it to 0, so after a move all leg values read as
            ' zero until they are set again.
            m_Position = Value
            'Since the waypoint has been moved to a new location remove the COG and DOG to the next waypoint values.
            m_COG = Nothing
            m_DOG = Nothing
            m_SOG = Nothing
            m_TTG = TimeSpan.Zero
        End Set
    End Property
    ''' <summary>
    ''' Represents the remarks for the current waypoint.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("Remarks")>
    <DefaultValue("")>
    Public Property Remarks As String
        Get
            ' The setter first collapses every CR+LF to LF and then expands every LF to CR+LF. A
            ' mix of CR+LF and bare LF therefore ends up as CR+LF throughout with no doubled CR.
            ' The setter needs a value that is not Nothing.
            Return m_Remarks
        End Get
        Set(Value As String)
            'Convert LF to CR+LF: vbCrLf, only changing LF not preceded by CR.
            m_Remarks = Value.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End Set
    End Property

    ''' <summary>
    ''' Course in radians: COG2Str converts it to degrees, and IsAntimeridianCrossing compares it
    ''' with PI and 2·PI.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore>
    Public Property COG2NextWaypoint As Double
        Get
            Return Me.m_COG
        End Get
        Set(value As Double)
            m_COG = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore>
    Public ReadOnly Property COG2NextWaypointStr As String
        Get
            Return COG2Str()
        End Get
    End Property
    ''' <summary>
    ''' Changing DOG here does not recompute TTG; only the constructor with SOG derives it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore>
    Public Property DOG2NextWaypoint As Double
        Get
            Return Me.m_DOG
        End Get
        Set(value As Double)
            m_DOG = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore>
    Public ReadOnly Property DOG2NextWaypointStr As String
        Get
            Return DOG2Str()
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore>
    Public ReadOnly Property SOG2NextWaypoint As Double
        Get
            Return m_SOG
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore>
    Public ReadOnly Property TTG2NextWaypoint As TimeSpan
        Get
            Return m_TTG
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore>
    Public ReadOnly Property TTG2NextWaypointStr As String
        Get
            Return TTG2Str()
        End Get
    End Property

    ''' <summary>
    ''' Builds fixed-width keys, with the name padded to 40 characters and the type text to 25.
    ''' PadRight never truncates, so longer values shift the following columns. ToStringAll also
    ''' appends the remarks padded to 500.
    ''' </summary>
    Public Function ToStringAll() As String
        Return m_Name.PadRight(40) & EnumExtensions.GetLocalizedDescription(m_Type).PadRight(25) & m_Position.LatNumStr & m_Position.LonNumStr & m_Remarks.PadRight(500)
    End Function
    ''' <summary>
    ''' Remarks are left out, so two waypoints that differ only in remarks give the same key.
    ''' </summary>
    Public Function ToStringName() As String
        'This string is used for comparison of waypoints.
        Return m_Name.PadRight(40) & EnumExtensions.GetLocalizedDescription(m_Type).PadRight(25) & m_Position.LatNumStr & m_Position.LonNumStr
    End Function
    ''' <summary>
    ''' ToStringType, ToStringLat and ToStringLon put the type, latitude or longitude first, so an
    ''' ordinal comparison of these strings orders first by that field.
    ''' </summary>
    Public Function ToStringType() As String
        Return EnumExtensions.GetLocalizedDescription(m_Type).PadRight(25) & m_Name.PadRight(40) & m_Position.LatNumStr & m_Position.LonNumStr
    End Function
    Public Function ToStringLat() As String
        Return m_Position.LatNumStr & m_Name.PadRight(40) & EnumExtensions.GetLocalizedDescription(m_Type).PadRight(25) & m_Position.LonNumStr
    End Function
    Public Function ToStringLon() As String
        Return m_Position.LonNumStr & m_Name.PadRight(40) & EnumExtensions.GetLocalizedDescription(m_Type).PadRight(25) & m_Position.LatNumStr
    End Function
    ''' <summary>
    ''' Converts radians to degrees before rounding to one decimal. A course that rounds to 360.0,
    ''' such as 359.96°, is shown as 000.0°, and π/2 shows as 090.0°.
    ''' </summary>
    Private Function COG2Str() As String
        'Convert COG to degree and round it to one decimal.
        Dim DispCourse = MathUtils.RoundApprox(m_COG * (180 / PI), 1, MidpointRounding.AwayFromZero)
        If DispCourse = 360 Then DispCourse = 0
        Return DispCourse.ToString("000.0°")
    End Function
    ''' <summary>
    ''' The unit text from the NM resource is placed inside the custom format string, so any format
    ''' characters it contains, such as 0, # or a period, would be interpreted instead of printed.
    ''' </summary>
    Private Function DOG2Str() As String
        'Round it to one decimal.
        Return MathUtils.RoundApprox(m_DOG, 1, MidpointRounding.AwayFromZero).ToString("#,##0.0 " & My.Resources.NM)
    End Function
    Private Function TTG2Str() As String
        Dim RoundedTime As TimeSpan
        Dim DispTime As String
        ' Rounds to whole minutes first; beyond 99 days it rounds the unrounded TTG again to whole
        ' hours and drops the minutes. For example 1 day, 2 hours and 5 minutes shows as "1 d 02 h
        ' 05 m", and 5 hours shows as "05 h 00 m".
        RoundedTime = DateTimeExtensions.RoundTimeSpan(m_TTG, RoundToOption.Minute)
        If RoundedTime.Days > 99 Then
            RoundedTime = DateTimeExtensions.RoundTimeSpan(m_TTG, RoundToOption.Hour)
            'Convert decimal hours into day, hours.
            DispTime = RoundedTime.ToString("d' d 'hh' h'")
        ElseIf RoundedTime.Days > 0 Then
            'Convert decimal hours into  day, hour, minutes.
            DispTime = RoundedTime.ToString("d' d 'hh' h 'mm' m'")
        Else
            'Convert decimal hours into hours, minutes.
            DispTime = RoundedTime.ToString("hh' h 'mm' m'")
        End If
        Return DispTime
    End Function
    ''' <summary>
    ''' Searches the resources of the current UI culture, falling back to parent cultures, for the
    ''' first entry whose text equals LocalName, then parses that entry's key as a member name.
    ''' </summary>
    Public Shared Function GetTypeOfWaypointByLocalizedName(LocalName As String) As TypeOfWaypoint
        'Search the resource set of the current culture for the localized name.
        Dim oneEntry = My.Resources.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentUICulture, True, True).OfType(Of DictionaryEntry)().FirstOrDefault(Function(m_Entry) m_Entry.Value.ToString() = LocalName)
        ' When nothing matches, the default DictionaryEntry has a Nothing key and OtherWaypoint is
        ' returned. A matching entry whose key is not a member name makes Enum.Parse throw.
        If oneEntry.Key Is Nothing Then
            Return TypeOfWaypoint.OtherWaypoint
        Else
            Return DirectCast([Enum].Parse(GetType(TypeOfWaypoint), oneEntry.Key.ToString), TypeOfWaypoint)
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Joins position, course, distance and time to go with four spaces between them, each part
        ' formatted by the helpers above.
        Return m_Position.ToString & "    " & COG2Str() & "    " & DOG2Str() & "    " & TTG2Str()
    End Function
    ''' <summary>
    ''' Returns the type of meridian crossing (none, westbound, eastbound).
    ''' </summary>
    ''' <param name="StartPoint">Starting waypoint.</param>
    ''' <param name="EndPoint">Ending waypoint.</param>
    Friend Shared Function IsAntimeridianCrossing(StartPoint As Waypoint, EndPoint As Waypoint) As CrossingType
        ' Only the sign of each longitude matters. An eastward course, strictly between 0 and π,
        ' from positive to negative longitude is Eastbound; a westward course, between π and 2π,
        ' from negative to positive longitude is Westbound. For example start 179°E, end 179°W and
        ' course π/2 give Eastbound, while the same longitudes with course 3π/2 give No.
        If StartPoint.COG2NextWaypoint = 0 OrElse StartPoint.COG2NextWaypoint = PI Then
            'Ship is heading due north or south.
            Return CrossingType.No
        ElseIf 0 < StartPoint.COG2NextWaypoint AndAlso StartPoint.COG2NextWaypoint < PI AndAlso StartPoint.Position.Lon > 0 AndAlso EndPoint.Position.Lon < 0 Then
            Return CrossingType.Eastbound 'Crossing antimeridian eastbound (heading to the east).
        ElseIf Math.PI < StartPoint.COG2NextWaypoint AndAlso StartPoint.COG2NextWaypoint < 2 * PI AndAlso StartPoint.Position.Lon < 0 AndAlso EndPoint.Position.Lon > 0 Then
            Return CrossingType.Westbound 'Crossing antimeridian westbound (heading to the west).
        Else
            Return CrossingType.No
        End If
    End Function
End Class
