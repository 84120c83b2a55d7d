''' <summary>
''' Wraps one list of outline points as a Milky Way segment; the module's Add extension lets a
''' List(Of MilkywaySegment) be built with From {...} initializer syntax.
''' </summary>
Public Class MilkywaySegment
    Private m_ListOfOutlinePoints As List(Of MilkywayOutlinePoint)
    Public Sub New(ByVal OutlinePoints As List(Of MilkywayOutlinePoint))
        ' Keeps the caller's list reference, so later changes to that list show through
        ' OutlinePoints.
        m_ListOfOutlinePoints = OutlinePoints
    End Sub
    Public ReadOnly Property OutlinePoints As List(Of MilkywayOutlinePoint)
        Get
            Return m_ListOfOutlinePoints
        End Get
    End Property
End Class

Module SegmentInitializer

    <System.Runtime.CompilerServices.Extension>
    Sub Add(ByVal ListOfSegment As List(Of MilkywaySegment), ByVal ListOfPoints As List(Of MilkywayOutlinePoint))
        ListOfSegment.Add(New MilkywaySegment(ListOfPoints))
    End Sub

End Module
