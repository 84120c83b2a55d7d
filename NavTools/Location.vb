''' <summary>
''' Bundles an observer's position with a time. The two constructors taking an AstroDateAndTime keep
''' it and store its UT date, while the Date constructors keep only the given Date and leave
''' LocDateAndTime as Nothing. HorCoord reads LocDateAndTime and Position, so it needs a Location
''' built by one of the first two constructors.
''' </summary>
Public Class Location

#Region "Private Fields"

    Private ReadOnly m_locDateAndTime As AstroDateAndTime
    Private m_LocDate As Date
    Private m_Position As Position

#End Region

#Region "Constructors"

    Public Sub New(PosDateAndTime As AstroDateAndTime,
                   Lat As Double,
                   Lon As Double)
        m_locDateAndTime = PosDateAndTime
        ' Date drops the time of day, so LocDate is midnight of the UT day.
        m_LocDate = m_locDateAndTime.UT.Date
        Dim ObsPos As New Position(Lat, Lon)
        m_Position = ObsPos
    End Sub

    Public Sub New(PosDateAndTime As AstroDateAndTime,
                   LatStr As String,
                   LonStr As String)
        m_locDateAndTime = PosDateAndTime
        m_LocDate = m_locDateAndTime.UT.Date
        Dim ObsPos As New Position(LatStr, LonStr)
        m_Position = ObsPos
    End Sub

    Public Sub New(PosDateTime As Date, Pos As Position)
        ' Here the Date is stored as passed, time of day included.
        m_LocDate = PosDateTime
        m_Position = Pos
    End Sub

    Public Sub New(PosDateTime As Date, Lat As Double, Lon As Double)
        m_LocDate = PosDateTime
        Dim ObsPos As New Position(Lat, Lon)
        m_Position = ObsPos
    End Sub

    Public Sub New(PosDateTime As Date, LatStr As String, LonStr As String)
        m_LocDate = PosDateTime
        Dim ObsPos As New Position(LatStr, LonStr)
        m_Position = ObsPos
    End Sub

    Public Sub New(PosDateTime As Date)
        m_LocDate = PosDateTime
        Dim ObsPos As New Position
        m_Position = ObsPos
    End Sub

    Public Sub New()
        Dim ObsPos As New Position
        m_Position = ObsPos
    End Sub

#End Region

#Region "Public Properties"

    Public ReadOnly Property LocDateAndTime As AstroDateAndTime
        Get
            Return m_locDateAndTime
        End Get
    End Property

    Public ReadOnly Property LocDate As Date
        Get
            Return m_LocDate
        End Get
    End Property

    Public ReadOnly Property Position As Position
        Get
            Return m_Position
        End Get
    End Property

#End Region

End Class
