''' <summary>
''' Ship icing from freezing spray by the icing predictor of Overland et al. (1986) and Overland
''' (1990): PPR = Va (Tf − Ta) / (1 + 0.3 (Tw − Tf)), with Va in m/s and temperatures in °C.
''' </summary>
Public Class Icing

#Region "Public Enums"

    ''' <summary>
    ''' The published icing classes, bounded by PPR 0, 22.4, 53.3 and 83.0.
    ''' </summary>
    Public Enum IcingClass
        None
        Light
        Moderate
        Heavy
        Extreme
    End Enum

#End Region

#Region "Privat Fields"

    Private ReadOnly m_Predictor As Double
    Private ReadOnly m_Rate As Double
    Private ReadOnly m_Class As IcingClass

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The icing predictor PPR in m °C/s
    ''' </summary>
    Public ReadOnly Property Predictor As Double
        Get
            Return m_Predictor
        End Get
    End Property

    ''' <summary>
    ''' The ice accretion rate in cm/h, 0 without icing
    ''' </summary>
    Public ReadOnly Property Rate As Double
        Get
            Return m_Rate
        End Get
    End Property

    ''' <summary>
    ''' The icing class
    ''' </summary>
    Public ReadOnly Property Severity As IcingClass
        Get
            Return m_Class
        End Get
    End Property

#End Region

#Region "Public Sub New"

    ''' <summary>
    ''' Creates an instance of the Icing class
    ''' </summary>
    ''' <param name="WindSpeed">The wind speed in m/s</param>
    ''' <param name="AirTemp">The air temperature in °C</param>
    ''' <param name="SeaTemp">The water temperature in °C</param>
    ''' <param name="SaltWater">True for sea water (freezing point −1.7 °C), False for fresh water (0 °C)</param>
    Public Sub New(WindSpeed As Double, AirTemp As Double, SeaTemp As Double, SaltWater As Boolean)
        Dim FreezingPoint As Double = If(SaltWater, -1.7, 0.0)
        m_Predictor = WindSpeed * (FreezingPoint - AirTemp) / (1.0 + 0.3 * (SeaTemp - FreezingPoint))
        Select Case m_Predictor
            Case <= 0.0
                m_Class = IcingClass.None
            Case < 22.4
                m_Class = IcingClass.Light
            Case < 53.3
                m_Class = IcingClass.Moderate
            Case < 83.0
                m_Class = IcingClass.Heavy
            Case Else
                m_Class = IcingClass.Extreme
        End Select
        ' Overland (1990): rate = A·PPR + B·PPR² + C·PPR³ in cm/h.
        If m_Predictor > 0.0 Then
            m_Rate = 0.0273 * m_Predictor + 0.000291 * m_Predictor ^ 2 + 0.00000184 * m_Predictor ^ 3
        End If
    End Sub

#End Region

End Class
