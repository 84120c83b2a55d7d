''' <summary>
''' Magnetic variation (declination) at a place and date from the International Geomagnetic
''' Reference Field. The coefficients come from IGRF.txt, embedded in the program, in the IAGA
''' layout: g or h, n, m, one column per epoch and the secular variation after the last epoch.
''' </summary>
Public Class Variation

#Region "Start Initializations"

    ' Reference radius of the model and the WGS84 semi-axes, in km.
    Private Const RefRadius As Double = 6371.2
    Private Const A As Double = 6378.137
    Private Const B As Double = 6356.752314245

    ' The secular variation of the last epoch holds for five years.
    Private Const SecularYears As Double = 5

    Private Shared ReadOnly m_Epochs() As Double
    Private Shared ReadOnly m_Rows As List(Of String())
    Private Shared ReadOnly m_MaxDegree As Integer

    Private ReadOnly m_RadValue As Double
    Private ReadOnly m_Str As String
    Private ReadOnly m_Hinweis As String = String.Empty

    Shared Sub New()
        Dim Lines As List(Of String())
        Using Reader As New IO.StreamReader(GetType(Variation).Assembly.GetManifestResourceStream("NavTools.IGRF.txt"))
            Lines = Reader.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).
                Where(Function(Line) Not Line.StartsWith("#")).
                Select(Function(Line) Line.Split(" "c)).ToList()
        End Using
        ' The header names the epochs between "g/h n m" and the secular variation column.
        m_Epochs = Lines(0).Skip(3).Take(Lines(0).Length - 4).Select(Function(Item) Val(Item)).ToArray()
        m_Rows = Lines.Skip(1).ToList()
        m_MaxDegree = m_Rows.Max(Function(Row) CInt(Row(1)))
    End Sub

    ''' <summary>
    ''' Pos.Lat is the geodetic latitude and Pos.Lon the longitude, east positive, both in radians,
    ''' at sea level.
    ''' </summary>
    Public Sub New(ByVal DateOfVar As Date, ByVal Pos As Position)
        Dim Year As Double = DateOfVar.Year + (DateOfVar.DayOfYear - 1) / If(Date.IsLeapYear(DateOfVar.Year), 366, 365)
        Dim Last As Integer = m_Epochs.Length - 1

        ' Coefficients at the date: linear between the epochs around it, the secular variation
        ' from the last epoch on. Before the first epoch the first interval is extended.
        Dim i As Integer = Math.Max(0, Array.FindLastIndex(m_Epochs, Function(Epoch) Epoch <= Year))
        Dim G(m_MaxDegree, m_MaxDegree), H(m_MaxDegree, m_MaxDegree) As Double
        For Each Row In m_Rows
            Dim Value As Double
            If i = Last Then
                Value = Val(Row(3 + i)) + Val(Row(4 + i)) * (Year - m_Epochs(i))
            Else
                Value = Val(Row(3 + i)) + (Val(Row(4 + i)) - Val(Row(3 + i))) * (Year - m_Epochs(i)) / (m_Epochs(i + 1) - m_Epochs(i))
            End If
            If Row(0) = "g" Then
                G(CInt(Row(1)), CInt(Row(2))) = Value
            Else
                H(CInt(Row(1)), CInt(Row(2))) = Value
            End If
        Next

        ' Geodetic latitude on WGS84 to the geocentric radius R and colatitude (CosT, SinT). CosD
        ' and SinD turn the geocentric north component back to the geodetic one.
        Dim SinLat As Double = Math.Sin(Pos.Lat)
        Dim CosLat As Double = Math.Cos(Pos.Lat)
        Dim Rho As Double = Math.Sqrt(A * A * CosLat * CosLat + B * B * SinLat * SinLat)
        Dim R As Double = Math.Sqrt((A ^ 4 * CosLat * CosLat + B ^ 4 * SinLat * SinLat) / (Rho * Rho))
        Dim CosD As Double = Rho / R
        Dim SinD As Double = (A * A - B * B) / Rho * SinLat * CosLat / R
        Dim CosT As Double = SinLat * CosD - CosLat * SinD
        Dim SinT As Double = CosLat * CosD + SinLat * SinD

        ' Associated Legendre functions P(n, m) of cos(colatitude) and their derivatives by the
        ' colatitude, by the Gauss-normalised recursion; the factor Schmidt makes them Schmidt
        ' semi-normalised. X (north), Y (east) and Z (down) are the field's geocentric components.
        Dim P(m_MaxDegree, m_MaxDegree), dP(m_MaxDegree, m_MaxDegree) As Double
        P(0, 0) = 1
        Dim SchmidtN As Double = 1
        Dim X, Y, Z As Double
        For n = 1 To m_MaxDegree
            Dim Ratio As Double = (RefRadius / R) ^ (n + 2)
            SchmidtN *= (2 * n - 1) / n
            Dim Schmidt As Double = SchmidtN
            For m = 0 To n
                If m = n Then
                    P(n, m) = SinT * P(n - 1, m - 1)
                    dP(n, m) = SinT * dP(n - 1, m - 1) + CosT * P(n - 1, m - 1)
                Else
                    P(n, m) = CosT * P(n - 1, m)
                    dP(n, m) = CosT * dP(n - 1, m) - SinT * P(n - 1, m)
                    If n > 1 Then
                        Dim K As Double = ((n - 1) ^ 2 - m * m) / ((2 * n - 1) * (2 * n - 3))
                        P(n, m) -= K * P(n - 2, m)
                        dP(n, m) -= K * dP(n - 2, m)
                    End If
                End If
                If m > 0 Then
                    Schmidt *= Math.Sqrt((n - m + 1) * If(m = 1, 2, 1) / (n + m))
                End If
                Dim CosM As Double = Math.Cos(m * Pos.Lon)
                Dim SinM As Double = Math.Sin(m * Pos.Lon)
                X += Ratio * (G(n, m) * CosM + H(n, m) * SinM) * Schmidt * dP(n, m)
                Y += Ratio * m * (G(n, m) * SinM - H(n, m) * CosM) * Schmidt * P(n, m) / SinT
                Z -= Ratio * (n + 1) * (G(n, m) * CosM + H(n, m) * SinM) * Schmidt * P(n, m)
            Next
        Next

        m_RadValue = Math.Atan2(Y, X * CosD + Z * SinD)

        ' Whole minutes; zero counts as east.
        Dim Minutes As Integer = CInt(Math.Round(Math.Abs(m_RadValue) * 180 / Math.PI * 60))
        m_Str = String.Format("{0}° {1:00}´ {2}", Minutes \ 60, Minutes Mod 60, If(m_RadValue >= 0, My.Resources.E, My.Resources.W))

        If Year < m_Epochs(0) OrElse Year >= m_Epochs(Last) + SecularYears Then
            m_Hinweis = String.Format(My.Resources.VariationOutsideModel, m_Epochs(0), m_Epochs(Last) + SecularYears - 1)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The variation in radians, east positive.
    ''' </summary>
    Public ReadOnly Property RadValue As Double
        Get
            Return m_RadValue
        End Get
    End Property

    ''' <summary>
    ''' The variation as shown, for example "2° 24´ W".
    ''' </summary>
    Public ReadOnly Property Str As String
        Get
            Return m_Str
        End Get
    End Property

    ''' <summary>
    ''' A warning when the date lies outside the model's years, otherwise empty.
    ''' </summary>
    Public ReadOnly Property Hinweis As String
        Get
            Return m_Hinweis
        End Get
    End Property

End Class
