''' <summary>
''' Star holds one navigational star's catalog data, and its shared constructor builds the shared
''' NavStars list once by calling StarsInitializer.Add for each table row. Add reorders its
''' arguments to fit the Star constructor. The constructor converts the sexagesimal RA, the
''' declination and both proper motions to radians, so every angle a Star exposes is in radians.
''' DeclToStr and RaToBetaToStr convert those radians back to degrees and rounded minutes for
''' display. MagStr and MagToStr produce signed magnitude text, and GetSign lets the constructor
''' keep the sign of a declination whose degree part is zero.
''' </summary>
Public Class Star

#Region "Start Initializations"


    ''' <summary>
    ''' Running number passed first to Add; the table assigns 1 to 80 in list order, and ToString
    ''' and NameAndNoNJ show it with two digits.
    ''' </summary>
    Private ReadOnly m_NoNJ As Integer

    Private m_Name As String
    Private m_GreekName As String
    ''' <summary>
    ''' Visual magnitude exactly as given in the table; smaller values are brighter, so Sirius at
    ''' -1.1 is the brightest entry.
    ''' </summary>
    Private ReadOnly m_Mag As Double

    ''' <summary>
    ''' RA, DECL and both proper motions are all held in radians after the constructor's conversion,
    ''' never in hours or degrees.
    ''' </summary>
    Private m_RA As Double               'Right Ascension
    Private m_RAppm As Double            'Right Ascension proper motion
    Private m_DECL As Double             'Declination
    Private m_DECLppm As Double          'Declination proper motion
    ''' <summary>
    ''' Catalog number taken from the last argument of Add, which becomes -1 when a row omits it;
    ''' some rows pass negative numbers.
    ''' </summary>
    Private m_CatNo As Integer
    ''' <summary>
    ''' Every row of the table passes DrawInstruction.None, and the value can be replaced later
    ''' through the DrawInstruction property.
    ''' </summary>
    Private m_DrawInstruction As Constellation.DrawInstruction

    ' Initialization of the navigational stars
    Public Shared ReadOnly NavStars As List(Of Star)
    ''' <summary>
    ''' Runs once, before the first use of any Star member, so NavStars is fully built before any
    ''' caller can read it.
    ''' </summary>
    Shared Sub New()

        ' Each row gives the number, name, magnitude, RA as h m s, RA proper motion, declination
        ' as d m s, declination proper motion, draw instruction, Greek designation and catalog
        ' number, in the order Add declares them.
        Dim NavStarsList As New List(Of Star)

        'The Right Ascension (RA) is given in hours, minutes, seconds
        'and the Declination in degrees, minutes, seconds.
        'Conversion to radians is made in the constructor.

        StarsInitializer.Add(NavStarsList, 1, "Alpheratz / Sirrah", 2.1, 0, 8, 23.26, 137.46, 29, 5, 25.55, -163.44, Constellation.DrawInstruction.None, "α Andromedae", 1)
        StarsInitializer.Add(NavStarsList, 2, "Algenib", 2.8, 0, 13, 14.151, 1.98, 15, 11, 0.94, -9.28, Constellation.DrawInstruction.None, "γ Pegasi", 7)
        StarsInitializer.Add(NavStarsList, 3, "Ankaa", 2.4, 0, 26, 17.051, 233.05, -42, 18, 21.55, -356.3, Constellation.DrawInstruction.None, "α Phoenicis", 12)
        StarsInitializer.Add(NavStarsList, 4, "Schedir", 2.2, 0, 40, 30.441, 50.88, 56, 32, 14.39, -32.13, Constellation.DrawInstruction.None, "α Cassiopeiae", 21)
        StarsInitializer.Add(NavStarsList, 5, "Deneb Kaitos / Diphda", 2, 0, 43, 35.371, 232.55, -17, 59, 11.78, 31.99, Constellation.DrawInstruction.None, "β Ceti", 22)
        StarsInitializer.Add(NavStarsList, 6, "Cih", 2.4, 0, 56, 42.532, 25.65, 60, 43, 0.26, -3.82, Constellation.DrawInstruction.None, "γ Cassiopeiae", 32)
        StarsInitializer.Add(NavStarsList, 7, "Mirach", 2.1, 1, 9, 43.924, 175.9, 35, 37, 14.01, -112.2, Constellation.DrawInstruction.None, "β Andromedae", 42)
        StarsInitializer.Add(NavStarsList, 8, "Achernar", 0.5, 1, 37, 42.845, 87, -57, 14, 12.31, -38.24, Constellation.DrawInstruction.None, "α Eridani", 54)
        ' The list follows the running number rather than strict RA order: Polaris at 2h 31m comes
        ' before Alamak at 2h 03m, and Kochab precedes Zubenelgenubi in RA but follows it here, so
        ' code must not assume NavStars is sorted by RA.
        StarsInitializer.Add(NavStarsList, 9, "Polaris", 2, 2, 31, 49.095, 44.48, 89, 15, 50.79, -11.85, Constellation.DrawInstruction.None, "α Ursae Minoris", 907)
        StarsInitializer.Add(NavStarsList, 10, "Alamak", 2.1, 2, 3, 53.953, 43.08, 42, 19, 47.01, -50.85, Constellation.DrawInstruction.None, "γ Andromedae", 73)
        StarsInitializer.Add(NavStarsList, 11, "Hamal", 2, 2, 7, 10.406, 188.55, 23, 27, 44.7, -148.08, Constellation.DrawInstruction.None, "α Arietis", 74)
        StarsInitializer.Add(NavStarsList, 12, "Menkar", 2.5, 3, 2, 16.773, -10.41, 4, 5, 23.06, -76.85, Constellation.DrawInstruction.None, "α Ceti", 107)
        StarsInitializer.Add(NavStarsList, 13, "Algol", 2.1, 3, 8, 10.132, 2.99, 40, 57, 20.33, -1.66, Constellation.DrawInstruction.None, "β Persei", 111)
        StarsInitializer.Add(NavStarsList, 14, "Mirfak", 1.8, 3, 24, 19.37, 23.75, 49, 51, 40.25, -26.23, Constellation.DrawInstruction.None, "α Persei", 120)
        StarsInitializer.Add(NavStarsList, 15, "Alcyone", 2.9, 3, 47, 29.077, 19.34, 24, 6, 18.49, -43.67, Constellation.DrawInstruction.None, "η Tauri", 139)
        StarsInitializer.Add(NavStarsList, 16, "Aldebaran", 0.9, 4, 35, 55.239, 63.45, 16, 30, 33.49, -188.94, Constellation.DrawInstruction.None, "α Tauri", 168)
        StarsInitializer.Add(NavStarsList, 17, "Rigel", 0.1, 5, 14, 32.272, 1.31, -8, 12, 5.9, 0.5, Constellation.DrawInstruction.None, "β Orionis", 194)
        StarsInitializer.Add(NavStarsList, 18, "Capella", 0.1, 5, 16, 41.359, 75.25, 45, 59, 52.77, -426.89, Constellation.DrawInstruction.None, "α Aurigae", 193)
        StarsInitializer.Add(NavStarsList, 19, "Bellatrix", 1.6, 5, 25, 7.863, -8.11, 6, 20, 58.93, -12.88, Constellation.DrawInstruction.None, "γ Orionis", 201)
        StarsInitializer.Add(NavStarsList, 20, "Nath", 1.7, 5, 26, 17.513, 22.76, 28, 36, 26.83, -173.58, Constellation.DrawInstruction.None, "β Tauri", 202)
        StarsInitializer.Add(NavStarsList, 21, "Alnilam", 1.7, 5, 36, 12.813, 1.44, -1, 12, 6.91, -0.78, Constellation.DrawInstruction.None, "ε Orionis", 210)
        StarsInitializer.Add(NavStarsList, 22, "Alnitak", 1.9, 5, 40, 45.527, 4, -1, 56, 33.26, 2.5, Constellation.DrawInstruction.None, "ζ Orionis", -37742)
        StarsInitializer.Add(NavStarsList, 23, "Saiph", 2.1, 5, 47, 45.389, 1.46, -9, 40, 10.58, -1.28, Constellation.DrawInstruction.None, "κ Orionis", 220)
        StarsInitializer.Add(NavStarsList, 24, "Beteigeuze", 0.4, 5, 55, 10.305, 27.54, 7, 24, 25.43, 11.3, Constellation.DrawInstruction.None, "α Orionis", 224)
        StarsInitializer.Add(NavStarsList, 25, "Menkalinan", 1.9, 5, 59, 31.723, -56.44, 44, 56, 50.76, -0.95, Constellation.DrawInstruction.None, "β Aurigae", 227)
        StarsInitializer.Add(NavStarsList, 26, "Mirzam", 2, 6, 22, 41.985, -3.23, -17, 57, 21.31, -0.78, Constellation.DrawInstruction.None, "β Canis Majoris", 243)
        StarsInitializer.Add(NavStarsList, 27, "Canopus", -0.7, 6, 23, 57.11, 19.93, -52, 41, 44.38, 23.24, Constellation.DrawInstruction.None, "α Carinae", 245)
        StarsInitializer.Add(NavStarsList, 28, "Alphena", 1.9, 6, 37, 42.711, 13.81, 16, 23, 57.41, -54.96, Constellation.DrawInstruction.None, "γ Geminorum", 251)
        StarsInitializer.Add(NavStarsList, 29, "Sirius", -1.1, 6, 45, 8.917, -546, -16, 42, 58.02, -1223.1, Constellation.DrawInstruction.None, "α Canis Majoris", 257)
        StarsInitializer.Add(NavStarsList, 30, "Adora / Adhara", 1.5, 6, 58, 37.549, 3.24, -28, 58, 19.51, 1.33, Constellation.DrawInstruction.None, "ε Canis Majoris", 268)
        StarsInitializer.Add(NavStarsList, 31, "Vezen", 1.8, 7, 8, 23.484, -3.12, -26, 23, 35.52, 3.31, Constellation.DrawInstruction.None, "δ Canis Majoris", 273)
        StarsInitializer.Add(NavStarsList, 32, "Castor", 1.6, 7, 34, 35.873, -191.45, 31, 53, 17.82, -145.19, Constellation.DrawInstruction.None, "α Geminorum", 287)
        StarsInitializer.Add(NavStarsList, 33, "Procyon", 0.4, 7, 39, 18.119, -714.59, 5, 13, 29.96, -1036.8, Constellation.DrawInstruction.None, "α Canis Minoris", 291)
        StarsInitializer.Add(NavStarsList, 34, "Pollux", 1.1, 7, 45, 18.95, -626.55, 28, 1, 34.32, -45.8, Constellation.DrawInstruction.None, "β Geminorum", 295)
        StarsInitializer.Add(NavStarsList, 35, "Avior", 2, 8, 22, 30.835, -25.52, -59, 30, 34.14, 22.06, Constellation.DrawInstruction.None, "ε Carinae", 315)
        StarsInitializer.Add(NavStarsList, 36, "Alsuhail", 2.2, 9, 7, 59.758, -24.01, -43, 25, 57.33, 13.52, Constellation.DrawInstruction.None, "λ Velorum", 345)
        StarsInitializer.Add(NavStarsList, 37, "Miaplacidus", 1.7, 9, 13, 11.977, -156.47, -69, 43, 1.95, 108.95, Constellation.DrawInstruction.None, "β Carinae", 348)
        StarsInitializer.Add(NavStarsList, 38, "Alphard", 2, 9, 27, 35.243, -15.23, -8, 39, 30.96, 34.37, Constellation.DrawInstruction.None, "α Hydrae", 354)
        StarsInitializer.Add(NavStarsList, 39, "Regulus", 1.4, 10, 8, 22.311, -248.73, 11, 58, 1.95, 5.59, Constellation.DrawInstruction.None, "α Leonis", 380)
        StarsInitializer.Add(NavStarsList, 40, "Theta Carinae", 2.8, 10, 42, 57.402, -18.36, -64, 23, 40.02, 12.03, Constellation.DrawInstruction.None, "", 406)
        StarsInitializer.Add(NavStarsList, 41, "Dubhe", 1.8, 11, 3, 43.672, -134.11, 61, 45, 3.72, -34.7, Constellation.DrawInstruction.None, "α Ursae Majoris", 417)
        StarsInitializer.Add(NavStarsList, 42, "Denebola", 2.1, 11, 49, 3.578, -497.68, 14, 34, 19.41, -114.67, Constellation.DrawInstruction.None, "β Leonis", 444)
        StarsInitializer.Add(NavStarsList, 43, "Acrux", 1.4, 12, 26, 35.871, -35.3, -63, 5, 56.58, -12, Constellation.DrawInstruction.None, "α Crucis", 462)
        StarsInitializer.Add(NavStarsList, 44, "Gacrux", 1.6, 12, 31, 9.96, 28.23, -57, 6, 47.57, -265.08, Constellation.DrawInstruction.None, "γ Crucis", 468)
        StarsInitializer.Add(NavStarsList, 45, "Mimosa", 1.3, 12, 47, 43.269, -42.97, -59, 41, 19.58, -16.18, Constellation.DrawInstruction.None, "β Crucis", 481)
        StarsInitializer.Add(NavStarsList, 46, "Alioth", 1.8, 12, 54, 1.75, 111.91, 55, 57, 35.36, -8.24, Constellation.DrawInstruction.None, "ε Ursae Majoris", 483)
        StarsInitializer.Add(NavStarsList, 47, "Vindemiatrix", 2.8, 13, 2, 10.598, -273.8, 10, 57, 32.94, 19.96, Constellation.DrawInstruction.None, "ε Virginis", 488)
        StarsInitializer.Add(NavStarsList, 48, "Mizar", 2.2, 13, 23, 55.543, 121.2, 54, 55, 31.3, -22, Constellation.DrawInstruction.None, "ζ Ursae Majoris", 497)
        StarsInitializer.Add(NavStarsList, 49, "Spica", 1, 13, 25, 11.579, -42.35, -11, 9, 40.75, -30.67, Constellation.DrawInstruction.None, "α Virginis", 498)
        StarsInitializer.Add(NavStarsList, 50, "Benetnasch / Alkaid", 1.9, 13, 47, 32.438, -121.17, 49, 18, 47.76, -14.91, Constellation.DrawInstruction.None, "η Ursae Majoris", 509)
        StarsInitializer.Add(NavStarsList, 51, "Agena / Hadar", 0.6, 14, 3, 49.405, -33.27, -60, 22, 22.93, -23.16, Constellation.DrawInstruction.None, "β Centauri", 518)
        StarsInitializer.Add(NavStarsList, 52, "Menkent", 2.1, 14, 6, 40.948, -520.53, -36, 22, 11.84, -518.06, Constellation.DrawInstruction.None, "θ Centauri", 520)
        StarsInitializer.Add(NavStarsList, 53, "Arcturus", -0.1, 14, 15, 39.672, -1093.39, 19, 10, 56.67, -2000.06, Constellation.DrawInstruction.None, "α Bootis", 526)
        StarsInitializer.Add(NavStarsList, 54, "Toliman / Rigil Kentaurus", -0.1, 14, 39, 36.204, -3608, -60, 50, 8.23, 686, Constellation.DrawInstruction.None, "α Centauri", 538)
        StarsInitializer.Add(NavStarsList, 55, "Mirak", 2.5, 14, 44, 59.208, -44.1, 27, 4, 27.38, 13, Constellation.DrawInstruction.None, "ε Bootis", -129989)
        StarsInitializer.Add(NavStarsList, 56, "Zubenelgenubi", 2.8, 14, 50, 52.713, -105.68, -16, 2, 30.4, -68.4, Constellation.DrawInstruction.None, "α Librae", 548)
        StarsInitializer.Add(NavStarsList, 57, "Kochab", 2.1, 14, 50, 42.326, -32.61, 74, 9, 19.81, 11.42, Constellation.DrawInstruction.None, "β Ursae Minoris", 550)
        StarsInitializer.Add(NavStarsList, 58, "Zubeneschemali", 2.6, 15, 17, 0.414, -98.1, -9, 22, 58.49, -19.65, Constellation.DrawInstruction.None, "β Librae", 564)
        StarsInitializer.Add(NavStarsList, 59, "Alphecca", 2.2, 15, 34, 41.268, 120.27, 26, 42, 52.89, -89.58, Constellation.DrawInstruction.None, "α Coronae Borealis", 578)
        StarsInitializer.Add(NavStarsList, 60, "Unuk", 2.6, 15, 44, 16.074, 133.84, 6, 25, 32.26, 44.81, Constellation.DrawInstruction.None, "α Serpentis", 582)
        StarsInitializer.Add(NavStarsList, 61, "Antares", 0.9, 16, 29, 24.46, -12.11, -26, 25, 55.21, -23.3, Constellation.DrawInstruction.None, "α Scorpii", 616)
        StarsInitializer.Add(NavStarsList, 62, "Atria", 1.9, 16, 48, 39.895, 17.99, -69, 1, 39.76, -31.58, Constellation.DrawInstruction.None, "α Trianguli Australis", 625)
        StarsInitializer.Add(NavStarsList, 63, "Epsilon Scorpii", 2.3, 16, 50, 9.811, -614.85, -34, 17, 35.63, -255.98, Constellation.DrawInstruction.None, "", 628)
        StarsInitializer.Add(NavStarsList, 64, "Shaula", 1.6, 17, 33, 36.52, -8.53, -37, 6, 13.76, -30.8, Constellation.DrawInstruction.None, "λ Scorpii", 652)
        StarsInitializer.Add(NavStarsList, 65, "Ras Alhague", 2.1, 17, 34, 56.069, 108.07, 12, 33, 36.13, -221.57, Constellation.DrawInstruction.None, "α Ophiuchi", 656)
        StarsInitializer.Add(NavStarsList, 66, "Sargas", 1.9, 17, 37, 19.13, 5.54, -42, 59, 52.18, -3.12, Constellation.DrawInstruction.None, "θ Scorpii", 654)
        StarsInitializer.Add(NavStarsList, 67, "Eltanin", 2.2, 17, 56, 36.37, -8.48, 51, 29, 20.02, -22.79, Constellation.DrawInstruction.None, "γ Draconis", 676)
        StarsInitializer.Add(NavStarsList, 68, "Kau Australis", 1.9, 18, 24, 10.318, -39.42, -34, 23, 4.62, -124.2, Constellation.DrawInstruction.None, "ε Sagittarii", 689)
        StarsInitializer.Add(NavStarsList, 69, "Wega", 0, 18, 36, 56.336, 200.94, 38, 47, 1.28, 286.23, Constellation.DrawInstruction.None, "α Lyrae", 699)
        StarsInitializer.Add(NavStarsList, 70, "Nunki", 2.1, 18, 55, 15.926, 15.14, -26, 17, 48.21, -53.43, Constellation.DrawInstruction.None, "σ Sagittarii", 706)
        StarsInitializer.Add(NavStarsList, 71, "Atair", 0.8, 19, 50, 46.999, 536.23, 8, 52, 5.96, 385.29, Constellation.DrawInstruction.None, "α Aquilae", 745)
        StarsInitializer.Add(NavStarsList, 72, "Peacock", 1.9, 20, 25, 38.857, 6.9, -56, 44, 6.32, -86.02, Constellation.DrawInstruction.None, "α Pavonis", 764)
        StarsInitializer.Add(NavStarsList, 73, "Deneb", 1.3, 20, 41, 25.915, 2.01, 45, 16, 49.22, 1.85, Constellation.DrawInstruction.None, "α Cygni", 777)
        StarsInitializer.Add(NavStarsList, 74, "Alderamin", 2.5, 21, 18, 34.772, 150.55, 62, 35, 8.07, 49.09, Constellation.DrawInstruction.None, "α Cephei", 803)
        StarsInitializer.Add(NavStarsList, 75, "Enif", 2.4, 21, 44, 11.156, 26.92, 9, 52, 30.03, 0.44, Constellation.DrawInstruction.None, "ε Pegasi", 815)
        StarsInitializer.Add(NavStarsList, 76, "Al Nair", 1.7, 22, 8, 13.985, 126.69, -46, 57, 39.51, -147.47, Constellation.DrawInstruction.None, "α Gruis", 829)
        StarsInitializer.Add(NavStarsList, 77, "Beta Gruis", 2.1, 22, 42, 40.05, 135.16, -46, 53, 4.48, -4.38, Constellation.DrawInstruction.None, "", 856)
        StarsInitializer.Add(NavStarsList, 78, "Formalhaut", 1.2, 22, 57, 39.046, 328.95, -29, 37, 20.05, -164.67, Constellation.DrawInstruction.None, "α Piscis Austrini", 867)
        StarsInitializer.Add(NavStarsList, 79, "Scheat", 2.4, 23, 3, 46.457, 187.65, 28, 4, 58.03, 136.93, Constellation.DrawInstruction.None, "β Pegasi", 870)
        StarsInitializer.Add(NavStarsList, 80, "Markab", 2.5, 23, 4, 45.653, 60.4, 15, 12, 18.96, -41.3, Constellation.DrawInstruction.None, "α Pegasi", 871)
        ' Assigned only after all 80 rows are added, so the field never holds a partly filled
        ' list.
        NavStars = NavStarsList

    End Sub


#End Region

#Region "star Constructor"

    ''' <summary>
    ''' RA comes in as hours, minutes and seconds, and declination as signed degrees, minutes and
    ''' seconds; the degree value is a Double so that a negative zero can mark a southern
    ''' declination under 1°. The parameter order differs from Add's: GreekName is third here, and
    ''' CatNo comes before DrawInstruction.
    ''' </summary>
    Public Sub New(NoNJ As Integer,
        Name As String,
        GreekName As String,
        Mag As Double,
        RAhour As Integer,
        RAminute As Integer,
        RAsecond As Double,
        RAppm As Double,
        DECLhour As Double,
        DECLminute As Integer,
        DECLsecond As Double,
        DECLppm As Double,
        CatNo As Integer,
        DrawInstruction As Constellation.DrawInstruction)

        m_NoNJ = NoNJ

        m_Name = Name
        m_GreekName = GreekName

        m_Mag = Mag

        ' Hours are converted to degrees (x15) and then to radians (/Rho, which is
        ' 180/π). For Sirius, 6h 45m 8.917s = 6.752477 h = 101.2872° = 1.767794 rad.
        m_RA = (RAhour + (RAminute / 60) + (RAsecond / 3600)) * 15 / Rho
        ' For Sirius, -546 / 36000 = -0.0151667, and dividing by Rho (about 57.29578) gives about
        ' -0.00026471 rad.
        m_RAppm = RAppm / 36000 / Rho

        ' The sign comes from the degree part alone, and minutes and seconds are added to its
        ' magnitude. For Rigel, -8° 12´ 5.9" gives -(8 + 0.2 + 0.0016389) = -8.2016389°, about
        ' -0.143146 rad.
        m_DECL = GetSign(DECLhour) * (Math.Abs(DECLhour) + DECLminute / 60 + DECLsecond / 3600) / Rho
        m_DECLppm = DECLppm / 36000 / Rho

        m_CatNo = CatNo
        m_DrawInstruction = DrawInstruction
    End Sub

#End Region

    Public ReadOnly Property NoNJ As Integer
        Get
            Return m_NoNJ
        End Get
    End Property


    Public ReadOnly Property Name As String
        Get
            Return m_Name
        End Get
    End Property

    ''' <summary>
    ''' Unlike ToString, there is no space before the parenthesis. Sirius gives "Sirius(29)", and
    ''' the "00" format pads single digits, so Polaris gives "Polaris(09)".
    ''' </summary>
    Public ReadOnly Property NameAndNoNJ As String
        Get
            Return m_Name + "(" + m_NoNJ.ToString("00") + ")"
        End Get
    End Property

    ''' <summary>
    ''' GreekName and DrawInstruction are the only members that can change after construction.
    ''' </summary>
    Public Property GreekName As String
        Get
            Return m_GreekName
        End Get
        Set(value As String)
            m_GreekName = value
        End Set
    End Property

    Public ReadOnly Property Mag As Double
        Get
            Return m_Mag
        End Get
    End Property

    ''' <summary>
    ''' Uses a three-section format for positive, negative and zero values: Sirius (-1.1) shows
    ''' "-1.1", Rigel (0.1) "+0.1" and Wega (0) "±0.0". MagToStr returns the same text.
    ''' </summary>
    Public ReadOnly Property MagStr As String
        Get
            Return m_Mag.ToString("+0.0;-0.0;±0.0")
        End Get
    End Property

    Public ReadOnly Property RA() As Double
        Get
            Return m_RA
        End Get
    End Property

    Public ReadOnly Property RAppm() As Double
        Get
            Return m_RAppm
        End Get
    End Property

    Public ReadOnly Property DECL() As Double
        Get
            Return m_DECL
        End Get
    End Property

    Public ReadOnly Property DECLppm() As Double
        Get
            Return m_DECLppm
        End Get
    End Property

    Public Property DrawInstruction As Constellation.DrawInstruction
        Get
            Return m_DrawInstruction
        End Get
        Set(Value As Constellation.DrawInstruction)
            m_DrawInstruction = Value
        End Set
    End Property


    Public ReadOnly Property CatNo As Integer
        Get
            Return m_CatNo
        End Get
    End Property

    ''' <summary>
    ''' Sirius gives "Sirius (29)", with a space that NameAndNoNJ leaves out.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0} ({1:00})", m_Name, m_NoNJ)
    End Function


    Public Function DeclToStr() As String


        ' Degrees without sign; the hemisphere letter is chosen from the sign of m_DECL, not from
        ' DMS.
        Dim DMS As Double = Math.Abs(m_DECL * Rho)
        Dim DECLs As String
        Dim sign As Integer
        Dim m As Double
        Dim d As Integer

        If m_DECL >= 0 Then
            sign = 1
        Else
            sign = -1
        End If
        'Degrees
        d = CInt(Fix(DMS))
        'Minutes
        m = MathUtils.RoundApprox((DMS - d) * 60, 1, MidpointRounding.AwayFromZero)
        ' When the rounded minutes reach 60 they carry into the degrees, so 12° 59.97´ prints as
        ' 13° 00.0´ rather than 12° 60.0´.
        If m = 60 Then
            d += 1
            m = 0
        End If

        ' Values of 90° or more are folded: d becomes 179 - d and m becomes 60 - m, and then the
        ' same carry runs. Thus 90° 00.0´ becomes 89° 60.0´ and carries back to 90° 00.0´, while
        ' Polaris at 89° 15.8´ stays below the limit and passes unchanged.
        If d >= 90 Then
            d = 179 - d
            m = 60 - m
            If m = 60 Then
                d += 1
                m = 0
            End If
        End If

        ' Rigel's -8.2016389° gives d = 8 and m = 0.2016389 × 60 = 12.098, printed as "08° 12.1´
        ' S".
        If sign > 0 Then
            DECLs = String.Format("{0:00}° {1:00.0}´ N", d, m)
        Else
            DECLs = String.Format("{0:00}° {1:00.0}´ S", d, m)
        End If
        Return DECLs
    End Function


    ''' <summary>
    ''' Converts 2π minus RA into degrees and minutes, with the degrees padded to three digits. For
    ''' Sirius, 360 - 101.2872 = 258.7128°, so d = 258 and m = 0.7128 × 60 = 42.77, printed as "258°
    ''' 42.8´".
    ''' </summary>
    Public Function RaToBetaToStr() As String


        ' TwoPi is 2π. For an RA between 0 and 2π, the result lies between 0° and
        ' 360°.
        Dim DMS As Double = (TwoPi - m_RA) * Rho
        Dim m As Double
        Dim d As Integer

        'Degrees
        d = CInt(Fix(DMS))
        'Minutes
        m = MathUtils.RoundApprox((DMS - d) * 60, 1, MidpointRounding.AwayFromZero)
        ' A minute carry that reaches 360° wraps to 000°, keeping the output within three digits.
        If m = 60 Then
            d += 1
            If d = 360 Then
                d = 0
            End If
            m = 0
        End If

        Return $"{d:000}° {m:00.0}´"

    End Function

    ''' <summary>
    ''' Returns the same quantity in radians without rounding; an RA of exactly 0 yields 2π rather
    ''' than 0.
    ''' </summary>
    Public Function RaToBeta() As Double

        Return TwoPi - m_RA

    End Function

    Public Function MagToStr() As String
        Return m_Mag.ToString("+0.0;-0.0;±0.0")
    End Function

#Region "Private Methods"


    ''' <summary>
    ''' Math.Sign returns 0 for both zeros, which would cancel the minutes and seconds when the
    ''' degree part is 0. This method returns 1 for +0.0 and -1 for -0.0, so such declinations keep
    ''' their hemisphere.
    ''' </summary>
    Private Shared Function GetSign(ByVal Value As Double) As Integer
        If Value = 0.0 Then
            ' Check if negative zero
            If BitConverter.DoubleToInt64Bits(Value) = Int64.MinValue Then
                Return -1 ' Negative zero
            Else
                Return 1
            End If
        End If

        Return Math.Sign(Value)

    End Function

#End Region

End Class

''' <summary>
''' Holds the row helper that Star's shared constructor calls once per star.
''' </summary>
Module StarsInitializer

    ''' <summary>
    ''' Accepts a row in table order, with the Greek name and catalog number last, and appends a new
    ''' Star to the given list.
    ''' </summary>
    Public Sub Add(ListOfStars As List(Of Star),
                   NoNJ As Integer,
                   Name As String,
                   Mag As Double,
                   RAhour As Integer,
                   RAminute As Integer,
                   RAsecond As Double,
                   RAppm As Double,
                   DECLhour As Double,
                   DECLminute As Integer,
                   DECLsecond As Double,
                   DECLppm As Double,
                   DrawInstruction As Constellation.DrawInstruction,
                   GreekName As String,
                   Optional NoFK As Integer = -1)

        ' NoFK is passed as the constructor's CatNo, and the other arguments are reordered to
        ' match the constructor's parameter list.
        ListOfStars.Add(New Star(NoNJ, Name, GreekName, Mag, RAhour, RAminute, RAsecond, RAppm, DECLhour, DECLminute, DECLsecond, DECLppm, NoFK, DrawInstruction))

    End Sub

End Module
