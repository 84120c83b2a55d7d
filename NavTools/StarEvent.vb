''' <summary>
''' StarEvent stores one body's name, its true and apparent rise and set, its transit and its
''' magnitude, all as text prepared by the caller, and builds fixed-layout lines from them. Each
''' ToString variant starts with a different field followed by the name padded to 30 characters, so
''' an ordinal comparison of these lines orders them by that leading field first. The resource texts
''' AVA and NVA are replaced by "00:00" and "24:01", which put them at the start or past the end of
''' the HH:MM range. StarEventsEqualityComparer compares events through ToStringName(True).
''' </summary>
Public Class StarEvent
    Private ReadOnly m_StarName As String
    Private ReadOnly m_TrueRise As String
    Private ReadOnly m_AppRise As String
    Private ReadOnly m_Transit As String
    Private ReadOnly m_TrueDown As String
    Private ReadOnly m_AppDown As String
    Private ReadOnly m_Mag As String

    Public Sub New(StarName As String, TrueRise As String, AppRise As String, Transit As String, TrueDown As String, AppDown As String, Mag As String)
        m_StarName = StarName
        m_TrueRise = TrueRise
        m_AppRise = AppRise
        m_Transit = Transit
        m_TrueDown = TrueDown
        m_AppDown = AppDown
        m_Mag = Mag
    End Sub

    Public ReadOnly Property StarName As String
        Get
            Return m_StarName
        End Get
    End Property
    Public ReadOnly Property TrueRise As String
        Get
            Return m_TrueRise
        End Get
    End Property
    Public ReadOnly Property AppRise As String
        Get
            Return m_AppRise
        End Get
    End Property
    Public ReadOnly Property Transit As String
        Get
            Return m_Transit
        End Get
    End Property
    Public ReadOnly Property TrueDown As String
        Get
            Return m_TrueDown
        End Get
    End Property
    Public ReadOnly Property AppDown As String
        Get
            Return m_AppDown
        End Get
    End Property
    Public ReadOnly Property Mag As String
        Get
            Return m_Mag
        End Get
    End Property

    ''' <summary>
    ''' TrueEvent chooses the true rise and set over the apparent ones; transit and magnitude are
    ''' the same in both lines.
    ''' </summary>
    Public Function ToStringName(TrueEvent As Boolean) As String

        If TrueEvent Then
            Return m_StarName.PadRight(30) + m_TrueRise + m_Transit + m_TrueDown + m_Mag
        End If

        Return m_StarName.PadRight(30) + m_AppRise + m_Transit + m_AppDown + m_Mag

    End Function

    Public Function ToStringRise(TrueEvent As Boolean) As String

        If TrueEvent Then
            Return (m_TrueRise.Replace(My.Resources.AVA, "00:00").Replace(My.Resources.NVA, "24:01") +
                    m_StarName.PadRight(30) + m_Transit + m_TrueDown + m_Mag)
        End If

        Return (m_AppRise.Replace(My.Resources.AVA, "00:00").Replace(My.Resources.NVA, "24:01") +
                m_StarName.PadRight(30) + m_Transit + m_AppDown + m_Mag)


    End Function

    ''' <summary>
    ''' Only NVA is replaced in the transit text. The line always uses the true rise and set, since
    ''' this method takes no TrueEvent choice.
    ''' </summary>
    Public Function ToStringTransit() As String

        Return (m_Transit.Replace(My.Resources.NVA, "24:01") +
                m_StarName.PadRight(30) + m_TrueRise + m_TrueDown + m_Mag)


    End Function

    Public Function ToStringDown(TrueEvent As Boolean) As String

        If TrueEvent Then
            Return (m_TrueDown.Replace(My.Resources.AVA, "00:00").Replace(My.Resources.NVA, "24:01") +
                    m_StarName.PadRight(30) + m_TrueRise + m_Transit + m_Mag)
        End If

        Return (m_AppDown.Replace(My.Resources.AVA, "00:00").Replace(My.Resources.NVA, "24:01") +
                m_StarName.PadRight(30) + m_AppRise + m_Transit + m_Mag)


    End Function

    ''' <summary>
    ''' The key is 10 raised to the magnitude, so brighter bodies give smaller numbers. Sirius at
    ''' -1.1 gives 0.079433, written "00000.079433", while magnitude 2.9 gives about 794.328. The
    ''' Sun and Moon get fixed keys of 0.000001 and 0.00001, which lead any star fainter than
    ''' magnitude -5.
    ''' </summary>
    Public Function ToStringMag() As String

        Dim mag As Double

        Select Case m_StarName

            Case AppConstants.Sun
                mag = 0.000001

            Case AppConstants.Moon
                mag = 0.00001

            Case Else
                ' The "±" of a zero magnitude such as "±0.0" becomes a space so Double.Parse reads
                ' it as 0, which gives a key of 1.
                mag = 10 ^ Double.Parse(m_Mag.Replace("±"c, " "c))

        End Select

        ' When the transit text equals NVA, the key gains 6000, so 794.3 becomes 6794.3. This
        ' places such rows after the others as long as their keys stay under 6000, which means a
        ' magnitude below about 3.78.
        If m_Transit = My.Resources.NVA Then
            mag += 6000
        End If

        Return (mag.ToString("00000.000000") +
                m_StarName.PadRight(30) +
                m_TrueRise +
                m_TrueDown +
                m_Transit)


    End Function

    ''' <summary>
    ''' Tab-separated, in the order apparent rise, true rise, transit, true set, apparent set and
    ''' magnitude.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_StarName + vbTab + m_AppRise + vbTab + m_TrueRise + vbTab + m_Transit + vbTab + m_TrueDown + vbTab + m_AppDown + vbTab + m_Mag
    End Function

End Class
