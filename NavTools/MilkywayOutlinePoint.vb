''' <summary>
''' Stores one Milky Way outline point as right ascension and declination in radians, with a
''' StraightLine flag; the module's Add extension lets a point list be filled from hours and degrees
''' with From {...} initializer syntax.
''' </summary>
Public Class MilkywayOutlinePoint
    Private m_RA As Double
    Private m_DECL As Double
    Private m_StraightLine As Boolean = False
    Public Sub New(ByVal RA As Single, ByVal DECL As Single, StraightLine As Boolean)
        ' RA arrives in hours. Multiplying by 15 gives degrees, and dividing by Rho, as for
        ' declination, gives radians.
        m_RA = RA * 15.0 / Rho
        m_DECL = DECL / Rho
        m_StraightLine = StraightLine
    End Sub
    Public ReadOnly Property RA As Double
        Get
            Return m_RA
        End Get
    End Property
    Public ReadOnly Property DECL As Double
        Get
            Return m_DECL
        End Get
    End Property
    Public ReadOnly Property StraightLine As Boolean
        Get
            Return m_StraightLine
        End Get
    End Property
End Class

Module MilkywayOutlinePointInitializer

    <System.Runtime.CompilerServices.Extension>
    Sub Add(ByVal ListOfOutlinePoint As List(Of MilkywayOutlinePoint),
            ByVal RA As Single, ByVal DECL As Single, Optional StraightLine As Boolean = False)
        ListOfOutlinePoint.Add(New MilkywayOutlinePoint(RA, DECL, StraightLine))
    End Sub
End Module
