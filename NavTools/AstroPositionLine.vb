' Holds the result of one celestial line of position: the body and time as display text, the
' observer position and ground point, the height difference, azimuth, zenith angle, computed
' height, a color and a warning flag. The class only stores these values, without validation, and
' two read-only properties convert DeltaH for display and distance.
Option Strict On
Option Explicit On
Option Infer Off
'Umstellung auf NauticalMilies
Public Class AstroPositionLine
    Private _CelObject As String
    Private _DateAndTime As String
    Private _ObsPosition As Position
    Private _DeltaH As Double
    Private _Azimut As Double
    Private _GroundPoint As Position
    Private _ZenithAngle As Double
    Private _HeightCalc As Double
    Private _Color As Color
    Private _Warning As Boolean

#Region "ZielpunktGrafik"
    Public Property CelObject() As String
        Get
            Return _CelObject
        End Get
        Set(ByVal value As String)
            _CelObject = value
        End Set
    End Property
    Public Property DateAndTime As String
        Get
            Return _DateAndTime
        End Get
        Set(ByVal value As String)
            _DateAndTime = value
        End Set
    End Property
    Public Property ObsPosition As Position
        Get
            Return _ObsPosition
        End Get
        Set(ByVal value As Position)
            _ObsPosition = value
        End Set
    End Property
    Public Property DeltaH As Double
        Get
            Return _DeltaH
        End Get
        Set(ByVal value As Double)
            _DeltaH = value
        End Set
    End Property
    ''' <summary>
    ''' DeltaH is in radians; multiplying by Rho gives degrees and by 60 gives arcminutes, rounded
    ''' to one decimal. The three format sections add a leading + or -, and a zero shows as ±0.0´.
    ''' Example: 0.001 rad → 3.4377′ → "+3.4´".
    ''' </summary>
    Public ReadOnly Property DeltaHStr As String
        Get
            Return MathUtils.RoundApprox(DeltaH * AppConstants.Rho * 60, 1, MidpointRounding.AwayFromZero).ToString("+#,##0.0´;-#,##0.0´;±0.0´")
        End Get
    End Property
    ''' <summary>
    ''' Counts one nautical mile per arcminute and is not rounded, unlike DeltaHStr. Example: 0.001
    ''' rad × 3437.75 ≈ 3.44 nm.
    ''' </summary>
    Public ReadOnly Property DeltaHNm As Double
        Get
            Return DeltaH * AppConstants.Rad2Nm
        End Get
    End Property
    Public Property Azimut As Double
        Get
            Return _Azimut
        End Get
        Set(ByVal value As Double)
            _Azimut = value
        End Set
    End Property
    ''' <summary>
    ''' Geodetical Coordinates (Latitude, Longitude)
    ''' </summary>
    Public Property GroundPoint() As Position
        Get
            Return _GroundPoint
        End Get
        Set(ByVal value As Position)
            _GroundPoint = value
        End Set
    End Property
    Public Property ZenithAngle As Double
        Get
            Return _ZenithAngle
        End Get
        Set(ByVal value As Double)
            _ZenithAngle = value
        End Set
    End Property
    Public Property HeightCalc As Double 'Calculated observed height
        Get
            Return _HeightCalc
        End Get
        Set(ByVal value As Double)
            _HeightCalc = value
        End Set
    End Property
    Public Property Color As Color
        Get
            Return _Color
        End Get
        Set(ByVal value As Color)
            _Color = value
        End Set
    End Property
    Public Property Warning As Boolean 'just write warnings
        Get
            Return _Warning
        End Get
        Set(ByVal value As Boolean)
            _Warning = value
        End Set
    End Property

#End Region
End Class
