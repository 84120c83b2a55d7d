''' <summary>
''' StarEventsEqualityComparer treats two StarEvent objects as equal when their ToStringName(True)
''' lines match. That line covers name, true rise, transit, true set and magnitude, so apparent rise
''' and set are ignored. GetHashCode hashes the same line, so equal events share a hash. Nothing
''' hashes to 0 and equals only Nothing.
''' </summary>
Public Class StarEventsEqualityComparer
    Implements IEqualityComparer(Of StarEvent)

    ' See equality by property
    Private Overloads Function IEqualityComparer_Equals(StarEvents_1 As StarEvent, StarEvents_2 As StarEvent) As Boolean Implements IEqualityComparer(Of StarEvent).Equals

        If StarEvents_1 Is StarEvents_2 Then
            Return True
        End If

        If StarEvents_1 Is Nothing OrElse StarEvents_2 Is Nothing Then
            Return False
        End If

        Return StarEvents_1.ToStringName(True) = StarEvents_2.ToStringName(True)

    End Function

    ' GetHashCode by property
    Private Overloads Function GetHashCode(SEvents As StarEvent) As Integer Implements IEqualityComparer(Of StarEvent).GetHashCode

        ' Check whether StarEvents is null before return the hashcode
        Return If(SEvents Is Nothing, 0,
                   SEvents.ToStringName(True).GetHashCode())

    End Function

End Class
