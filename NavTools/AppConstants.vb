' Holds the shared values the program reads from one place: conversion factors, astronomical
' constants, horizon altitudes, text length limits, date ranges, localized body names, control
' sizes and colors. Angles are in radians throughout, with Rho turning radians into degrees and
' Rad2Nm into nautical miles. The body-name fields are filled from resources when the class is
' first used, and the list properties assemble them on demand. Each list, array and Size property
' builds a new object on every call, so a caller may change what it gets back without affecting
' anyone else.
Option Strict On
Option Explicit On
Option Infer Off
Public NotInheritable Class AppConstants
    Public Const TwoPi As Double = Math.PI * 2
    Public Const PiHalf As Double = Math.PI / 2
    ''' <summary>
    ''' Returns count of degrees in 1 radian. Means the same 180 / Math.PI
    ''' </summary>
    Public Const Rho As Double = 180 / Math.PI
    ''' <summary>
    ''' Arcminutes per radian, 10800 / π, so one nautical mile is counted as one arcminute; Nm2Rad
    ''' is the reciprocal. Example: 0.001 rad × 3437.75 ≈ 3.44 nm, and 3.44 × 0.00029089 ≈ 0.001
    ''' rad.
    ''' </summary>
    Public Const Rad2Nm As Double = 3437.746770784939
    Public Const Nm2Rad As Double = 0.0002908882086657216

    ''' <summary>
    ''' Gaussian gravitational constant k = 0.01720209895
    ''' </summary>
    ''' <remarks>
    ''' Kepler's constant defines the mean motions of the planets.
    ''' For a planet orbiting the Sun, it is defined by n = k / (a^3/2) (in radians per mean solar
    ''' day), where a is the semi-major axis of the orbit in astronomical units.
    ''' </remarks>
    Public Const kGauss As Double = 0.01720209895
    ''' <summary>
    ''' Gravitational constant k^2
    ''' </summary>
    ''' <remarks>Result is in AU, days, Mass of the Sun</remarks>
    Public Const GM_Sun As Double = 0.00029591220828559115

    ''' <summary>
    ''' Astronomical unit in km
    ''' </summary>
    Public Const AU As Double = 149597870
    ''' <summary>
    ''' Ratio of the sidereal day to the mean solar day
    ''' </summary>
    Public Const Sid As Double = 0.9972696
    ''' <summary>
    ''' km
    ''' </summary>
    Public Const R_Sun As Double = 696000
#Region "R_Earthincom"
    ''' <summary>
    ''' Earth radius (Vincenty's formulae FORTRAN source)
    ''' </summary>
    ''' <remarks>An IAU has recommended new conventional constants: Req = 6378136.6 (was 6378137), GM = 3.98600448e14 (was 3.986005e14).</remarks>
    Public Const R_Earth As Double = 6378137 / 1000
#End Region
    ''' <summary>
    ''' km
    ''' </summary>
    Public Const R_Moon As Double = 1738

    ''' <summary>
    ''' Horizon altitudes in radians, negative below the horizon. The twilight values are −6°, −12°
    ''' and −18° converted by π/180, and the literal values equal −50′ for the Sun, +8′ for the Moon
    ''' and −34′ for planets and stars.
    ''' </summary>
    Public Const SunAppRiseDown As Double = -0.01454441043328608
    Public Const SunCivilTwilight As Double = -6 * Math.PI / 180
    Public Const SunNauticTwilight As Double = -12 * Math.PI / 180
    Public Const SunAstroTwilight As Double = -18 * Math.PI / 180
    Public Const MoonAppRiseDown As Double = 0.0023271056693257726
    Public Const PlanetStarAppRiseDown As Double = -0.009890199094634533
    ''' <summary>
    ''' Character limits for waypoint type, name and remark text and for star names.
    ''' MaxLenNameOfWaypoint is also used as a red component in AppColorScheme, so changing it
    ''' shifts that color.
    ''' </summary>
    Public Const MaxLenTypeOfWaypoint As Integer = 25
    Public Const MaxLenNameOfWaypoint As Integer = 40
    Public Const MaxLenRemOfWaypoint As Integer = 500
    Public Const MaxLenNameOfStar As Integer = 30
    ''' <summary>
    ''' Min and max pairs for the astronomy, variation and tide ranges. Visual Basic date literals
    ''' are always read as month/day/year, so these bounds do not depend on the current culture.
    ''' </summary>
    Public Const AstroDateMin As Date = #1/1/1825#
    Public Const AstroDateMax As Date = #12/31/2050#
    Public Const VariationDateMin As Date = #1/1/1900#
    Public Const VariationDateMax As Date = #12/31/2024#
    Public Const TideDateMin As Date = #1/1/2000#
    Public Const TideDateMax As Date = #12/31/2030#
    ''' <summary>
    ''' Casts any integer to ReferenceSystem without a range check and returns the
    ''' GetLocalizedDescription text for it. The AppSettings.ReferenceSystem setter uses this to
    ''' show 0 as WGS84 or 1 as Sphere in the status text.
    ''' </summary>
    Public Shared Function GetLocalizedNameOfRefSystemByNumber(Value As Integer) As String
        Return CType(Value, ReferenceSystem).GetLocalizedDescription()
    End Function
    ''' <summary>
    ''' The entries are localized resource strings, not fixed identifiers, so comparing them against
    ''' user-visible text only matches in the same UI language.
    ''' </summary>
    Public Shared ReadOnly Property ListOfPlanets As Generic.List(Of String)
        Get
            Return New Generic.List(Of String)() From {Venus, Mars, Jupiter, Saturn}
        End Get
    End Property

    Public Shared ReadOnly Property ListOfSunMoonAries As Generic.List(Of String)
        Get
            Return New Generic.List(Of String)() From {Sun, Moon, Aries}
        End Get
    End Property
    Public Shared ReadOnly Property ListOfSunMoon As Generic.List(Of String)
        Get
            Return New Generic.List(Of String)() From {Sun, Moon}
        End Get
    End Property
    ''' <summary>
    ''' Phase numbers 0 to 3 follow the same order as ArrayOfMoonPhases and MoonSymbols: new, first
    ''' quarter, full, last quarter.
    ''' </summary>
    Public Enum LunarPhases As Integer
        NewMoon = 0
        FirstQuarter = 1
        FullMoon = 2
        LastQuarter = 3
    End Enum

    ''' <summary>
    ''' Because ResourceType is set, DataAnnotations treats each Description as the name of a static
    ''' property on My.Resources.Resources, so each key must exist there.
    ''' </summary>
    Public Enum ReferenceSystem As Integer
        <System.ComponentModel.DataAnnotations.Display(Description:="WGS84", ResourceType:=GetType(My.Resources.Resources))>
        WGS84 = 0
        <System.ComponentModel.DataAnnotations.Display(Description:="Sphere", ResourceType:=GetType(My.Resources.Resources))>
        Sphere = 1
    End Enum

    Public Shared ReadOnly Property ListOfAstroPlotBodies As Generic.List(Of String)
        Get
            Return New Generic.List(Of String)() From {Saturn, Jupiter, Mars, Sun, Venus, Moon}
        End Get
    End Property
    Public Shared ReadOnly Property ArrayOfMoonPhases As String()
        Get
            Return New String() {"NM", "FQ", "FM", "LQ"}
        End Get
    End Property
    Public Shared ReadOnly Property DefaultControlSize As Size
        Get
            Return New Size(105, 23)
        End Get
    End Property
    Public Shared ReadOnly Property DefaultComboBoxSize As Size
        Get
            Return New Size(210, 24)
        End Get
    End Property
    Public Shared ReadOnly Property SmallComboBoxSize As Size
        Get
            Return New Size(200, 24)
        End Get
    End Property
    ''' <summary>
    ''' Nearest distance of a child window to the client's corner, and the step of the cascade.
    ''' </summary>
    Public Const MainWindowCascadeOffest As Integer = 6
    Public Const ChildWindowCascadeOffest As Integer = 20
    ''' <summary>
    ''' These fields are read from resources once, during shared initialization, so they keep the UI
    ''' culture of that moment and do not follow a later language change.
    ''' </summary>
    Public Shared ReadOnly Aries As String = My.Resources.Resources.Aries
    Public Shared ReadOnly Sun As String = My.Resources.Resources.Sun
    Public Shared ReadOnly SunLowerLimb As String = My.Resources.Resources.SunLL
    Public Shared ReadOnly SunUpperLimb As String = My.Resources.Resources.SunUL
    Public Shared ReadOnly Earth As String = My.Resources.Resources.Earth
    Public Shared ReadOnly Moon As String = My.Resources.Resources.Moon
    Public Shared ReadOnly MoonLower As String = My.Resources.Resources.MoonLL
    Public Shared ReadOnly MoonUpper As String = My.Resources.Resources.MoonUL
    Public Shared ReadOnly Venus As String = My.Resources.Resources.Venus
    Public Shared ReadOnly Mars As String = My.Resources.Resources.Mars
    Public Shared ReadOnly Jupiter As String = My.Resources.Resources.Jupiter
    Public Shared ReadOnly Saturn As String = My.Resources.Resources.Saturn
    Public Shared ReadOnly Property MoonSymbols As String()
        Get
            ' These Unicode moon-phase characters lie outside the Basic Multilingual Plane, so
            ' each string is a surrogate pair with Length 2.
            Return New String() {Char.ConvertFromUtf32(&H1F311), Char.ConvertFromUtf32(&H1F313), Char.ConvertFromUtf32(&H1F315), Char.ConvertFromUtf32(&H1F317)}
        End Get
    End Property
    Private Shared _FeaturesColor As Color = Color.FromArgb(220, 72, 58)
    Public Shared ReadOnly Property FeaturesColor As Color
        Get
            Return _FeaturesColor
        End Get
    End Property
    Private Shared _LightBlueColor As Color = Color.FromArgb(57, 155, 221)
    Public Shared ReadOnly Property LightBlueColor As Color
        Get
            Return _LightBlueColor
        End Get
    End Property

    ''' <summary>
    ''' The list holds 27 colors in three groups of the same nine hues, with components shifted by
    ''' one. Entries that look alike are therefore still unequal Color values, and a value lookup
    ''' finds a single position.
    ''' </summary>
    Public Shared ReadOnly Property AppColorScheme() As Generic.List(Of Color)
        Get
            Return New Generic.List(Of Color) From {Color.FromArgb(0, 0, 255), Color.FromArgb(255, 0, 0), Color.FromArgb(0, 255, 0), Color.FromArgb(0, 0, 0), Color.FromArgb(255, 0, 255), Color.FromArgb(41, 208, 208), Color.FromArgb(128, 128, 128), Color.FromArgb(128, 0, 0), Color.FromArgb(255, 128, 0), Color.FromArgb(1, 1, 255),
                Color.FromArgb(255, 1, 1), Color.FromArgb(1, 255, 1), Color.FromArgb(1, 1, 1), Color.FromArgb(255, 1, 255), Color.FromArgb(42, 209, 209), Color.FromArgb(129, 129, 129), Color.FromArgb(129, 1, 1), Color.FromArgb(255, 129, 1), Color.FromArgb(0, 0, 254), Color.FromArgb(254, 0, 0),
                Color.FromArgb(0, 254, 0), Color.FromArgb(2, 2, 2), Color.FromArgb(254, 0, 254), Color.FromArgb(MaxLenNameOfWaypoint, 207, 207), Color.FromArgb(127, 127, 127), Color.FromArgb(127, 0, 0), Color.FromArgb(255, 127, 0)}
        End Get
    End Property

End Class
