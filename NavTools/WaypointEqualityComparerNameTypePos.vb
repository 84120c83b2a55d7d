''' <summary>
''' Equality rests on ToStringName, which combines the name, the type description and the latitude
''' and longitude number strings.
''' </summary>
Public Class WaypointEqualityComparerNameTypePos
    Implements IEqualityComparer(Of Waypoint)

    ''' <summary>
    ''' The same reference, or both Nothing, counts as equal.
    ''' </summary>
    Private Overloads Function Equals(Waypoint_1 As Waypoint, Waypoint_2 As Waypoint) As Boolean Implements IEqualityComparer(Of Waypoint).Equals
        'Return TRUE if both are the same objects or nothing.
        If Waypoint_1 Is Waypoint_2 Then Return True
        'Return FALSE if one is nothing but the other not, or if the names, types or positions differ.
        If Waypoint_1 Is Nothing OrElse Waypoint_2 Is Nothing OrElse Waypoint_1.ToStringName <> Waypoint_2.ToStringName Then
            Return False
        End If

        'Equal in all other cases.
        Return True
    End Function

    ''' <summary>
    ''' Nothing hashes to 0. Waypoints that are equal under Equals must hash equal, so the fields
    ''' used here have to stay in step with ToStringName.
    ''' </summary>
    Private Function GetHashCode_(WPoint As Waypoint) As Integer Implements IEqualityComparer(Of Waypoint).GetHashCode
        'Make sure that the HashCode only changes when either Name, Type or Position variables change.
        'Check whether the argument is null.
        If (WPoint Is Nothing) Then Return 0
        'Calculate the hash code for the waypoint from its name, type and position.
        Return WPoint.Name.GetHashCode Xor WPoint.Type.GetHashCode Xor WPoint.Position.LatStr.GetHashCode Xor WPoint.Position.LonStr.GetHashCode
    End Function
End Class
