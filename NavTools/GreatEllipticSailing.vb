' Computes a sailing route between two positions on the reference spheroid and fills a waypoint
' list for it. The constructor stores the inputs and runs CalcGreatEllipticSailing once, which
' writes every result field; the properties only read those fields afterwards. Routes along the
' equator or along a meridian get one direct leg; all other routes follow the plane through both
' positions, sampled at whole degrees of longitude. When a latitude limit cuts off the route's
' vertex, the class builds further instances of itself for the legs before and after the limit and
' joins their waypoint lists with a leg along the limit parallel, carrying the waypoint numbers
' across.
Option Explicit On
Option Strict On
Option Infer Off

Imports NavTools.My.Math
Imports NavTools.My.GlobalVariables

Public Class GreatEllipticSailing

    Private ReadOnly m_PosStart As New Position
    Private ReadOnly m_PosDest As New Position
    ''' <summary>
    ''' Courses in radians; the great elliptic branch folds them into 0 to 2π before they are
    ''' stored.
    ''' </summary>
    Private m_COGStart As Double
    Private m_COGDest As Double
    ''' <summary>
    ''' Sailed distance, scaled by RAD2NM in the elliptic branch; stays zero when no branch sets it,
    ''' and for composite sailing it is the sum of all legs.
    ''' </summary>
    Private m_Distance As Double
    Private m_DistanceRhumbLine As Double
    ''' <summary>
    ''' Speed used to derive TTG and the time shown by Diff2LoxoStr; zero or less means no time is
    ''' computed and TTG keeps its default of zero.
    ''' </summary>
    Private m_SOG As Double
    Private m_TTG As TimeSpan
    Private ReadOnly m_Vertex As New Position
    ''' <summary>
    ''' Both NotOnRoute flags are set True at the start of the calculation and cleared only after
    ''' the point has been checked to lie between start and destination.
    ''' </summary>
    Private m_VertexNotOnRoute As Boolean
    Private ReadOnly m_IntersectionEQ As New Position
    Private m_IntersetctionEQNotOnRoute As Boolean
    ''' <summary>
    ''' Zero means no limit; a non-zero value only matters in the great elliptic branch, when the
    ''' vertex lies beyond it on the same side of the equator.
    ''' </summary>
    Private m_LatLimit As Double
    Private ReadOnly m_EntryPoint As New Position
    Private ReadOnly m_ExitPoint As New Position
    Private ReadOnly m_Route As New WaypointList
    ''' <summary>
    ''' Number of the last waypoint written; each branch increments it before naming the next
    ''' waypoint.
    ''' </summary>
    Private m_WaypointNo As Integer
    ''' <summary>
    ''' Resource text followed by a three-digit zero-padded number, so waypoint number 7 gets 007
    ''' after the prefix.
    ''' </summary>
    Private m_WaypointFormat As String = My.Resources.WP & " 000"
    ''' <summary>
    ''' Set only in the great elliptic branch when the latitude limit splits the route; EntryPoint
    ''' and ExitPoint are returned only while this is True.
    ''' </summary>
    Private m_CompositeSailing As Boolean

    ''' <summary>
    ''' All results are computed here, so the properties reflect these arguments only and cannot be
    ''' recalculated with new ones.
    ''' </summary>
    Public Sub New(ByVal PosStart As Position, ByVal PosDest As Position, Optional ByVal SOG As Double = 0.0,
                   Optional ByVal LatLimit As Double = 0.0, Optional ByVal LastWaypointNo As Integer = 0)

        m_PosStart = PosStart
        m_PosDest = PosDest
        m_SOG = SOG
        m_LatLimit = LatLimit
        m_WaypointNo = LastWaypointNo

        CalcGreatEllipticSailing()

    End Sub

    Public ReadOnly Property COGStart() As Double
        Get
            Return m_COGStart
        End Get
    End Property

    Public ReadOnly Property COGStartStr() As String
        Get
            Return Course2Str(m_COGStart)
        End Get
    End Property

    Public ReadOnly Property COGDest() As Double
        Get
            Return m_COGDest
        End Get
    End Property

    Public ReadOnly Property COGDestStr() As String
        Get
            Return Course2Str(m_COGDest)
        End Get
    End Property

    Public ReadOnly Property Distance() As Double
        Get
            Return m_Distance
        End Get
    End Property

    Public ReadOnly Property DistanceStr() As String
        Get
            Return Dist2Str(m_Distance)
        End Get
    End Property

    ''' <summary>
    ''' Rhumb line distance minus sailed distance; for equator and meridian routes both come from
    ''' the same Track distance, so the difference is zero.
    ''' </summary>
    Public ReadOnly Property Diff2Loxo() As Double
        Get
            Return m_DistanceRhumbLine - m_Distance
        End Get
    End Property

    ''' <summary>
    ''' With a positive speed the difference is also shown as sailing time, e.g. 12 at a speed of 6
    ''' gives 2 hours, shown as 02 h 00 m.
    ''' </summary>
    Public ReadOnly Property Diff2LoxoStr() As String
        Get
            If m_SOG > 0 Then
                Return Dist2Str(Diff2Loxo) & " = " & TimeSpan2Str(TimeSpan.FromHours(Diff2Loxo / m_SOG))
            Else
                Return Dist2Str(Diff2Loxo)
            End If
        End Get
    End Property

    Public ReadOnly Property TTG() As TimeSpan
        Get
            Return m_TTG
        End Get
    End Property

    Public ReadOnly Property TTGStr() As String
        Get
            Return TimeSpan2Str(m_TTG)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when neither of the two vertices of the route plane lies between start and
    ''' destination.
    ''' </summary>
    Public ReadOnly Property Vertex() As Position
        Get
            If m_VertexNotOnRoute Then Return Nothing
            Return m_Vertex
        End Get
    End Property

    Public ReadOnly Property IntersectionEQ() As Position
        Get
            If m_IntersetctionEQNotOnRoute Then Return Nothing
            Return m_IntersectionEQ
        End Get
    End Property

    Public ReadOnly Property CompositeSailing() As Boolean
        Get
            Return m_CompositeSailing
        End Get
    End Property

    Public ReadOnly Property EntryPoint() As Position
        Get
            If m_LatLimit = 0.0 OrElse Not m_CompositeSailing Then
                Return Nothing
            Else
                Return m_EntryPoint
            End If
        End Get
    End Property

    Public ReadOnly Property ExitPoint() As Position
        Get
            If m_LatLimit = 0.0 OrElse Not m_CompositeSailing Then
                Return Nothing
            Else
                Return m_ExitPoint
            End If
        End Get
    End Property

    Public ReadOnly Property Route() As WaypointList
        Get
            Return m_Route
        End Get
    End Property

    ''' <summary>
    ''' Picks one of three cases in order: both positions on the equator, a route along a meridian
    ''' (same or opposite longitude within a small tolerance, or either end at a pole), otherwise
    ''' the great elliptic route. Order matters, because the elliptic formulas below divide by a
    ''' term that is zero for meridian routes.
    ''' </summary>
    Private Sub CalcGreatEllipticSailing()

        Dim DeltaLon As Double, Eccentricity2 As Double
        Dim N_Rad As Double, NDiffEE_Rad As Double, LatVert_Rad As Double, LonVert_Rad As Double
        Dim PosStartEcc As Position, PosDestEcc As Position
        Dim cn1 As Double, cn2 As Double
        Dim NDiffPosStart As Double, NDiffPosDest As Double
        Dim CrossingEQ As Boolean

        ' Signed longitude difference in the range -π to π, positive for eastward routes; its sign
        ' chooses the course quadrant and the waypoint step direction later on.
        DeltaLon = CalcDeltaLon(m_PosStart.Lon, m_PosDest.Lon)

        Eccentricity2 = ReferenceSpheroid.Eccentricity ^ 2

        m_VertexNotOnRoute = True
        m_IntersetctionEQNotOnRoute = True

        ' Equator points whose longitudes are nearly opposite are left to the meridian branch,
        ' where they are handled as opposite meridians.
        If m_PosStart.Lat = 0.0 AndAlso m_PosDest.Lat = 0.0 AndAlso Math.Abs(Math.Abs(DeltaLon) - Math.PI) > 0.00002908882086657216 Then

            'Route along Equator
            Dim Track As New Track(m_PosStart, m_PosDest)
            m_Distance = Track.DOG
            m_COGStart = Track.COG
            m_COGDest = m_COGStart
            ' Distances under 0.1 leave the route empty and TTG and rhumb line distance at zero,
            ' while distance and course remain set.
            If Not m_Distance < 0.1 Then
                m_DistanceRhumbLine = m_Distance
                If m_SOG > 0 Then m_TTG = TimeSpan.FromHours(m_Distance / m_SOG)
                ' Start waypoint carries the leg's course, distance and speed; the destination
                ' waypoint has zeros and marks the end of the route.
                m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                         m_PosStart, m_COGStart, m_Distance, m_SOG, ""))
                m_WaypointNo += 1
                m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                         m_PosDest, 0, 0, 0, ""))
            End If

        ElseIf Math.Abs(DeltaLon) < 0.00002908882086657216 OrElse Math.Abs(Math.Abs(DeltaLon) - Math.PI) < 0.00002908882086657216 _
               OrElse Math.Abs(m_PosStart.Lat) = 0.5 * Math.PI OrElse Math.Abs(m_PosDest.Lat) = 0.5 * Math.PI Then

            'Route along a meridian
            Dim Track As New Track(m_PosStart, m_PosDest)
            ' Track gives the course and distance straight along the meridian, so no elliptic
            ' calculation is needed here.
            m_Distance = Track.DOG
            m_COGStart = Track.COG
            If Not m_Distance < 0.1 Then
                m_DistanceRhumbLine = m_Distance
                If m_SOG > 0 Then m_TTG = TimeSpan.FromHours(m_Distance / m_SOG)
                ' Pole to pole: longitude is arbitrary at a pole, so the equator crossing and the
                ' destination waypoint take the start's longitude.
                If Math.Abs(m_PosStart.Lat) = 0.5 * Math.PI AndAlso Math.Abs(m_PosDest.Lat) = 0.5 * Math.PI Then
                    'Special case Poles
                    m_IntersectionEQ.Lat = 0
                    m_IntersectionEQ.Lon = m_PosStart.Lon
                    m_IntersetctionEQNotOnRoute = False
                    m_COGDest = m_COGStart
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosStart, m_COGStart, m_Distance, m_SOG, ""))
                    m_WaypointNo += 1
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             New Position(m_PosDest.Lat, m_PosStart.Lon), 0, 0, 0, ""))
                ElseIf Math.Abs(m_PosStart.Lat) = 0.5 * Math.PI Then
                    'Start at the poles
                    If Math.Sign(m_PosStart.Lat) <> Math.Sign(m_PosDest.Lat) Then
                        ' Only a route from one hemisphere to the other crosses the equator;
                        ' leaving a pole it runs down the destination's meridian, so the crossing
                        ' takes that longitude.
                        m_IntersectionEQ.Lat = 0
                        m_IntersectionEQ.Lon = m_PosDest.Lon
                        m_IntersetctionEQNotOnRoute = False
                    End If
                    m_COGDest = m_COGStart
                    ' The start waypoint takes the destination's longitude because the longitude
                    ' of a pole is arbitrary and the route leaves along that meridian.
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             New Position(m_PosStart.Lat, m_PosDest.Lon), m_COGStart, m_Distance, m_SOG, ""))
                    m_WaypointNo += 1
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosDest, m_COGDest, 0, 0, ""))
                ElseIf Math.Abs(m_PosDest.Lat) = 0.5 * Math.PI Then
                    'Destination at the poles
                    If Math.Sign(m_PosStart.Lat) <> Math.Sign(m_PosDest.Lat) Then
                        ' Toward a pole the route runs along the start's meridian, so the crossing
                        ' takes the start's longitude.
                        m_IntersectionEQ.Lat = 0
                        m_IntersectionEQ.Lon = m_PosStart.Lon
                        m_IntersetctionEQNotOnRoute = False
                    End If
                    m_COGDest = m_COGStart
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosStart, m_COGStart, m_Distance, m_SOG, ""))
                    m_WaypointNo += 1
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             New Position(m_PosDest.Lat, m_PosStart.Lon), m_COGDest, 0, 0, ""))
                ElseIf Math.Abs(Math.Abs(DeltaLon) - Math.PI) < 0.00002908882086657216 Then
                    'Start and destination on opposite meridians
                    If Math.Sign(m_PosStart.Lat) <> Math.Sign(m_PosDest.Lat) _
                       OrElse (m_PosStart.Lat = 0.0 AndAlso m_PosDest.Lat = 0.0) Then
                        ' The crossing is placed on the meridian of the point nearer the equator.
                        ' Example: start 60° N at 0°, destination 10° S at 180° gives a crossing
                        ' at 180°. Two equator points have equal signs, which the extra test above
                        ' catches; the tie on latitude then picks the destination's meridian.
                        m_IntersectionEQ.Lat = 0
                        If Math.Abs(m_PosStart.Lat) >= Math.Abs(m_PosDest.Lat) Then
                            m_IntersectionEQ.Lon = m_PosDest.Lon
                        Else
                            m_IntersectionEQ.Lon = m_PosStart.Lon
                        End If
                        m_IntersetctionEQNotOnRoute = False
                    End If
                    ' Passing over the pole reverses the heading: a start course of 0 (north)
                    ' arrives with course π (south), any other start course arrives with 0.
                    m_COGDest = If(m_COGStart = 0, Math.PI, 0)
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosStart, m_COGStart, m_Distance, m_SOG, ""))
                    m_WaypointNo += 1
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosDest, m_COGDest, 0, 0, ""))
                Else
                    'Start and destination on identical meridian
                    If Math.Sign(m_PosStart.Lat) <> Math.Sign(m_PosDest.Lat) Then
                        ' Crossing the equator on a single meridian puts the crossing on that
                        ' meridian.
                        m_IntersectionEQ.Lat = 0
                        m_IntersectionEQ.Lon = m_PosStart.Lon
                        m_IntersetctionEQNotOnRoute = False
                    End If
                    m_COGDest = m_COGStart
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosStart, m_COGStart, m_Distance, m_SOG, ""))
                    m_WaypointNo += 1
                    m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                             m_PosDest, m_COGDest, 0, 0, ""))
                End If
            End If

        Else
            'Great elliptic sailing
            'Convert start and destination position to cartesian coordinates
            Dim PosStartCartesian As Vector3D = ReferenceSpheroid.Polar2Cartesian(m_PosStart)
            Dim PosDestCartesian As Vector3D = ReferenceSpheroid.Polar2Cartesian(m_PosDest)

            'Vertex in cartesian coordinates: cross product of the position vectors
            Dim X As Double = PosStartCartesian.Y * PosDestCartesian.X - PosStartCartesian.X * PosDestCartesian.Y
            ' X and Y are the z-component of the cross product of the two position vectors, with
            ' opposite signs; it is zero only when the plane contains the polar axis, which the
            ' meridian branch above has already taken.
            Dim Y As Double = PosStartCartesian.X * PosDestCartesian.Y - PosStartCartesian.Y * PosDestCartesian.X
            ' Z and N are the x- and y-components of the cross product divided by its z-component,
            ' so the route plane is z = Z·x + N·y. The plane rises fastest toward (Z, N), which is
            ' why the vertex longitude is Atan2(N, Z).
            Dim Z As Double = (PosStartCartesian.Y * PosDestCartesian.Z - PosStartCartesian.Z * PosDestCartesian.Y) / X
            Dim N As Double = (PosStartCartesian.X * PosDestCartesian.Z - PosStartCartesian.Z * PosDestCartesian.X) / Y

            'Vertex in polar coordinates
            m_Vertex.Lon = Math.Atan2(N, Z)
            ' sqrt(Z² + N²) is the slope of the route plane against the equator; these lines turn
            ' it into a geocentric vertex latitude, which the next line converts to geodetic.
            N_Rad = Math.Atan(Math.Sqrt((Z ^ 2 + N ^ 2) / (1 - Eccentricity2)))
            LatVert_Rad = Math.Acos(Math.Cos(N_Rad) / Math.Sqrt(1 - Eccentricity2 * Math.Sin(N_Rad) ^ 2))
            m_Vertex.Lat = ReferenceSpheroid.GeocentricLat2GeodLat(LatVert_Rad)

            ' The reference eccentricity scaled by |sin LatVert| / sqrt(1 − e²·cos² LatVert); it
            ' is passed below as the second parameter of a Spheroid with the reference major
            ' semi-axis and used to convert the arcs cn1 and cn2.
            NDiffEE_Rad = (ReferenceSpheroid.Eccentricity * Math.Abs(Math.Sin(LatVert_Rad))) / (Math.Sqrt(1 - Eccentricity2 * Math.Cos(LatVert_Rad) ^ 2))
            ' The plane meets the equator 90° from its highest point, so this is one of its two
            ' equator crossings; the other is π away and is tried when this one is not on the
            ' route.
            LonVert_Rad = m_Vertex.Lon - 0.5 * Math.PI

            'Intersection Equator
            If Math.Sign(m_PosStart.Lat) <> Math.Sign(m_PosDest.Lat) Then
                'Route is crossing the Equator
                CrossingEQ = True
                ' Math.Sign returns 0 for a latitude of exactly zero, so one point on the equator
                ' and the other off it also count as crossing here.
                m_IntersectionEQ.Lat = 0
                m_IntersectionEQ.Lon = LonVert_Rad
            End If

            'Convert geodetic latitude to geocentric latitude
            PosStartEcc = ReferenceSpheroid.GeodLat2GeocentricLat(m_PosStart)
            ' The arc and course formulas below work with geocentric latitudes; the geodetic
            ' values in m_PosStart and m_PosDest are still used for the course correction.
            PosDestEcc = ReferenceSpheroid.GeodLat2GeocentricLat(m_PosDest)

            'Calculate delta N (arc from vertex to N_Rad) from start and destination
            cn1 = Math.Acos(Math.Cos(PosStartEcc.Lat) * Math.Cos(m_PosStart.Lon - LonVert_Rad))
            ' Right spherical triangle: cos(arc) = cos(lat)·cos(Δlon), measured from the equator
            ' crossing at LonVert_Rad to each position.
            cn2 = Math.Acos(Math.Cos(PosDestEcc.Lat) * Math.Cos(m_PosDest.Lon - LonVert_Rad))

            'Convert geocentric latitude to geodetic latitude
            NDiffPosStart = Math.Atan(Math.Tan(cn1) / (1 - NDiffEE_Rad ^ 2))
            ' Converts the arcs with the factor 1 − NDiffEE_Rad², the same form as a geocentric to
            ' geodetic latitude conversion on that auxiliary spheroid.
            NDiffPosDest = Math.Atan(Math.Tan(cn2) / (1 - NDiffEE_Rad ^ 2))

            'Distance elliptic transit between start and destination
            Dim DistEllipticTransitSpheroid As New Spheroid(ReferenceSpheroid.MajorSemiAxis, NDiffEE_Rad)
            ' The flag passed is True when both points share a hemisphere or either lies on the
            ' equator; the arc difference is turned into distance by RAD2NM.
            m_Distance = DistEllipticTransitSpheroid.MeridianArcDifference(NDiffPosStart, NDiffPosDest,
                                            Math.Sign(m_PosStart.Lat) = Math.Sign(m_PosDest.Lat) Or m_PosStart.Lat = 0.0 Or m_PosDest.Lat = 0.0) _
                                            * RAD2NM
            ' Below 0.1 nothing further is computed: courses, route, TTG and rhumb line distance
            ' all keep their defaults.
            If Not m_Distance < 0.1 Then
                'COG Start and Destination
                Dim ACos_TNT_Start As Double = Math.Atan2(Math.Sin(DeltaLon), Math.Cos(PosStartEcc.Lat) * Math.Tan(PosDestEcc.Lat) _
                                                          - Math.Sin(PosStartEcc.Lat) * Math.Cos(DeltaLon))
                ' Initial course formula with geocentric latitudes; the tangent is scaled by the
                ' cosine of the geodetic minus geocentric latitude, and Atan folds the result into
                ' -90° to 90°.
                m_COGStart = Math.Atan(Math.Tan(ACos_TNT_Start) * Math.Cos(m_PosStart.Lat - PosStartEcc.Lat))

                Dim ACos_TNT_Dest As Double = Math.Atan2(-Math.Sin(DeltaLon), Math.Cos(PosDestEcc.Lat) _
                                                         * Math.Tan(PosStartEcc.Lat) - Math.Sin(PosDestEcc.Lat) * Math.Cos(DeltaLon))
                ' Same formula from the destination back toward the start, with the sign of
                ' sin(Δlon) reversed.
                m_COGDest = Math.Atan(Math.Tan(ACos_TNT_Dest) * Math.Cos(m_PosDest.Lat - PosDestEcc.Lat))

                'Get COGStart, COGDest between 0 and 360°
                If DeltaLon >= 0 Then
                    ' Eastward courses must lie between 0 and 180°, so a negative Atan result is
                    ' moved up by 180°: e.g. -60° becomes 120°.
                    If m_COGStart < 0 Then m_COGStart += Math.PI
                    If m_COGDest < 0 Then m_COGDest += Math.PI
                Else
                    ' Westward courses must lie between 180° and 360°: e.g. 30° becomes -150°, and
                    ' the lines below add 360° to give 210°.
                    If m_COGStart > 0 Then m_COGStart -= Math.PI
                    If m_COGDest > 0 Then m_COGDest -= Math.PI
                End If
                If m_COGStart < 0 Then m_COGStart += 2 * Math.PI
                If m_COGDest < 0 Then m_COGDest += 2 * Math.PI

                'Check if vertex is on the route
                If CheckPosOnRoute(m_PosStart, m_PosDest, m_COGStart, m_COGDest, m_Vertex) Then
                    ' Reached when the vertex from the plane's highest point lies between start
                    ' and destination.
                    m_VertexNotOnRoute = False
                Else
                    'Check if the "other" vertex is on route
                    m_Vertex.Lat = -m_Vertex.Lat
                    ' The plane's lowest point lies at the negated latitude and the opposite
                    ' longitude; the longitude is not wrapped back into -π to π.
                    m_Vertex.Lon += Math.PI
                    If CheckPosOnRoute(m_PosStart, m_PosDest, m_COGStart, m_COGDest, m_Vertex) Then m_VertexNotOnRoute = False
                End If

                'Check if the intersection point with the Equator is on the route
                If CrossingEQ Then
                    If CheckPosOnRoute(m_PosStart, m_PosDest, m_COGStart, m_COGDest, m_IntersectionEQ) Then
                        ' The other equator crossing is tried on the opposite meridian.
                        m_IntersetctionEQNotOnRoute = False
                    Else
                        'Check if the "other" intersection point is on route
                        m_IntersectionEQ.Lon += Math.PI
                        If CheckPosOnRoute(m_PosStart, m_PosDest, m_COGStart, m_COGDest, m_IntersectionEQ) Then m_IntersetctionEQNotOnRoute = False
                    End If
                End If

                ' Composite sailing needs a vertex on the route, a limit that is neither zero nor
                ' a pole, on the vertex's side of the equator, below the vertex and not below
                ' either end. Example: limit 60° N, start 50° N, destination 40° N, vertex 65° N
                ' qualifies.
                If m_VertexNotOnRoute = False AndAlso m_LatLimit <> 0.0 AndAlso Math.Abs(m_LatLimit) <> 0.5 * Math.PI _
                   AndAlso Math.Sign(m_LatLimit) = Math.Sign(m_Vertex.Lat) AndAlso Math.Abs(m_LatLimit) < Math.Abs(m_Vertex.Lat) _
                   AndAlso Math.Abs(m_LatLimit) >= Math.Max(Math.Abs(m_PosStart.Lat), Math.Abs(m_PosDest.Lat)) Then

                    'Check Latitude Limit
                    m_CompositeSailing = True

                    'Entry and Exit Point
                    Dim DeltaLonEntry As Double = Math.Acos(Math.Tan(m_PosStart.Lat) / Math.Tan(m_LatLimit))
                    ' From tan(lat) = tan(limit)·cos(Δlon) for a great circle whose vertex lies on
                    ' the limit: the longitude distance from each end to where the route meets the
                    ' limit. An end already on the limit gives Acos(1) = 0, so that end is its own
                    ' entry or exit point.
                    Dim DeltaLonExit As Double = Math.Acos(Math.Tan(m_PosDest.Lat) / Math.Tan(m_LatLimit))

                    ' For westward routes the entry lies west of the start and the exit east of
                    ' the destination, so both offsets change sign.
                    If DeltaLon < 0 Then
                        DeltaLonEntry = -DeltaLonEntry
                        DeltaLonExit = -DeltaLonExit
                    End If
                    m_EntryPoint.Lat = m_LatLimit
                    m_EntryPoint.Lon = m_PosStart.Lon + DeltaLonEntry
                    m_ExitPoint.Lat = m_LatLimit
                    m_ExitPoint.Lon = m_PosDest.Lon - DeltaLonExit

                    'Compose Route
                    'Sail 1
                    If m_PosStart.Lat = m_LatLimit Then
                        ' Start already on the limit: the first leg runs from the start to the
                        ' exit point, and numbering restarts at 1.
                        Dim TrackTemp As New Track(m_PosStart, m_ExitPoint, m_SOG, "", "")
                        m_WaypointNo = 1
                        m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                 m_PosStart, TrackTemp.COG, TrackTemp.DOG, m_SOG, ""))
                        m_COGStart = TrackTemp.COG
                        m_Distance = TrackTemp.DOG
                    Else
                        ' A sub-route with no limit and numbering from 0, so it cannot turn
                        ' composite again; its waypoints are copied and their count becomes the
                        ' last number.
                        Dim GEOTemp As New GreatEllipticSailing(m_PosStart, m_EntryPoint, m_SOG, 0, 0)
                        m_Route.AddRange(GEOTemp.Route)
                        m_WaypointNo = GEOTemp.Route.Count
                        m_COGStart = GEOTemp.COGStart
                        m_Distance = GEOTemp.Distance
                    End If

                    'Sail 2 (if latitude is not destination latitude
                    If m_PosDest.Lat = m_LatLimit Then
                        'If the destination latitude is the latitude limit
                        Dim TrackTemp As New Track(m_EntryPoint, m_PosDest, m_SOG, "", "")
                        ' Destination on the limit: the sub-route's final waypoint is the entry
                        ' point with zero values, so it is replaced by one carrying the leg from
                        ' entry to destination.
                        m_Route.RemoveAt(m_Route.Count - 1)
                        m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                 m_EntryPoint, TrackTemp.COG, TrackTemp.DOG, m_SOG, ""))
                        m_COGDest = TrackTemp.COG
                        m_Distance += TrackTemp.DOG
                        m_WaypointNo += 1
                        m_Route.Add(New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                 m_PosDest, 0, 0, 0, ""))
                    Else
                        If m_PosStart.Lat <> m_LatLimit Then
                            ' The sub-route's end waypoint at the entry point is replaced, keeping
                            ' its name, by one carrying the rhumb line leg along the limit
                            ' parallel to the exit point.
                            Dim TrackTemp As New Track(m_EntryPoint, m_ExitPoint, m_SOG, "", "")
                            Dim EntryName As String = m_Route.Last.Name
                            m_Route.RemoveAt(m_Route.Count - 1)
                            m_Route.Add(New Waypoint(EntryName, Waypoint.TypeOfWaypoint.RoutePoint, m_EntryPoint,
                                                 TrackTemp.COG, TrackTemp.DOG, m_SOG, ""))
                            m_Distance += TrackTemp.DOG
                        End If
                        ' Third leg from the exit point to the destination, numbered on from
                        ' m_WaypointNo; its course at the destination becomes the route's.
                        Dim GEOTemp As New GreatEllipticSailing(m_ExitPoint, m_PosDest, m_SOG, 0, m_WaypointNo)
                        m_Route.AddRange(GEOTemp.Route)
                        m_COGDest = GEOTemp.COGDest
                        m_Distance += GEOTemp.Distance
                    End If
                End If

                'Calculate TimeSpan Start - Destination
                If m_SOG > 0 Then m_TTG = TimeSpan.FromHours(m_Distance / m_SOG)

                'Rhumb Line Distance
                m_DistanceRhumbLine = (New Track(m_PosStart, m_PosDest)).DOG

                ' Samples the elliptic route at every whole degree of longitude between start and
                ' destination, writing one waypoint per leg.
                If CompositeSailing = False Then
                    'No CompositeSailing
                    Dim LonFrom As Integer, LonTo As Integer, Step_LonInt As Integer, LonInt As Integer, LonInt_Rad As Double
                    Dim PosTemp As Position, PosNew As Position, TrackTemp As Track, WaypointTemp As Waypoint

                    If DeltaLon >= 0 Then
                        ' Eastward: start is rounded down and destination up, after rounding to
                        ' three decimals so that e.g. 9.9999999° is not floored to 9. Example:
                        ' start 10.3°, destination 14.2° gives LonFrom 10 and LonTo 15, sampling
                        ' 11° to 14°.
                        LonFrom = CInt(Math.Floor(MathUtils.RoundApprox(m_PosStart.Lon * RAD2DEG, 3, MidpointRounding.AwayFromZero)))
                        LonTo = CInt(Math.Ceiling(MathUtils.RoundApprox(m_PosDest.Lon * RAD2DEG, 3, MidpointRounding.AwayFromZero)))
                        ' The eastward counter wraps from 180 to -179 and never equals -180, so
                        ' that end value is written as 180 so the loop can stop.
                        If LonTo = -180 Then LonTo = 180
                        Step_LonInt = 1
                    Else
                        LonFrom = CInt(Math.Ceiling(MathUtils.RoundApprox(m_PosStart.Lon * RAD2DEG, 3, MidpointRounding.AwayFromZero)))
                        LonTo = CInt(Math.Floor(MathUtils.RoundApprox(m_PosDest.Lon * RAD2DEG, 3, MidpointRounding.AwayFromZero)))
                        ' The westward counter wraps from -180 to 179 and never equals 180, so
                        ' that end value is written as -180.
                        If LonTo = 180 Then LonTo = -180
                        Step_LonInt = -1
                    End If

                    ' The first sample is the first whole degree past the start; the start itself
                    ' is written as the first waypoint through PosTemp.
                    LonInt = LonFrom + Step_LonInt

                    PosTemp = New Position(m_PosStart)
                    While LonInt <> LonTo
                        LonInt_Rad = LonInt / RAD2DEG
                        ' From the plane equation z = Z·x + N·y, the geocentric tangent of
                        ' latitude at longitude λ is Z·cos λ + N·sin λ; dividing by 1 − e² gives
                        ' the geodetic latitude.
                        PosNew = New Position(Math.Atan((Z * Math.Cos(LonInt_Rad) + N * Math.Sin(LonInt_Rad)) / (1 - Eccentricity2)), LonInt_Rad)

                        TrackTemp = New Track(PosTemp, PosNew, m_SOG, "", "")
                        ' Each waypoint is the previous point carrying the leg to the new one;
                        ' points under 0.1 away are skipped, and PosTemp stays put so the next leg
                        ' starts from the same point.
                        If TrackTemp.DOG >= 0.1 Then
                            m_WaypointNo += 1
                            WaypointTemp = New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                                PosTemp, TrackTemp.COG, TrackTemp.DOG, m_SOG, "")
                            m_Route.Add(WaypointTemp)
                            PosTemp = New Position(PosNew)
                        End If

                        LonInt += Step_LonInt
                        ' Keeps the counter within -180 to 180 when the route crosses the 180°
                        ' meridian.
                        If LonInt > 180 Then LonInt -= 360
                        If LonInt < -180 Then LonInt += 360
                    End While

                    ' Last leg from the last point written to the destination, then the
                    ' destination as end marker with zero values.
                    TrackTemp = New Track(PosTemp, m_PosDest, m_SOG, "", "")
                    m_WaypointNo += 1
                    WaypointTemp = New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                        PosTemp, TrackTemp.COG, TrackTemp.DOG, m_SOG, "")
                    m_Route.Add(WaypointTemp)
                    m_WaypointNo += 1
                    WaypointTemp = New Waypoint(CStr(m_WaypointNo.ToString(m_WaypointFormat)), Waypoint.TypeOfWaypoint.RoutePoint,
                                                        m_PosDest, 0, 0, 0, "")
                    m_Route.Add(WaypointTemp)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps both longitudes to 0 to 2π, subtracts, and wraps the result into -π to π. Example: 170°
    ''' E to 170° W gives 190° − 170° = +20°, eastward; the reverse gives -20°. A difference of
    ''' exactly π stays positive.
    ''' </summary>
    Private Shared Function CalcDeltaLon(ByVal LonStart As Double, ByVal LonDest As Double) As Double

        Dim LonStart2Pi As Double = LonStart, LonDest2Pi As Double = LonDest, DeltaLon As Double

        If LonStart2Pi < 0 Then LonStart2Pi += 2 * Math.PI
        If LonDest2Pi < 0 Then LonDest2Pi += 2 * Math.PI
        DeltaLon = LonDest2Pi - LonStart2Pi
        If DeltaLon > Math.PI Then
            DeltaLon -= 2 * Math.PI
        ElseIf DeltaLon < -Math.PI Then
            DeltaLon += 2 * Math.PI
        End If

        Return DeltaLon

    End Function

    ''' <summary>
    ''' Decides whether a point on the route's ellipse, such as the vertex or an equator crossing,
    ''' lies between start and destination, mainly by comparing longitudes with the course
    ''' direction.
    ''' </summary>
    Private Shared Function CheckPosOnRoute(ByVal PosStart As Position, ByVal PosDest As Position,
                                           ByVal COGStart As Double, ByVal COGDest As Double, ByVal Pos2Test As Position) As Boolean

        Dim LatStart As Double = PosStart.Lat, LonStart As Double = PosStart.Lon,
            LatDest As Double = PosDest.Lat, LonDest As Double = PosDest.Lon,
            LatPos2Check As Double = Pos2Test.Lat, LonPos2Check As Double = Pos2Test.Lon

        ' With a pole at one end the route runs along the other end's meridian; the point must lie
        ' on that meridian, with exact equality, and toward the pole from that end.
        If Math.Abs(LatStart) = 0.5 * Math.PI OrElse Math.Abs(LatDest) = 0.5 * Math.PI Then
            If LatStart = 0.5 * Math.PI AndAlso LonDest = LonPos2Check AndAlso LatPos2Check >= LatDest Then Return True
            If LatStart = -0.5 * Math.PI AndAlso LonDest = LonPos2Check AndAlso LatPos2Check <= LatDest Then Return True
            If LatDest = 0.5 * Math.PI AndAlso LonStart = LonPos2Check AndAlso LatPos2Check >= LatStart Then Return True
            If LatDest = -0.5 * Math.PI AndAlso LonStart = LonPos2Check AndAlso LatPos2Check <= LatStart Then Return True
            Return False
        End If

        'Round COG's to avoid rounding errors when checking for route at 0° or 180°
        Dim CogStartRounded As Double = CourseRounding(COGStart), CogDestRounded As Double = CourseRounding(COGDest)

        'Compare Longitude
        Dim DeltaLon As Double = CalcDeltaLon(LonStart, LonDest)
        ' Widens the longitude span slightly in its own direction, so a point at the destination's
        ' longitude still passes the final comparison; a zero difference is left unchanged because
        ' its sign is zero.
        DeltaLon += 0.00000024240684055476797 * Math.Sign(DeltaLon) 'to avoid erros due to rounding errors for routes along the Equator

        ' Longitude of the point measured from the start, with the same sign rule as DeltaLon.
        Dim DeltaLonCheckPos As Double = CalcDeltaLon(LonStart, LonPos2Check)

        'Check if position is start or destinations
        If Math.Abs(DeltaLonCheckPos) <= 0.00000024240684055476797 OrElse Math.Abs(CalcDeltaLon(LonDest, LonPos2Check)) <= 0.00000024240684055476797 Then Return True

        'Check if position is on the same meridian as start and destination
        If LonStart = LonDest Then
            ' Same meridian: the rounded start course tells whether the route runs north (0) or
            ' south (π), which sets the order of the latitude bounds. Example: from 10° N heading
            ' 0 to 40° N, a point at 30° N on that meridian is on the route.
            If LonStart <> LonPos2Check Then
                Return False
            ElseIf CogStartRounded = 0.0 AndAlso LatPos2Check >= LatStart - 0.00000024240684055476797 _
                    AndAlso LatPos2Check <= LatDest + 0.00000024240684055476797 Then
                Return True
            ElseIf CogStartRounded = Math.PI AndAlso LatPos2Check <= LatStart + 0.00000024240684055476797 _
                    AndAlso LatPos2Check >= LatDest - 0.00000024240684055476797 Then
                Return True
            Else
                Return False
            End If
        End If

        'Check if position is on the opposite meridian as start and destination
        If LonStart = LonDest + Math.PI OrElse LonStart = LonDest - Math.PI Then
            ' Opposite meridians: starting north and arriving heading south means the route passes
            ' over the north pole, so any point above both ends is accepted; the mirrored case
            ' covers the south pole.
            If CogStartRounded = 0.0 AndAlso CogDestRounded = Math.PI AndAlso
                    LatPos2Check >= LatStart - 0.00000024240684055476797 AndAlso LatPos2Check >= LatDest - 0.00000024240684055476797 Then
                Return True
            ElseIf CogStartRounded = Math.PI AndAlso CogDestRounded = 0.0 AndAlso
                    LatPos2Check <= LatStart + 0.00000024240684055476797 AndAlso LatPos2Check <= LatDest + 0.00000024240684055476797 Then
                Return True
            Else
                Return False
            End If
        End If

        'Compare longitude of positon to check and longitude of destination
        If Math.Sign(DeltaLonCheckPos) = Math.Sign(DeltaLon) AndAlso Math.Abs(DeltaLonCheckPos) <= Math.Abs(DeltaLon) Then
            ' Reached in the general case: the point must lie in the same direction as the
            ' destination and no farther in longitude. Example: destination 40° east of the start,
            ' point 25° east gives True, point 10° west gives False.
            Return True
        Else
            Return False
        End If

    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function CourseRounding(ByVal Course As Double) As Double

        ' Rounds to 0.1° and back to radians so courses of exactly 0 or π compare equal in
        ' CheckPosOnRoute; Mod wraps any result at or above 2π back down.
        Return (MathUtils.RoundApprox(Course * RAD2DEG, 1, MidpointRounding.AwayFromZero) / RAD2DEG) Mod (2 * Math.PI)

    End Function

    Private Shared Function Course2Str(ByVal Course As Double) As String
        Dim Temp1 As Double = MathUtils.RoundApprox(Course * RAD2DEG, 1, MidpointRounding.AwayFromZero)
        ' A course that rounds to 360.0° is shown as 000.0°, e.g. 359.96°.
        If Temp1 = 360 Then Temp1 = 0
        Return Temp1.ToString("000.0°")
    End Function

    Private Shared Function Dist2Str(ByVal Dist As Double) As String
        ' Rounded to 0.1 with group separators from the current culture, e.g. 1234.56 becomes
        ' 1,234.6 followed by the NM resource text.
        Return MathUtils.RoundApprox(Dist, 1, MidpointRounding.AwayFromZero).ToString("#,##0.0 " & My.Resources.NM & " ")
    End Function

    Private Function TimeSpan2Str(ByVal MyTimeSpan As TimeSpan) As String

        ' Rounded to the minute first; above 99 days the original is rounded to the hour and
        ' minutes are dropped, otherwise days are shown only when non-zero, e.g. 1 d 02 h 30 m.
        Dim TimeRounded As TimeSpan = MyTimeSpan.RoundTimeSpan(RoundToOption.Minute)
        If TimeRounded.Days > 99 Then
            TimeRounded = MyTimeSpan.RoundTimeSpan(RoundToOption.Hour)
            Return TimeRounded.ToString("d' d 'hh' h'")
        ElseIf TimeRounded.Days > 0 Then
            Return TimeRounded.ToString("d' d 'hh' h 'mm' m'")
        Else
            Return TimeRounded.ToString("hh' h 'mm' m'")
        End If

    End Function

End Class
