' Computes rise, transit and set times in hours for a named planet at an observer's location and
' date, with rise and set each solved for the true horizon and for a slightly lower apparent one.
' The constructor takes equatorial coordinates for the date and the next day, interpolates them
' linearly across the 24 hours and refines each event hour iteratively against local sidereal
' time. Each result lands in a pair of fields, a number in hours and a display string, read back
' through read-only properties; DecToTimeStr produces the strings.
Imports System.Math
Imports System.Globalization.NumberStyles
Imports System.Globalization.CultureInfo

Public Class PlanetStarEvent
    ''' <summary>
    ''' Numeric event times are in hours. They are left at 0 when the event has no time, and the
    ''' matching string then holds the AVA or NVA resource text.
    ''' </summary>
    Private m_TrueRiseZZ As Double
    Private m_TrueDownZZ As Double
    Private m_AppRiseZZ As Double
    Private m_AppDownZZ As Double
    Private m_TransitZZ As Double
    Private m_TransitMOZ As Double
    Private m_TrueRiseZZStr As String
    Private m_TrueDownZZStr As String
    Private m_AppRiseZZStr As String
    Private m_AppDownZZStr As String
    Private m_TransitZZStr As String
    Private m_TransitMOZStr As String
    ''' <summary>
    ''' Scale between hours and the radian angle used in the loop: an hour value divided by it is
    ''' added to LstArray, and a radian mismatch multiplied by it becomes an hour correction.
    ''' </summary>
    Private Const m_SidFactor As Double = 3.809289274446653

    Public Sub New(ByVal ObsLoc As Location, ByVal Name As String)
        Dim ObsPositionZZ As Location = ObsLoc
        Dim PlanetZZ As String = Name

        ' Bestimmung von Auf- / Untergang / Kulmination von Planeten und Sternen
        ' Die Lesehochzeiten sind unscharf.
        ' Die exakten Werte ergeben iterative Rechnungen.

        Dim RAZArray As Double
        Dim DeclZArray As Double
        Dim RAZeZArray As Double
        Dim DeclZeZArray As Double
        Dim SDArray As Double

        Dim DZ As AstroDateAndTime
        Dim DZe As AstroDateAndTime

        Dim LstArray As Double

        Dim AtExArray As EquCoord
        Dim AtExeArray As EquCoord

        Dim HArray() As Double

        Dim SArray As Integer

        Dim BedingungErfüllt As Boolean
        Dim StatusOK As Boolean

        Dim DEltaTArray As Double
        Dim KorrektHArray As Double
        Dim NNZArray As Double
        Dim SHzArray As Double
        Dim dummy As Double
        Dim Diff As Double

        ' Only names in AppConstants.ListOfPlanets or ending in ')' are computed; for any other
        ' name every number stays 0 and every string stays Nothing.
        If AppConstants.ListOfPlanets.Contains(PlanetZZ) OrElse PlanetZZ.EndsWith(")"c) Then

            DZ = New AstroDateAndTime(ObsPositionZZ.LocDate, ObsLoc.Position.Lon)
            ' The second set of coordinates, one day later, gives the end point for interpolating
            ' RA and declination across the day.
            DZe = New AstroDateAndTime(ObsPositionZZ.LocDate.AddDays(1), ObsLoc.Position.Lon)

            ' Sidereal angle at the observer: GMST plus the east-positive longitude, both in
            ' radians.
            LstArray = DZ.GMST + ObsPositionZZ.Position.Lon

            AtExArray = New EquCoord(PlanetZZ, DZ.ET, DZ.EpsAtET, DZ.GMST)
            AtExeArray = New EquCoord(PlanetZZ, DZe.ET, DZe.EpsAtET, DZe.GMST)

            ' Events run in the order Rise, Transit, Down. Transit does not recompute
            ' BedingungErfüllt, so it uses the value left by the last Rise pass, and this order
            ' must be kept.
            For Each HelpH1 As String In {My.Resources.Rise, My.Resources.Transit, My.Resources.Down}
                If HelpH1 = My.Resources.Transit Then
                    HArray = New Double(0 To 0) {0}
                Else
                    ' Rise and set are solved twice: at altitude 0 for the true values, and at
                    ' this small negative altitude in radians for the apparent ones.
                    HArray = New Double() {0, -0.009890199094634533}
                End If

                For Each HelpH As Double In HArray

                    RAZArray = AtExArray.RA
                    DeclZArray = AtExArray.Decl
                    RAZeZArray = AtExeArray.RA
                    DeclZeZArray = AtExeArray.Decl

                    ' Keeps both RA values on the same turn so the interpolation takes the short
                    ' way through 0. For example, RA 6.20 today and 0.05 tomorrow differ by 6.15,
                    ' which is more than PI, so tomorrow becomes 6.33.
                    If RAZArray - RAZeZArray > PI Then RAZeZArray += 2 * PI
                    If RAZArray - RAZeZArray < -PI Then RAZArray += 2 * PI
                    DEltaTArray = 1
                    SArray = 0
                    ' Starts at hour 12 and loops until a correction drops below 0.008 h, about
                    ' half a minute, or after 11 passes, since the loop ends once SArray exceeds
                    ' 10.
                    KorrektHArray = 12
                    Do While Abs(DEltaTArray) > 0.008 AndAlso SArray <= 10
                        ' Linear interpolation at fraction KorrektHArray/24 of the day; for
                        ' example, hour 6 takes RA a quarter of the way toward tomorrow's value.
                        NNZArray = RAZArray + KorrektHArray / 24 * (RAZeZArray - RAZArray)
                        SDArray = DeclZArray + KorrektHArray / 24 * (DeclZeZArray - DeclZArray)
                        If Not HelpH1 = My.Resources.Transit Then
                            ' Cosine of the hour angle at which the body reaches altitude HelpH,
                            ' from sin h = sin δ sin φ + cos δ cos φ cos H.
                            SHzArray = (Sin(HelpH) - Sin(SDArray) * Sin(ObsLoc.Position.Lat)) / (Cos(SDArray) * Cos(ObsLoc.Position.Lat))
                            If Abs(SHzArray) < 1 Then
                                SHzArray = Acos(SHzArray)
                                StatusOK = False
                                BedingungErfüllt = True
                            Else
                                ' The body never crosses that altitude. If latitude and
                                ' declination have the same sign it stays above it (StatusOK, AVA
                                ' text); otherwise it stays below (NVA text). Both cases exit the
                                ' loop and store no hour.
                                If ObsPositionZZ.Position.Lat * SDArray >= 0 Then
                                    StatusOK = True
                                    BedingungErfüllt = True
                                    Exit Do
                                Else
                                    StatusOK = False
                                    BedingungErfüllt = False
                                    Exit Do
                                End If
                            End If
                        End If
                        ' Local sidereal angle at the trial hour. Diff is this angle minus the
                        ' interpolated RA, shifted by the hour angle SHzArray for rise and set,
                        ' and Diff reaches zero at the right hour.
                        dummy = LstArray + KorrektHArray / m_SidFactor
                        Select Case HelpH1
                            Case My.Resources.Rise
                                Diff = dummy - NNZArray + SHzArray
                            Case My.Resources.Transit
                                Diff = dummy - NNZArray
                            Case My.Resources.Down
                                Diff = dummy - NNZArray - SHzArray
                        End Select
                        ' Diff is wrapped about ±PI through MathUtils.Frac and turned into hours,
                        ' which are taken off the trial hour. For example, a wrapped 0.1 rad gives
                        ' 0.1 × 3.809 ≈ 0.381 h, moving hour 12 to 11.619.
                        DEltaTArray = (2 * PI * MathUtils.Frac((Diff + PI) / (2 * PI)) - PI) * m_SidFactor

                        KorrektHArray -= DEltaTArray
                        SArray += 1
                    Loop

                    ' A single shift brings the final hour back into 0 to 24 after corrections
                    ' pushed it past either end.
                    If KorrektHArray < 0 Then KorrektHArray += 24
                    If KorrektHArray > 24 Then KorrektHArray -= 24

                    Select Case HelpH1
                        Case My.Resources.Rise
                            If StatusOK Then
                                If HelpH = 0 Then
                                    m_TrueRiseZZ = 0
                                    m_TrueRiseZZStr = My.Resources.AVA
                                Else
                                    m_AppRiseZZ = 0
                                    m_AppRiseZZStr = My.Resources.AVA
                                End If
                            Else
                                If Not BedingungErfüllt Then
                                    If HelpH = 0 Then
                                        m_TrueRiseZZ = 0
                                        m_TrueRiseZZStr = My.Resources.NVA
                                    Else
                                        m_AppRiseZZ = 0
                                        m_AppRiseZZStr = My.Resources.NVA
                                    End If
                                Else
                                    If HelpH = 0 Then
                                        m_TrueRiseZZ = KorrektHArray
                                        m_TrueRiseZZStr = DecToTimeStr(KorrektHArray)
                                    Else
                                        m_AppRiseZZ = KorrektHArray
                                        m_AppRiseZZStr = DecToTimeStr(KorrektHArray)
                                    End If
                                End If
                            End If
                        Case My.Resources.Transit
                            ' Transit stores nothing when the carried-over BedingungErfüllt is
                            ' False, that is, when the last Rise pass found the body never
                            ' reaching the apparent altitude.
                            If Not BedingungErfüllt Then
                                m_TransitZZ = 0
                                m_TransitZZStr = My.Resources.NVA
                                m_TransitMOZ = 0
                                m_TransitMOZStr = My.Resources.NVA
                            Else
                                m_TransitZZ = KorrektHArray
                                m_TransitZZStr = DecToTimeStr(m_TransitZZ)
                                ' Subtracts DZ.ZU and adds the longitude in hours, radians times
                                ' 12/PI, so 0.1 rad adds about 0.38 h. This number is not wrapped
                                ' into 0 to 24; only its string is wrapped by DecToTimeStr.
                                m_TransitMOZ = m_TransitZZ - DZ.ZU + ObsPositionZZ.Position.Lon * 12 / PI
                                m_TransitMOZStr = DecToTimeStr(m_TransitMOZ)
                            End If
                        Case My.Resources.Down
                            If StatusOK Then
                                If HelpH = 0 Then
                                    m_TrueDownZZ = 0
                                    m_TrueDownZZStr = My.Resources.AVA
                                Else
                                    m_AppDownZZ = 0
                                    m_AppDownZZStr = My.Resources.AVA
                                End If
                            Else
                                If Not BedingungErfüllt Then
                                    If HelpH = 0 Then
                                        m_TrueDownZZ = 0
                                        m_TrueDownZZStr = My.Resources.NVA
                                    Else
                                        m_AppDownZZ = 0
                                        m_AppDownZZStr = My.Resources.NVA
                                    End If
                                Else
                                    If HelpH = 0 Then
                                        m_TrueDownZZ = KorrektHArray
                                        m_TrueDownZZStr = DecToTimeStr(KorrektHArray)
                                    Else
                                        m_AppDownZZ = KorrektHArray
                                        m_AppDownZZStr = DecToTimeStr(KorrektHArray)
                                    End If
                                End If
                            End If
                    End Select
                Next

            Next
        End If

    End Sub
    Public ReadOnly Property TrueRise As Double
        Get
            Return m_TrueRiseZZ
        End Get
    End Property

    Public ReadOnly Property TrueRiseStr As String
        Get
            Return m_TrueRiseZZStr
        End Get
    End Property

    Public ReadOnly Property TrueDown As Double
        Get
            Return m_TrueDownZZ
        End Get
    End Property
    Public ReadOnly Property TrueDownStr As String
        Get
            Return m_TrueDownZZStr
        End Get
    End Property

    Public ReadOnly Property AppRise As Double
        Get
            Return m_AppRiseZZ
        End Get
    End Property

    Public ReadOnly Property AppRiseStr As String
        Get
            Return m_AppRiseZZStr
        End Get
    End Property

    Public ReadOnly Property AppDown As Double
        Get
            Return m_AppDownZZ
        End Get
    End Property
    Public ReadOnly Property AppDownStr As String
        Get
            Return m_AppDownZZStr
        End Get
    End Property

    Public ReadOnly Property Transit As Double
        Get
            Return m_TransitZZ
        End Get
    End Property
    Public ReadOnly Property TransitStr As String
        Get
            Return m_TransitZZStr
        End Get
    End Property

    Public ReadOnly Property TransitMOZ As Double
        Get
            Return m_TransitMOZ
        End Get
    End Property

    Public ReadOnly Property TransitMOZStr As String
        Get
            Return m_TransitMOZStr
        End Get
    End Property

    ''' <summary>
    ''' Hours are rounded down and minutes rounded away from zero. 60 minutes carry into the hour,
    ''' 24 wraps to 0 and negative hours wrap into the day. Example: 23.995 gives 00:00.
    ''' </summary>
    Private Shared Function DecToTimeStr(ByVal Hours As Double) As String

        Dim hh As Integer
        Dim mm As Integer

        'Berechnung auf Minuten, Rundung, Rollover
        hh = CInt(Floor(Hours))
        ' (Hours - hh) lies in [0, 1), so the rounded minutes are at most 60 and one carry
        ' suffices.
        mm = CInt(MathUtils.RoundApprox((Hours - hh) * 60, MidpointRounding.AwayFromZero))
        If mm = 60 Then
            mm = 0
            hh += 1
        End If

        If hh >= 24 Then hh -= 24
        If hh < 0 Then hh += 24

        Return hh.ToString("00") & CultureManager.TimeSeparator & mm.ToString("00")

    End Function

End Class
