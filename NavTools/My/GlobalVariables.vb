' Holds application-wide state in a class with only Shared members, so every part of the program
' reads and writes the same values. Most properties simply wrap a private shared field, and a
' setter replaces the value for every caller at once. Settings, the waypoint list and the tide
' station dictionary start as fresh empty instances, so callers can use them before anything is
' assigned. IsOsmAvailable is the exception: it stores nothing and performs a blocking server
' check on every read.
Imports System.Net.Http

Namespace My

    Public NotInheritable Class GlobalVariables
        ''' <summary>
        ''' Starts as a new AppSettings instance, so Settings is usable before any settings are
        ''' assigned; the setter swaps the whole object rather than merging values.
        ''' </summary>
        Private Shared _Settings As New AppSettings
        Private Shared _ActualPath As String = String.Empty
        Private Shared _OpenWaypointLists As New List(Of String)
        Private Shared _RouteNo As Integer
        ''' <summary>
        ''' Kept as one shared client, so every request reuses it instead of creating a new client
        ''' per call.
        ''' </summary>
        Private Shared _HttpClient As New HttpClient With {.Timeout = TimeSpan.FromMilliseconds(2500)} ''' Instance of HttpClient with a timeout interval of 2.5 seconds
        Private Shared _UpdatePath As String
        Private Shared _UpdateDate As Date
        Private Shared _DictOfTideStations As New SerializableDictionary(Of String, TideStation)
        Private Shared _ReferenceSpheroid As Spheroid
        ''' <summary>
        ''' Evaluated once, when the class is first touched, by scanning the assemblies loaded at
        ''' that moment for a name containing "TestFramework"; assemblies loaded later are not seen
        ''' unless the setter overrides the flag.
        ''' </summary>
        Private Shared _IsUnitTestRunning As Boolean = AppDomain.CurrentDomain.GetAssemblies().Any(Function(item) item.FullName.Contains("TestFramework"))

        Public Shared Property Settings() As AppSettings
            Get
                Return _Settings
            End Get
            Set(value As AppSettings)
                _Settings = value
            End Set
        End Property

        Public Shared Property ActualPath() As String
            Get
                Return _ActualPath
            End Get
            Set(value As String)
                _ActualPath = value
            End Set
        End Property

        Public Shared Property OpenWaypointLists() As List(Of String)
            Get
                ' Returns the shared list itself, not a copy, so items a caller adds or removes
                ' are seen everywhere.
                Return _OpenWaypointLists
            End Get
            Set(value As List(Of String))
                _OpenWaypointLists = value
            End Set
        End Property

        Public Shared Property RouteNo() As Integer
            Get
                Return _RouteNo
            End Get
            Set(value As Integer)
                _RouteNo = value
            End Set
        End Property

        ''' <summary>
        ''' Instance of HttpClient with a timeout interval of 2.5 seconds
        ''' </summary>
        Public Shared ReadOnly Property HttpClient() As HttpClient
            Get
                Return _HttpClient
            End Get
        End Property

        ''' <summary>
        ''' Stores the last path of the contents on the remote update server
        ''' </summary>
        Public Shared Property UpdatePath() As String
            Get
                Return _UpdatePath
            End Get
            Set(value As String)
                _UpdatePath = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the date od the last upadte check
        ''' </summary>
        Public Shared Property UpdateDate() As Date
            Get
                Return _UpdateDate
            End Get
            Set(value As Date)
                _UpdateDate = value
            End Set
        End Property

        ''' <summary>
        ''' Checks if the OpenSeaMap tile server is available
        ''' </summary>
        Public Shared ReadOnly Property IsOsmAvailable As Boolean
            Get
                ' Result blocks the calling thread until the check finishes, and each read starts
                ' a new request; any non-Nothing response counts as available, and Using disposes
                ' it afterwards.
                Using response = MyApplication.CheckServerAvailability(New Uri("https://t1.openseamap.org")).Result
                    Return response IsNot Nothing
                End Using
            End Get
        End Property

        Public Shared Property DictOfTideStations() As SerializableDictionary(Of String, TideStation)
            Get
                Return _DictOfTideStations
            End Get
            Set(value As SerializableDictionary(Of String, TideStation))
                _DictOfTideStations = value
            End Set
        End Property

        Public Shared Property ReferenceSpheroid() As Spheroid
            Get
                Return _ReferenceSpheroid
            End Get
            Set(value As Spheroid)
                _ReferenceSpheroid = value
            End Set
        End Property

        ''' <summary>
        ''' Did the application get open using the MSTEST Framework?
        ''' </summary>
        Public Shared Property IsUnitTestRunning() As Boolean
            Get
                Return _IsUnitTestRunning
            End Get
            Set(value As Boolean)
                _IsUnitTestRunning = value
            End Set
        End Property

    End Class

End Namespace
