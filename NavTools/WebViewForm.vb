' Hosts a map web page in a WebView2 control and links it to the navigation forms of the
' application. The constructor starts InitializeWebViewAsync, which creates a browser environment
' and waits for the core. Once it succeeds, InitializationCompletedHandler registers an
' InteropMessage as the script object "dotNET"; the source is set after that, and
' NavigationCompletedHandler then centres the map. From then on .NET draws on the map by running
' script calls built as strings, with radians turned into degrees. The page answers through
' postMessage JSON, which MessageReceivedHandler dispatches to clipboard, route and waypoint
' forms. Every drawing method returns early while CoreWebView2 is Nothing. Instead of real
' maximizing, a form is docked to fill the MDI client, and only when no other WebViewForm is
' docked already.
Option Strict On

Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.Json
Imports Microsoft.Web.WebView2.Core
Imports NavToolsLib
Imports CoreWebView2EnvironmentOptions = Microsoft.Web.WebView2.Core.CoreWebView2EnvironmentOptions

Public Class WebViewForm
    ''' <summary>
    ''' Created in the constructor and docked to fill the form; each drawing method tests its
    ''' CoreWebView2 before sending script.
    ''' </summary>
    Private ReadOnly m_WebView As Microsoft.Web.WebView2.WinForms.WebView2
    ''' <summary>
    ''' Set only after a successful core initialization; the page reaches its methods under the
    ''' script name "dotNET".
    ''' </summary>
    Private m_InteropMessage As InteropMessage
    ''' <summary>
    ''' Used to place the form in OnLoad, to take focus after docking, and as the receiver of Modify
    ''' results when it is a WaypointListForm or a RouteListForm.
    ''' </summary>
    Private ReadOnly m_Parent As System.Windows.Forms.Form
    ''' <summary>
    ''' Point is a structure, so this starts at (0,0) and is computed in OnLoad only when a parent
    ''' exists.
    ''' </summary>
    Private m_StartLocation As New Point

    ''' <summary>
    ''' True: Übernommenen in Routenliste sind erlaubt.
    ''' False: es ist kein Parent vorhanden. Sonderfall nur WayPoint bewegen
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsRouteModificationPermitted As Boolean
    ''' <summary>
    ''' True while the form is docked to fill the MDI client in place of a real maximized state;
    ''' other WebViewForms read it through IsMaximized before they dock themselves.
    ''' </summary>
    Private m_IsMaximized As Boolean
    ''' <summary>
    ''' Attached to both coordinate boxes only after the page has loaded; its CopyClick and
    ''' PasteClick events are handled below.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private ReadOnly m_ToolTip As New ToolTip

    ''' <summary>
    ''' Latitude bound in radians; DrawMarker and the DrawPoint overloads skip any position whose
    ''' absolute latitude is above it.
    ''' </summary>
    Private Const m_MaxLat As Double = 1.4835298641951802

    ''' <summary>
    ''' Names go into script between double quotes, so each name has its own double quotes replaced
    ''' by apostrophes first, which keeps the string literal closed.
    ''' </summary>
    Private Const m_Quote As Char = ControlChars.Quote

    ''' <summary>
    ''' Shape of the JSON the page posts; System.Text.Json matches property names case-sensitively
    ''' by default. Lat and Lon are read only for RightClick and arrive in degrees.
    ''' </summary>
    Private Class JavaScriptMessage
        Public Property MsgType As String
        Public Property Data As String
        Public Property Lat As Double
        Public Property Lon As Double
    End Class

    ''' <summary>
    ''' A message that can be converted to JSON.
    ''' </summary>
    Public Class InteropMessage
        ''' <summary>
        ''' Each interop method returns a new instance, and the script reads its Data string;
        ''' MsgType keeps this default.
        ''' </summary>
        Public Property MsgType As String = "Info"
        Public Property Data As String

        ''' <summary>
        ''' Returns "True" when the GeoId of RegionInfo is in the listed set and "False" otherwise;
        ''' the page receives text, not a Boolean.
        ''' </summary>
        Public Function GetStreetNumberFormat() As InteropMessage
            Select Case RegionInfo.GeoId
                ' die meisten Länder haben die Reihenfolge "Zahl Straße"
                ' nur wenige Ausnahmen
                Case 11, 14, 21, 23, 29, 32, 45, 46, 61, 70, 75, 77, 94,
                     98, 104, 108, 109, 110, 111, 117, 118, 121, 140, 143, 151,
                     164, 166, 176, 177, 187, 191, 193, 200, 203, 212, 217, 221,
                     223, 235, 241, 271
                    Return New InteropMessage With {.Data = "True"}
                Case Else
                    Return New InteropMessage With {.Data = "False"}
            End Select
        End Function

        ''' <summary>
        ''' Expects a flat comma list of coordinate pairs and sums the DOG of each Track between
        ''' consecutive parsed points. A pair that fails to parse is skipped, so the next valid
        ''' point joins the last valid one. With fewer than four parts, or an unparsable first pair,
        ''' the result is "0". A trailing odd value is ignored: with five parts the loop runs only
        ''' for i = 2.
        ''' </summary>
        Public Function GetLineStringLength(LineString As String) As InteropMessage
            Dim arrParts = LineString.Split(","c)
            Dim Distance As Double = 0.0
            If arrParts.Length >= 4 Then
                Dim OldPos As Position = Nothing
                If PositionExtension.TryParse(OldPos, arrParts(0), arrParts(1), OldPos) Then
                    For i = 2 To arrParts.Length - 2 Step 2
                        Dim NewPos As Position = Nothing
                        If PositionExtension.TryParse(NewPos, arrParts(i), arrParts(i + 1), NewPos) Then
                            Dim trk As New Track(OldPos, NewPos)
                            Distance += trk.DOG
                            ' The next segment starts at this point; after a skipped pair it still
                            ' starts at the last valid one.
                            OldPos = New Position(NewPos)
                        End If
                    Next
                End If
            End If
            ' Invariant culture always writes a decimal point, so a German culture cannot turn
            ' 12.5 into "12,5", which the script would misread.
            Return New InteropMessage With {.Data = Distance.ToString(CultureInfo.InvariantCulture)}
        End Function

        ''' <summary>
        ''' Prüft ob Verbindung zum Server besteht
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsConnected() As InteropMessage
            ' Returns the global availability flag as the text "True" or "False".
            Return New InteropMessage With {.Data = My.GlobalVariables.IsOsmAvailable.ToString}
        End Function

        ''' <summary>
        ''' Methode gibt Text einer Ressource-Datei zurück
        ''' </summary>
        ''' <param name="ResourceName">Index in Ressource-Datei</param>
        ''' <returns>Text der Ressource-Datei</returns>
        ''' <remarks></remarks>
        Public Function GetResourceText(ResourceName As String) As InteropMessage
            Dim Data As String = String.Empty
            ' An unknown resource name matches no case and returns an empty Data string.
            Select Case ResourceName
                Case "unload" : Data = My.Resources.Resources.OsmUnload
                Case "zoomIn" : Data = My.Resources.Resources.OsmZoomIn
                Case "zoomOut" : Data = My.Resources.Resources.OsmZoomOut
                Case "attribution" : Data = My.Resources.Resources.OsmAttribution
                Case "SetMarker" : Data = My.Resources.Resources.OsmButtonMarker
                Case "OsmBing" : Data = My.Resources.Resources.OsmButtonBing
                Case "Solar" : Data = My.Resources.Resources.OsmButtonSolar
                Case "MarineTraffic" : Data = My.Resources.Resources.OsmButtonMarineTraffic
                Case "CreateRoute" : Data = My.Resources.Resources.OsmCreateRoute
                Case "ModifyRoute" : Data = My.Resources.Resources.OsmModify
                Case "FindGeolocation" : Data = My.Resources.Resources.OsmButtonFindGeolocation
                Case "EnterGeolocation" : Data = My.Resources.Resources.OsmInputEnterGeolocation
                Case "nm" : Data = My.Resources.Resources.NM
                Case "m" : Data = My.Resources.Resources.Meter
                Case "Fix" : Data = My.Resources.Resources.Fix
                Case "Civil" : Data = My.Resources.Resources.CivilTwL
                Case "Nautical" : Data = My.Resources.Resources.NauticTwL
                Case "Night" : Data = My.Resources.Resources.Night
                Case "RightClick" : Data = My.Resources.Resources.RightClick
            End Select
            Return New InteropMessage With {.Data = Data}
        End Function
    End Class

    ''' <summary>
    ''' Under unit tests nothing is built and m_WebView stays Nothing; the parent is optional and
    ''' changes placement and Modify handling.
    ''' </summary>
    Public Sub New(Optional Parent As System.Windows.Forms.Form = Nothing)
        If Not My.GlobalVariables.IsUnitTestRunning Then
            ' This call is required by the designer.
            InitializeComponent()

            m_Parent = Parent
            ' The setter forwards only real changes, so the page hears about route modification
            ' only once the value is first set to True.
            m_IsRouteModificationPermitted = False
            m_WebView = New Microsoft.Web.WebView2.WinForms.WebView2() With {.Dock = DockStyle.Fill}
            Controls.Add(m_WebView)

            ' Add any initialization after the InitializeComponent() call.
            InitializeWebViewAsync()
        End If
    End Sub

    Public ReadOnly Property IsMaximized As Boolean
        Get
            Return m_IsMaximized
        End Get
    End Property

    ''' <summary>
    ''' The stored value changes at once, but if the browser is not ready yet,
    ''' ChangeRouteModificationPermission exits and the page never receives that change.
    ''' </summary>
    Public Property IsRouteModificationPermitted As Boolean
        Get
            Return m_IsRouteModificationPermitted
        End Get
        Set(value As Boolean)
            If m_IsRouteModificationPermitted <> value Then
                m_IsRouteModificationPermitted = value
                ChangeRouteModificationPermission(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wird verwendet, um die StartPosition einer MessageBox zu ermittel.
    ''' </summary>
    Public ReadOnly Property StartLocation As Point
        Get
            Return m_StartLocation
        End Get
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.btnMark.FlatStyle = FlatStyle.Flat
        Me.btnMark.BackColor = Color.FromArgb(135, &HA3, &HC7)
        Me.btnMark.ForeColor = Color.GhostWhite
        Me.btnMark.FlatAppearance.BorderColor = Me.btnMark.ForeColor
        Me.btnMark.FlatAppearance.MouseOverBackColor = Color.FromArgb(95, &H85, &HB4)
        Me.btnMark.DisplayFocusCues = False

        ' Without a parent the form is centred on the main form's display size. With a parent it
        ' sits 12 pixels to its right, or at an offset of 24,24 when that would pass the
        ' working-area width. Example: parent X=100, width 400, own width 600, working area 1000
        ' gives 1112 > 1000, so X=124 and Y=parent Y+24.
        If m_Parent Is Nothing Then
            Location = New Point(
                (My.Forms.AppMainForm.DisplaySize.Width - Width) \ 2,
                (My.Forms.AppMainForm.DisplaySize.Height - Height) \ 2)
        Else
            If (m_Parent.Location.X + m_Parent.Width + 12 + Width) > Screen.FromControl(My.Forms.AppMainForm).WorkingArea.Width Then
                m_StartLocation.X = m_Parent.Location.X + 24
                m_StartLocation.Y = m_Parent.Location.Y + 24
            Else
                m_StartLocation.X = m_Parent.Location.X + m_Parent.Width + 12
                m_StartLocation.Y = m_Parent.Location.Y
            End If

            Location = m_StartLocation
        End If

        ' The title becomes the offline error text when the map server is unavailable; the page is
        ' still loaded.
        If Not My.GlobalVariables.IsOsmAvailable Then Text = My.Resources.OsmOnlineError
    End Sub

    ''' <summary>
    ''' A maximize request is undone at once and turned into docking in the MDI client. A second
    ''' WebViewForm is refused while another one is docked, and it then stays in its normal state.
    ''' Minimizing clears the docked flag.
    ''' </summary>
    Protected Overrides Async Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Select Case WindowState
            Case FormWindowState.Minimized
                m_IsMaximized = False
            Case FormWindowState.Maximized
                WindowState = FormWindowState.Normal
                If Not My.Forms.AppMainForm.MDIClient.Controls.OfType(Of WebViewForm).Any(Function(osm) osm.IsMaximized) Then
                    Dock = DockStyle.Fill
                    ControlBox = False
                    SendToBack()
                    m_IsMaximized = True
                    ' The page hides its size grip while the form is docked; DefWndProc calls
                    ' addSizeGrip when it undocks.
                    Await m_WebView.ExecuteScriptAsync("removeSizeGrip();")

                    ' Docking moves focus to the parent list form if there is one, otherwise to
                    ' the map.
                    If m_Parent IsNot Nothing Then
                        m_Parent.Select()
                    Else
                        m_WebView.Select()
                    End If
                End If
        End Select
        ' The maximize button is hidden while docked, so only the non-client handling in
        ' DefWndProc changes the docked state back.
        MaximizeBox = Not (Dock = DockStyle.Fill)
    End Sub

    Private Sub Position_CopyClick() Handles m_PositionCMS.CopyClick
        ' Copies the two coordinate boxes to the application clipboard.
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub

    ''' <summary>
    ''' Fills both boxes from the clipboard position and draws it as a marker at index 0; the
    ''' clipboard name has double quotes replaced for the script string.
    ''' </summary>
    Private Sub Position_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        With AppClipboard.Position(True)
            mtxtBreite.Lat = .Lat
            mtxtLaenge.Lon = .Lon

            DrawMarker(New Waypoint(.Name.Replace(m_Quote, "'"c), Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(.Lat, .Lon), ""), 0)
        End With
    End Sub

    ''' <summary>
    ''' The latitude box is checked first; an invalid box takes focus and a sound plays, and
    ''' otherwise an unnamed marker is drawn at index 0 and focus returns to the map.
    ''' </summary>
    Private Sub btnMark_Click(sender As Object, e As EventArgs) Handles btnMark.Click
        If mtxtBreite.IsInputError Then
            mtxtBreite.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        ElseIf mtxtLaenge.IsInputError Then
            mtxtLaenge.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        Else
            DrawMarker(New Waypoint(String.Empty, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value), ""), 0)
            m_WebView.Select()
        End If
    End Sub

    Private Sub All_TextBox_MouseHover(sender As Object, e As EventArgs) Handles mtxtBreite.MouseHover, mtxtLaenge.MouseHover
        ' The hint shows 20,40 pixels from the box and closes after 5000 ms, or earlier on leave
        ' or click.
        m_ToolTip.Show(My.Resources.ToolTipOsm, DirectCast(sender, TextBox), 20, 40, 5000)
    End Sub

    Private Sub All_TextBox_MouseLeave(sender As Object, e As EventArgs) Handles mtxtBreite.MouseLeave, mtxtLaenge.MouseLeave
        m_ToolTip.Hide(DirectCast(sender, TextBox))
    End Sub

    Private Sub All_TextBox_Click(sender As Object, e As EventArgs) Handles mtxtBreite.Click, mtxtLaenge.Click
        ' Clicking into a box hides the hint so it does not cover the input.
        m_ToolTip.Hide(DirectCast(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Win-Msg abfangen, wenn child maximiert, einen anderen anklicken: OnActivated übernimmt Stretch.prop
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    <DebuggerStepThrough>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        ' WM_NCLBUTTONDBLCLK (161)
        If m.Msg = 161 AndAlso m_IsMaximized Then Exit Sub

        '  WM_NCLBUTTONUP (163)
        If m.Msg = 163 Then
            ' A non-client mouse-up toggles docking: a docked form undocks and gets its grip and
            ' control box back; an undocked one docks only if no other WebViewForm is docked. This
            ' message is never passed to the base handler.
            If m_IsMaximized Then
                m_IsMaximized = False
                m_WebView.ExecuteScriptAsync("addSizeGrip();")
                ControlBox = True
                Dock = DockStyle.None

                m_WebView.Select()
            Else
                If Not My.Forms.AppMainForm.MDIClient.Controls.OfType(Of WebViewForm).Any(Function(osm) osm.IsMaximized) Then
                    Dock = DockStyle.Fill
                    ControlBox = False
                    SendToBack()
                    m_IsMaximized = True
                    m_WebView.ExecuteScriptAsync("removeSizeGrip();")

                    If m_Parent IsNot Nothing Then m_Parent.Select()
                End If
            End If
        ElseIf m.Msg = 71 Then
            ' Message 71 never reaches the base handler; while docked it also sends the form to
            ' the back.
            If m_IsMaximized Then
                SendToBack()
                Exit Sub
            End If
        Else
            ' All other messages take the default path.
            MyBase.DefWndProc(m)
        End If
    End Sub

#Region "Interop - Js triggers Message"
    ''' <summary>
    ''' The handlers are attached before the environment is created so that the completion and
    ''' navigation events cannot be missed. The user data folder is "NavTools" under the temp path.
    ''' EnsureCoreWebView2Async raises InitializationCompleted, which registers "dotNET", before the
    ''' source is set, so the page can call it from its first load.
    ''' </summary>
    Private Async Sub InitializeWebViewAsync()
        AddHandler m_WebView.CoreWebView2InitializationCompleted, AddressOf InitializationCompletedHandler
        AddHandler m_WebView.NavigationCompleted, AddressOf NavigationCompletedHandler
        AddHandler m_WebView.WebMessageReceived, AddressOf MessageReceivedHandler

        ' The page and its resources are loaded from local files, which is why this browser
        ' argument is passed.
        Dim Options As New CoreWebView2EnvironmentOptions With {.AdditionalBrowserArguments = "--allow-file-access-from-files"}
        Dim WebViewEnvironment As CoreWebView2Environment
        Try
            WebViewEnvironment = Await CoreWebView2Environment.CreateAsync(Nothing, Path.Combine(Path.GetTempPath(), "NavTools"), Options)
        Catch ex As Exception
            ' If the environment cannot be created, the browser stays uninitialized. Every drawing
            ' method then returns early because CoreWebView2 is Nothing. The empty control is
            ' hidden, since its painting needs the browser's window.
            m_WebView.Visible = False
            Exit Sub
        End Try

        ' Source must come after the core exists; the control would otherwise start its own
        ' default initialization.
        Await m_WebView.EnsureCoreWebView2Async(WebViewEnvironment)
        ' The page lies in WebResources next to the executable; a Uri built from an absolute path
        ' becomes a file URI.
        m_WebView.Source = New Uri(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "WebResources\navtools.min.html"))
    End Sub

    ''' <summary>
    ''' CoreWebView2 wurde initialisiert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InitializationCompletedHandler(sender As Object, e As CoreWebView2InitializationCompletedEventArgs)
        ' On failure the status bar setting, the link handler and the host object are all left
        ' out.
        If e.IsSuccess Then
            m_WebView.CoreWebView2.Settings.IsStatusBarEnabled = False
            AddHandler m_WebView.CoreWebView2.NavigationStarting, AddressOf NavigationStartingHandler
            ' mit Name "dotNET" kann JavaScript-Code Methoden und Eigenschaften in Interop aufrufen.
            m_InteropMessage = New InteropMessage
            m_WebView.CoreWebView2.AddHostObjectToScript("dotNET", m_InteropMessage)
        End If
    End Sub

    ''' <summary>
    ''' Runs on each successful navigation: attaches the context menu to both boxes, hides the input
    ''' fields and centres on the region's geolocation, written in invariant culture.
    ''' </summary>
    Private Async Sub NavigationCompletedHandler(sender As Object, e As CoreWebView2NavigationCompletedEventArgs)
        If e.IsSuccess Then
            mtxtBreite.ContextMenuStrip = m_PositionCMS
            mtxtLaenge.ContextMenuStrip = m_PositionCMS
            SetInputFieldsVisibility(False)
            Await m_WebView.ExecuteScriptAsync("setCenterAt(" & RegionInfo.GeoLocation.Item1.ToString(CultureInfo.InvariantCulture) & "," & RegionInfo.GeoLocation.Item2.ToString(CultureInfo.InvariantCulture) & ");")
        End If
    End Sub

    ''' <summary>
    ''' Message Handler Sent from JavaScript
    ''' entweder Route oder SetMarker
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' JSON
    ''' postMessage 
    ''' { MsgType = "Route", Data = LineString }
    ''' postMessage 
    ''' { MsgType = "Modify", Data = "strMode, intWpID, Latitude, Longitude"}
    ''' strMode
    '''    "Up" = LineString zum Übertragen
    '''    "none" = keine Übernahme in Liste
    ''' he.postMessage({ MsgType: "SetInputFieldsVisibility", Data: "false" });
    ''' </remarks>
    Private Sub MessageReceivedHandler(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs)
        ' Only string messages are read, and an empty string is ignored.
        Dim strJson As String = e.TryGetWebMessageAsString()
        If Not String.IsNullOrEmpty(strJson) Then
            Dim JSMsg As JavaScriptMessage = JsonSerializer.Deserialize(Of JavaScriptMessage)(strJson)
            ' Any other MsgType, including "DebugInfo", does nothing.
            Select Case JSMsg.MsgType
                Case "RightClick"
                    ' Degrees from the page are divided by Rho into radians, so 28.648 becomes
                    ' about 0.5; Position_PasteClick later reads this entry.
                    AppClipboard.Position(True) = New PositionMemory With {
                        .Name = String.Empty,
                        .Lat = JSMsg.Lat / Rho,
                        .Lon = JSMsg.Lon / Rho
                    }
                Case "Route"
                    TransferRoute(JSMsg.Data)
                Case "Modify"
                    TransferModify(JSMsg.Data)
                Case "SetInputFieldsVisibility"
                    ' CBool accepts "true" and "false" in any case, as the page sends them.
                    SetInputFieldsVisibility(CBool(JSMsg.Data))
                Case "ResizeParent"
                    ' Um Fehler in ControlDoubleBuffer zu beheben, die Fensterposition ändern.
                    NativeMethods.ReleaseCapture()
                    NativeMethods.SendMessage(Handle, &HA1, New IntPtr(17), IntPtr.Zero)
                Case "DebugInfo"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' sent from JavaScript
    ''' stellt Weblinks korrekt dar: Bing, Ecdis, Marinetraffic
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub NavigationStartingHandler(sender As Object, e As CoreWebView2NavigationStartingEventArgs)
        ' Any target containing "www" is cancelled inside the control. It opens in the shell's
        ' default browser only when it parses as an absolute http or https URI; targets without
        ' "www" load in the control.
        If e.Uri.Contains("www") Then
            e.Cancel = True
            Dim TargetUri As Uri = Nothing
            If Uri.TryCreate(e.Uri, UriKind.Absolute, TargetUri) AndAlso (TargetUri.Scheme = Uri.UriSchemeHttp OrElse TargetUri.Scheme = Uri.UriSchemeHttps) Then
                Process.Start(New ProcessStartInfo(TargetUri.AbsoluteUri) With {.UseShellExecute = True})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns a flat pair list into route points. A segment whose DOG from the last kept point
    ''' exceeds 0.1 adds that point with its COG and DOG; shorter ones are skipped, so the next
    ''' point is measured from the same start. Example: A, B, C with A to B 0.05 and A to C 2.0
    ''' skips B, adds A with its course to C, then adds C.
    ''' </summary>
    Private Shared Sub TransferRoute(Route As String)
        Dim RouteParts() As String = Route.Split({","c}, StringSplitOptions.None)
        Dim WpList As New WaypointList
        Dim WpID As Integer
        Dim OldPos As Position = Nothing
        If PositionExtension.TryParse(OldPos, RouteParts(0), RouteParts(1), OldPos) Then
            For i = 2 To RouteParts.Length - 2 Step 2
                Dim NewPos As Position = Nothing
                If PositionExtension.TryParse(NewPos, RouteParts(i), RouteParts(i + 1), NewPos) Then
                    Dim trk As New Track(OldPos, NewPos)

                    If trk.DOG > 0.1 Then
                        WpID += 1
                        ' The resource text starts a custom numeric format and " 000" pads to
                        ' three digits, so WpID 3 shows as 003 after that text.
                        WpList.Add(New Waypoint(WpID.ToString(My.Resources.WP + " 000"), Waypoint.TypeOfWaypoint.RoutePoint, OldPos, trk.COG, trk.DOG, 0.0, ""))
                        OldPos = New Position(NewPos)
                    End If

                    ' The final pair is always added, with zero course and distance, when it
                    ' parses, however short its segment.
                    If i = RouteParts.Length - 2 Then
                        WpID += 1
                        WpList.Add(New Waypoint(WpID.ToString(My.Resources.WP + " 000"), Waypoint.TypeOfWaypoint.RoutePoint, NewPos, 0.0, 0.0, 0.0, ""))
                    End If
                End If
            Next
        End If

        ' A result with one point or none opens no route form.
        If WpList.Count > 1 Then
            My.Forms.AppMainForm.AddNewChild(New RouteListForm(WpList))
        End If
    End Sub

    ''' <summary>
    ''' Expects exactly four parts: marker mode, clicked id and a coordinate pair. A wrong count or
    ''' a failed parse is ignored, as is a parent of any other type.
    ''' </summary>
    Private Sub TransferModify(Modify As String)
        Dim ModifyOsm() As String = Modify.Split({","c}, StringSplitOptions.None)

        If ModifyOsm.Length = 4 Then
            Dim MarkerName As String = ModifyOsm(0)
            Dim KlickedID As Integer
            Dim Pos As Position = Nothing
            If Integer.TryParse(ModifyOsm(1), NumberStyles.Integer, CultureInfo.InvariantCulture, KlickedID) AndAlso
               PositionExtension.TryParse(Pos, ModifyOsm(2), ModifyOsm(3), Pos) Then

                ' The tuple is handed over by a property setter; the exit ensures only one parent
                ' type receives it.
                If TypeOf m_Parent Is WaypointListForm Then
                    DirectCast(m_Parent, WaypointListForm).ModifyWaypointList = Tuple.Create(MarkerName, KlickedID, Pos)
                    Exit Sub
                End If

                If TypeOf m_Parent Is RouteListForm Then
                    DirectCast(m_Parent, RouteListForm).ModifyRouteList = Tuple.Create(MarkerName, KlickedID, Pos)
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' sichtbar: fm enabled
    '''   verschieben via btnMark, über Wp-cms, alle Anderen sind cmsFMClick nicht zugänglich
    ''' unsichtbar: fm disabled
    '''   verschieben nur über mouseMove in fm
    ''' </summary>
    ''' <param name="Visibility"></param>
    Public Sub SetInputFieldsVisibility(Visibility As Boolean)
        ' Showing the fields also moves focus to the latitude box; hiding happens after each load
        ' and when the page asks for it.
        Me.mtxtBreite.Visible = Visibility
        Me.mtxtLaenge.Visible = Visibility
        Me.btnMark.Visible = Visibility
        If Visibility Then mtxtBreite.Select()
    End Sub

    Public Async Sub DrawMarker(MarkerPosition As Waypoint, Index As Integer, Optional isBlue As Boolean = False)
        ' As an Async Sub it returns to the caller at the first await; marker, latitude bound and
        ' browser state are checked first.
        If m_WebView.CoreWebView2 Is Nothing OrElse MarkerPosition Is Nothing OrElse Math.Abs(MarkerPosition.Position.Lat) > m_MaxLat Then Exit Sub

        ' Positions are kept in radians and the page expects degrees. Rho is 180/π,
        ' so 0.5 rad becomes about 28.648°. All drawing methods apply the same factor.
        Dim LatLon As String = (MarkerPosition.Position.Lat * Rho).ToString(CultureInfo.InvariantCulture) & "," & (MarkerPosition.Position.Lon * Rho).ToString(CultureInfo.InvariantCulture)
        Dim Script As String
        ' The icon call and the centre-and-zoom call to level 11 go out as one script, so they run
        ' in that order on the same point.
        If isBlue Then
            Script = "addBlueIconAt(" & LatLon & ",""" & MarkerPosition.Name.Replace(m_Quote, "'"c) & """," & Index.ToString(CultureInfo.InvariantCulture) & ");"
        Else
            Script = "addIconAt(" & LatLon & ",""" & MarkerPosition.Name.Replace(m_Quote, "'"c) & """," & Index.ToString(CultureInfo.InvariantCulture) & ");"
        End If
        Await m_WebView.ExecuteScriptAsync(Script & "setCenterAndZoom(" & LatLon & ",11);")
    End Sub

    ''' <summary>
    ''' rechteckige Makierung eines Punktes.
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Center"></param>
    ''' <param name="StrokeColor"></param>
    ''' <param name="FillColor"></param>
    ''' <remarks>
    ''' Rechner-Soll-Position
    '''      StrokeColor = darkslategray
    '''      IsAstroFix = False
    ''' Astro- bzw. Funk-Fix
    '''      StrokeColor = darkblue / transparent
    '''      IsAstroFix = True
    ''' Ziel-Position
    '''      FillColor = LightGreen
    '''      StrokeColor = darkblue
    '''      IsAstroFix = False
    ''' </remarks>
    Public Sub DrawPoint(Name As String, Center As Position, Optional StrokeColor As Color = Nothing, Optional FillColor As Color = Nothing, Optional IsAstroFix As Boolean = False, Optional IsDRPosition As Boolean = False)
        ' Forwards the latitude and longitude of a non-null Position; a null centre draws nothing.
        If Center IsNot Nothing Then
            DrawPoint(Name, Center.Lat, Center.Lon, StrokeColor, FillColor, IsAstroFix, IsDRPosition)
        End If
    End Sub

    Public Sub DrawPoint(Center As Waypoint, Optional StrokeColor As Color = Nothing, Optional FillColor As Color = Nothing, Optional isAstroFix As Boolean = False, Optional IsDRPosition As Boolean = False)
        ' The latitude bound is checked here and again in the final overload.
        If Center IsNot Nothing AndAlso Not Math.Abs(Center.Position.Lat) > m_MaxLat Then DrawPoint(Center.Name, Center.Position, StrokeColor, FillColor, isAstroFix, IsDRPosition)
    End Sub

    Public Async Sub DrawPoint(Name As String, CenterLat As Double, CenterLon As Double, Optional StrokeColor As Color = Nothing, Optional FillColor As Color = Nothing, Optional IsAstroFix As Boolean = False, Optional IsDRPosition As Boolean = False, Optional Index As Integer = 0)
        ' All three DrawPoint overloads end here; the name becomes the feature name used by rename
        ' and remove.
        If m_WebView.CoreWebView2 Is Nothing OrElse Math.Abs(CenterLat) > m_MaxLat Then Exit Sub

        Dim Stroke As String = """"""
        ' An omitted colour is the default Color and is sent as an empty script string. Otherwise
        ' only RGB is written as hex and alpha is dropped, so LightGreen (144,238,144) gives
        ' "#90EE90".
        If StrokeColor <> Nothing Then
            Stroke = """" & String.Format("#{0:X2}{1:X2}{2:X2}", StrokeColor.R, StrokeColor.G, StrokeColor.B) & """"
        End If

        Dim Fill As String = """"""
        If FillColor <> Nothing Then
            Fill = """" & String.Format("#{0:X2}{1:X2}{2:X2}", FillColor.R, FillColor.G, FillColor.B) & """"
        End If

        Dim PointData As String = (CenterLat * Rho).ToString(CultureInfo.InvariantCulture) & ", " &
                                  (CenterLon * Rho).ToString(CultureInfo.InvariantCulture) & ", """ &
                                  Name.Replace(m_Quote, "'"c) & ""","

        ' The astro fix wins over the DR position; only addPointAt receives Index.
        If IsAstroFix Then
            Await m_WebView.ExecuteScriptAsync("addAstroFixAt(" & PointData & Stroke & "," & Fill & ");")
        ElseIf IsDRPosition Then
            Await m_WebView.ExecuteScriptAsync("addDRPositionAt(" & PointData & Stroke & "," & Fill & ");")
        Else
            Await m_WebView.ExecuteScriptAsync("addPointAt(" & PointData & Stroke & "," & Fill & "," & Index.ToString(CultureInfo.InvariantCulture) & ");")
        End If
    End Sub

    ''' <summary>
    ''' StartPosition als Linie darstellen.
    ''' </summary>
    ''' <param name="StartPosition"></param>
    ''' <param name="EndPosition"></param>
    ''' <param name="LineName"></param>
    ''' <param name="IsDotted"></param>
    ''' <param name="IsDashed"></param>
    Public Sub DrawLine(StartPosition As Position, EndPosition As Position, LineName As String, Optional IsDotted As Boolean = False, Optional IsDashed As Boolean = False)
        ' Both ends must be non-null; the other overload converts and sends them.
        If StartPosition IsNot Nothing AndAlso EndPosition IsNot Nothing Then
            DrawLine(StartPosition.Lat, StartPosition.Lon, EndPosition.Lat, EndPosition.Lon, LineName, IsDotted, IsDashed)
        End If
    End Sub

    Public Async Sub DrawLine(StartLat As Double, StartLon As Double, EndLat As Double, EndLon As Double, LineName As String, Optional IsDotted As Boolean = False, Optional IsDashed As Boolean = False, Optional Index As Integer = 0)
        ' A line marked both dotted and dashed is not drawn; the flags are written as lowercase
        ' script literals.
        If m_WebView.CoreWebView2 Is Nothing OrElse (IsDotted And IsDashed) Then Exit Sub

        Dim LineData As String = (StartLat * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                 (StartLon * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                 (EndLat * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                 (EndLon * Rho).ToString(CultureInfo.InvariantCulture)
        Await m_WebView.ExecuteScriptAsync("addLineAt(" & LineData & ",""" & LineName.Replace(m_Quote, "'"c) & """," & IsDotted.ToString().ToLower() & "," & IsDashed.ToString().ToLower() & "," & Index.ToString(CultureInfo.InvariantCulture) & ");")
    End Sub

    ''' <summary>
    ''' The radius is multiplied by 1852, the metres in a nautical mile, so 2 becomes 3704.
    ''' </summary>
    Public Async Sub DrawCircle(Position As Position, Radius As Double)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        Dim CircleData As String = (Position.Lat * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                   (Position.Lon * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                   (Radius * 1852.0).ToString(CultureInfo.InvariantCulture)
        Await m_WebView.ExecuteScriptAsync("addCircleAt(" & CircleData & ");")
    End Sub

    ''' <summary>
    ''' Centred on the ground point, with the zenith angle in degrees as its radius; the label joins
    ''' the object and the time with " | ", and the last argument is always true.
    ''' </summary>
    Public Async Sub DrawMercatorCircle(PositionLine As AstroPositionLine)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        Dim CircleData As String = (PositionLine.GroundPoint.Lat * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                   (PositionLine.GroundPoint.Lon * Rho).ToString(CultureInfo.InvariantCulture) & "," &
                                   (PositionLine.ZenithAngle * Rho).ToString(CultureInfo.InvariantCulture) & ",""" &
                                   PositionLine.CelObject & " | " & PositionLine.DateAndTime & ""","
        Dim LineColor As String = """" & String.Format("#{0:X2}{1:X2}{2:X2}", PositionLine.Color.R, PositionLine.Color.G, PositionLine.Color.B) & """"
        Await m_WebView.ExecuteScriptAsync("addMercatorCircleAt(" & CircleData & LineColor & ",true);")
    End Sub

    ''' <summary>
    ''' Map zentrieren mit MarkerNamen
    ''' </summary>
    ''' <param name="Center"></param>
    Public Sub CenterMap(Center As Waypoint)
        ' Forwards the waypoint's position; a Nothing waypoint is not checked here.
        CenterMap(Center.Position)
    End Sub

    Public Async Sub CenterMap(Center As Position)
        If m_WebView.CoreWebView2 Is Nothing OrElse Center Is Nothing Then Exit Sub

        ' The same radians-to-degrees step as in drawing, written in invariant culture.
        Dim LatLon As String = (Center.Lat * Rho).ToString(CultureInfo.InvariantCulture) & "," & (Center.Lon * Rho).ToString(CultureInfo.InvariantCulture)
        Await m_WebView.ExecuteScriptAsync("setCenterAt(" & LatLon & ");")
    End Sub

    Public Async Sub ZoomMap(ZoomFactor As Integer)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' The zoom level is passed as it is, without range checks.
        Await m_WebView.ExecuteScriptAsync("setZoom(" & ZoomFactor.ToString(CultureInfo.InvariantCulture) & ");")
    End Sub

    ''' <summary>
    ''' gibt die Map den umschließenden Rahmen vor.
    ''' Paramter sind Minima und Maxima der Daten, die in der Map dargestellt werden.
    ''' </summary>
    ''' <param name="Lat"></param>
    ''' <param name="Lon"></param>
    ''' <remarks>
    ''' Lon im Bereich (-180 -> 180)
    ''' Überschreitung des Antimeridian über 180 hinaus
    ''' </remarks>
    Public Sub ZoomToExtent(Lat() As Double, Lon() As Double)
        ' Antimeridian?
        ' Gibt es einen Längegpünterschied zwischen zwei Punkten größer als 180 Grad?
        Dim arrToLeft As Boolean
        ' Only neighbouring longitudes are compared; a jump above π (180°) counts as crossing the
        ' antimeridian. Arrays with one element skip the loop.
        For i = 1 To Lon.Length - 1
            If Math.Abs(Lon(i) - Lon(i - 1)) > Math.PI Then
                arrToLeft = True
                Exit For
            End If
        Next

        If arrToLeft Then
            ' das Array mit Werten über 180 (Math.PI) füllen
            ' für das FitToExtra in OL
            ' Abwicklung auf der linken Seite der Map
            Dim arrA As Double() = New Double(Lon.Length - 1) {}
            Dim arrB As Double() = New Double(Lon.Length - 1) {}
            For i = 0 To Lon.Length - 1
                arrA(i) = Lon(i)
                arrB(i) = Lon(i)

                If Lon(i) < 0.0 Then
                    arrA(i) += 2.0 * Math.PI
                Else
                    arrB(i) -= 2 * Math.PI
                End If
            Next
            ' The longitudes are already unwrapped, so the final overload must not swap them
            ' again.
            ZoomToExtent(Lat.Min, arrB.Min, Lat.Max, arrB.Max, False)
        Else
            ZoomToExtent(Lat.Min, Lon.Min, Lat.Max, Lon.Max, False)
        End If
    End Sub

    ''' <summary>
    ''' Copies the waypoints' coordinates into arrays and uses the array overload.
    ''' </summary>
    Public Sub ZoomToExtent(ListOfWaypoint As List(Of Waypoint))
        Dim arrLat As Double() = New Double(ListOfWaypoint.Count - 1) {}
        Dim arrLon As Double() = New Double(ListOfWaypoint.Count - 1) {}
        For i = 0 To ListOfWaypoint.Count - 1
            arrLat(i) = ListOfWaypoint.Item(i).Position.Lat
            arrLon(i) = ListOfWaypoint.Item(i).Position.Lon
        Next
        ZoomToExtent(arrLat, arrLon)
    End Sub

    ''' <summary>
    ''' Min and max are taken per axis, so the corners may come in any order. When the raw
    ''' longitudes differ by more than π, the box wraps: 170° and -170° become 170 to 190.
    ''' </summary>
    Public Async Sub ZoomToExtent(LatLowerLeft As Double, LonLowerLeft As Double, LatUpperRight As Double, LonUpperRight As Double, Optional CheckAntimeridian As Boolean = True)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        Dim MinLat As Double = Math.Min(LatLowerLeft, LatUpperRight) * Rho
        Dim MinLon As Double = Math.Min(LonLowerLeft, LonUpperRight) * Rho
        Dim MaxLat As Double = Math.Max(LatLowerLeft, LatUpperRight) * Rho
        Dim MaxLon As Double = Math.Max(LonLowerLeft, LonUpperRight) * Rho

        If CheckAntimeridian AndAlso Math.Abs(LonLowerLeft - LonUpperRight) > Math.PI Then
            Dim Temp As Double = MinLon + 360.0
            MinLon = MaxLon
            MaxLon = Temp
        End If

        Dim Extent As String = MinLat.ToString(CultureInfo.InvariantCulture) & "," & MinLon.ToString(CultureInfo.InvariantCulture) & "," &
                               MaxLat.ToString(CultureInfo.InvariantCulture) & "," & MaxLon.ToString(CultureInfo.InvariantCulture)
        Await m_WebView.ExecuteScriptAsync("fitToExtent(" & Extent & ");")
    End Sub

    Public Async Sub RemoveFeatureByName(FeatureName As String)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' Double quotes are replaced just as when drawing, so the name matches the stored feature.
        Await m_WebView.ExecuteScriptAsync("removeFeatureByName(""" & FeatureName.Replace(m_Quote, "'"c) & """);")
    End Sub

    Public Async Sub RenameFeatureByName(OldName As String, NewName As String)
        ' Renaming to the same name sends nothing.
        If m_WebView.CoreWebView2 Is Nothing OrElse OldName = NewName Then Exit Sub

        Await m_WebView.ExecuteScriptAsync("renameFeatureByName(""" & OldName.Replace(m_Quote, "'"c) & """,""" & NewName.Replace(m_Quote, "'"c) & """);")
    End Sub

    Public Async Sub RemoveLastFeature(Optional Counter As Integer = 1)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' Zero or a negative count removes one feature; each call is awaited before the next, so
        ' they run in order.
        If Counter <= 0 Then Counter = 1
        For i = 1 To Counter
            Await m_WebView.ExecuteScriptAsync("removeLastFeature();")
        Next
    End Sub

    Public Async Sub ClearAllFeatures(Optional WrapX As Boolean = True)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' WrapX goes out as a lowercase script literal.
        Await m_WebView.ExecuteScriptAsync("clearAllFeatures(" & WrapX.ToString().ToLowerInvariant() & " );")
    End Sub

    Public Async Sub ClearAllCircleFeatures()
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' Removes only circle features.
        Await m_WebView.ExecuteScriptAsync("clearAllCircleFeatures();")
    End Sub

    Private Async Sub ChangeRouteModificationPermission(IsPermitted As Boolean)
        If m_WebView.CoreWebView2 Is Nothing Then Exit Sub

        ' Called only from the IsRouteModificationPermitted setter; the flag goes out in
        ' lowercase.
        Await m_WebView.ExecuteScriptAsync("changeRouteModificationPermission(" & IsPermitted.ToString().ToLower() & ");")
    End Sub
End Class
