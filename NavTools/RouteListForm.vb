' Shows a waypoint route as a list with each point's course and distance to the next point and a
' running total, and lets the user save, print or draw it on a map window and copy a point's
' position. Edits come in through ModifyRouteList, which changes the route, recalculates it and
' rebuilds the list; rebuilding also redraws the map when it is visible. Each time the map window
' closes, the field gets a new hidden one, which is disposed when this form closes. A saved flag
' is cleared by each edit and set by a successful save, and closing checks it before going ahead.
' The optional parent form supplies caption text and placement, and is told when this form loads
' and closes.
Imports NavToolsLib

Public Class RouteListForm
    Private m_Route As New WaypointList
    ReadOnly m_ParentForm As GreatEllipticForm
    ''' <summary>
    ''' The context menu for the rows may open only right after a right-click on an item; MouseDown
    ''' records that and Opening enforces it.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, False)

    ''' <summary>
    ''' The item under the last right-click, kept for the Copy command; the flag below is set by
    ''' MouseDown and reset by each menu opening.
    ''' </summary>
    Private m_ItemRightClicked As ListViewItem
    Private m_ItemWasRightClicked As Boolean = False

    Private m_XmlFileName As String
    ''' <summary>
    ''' Set on load and after a successful save, and cleared by every ModifyRouteList call;
    ''' OnFormClosing checks it.
    ''' </summary>
    Private m_XmlFileIsSaved As Boolean
    ''' <summary>
    ''' Gap between the client area and the list view, measured once in OnLoad so AdjustFormSize
    ''' keeps the same margin around the list.
    ''' </summary>
    Private m_ClientFrameWidth As Integer
    Private m_ClientFrameHeight As Integer

    Private WithEvents m_WebViewForm As WebViewForm
    Private ReadOnly m_ToolTip As New ToolTip
    ''' <summary>
    ''' Number for the name of the next added point. It starts at the route's count and never goes
    ''' down on delete, so a 5-point route names its next insert WP plus " 005".
    ''' </summary>
    Private m_CounterInsert As Integer

    ''' <summary>
    ''' With a parent form, the caption takes the departure and destination texts and the window
    ''' opens offset from the parent.
    ''' </summary>
    Public Sub New(ParentForm As GreatEllipticForm, Route As WaypointList)
        InitializeComponent()
        m_Route = Route
        m_ParentForm = ParentForm
        m_CounterInsert = m_Route.Count

        SetCaption()
        lvwRoute.ContextMenuStrip = m_PositionCMS
        ' The map window is created now but stays hidden until the map button is pressed.
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm,
                                                  .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' Without a parent, OnLoad places the window by the global route number.
    ''' </summary>
    Public Sub New(Route As WaypointList)
        InitializeComponent()
        m_Route = Route
        m_ParentForm = Nothing
        m_CounterInsert = m_Route.Count

        SetCaption()
        lvwRoute.ContextMenuStrip = m_PositionCMS
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm,
                                              .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' Replaces the shown route and rebuilds the list; the insert counter and saved flag are left
    ''' as they are.
    ''' </summary>
    Public WriteOnly Property Route() As WaypointList
        Set
            m_Route = Value
            SetCaption()
            FillListView()
        End Set
    End Property

    ''' <summary>
    ''' Item1 is the command ("MOV", "DEL" or "ADD"), Item2 the route index and Item3 the new
    ''' position, which DEL ignores. Any other command changes nothing but still recalculates,
    ''' refills and marks the route unsaved.
    ''' </summary>
    Public WriteOnly Property ModifyRouteList() As Tuple(Of String, Integer, Position)
        Set
            Select Case Value.Item1
                Case "MOV"
                    ' The waypoint is copied with the new position and then put back at the same
                    ' index.
                    Dim m_Item As New Waypoint(m_Route.Item(Value.Item2)) With {.Position = Value.Item3}
                    m_Route.Item(Value.Item2) = m_Item
                Case "DEL"
                    m_Route.RemoveAt(Value.Item2)
                Case "ADD"
                    Dim m_name = String.Concat(My.Resources.WP, Format(m_CounterInsert, " 000"))
                    m_CounterInsert += 1
                    Dim m_Waypoint As New Waypoint(m_name, Waypoint.TypeOfWaypoint.RoutePoint, Value.Item3, "")
                    ' Inserting at Item2 gives the new point that index and shifts later points
                    ' down by one.
                    m_Route.Insert(Value.Item2, m_Waypoint)
            End Select
            ' Recalculation must come before refilling so the course, distance and total columns
            ' match the changed route.
            m_Route.ReCalc()
            FillListView()
            m_XmlFileIsSaved = False

            With lvwRoute
                .SelectedIndices.Clear()
                ' After a delete the previous row is selected: deleting index 3 selects row 2, and
                ' deleting index 0 selects the new first row.
                Dim Index As Integer = Value.Item2
                If Value.Item1 = "DEL" Then
                    Index -= 1
                    If Index < 0 Then Index = 0
                End If
                .Focus()
                ' A delete of the last point leaves no row to select.
                If .Items.Count > 0 Then
                    .Items.Item(Index).Selected = True
                    .Items.Item(Index).Focused = True
                    .EnsureVisible(Index)
                End If
            End With
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        With lvwRoute
            .HeaderFont = New Font(.Font, FontStyle.Bold)
            .HeaderHorizontalAlignment = ccListView.ColumnHorizontalAlignment.Center
            .ItemRegularBackColor = SystemColors.Info
            .ItemAlternateBackColor = Color.Lavender
        End With
        With lvwRoute.Columns
            .Add(My.Resources.Name, 70, HorizontalAlignment.Left)
            .Add(My.Resources.Lat.PadRight(8), 85, HorizontalAlignment.Left)
            .Add(My.Resources.Lon.PadRight(12), 95, HorizontalAlignment.Right)
            .Add(My.Resources.COG.PadRight(4), 60, HorizontalAlignment.Center)
            .Add(My.Resources.DOG.PadLeft(10), 80, HorizontalAlignment.Right)
            .Add(My.Resources.Total, 90, HorizontalAlignment.Right)
        End With
        ' The client size is fixed before the margins are measured, and both must happen before
        ' FillListView, whose AdjustFormSize uses the margins.
        ClientSize = New Size(463, 489)
        m_ClientFrameWidth = ClientSize.Width - lvwRoute.Width
        m_ClientFrameHeight = ClientSize.Height - lvwRoute.Height

        FillListView()
        ' A freshly loaded route counts as saved, so closing without edits asks nothing.
        m_XmlFileIsSaved = True

        If Not m_ParentForm Is Nothing Then
            m_ParentForm.RouteListFormLoaded = True
            Location = New Point(m_ParentForm.Location.X + 48, m_ParentForm.Location.Y + 48)
        Else
            ' x is used as the vertical and y as the horizontal coordinate, so windows cascade 20
            ' pixels per route: route 3 opens at (88, 88). When the vertical offset passes 60% of
            ' the display height, it restarts at 20 and the horizontal offset becomes a fifth of
            ' the display width.
            Dim y As Integer = 28 + My.GlobalVariables.RouteNo * 20
            Dim x As Integer = y
            Dim ColCounter As Integer = 0
            If x > 0.6 * AppMainForm.DisplaySize.Height Then
                ColCounter += 1
                x = 20
                y = ColCounter * AppMainForm.DisplaySize.Width \ 5
                If y > 0.8 * AppMainForm.DisplaySize.Width Then
                    ColCounter = 0
                    y = 48
                End If
            End If
            Location = New Point(y, x)
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Closing the map on minimize also runs its closed handler, which makes a new hidden map
        ' window.
        If WindowState = FormWindowState.Minimized Then
            If m_WebViewForm?.Visible Then m_WebViewForm.Close()
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        m_WebViewForm.Close()
        ' Closing only proceeds when the route is saved. Otherwise it is cancelled and a non-modal
        ' question is shown. Unless a chosen save is cancelled or fails, its handler sets the saved
        ' flag and calls Close again, which then takes this first branch.
        If m_XmlFileIsSaved = True Then
            MyBase.OnFormClosing(e)
            If Not m_ParentForm Is Nothing Then m_ParentForm.RouteListFormLoaded = False
        Else
            ' The cancel is set before the base call so Closing handlers see that the form stays
            ' open.
            e.Cancel = True
            MyBase.OnFormClosing(e)
            If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
            ' The question is centred on this form, which was restored first so the centre is on
            ' screen.
            Dim Location As New Point(Me.Location.X + Me.Width \ 2, Me.Location.Y + Me.Height \ 2)
            Dim frmQuestion As New QuestionForm(AppMainForm, Location, My.Resources.Waypoints, My.Resources.WaypointQuestionSave, True)
            AddHandler frmQuestion.DialogResultValueChanged, New ModalBaseForm.DialogResultValueChangedEventHandler(Sub(s, de)
                                                                                                                        If de.DialogRes = DialogResult.OK Then
                                                                                                                            ' The save runs with this form as the question's
                                                                                                                            ' target; if the dialog is cancelled or serializing
                                                                                                                            ' fails, the flag stays false and the form stays
                                                                                                                            ' open.
                                                                                                                            btnSave_Click(s, e)
                                                                                                                            If Not m_XmlFileIsSaved Then Return
                                                                                                                        End If
                                                                                                                        ' Any answer other than OK also lands here, so
                                                                                                                        ' declining drops the unsaved edits.
                                                                                                                        m_XmlFileIsSaved = True
                                                                                                                        Close()
                                                                                                                    End Sub)
            frmQuestion.Show()
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub

    Private Sub btnOsm_MouseHover(sender As Object, e As EventArgs) Handles btnOsm.MouseHover
        ' The tip shows 20 by 40 pixels from the button's corner for 5000 ms.
        m_ToolTip.Show(My.Resources.ToolTipShowOsm, TryCast(sender, Button), 20, 40, 5000)
    End Sub

    Private Sub btnOsm_MouseLeave(sender As Object, e As EventArgs) Handles btnOsm.MouseLeave
        m_ToolTip.Hide(TryCast(sender, Button))
    End Sub

    ''' <summary>
    ''' The first press shows the map, allows route changes from it, disables the button until the
    ''' map closes, and draws with zoom. When the map is already visible (FillListView calls this
    ''' after edits), it only redraws, keeping the current view.
    ''' </summary>
    Private Sub btnOsm_Click(sender As Object, e As EventArgs) Handles btnOsm.Click
        If Not m_WebViewForm.Visible Then
            m_WebViewForm.Visible = True
            m_WebViewForm.IsRouteModificationPermitted = True
            btnOsm.Enabled = False
            MarkRoute(True)
        Else
            MarkRoute(False)
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim dlgWaypointFile As New SaveFileDialog With
            {
                .CheckFileExists = False,
                .CheckPathExists = True,
                .Filter = "NavTools " & My.Resources.Waypoints & " (*.ntwpt)|*.ntwpt|GPX " & My.Resources.Geodata & " (*.gpx; *.xml)|*.gpx;*.xml",
                .InitialDirectory = If(My.GlobalVariables.ActualPath = "", My.GlobalVariables.Settings.DefaultPath, My.GlobalVariables.ActualPath),
                .FileName = String.Format(Me.Text & " {0: yyyy-MM-dd_HH-mm-ss}", Date.UtcNow),
                .OverwritePrompt = True,
                .Title = My.Resources.WaypointSave,
                .ValidateNames = True
        }
        If dlgWaypointFile.ShowDialog() = DialogResult.OK Then
            m_XmlFileName = dlgWaypointFile.FileName
            ' The extension follows the chosen filter: with the first filter, "Route." becomes
            ' "Route.ntwpt" and "Route" becomes "Route.ntwpt". Any other filter adds .xml unless
            ' the name already ends with it, so a name ending in .gpx gets .xml added.
            Select Case dlgWaypointFile.FilterIndex
                Case 1
                    If Not m_XmlFileName.EndsWith(".ntwpt") Then
                        If m_XmlFileName.EndsWith("."c) Then
                            m_XmlFileName += "ntwpt"
                        Else
                            m_XmlFileName += ".ntwpt"
                        End If
                    End If
                Case Else
                    If Not m_XmlFileName.EndsWith(".xml") Then
                        If m_XmlFileName.EndsWith("."c) Then
                            m_XmlFileName += "xml"
                        Else
                            m_XmlFileName += ".xml"
                        End If
                    End If
            End Select

            dlgWaypointFile = Nothing

            ' The flag is set only when serializing reports success, which the closing question
            ' relies on.
            If m_Route.XmlSerialize(m_XmlFileName) Then
                m_XmlFileIsSaved = True
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            End If
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' Fonts, margins and the caption as page header are set again before each print.
        With lvwRoute
            Dim PrintFont As String = "Arial"
            .FitToPage = True
            .PageHeader = Me.Text
            .PageHeaderFont = New Font(PrintFont, 12, FontStyle.Bold)
            .PageFooterFont = New Font(PrintFont, 7, FontStyle.Regular)
            .PageRowFont = New Font(PrintFont, 9, FontStyle.Regular)
            .PageMargins = New Printing.Margins(100, 100, 50, 20)
            .PrintHorizontalAlignment = ccListView.ColumnHorizontalAlignment.Center
            .Print()
        End With
    End Sub

    Private Sub lvwWaypoints_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles lvwRoute.ColumnWidthChanging
        ' Column widths are locked because AdjustFormSize sizes the list and form from them.
        e.Cancel = True
        e.NewWidth = lvwRoute.Columns(e.ColumnIndex).Width
    End Sub

    Private Sub lvwWaypoints_MouseDown(sender As Object, e As MouseEventArgs) Handles lvwRoute.MouseDown
        ' Only a right-click that hits an item arms the context menu; any other click disarms it.
        If e.Button = MouseButtons.Right AndAlso Not lvwRoute.GetItemAt(e.X, e.Y) Is Nothing Then
            m_ItemWasRightClicked = True
            m_ItemRightClicked = lvwRoute.GetItemAt(e.X, e.Y)
        Else
            m_ItemWasRightClicked = False
        End If
    End Sub

    Private Sub m_CMS_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles m_PositionCMS.Opening
        ' The flag is reset on every opening, so a later opening from the keyboard or an empty
        ' area is cancelled.
        If Not m_ItemWasRightClicked Then e.Cancel = True
        m_ItemWasRightClicked = False
    End Sub

    Private Sub All_CopyClick(sender As Object, e As System.EventArgs) Handles m_PositionCMS.CopyClick
        ' The row index is used as the route index, which holds because FillListView adds one row
        ' per point in route order.
        AppClipboard.Position(True) = New PositionMemory With {.Name = m_Route(m_ItemRightClicked.Index).Name, .Lat = m_Route(m_ItemRightClicked.Index).Position.Lat, .Lon = m_Route(m_ItemRightClicked.Index).Position.Lon}
    End Sub

    ''' <summary>
    ''' Enables the map button again only for routes with at least one leg, then moves the handler
    ''' to a new hidden map window so the button can open the map again.
    ''' </summary>
    Private Sub WebViewFormClosedHandler(sender As Object, e As FormClosedEventArgs)
        btnOsm.Enabled = m_Route.Count > 1
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm,
                                                  .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' Keeps the debugger from stepping into this plain pass-through of window messages.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the route: name, latitude and longitude, then course, distance and
    ''' running total to the next point. The last point has no next leg and shows dashes. The total
    ''' adds each leg before it is shown, so legs of 10.0 and 5.0 show 10.0 and 15.0.
    ''' </summary>
    Private Sub FillListView()
        With lvwRoute
            .BeginUpdate()
            .Items.Clear()
            Dim TotDOG As Double
            m_Route.ForEach(Sub(m_Item)
                                Dim m_ItemView As New ListViewItem(m_Item.Name)
                                With m_ItemView.SubItems
                                    .Add(m_Item.Position.LatStr)
                                    .Add(m_Item.Position.LonStr)
                                    If m_Item Is m_Route.Last Then
                                        .Add("  -  ")
                                        .Add("  -  ")
                                        .Add("  -  ")
                                    Else
                                        .Add(m_Item.COG2NextWaypointStr)
                                        .Add(m_Item.DOG2NextWaypointStr)
                                        TotDOG += m_Item.DOG2NextWaypoint
                                        ' The running total is rounded by RoundApprox to one
                                        ' decimal, away from zero at the midpoint, and shown with
                                        ' the NM unit.
                                        .Add(RoundApprox(TotDOG, 1, MidpointRounding.AwayFromZero).ToString("#,##0.0 " & My.Resources.NM))
                                    End If
                                End With
                                .Items.Add(m_ItemView)
                            End Sub)
            .EndUpdate()
        End With
        ' Sizing comes after the rows are added because AdjustFormSize measures the first row's
        ' height.
        AdjustFormSize()

        ' The map buttons and redraw need at least two points, which make one leg.
        If m_Route.Count > 1 Then
            btnPrint.Enabled = True
            btnSave.Enabled = True
            If m_WebViewForm.Visible Then
                btnOsm_Click(btnOsm, New EventArgs)
            Else
                btnOsm.Enabled = True
                btnOsm.Select()
            End If
        Else
            btnOsm.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The width is the sum of the column widths plus the list's border and scrollbar width. The
    ''' height is the client height cut to whole rows plus 6: with 400 pixels and 17-pixel rows, 23
    ''' rows give 391 + 6 = 397. The form then adds back the margins measured in OnLoad.
    ''' </summary>
    Private Sub AdjustFormSize()
        Dim cW As Integer
        For Each m_Col As ColumnHeader In lvwRoute.Columns
            cW += m_Col.Width
        Next
        Dim w As Integer = cW + lvwRoute.Width - lvwRoute.ClientSize.Width
        Dim cH As Integer = lvwRoute.ClientSize.Height
        If lvwRoute.Items.Count > 0 Then
            Dim iH As Integer = lvwRoute.Items.Item(0).Bounds.Height
            cH = (cH \ iH) * iH + 6
        End If
        Dim h As Integer = cH + lvwRoute.Height - lvwRoute.ClientSize.Height
        lvwRoute.Size = New Size(w, h)
        ClientSize = New Size(lvwRoute.Width + m_ClientFrameWidth, lvwRoute.Height + m_ClientFrameHeight)
    End Sub

    ''' <summary>
    ''' Appends "from" and "to" texts taken from the parent's departure and destination boxes. If
    ''' nothing was added, the global route number is raised and appended instead, e.g. " 2" for the
    ''' second such route; OnLoad uses that number for placement.
    ''' </summary>
    Private Sub SetCaption()
        Dim m_Caption As String = Me.Text

        If Not m_ParentForm Is Nothing Then
            With m_ParentForm
                If Not String.IsNullOrWhiteSpace(.grpDeparture.Text) Then m_Caption += $" {My.Resources.from} {.grpDeparture.Text}"
                If Not String.IsNullOrWhiteSpace(.grpDestination.Text) Then m_Caption += $" {My.Resources.toto} {.grpDestination.Text}"
            End With
        End If

        If m_Caption = Me.Text Then
            My.GlobalVariables.RouteNo += 1
            m_Caption += My.GlobalVariables.RouteNo.ToString(" 0")
        End If
        Me.Text = m_Caption
    End Sub

    ''' <summary>
    ''' Draws the first point, then each following point and the leg to it, labelled with course and
    ''' distance, and zooms to all points when asked. Longitudes are shifted by 2π to keep lines
    ''' continuous across the antimeridian. The direction of the first crossing sets the sign of the
    ''' shift for the whole route.
    ''' </summary>
    Private Sub MarkRoute(Zoom As Boolean)
        m_WebViewForm.ClearAllFeatures(False)
        m_WebViewForm.DrawPoint(m_Route.First, FeaturesColor, FeaturesColor, False, False)
        ' Without zoom these stay one-element arrays and are not used. With zoom they get one slot
        ' per point and store the drawn, possibly shifted longitudes, so the extent covers the
        ' lines as drawn.
        Dim m_LatList() As Double = {0.0#}
        Dim m_LonList() As Double = {0.0#}
        If Zoom Then
            ReDim m_LatList(0 To m_Route.Count - 1)
            ReDim m_LonList(0 To m_Route.Count - 1)
            m_LatList(0) = m_Route.First().Position.Lat
            m_LonList(0) = m_Route.First().Position.Lon
        End If

        Dim m_IntMeridianOffsetLon As Double
        Dim m_IntOffsCrossingType As Waypoint.CrossingType = Waypoint.CrossingType.No
        Dim FirstIntOffs As Boolean = True
        For i As Integer = 1 To m_Route.Count - 1
            Dim m_PositionStart As Double = m_Route.Item(i - 1).Position.Lon
            Dim m_PositionEnd As Double = m_Route.Item(i).Position.Lon
            Dim m_CurrentCrossingType As Waypoint.CrossingType = Waypoint.IsAntimeridianCrossing(m_Route.Item(i - 1), m_Route.Item(i))
            ' The enum is tested as a Boolean, so any nonzero crossing type enters this branch.
            If m_CurrentCrossingType Then
                If FirstIntOffs Then
                    If m_CurrentCrossingType = Waypoint.CrossingType.Eastbound Then
                        m_IntMeridianOffsetLon = 2 * Math.PI
                    Else
                        m_IntMeridianOffsetLon = -2 * Math.PI
                    End If
                    FirstIntOffs = False
                End If
                ' On the first crossing the end is shifted and the state remembers the direction.
                ' Later legs without a crossing shift both ends. A crossing back the other way
                ' shifts only its start and ends the shifted state. So an eastbound leg from 3.1
                ' to -3.1 rad ends at about 3.18.
                If m_IntOffsCrossingType = Waypoint.CrossingType.No Then
                    m_PositionEnd += m_IntMeridianOffsetLon
                    m_IntOffsCrossingType = m_CurrentCrossingType
                ElseIf m_CurrentCrossingType = m_IntOffsCrossingType Then
                    m_PositionEnd += m_IntMeridianOffsetLon
                Else
                    m_PositionStart += m_IntMeridianOffsetLon
                    m_IntOffsCrossingType = Waypoint.CrossingType.No
                End If
            ElseIf Not m_IntOffsCrossingType = Waypoint.CrossingType.No Then
                m_PositionStart += m_IntMeridianOffsetLon
                m_PositionEnd += m_IntMeridianOffsetLon
            End If

            If Zoom Then
                m_LatList(i) = m_Route.Item(i).Position.Lat
                m_LonList(i) = m_PositionEnd
            End If

            m_WebViewForm.DrawPoint(m_Route(i).Name, m_Route(i).Position.Lat, m_PositionEnd, FeaturesColor, Nothing, False, False, i)
            m_WebViewForm.DrawLine(m_Route(i - 1).Position.Lat, m_PositionStart, m_Route(i).Position.Lat, m_PositionEnd, m_Route(i - 1).COG2NextWaypointStr & " | " & m_Route(i - 1).DOG2NextWaypointStr, False, False, i)
        Next
        If Zoom Then m_WebViewForm.ZoomToExtent(m_LatList, m_LonList)
    End Sub

    ''' <summary>
    ''' Resets only the display: the designer caption from the form's resources, empty rows,
    ''' disabled buttons and a blank map. The route object itself is not touched.
    ''' </summary>
    Public Sub Clear()
        Dim m_Resource As New System.Resources.ResourceManager(GetType(RouteListForm))
        Me.Text = m_Resource.GetString("$this.Text")
        lvwRoute.Items.Clear()
        btnOsm.Enabled = False
        If m_WebViewForm.Visible Then m_WebViewForm.ClearAllFeatures(False)
        btnPrint.Enabled = False
        btnSave.Enabled = False
        AdjustFormSize()
    End Sub

    ''' <summary>
    ''' Recalculates legs before rebuilding the list; it does not change the saved flag.
    ''' </summary>
    Public Sub Refill()
        m_Route.ReCalc()
        FillListView()
    End Sub

End Class
