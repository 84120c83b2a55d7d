''' <summary>
''' Equality compares ToStringAll text, but hashing XORs Name, Type, LatStr, LonStr and Remarks, so
''' waypoints with equal ToStringAll must share those five values. Both members are reachable only
''' through IEqualityComparer. A Nothing waypoint hashes to 0.
''' </summary>
Public Class WaypointEqualityComparerAllProps
	Implements IEqualityComparer(Of Waypoint)

	' Waypoints are equal if all their properties are equal.
	Private Overloads Function Equals1(ByVal Waypoint_1 As Waypoint,
	ByVal Waypoint_2 As Waypoint) As Boolean _
	Implements IEqualityComparer(Of Waypoint).Equals

		'Check whether the compared objects reference the same data.
		If Waypoint_1 Is Waypoint_2 Then Return True

		'Check whether any of the compared objects is null.
		If Waypoint_1 Is Nothing OrElse Waypoint_2 Is Nothing Then Return False

		'Check whether the waypoints' properties are equal.
		Return Waypoint_1.ToStringAll = Waypoint_2.ToStringAll

	End Function

	' If Equals() returns True for a pair of objects,
	' GetHashCode() must return the same value for these objects.
	Private Function GetHashCode1(ByVal WPoint As Waypoint) As Integer _
	Implements IEqualityComparer(Of Waypoint).GetHashCode

		'Check whether the object is null.
		If WPoint Is Nothing Then Return 0

		'Calculate the hash code for the waypoint.
		Return WPoint.Name.GetHashCode() Xor
			   WPoint.Type.GetHashCode() Xor
			   WPoint.Position.LatStr.GetHashCode() Xor
			   WPoint.Position.LonStr.GetHashCode() Xor
			   WPoint.Remarks.GetHashCode()

	End Function
End Class
