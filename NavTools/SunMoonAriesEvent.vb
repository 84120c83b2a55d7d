''' <summary>
''' Computes, for one observer location and date, the daily rise, set, twilight, meridian transit
''' and ecliptic-horizon angles of the Sun or Moon, and the transit of Aries, all inside the
''' constructor. Results are exposed as read-only hour values with matching formatted strings. For
''' each target elevation the constructor samples SinAltSunMoon hourly over 24 hours from the base
''' UT, fits a parabola through each three-sample window with QuadInter, and turns its roots into
''' rise and set hours. Transit for the Sun and Moon is refined iteratively from coordinates for the
''' date and the following day, while for Aries it follows from sidereal time alone. DecToTimeStr
''' formats every hour value, and an unrecognised name leaves every field at its default.
''' </summary>
Public Class SunMoonAriesEvent

	''' <summary>
	''' Scales an angle in radians into the hours that the transit calculations add and format. It
	''' is used both for Aries and for the iteration correction.
	''' </summary>
	Private Const m_SidFactor As Double = 3.809289274446653
	'-----------------------------------------------------------------------------------------------------------------------------
	' Hilfskonstrukt um Ergebnisse der quadratischen Interpolation weiterzugeben
	'-----------------------------------------------------------------------------------------------------------------------------
	Private Structure QuadInterResults
		''' <summary>
		''' Xmax and Ymax are the vertex of the fitted parabola. Root1 and Root2 are its zero
		''' crossings in window units, where -1, 0 and +1 are the three sample hours. NumRoots
		''' counts only the roots inside [-1, 1].
		''' </summary>
		Dim Xmax As Double
		Dim Ymax As Double
		Dim Root1 As Double
		Dim Root2 As Double
		Dim NumRoots As Integer
	End Structure
	''' <summary>
	''' Event hours count from the base UT held in ADT, so they run from 0 to 24. They stay 0 when
	''' the event is not found.
	''' </summary>
	Private m_TrueRiseZZ As Double, m_TrueDownZZ As Double	'TRUE-event (Rise & Down)
	Private m_AppRiseZZ As Double, m_AppDownZZ As Double	'Apparent-event (Rise & Down)
	Private m_CivilTwilightMor As Double, m_CivilTwilightEve As Double	'Civil twilight event
	Private m_NauticTwilightMor As Double, m_NauticTwilightEve As Double	'Nautic twilight event
	Private m_AstroTwilightMor As Double, m_AstroTwilightEve As Double		'Astro twilight event
	Private m_TransitZZ As Double		'UT time of transit 
	Private m_TransitMOZ As Double		'Meridian transit as Mean Observer Zone time
	Private m_EclHorizonRise As Double		'Angle Ecliptic at Horizon (at event 'App_Rise')
	Private m_EclHorizonDown As Double		'Angle Ecliptic at Horizon (at event 'App_Down')
	''' <summary>
	''' Each string holds either an hh:mm time or a resource symbol (day before, day after, AVA, NVA
	''' and similar) chosen in the constructor.
	''' </summary>
	Private m_TrueRiseZZStr As String, m_TrueDownZZStr As String	'TRUE-event hh:mm
	Private m_AppRiseZZStr As String, m_AppDownZZStr As String	'Apparent-event hh:mm
	Private m_CivilTwilightMorStr As String, m_CivilTwilightEveStr As String	'Civil twilight hh:mm
	Private m_NauticTwilightMorStr As String, m_NauticTwilightEveStr As String	'Nautic twilight hh:mm
	Private m_AstroTwilightMorStr As String, m_AstroTwilightEveStr As String		'Astro twilight hh:mm
	Private m_TransitZZStr As String		'UT time of transit
	Private m_TransitMOZStr As String		'Meridian transit as Mean Observer Zone time
	Private m_EclHorizonRiseStr As String		'Angle Ecliptic at Horizon (at event 'App_Rise')
	Private m_EclHorizonDownStr As String		'Angle Ecliptic at Horizon (at event 'App_Down')

	Public Sub New(ObsLoc As Location, Name As String)
		'---Vorbereitungen---
		Dim ADT As New AstroDateAndTime(ObsLoc.LocDate, ObsLoc.Position.Lon)
		'Civil twilight begins/ends, when the geometric center of the Sun is geometrically 6 degrees below the horizon. 
		'Nautical twilight begins/ends, when the geometric center of the Sun is geometrically 12 degrees below the horizon.
		'Astronomical twilight begins/ends, when the geometric center of the Sun is geometrically 18 degrees below the horizon.
		Const TwoPi As Double = 2 * Math.PI
		Dim RootsQuadInpol As QuadInterResults		'enthält Root1, Root2 und die Anzahl der Nullstellen
		Dim AboveHorizon As Boolean
		Dim RiseStatus As Boolean, DownStatus As Boolean		' = True, wenn Rise oder Down Event gefunden wurde
		Dim RiseTime As Double, DownTime As Double
		Dim TimeFactor As Double
		Dim SinAltObj_Minus As Double, SinAltObj_Zero As Double, SinAltObj_Plus As Double
		Dim ADTHour As AstroDateAndTime
		' Target elevations in radians. The Sun gets the true horizon, the apparent threshold and
		' the three twilight depths; the Moon gets true and apparent; Aries gets none, so the
		' search loop is skipped.
		Dim TrueElevArray() As Double

		Select Case Name
			Case AppConstants.Sun
				TrueElevArray = {0, -0.01454441043328608, -0.10471975511965977, -0.20943951023931953, -0.3141592653589793}
			Case AppConstants.Moon
				TrueElevArray = {0, 0.0023271056693257726}
			Case AppConstants.Aries
				TrueElevArray = {}
			Case Else
				Exit Sub
		End Select

		For Each TrueElevation As Double In TrueElevArray
			' Each sample is sin(altitude) minus sin(target), so a change of sign marks the object
			' crossing the target elevation.
			SinAltObj_Minus = SinAltSunMoon(ADT.T, ADT.GMST, Name, ObsLoc.Position) - Math.Sin(TrueElevation)
			' Only the first sample decides AboveHorizon. It selects the AVA or NVA strings (ABA
			' or ADA for twilight) when no crossing is found all day.
			AboveHorizon = False
			If SinAltObj_Minus > 0 Then
				AboveHorizon = True
			End If
			RiseStatus = False
			DownStatus = False		'Vorbelegung
			RiseTime = 0
			DownTime = 0
			TimeFactor = 0
			' Each pass advances two hours and fits a parabola through hours TimeFactor-2,
			' TimeFactor-1 and TimeFactor. With the limit of 22, the last window ends at hour 24,
			' so twelve windows cover the day unless both events are found earlier.
			While TimeFactor <= 22 AndAlso (Not RiseStatus OrElse Not DownStatus)
				TimeFactor += 1
				ADTHour = New AstroDateAndTime(ADT.UT.AddHours(TimeFactor))
				SinAltObj_Zero = SinAltSunMoon(ADTHour.T, ADTHour.GMST, Name, ObsLoc.Position) - Math.Sin(TrueElevation)
				TimeFactor += 1
				ADTHour = New AstroDateAndTime(ADT.UT.AddHours(TimeFactor))
				SinAltObj_Plus = SinAltSunMoon(ADTHour.T, ADTHour.GMST, Name, ObsLoc.Position) - Math.Sin(TrueElevation)

				' Roots are offsets from the middle sample, so each event hour is TimeFactor - 1
				' plus the root.
				RootsQuadInpol = QuadInter(SinAltObj_Minus, SinAltObj_Zero, SinAltObj_Plus)
				Select Case RootsQuadInpol.NumRoots
					Case 1
						' A single crossing is a rise when the window starts below the target,
						' otherwise a set. Example: samples -0.3, 0.1 and 0.3 give one root near
						' -0.30, so with TimeFactor 4 the rise is at about 2.70 h.
						If SinAltObj_Minus < 0 Then
							RiseTime = TimeFactor - 1 + RootsQuadInpol.Root1
							RiseStatus = True
						Else
							DownTime = TimeFactor - 1 + RootsQuadInpol.Root1
							DownStatus = True
						End If
					Case 2
						' With two crossings in one window, a vertex below the target means the
						' curve dips under it. In that case the earlier root is the set and the
						' later one the rise; otherwise the object rises first.
						If RootsQuadInpol.Ymax < 0 Then
							RiseTime = TimeFactor - 1 + RootsQuadInpol.Root2
							DownTime = TimeFactor - 1 + RootsQuadInpol.Root1
						Else
							RiseTime = TimeFactor - 1 + RootsQuadInpol.Root1
							DownTime = TimeFactor - 1 + RootsQuadInpol.Root2
						End If
						RiseStatus = True
						DownStatus = True
				End Select
				' The last sample becomes the first sample of the next window, saving one altitude
				' evaluation per pass.
				SinAltObj_Minus = SinAltObj_Plus
			End While

			' Dispatch compares the elevation by equality with literals that must stay identical
			' to the TrueElevArray entries; a mismatch matches no Case and stores nothing.
			Select Case TrueElevation
				Case 0
					m_TrueRiseZZ = RiseTime
					m_TrueDownZZ = DownTime
					' If only one of the two events occurs within the 24 hours, the missing one
					' shows the day-before or day-after symbol.
					If RiseStatus Or DownStatus Then
						If RiseStatus Then
							m_TrueRiseZZStr = DecToTimeStr(RiseTime)
						Else
							m_TrueRiseZZStr = My.Resources.Resources.DayBeforeSymb
						End If
						If DownStatus Then
							m_TrueDownZZStr = DecToTimeStr(DownTime)
						Else
							m_TrueDownZZStr = My.Resources.Resources.DayAfterSymb
						End If
					ElseIf AboveHorizon Then
						m_TrueRiseZZStr = My.Resources.Resources.AVA
						m_TrueDownZZStr = My.Resources.Resources.AVA
					Else
						m_TrueRiseZZStr = My.Resources.Resources.NVA
						m_TrueDownZZStr = My.Resources.Resources.NVA
					End If

				' The second entry of both the Moon array and the Sun array feeds the apparent
				' event fields.
				Case 0.0023271056693257726, -0.01454441043328608
					m_AppRiseZZ = RiseTime
					m_AppDownZZ = DownTime
					If RiseStatus Or DownStatus Then
						If RiseStatus Then
							m_AppRiseZZStr = DecToTimeStr(RiseTime)
						Else
							m_AppRiseZZStr = My.Resources.Resources.DayBeforeSymb
						End If
						If DownStatus Then
							m_AppDownZZStr = DecToTimeStr(DownTime)
						Else
							m_AppDownZZStr = My.Resources.Resources.DayAfterSymb
						End If
					ElseIf AboveHorizon Then
						m_AppRiseZZStr = My.Resources.Resources.AVA
						m_AppDownZZStr = My.Resources.Resources.AVA
					Else
						m_AppRiseZZStr = My.Resources.Resources.NVA
						m_AppDownZZStr = My.Resources.Resources.NVA
					End If
					' Ecliptic angles are computed only for the Sun, at the hour of the apparent
					' event found above.
					If Name = AppConstants.Sun Then
						If RiseStatus Then
							ADTHour = New AstroDateAndTime(ADT.UT.AddHours(m_AppRiseZZ))
							m_EclHorizonRise = EclipticAtHorizon(ADTHour.EpsAtET, ObsLoc.Position.Lat, ADTHour.GMST + ObsLoc.Position.Lon)
							' Folds the angle into 0 to 90 degrees, so only the acute angle is
							' kept; for example, 100 degrees becomes 80.
							If m_EclHorizonRise > Math.PI / 2 Then
								m_EclHorizonRise = Math.PI - m_EclHorizonRise
							End If
							' Rounds to whole degrees (halves away from zero) and pads to two
							' digits after a leading space.
							m_EclHorizonRiseStr = MathUtils.RoundApprox(m_EclHorizonRise * (180 / Math.PI), MidpointRounding.AwayFromZero).ToString(" 00°")
						Else
							m_EclHorizonRiseStr = " -"
						End If
						If DownStatus Then
							ADTHour = New AstroDateAndTime(ADT.UT.AddHours(m_AppDownZZ))
							m_EclHorizonDown = EclipticAtHorizon(ADTHour.EpsAtET, ObsLoc.Position.Lat, ADTHour.GMST + ObsLoc.Position.Lon)
							If m_EclHorizonDown > Math.PI / 2 Then
								m_EclHorizonDown = Math.PI - m_EclHorizonDown
							End If
							m_EclHorizonDownStr = MathUtils.RoundApprox(m_EclHorizonDown * (180 / Math.PI), MidpointRounding.AwayFromZero).ToString(" 00°")
						Else
							m_EclHorizonDownStr = "  -"
						End If
					End If

				Case -0.10471975511965977
					m_CivilTwilightMor = RiseTime
					m_CivilTwilightEve = DownTime
					If RiseStatus Or DownStatus Then
						If RiseStatus Then
							m_CivilTwilightMorStr = DecToTimeStr(RiseTime)
						Else
							' Twilight placeholders carry extra leading spaces compared with the
							' rise and set strings.
							m_CivilTwilightMorStr = "  " + My.Resources.Resources.DayBeforeSymb
						End If
						If DownStatus Then
							m_CivilTwilightEveStr = DecToTimeStr(DownTime)
						Else
							m_CivilTwilightEveStr = "  " + My.Resources.Resources.DayAfterSymb
						End If
					ElseIf AboveHorizon Then
						m_CivilTwilightMorStr = " " & My.Resources.Resources.ABA
						m_CivilTwilightEveStr = " " & My.Resources.Resources.ABA
					Else
						m_CivilTwilightMorStr = " " & My.Resources.Resources.ADA
						m_CivilTwilightEveStr = " " & My.Resources.Resources.ADA
					End If

				Case -0.20943951023931953
					m_NauticTwilightMor = RiseTime
					m_NauticTwilightEve = DownTime
					If RiseStatus Or DownStatus Then
						If RiseStatus Then
							m_NauticTwilightMorStr = DecToTimeStr(RiseTime)
						Else
							m_NauticTwilightMorStr = "  " + My.Resources.Resources.DayBeforeSymb
						End If
						If DownStatus Then
							m_NauticTwilightEveStr = DecToTimeStr(DownTime)
						Else
							m_NauticTwilightEveStr = "  " + My.Resources.Resources.DayAfterSymb
						End If
					ElseIf AboveHorizon Then
						m_NauticTwilightMorStr = " " & My.Resources.Resources.ABA
						m_NauticTwilightEveStr = " " & My.Resources.Resources.ABA
					Else
						m_NauticTwilightMorStr = " " & My.Resources.Resources.ADA
						m_NauticTwilightEveStr = " " & My.Resources.Resources.ADA
					End If

				Case -0.3141592653589793
					m_AstroTwilightMor = RiseTime
					m_AstroTwilightEve = DownTime
					If RiseStatus Or DownStatus Then
						If RiseStatus Then
							m_AstroTwilightMorStr = DecToTimeStr(RiseTime)
						Else
							m_AstroTwilightMorStr = "  " + My.Resources.Resources.DayBeforeSymb
						End If
						If DownStatus Then
							m_AstroTwilightEveStr = DecToTimeStr(DownTime)
						Else
							m_AstroTwilightEveStr = "  " + My.Resources.Resources.DayAfterSymb
						End If
					ElseIf AboveHorizon Then
						m_AstroTwilightMorStr = " " & My.Resources.Resources.ABA
						m_AstroTwilightEveStr = " " & My.Resources.Resources.ABA
					Else
						m_AstroTwilightMorStr = " " & My.Resources.Resources.ADA
						m_AstroTwilightEveStr = " " & My.Resources.Resources.ADA
					End If
			End Select
		Next

		If Name = AppConstants.Aries Then
			' For Aries, the transit depends only on the local sidereal time at the base time.
			m_TransitZZ = ((2 * TwoPi - ADT.GMST - ObsLoc.Position.Lon) Mod TwoPi) * m_SidFactor
			m_TransitZZStr = DecToTimeStr(m_TransitZZ)
			' Subtracts ADT.ZU and adds the longitude in hours, using 12/π to turn radians into
			' hours; for example, a longitude of π/2 adds 6 hours.
			m_TransitMOZ = m_TransitZZ - ADT.ZU + ObsLoc.Position.Lon * 12 / Math.PI
			m_TransitMOZStr = DecToTimeStr(m_TransitMOZ)

		Else
			' When the apparent rise string is NVA, no transit is computed: every transit output
			' is set to NVA and the constructor returns.
			If m_AppRiseZZStr = My.Resources.Resources.NVA Then
				m_TransitZZ = 0
				m_TransitZZStr = My.Resources.Resources.NVA
				m_TransitMOZ = 0
				m_TransitMOZStr = My.Resources.Resources.NVA
				Exit Sub

			End If

			' Coordinates at the base time and one day later bound a linear interpolation over the
			' 24 hours. The Aries-named variables here hold the Sun's or Moon's coordinates.
			Dim ADTNextDay As New AstroDateAndTime(ObsLoc.LocDate.AddDays(1), ObsLoc.Position.Lon) 'UT 0 next day
			Dim GMST_1 As Double
			GMST_1 = ADT.GMST + ObsLoc.Position.Lon
			Dim RA_Aries As Double, Decl_Aries As Double
			Dim RA_AriesTomorrow As Double, Decl_AriesTomorrow As Double
			Dim rv = New EquCoord(Name, ADT.ET, ADT.EpsAtET, ADT.GMST)
			RA_Aries = rv.RA
			Decl_Aries = rv.Decl
			rv = New EquCoord(Name, ADTNextDay.ET, ADTNextDay.EpsAtET, ADTNextDay.GMST)
			RA_AriesTomorrow = rv.RA
			Decl_AriesTomorrow = rv.Decl
			' Unwraps right ascension across the 0/2π seam so the interpolation moves the short
			' way. For example, today 6.2 rad and tomorrow 0.1 rad becomes tomorrow 6.38 rad.
			If RA_Aries - RA_AriesTomorrow > Math.PI Then		' wegen des Uebergangs 23h - 1h
				RA_AriesTomorrow += 2 * Math.PI
			End If
			If RA_Aries - RA_AriesTomorrow < -Math.PI Then
				RA_Aries += 2 * Math.PI
			End If

			Dim DiffTime2InterNew As Double = 1
			Dim IterCount As Integer = 0

			' Starts from midday and repeatedly corrects the guess by the remaining hour angle in
			' hours. It stops once a correction is at most 0.008 h, or after eleven passes.
			m_TransitZZ = 12
			Do While (Math.Abs(DiffTime2InterNew) > 0.008) AndAlso (IterCount <= 10)
				Dim RA_AriesTransit = RA_Aries + m_TransitZZ / 24 * (RA_AriesTomorrow - RA_Aries)
				Dim Decl_AriesTransit = Decl_Aries + m_TransitZZ / 24 * (Decl_AriesTomorrow - Decl_Aries)
				' Computes the hour angle of the interpolated position, wraps it into -π to π with
				' Frac, and scales it to hours. A positive value means the meridian has already
				' been passed, so the guess moves earlier.
				DiffTime2InterNew = (TwoPi * MathUtils.Frac((GMST_1 + m_TransitZZ / m_SidFactor - RA_AriesTransit + Math.PI) / TwoPi) - Math.PI) * m_SidFactor
				m_TransitZZ -= DiffTime2InterNew
				IterCount += 1
			Loop

			' Wraps the result once into the range 0 to 24 hours.
			If m_TransitZZ < 0 Then
				m_TransitZZ += 24
			End If
			If m_TransitZZ > 24 Then
				m_TransitZZ -= 24
			End If

			'Transit
			m_TransitZZStr = DecToTimeStr(m_TransitZZ)
			' Applies the same zone-time conversion as the Aries branch.
			m_TransitMOZ = m_TransitZZ - ADT.ZU + ObsLoc.Position.Lon * 12 / Math.PI
			m_TransitMOZStr = DecToTimeStr(m_TransitMOZ)
		End If
	End Sub

	''' <summary>
	''' Hours after the base UT, or 0 when no true rise was found.
	''' </summary>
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
	''' <summary>
	''' Twilight values are filled only for the Sun; for the Moon and Aries they stay 0 and their
	''' strings stay Nothing.
	''' </summary>
	Public ReadOnly Property CivilTwilightMor As Double
		Get
			Return m_CivilTwilightMor
		End Get
	End Property
	Public ReadOnly Property CivilTwilightMorStr As String
		Get
			Return m_CivilTwilightMorStr
		End Get
	End Property
	Public ReadOnly Property CivilTwilightEve As Double
		Get
			Return m_CivilTwilightEve
		End Get
	End Property
	Public ReadOnly Property CivilTwilightEveStr As String
		Get
			Return m_CivilTwilightEveStr
		End Get
	End Property
	Public ReadOnly Property NauticTwilightMor As Double
		Get
			Return m_NauticTwilightMor
		End Get
	End Property
	Public ReadOnly Property NauticTwilightMorStr As String
		Get
			Return m_NauticTwilightMorStr
		End Get
	End Property
	Public ReadOnly Property NauticTwilightEve As Double
		Get
			Return m_NauticTwilightEve
		End Get
	End Property
	Public ReadOnly Property NauticTwilightEveStr As String
		Get
			Return m_NauticTwilightEveStr
		End Get
	End Property
	Public ReadOnly Property AstroTwilightMor As Double
		Get
			Return m_AstroTwilightMor
		End Get
	End Property
	Public ReadOnly Property AstroTwilightMorStr As String
		Get
			Return m_AstroTwilightMorStr
		End Get
	End Property
	Public ReadOnly Property AstroTwilightEve As Double
		Get
			Return m_AstroTwilightEve
		End Get
	End Property
	Public ReadOnly Property AstroTwilightEveStr As String
		Get
			Return m_AstroTwilightEveStr
		End Get
	End Property
	''' <summary>
	''' Hours after the base UT, or 0 when the Sun or Moon never reaches the apparent threshold.
	''' </summary>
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
	''' Angle in radians between ecliptic and horizon at apparent sunrise, folded to at most π/2. It
	''' is set only for the Sun, and only when a rise was found.
	''' </summary>
	Public ReadOnly Property EclSunRise As Double
		Get
			Return m_EclHorizonRise
		End Get
	End Property
	Public ReadOnly Property EclSunRiseStr As String
		Get
			Return m_EclHorizonRiseStr
		End Get
	End Property
	Public ReadOnly Property EclSunDown As Double
		Get
			Return m_EclHorizonDown
		End Get
	End Property
	Public ReadOnly Property EclSunDownStr As String
		Get
			Return m_EclHorizonDownStr
		End Get
	End Property

	''' <summary>
	''' Returns the sine of the altitude of the Sun or Moon at time T and GMST for the observer.
	''' Callers pass only those two names, because Aries has no elevations to search.
	''' </summary>
	Private Shared Function SinAltSunMoon(T As Double, GMST As Double, Name As String, ObsPosition As Position) As Double
		' ---- Compute the equatorial positions of the Sun and Moon and the associated SinAlt ----
		Const Eps2000 As Double = 0.40909280420293637
		Dim AscObj As Double
		Dim DecObj As Double
		Dim LHobj As Double
		Dim AscObjSin As Double, AscObjCos As Double, DecObjSin As Double
		Select Case Name
			Case AppConstants.Sun
				Dim MSun As Double, L As Double
				' For the Sun, mean anomaly and ecliptic longitude come from a short series.
				' Ecliptic latitude is taken as zero, so the rotation by Eps2000 needs only sin L
				' and cos L.
				MSun = 2 * Math.PI * MathUtils.Frac(0.993133 + 99.997361 * T)
				L = 2 * Math.PI * MathUtils.Frac(0.7859453 + MSun / (2 * Math.PI) + (6893 * Math.Sin(MSun) + 72 * Math.Sin(2 * MSun) + 6191.2 * T) / 1296000)
				AscObjCos = Math.Cos(L)
				AscObjSin = Math.Sin(L) * Math.Cos(Eps2000)
				DecObjSin = Math.Sin(L) * Math.Sin(Eps2000)
			Case AppConstants.Moon
				Dim Dm As Double = MathUtils.Frac(0.606433 + 1336.855225 * T)
				Dim Fm As Double = 2 * Math.PI * MathUtils.Frac(0.374897 + 1325.55241 * T)
				Dim Mm As Double = 2 * Math.PI * MathUtils.Frac(0.993133 + 99.997361 * T)
				Dim M_striche As Double = 2 * Math.PI * MathUtils.Frac(0.827361 + 1236.853086 * T)
				Dim V_Striche As Double = 2 * Math.PI * MathUtils.Frac(0.259086 + 1342.227825 * T)
				' For the Moon, the periodic terms are in arcseconds. Dividing by 1296000
				' (arcseconds in a full circle) or by 3600 and 180/π turns them into turns or
				' radians.
				Dim L_Mond As Double = 22640 * Math.Sin(Fm) - 4586 * Math.Sin(Fm - 2 * M_striche) + 2370 * Math.Sin(2 * M_striche) + 769 * Math.Sin(2 * Fm) - 668 * Math.Sin(Mm) - 412 * Math.Sin(2 * V_Striche) - 212 * Math.Sin(2 * Fm - 2 * M_striche) - 206 * Math.Sin(Fm + Mm - 2 * M_striche) + 192 * Math.Sin(Fm + 2 * M_striche) - 165 * Math.Sin(Mm - 2 * M_striche) - 125 * Math.Sin(M_striche) - 110 * Math.Sin(Fm + Mm) + 148 * Math.Sin(Fm - Mm) - 55 * Math.Sin(2 * V_Striche - 2 * M_striche)
				Dim M_ScheinStriche As Double = V_Striche + (L_Mond + 412 * Math.Sin(2 * V_Striche) + 541 * Math.Sin(Mm)) / 3600 / (180 / Math.PI)
				Dim T_Winkel As Double = V_Striche - 2 * M_striche
				Dim dS As Double = -526 * Math.Sin(T_Winkel) + 44 * Math.Sin(Fm + T_Winkel) - 31 * Math.Sin(-Fm + T_Winkel) - 23 * Math.Sin(Mm + T_Winkel) + 11 * Math.Sin(-Mm + T_Winkel) - 25 * Math.Sin(-2 * Fm + V_Striche) + 21 * Math.Sin(-Fm + V_Striche)
				Dim LonMoon As Double = 2 * Math.PI * MathUtils.Frac(Dm + L_Mond / 1296000)
				Dim LatMoon As Double = (18520.0# * Math.Sin(M_ScheinStriche) + dS) / 3600 / (180 / Math.PI)
				Dim EclX As Double = Math.Cos(LatMoon) * Math.Cos(LonMoon)
				Dim EclY As Double = Math.Cos(LatMoon) * Math.Sin(LonMoon)
				Dim EclZ As Double = Math.Sin(LatMoon)
				AscObjCos = EclX
				' Rotates the ecliptic vector about the x axis by Eps2000 into equatorial
				' components.
				AscObjSin = EclY * Math.Cos(Eps2000) - EclZ * Math.Sin(Eps2000)
				DecObjSin = EclY * Math.Sin(Eps2000) + EclZ * Math.Cos(Eps2000)
		End Select
		' ---- Compute the altitude ----
		Dim SinAltObj As Double
		AscObj = Math.Atan2(AscObjSin, AscObjCos)
		' Declination comes from the z component over the length of the xy projection; Atan2
		' covers all four quadrants for right ascension.
		DecObj = Math.Atan(DecObjSin / Math.Sqrt(AscObjCos * AscObjCos + AscObjSin * AscObjSin))
		LHobj = GMST + ObsPosition.Lon - AscObj		'LHobj: LocalHourAngle in Radiant
		' Standard altitude relation: sin(lat)·sin(dec) + cos(lat)·cos(dec)·cos(hour angle).
		SinAltObj = Math.Sin(ObsPosition.Lat) * Math.Sin(DecObj) + Math.Cos(ObsPosition.Lat) * Math.Cos(DecObj) * Math.Cos(LHobj)
		Return SinAltObj
	End Function

	''' <summary>
	''' Fits y = Alpha·x² + Betta·x + Gamma through the samples at x = -1, 0 and +1, and reports the
	''' vertex and the roots inside [-1, 1].
	''' </summary>
	Private Shared Function QuadInter(Y_Minus As Double, Y_Zero As Double, Y_Plus As Double) As QuadInterResults
		' Quadratic interpolation: Special case of Lagrange's polynomial
		' alpha, betta, gamma are coefficients for current extremum
		Dim Alpha As Double, Betta As Double, Gamma As Double
		Dim Discriminator As Double, TempX As Double
		Dim QIR As QuadInterResults

		Alpha = 0.5 * (Y_Plus + Y_Minus) - Y_Zero
		Betta = 0.5 * (Y_Plus - Y_Minus)
		Gamma = Y_Zero

		' solve quadratic for Root1, Root2 and Vertex
		QIR.Xmax = -Betta / (2 * Alpha)
		QIR.Ymax = (Alpha * QIR.Xmax + Betta) * QIR.Xmax + Gamma

		Discriminator = Betta * Betta - 4 * Alpha * Gamma
		' With a negative discriminant NumRoots stays 0, because the structure starts zeroed.
		If Discriminator >= 0 Then
			' Dividing by |Alpha| keeps Root1 the smaller root whatever the sign of the curvature.
			TempX = 0.5 * Math.Sqrt(Discriminator) / Math.Abs(Alpha)
			QIR.Root1 = QIR.Xmax - TempX
			QIR.Root2 = QIR.Xmax + TempX
			If Math.Abs(QIR.Root1) <= 1 Then QIR.NumRoots = 1
			If Math.Abs(QIR.Root2) <= 1 Then QIR.NumRoots += 1
			' When only Root2 lies in the window, it is copied into Root1 so a single root is
			' always read from Root1. Example: samples -0.3, 0.1 and 0.3 give vertex 1.5 and roots
			' -0.30 and 3.30, so NumRoots is 1 and Root1 stays -0.30.
			If QIR.Root1 < -1 Then QIR.Root1 = QIR.Root2
		End If
		Return QIR
	End Function

	' Convert decimal hours to HH:MM string
	Private Shared Function DecToTimeStr(ByVal Hours As Double) As String
		Dim Houri As Integer, Minutes As Integer
		' Hours are rounded down. Minutes that round to 60 carry into the hour, e.g.
		' 13.9999 gives 14:00. An hour of 24 or more, or below 0, is wrapped once.
		Houri = CInt(Math.Floor(Hours))
		' Example: -0.5 floors to -1 with 30 minutes and then wraps to 23:30.
		Minutes = CInt(MathUtils.RoundApprox((Hours - Houri) * 60, MidpointRounding.AwayFromZero))

		If Minutes = 60 Then
			Minutes = 0
			Houri += 1
		End If
		If Houri >= 24 Then Houri -= 24
		If Houri < 0 Then Houri += 24

		' Joins zero-padded hours and minutes with the culture's time separator from
		' CultureManager.
		Return Houri.ToString("00") & CultureManager.TimeSeparator & Minutes.ToString("00")
	End Function


	''' <summary>
	''' Returns the angle between ecliptic and horizon in radians, from obliquity, latitude and the
	''' local sidereal angle. Acos yields 0 to π, which callers fold to at most π/2.
	''' </summary>
	Private Shared Function EclipticAtHorizon(Eps As Double, ObsLat As Double, GMST As Double) As Double
		Return Math.Acos(Math.Cos(Eps) * Math.Sin(ObsLat) - Math.Sin(Eps) * Math.Cos(ObsLat) * Math.Sin(GMST))
	End Function

End Class
