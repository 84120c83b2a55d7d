Imports System.Math

''' <summary>
''' Stepping into this class from a caller skips over its code. Remove the attribute to step through
''' the series.
''' </summary>
<DebuggerStepThrough()>
Public Class EclCoord
    ''' <summary>
    ''' Holds the name passed to New. Only the constructor's Select Case reads it, and no property
    ''' exposes it, so a caller that needs the name back must keep its own copy.
    ''' </summary>
    Private m_Name As String
    ''' <summary>
    ''' The single time argument for every series. Each angle is 2π times a Frac of an expression in
    ''' it, Term multiplies by a power of it, and TermCos and TermSin use it in the q factor. At ET
    ''' = 0 every angle reduces to its constant part, and every Term with iET of 1 or more returns
    ''' zero.
    ''' </summary>
    Private m_ET As Double
    ''' <summary>
    ''' Radians. Each Pos method assigns it once, after its longitude sum is complete. The Sun and
    ''' the planets build it from turns, and the Moon builds it from a radian angle plus arcseconds.
    ''' </summary>
    Private m_L As Double 'Ecliptic longitude
    ''' <summary>
    ''' Radians. Every Pos method divides an arcsecond total by (180/PI) and by 3600, which together
    ''' divide by about 206264.8.
    ''' </summary>
    Private m_B As Double 'Ecliptic latitude
    ''' <summary>
    ''' For the Sun and the four planets this is a base constant, a small linear drift in ET and a
    ''' scaled periodic sum. For the Moon it is a constant divided by the parallax sum and by AU, so
    ''' it comes out near 0.00257 against the Sun's base of about 1.0001.
    ''' </summary>
    Private m_R As Double 'Radius vector
    ''' <summary>
    ''' These are working angles for Term. Each Pos method overwrites them while building its
    ''' series.
    ''' </summary>
    Private m_Mi As Double
    ''' <summary>
    ''' Term's second angle, multiplied by j. A Pos method changes it between blocks while m_Mi
    ''' stays fixed, so the same (i, j) pair means different angles in different blocks. For
    ''' example, Term(1, -1, ...) is EarthAnom - VenAnom in the Sun's first block and EarthAnom -
    ''' MarOrbLon in its second.
    ''' </summary>
    Private m_Mj As Double
    ''' <summary>
    ''' Only PosMond sets this. For other bodies it stays zero.
    ''' </summary>
    Private m_Dgam As Double
    ''' <summary>
    ''' These are working angles for TermSin and TermCos. They are set only by PosMond.
    ''' </summary>
    Private m_LM As Double
    ''' <summary>
    ''' Multiplied by q in the TermCos and TermSin argument. |q| is also the power of the
    ''' ET-dependent factor 0.997504612 - 0.002495388*ET in their scale EV.
    ''' </summary>
    Private m_LS As Double
    ''' <summary>
    ''' Multiplied by r in the argument. |r| is the power of the m_Dgam factor in EV, so terms with
    ''' r = 0 do not depend on m_Dgam at all.
    ''' </summary>
    Private m_F As Double
    ''' <summary>
    ''' Multiplied by s in the argument. Unlike p, q and r, s has no factor in EV, so s-only terms
    ''' such as TermSin(2369.912, 0, 0, 0, 2) are scaled by exactly 1, because each Pow with
    ''' exponent 0 returns 1.
    ''' </summary>
    Private m_D As Double

    '******************************************************
    Public Sub New(Name As String, ET As Double)

        ' Ce constructeur calcule les coordonnées écliptiques de l'astre
        ' Passer en arguments le nom de l'astre/planète et sa date de calcul en ET
        m_Name = Name
        ' m_ET must be stored before the Pos call, because every series reads it.
        m_ET = ET

        ' The position is computed once, here. No other member writes m_L, m_B or m_R, so the
        ' object is read-only after construction.
        Select Case m_Name
            ' Each Case compares m_Name with an AppConstants string, and the first match runs one
            ' Pos method. A name that differs in spelling or spacing from every constant reaches
            ' Case Else.
            Case AppConstants.Sun
                ' On the Sun path m_Dgam and the four lunar angle fields stay at their default
                ' zero. PosSonne never calls TermSin or TermCos, so those fields play no part
                ' here.
                PosSonne()
            Case AppConstants.Moon
                ' The Moon path alone calls TermSin and TermCos, and it sets m_Dgam, m_LM, m_LS,
                ' m_F and m_D before its first such call. It never reads or writes m_Mi or m_Mj.
                PosMond()
            Case AppConstants.Venus
                ' Venus, Mars, Jupiter and Saturn each set m_Mi once and then step m_Mj through
                ' several angles. They build most of their series with Term and add a few terms
                ' with direct Sin and Cos calls.
                PosVenus()
            Case AppConstants.Mars
                ' PosMars computes five angles. It holds MeanSunLon in m_Mi and uses the other
                ' four as m_Mj in turn.
                PosMars()
            Case AppConstants.Jupiter
                ' PosJupiter also adds terms on a three-angle argument a1 that Term cannot form,
                ' so those are written out with Cos and Sin.
                PosJupiter()
            Case AppConstants.Saturn
                ' PosSaturn recomputes Jupiter's three angles and adds NeptOrbLon, which no other
                ' method uses.
                PosSaturn()
            ' An unrecognised name raises no error. L, B and R stay zero, and Cartesian returns
            ' the zero vector.
            Case Else
                ' m_ET and m_Name are still stored here, so the object keeps the requested name
                ' and time even though L, B and R describe no body.
                m_L = 0
                m_B = 0
                m_R = 0
        End Select
    End Sub
    '******************************************************
    Public ReadOnly Property L As Double
        Get
            ' Returns the stored value. Nothing is computed on read, so repeated reads give
            ' identical results.
            Return m_L
        End Get
    End Property
    ''' <summary>
    ''' There is no setter, so the latitude fixed during construction is the only value B can ever
    ''' return.
    ''' </summary>
    Public ReadOnly Property B As Double
        Get
            ' This does not depend on m_Mi, m_Mj or any lunar working field. Those are only
            ' scratch values used while the position is being built.
            Return m_B
        End Get
    End Property

    ''' <summary>
    ''' Distance in whatever scale the chosen Pos method built it. No member rescales it afterwards.
    ''' </summary>
    Public ReadOnly Property R As Double
        Get
            ' For an unrecognised name this returns the zero left by Case Else.
            Return m_R
        End Get
    End Property

    ''' <summary>
    ''' Converts (R, B, L) to rectangular form: x = R cos B cos L, y = R cos B sin L, z = R sin B.
    ''' Example: B = π/2 gives about (0, 0, R) for any L, because cos B is near zero.
    ''' </summary>
    Public ReadOnly Property Cartesian As Vector3D
        Get
            ' The vector is recomputed on every read. L and B must be in radians. Example: R = 1,
            ' B = 0, L = π/2 gives about (0, 1, 0).
            Return New Vector3D(m_R * Math.Cos(m_B) * Math.Cos(m_L),
                                m_R * Math.Cos(m_B) * Math.Sin(m_L),
                                m_R * Math.Sin(m_B))
        End Get
    End Property
    '***********************************************
    Private Sub PosSonne()

        ' Each angle is in radians, formed as 2π times a Frac of a linear expression in ET.
        ' VenAnom, MarOrbLon, JupOrbLon and SatOrbLon are used only as m_Mj values.
        Dim VenAnom As Double, EarthAnom As Double, MarOrbLon As Double, JupOrbLon As Double, SatOrbLon As Double
        ' These three lunar angles appear only in the direct Sin and Cos terms after the four Term
        ' blocks. Term never sees them.
        Dim MeanLunEarthElong As Double, MoonAnom As Double, MoonArgLat As Double
        ' Longitude and latitude sums are in arcseconds, and the distance sum is in millionths of
        ' R. The first block assigns all three, and later blocks only add to them.
        Dim SunTermLongPeriodic As Double, SunTermLatPeriodic As Double, SunTermDistPeriodic As Double

        ' In 2π*Frac(a + b*ET), a is the angle in turns at ET = 0 and b is turns per unit of ET.
        ' The product with 2π gives radians.
        VenAnom = 2 * PI * MathUtils.Frac(0.1387306 + 162.5485917 * m_ET)
        ' EarthAnom has three roles: the fixed m_Mi for every Term block, the turn base of m_L,
        ' and a partner of MeanLunEarthElong in two lunar terms. Example: at ET = 0 it is
        ' 2π*0.9931266, about 6.2400 radians.
        EarthAnom = 2 * PI * MathUtils.Frac(0.9931266 + 99.9973604 * m_ET)
        ' MarOrbLon, JupOrbLon and SatOrbLon each serve only as m_Mj for their own block below.
        MarOrbLon = 2 * PI * MathUtils.Frac(0.054325 + 53.1666028 * m_ET)
        JupOrbLon = 2 * PI * MathUtils.Frac(0.055175 + 8.4293972 * m_ET)
        SatOrbLon = 2 * PI * MathUtils.Frac(0.88165 + 3.3938722 * m_ET)
        ' The rates of these lunar angles, over a thousand turns per unit of ET, are larger than
        ' any planetary rate in this method.
        MeanLunEarthElong = 2 * PI * MathUtils.Frac(0.8274 + 1236.8531 * m_ET)
        MoonAnom = 2 * PI * MathUtils.Frac(0.3749 + 1325.5524 * m_ET)
        MoonArgLat = 2 * PI * MathUtils.Frac(0.2591 + 1342.2278 * m_ET)

        ' m_Mi stays EarthAnom for all four blocks. Only m_Mj changes, to VenAnom, MarOrbLon,
        ' JupOrbLon and SatOrbLon in that order.
        m_Mi = EarthAnom
        ' The first block starts all three sums by plain assignment. Any block moved in front of
        ' it would have its result overwritten.
        m_Mj = VenAnom
        ' Terms with j = 0 depend on m_Mi alone and appear only in this first block. Repeating
        ' them in a later block would count them twice. The largest is 6892.76 arcseconds on
        ' Sin(EarthAnom), about 1.9147 degrees.
        SunTermLongPeriodic = Term(1, 0, 0, -0.22, 6892.76) + Term(1, 0, 1, -0.06, -17.35) + Term(1, 0, 2, -0.01, -0.05) + Term(2, 0, 0, 0, 71.98) + Term(2, 0, 1, 0, -0.36) + Term(3, 0, 0, 0, 1.04) + Term(0, -1, 0, 0.03, -0.07) + Term(1, -1, 0, 2.35, -4.23) + Term(1, -2, 0, -0.1, 0.06) + Term(2, -1, 0, -0.06, -0.03) + Term(2, -2, 0, -4.7, 2.9) + Term(3, -2, 0, 1.8, -1.74) + Term(3, -3, 0, -0.67, 0.03) + Term(4, -2, 0, 0.03, -0.03) + Term(4, -3, 0, 1.51, -0.4) + Term(4, -4, 0, -0.19, -0.09) + Term(5, -3, 0, 0.76, -0.68) + Term(5, -4, 0, -0.14, -0.04) + Term(5, -5, 0, -0.05, -0.07) + Term(6, -4, 0, 0.15, -0.04) + Term(6, -5, 0, -0.03, -0.03) + Term(6, -6, 0, 0, -0.04) + Term(7, -5, 0, -0.12, -0.03)
        ' This latitude sum has no j = 0 terms, so every latitude term in this block depends on
        ' VenAnom as well as EarthAnom.
        SunTermLatPeriodic = Term(0, -1, 0, 0.02, -0.02) + Term(1, -2, 0, 0.02, 0) + Term(2, -1, 0, 0.01, -0.09) + Term(2, -2, 0, 0.01, -0.01) + Term(3, -2, 0, 0.04, -0.06) + Term(3, -3, 0, 0.01, 0) + Term(4, -2, 0, 0.01, -0.01) + Term(4, -3, 0, 0.18, -0.1) + Term(5, -3, 0, 0.01, 0) + Term(5, -4, 0, -0.03, 0) + Term(6, -4, 0, 0.01, 0) + Term(6, -5, 0, -0.01, 0) + Term(7, -5, 0, -0.02, -0.01)
        ' The j = 0 terms with iET = 1 or 2 have amplitudes that grow with ET or ET squared.
        ' Example: at ET = 0, Term(1, 0, 1, 42.04, -0.15) returns 0 whatever EarthAnom is.
        SunTermDistPeriodic = Term(1, 0, 0, -16707.37, -0.54) + Term(1, 0, 1, 42.04, -0.15) + Term(1, 0, 2, 0.13, -0.02) + Term(2, 0, 0, -139.57, 0) + Term(2, 0, 1, 0.7, 0) + Term(3, 0, 0, -1.75, 0) + Term(0, -1, 0, -0.16, -0.07) + Term(1, -1, 0, -4.75, -2.64) + Term(1, -2, 0, 0.12, 0.2) + Term(2, -1, 0, 0.2, -0.01) + Term(2, -2, 0, 8.28, 13.42) + Term(3, -2, 0, -1.44, -1.57) + Term(3, -3, 0, 0.11, 2.43) + Term(4, -2, 0, 0.1, 0.09) + Term(4, -3, 0, -0.88, -3.36) + Term(4, -4, 0, -0.38, 0.77) + Term(5, -3, 0, 0.3, 0.37) + Term(5, -4, 0, -0.11, 0.43) + Term(5, -5, 0, -0.31, 0.21) + Term(6, -4, 0, -0.06, -0.21) + Term(6, -5, 0, -0.09, 0.09) + Term(6, -6, 0, -0.18, 0.02) + Term(7, -5, 0, -0.08, 0.31)

        '***************************************************
        m_Mj = MarOrbLon
        ' From here on each block adds to the sums. With m_Mj = MarOrbLon, Term(2, -4, ...) means
        ' 2*EarthAnom - 4*MarOrbLon.
        SunTermLongPeriodic = SunTermLongPeriodic + Term(1, -1, 0, -0.22, 0.17) + Term(1, -2, 0, -1.66, 0.62) + Term(2, -2, 0, 1.96, 0.57) + Term(2, -3, 0, 0.4, 0.15) + Term(2, -4, 0, 0.53, 0.26) + Term(3, -3, 0, 0.05, 0.12) + Term(3, -4, 0, -0.13, -0.48) + Term(3, -5, 0, -0.04, -0.2) + Term(4, -4, 0, 0, -0.03) + Term(4, -5, 0, 0.05, -0.07) + Term(4, -6, 0, -0.1, 0.11) + Term(5, -7, 0, -0.05, 0) + Term(5, -8, 0, 0.05, 0.01)
        ' Only two latitude terms depend on MarOrbLon.
        SunTermLatPeriodic = SunTermLatPeriodic + Term(2, -2, 0, 0, 0.01) + Term(3, -4, 0, 0.01, 0)
        ' The largest distance term here is Term(2, -2, 0, -1.32, 4.55). Its amplitude is about
        ' 4.74 millionths, or 4.74e-6 in R.
        SunTermDistPeriodic = SunTermDistPeriodic + Term(1, -1, 0, -0.21, -0.27) + Term(1, -2, 0, 0.16, 0.28) + Term(2, -2, 0, -1.32, 4.55) + Term(2, -3, 0, -0.17, 0.46) + Term(2, -4, 0, 0.09, -0.22) + Term(3, -3, 0, -0.35, 0.15) + Term(3, -4, 0, 1.06, -0.29) + Term(3, -5, 0, 0.2, -0.04) + Term(4, -4, 0, 0.1, 0.04) + Term(4, -5, 0, 0.2, 0.14) + Term(4, -6, 0, -0.23, -0.22) + Term(5, -7, 0, 0.01, -0.14) + Term(5, -8, 0, -0.02, 0.1)

        '***************************************************
        m_Mj = JupOrbLon
        ' This block includes i = -1 terms such as Term(-1, -1, ...), whose angle is -EarthAnom -
        ' JupOrbLon. Cos and Sin take the negative multiple directly.
        SunTermLongPeriodic = SunTermLongPeriodic + Term(-1, -1, 0, 0.01, 0.07) + Term(0, -1, 0, -0.31, 2.58) + Term(1, -1, 0, -7.21, -0.06) + Term(1, -2, 0, -0.54, -1.52) + Term(1, -3, 0, -0.03, -0.21) + Term(2, -1, 0, -0.16, 0.05) + Term(2, -2, 0, 0.14, -2.73) + Term(2, -3, 0, 0.07, -0.55) + Term(2, -4, 0, 0.02, -0.08) + Term(3, -2, 0, 0.01, -0.07) + Term(3, -3, 0, -0.16, -0.03) + Term(3, -4, 0, -0.04, -0.01)
        SunTermLatPeriodic = SunTermLatPeriodic + Term(-1, -1, 0, 0, -0.02) + Term(0, -1, 0, 0.02, 0) + Term(1, -1, 0, 0, -0.02) + Term(1, -2, 0, 0.01, -0.17) + Term(1, -3, 0, 0, -0.02) + Term(2, -1, 0, 0.01, 0) + Term(2, -3, 0, 0.01, 0)
        ' The largest distance term of this block is Term(1, -1, 0, 0.13, -16.27), about 16.27
        ' millionths of R.
        SunTermDistPeriodic = SunTermDistPeriodic + Term(-1, -1, 0, 0.18, -0.02) + Term(0, -1, 0, 0.52, 0.34) + Term(1, -1, 0, 0.13, -16.27) + Term(1, -2, 0, 3.09, -1.12) + Term(1, -3, 0, 0.38, -0.06) + Term(2, -1, 0, -0.18, -0.31) + Term(2, -2, 0, 9.23, 0.48) + Term(2, -3, 0, 1.83, 0.25) + Term(2, -4, 0, 0.25, 0.06) + Term(3, -2, 0, 0.16, 0.04) + Term(3, -3, 0, 0.08, -0.64) + Term(3, -4, 0, 0.03, -0.17)

        '***************************************************
        m_Mj = SatOrbLon
        ' The SatOrbLon block holds four longitude terms, one latitude term and four distance
        ' terms.
        SunTermLongPeriodic = SunTermLongPeriodic + Term(0, -1, 0, 0, 0.32) + Term(1, -1, 0, -0.08, -0.41) + Term(1, -2, 0, 0.04, 0.1) + Term(2, -2, 0, 0.04, 0.1)
        SunTermLatPeriodic += Term(1, -1, 0, 0, -0.01)
        ' After this line PosSonne no longer reads m_Mi or m_Mj. The remaining terms use local
        ' angles directly.
        SunTermDistPeriodic = SunTermDistPeriodic + Term(0, -1, 0, 0.01, 0) + Term(1, -1, 0, 0.97, -0.18) + Term(1, -2, 0, -0.23, 0.1) + Term(2, -2, 0, -0.35, 0.13)

        '***************************************************
        'Sun Periodic Terms
        '***************************************************
        SunTermLongPeriodic = SunTermLongPeriodic + 6.45 * Sin(MeanLunEarthElong) - 0.42 * Sin(MeanLunEarthElong - MoonAnom) + 0.18 * Sin(MeanLunEarthElong + MoonAnom) + 0.17 * Sin(MeanLunEarthElong - EarthAnom) - 0.06 * Sin(MeanLunEarthElong + EarthAnom)
        ' Term handles only m_Mi and m_Mj, so the lunar angles are written out with Sin and Cos
        ' directly. These terms are in arcseconds like the Term sums.
        SunTermLatPeriodic += 0.576 * Sin(MoonArgLat)
        ' The distance terms use Cos where the longitude terms use Sin, and they are in millionths
        ' of R. Example: with all three angles zero the five terms give 30.76 - 3.06 + 0.85 - 0.58
        ' + 0.57 = 28.54 millionths.
        SunTermDistPeriodic = SunTermDistPeriodic + 30.76 * Cos(MeanLunEarthElong) - 3.06 * Cos(MeanLunEarthElong - MoonAnom) + 0.85 * Cos(MeanLunEarthElong + MoonAnom) - 0.58 * Cos(MeanLunEarthElong + EarthAnom) + 0.57 * Cos(MeanLunEarthElong - EarthAnom)

        ' These four arguments are not passed through Frac. Sin is periodic, so only rounding
        ' differs.
        SunTermLongPeriodic = SunTermLongPeriodic + 6.4 * Sin(2 * PI * (0.6983 + 0.0561 * m_ET)) + 1.87 * Sin(2 * PI * (0.5764 + 0.4174 * m_ET)) + 0.27 * Sin(2 * PI * (0.4189 + 0.3306 * m_ET)) + 0.2 * Sin(2 * PI * (0.3581 + 2.4814 * m_ET))

        ' Longitude is built in turns: a constant, plus EarthAnom converted back to turns, plus
        ' the secular and periodic arcseconds divided by 1296000, the arcseconds in one turn.
        ' Example: 6892.76 arcseconds adds 0.005318 turn.
        m_L = (2 * PI * MathUtils.Frac(0.7859453 + EarthAnom / (2 * PI) + ((6191.2 + 1.1 * m_ET) * m_ET + SunTermLongPeriodic) / 1296000) Mod (2 * PI))
        ' This converts arcseconds to radians. One arcsecond is about 4.848e-6 radians.
        m_B = SunTermLatPeriodic / (180 / PI) / 3600
        ' The periodic sum is in millionths of R. Example: -16707.37 shifts R by -0.0167.
        m_R = 1.0001398 - 0.0000007 * m_ET + SunTermDistPeriodic * 0.000001

    End Sub
    '*******************************************************
    Private Sub PosMond()

        ' ET2 is ET squared, computed once for the quadratic parts of the five fundamental angles
        ' below.
        Dim ET2 As Double
        ' MoonS1 to MoonS7 are sines of linear arguments in ET. They are not used alone; they are
        ' weighted into the four corrections that follow.
        Dim MoonS1 As Double, MoonS2 As Double, MoonS3 As Double, MoonS4 As Double, MoonS5 As Double, MoonS6 As Double, MoonS7 As Double
        ' These corrections are in arcseconds. Each is later converted to radians and added to one
        ' fundamental angle.
        Dim MoonSSinE As Double, MoonSSinM As Double, MoonSSinMp As Double, MoonSSin2D As Double, MoonSCos2DM_MP As Double
        ' AM is the latitude argument and [AS] its amplitude factor. AS needs brackets because As
        ' is a VB keyword.
        Dim MeanLunEarthElong As Double, AM As Double, [AS] As Double
        ' The three Periodic sums and the two Somme sums are used differently. MoonSomme1 goes
        ' straight into the latitude, and MoonSomme2 is the parallax that sets R.
        Dim LunTermLongPeriodic As Double, LunTermLatPeriodic As Double, LunTermDistPeriodic As Double, MoonSomme1 As Double, MoonSomme2 As Double

        'Constantes
        MoonS1 = Sin(2 * PI * MathUtils.Frac(0.19833 + 0.05611 * m_ET))
        ' MoonS2 has a positive rate, like MoonS1. It enters every correction except MoonSSinMp.
        MoonS2 = Sin(2 * PI * MathUtils.Frac(0.27869 + 0.04508 * m_ET))
        ' MoonS3 to MoonS7 have negative rates, so their arguments decrease as ET grows. Sin takes
        ' the result either way.
        MoonS3 = Sin(2 * PI * MathUtils.Frac(0.16827 - 0.36903 * m_ET))
        ' The three m_Dgam arguments use the same rates as MoonS4, MoonS5 and MoonS7, with phases
        ' exactly 0.25 turn higher (0.59734 against 0.34734, and so on). So those m_Dgam terms are
        ' the cosines of the MoonS4, MoonS5 and MoonS7 arguments.
        MoonS4 = Sin(2 * PI * MathUtils.Frac(0.34734 - 5.37261 * m_ET))
        MoonS5 = Sin(2 * PI * MathUtils.Frac(0.10498 - 5.37899 * m_ET))
        MoonS6 = Sin(2 * PI * MathUtils.Frac(0.42681 - 0.41855 * m_ET))
        ' MoonS7 feeds only MoonSSin2D.
        MoonS7 = Sin(2 * PI * MathUtils.Frac(0.14943 - 5.37511 * m_ET))
        ' Example: with MoonS3 = 1 and the rest zero, MoonSSinE is 14.27 arcseconds. The same
        ' 14.27 weight appears in MoonSSinM and MoonSSin2D, so MoonS3 shifts three angles by equal
        ' amounts.
        MoonSSinE = 0.84 * MoonS1 + 0.31 * MoonS2 + 14.27 * MoonS3 + 7.26 * MoonS4 + 0.28 * MoonS5 + 0.24 * MoonS6
        ' This differs from MoonSSinE only in the weights on MoonS1, MoonS4, MoonS5 and MoonS6.
        ' The MoonS2 and MoonS3 weights are shared.
        MoonSSinM = 2.94 * MoonS1 + 0.31 * MoonS2 + 14.27 * MoonS3 + 9.34 * MoonS4 + 1.12 * MoonS5 + 0.83 * MoonS6
        ' Only MoonS1 and MoonS6 enter here, so its size is at most 6.4 + 1.89 = 8.29 arcseconds.
        MoonSSinMp = -6.4 * MoonS1 - 1.89 * MoonS6
        ' The largest weight is -88.7 on MoonS4. Example: MoonS4 = 1 with the rest zero gives
        ' -88.7 arcseconds, about -0.000430 radians added to m_F.
        MoonSSin2D = 0.21 * MoonS1 + 0.31 * MoonS2 + 14.27 * MoonS3 - 88.7 * MoonS4 - 15.3 * MoonS5 + 0.24 * MoonS6 - 1.86 * MoonS7
        ' The correction for m_D is the difference of the MoonSSinE and MoonSSinMp corrections.
        ' Changing a coefficient in either of those also shifts m_D.
        MoonSCos2DM_MP = MoonSSinE - MoonSSinMp

        ' m_Dgam must be set before the first TermSin or TermCos call, because their scale factor
        ' and [AS] both read it. The three amplitudes add up to about 3.94e-6, so 139.978*m_Dgam
        ' stays within about ±0.00055.
        m_Dgam = -0.000003332 * Sin(2 * PI * MathUtils.Frac(0.59734 - 5.37261 * m_ET)) - 0.000000539 * Sin(2 * PI * MathUtils.Frac(0.35498 - 5.37899 * m_ET)) - 0.000000064 * Sin(2 * PI * MathUtils.Frac(0.39943 - 5.37511 * m_ET))
        ' Neither ET2 nor m_Dgam depends on the other, so these two assignments may be in either
        ' order.
        ET2 = m_ET * m_ET
        ' Each angle is a polynomial in ET and ET2 measured in turns, plus a correction in
        ' arcseconds. The division by 3600 and by (180/PI) turns that correction into radians. It
        ' is added after Frac, so Frac does not wrap it.
        MeanLunEarthElong = 2 * PI * MathUtils.Frac(0.60643382 + 1336.85522467 * m_ET - 0.00000313 * ET2) + MoonSSinE / 3600 / (180 / PI)
        ' m_LM, m_LS, m_F and m_D are fields rather than locals because TermSin and TermCos read
        ' them. All four must be assigned before the series below are built.
        m_LM = 2 * PI * MathUtils.Frac(0.37489701 + 1325.55240982 * m_ET + 0.00002565 * ET2) + MoonSSinM / 3600 / (180 / PI)
        ' m_LS takes the MoonSSinMp correction, which has the smallest bound of the five, ±8.29
        ' arcseconds, or about ±4.02e-5 radians.
        m_LS = 2 * PI * MathUtils.Frac(0.99312619 + 99.99735956 * m_ET - 0.00000044 * ET2) + MoonSSinMp / 3600 / (180 / PI)
        ' m_F drives AM and, through r, the MoonSomme1 terms and the r = 2 series entries. Its
        ' correction, MoonSSin2D, has the largest bound: 0.21 + 0.31 + 14.27 + 88.7 + 15.3 + 0.24
        ' + 1.86 = 120.89 arcseconds.
        m_F = 2 * PI * MathUtils.Frac(0.25909118 + 1342.2278298 * m_ET - 0.00000892 * ET2) + MoonSSin2D / 3600 / (180 / PI)
        ' m_D is the s angle and has no EV factor, so its correction reaches the series only
        ' through the argument.
        m_D = 2 * PI * MathUtils.Frac(0.82736186 + 1236.85308708 * m_ET - 0.00000397 * ET2) + MoonSCos2DM_MP / 3600 / (180 / PI)

        '***************************************************
        'Moon's longitude
        '***************************************************
        LunTermLongPeriodic = TermSin(13.902, 0, 0, 0, 4) + TermSin(0.403, 0, 0, 0, 3) + TermSin(2369.912, 0, 0, 0, 2) + TermSin(-125.154, 0, 0, 0, 1) + TermSin(1.979, 1, 0, 0, 4) + TermSin(191.953, 1, 0, 0, 2) + TermSin(-8.466, 1, 0, 0, 1) + TermSin(22639.5, 1, 0, 0, 0) + TermSin(18.609, 1, 0, 0, -1) + TermSin(-4586.465, 1, 0, 0, -2) + TermSin(3.215, 1, 0, 0, -3) + TermSin(-38.428, 1, 0, 0, -4) + TermSin(-0.393, 1, 0, 0, -6) + TermSin(-0.289, 0, 1, 0, 4) + TermSin(-24.42, 0, 1, 0, 2) + TermSin(18.023, 0, 1, 0, 1) + TermSin(-668.146, 0, 1, 0, 0) + TermSin(0.56, 0, 1, 0, -1) + TermSin(-165.145, 0, 1, 0, -2) + TermSin(-1.877, 0, 1, 0, -4) + TermSin(0.213, 2, 0, 0, 4) + TermSin(14.387, 2, 0, 0, 2) + TermSin(-0.586, 2, 0, 0, 1) + TermSin(769.016, 2, 0, 0, 0) + TermSin(1.75, 2, 0, 0, -1) + TermSin(-211.656, 2, 0, 0, -2) + TermSin(1.225, 2, 0, 0, -3) + TermSin(-30.773, 2, 0, 0, -4) + TermSin(-0.57, 2, 0, 0, -6) + TermSin(-2.921, 1, 1, 0, 2) + TermSin(1.267, 1, 1, 0, 1) + TermSin(-109.673, 1, 1, 0, 0) + TermSin(-205.962, 1, 1, 0, -2) + TermSin(0.233, 1, 1, 0, -3) + TermSin(-4.391, 1, 1, 0, -4) + TermSin(0.283, 1, -1, 0, 4) + TermSin(14.577, 1, -1, 0, 2) + TermSin(147.687, 1, -1, 0, 0) + TermSin(-1.089, 1, -1, 0, -1) + TermSin(28.475, 1, -1, 0, -2) + TermSin(-0.276, 1, -1, 0, -3) + TermSin(0.636, 1, -1, 0, -4) + TermSin(-0.189, 0, 2, 0, 2) + TermSin(-7.486, 0, 2, 0, 0) + TermSin(-8.096, 0, 2, 0, -2) + TermSin(-5.741, 0, 0, 2, 2) + TermSin(0.255, 0, 0, 2, 1) + TermSin(-411.608, 0, 0, 2, 0) + TermSin(0.584, 0, 0, 2, -1) + TermSin(-55.173, 0, 0, 2, -2) + TermSin(0.254, 0, 0, 2, -3) + TermSin(0.025, 0, 0, 2, -4) + TermSin(1.06, 3, 0, 0, 2) + TermSin(36.124, 3, 0, 0, 0) + TermSin(-13.193, 3, 0, 0, -2) + TermSin(-1.187, 3, 0, 0, -4) + TermSin(-0.293, 3, 0, 0, -6) + TermSin(-0.29, 2, 1, 0, 2) + TermSin(-7.649, 2, 1, 0, 0) + TermSin(-8.627, 2, 1, 0, -2) + TermSin(-2.74, 2, 1, 0, -4) + TermSin(1.181, 2, -1, 0, 2) + TermSin(9.703, 2, -1, 0, 0) + TermSin(-0.352, 2, -1, 0, -1) + TermSin(-2.494, 2, -1, 0, -2) + TermSin(0.36, 2, -1, 0, -4) + TermSin(-1.167, 1, 2, 0, 0) + TermSin(-7.412, 1, 2, 0, -2) + TermSin(-0.311, 1, 2, 0, -4) + TermSin(0.757, 1, -2, 0, 2) + TermSin(2.58, 1, -2, 0, 0) + TermSin(2.533, 1, -2, 0, -2) + TermSin(-0.344, 0, 3, 0, -2) + TermSin(-0.992, 1, 0, 2, 2) + TermSin(-45.099, 1, 0, 2, 0) + TermSin(-0.179, 1, 0, 2, -2) + TermSin(-0.301, 1, 0, 2, -4) + TermSin(-6.382, 1, 0, -2, 2) + TermSin(39.528, 1, 0, -2, 0) + TermSin(9.366, 1, 0, -2, -2) + TermSin(0.202, 1, 0, -2, -4) + TermSin(0.415, 0, 1, 2, 0) + TermSin(-2.152, 0, 1, 2, -2) + TermSin(-1.44, 0, 1, -2, 2) + TermSin(0.384, 0, 1, -2, -2) + TermSin(1.938, 4, 0, 0, 0) + TermSin(-0.952, 4, 0, 0, -2) + TermSin(-0.551, 3, 1, 0, 0) + TermSin(-0.482, 3, 1, 0, -2) + TermSin(0.681, 3, -1, 0, 0) + TermSin(-0.297, 2, 2, 0, -2) + TermSin(0.254, 2, -2, 0, -2) + TermSin(-0.25, 1, 3, 0, -2) + TermSin(-3.996, 2, 0, 2, 0) + TermSin(0.557, 2, 0, 2, -2) + TermSin(-0.459, 2, 0, -2, 2) + TermSin(-1.298, 2, 0, -2, 0) + TermSin(0.538, 2, 0, -2, -2) + TermSin(0.263, 1, 1, 2, 0) + TermSin(0.426, 1, 1, -2, -2) + TermSin(-0.304, 1, -1, 2, 0) + TermSin(-0.372, 1, -1, -2, 2) + TermSin(0.418, 0, 0, 4, 0) + TermSin(-0.33, 3, 0, 2, 0)

        ' These eleven terms do not go through TermSin, so they get no EV scale and depend only on
        ' ET. Their amplitudes add up to 5.42, so together they move the longitude by at most 5.42
        ' arcseconds.
        LunTermLongPeriodic = LunTermLongPeriodic + 0.82 * Sin(2 * PI * MathUtils.Frac(0.7736 - 62.5512 * m_ET)) + 0.31 * Sin(2 * PI * MathUtils.Frac(0.0466 - 125.1025 * m_ET)) + 0.35 * Sin(2 * PI * MathUtils.Frac(0.5785 - 25.1042 * m_ET)) + 0.66 * Sin(2 * PI * MathUtils.Frac(0.4591 + 1335.8075 * m_ET)) + 0.64 * Sin(2 * PI * MathUtils.Frac(0.313 - 91.568 * m_ET)) + 1.14 * Sin(2 * PI * MathUtils.Frac(0.148 + 1331.2898 * m_ET)) + 0.21 * Sin(2 * PI * MathUtils.Frac(0.5918 + 1056.5859 * m_ET)) + 0.44 * Sin(2 * PI * MathUtils.Frac(0.5784 + 1322.8595 * m_ET)) + 0.24 * Sin(2 * PI * MathUtils.Frac(0.2275 - 5.7374 * m_ET)) + 0.28 * Sin(2 * PI * MathUtils.Frac(0.2965 + 2.6929 * m_ET)) + 0.33 * Sin(2 * PI * MathUtils.Frac(0.3132 + 6.3368 * m_ET))

        '***************************************************
        'Moon's latitude
        '***************************************************
        LunTermLatPeriodic = TermSin(14.06, 0, 0, 0, 4) + TermSin(-4.01, 0, 0, 0, 3) + TermSin(2373.36, 0, 0, 0, 2) + TermSin(-112.79, 0, 0, 0, 1) + TermSin(6.98, 1, 0, 0, 4) + TermSin(192.72, 1, 0, 0, 2) + TermSin(-13.51, 1, 0, 0, 1) + TermSin(22609.07, 1, 0, 0, 0) + TermSin(3.59, 1, 0, 0, -1) + TermSin(-4578.13, 1, 0, 0, -2) + TermSin(5.44, 1, 0, 0, -3) + TermSin(-38.64, 1, 0, 0, -4) + TermSin(-1.43, 1, 0, 0, -6) + TermSin(-1.59, 0, 1, 0, 4) + TermSin(-25.1, 0, 1, 0, 2) + TermSin(17.93, 0, 1, 0, 1) + TermSin(-126.98, 0, 1, 0, 0) + TermSin(0.32, 0, 1, 0, -1) + TermSin(-165.06, 0, 1, 0, -2) + TermSin(-6.46, 0, 1, 0, -4) + TermSin(1.02, 2, 0, 0, 4) + TermSin(14.78, 2, 0, 0, 2) + TermSin(-1.2, 2, 0, 0, 1) + TermSin(767.96, 2, 0, 0, 0) + TermSin(2.01, 2, 0, 0, -1) + TermSin(-152.53, 2, 0, 0, -2) + TermSin(0.91, 2, 0, 0, -3) + TermSin(-34.07, 2, 0, 0, -4) + TermSin(-1.4, 2, 0, 0, -6) + TermSin(-11.75, 1, 1, 0, 2) + TermSin(1.52, 1, 1, 0, 1) + TermSin(-115.18, 1, 1, 0, 0) + TermSin(-182.36, 1, 1, 0, -2) + TermSin(0.36, 1, 1, 0, -3) + TermSin(-9.66, 1, 1, 0, -4) + TermSin(1.53, 1, -1, 0, 4) + TermSin(31.7, 1, -1, 0, 2) + TermSin(138.76, 1, -1, 0, 0) + TermSin(0.55, 1, -1, 0, -1) + TermSin(23.59, 1, -1, 0, -2) + TermSin(-0.38, 1, -1, 0, -3) + TermSin(2.27, 1, -1, 0, -4) + TermSin(-1.68, 0, 2, 0, 2) + TermSin(-0.66, 0, 2, 0, 0) + TermSin(-16.35, 0, 2, 0, -2) + TermSin(-0.04, 0, 0, 2, 2) + TermSin(-0.2, 0, 0, 2, 0) + TermSin(0.84, 0, 0, 2, -1) + TermSin(-52.14, 0, 0, 2, -2) + TermSin(0.25, 0, 0, 2, -3) + TermSin(-1.67, 0, 0, 2, -4) + TermSin(2.96, 3, 0, 0, 2) + TermSin(50.64, 3, 0, 0, 0) + TermSin(-16.4, 3, 0, 0, -2) + TermSin(-0.74, 3, 0, 0, -4) + TermSin(-0.31, 3, 0, 0, -6) + TermSin(-1.45, 2, 1, 0, 2) + TermSin(-10.56, 2, 1, 0, 0) + TermSin(-7.59, 2, 1, 0, -2) + TermSin(-2.54, 2, 1, 0, -4) + TermSin(3.32, 2, -1, 0, 2) + TermSin(11.67, 2, -1, 0, 0) + TermSin(-0.37, 2, -1, 0, -1) + TermSin(-1.17, 2, -1, 0, -2) + TermSin(0.2, 2, -1, 0, -4) + TermSin(-1.25, 1, 2, 0, 0) + TermSin(-6.12, 1, 2, 0, -2) + TermSin(-0.65, 1, 2, 0, -4) + TermSin(1.82, 1, -2, 0, 2) + TermSin(2.32, 1, -2, 0, 0) + TermSin(2.4, 1, -2, 0, -2) + TermSin(-0.57, 0, 3, 0, -2) + TermSin(-0.02, 1, 0, 2, 2) + TermSin(-0.02, 1, 0, 2, 0) + TermSin(-9.52, 1, 0, 2, -2) + TermSin(-0.33, 1, 0, 2, -4) + TermSin(-3.37, 1, 0, -2, 2) + TermSin(85.13, 1, 0, -2, 0) + TermSin(0.71, 1, 0, -2, -2) + TermSin(0.02, 1, 0, -2, -4) + TermSin(0.1, 0, 1, 2, 0) + TermSin(-2.26, 0, 1, 2, -2) + TermSin(-1.3, 0, 1, -2, 2) + TermSin(-0.04, 0, 1, -2, -2) + TermSin(3.6, 4, 0, 0, 0) + TermSin(-1.58, 4, 0, 0, -2) + TermSin(-0.94, 3, 1, 0, 0) + TermSin(-0.57, 3, 1, 0, -2) + TermSin(0.96, 3, -1, 0, 0) + TermSin(-0.27, 2, 2, 0, -2) + TermSin(0.21, 2, -2, 0, -2) + TermSin(-0.22, 1, 3, 0, -2) + TermSin(-0.75, 2, 0, 2, -2) + TermSin(-0.38, 2, 0, -2, 2) + TermSin(0.74, 2, 0, -2, 0) + TermSin(1.14, 2, 0, -2, -2) + TermSin(0.02, 1, 1, 2, 0) + TermSin(0.07, 1, 1, -2, -2) + TermSin(0.03, 1, -1, 2, 0) + TermSin(-0.19, 1, -1, -2, 2) + TermSin(-0.04, 3, 0, 2, 0)

        ' Despite its name, this sum is added to the latitude amplitude. It does not enter the
        ' distance.
        LunTermDistPeriodic = TermCos(-0.001, 0, 0, 0, 4) + TermCos(0.394, 0, 0, 0, 3) + TermCos(0.601, 0, 0, 0, 2) + TermCos(-0.725, 0, 0, 0, 1) + TermCos(-0.445, 1, 0, 0, 4) + TermCos(0.029, 1, 0, 0, 2) + TermCos(0.455, 1, 0, 0, 1) + TermCos(0.079, 1, 0, 0, 0) + TermCos(-0.094, 1, 0, 0, -1) + TermCos(-0.077, 1, 0, 0, -2) + TermCos(0.192, 1, 0, 0, -3) + TermCos(0.001, 1, 0, 0, -4) + TermCos(-0.092, 1, 0, 0, -6) + TermCos(0.123, 0, 1, 0, 4) + TermCos(0.04, 0, 1, 0, 2) + TermCos(0.007, 0, 1, 0, 1) + TermCos(-1.302, 0, 1, 0, 0) + TermCos(-0.001, 0, 1, 0, -1) + TermCos(0.054, 0, 1, 0, -2) + TermCos(-0.416, 0, 1, 0, -4) + TermCos(-0.074, 2, 0, 0, 4) + TermCos(-0.017, 2, 0, 0, 2) + TermCos(0.054, 2, 0, 0, 1) + TermCos(0.107, 2, 0, 0, 0) + TermCos(-0.018, 2, 0, 0, -1) + TermCos(5.679, 2, 0, 0, -2) + TermCos(-0.03, 2, 0, 0, -3) + TermCos(-0.308, 2, 0, 0, -4) + TermCos(-0.074, 2, 0, 0, -6) + TermCos(0.787, 1, 1, 0, 2) + TermCos(-0.022, 1, 1, 0, 1) + TermCos(0.461, 1, 1, 0, 0) + TermCos(2.056, 1, 1, 0, -2) + TermCos(0.012, 1, 1, 0, -3) + TermCos(-0.471, 1, 1, 0, -4) + TermCos(-0.111, 1, -1, 0, 4) + TermCos(-1.54, 1, -1, 0, 2) + TermCos(0.679, 1, -1, 0, 0) + TermCos(0.021, 1, -1, 0, -1) + TermCos(-0.443, 1, -1, 0, -2) + TermCos(-0.006, 1, -1, 0, -3) + TermCos(0.146, 1, -1, 0, -4) + TermCos(0.131, 0, 2, 0, 2) + TermCos(-0.037, 0, 2, 0, 0) + TermCos(-0.74, 0, 2, 0, -2) + TermCos(-0.166, 3, 0, 0, 2) + TermCos(-1.3, 3, 0, 0, 0) + TermCos(0.258, 3, 0, 0, -2) + TermCos(0.042, 3, 0, 0, -4) + TermCos(-0.002, 3, 0, 0, -6) + TermCos(0.116, 2, 1, 0, 2) + TermCos(0.259, 2, 1, 0, 0) + TermCos(0.078, 2, 1, 0, -2) + TermCos(0.022, 2, 1, 0, -4) + TermCos(-0.212, 2, -1, 0, 2) + TermCos(-0.151, 2, -1, 0, 0) + TermCos(0.001, 2, -1, 0, -1) + TermCos(-0.003, 2, -1, 0, -2) + TermCos(-0.012, 2, -1, 0, -4) + TermCos(0.008, 1, 2, 0, 0) + TermCos(0.117, 1, 2, 0, -2) + TermCos(-0.032, 1, 2, 0, -4) + TermCos(-0.105, 1, -2, 0, 2) + TermCos(0.027, 1, -2, 0, 0) + TermCos(-0.014, 1, -2, 0, -2) + TermCos(-0.025, 0, 3, 0, -2) + TermCos(-0.145, 4, 0, 0, 0) + TermCos(0.052, 4, 0, 0, -2) + TermCos(0.032, 3, 1, 0, 0) + TermCos(0.005, 3, 1, 0, -2) + TermCos(-0.026, 3, -1, 0, 0) + TermCos(0.002, 2, 2, 0, -2) + TermCos(-0.003, 2, -2, 0, -2) + TermCos(0.004, 1, 3, 0, -2)

        ' MoonSomme1 is in arcseconds and is added straight into the latitude numerator, outside
        ' the [AS] scaling.
        MoonSomme1 = TermSin(-526.069, 0, 0, 1, -2) + TermSin(-3.352, 0, 0, 1, -4) + TermSin(44.297, 1, 0, 1, -2) + TermSin(-6, 1, 0, 1, -4) + TermSin(20.599, -1, 0, 1, 0) + TermSin(-30.598, -1, 0, 1, -2) + TermSin(-24.649, -2, 0, 1, 0) + TermSin(-2, -2, 0, 1, -2) + TermSin(-22.571, 0, 1, 1, -2) + TermSin(10.985, 0, -1, 1, -2)

        '***************************************************
        'Moon's parallax
        '***************************************************
        MoonSomme2 = 3422.7 + TermCos(0.2607, 0, 0, 0, 4) + TermCos(0.0023, 0, 0, 0, 3) + TermCos(28.2333, 0, 0, 0, 2) + TermCos(-0.9781, 0, 0, 0, 1) + TermCos(0.0433, 1, 0, 0, 4) + TermCos(3.0861, 1, 0, 0, 2) + TermCos(-0.1093, 1, 0, 0, 1) + TermCos(186.5398, 1, 0, 0, 0) + TermCos(0.0118, 1, 0, 0, -1) + TermCos(34.3117, 1, 0, 0, -2) + TermCos(-0.0386, 1, 0, 0, -3) + TermCos(0.6008, 1, 0, 0, -4) + TermCos(0.0086, 1, 0, 0, -6) + TermCos(-0.0053, 0, 1, 0, 4) + TermCos(-0.3, 0, 1, 0, 2) + TermCos(0.1494, 0, 1, 0, 1) + TermCos(-0.3997, 0, 1, 0, 0) + TermCos(-0.0037, 0, 1, 0, -1) + TermCos(1.9178, 0, 1, 0, -2) + TermCos(0.0339, 0, 1, 0, -4) + TermCos(0.0054, 2, 0, 0, 4) + TermCos(0.2833, 2, 0, 0, 2) + TermCos(-0.01, 2, 0, 0, 1) + TermCos(10.1657, 2, 0, 0, 0) + TermCos(0.0155, 2, 0, 0, -1) + TermCos(-0.3039, 2, 0, 0, -2) + TermCos(-0.0088, 2, 0, 0, -3) + TermCos(0.3722, 2, 0, 0, -4) + TermCos(0.0109, 2, 0, 0, -6) + TermCos(-0.0484, 1, 1, 0, 2) + TermCos(0.0164, 1, 1, 0, 1) + TermCos(-0.949, 1, 1, 0, 0) + TermCos(1.4437, 1, 1, 0, -2) + TermCos(-0.0025, 1, 1, 0, -3) + TermCos(0.0673, 1, 1, 0, -4) + TermCos(0.006, 1, -1, 0, 4) + TermCos(0.2302, 1, -1, 0, 2) + TermCos(1.1528, 1, -1, 0, 0) + TermCos(-0.2257, 1, -1, 0, -2) + TermCos(-0.0036, 1, -1, 0, -3) + TermCos(-0.0102, 1, -1, 0, -4) + TermCos(-0.0028, 0, 2, 0, 2) + TermCos(-0.0086, 0, 2, 0, 0) + TermCos(0.0918, 0, 2, 0, -2) + TermCos(-0.0009, 0, 0, 2, 2) + TermCos(-0.0124, 0, 0, 2, 0) + TermCos(0.0071, 0, 0, 2, -1) + TermCos(-0.1052, 0, 0, 2, -2) + TermCos(-0.0017, 0, 0, 2, -3) + TermCos(0.0031, 0, 0, 2, -4) + TermCos(0.0243, 3, 0, 0, 2) + TermCos(0.6215, 3, 0, 0, 0) + TermCos(-0.1187, 3, 0, 0, -2) + TermCos(0.0074, 3, 0, 0, -4) + TermCos(0.0046, 3, 0, 0, -6) + TermCos(-0.0051, 2, 1, 0, 2) + TermCos(-0.1038, 2, 1, 0, 0) + TermCos(-0.0192, 2, 1, 0, -2) + TermCos(0.0324, 2, 1, 0, -4) + TermCos(0.0213, 2, -1, 0, 2) + TermCos(0.1268, 2, -1, 0, 0) + TermCos(-0.0028, 2, -1, 0, -1) + TermCos(-0.0017, 2, -1, 0, -2) + TermCos(-0.0043, 2, -1, 0, -4) + TermCos(-0.0106, 1, 2, 0, 0) + TermCos(0.0484, 1, 2, 0, -2) + TermCos(0.0044, 1, 2, 0, -4) + TermCos(0.0112, 1, -2, 0, 2) + TermCos(0.0196, 1, -2, 0, 0) + TermCos(-0.0212, 1, -2, 0, -2) + TermCos(0.0036, 0, 3, 0, -2) + TermCos(-0.001, 1, 0, 2, 0) + TermCos(-0.0833, 1, 0, 2, -2) + TermCos(0.0014, 1, 0, 2, -4) + TermCos(-0.0481, 1, 0, -2, 2) + TermCos(-0.7136, 1, 0, -2, 0) + TermCos(-0.0112, 1, 0, -2, -2) + TermCos(0.0013, 0, 1, 2, 0) + TermCos(-0.0066, 0, 1, 2, -2) + TermCos(0.0014, 0, 1, -2, 2) + TermCos(0.0401, 4, 0, 0, 0) + TermCos(-0.013, 4, 0, 0, -2) + TermCos(-0.0097, 3, 1, 0, 0) + TermCos(-0.0045, 3, 1, 0, -2) + TermCos(0.0115, 3, -1, 0, 0) + TermCos(-0.0009, 2, 2, 0, -2) + TermCos(0.0014, 1, 3, 0, -2) + TermCos(0.0004, 2, 0, 2, 0) + TermCos(-0.009, 2, 0, 2, -2) + TermCos(-0.0053, 2, 0, -2, 2) + TermCos(0.0004, 2, 0, -2, 0) + TermCos(-0.0141, 2, 0, -2, -2) + TermCos(-0.0006, 1, 1, -2, -2) + TermCos(0.0003, 1, -1, 2, 0) + TermCos(-0.0027, 1, -1, -2, 2)

        ' The longitude sum is in arcseconds. Example: 22639.5 arcseconds is 6.28875 degrees, or
        ' 0.10976 radians. VB Mod keeps the sign of its left operand, so a sum just below zero
        ' stays negative instead of wrapping to near 2π.
        m_L = (MeanLunEarthElong + LunTermLongPeriodic / 3600 / (180 / PI)) Mod (2 * PI)

        ' LunTermLatPeriodic is added to m_F to form the argument AM. It is not itself the
        ' latitude.
        AM = m_F + LunTermLatPeriodic / 3600 / (180 / PI)
        ' [AS] repeats the r base of EV. With m_Dgam = 0 it is 1.000002708, which changes the
        ' 18519.7 amplitude by only about 0.05 arcsecond.
        [AS] = 1.000002708 + 139.978 * m_Dgam
        ' The Sin(AM) amplitude is 18519.7 arcseconds plus LunTermDistPeriodic, scaled by [AS].
        ' The -6.24*Sin(3*AM) term and MoonSomme1 are not scaled. None of these sums reaches m_R.
        ' Example: AM = π/2, [AS] = 1 and all sums zero give 18519.7 + 6.24 = 18525.94 arcseconds,
        ' about 5.146 degrees.
        m_B = ([AS] * (18519.699999999997 + LunTermDistPeriodic) * Sin(AM) - 6.24 * Sin(3 * AM) + MoonSomme1) / 3600 / (180 / PI)
        ' m_R is inversely proportional to MoonSomme2, so doubling the sum halves the distance.
        ' Example: with only the 3422.7 base, m_R = 1315585192.5224364 / (3422.7 * 0.999953253) /
        ' 149597870.0, about 0.00257. A zero sum gives an infinite Double, not an exception.
        m_R = 1315585192.5224364 / (MoonSomme2 * 0.999953253) / AU

    End Sub

    '*******************************************************
    '  Planetes
    '*******************************************************
    Private Sub PosVenus()
        ' These locals are specific to Venus even where names repeat elsewhere. For example, this
        ' EarthAnom uses 0.0556297 + 53.1674631*ET, while the one in PosSonne uses 0.9931266 +
        ' 99.9973604*ET.
        Dim TE As Double, MeanEarthLon As Double, MeanSunLon As Double, EarthAnom As Double, MarOrbLon As Double, VenAnom As Double
        ' Longitude and latitude sums are in arcseconds, and the distance sum is in millionths of
        ' R. The TE block assigns them, and later blocks add to them.
        Dim VenusTermLongPeriodic As Double, VenusTermLatPeriodic As Double, VenusTermDistPeriodic As Double

        ' TE serves only as m_Mj in the first block. Its rate of 415.2018375 turns per unit of ET
        ' is the highest of the six angles here.
        TE = 2 * PI * MathUtils.Frac(0.4861431 + 415.2018375 * m_ET)
        ' MeanEarthLon is both the fixed m_Mi and the turn base of m_L.
        MeanEarthLon = 2 * PI * MathUtils.Frac(0.1400197 + 162.5494552 * m_ET)
        ' MeanSunLon, EarthAnom, MarOrbLon and VenAnom become m_Mj in that order, one block each.
        MeanSunLon = 2 * PI * MathUtils.Frac(0.9944153 + 99.9982208 * m_ET)
        EarthAnom = 2 * PI * MathUtils.Frac(0.0556297 + 53.1674631 * m_ET)
        MarOrbLon = 2 * PI * MathUtils.Frac(0.0567028 + 8.4305083 * m_ET)
        VenAnom = 2 * PI * MathUtils.Frac(0.8830539 + 3.3947206 * m_ET)

        ' m_Mi stays MeanEarthLon. m_Mj runs through TE, MeanSunLon, EarthAnom, MarOrbLon and
        ' VenAnom. The j = 0 terms sit in the MeanSunLon block, not in this first one.
        m_Mi = MeanEarthLon
        ' m_Mi and m_Mj are instance fields, so the values set here affect only this object's
        ' sums.
        m_Mj = TE

        ' The TE block has three longitude, two latitude and four distance terms.
        VenusTermLongPeriodic = Term(2, -1, 0, 0.25, -0.09) + Term(4, -2, 0, -0.07, -0.08) + Term(5, -2, 0, -0.35, 0.08)
        VenusTermLatPeriodic = Term(1, -1, 0, 0.01, 0) + Term(4, -2, 0, -0.01, -0.01)
        VenusTermDistPeriodic = Term(1, -1, 0, 0.06, -0.09) + Term(2, -1, 0, -0.09, -0.27) + Term(4, -2, 0, -0.14, 0.14) + Term(5, -2, 0, 0.02, 0.09)

        '**************************************************************************
        m_Mj = MeanSunLon
        ' The j = 0 terms here depend on MeanEarthLon alone, even though m_Mj is MeanSunLon. The
        ' largest, Term(1, 0, 0, 2.37, 2793.23), is about 2793 arcseconds, or 0.776 degree.
        VenusTermLongPeriodic = VenusTermLongPeriodic + Term(1, 0, 0, 2.37, 2793.23) + Term(1, 0, 1, 0.1, -19.65) + Term(1, 0, 2, 0.06, 0.04) + Term(2, 0, 0, -170.42, 73.13) + Term(2, 0, 1, 0.93, 2.91) + Term(3, 0, 0, -2.31, 0.9) + Term(1, -1, 0, -2.38, -4.27) + Term(1, -2, 0, 0.09, 0) + Term(2, -2, 0, -9.57, -5.93) + Term(2, -3, 0, -2.47, -2.4) + Term(3, -2, 0, -0.09, -0.05) + Term(3, -3, 0, 7.12, 0.32) + Term(3, -4, 0, -0.65, -0.17) + Term(3, -5, 0, -1.08, -0.95) + Term(4, -3, 0, 0.06, 0) + Term(4, -4, 0, 0.93, -0.46) + Term(4, -5, 0, -1.53, 0.38) + Term(4, -6, 0, -0.17, -0.05) + Term(5, -5, 0, 0.18, -0.28) + Term(5, -6, 0, 0.15, -0.14) + Term(5, -7, 0, -0.08, 0.02) + Term(5, -8, 0, -0.23, 0) + Term(6, -6, 0, 0.01, -0.14) + Term(6, -7, 0, 0.02, -0.05) + Term(6, -8, 0, 0.1, -0.1) + Term(7, -7, 0, -0.03, -0.06) + Term(8, -8, 0, -0.03, -0.02)
        ' The largest latitude term, Term(1, 0, 0, 9995.27, 7027.22), has amplitude sqrt(9995.27²
        ' + 7027.22²), about 12218 arcseconds or 3.39 degrees.
        VenusTermLatPeriodic = VenusTermLatPeriodic + Term(1, 0, 0, 9995.27, 7027.22) + Term(1, 0, 1, 64.95, -86.1) + Term(1, 0, 2, -0.55, -0.07) + Term(2, 0, 0, 67.71, 47.56) + Term(2, 0, 1, -0.03, -0.92) + Term(3, 0, 0, 0.04, 2.09) + Term(1, -2, 0, -0.02, -0.25) + Term(2, -2, 0, -0.01, -0.01) + Term(2, -3, 0, 0.16, 0.24) + Term(3, -2, 0, -0.28, 0.12) + Term(3, -3, 0, -0.07, 0.01) + Term(3, -4, 0, 0.1, 0.05) + Term(3, -5, 0, -0.03, -0.03) + Term(4, -3, 0, 0.14, -0.18) + Term(4, -4, 0, -0.01, 0.01) + Term(4, -5, 0, 0.27, 0) + Term(4, -6, 0, 0.02, 0) + Term(5, -5, 0, -0.02, 0.04) + Term(5, -6, 0, -0.04, 0.03) + Term(5, -7, 0, 0.01, 0) + Term(6, -6, 0, 0, -0.01) + Term(6, -7, 0, -0.01, 0.01) + Term(6, -8, 0, -0.02, 0.02)
        ' Example: with MeanEarthLon = 0, the iET = 1 term Term(1, 0, 1, 34.4, 0.22) adds 34.4*ET
        ' millionths to the distance sum.
        VenusTermDistPeriodic = VenusTermDistPeriodic + Term(1, 0, 0, -4899.07, 0.11) + Term(1, 0, 1, 34.4, 0.22) + Term(1, 0, 2, -0.07, 0.11) + Term(2, 0, 0, -16.59, 0) + Term(2, 0, 1, 0.23, 0) + Term(3, 0, 0, -0.08, 0) + Term(1, -1, 0, 3.27, -1.82) + Term(1, -2, 0, -0.08, 0.05) + Term(2, -2, 0, 8.57, -13.83) + Term(2, -3, 0, 0.83, -0.95) + Term(3, -2, 0, 0.08, -0.13) + Term(3, -3, 0, -0.62, 13.76) + Term(3, -4, 0, 0.18, -0.73) + Term(3, -5, 0, -0.17, 0.22) + Term(4, -3, 0, -0.01, 0.08) + Term(4, -4, 0, 1.06, 2.13) + Term(4, -5, 0, -0.64, -2.54) + Term(4, -6, 0, 0.03, -0.11) + Term(5, -5, 0, 0.71, 0.47) + Term(5, -6, 0, 0.3, 0.31) + Term(5, -7, 0, -0.03, -0.11) + Term(5, -8, 0, 0.01, -0.04) + Term(6, -6, 0, 0.39, 0.04) + Term(6, -7, 0, 0.12, 0.04) + Term(6, -8, 0, 0.19, 0.19) + Term(7, -7, 0, 0.18, -0.08) + Term(8, -8, 0, 0.06, -0.08)

        '**************************************************************************
        m_Mj = EarthAnom
        ' The EarthAnom block has three longitude, two latitude and three distance terms.
        VenusTermLongPeriodic = VenusTermLongPeriodic + Term(1, -3, 0, -0.65, 1.02) + Term(2, -2, 0, -0.05, 0.04) + Term(2, -3, 0, -0.5, 0.45)
        VenusTermLatPeriodic = VenusTermLatPeriodic + Term(1, -3, 0, -0.02, 0) + Term(2, -3, 0, 0.01, 0.03)
        VenusTermDistPeriodic = VenusTermDistPeriodic + Term(1, -3, 0, -0.04, -0.02) + Term(2, -2, 0, -0.09, -0.1) + Term(2, -3, 0, -0.79, -0.89)

        '**************************************************************************
        m_Mj = MarOrbLon
        ' In Term(0, -1, ...) the m_Mi angle drops out, so that term depends on MarOrbLon alone.
        VenusTermLongPeriodic = VenusTermLongPeriodic + Term(0, -1, 0, -0.05, 1.56) + Term(1, -1, 0, -2.62, 1.4) + Term(1, -2, 0, -0.47, -0.08) + Term(2, -2, 0, -0.73, -0.51) + Term(2, -3, 0, -0.14, -0.1) + Term(3, -3, 0, -0.01, 0.04)
        VenusTermLatPeriodic = VenusTermLatPeriodic + Term(0, -1, 0, -0.08, -0.04) + Term(1, -1, 0, 0.02, 0.03) + Term(1, -2, 0, 0.04, -0.18) + Term(2, -2, 0, -0.01, 0.01)
        VenusTermDistPeriodic = VenusTermDistPeriodic + Term(0, -1, 0, 0.16, 0.04) + Term(1, -1, 0, -2.35, -4.4) + Term(1, -2, 0, 0.12, -0.76) + Term(2, -2, 0, 1.27, -1.82) + Term(2, -3, 0, 0.25, -0.34) + Term(3, -3, 0, -0.11, -0.02)

        '**************************************************************************
        m_Mj = VenAnom
        ' After this block m_Mi and m_Mj still hold MeanEarthLon and VenAnom. Nothing later in
        ' this object reads them.
        VenusTermLongPeriodic = VenusTermLongPeriodic + Term(0, -1, 0, 0, 0.21) + Term(1, -1, 0, -0.11, -0.14)
        VenusTermLatPeriodic = VenusTermLatPeriodic + Term(0, -1, 0, 0, -0.01) + Term(1, -1, 0, 0.01, 0)
        VenusTermDistPeriodic += Term(1, -1, 0, 0.24, -0.2)

        ' The constant 1.9 + 1.8*ET is in arcseconds. It enters m_L through the same division by
        ' 1296000 as the periodic terms.
        VenusTermLongPeriodic = VenusTermLongPeriodic + 2.74 * Sin(2 * PI * (0.0764 + 0.4174 * m_ET)) + 0.27 _
            * Sin(2 * PI * (0.9201 + 0.3307 * m_ET)) + 1.9 + 1.8 * m_ET
        ' Same construction as the Sun's longitude, with MeanEarthLon (the angle held in m_Mi)
        ' supplying the turns.
        m_L = (2 * PI * MathUtils.Frac(0.3654783 + MeanEarthLon / (2 * PI) + ((5071.2 + 1.1 * m_ET) * m_ET + VenusTermLongPeriodic) / 1296000) Mod (2 * PI))
        ' The latitude starts from -67.7 arcseconds plus a small quadratic in ET, then adds the
        ' periodic sum. The result is in radians.
        m_B = (-67.7 + (0.04 + 0.01 * m_ET) * m_ET + VenusTermLatPeriodic) / (180 / PI) / 3600
        ' Distance periodic terms are in millionths. Example: -4899.07 shifts R by -0.0049.
        m_R = 0.7233482 - 0.0000002 * m_ET + VenusTermDistPeriodic * 0.000001

    End Sub
    '**************************************************************************
    Private Sub PosMars()
        ' These Mars locals reuse names from PosVenus with different expressions. For example, TE
        ' here is 0.1382208 + 162.5482542*ET.
        Dim TE As Double, MeanEarthLon As Double, MeanSunLon As Double, EarthAnom As Double, VenAnom As Double
        Dim MarsTermLongPeriodic As Double, MarsTermLatPeriodic As Double, MarsTermDistPeriodic As Double

        ' TE is m_Mj only for the first block.
        TE = 2 * PI * MathUtils.Frac(0.1382208 + 162.5482542 * m_ET)
        MeanEarthLon = 2 * PI * MathUtils.Frac(0.9926208 + 99.9970236 * m_ET)
        ' MeanSunLon is the fixed m_Mi and the turn base of m_L. At ET = 0 it is 2π*0.0538553,
        ' about 0.3384 radians.
        MeanSunLon = 2 * PI * MathUtils.Frac(0.0538553 + 53.1662736 * m_ET)
        ' EarthAnom and VenAnom are the third and fourth m_Mj values.
        EarthAnom = 2 * PI * MathUtils.Frac(0.0548944 + 8.4290611 * m_ET)
        VenAnom = 2 * PI * MathUtils.Frac(0.8811167 + 3.393525 * m_ET)

        ' m_Mi stays MeanSunLon. m_Mj runs through TE, MeanEarthLon, EarthAnom and VenAnom. The j
        ' = 0 terms are in the MeanEarthLon block.
        m_Mi = MeanSunLon
        m_Mj = TE

        ' Twelve TE longitude terms, with i from 0 to 7 and j only -1 or -2.
        MarsTermLongPeriodic =
            Term(0, -1, 0, -0.01, -0.03) + Term(1, -1, 0, 0.05, 0.1) + Term(2, -1, 0, -0.25, -0.57) + Term(2, -2, 0, 0.02, 0.02) + Term(3, -1, 0, 3.41, 5.38) +
            Term(3, -2, 0, 0.02, 0.02) + Term(4, -1, 0, 0.32, 0.49) + Term(4, -2, 0, 0.03, 0.03) + Term(5, -1, 0, 0.04, 0.06) + Term(5, -2, 0, 0.11, 0.09) +
            Term(6, -2, 0, -0.36, -0.28) + Term(7, -2, 0, -0.03, -0.03)

        ' Six small latitude terms, none with a coefficient above 0.07 arcsecond.
        MarsTermLatPeriodic =
            Term(2, -1, 0, 0.05, -0.04) + Term(3, -1, 0, 0.01, -0.01) + Term(4, -1, 0, -0.07, 0.07) + Term(5, -1, 0, -0.01, 0.01) + Term(5, -2, 0, -0.01, 0.01) +
            Term(7, -2, 0, 0, -0.01)

        ' Distance terms in millionths. Term(2, -1, 0, -2.58, 1.18) is the largest here, about
        ' 2.84.
        MarsTermDistPeriodic =
             Term(0, -1, 0, 0.1, -0.04) + Term(1, -1, 0, -2.08, 0.75) + Term(2, -1, 0, -2.58, 1.18) + Term(2, -2, 0, 0.13, -0.14) + Term(3, -1, 0, 1.87, -1.15) +
             Term(3, -2, 0, 0.11, -0.13) + Term(4, -1, 0, -1.88, 1.21) + Term(4, -2, 0, 0.12, -0.14) + Term(5, -1, 0, -0.17, 0.11) + Term(5, -2, 0, 0.35, -0.43) +
             Term(6, -2, 0, -0.2, 0.25) + Term(7, -2, 0, 0.11, -0.13)

        '***********************************************
        m_Mj = MeanEarthLon
        ' The j = 0 terms depend on MeanSunLon alone. Term(1, 0, 0, -5.32, 38481.97) is about
        ' 38482 arcseconds, or 10.69 degrees, and dominates the Mars longitude.
        MarsTermLongPeriodic = MarsTermLongPeriodic +
             Term(1, 0, 0, -5.32, 38481.97) + Term(1, 0, 1, -1.12, 37.98) + Term(1, 0, 2, -0.32, -0.03) + Term(2, 0, 0, 28.28, 2285.8) + Term(2, 0, 1, 1.64, 3.37) +
             Term(3, 0, 0, 5.31, 189.29) + Term(3, 0, 1, 0.31, 0.35) + Term(4, 0, 0, 0.81, 17.96) + Term(4, 0, 1, 0.05, 0.04) + Term(5, 0, 0, 0.11, 1.83) +
             Term(6, 0, 0, 0.02, 0.2) + Term(-1, -1, 0, 0.09, 0.06) + Term(0, -1, 0, 0.72, 0.49) + Term(1, -1, 0, 7, 4.92) + Term(2, -1, 0, 13.08, 4.89) +
             Term(2, -2, 0, 0.14, 0.05) + Term(3, -1, 0, 1.38, 0.56) + Term(3, -2, 0, -6.85, 2.68) + Term(3, -3, 0, -0.08, 0.2) + Term(4, -1, 0, 0.16, 0.07) +
             Term(4, -2, 0, -4.41, 2.14) + Term(4, -3, 0, -0.12, 0.33) + Term(4, -4, 0, -0.04, -0.06) + Term(5, -2, 0, -0.44, 0.21) + Term(5, -3, 0, 0.48, -2.6) +
             Term(5, -4, 0, -0.09, -0.12) + Term(5, -5, 0, 0.03, 0) + Term(6, -2, 0, -0.05, 0.03) + Term(6, -3, 0, 0.1, -0.96) + Term(6, -4, 0, -0.17, -0.2) +
             Term(6, -5, 0, 0.05, 0) + Term(7, -3, 0, 0.01, -0.1) + Term(7, -4, 0, 0.86, 0.77) + Term(7, -5, 0, 0.09, -0.01) + Term(7, -6, 0, -0.01, 0.02) +
             Term(8, -4, 0, 0.2, 0.16) + Term(8, -5, 0, 0.17, -0.03) + Term(8, -6, 0, -0.02, 0.03) + Term(9, -5, 0, -0.55, 0.15) + Term(9, -6, 0, -0.02, 0.04) +
             Term(10, -5, 0, -0.09, 0.03) + Term(10, -6, 0, -0.05, 0.11) + Term(11, -6, 0, 0.1, -0.35) + Term(11, -7, 0, -0.01, -0.02) + Term(12, -6, 0, 0.01, -0.04) +
             Term(12, -7, 0, -0.05, -0.07) + Term(13, -7, 0, 0.23, 0.27) + Term(14, -7, 0, 0.02, 0.03) + Term(14, -8, 0, 0.05, 0.01) + Term(15, -8, 0, -1.53, 0.27) +
             Term(16, -8, 0, -0.14, 0.02) + Term(16, -9, 0, 0.03, -0.06)

        ' Term(1, 0, 0, -6321.67, 1876.89) has amplitude about 6594 arcseconds, or 1.83 degrees.
        MarsTermLatPeriodic = MarsTermLatPeriodic +
             Term(1, 0, 0, -6321.67, 1876.89) + Term(1, 0, 1, 37.28, 117.48) + Term(1, 0, 2, 1.04, -0.4) + Term(2, 0, 0, -589.35, 174.81) + Term(2, 0, 1, 2.89, 11.1) +
             Term(2, 0, 2, 0.1, -0.03) + Term(3, 0, 0, -61.98, 18.53) + Term(3, 0, 1, 0.25, 1.19) + Term(4, 0, 0, -6.88, 2.08) + Term(4, 0, 1, 0.02, 0.14) +
             Term(5, 0, 0, -0.79, 0.24) + Term(6, 0, 0, -0.09, 0.03) + Term(-1, -1, 0, 0.02, -0.02) + Term(0, -1, 0, 0.12, -0.1) + Term(1, -1, 0, 0.08, -0.13) +
             Term(2, -1, 0, -0.05, 0.13) + Term(2, -2, 0, 0.01, 0.14) + Term(3, -1, 0, -0.01, 0.19) + Term(3, -2, 0, 0, 0.03) + Term(4, -1, 0, -0.01, 0.05) +
             Term(4, -2, 0, -0.07, -0.09) + Term(4, -3, 0, -0.03, -0.02) + Term(5, -2, 0, -0.06, -0.07) + Term(6, -2, 0, -0.01, -0.01) + Term(6, -3, 0, 0.04, 0) +
             Term(6, -4, 0, 0.02, -0.02) + Term(7, -3, 0, 0.02, 0) + Term(7, -4, 0, 0.01, -0.01) + Term(8, -4, 0, -0.01, 0.02) + Term(8, -5, 0, 0, 0.01) +
             Term(10, -5, 0, 0, -0.01) + Term(10, -6, 0, -0.01, 0) + Term(12, -6, 0, 0.01, 0) + Term(12, -7, 0, 0.01, 0) + Term(14, -8, 0, 0, 0.03) +
             Term(16, -8, 0, -0.01, -0.02)

        ' Term(2, 0, 0, -6608.37, 0) has no sine part. At MeanSunLon = 0 or π it gives -6608.37
        ' millionths either way, because Cos of 0 and of 2π are both 1.
        MarsTermDistPeriodic = MarsTermDistPeriodic +
             Term(1, 0, 0, -141856.04, 0.4) + Term(1, 0, 1, -138.67, -2.93) + Term(1, 0, 2, 0.12, -1.19) + Term(2, 0, 0, -6608.37, 0) + Term(2, 0, 1, -12.93, 0) +
             Term(3, 0, 0, -461.81, 0) + Term(3, 0, 1, -1.36, 0) + Term(4, 0, 0, -38.26, 0) + Term(4, 0, 1, -0.15, 0) + Term(5, 0, 0, -3.48, 0) +
             Term(6, 0, 0, -0.34, 0) + Term(-1, -1, 0, 0.14, -0.22) + Term(0, -1, 0, 1.55, -2.31) + Term(1, -1, 0, 13.93, -20.48) + Term(2, -1, 0, -4.53, 10.01) +
             Term(2, -2, 0, -0.48, -2.66) + Term(3, -1, 0, -2, 4.85) + Term(3, -2, 0, 8.38, 21.42) + Term(3, -3, 0, 1.2, 0.46) + Term(4, -1, 0, -0.19, 0.47) +
             Term(4, -2, 0, -3.33, -7.21) + Term(4, -3, 0, 2.22, 0.72) + Term(4, -4, 0, -0.36, 0.23) + Term(5, -2, 0, -0.7, -1.46) + Term(5, -3, 0, -7.25, -1.37) +
             Term(5, -4, 0, -0.66, 0.5) + Term(5, -5, 0, 0.01, -0.17) + Term(6, -2, 0, -0.07, -0.15) + Term(6, -3, 0, 2.36, 0.3) + Term(6, -4, 0, -1.09, 0.94) +
             Term(6, -5, 0, 0, -0.3) + Term(7, -3, 0, 0.32, 0.04) + Term(7, -4, 0, 1.86, -2.01) + Term(7, -5, 0, -0.05, -0.44) + Term(7, -6, 0, 0.1, 0.08) +
             Term(8, -4, 0, -0.53, 0.64) + Term(8, -5, 0, -0.14, -0.84) + Term(8, -6, 0, 0.16, 0.09) + Term(9, -5, 0, 0.3, 1.1) + Term(9, -6, 0, 0.2, 0.1) +
             Term(10, -5, 0, -0.1, -0.33) + Term(10, -6, 0, 0.48, 0.21) + Term(11, -6, 0, -0.52, -0.15) + Term(11, -7, 0, -0.1, 0.07) + Term(12, -6, 0, 0.18, 0.04) +
             Term(12, -7, 0, -0.29, 0.2) + Term(13, -7, 0, 0.25, -0.21) + Term(14, -7, 0, -0.1, 0.09) + Term(14, -8, 0, 0.03, -0.23) + Term(15, -8, 0, 0.06, 0.42) +
             Term(16, -8, 0, -0.1, -0.55) + Term(16, -9, 0, -0.25, -0.11)

        '**************************************************************************
        m_Mj = EarthAnom
        ' This block also has negative i. Term(-2, -1, ...) is the angle -2*MeanSunLon -
        ' EarthAnom.
        MarsTermLongPeriodic = MarsTermLongPeriodic +
             Term(-2, -1, 0, 0.05, 0.03) + Term(-1, -1, 0, 0.39, 0.27) + Term(-1, -2, 0, -0.16, 0.03) + Term(-1, -3, 0, -0.02, 0.01) + Term(0, -1, 0, 3.56, 1.13) +
             Term(0, -2, 0, -1.44, 0.25) + Term(0, -3, 0, -0.21, 0.11) + Term(0, -4, 0, -0.02, 0.02) + Term(1, -1, 0, 16.67, -19.15) + Term(1, -2, 0, -21.64, 3.18) +
             Term(1, -3, 0, -2.82, 1.45) + Term(1, -4, 0, -0.31, 0.28) + Term(2, -1, 0, 2.15, -2.29) + Term(2, -2, 0, -15.69, 3.31) + Term(2, -3, 0, -1.73, 1.95) +
             Term(2, -4, 0, -0.01, 0.33) + Term(2, -5, 0, 0.03, 0.03) + Term(3, -1, 0, 0.26, -0.28) + Term(3, -2, 0, -2.06, 0.46) + Term(3, -3, 0, -1.28, -0.27) +
             Term(3, -4, 0, -0.22, 0.08) + Term(3, -5, 0, -0.02, 0.03) + Term(4, -1, 0, 0.03, -0.03) + Term(4, -2, 0, -0.26, 0.06) + Term(4, -3, 0, -0.2, -0.05) +
             Term(4, -4, 0, -0.11, -0.14) + Term(4, -5, 0, -0.04, -0.02) + Term(5, -4, 0, -0.02, -0.03) + Term(5, -5, 0, 0, -0.03)

        ' Twenty-two latitude terms, none with a coefficient above 0.5 arcsecond.
        MarsTermLatPeriodic = MarsTermLatPeriodic +
             Term(-2, -1, 0, 0.01, -0.01) + Term(-1, -1, 0, -0.03, -0.06) + Term(-1, -2, 0, -0.01, 0.06) + Term(-1, -3, 0, 0, 0.01) + Term(0, -1, 0, -0.25, -0.24) +
             Term(0, -2, 0, 0.02, 0.31) + Term(0, -3, 0, 0.01, 0.05) + Term(0, -4, 0, 0, 0.01) + Term(1, -1, 0, -0.06, -0.07) + Term(1, -2, 0, -0.31, 0.5) +
             Term(1, -3, 0, 0.01, 0.07) + Term(2, -1, 0, 0.33, 0.19) + Term(2, -2, 0, -0.17, -0.25) + Term(2, -3, 0, 0.02, -0.03) + Term(2, -4, 0, 0.01, -0.01) +
             Term(3, -1, 0, 0.08, 0.04) + Term(3, -2, 0, -0.13, -0.25) + Term(3, -3, 0, -0.04, -0.02) + Term(3, -4, 0, 0, 0.01) + Term(4, -1, 0, 0.01, 0.01) +
             Term(4, -2, 0, -0.03, -0.05) + Term(4, -3, 0, -0.01, -0.02)

        ' The largest distance term here is Term(1, -1, 0, 61, 53.36), about 81 millionths.
        MarsTermDistPeriodic = MarsTermDistPeriodic +
             Term(-2, -1, 0, 0.08, -0.14) + Term(-1, -1, 0, 0.92, -1.5) + Term(-1, -2, 0, 0.13, 0.67) + Term(-1, -3, 0, 0.05, 0.09) + Term(0, -1, 0, -5.41, -7.18) +
             Term(0, -2, 0, 1.24, 7.96) + Term(0, -3, 0, 0.55, 1.04) + Term(0, -4, 0, 0.11, 0.11) + Term(1, -1, 0, 61, 53.36) + Term(1, -2, 0, -7.77, -54.64) +
             Term(1, -3, 0, -2.53, -5.73) + Term(1, -4, 0, -0.34, -0.51) + Term(2, -1, 0, 7.04, 6.94) + Term(2, -2, 0, -15.7, -73.17) + Term(2, -3, 0, -9.19, -7.2) +
             Term(2, -4, 0, -1.42, 0.08) + Term(2, -5, 0, -0.13, 0.12) + Term(3, -1, 0, 0.73, 0.71) + Term(3, -2, 0, -1.61, -6.72) + Term(3, -3, 0, 2.21, -6.9) +
             Term(3, -4, 0, -0.44, -1.25) + Term(3, -5, 0, -0.15, -0.08) + Term(4, -1, 0, 0.08, 0.08) + Term(4, -2, 0, -0.17, -0.7) + Term(4, -3, 0, 0.22, -0.79) +
             Term(4, -4, 0, 0.93, -0.6) + Term(4, -5, 0, 0.09, -0.23) + Term(5, -4, 0, 0.13, -0.09) + Term(5, -5, 0, 0.21, 0.01)

        '**********************************************************************
        m_Mj = VenAnom
        ' The VenAnom block has twelve longitude terms.
        MarsTermLongPeriodic = MarsTermLongPeriodic +
             Term(-1, -1, 0, 0.03, 0.13) + Term(0, -1, 0, 0.27, 0.84) + Term(0, -2, 0, 0.12, -0.04) + Term(0, -3, 0, 0.02, -0.01) + Term(1, -1, 0, 1.12, 0.76) +
             Term(1, -2, 0, 1.49, -0.95) + Term(1, -3, 0, 0.21, -0.18) + Term(2, -1, 0, 0.12, 0.1) + Term(2, -2, 0, 0.51, -0.36) + Term(2, -3, 0, 0.1, -0.1) +
             Term(2, -4, 0, 0.01, -0.02) + Term(3, -2, 0, 0.07, -0.05)

        ' Eight latitude terms follow.
        MarsTermLatPeriodic = MarsTermLatPeriodic +
             Term(-1, -1, 0, 0.02, 0) + Term(0, -1, 0, 0.01, -0.01) + Term(0, -2, 0, -0.01, -0.02) + Term(1, -1, 0, -0.01, 0.01) + Term(1, -2, 0, 0.04, -0.05) +
             Term(2, -1, 0, -0.01, 0.02) + Term(2, -2, 0, 0.03, 0.01) + Term(3, -2, 0, 0.01, 0.01)

        ' The largest is Term(1, -2, 0, 3.07, 4.83), about 5.72 millionths.
        MarsTermDistPeriodic = MarsTermDistPeriodic +
             Term(-1, -1, 0, 0.48, -0.13) + Term(0, -1, 0, 0.4, -0.43) + Term(0, -2, 0, -0.33, -0.55) + Term(0, -3, 0, -0.07, -0.08) + Term(1, -1, 0, -2.66, 3.91) +
             Term(1, -2, 0, 3.07, 4.83) + Term(1, -3, 0, 0.55, 0.64) + Term(2, -1, 0, -0.29, 0.34) + Term(2, -2, 0, 1.61, 2.25) + Term(2, -3, 0, 0.5, 0.43) +
             Term(2, -4, 0, 0.11, 0.05) + Term(3, -2, 0, 0.16, 0.22)

        '****************************************************************************
        MarsTermLongPeriodic = MarsTermLongPeriodic +
             52.49 * Sin(2 * PI * (0.1868 + 0.0549 * m_ET)) + 0.61 * Sin(2 * PI * (0.922 + 0.3307 * m_ET)) + 0.32 * Sin(2 * PI * (0.4731 + 2.1485 * m_ET)) +
             0.28 * Sin(2 * PI * (0.9467 + 0.1133 * m_ET)) + 0.14 + 0.87 * m_ET - 0.11 * m_ET * m_ET

        ' The extra terms just above hold a 52.49-arcsecond long-period sine and the polynomial
        ' 0.14 + 0.87*ET - 0.11*ET². Both are in arcseconds and are divided by 1296000 here.
        m_L = (2 * PI * MathUtils.Frac(0.9334591 + MeanSunLon / (2 * PI) + ((6615.5 + 1.1 * m_ET) * m_ET + MarsTermLongPeriodic) / 1296000) Mod (2 * PI))
        ' The latitude base is 596.32 arcseconds, with a quadratic drift in ET.
        m_B = (596.32 + (-2.92 - 0.1 * m_ET) * m_ET + MarsTermLatPeriodic) / (180 / PI) / 3600
        ' Mars distance terms are in millionths. Example: -141856.04 shifts R by about -0.142.
        m_R = 1.5303352 + 0.0000131 * m_ET + MarsTermDistPeriodic * 0.000001

    End Sub 'posMars
    '**************************************************************************
    Private Sub PosJupiter()

        Dim TE As Double, JupOrbLon As Double, t As Double
        Dim JupTermLongPeriodic As Double, JupTermLatPeriodic As Double, JupTermDistPeriodic As Double
        ' a1 is reused for two different combined arguments further down.
        Dim a1 As Double

        ' TE is the fixed m_Mi and the turn base of m_L. At ET = 0 it is 2π*0.0565314, about
        ' 0.3552 radians.
        TE = 2 * PI * MathUtils.Frac(0.0565314 + 8.4302963 * m_ET)
        ' JupOrbLon is m_Mj for the first block and enters both a1 arguments with coefficient -6.
        JupOrbLon = 2 * PI * MathUtils.Frac(0.8829867 + 3.3947688 * m_ET)
        ' t is m_Mj for the second block and enters both a1 arguments with coefficient 3.
        t = 2 * PI * MathUtils.Frac(0.3969537 + 1.1902586 * m_ET)

        ' m_Mi stays TE. m_Mj is JupOrbLon for the first block and t afterwards.
        m_Mi = TE
        m_Mj = JupOrbLon

        ' Term(1, 0, 0, -113.1, 19998.6) is about 19999 arcseconds, or 5.56 degrees. Term(2, -5,
        ' 0, 1066.2, -518.3), on 2*TE - 5*JupOrbLon, adds about 1185.5 arcseconds in amplitude.
        JupTermLongPeriodic =
            Term(-1, -1, 0, -0.2, 1.4) + Term(0, -1, 0, 9.4, 8.9) + Term(0, -2, 0, 5.6, -3) + Term(0, -3, 0, -4, -0.1) + Term(0, -5, 0, 3.3, -1.6) + Term(1, 0, 0, -113.1, 19998.6) +
            Term(1, 0, 1, -76.1, 66.9) + Term(1, 0, 2, -0.5, -0.3) + Term(1, -1, 0, 78.8, -14.5) + Term(1, -2, 0, -2, -132.4) + Term(1, -2, 1, -1.1, -0.7) + Term(1, -3, 0, -7.5, -6.8) +
            Term(1, -4, 0, 0.7, 0.7) + Term(1, -5, 0, 51.5, -26) + Term(1, -5, 1, -1.2, -2.2) + Term(2, 0, 0, -3.4, 632) + Term(2, 0, 1, -4.2, 3.8) + Term(2, -1, 0, 5.3, -0.7) +
            Term(2, -2, 0, -76.4, -185.1) + Term(2, -3, 0, 66.7, 47.8) + Term(2, -3, 1, 0.6, -1) + Term(2, -4, 0, 17, 1.4) + Term(2, -5, 0, 1066.2, -518.3) + Term(2, -5, 1, -25.4, -40.3) +
            Term(2, -5, 2, -0.7, 0.5) + Term(3, 0, 0, -0.1, 28) + Term(3, -2, 0, -5, -11.5) + Term(3, -3, 0, 16.9, -6.4) + Term(3, -4, 0, 7.2, -13.3) + Term(3, -5, 0, 68.5, 134.3) +
            Term(3, -5, 1, 3.5, -2.7) + Term(3, -6, 0, 0.6, 1) + Term(3, -7, 0, -1.1, 1.7) + Term(4, 0, 0, 0, 1.4) + Term(4, -2, 0, -0.3, -0.7) + Term(4, -3, 0, 1.1, -0.6) + Term(4, -4, 0, 3.2, 1.7) +
            Term(4, -5, 0, 6.7, 8.7) + Term(4, -6, 0, 1.5, -0.3) + Term(4, -7, 0, -1.9, 2.3) + Term(4, -8, 0, 0.4, -1.8) + Term(4, -9, 0, -0.2, -0.5) + Term(4, -10, 0, -8.6, -6.8) +
            Term(4, -10, 1, -0.5, 0.6) + Term(5, -5, 0, -0.1, 1.5) + Term(5, -6, 0, 0.1, 0.8) + Term(5, -9, 0, -0.5, -0.1) + Term(5, -10, 0, 2.5, -2.2)

        ' Term(1, 0, 0, -4670.7, 288.9) dominates the latitude, at about 4680 arcseconds.
        JupTermLatPeriodic =
            Term(-1, -1, 0, 0.1, -0.2) + Term(0, -1, 0, -0.4, -1.4) + Term(0, -2, 0, -2, 0) + Term(0, -5, 0, -0.5, -1.2) + Term(1, 0, 0, -4670.7, 288.9) + Term(1, 0, 1, 21.6, 29.4) +
            Term(1, 0, 2, 0.1, -0.1) + Term(1, -1, 0, -0.2, 0.2) + Term(1, -2, 0, -1.7, 0.4) + Term(1, -3, 0, 0.6, -0.9) + Term(1, -4, 0, 0, -0.2) + Term(1, -5, 0, -4.9, -12.4) + Term(1, -5, 1, -0.4, 0.3) +
            Term(2, 0, 0, -226.8, 12.7) + Term(2, 0, 1, 0.2, 0.6) + Term(2, -1, 0, 0.2, 1.1) + Term(2, -2, 0, 1.6, 0) + Term(2, -3, 0, 0.9, 0.3) + Term(2, -4, 0, 0, -0.1) + Term(2, -5, 0, 1.8, -0.3) +
            Term(3, 0, 0, -12.5, 0.7) + Term(3, -2, 0, 2.1, -1) + Term(3, -3, 0, -0.5, 0.8) + Term(3, -4, 0, 0.1, -0.1) + Term(3, -5, 0, 7.1, 15.2) + Term(3, -5, 1, 0.5, -0.4) +
            Term(4, 0, 0, -0.6, 0) + Term(4, -2, 0, 0.2, -0.1) + Term(4, -3, 0, 0.1, 0.2) + Term(4, -4, 0, 0.2, 0.1) + Term(4, -5, 0, -1.1, 1.6) + Term(4, -7, 0, 0, -0.1) + Term(5, -5, 0, -0.1, 0.1) +
            Term(5, -10, 0, 0.1, -0.2)

        ' Distance here is in hundred-thousandths. Example: Term(2, 0, 0, -610.6, -6.5) at TE = 0
        ' gives -610.6, which is -0.006106 in R.
        JupTermDistPeriodic =
            Term(-1, -1, 0, 2, 0.6) + Term(0, -1, 0, 3.9, -8.3) + Term(0, -2, 0, -5.4, -5.7) + Term(0, -3, 0, 0, 5.5) + Term(0, -5, 0, -1.6, -3.1) + Term(1, 0, 0, -25208.2, -142.2) +
            Term(1, 0, 1, -84.2, -95.8) + Term(1, 0, 2, 0.4, -0.7) + Term(1, -1, 0, 11.5, 64.4) + Term(1, -2, 0, 28.8, 4.3) + Term(1, -2, 1, 0.2, -0.3) + Term(1, -3, 0, -0.4, -1.1) +
            Term(1, -4, 0, 0.6, -1.1) + Term(1, -5, 0, -32.5, -64.4) + Term(1, -5, 1, -2.7, 1.5) + Term(2, 0, 0, -610.6, -6.5) + Term(2, 0, 1, -4.1, -4.5) + Term(2, -1, 0, 0.7, 6.1) +
            Term(2, -2, 0, 260.2, -108) + Term(2, -3, 0, -51.4, 69.8) + Term(2, -3, 1, 1, 0.6) + Term(2, -4, 0, -1.8, 9.6) + Term(2, -5, 0, -1.3, -23.9) + Term(2, -5, 1, -0.9, 0.3) +
            Term(3, 0, 0, -22.1, -0.2) + Term(3, -2, 0, 11.7, -5.4) + Term(3, -3, 0, 13.4, 26.9) + Term(3, -4, 0, 20.9, 10.5) + Term(3, -5, 0, -166.9, 86.5) + Term(3, -5, 1, 3.4, 4.3) +
            Term(3, -6, 0, -0.9, 0.5) + Term(3, -7, 0, -0.4, -0.2) + Term(4, 0, 0, -1, 0) + Term(4, -2, 0, 0.4, -0.2) + Term(4, -3, 0, 0.9, 1.2) + Term(4, -4, 0, -4.1, 5.8) +
            Term(4, -5, 0, -9.3, 8.7) + Term(4, -6, 0, 0.6, 2.4) + Term(4, -7, 0, -3.2, -2.7) + Term(4, -8, 0, 1.9, 0.5) + Term(4, -9, 0, 0.3, -0.1) + Term(4, -10, 0, -0.4, 0.1) +
            Term(5, -5, 0, -2.5, -0.8) + Term(5, -6, 0, -1.6, 0.1) + Term(5, -9, 0, 0.1, -0.8) + Term(5, -10, 0, 2.8, 3.1)

        '**************************************************************************************
        m_Mj = t
        ' Only two longitude terms and one distance term use t. No latitude terms use it.
        JupTermLongPeriodic = JupTermLongPeriodic + Term(1, -1, 0, 0.4, 0.9) + Term(1, -2, 0, 0.4, 0.4)
        JupTermDistPeriodic += Term(1, -2, 0, -0.4, 0.3)

        '**************************************************************************************
        'Great inequality terms
        '**************************************************************************************
        a1 = 2 * TE - 6 * JupOrbLon + 3 * t
        ' a1 combines three angles. Term accepts only two, so these terms are written out with Cos
        ' and Sin. The coefficients are in arcseconds like the rest of the sums.
        JupTermLongPeriodic = JupTermLongPeriodic - 0.8 * Cos(a1) + 8.5 * Sin(a1)
        ' The coefficient is in hundred-thousandths, so this term moves R by at most 1e-6.
        JupTermDistPeriodic -= 0.1 * Cos(a1)
        ' This second a1 differs from the first only by one more TE: 3 instead of 2.
        a1 = 3 * TE - 6 * JupOrbLon + 3 * t
        JupTermLongPeriodic = JupTermLongPeriodic + 0.4 * Cos(a1) + 0.5 * Sin(a1)
        ' This is Jupiter's only great-inequality latitude term, at most 0.1 arcsecond.
        JupTermLatPeriodic -= 0.1 * Cos(a1)
        JupTermDistPeriodic = JupTermDistPeriodic - 0.7 * Cos(a1) + 0.5 * Sin(a1)

        ' The secular part adds (5025.2 + 0.8*ET)*ET arcseconds. Example: ET = 1 gives 5026, or
        ' 5026/1296000, about 0.003878 turn.
        m_L = (2 * PI * MathUtils.Frac(0.038891 + TE / (2 * PI) + ((5025.2 + 0.8 * m_ET) * m_ET + JupTermLongPeriodic) / 1296000) Mod (2 * PI))
        ' The base of 227.3 arcseconds is about 0.0011020 radians. It drifts by -0.3 arcsecond per
        ' unit of ET.
        m_B = (227.3 - 0.3 * m_ET + JupTermLatPeriodic) / (180 / PI) / 3600
        ' Jupiter and Saturn distance sums are scaled by 0.00001, not the 0.000001 used for the
        ' Sun, Venus and Mars. Example: -25208.2 shifts R by about -0.252.
        m_R = 5.208873 + 0.000041 * m_ET + JupTermDistPeriodic * 0.00001
    End Sub
    '**************************************************************************************
    Private Sub PosSaturn()
        ' JupOrbLon serves as both m_Mi and the turn base of m_L, while TE becomes m_Mj.
        Dim TE As Double, JupOrbLon As Double, t As Double, NeptOrbLon As Double
        Dim SatTermLongPeriodic As Double, SatTermLatPeriodic As Double, SatTermDistPeriodic As Double

        ' These are the same expressions as TE, JupOrbLon and t in PosJupiter. If one copy is
        ' changed and not the other, the two bodies' series use different angles.
        TE = 2 * PI * MathUtils.Frac(0.0565314 + 8.4302963 * m_ET)
        JupOrbLon = 2 * PI * MathUtils.Frac(0.8829867 + 3.3947688 * m_ET)
        t = 2 * PI * MathUtils.Frac(0.3969537 + 1.1902586 * m_ET)
        ' NeptOrbLon is m_Mj only for the last Term block. At ET = 0 it is 2π*0.7208473, about
        ' 4.5292 radians.
        NeptOrbLon = 2 * PI * MathUtils.Frac(0.7208473 + 0.6068623 * m_ET)

        ' The roles are swapped relative to PosJupiter. Here i multiplies JupOrbLon and j
        ' multiplies TE, so the j = 0 terms follow JupOrbLon. This block also has terms with
        ' positive j.
        m_Mi = JupOrbLon
        m_Mj = TE
        ' Term(1, 0, 0, -348.3, 22907.7) is about 22910 arcseconds, or 6.36 degrees. Term(5, -2,
        ' 0, -2627.6, -1277.3), on 5*JupOrbLon - 2*TE, adds about 2922 arcseconds in amplitude.
        SatTermLongPeriodic =
             Term(0, -1, 0, 12, -1.4) + Term(0, -2, 0, 0, -0.2) + Term(1, 1, 0, 0.9, 0.4) + Term(1, 0, 0, -348.3, 22907.7) + Term(1, 0, 1, -225.2, -146.2) + Term(1, 0, 2, 1.3, -1.4) +
             Term(1, -1, 0, -1, -30.7) + Term(1, -2, 0, -2, -2.7) + Term(2, 1, 0, 0.1, 0.2) + Term(2, 0, 0, 44.2, 724) + Term(2, 0, 1, -17, -11.3) + Term(2, -1, 0, -3.5, -426.6) +
             Term(2, -1, 1, 3.5, -2.2) + Term(2, -2, 0, 10.5, -30.9) + Term(2, -3, 0, -0.2, -0.4) + Term(3, 0, 0, 6.5, 30.5) + Term(3, 0, 1, -1.2, -0.7) + Term(3, -1, 0, 29, -40.2) +
             Term(3, -1, 1, 0.6, 0.6) + Term(3, -2, 0, -27, -21.1) + Term(3, -2, 1, 0.9, -0.5) + Term(3, -3, 0, -5.4, -4.1) + Term(4, 0, 0, 0.6, 1.4) + Term(4, -1, 0, 1.5, -2.5) +
             Term(4, -2, 0, -821.9, -9.6) + Term(4, -2, 1, 4.1, -21.9) + Term(4, -3, 0, -2, -4.7) + Term(4, -4, 0, -1.5, 1.3) + Term(5, -2, 0, -2627.6, -1277.3) +
             Term(5, -2, 1, 63, -98.6) + Term(5, -2, 2, 1.7, 1.2) + Term(5, -3, 0, 0.4, -3.6) + Term(5, -4, 0, -1.4, 0.3) + Term(5, -5, 0, 0.3, 0.6) + Term(6, -2, 0, -146.7, -73.7) +
             Term(6, -2, 1, 5.2, -6.8) + Term(6, -3, 0, 1.5, -2.9) + Term(6, -4, 0, -0.7, -0.2) + Term(6, -5, 0, 0, 0.5) + Term(6, -6, 0, 0.3, -0.1) + Term(7, -2, 0, -9.6, -3.9) +
             Term(7, -2, 1, 0.4, -0.5) + Term(7, -3, 0, 3, 5.3) + Term(7, -4, 0, 0.2, 0.4) + Term(7, -5, 0, -0.1, 0.2) + Term(7, -6, 0, 0.2, 0) + Term(8, -2, 0, -0.7, -0.2) +
             Term(8, -3, 0, 0.5, 1) + Term(8, -4, 0, 0.4, 1.3) + Term(9, -4, 0, 4, -8.7) + Term(9, -4, 1, 0.5, 0.3) + Term(10, -4, 0, 21.3, -16.8) + Term(10, -4, 1, 1, 1.7) +
             Term(11, -4, 0, 1.6, -1.3)

        ' Term(1, 0, 0, -3266.5, 8314.4) has amplitude about 8933 arcseconds, or 2.48 degrees.
        SatTermLatPeriodic =
             Term(0, -1, 0, 1.2, -1.8) + Term(0, -2, 0, 0, -0.1) + Term(1, 1, 0, 0.2, 0.2) + Term(1, 0, 0, -3266.5, 8314.4) + Term(1, 0, 1, 79.6, 17.4) + Term(1, 0, 2, 0.1, -0.4) +
             Term(1, -1, 0, -3.6, -9.3) + Term(1, -2, 0, -0.1, -0.4) + Term(2, 0, 0, -188.7, 459.1) + Term(2, 0, 1, 1, -3.7) + Term(2, -1, 0, -1.6, -2.7) + Term(2, -2, 0, -1.9, 0.2) +
             Term(2, -3, 0, -0.1, 0) + Term(3, 0, 0, -11.6, 28.1) + Term(3, 0, 1, -0.2, -0.6) + Term(3, -1, 0, 3.2, -9.4) + Term(3, -2, 0, -19.8, 5.4) + Term(3, -2, 1, -0.1, -0.8) +
             Term(3, -3, 0, -0.1, -0.1) + Term(4, 0, 0, -0.6, 1.6) + Term(4, -1, 0, 1, -1.1) + Term(4, -2, 0, -70.5, -4.4) + Term(4, -2, 1, 0.7, -3) + Term(4, -3, 0, -0.1, -0.3) +
             Term(5, -2, 0, -13.8, -4.3) + Term(5, -2, 1, 0.1, -0.2) + Term(5, -3, 0, 0, -0.3) + Term(5, -4, 0, -0.1, 0) + Term(6, -2, 0, -43.6, -46.7) + Term(6, -2, 1, 1.7, -1) +
             Term(6, -3, 0, 0.1, -0.1) + Term(7, -2, 0, -4.7, -5.3) + Term(7, -2, 1, 0.3, -0.1) + Term(8, -2, 0, -0.4, -0.4) + Term(8, -3, 0, 0.1, 0.2) + Term(8, -4, 0, 0, -0.1) +
             Term(9, -4, 0, 0.2, -0.4) + Term(10, -4, 0, 0.2, -0.2) + Term(11, -4, 0, 0.8, -0.2)

        ' Distance is in hundred-thousandths. Example: Term(1, 0, 0, -52915.5, -752.2) at
        ' JupOrbLon = 0 gives -52915.5, that is -0.529155 in R.
        SatTermDistPeriodic =
             Term(0, -1, 0, -13.9, 6.4) + Term(0, -2, 0, -0.9, 1) + Term(1, 1, 0, -1.8, 1.9) + Term(1, 0, 0, -52915.5, -752.2) + Term(1, 0, 1, 337.7, -521.3) + Term(1, 0, 2, 3.2, 2.9) +
             Term(1, -1, 0, 108.6, -815) + Term(1, -2, 0, -2.1, -11.9) + Term(2, 1, 0, -1, 0.3) + Term(2, 0, 0, -1464.3, -34.7) + Term(2, 0, 1, 18.9, -28.6) + Term(2, -1, 0, -546.5, -26.5) +
             Term(2, -1, 1, -2.6, -4.3) + Term(2, -2, 0, -130.5, -52.3) + Term(2, -3, 0, -1.2, -0.1) + Term(3, 0, 0, -61.1, 0.4) + Term(3, 0, 1, 1.1, -1.8) + Term(3, -1, 0, 98.2, 45.3) +
             Term(3, -1, 1, -1, 1.3) + Term(3, -2, 0, -68.5, 8.1) + Term(3, -2, 1, -0.4, -2) + Term(3, -3, 0, -19.1, 26.2) + Term(4, 0, 0, -3, -0.2) + Term(4, -1, 0, 12.4, 4.7) +
             Term(4, -2, 0, -26, 1873.6) + Term(4, -2, 1, -50.3, -9.9) + Term(4, -3, 0, -19.3, 8.2) + Term(4, -4, 0, 6.5, 7.3) + Term(5, -2, 0, 117.4, -344.1) + Term(5, -2, 1, 12.7, 6.7) +
             Term(5, -2, 2, -0.2, 0.3) + Term(5, -3, 0, -11.3, -1.6) + Term(5, -4, 0, 1.5, 6.3) + Term(5, -5, 0, 3, -1.7) + Term(6, -2, 0, 166.4, -334.3) + Term(6, -2, 1, 15.1, 11.4) +
             Term(6, -3, 0, -2.2, -1.3) + Term(6, -4, 0, -0.7, 2.8) + Term(6, -5, 0, 2.5, -0.1) + Term(6, -6, 0, -0.3, -1.2) + Term(7, -2, 0, 9.6, -18.6) + Term(7, -2, 1, 1, 0.9) +
             Term(7, -3, 0, 7.5, -3.5) + Term(7, -4, 0, 1.6, -1.3) + Term(7, -5, 0, 1, 0.5) + Term(7, -6, 0, 0.2, -1) + Term(8, -2, 0, 0.6, -1.2) + Term(8, -3, 0, -2, 1.5) +
             Term(8, -4, 0, 3.6, -0.9) + Term(9, -4, 0, -19.9, -9.9) + Term(9, -4, 1, 0.8, -1.8) + Term(10, -4, 0, 3.3, 3.3) + Term(10, -4, 1, -0.4, 0.4) + Term(11, -4, 0, 3, 3.7)

        '**************************************************************************************
        m_Mj = t
        ' The t block adds fourteen longitude terms.
        SatTermLongPeriodic = SatTermLongPeriodic +
            Term(0, -1, 0, 1, 0.7) + Term(0, -2, 0, 0, -0.4) + Term(0, -3, 0, -0.9, -1.2) + Term(1, -1, 0, 7.8, -1.5) +
            Term(1, -2, 0, -1.1, -8.1) + Term(1, -3, 0, -16.4, -21) + Term(2, -1, 0, 0.6, -0.1) + Term(2, -2, 0, -4.9, -11.7) + Term(2, -3, 0, 19.1, 10) +
            Term(2, -4, 0, 0.9, -0.1) + Term(3, -2, 0, -0.4, -0.9) + Term(3, -3, 0, 2.3, 0) + Term(3, -4, 0, 0.3, -0.7) + Term(3, -5, 0, -0.1, -0.4)
        ' Ten latitude terms use t.
        SatTermLatPeriodic = SatTermLatPeriodic +
            Term(0, -1, 0, 0.1, 0) + Term(0, -2, 0, -0.1, -0.1) + Term(0, -3, 0, -0.5, -0.3) + Term(1, -2, 0, -0.3, -0.3) +
            Term(1, -3, 0, 0.4, 0) + Term(2, -1, 0, 0.1, 0) + Term(2, -2, 0, 0, -0.2) + Term(2, -3, 0, 0.1, -1.1) + Term(3, -2, 0, 0, -0.3) +
            Term(3, -3, 0, 0.3, 0.3)
        ' Fourteen distance terms use t.
        SatTermDistPeriodic = SatTermDistPeriodic +
            Term(0, -1, 0, 0.4, -1.5) + Term(0, -2, 0, -1.1, 0.1) + Term(0, -3, 0, -2.7, 2.1) + Term(1, -1, 0, 2.3, 12.7) +
            Term(1, -2, 0, 5.2, -0.3) + Term(1, -3, 0, -2.1, 0) + Term(2, -1, 0, 0.1, 1.2) + Term(2, -2, 0, 31.5, -13.3) +
            Term(2, -3, 0, -22.1, 42.1) + Term(2, -4, 0, 0.1, 1.4) + Term(3, -2, 0, 1.7, -0.8) + Term(3, -3, 0, 1, 5.7) +
            Term(3, -4, 0, 2, 0.7) + Term(3, -5, 0, 1.1, -0.3)

        '**************************************************************************************
        m_Mj = NeptOrbLon
        ' The NeptOrbLon block has three longitude terms and three distance terms. It leaves the
        ' latitude sum unchanged.
        SatTermLongPeriodic = SatTermLongPeriodic +
            Term(1, -1, 0, -1.3, -1.2) + Term(1, -2, 0, 1, -0.1) + Term(2, -2, 0, 1.1, -0.1)
        ' The amplitudes are at most about 3.3 hundred-thousandths, as in Term(2, -2, 0, 0.2,
        ' 3.3).
        SatTermDistPeriodic = SatTermDistPeriodic + Term(1, -1, 0, 2.3, -2.5) + Term(1, -2, 0, 0.1, 1.4) + Term(2, -2, 0, 0.2, 3.3)

        '*********************************************************************
        'Great inequality terms
        '*********************************************************************
        Dim a1 As Double
        ' The three a1 arguments are -2*TE + k*JupOrbLon - 3*t, for k = 5, 6 and 7.
        a1 = -2 * TE + 5 * JupOrbLon - 3 * t
        ' Because of Imports System.Math, Math.Cos and Math.Sin here are the same functions as the
        ' bare Cos and Sin used elsewhere.
        SatTermLongPeriodic = SatTermLongPeriodic - 0.8 * Math.Cos(a1) - 0.1 * Math.Sin(a1)
        SatTermLatPeriodic = SatTermLatPeriodic + 0.3 * Math.Cos(a1) + 0.5 * Math.Sin(a1)
        SatTermDistPeriodic = SatTermDistPeriodic - 0.2 * Math.Cos(a1) + 1.8 * Math.Sin(a1)
        a1 = -2 * TE + 6 * JupOrbLon - 3 * t
        ' Both amplitudes change with ET. At ET = 1 they are 1.7 and 27.4 arcseconds.
        SatTermLongPeriodic = SatTermLongPeriodic + (2.4 - 0.7 * m_ET) * Math.Cos(a1) + (27.8 - 0.4 * m_ET) _
            * Math.Sin(a1)
        ' For k = 6 the distance amplitudes are constant, unlike the longitude amplitudes just
        ' above.
        SatTermDistPeriodic = SatTermDistPeriodic + 2.1 * Math.Cos(a1) - 0.2 * Math.Sin(a1)
        ' k = 7 adds to all three sums, as k = 5 does. k = 6 leaves latitude untouched.
        a1 = -2 * TE + 7 * JupOrbLon - 3 * t
        SatTermLongPeriodic = SatTermLongPeriodic + 0.1 * Math.Cos(a1) + 1.6 * Math.Sin(a1)
        SatTermLatPeriodic = SatTermLatPeriodic - 0.2 * Math.Cos(a1) + 0.6 * Math.Sin(a1)
        SatTermDistPeriodic = SatTermDistPeriodic - 3.6 * Math.Cos(a1) + 0.3 * Math.Sin(a1)

        ' Same longitude construction as the other planets, using JupOrbLon for the turns.
        m_L = (2 * PI * MathUtils.Frac(0.2561136 + JupOrbLon / (2 * PI) + ((5018.6 + m_ET * 1.9) * m_ET + SatTermLongPeriodic) / 1296000) Mod (2 * PI))
        ' The latitude base of 175.1 arcseconds falls by 10.2 per unit of ET. At ET = 1 it is
        ' 164.9 before the periodic sum.
        m_B = (175.1 - 10.2 * m_ET + SatTermLatPeriodic) / (180 / PI) / 3600
        ' The periodic sum is in hundred-thousandths, as for Jupiter.
        m_R = 9.557584 - 0.000186 * m_ET + SatTermDistPeriodic * 0.00001

    End Sub

    '*********************************************
    '*  Toutes mes petites fonctions
    '*********************************************
    Private Function Term(i As Integer, j As Integer, iET As Integer, f_cos As Double, f_sin As Double) As Double
        ' x is not reduced to one turn. Large multiples such as Term(16, -9, ...) in PosMars give
        ' 16*MeanSunLon - 9*MeanEarthLon, well beyond 2π, and Cos and Sin take that directly. With
        ' a negative ET and iET = 1, Math.Pow returns a negative factor, so the term changes sign.
        Dim x As Double
        ' Term reads its two angles from the fields m_Mi and m_Mj, not from parameters. Every call
        ' therefore depends on the values last stored there. Each Pos method reassigns m_Mj before
        ' each block of terms, so moving a block across one of those assignments pairs its
        ' coefficients with a different angle, and nothing reports it. Example: i = 2, j = -1
        ' gives the angle 2*m_Mi - m_Mj.
        x = i * m_Mi + j * m_Mj
        ' f_cos and f_sin are in the unit of the sum they feed: arcseconds for longitude and
        ' latitude, and millionths (Jupiter and Saturn: hundred-thousandths) of R for distance.
        ' iET raises ET to that power, so iET = 1 or 2 gives an amplitude that grows with ET.
        ' Math.Pow(0, 0) is 1, so at ET = 0 the iET = 0 terms keep their full value.
        Return (f_cos * Math.Cos(x) + f_sin * Math.Sin(x)) * Math.Pow(m_ET, iET)
    End Function

    ''' <summary>
    ''' TermCos feeds LunTermDistPeriodic and MoonSomme2, while TermSin feeds the longitude, the
    ''' latitude argument and MoonSomme1. The two differ only in applying Cos or Sin to the same
    ''' argument and scale.
    ''' </summary>
    Private Function TermCos(coeff As Double, p As Integer, q As Integer, r As Integer, s As Integer) As Double
        ' Example: p = 1, q = 1, r = 0 at ET = 1 gives 1.000002208 * 0.995009224, about 0.995011.
        ' With m_Dgam = 0 the r factor is 1.000002708 per unit of |r|.
        Dim EV As Double
        ' Absolute values are used so the sign of p, q or r changes the angle but not this scale
        ' factor. Example: q = ±2 at ET = 0 gives 0.997504612², about 0.99502. The r factor reads
        ' m_Dgam, so TermCos and TermSin give meaningful values only after PosMond has set m_Dgam,
        ' m_LM, m_LS, m_F and m_D.
        EV = (Math.Pow(1.000002208, Math.Abs(p)) * Math.Pow(0.997504612 - 0.002495388 * m_ET, Math.Abs(q)) * Math.Pow(1.000002708 + 139.978 * m_Dgam, Math.Abs(r)))
        ' The argument is p*m_LM + q*m_LS + r*m_F + s*m_D. coeff is in arcseconds, and the callers
        ' convert the sum to radians.
        Return coeff * Math.Cos((p * m_LM + q * m_LS + r * m_F + s * m_D)) * EV
    End Function
    '*********************************************************************
    Private Function TermSin(coeff As Double, p As Integer, q As Integer, r As Integer, s As Integer) As Double
        ' Example: p = 2 with q = r = 0 gives 1.000002208², about 1.0000044, at any ET.
        Dim EV As Double
        ' Same scale factor as TermCos. Any change to it must be made in both functions, or the
        ' sine and cosine series will be scaled differently.
        EV = (Math.Pow(1.000002208, Math.Abs(p)) * Math.Pow(0.997504612 - 0.002495388 * m_ET, Math.Abs(q)) * Math.Pow(1.000002708 + 139.978 * m_Dgam, Math.Abs(r)))
        ' Example: TermSin(22639.5, 1, 0, 0, 0) with m_LM = π/2 returns 22639.5 * 1.000002208,
        ' about 22639.55 arcseconds.
        Return coeff * Math.Sin((p * m_LM + q * m_LS + r * m_F + s * m_D)) * EV
    End Function
End Class
