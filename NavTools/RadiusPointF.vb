''' <summary>
''' Returns a PointF's Euclidean distance from the origin as Single.
''' </summary>
Module RadiusPointF
    <System.Runtime.CompilerServices.Extension>
    Public Function DistToOrigin(ByVal Point As PointF) As Single

        Return CSng(Math.Sqrt((Point.X ^ 2) + (Point.Y ^ 2)))

    End Function
End Module
