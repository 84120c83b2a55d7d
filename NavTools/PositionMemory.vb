''' <summary>
''' A serializable named position, with latitude and longitude in radians. ToString formats it as
''' degrees and decimal minutes with a hemisphere letter. Name starts empty, so a new instance
''' prints the "NN" label until a name is set.
''' </summary>
<Serializable()>
Public Class PositionMemory
    Public Sub New()
        Name = String.Empty
    End Sub
    Public Property Name As String
    Public Property Lat As Double
    Public Property Lon As Double
    Public Overrides Function ToString() As String
        ' IsNullOrEmpty also catches a Name set to Nothing, which falls back to "NN" as well.
        If String.IsNullOrEmpty(Name) Then
            Return "NN: Lat=" & Rad2LatStr(Lat) & " Lon=" & Rad2LonStr(Lon)
        Else
            Return Name & ": Lat=" & Rad2LatStr(Lat) & " Lon=" &
                            Rad2LonStr(Lon)
        End If
    End Function
    Private Shared Function Rad2LatStr(Rad As Double) As String
        Dim Degrees As Double = Math.Abs(Rad * 180 / Math.PI)
        Dim Result As String
        Dim WholeDegrees As Integer = CInt(Fix(Degrees))
        Dim Minutes As Double = MathUtils.RoundApprox((Degrees - WholeDegrees) * 60, 1, MidpointRounding.AwayFromZero)
        ' Rounding can reach 60.0 minutes; 59.96′ for example rounds up. The carry into the
        ' degrees makes the text read 13° 00.0´ instead of 12° 60.0´.
        If Minutes = 60 Then
            WholeDegrees += 1
            Minutes = 0
        End If
        If Rad >= 0 Then
            Result = String.Format("{0:00}° {1:00.0}´ N", WholeDegrees, Minutes)
        Else
            Result = String.Format("{0:00}° {1:00.0}´ S", WholeDegrees, Minutes)
        End If
        Return Result
    End Function
    Private Shared Function Rad2LonStr(Rad As Double) As String
        Dim Degrees As Double = Math.Abs(Rad * 180 / Math.PI)
        Dim Result As String
        Dim WholeDegrees As Integer = CInt(Fix(Degrees))
        Dim Minutes As Double = MathUtils.RoundApprox((Degrees - WholeDegrees) * 60, 1, MidpointRounding.AwayFromZero)
        If Minutes = 60 Then
            WholeDegrees += 1
            Minutes = 0
        End If
        ' Zero and positive values count as east, as latitude counts them as north; longitude pads
        ' degrees to three digits, latitude to two.
        If Rad >= 0 Then
            Result = String.Format("{0:000}° {1:00.0}´ E", WholeDegrees, Minutes)
        Else
            Result = String.Format("{0:000}° {1:00.0}´ W", WholeDegrees, Minutes)
        End If
        Return Result
    End Function
End Class
