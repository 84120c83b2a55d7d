' Partial part of the dead-reckoning form that wires its window lifecycle, the shared position
' context menus and a map child window (m_WebViewForm), plus the input handling for the first
' calculation tab and the edit handlers of the second. Any edit in a tab's input fields clears
' that tab's results. A calculate button then builds a Track, shows the destination, and draws it
' on the map when the map is already visible. Go-on appends the leg to m_ListOfTracks_1 and starts
' the next leg at its destination. Whenever the map window closes, a fresh hidden instance
' replaces it, and the map buttons are re-enabled per tab from that tab's result state.
Partial Public Class DeadReckonForm
    Inherits Form

    ''' <summary>ContextMenuStrip for the MaskedTextBox (m_PositionCMS). Displays
    ''' Copy and Paste for Positions</summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)

    ''' <summary>It Displays only Copy. Paste makes no sense</summary>
    Private WithEvents m_ResultCMS As New cmsPosition(True, False)

    ''' <summary>Formular for the WebviewControl </summary>
    Private WithEvents m_WebViewForm As WebViewForm

    ''' <summary>ToolTip-Element for all controls</summary>
    Private m_ToolTip As New ToolTip()


#Region "Windows-Form-Designer generated Code"

    Public Sub New()
        InitializeComponent()

        ' Create WebViewForm and children
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        ' Without this handler a closed map window would stay referenced in m_WebViewForm; the
        ' handler swaps in a new instance each time.
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        ' .ContextMenuStrip = m_PositionCMS in the Designer.vb assigns a Copy of the 
        ' Object to every new Instance.  Now we redirect it to the same Instance
        mtxtBreiteStart_1.ContextMenuStrip = m_PositionCMS
        mtxtLaengeStart_1.ContextMenuStrip = m_PositionCMS
        ' Result labels get the copy-only menu, whose CopyClick goes to TsmiRTBCopy_Click and
        ' always copies the destination of m_Track_1.
        lblBreiteZiel_1.ContextMenuStrip = m_ResultCMS
        lblLaengeZiel_1.ContextMenuStrip = m_ResultCMS

        mtxtBreiteStart_2.ContextMenuStrip = m_PositionCMS
        mtxtLaengeStart_2.ContextMenuStrip = m_PositionCMS
        mtxtBreiteZiel_2.ContextMenuStrip = m_PositionCMS
        mtxtLaengeZiel_2.ContextMenuStrip = m_PositionCMS

        mtxtBreiteStart_3.ContextMenuStrip = m_PositionCMS
        mtxtLaengeStart_3.ContextMenuStrip = m_PositionCMS
        mtxtBreiteZiel_3.ContextMenuStrip = m_PositionCMS
        mtxtLaengeZiel_3.ContextMenuStrip = m_PositionCMS

        mtxtBreiteStart_4.ContextMenuStrip = m_PositionCMS
        mtxtLaengeStart_4.ContextMenuStrip = m_PositionCMS
        mtxtBreiteZiel_4.ContextMenuStrip = m_PositionCMS
        mtxtLaengeZiel_4.ContextMenuStrip = m_PositionCMS

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Shifts the form 12 pixels right and 12 down from the location it had when loading began.
        Location = New Point(Location.X + 6 + 6, Location.Y + 6 + 6)

        ' UnitText have to be set here, because kn will be translated in ToKnot()
        mtxtFahrt_1.UnitText = My.Resources.kn
        mtxtFahrt_2.UnitText = My.Resources.kn
        mtxtFahrt_3.UnitText = My.Resources.kn
        mtxtFahrtEigen_4.UnitText = My.Resources.kn
        mtxtFahrtZiel_4.UnitText = My.Resources.kn

        ' These group titles also carry the position names that paste writes and copy reads.
        grpStart_1.TextColor = SystemColors.Highlight
        grpStart_2.TextColor = SystemColors.Highlight
        grpZiel_2.TextColor = SystemColors.Highlight
        grpStart_3.TextColor = SystemColors.Highlight
        grpZiel_3.TextColor = SystemColors.Highlight

        ' Time Labels
        If CultureManager.TimeSeparator <> ":" Then
            ' Designer texts use ":" and are rewritten only when the culture separator differs,
            ' e.g. "." turns "hh:mm" into "hh.mm".
            lblStartzeit_1.Text = lblStartzeit_1.Text.Replace(":", CultureManager.TimeSeparator)
            lblFahrtdauer_1.Text = lblFahrtdauer_1.Text.Replace(":", CultureManager.TimeSeparator)
            lblStartzeit_2.Text = lblStartzeit_2.Text.Replace(":", CultureManager.TimeSeparator)
            lblStartzeit_3.Text = lblStartzeit_3.Text.Replace(":", CultureManager.TimeSeparator)
            lblStartzeit_4.Text = lblStartzeit_4.Text.Replace(":", CultureManager.TimeSeparator)
        End If

        ' While we initialisimg TabStop = Flase here, TabStop = True in the Designer.vb has no effect
        mtxtDist_1.UnitText = My.Resources.NM
        mtxtAbstand_3.UnitText = My.Resources.NM
        rbtDOG_1.TabStop = False
        rbtWithoutSpeed_2.TabStop = False
        rbtWithoutSpeed_3.TabStop = False
        rbtStarboard_3.TabStop = False

        ' Keyboard Focus
        btnGoOn_1.Enabled = False
        btnGoOn_2.Enabled = False
        btnGoOn_3.Enabled = False

        ' Map buttons are enabled later only when the track can be shown on the map
        ' (IsTrackVisibleOnOSM).
        btnOsm_1.Enabled = False
        btnOsm_2.Enabled = False
        btnOsm_3.Enabled = False
        btnOsm_4.Enabled = False

        ' Initial Focus
        mtxtBreiteStart_1.Select()

    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Dim bv As Boolean? = m_WebViewForm?.Visible
        ' bv is Nothing only when no map window exists, and the inner test then rejects that case,
        ' so the map is closed only when it is visible and this form is minimized.
        If bv = True OrElse bv Is Nothing Then
            If WindowState = FormWindowState.Minimized AndAlso bv IsNot Nothing Then m_WebViewForm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closing the map runs WebViewFormClosedHandler, which still builds a replacement instance;
    ''' OnFormClosed later detaches and disposes that replacement.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Closing the MDI-Parent will throw the Linker Error
        m_WebViewForm.Close()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub

    Private Sub tabControl_SelectedIndexChanged(sender As Object, e As EventArgs) _
    Handles TabControl.SelectedIndexChanged
        ' First changing the Tab, then updating the Feature(s)
        ' avoids Flickering due to interposed 'Empty-Frames'
        If m_WebViewForm.Visible Then

            ' Remove All Features
            m_WebViewForm.ClearAllFeatures(True)

            ' Matched by page name; in the branch shown, btnCalc_1_Click redraws tab 1 on the now
            ' cleared map when its input is valid.
            Select Case TabControl.SelectedTab.Name
                Case tabBesteck_1.Name
                    btnCalc_1.PerformClick()
                Case tabBesteck_2.Name
                    btnCalc_2.PerformClick()
                Case tabPassage.Name
                    btnCalc_3.PerformClick()
                Case tabTreff.Name
                    btnCalc_4.PerformClick()
            End Select
        End If

        ' Runs whether or not the map is visible, so focus always lands on the new tab's first
        ' empty field.
        SelectFirstEmptyMTB(TabControl.SelectedTab)
    End Sub

    Private Sub All_CopyClick(sender As Object, e As EventArgs) _
    Handles m_PositionCMS.CopyClick
        ' The menu item's owner strip reports the control that opened it; when the command comes
        ' from elsewhere SourceControl is Nothing and the active control is used.
        Dim mtb As TextBoxBase = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        ' Usings from ToolbarStrip
        If mtb Is Nothing Then
            mtb = DirectCast(ActiveControl, TextBoxBase)
        End If

        ' The text box's grandparent is expected to be the tab page (box inside a group inside the
        ' page). Copying from either the latitude or the longitude field copies the whole pair.
        Select Case mtb.Parent.Parent.Name
            Case tabBesteck_1.Name
                AppClipboard.CopyPositionFromMTB(mtxtBreiteStart_1, mtxtLaengeStart_1, grpStart_1.Text, True)

            Case tabBesteck_2.Name
                ' Field names containing "Start" select the start pair; any other field in the tab
                ' selects the destination pair.
                If mtb.Name.Contains("Start") Then
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteStart_2, mtxtLaengeStart_2, grpStart_2.Text, True)
                Else
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteZiel_2, mtxtLaengeZiel_2, grpZiel_2.Text, True)
                End If

            Case tabPassage.Name
                If mtb.Name.Contains("Start") Then
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteStart_3, mtxtLaengeStart_3, grpStart_3.Text, True)
                Else
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteZiel_3, mtxtLaengeZiel_3, grpZiel_3.Text, True)
                End If

            Case tabTreff.Name
                If mtb.Name.Contains("Start") Then
                    ' The rendezvous tab copies without a position name.
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteStart_4, mtxtLaengeStart_4, "", True)
                Else
                    AppClipboard.CopyPositionFromMTB(mtxtBreiteZiel_4, mtxtLaengeZiel_4, "", True)
                End If

        End Select
    End Sub

    Private Sub All_PasteClick(sender As Object, e As EventArgs) _
    Handles m_PositionCMS.PasteClick
        ' The clipboard position is read before the target is resolved, and its name becomes the
        ' group title of the target pair.
        Dim pm As PositionMemory = AppClipboard.Position(True)
        Dim mtb As TextBoxBase = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        ' Usings from ToolbarStrip
        If mtb Is Nothing Then
            mtb = DirectCast(ActiveControl, TextBoxBase)
        End If

        Dim tab = DirectCast(mtb.Parent.Parent, TabPage)
        Select Case tab.Name

            Case tabBesteck_1.Name
                grpStart_1.Text = pm.Name
                mtxtBreiteStart_1.Lat = pm.Lat
                mtxtLaengeStart_1.Lon = pm.Lon

            Case tabBesteck_2.Name
                If mtb.Name.Contains("Start") Then
                    grpStart_2.Text = pm.Name
                    mtxtBreiteStart_2.Lat = pm.Lat
                    mtxtLaengeStart_2.Lon = pm.Lon
                Else
                    grpZiel_2.Text = pm.Name
                    mtxtBreiteZiel_2.Lat = pm.Lat
                    mtxtLaengeZiel_2.Lon = pm.Lon
                End If

            Case tabPassage.Name
                If mtb.Name.Contains("Start") Then
                    grpStart_3.Text = pm.Name
                    mtxtBreiteStart_3.Lat = pm.Lat
                    mtxtLaengeStart_3.Lon = pm.Lon
                Else
                    grpZiel_3.Text = pm.Name
                    mtxtBreiteZiel_3.Lat = pm.Lat
                    mtxtLaengeZiel_3.Lon = pm.Lon
                End If

            Case tabTreff.Name
                ' The rendezvous tab takes only the coordinates and ignores the pasted name.
                If mtb.Name.Contains("Start") Then
                    mtxtBreiteStart_4.Lat = pm.Lat
                    mtxtLaengeStart_4.Lon = pm.Lon
                Else
                    mtxtBreiteZiel_4.Lat = pm.Lat
                    mtxtLaengeZiel_4.Lon = pm.Lon
                End If

        End Select

        ' The pasted coordinates make any shown result stale, so results are cleared before focus
        ' moves to the next empty field.
        ClearResults(tab, mtb, True)
        SelectFirstEmptyMTB(tab)
    End Sub

    Private Sub btnOsm_MouseHover(sender As Object, e As EventArgs) _
    Handles btnOsm_1.MouseHover, btnOsm_2.MouseHover, btnOsm_3.MouseHover, btnOsm_4.MouseHover
        ' Shown 20 px right and 40 px below the button's corner for 5000 ms.
        m_ToolTip.Show(My.Resources.ToolTipShowOsm, DirectCast(sender, Button), 20, 40, 5000)
    End Sub

    Private Sub btnOsm_MouseLeave(sender As Object, e As EventArgs) _
    Handles btnOsm_1.MouseLeave, btnOsm_2.MouseLeave, btnOsm_3.MouseLeave, btnOsm_4.MouseLeave
        m_ToolTip.Hide(DirectCast(sender, Button))
    End Sub

    Private Sub WebViewFormClosedHandler(sender As Object, e As FormClosedEventArgs)

        ' Detaches from the instance that just closed before the field is pointed at its
        ' replacement.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        ' Lifetime of m_WebviewForm is down to his Owner 'frmTransitTrack'. In case 
        ' of closing or by .Dispose the 'webviewform' will be dispose by the web2View!
        ' While .Hide() it's always working
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        ' AndAlso keeps the track unread while its tab has no result, since the track field may
        ' still be unset before the first calculation.
        btnOsm_1.Enabled = m_HasResult_1 AndAlso m_Track_1.IsTrackVisibleOnOSM
        btnOsm_2.Enabled = m_HasResult_2 AndAlso m_Track_2.IsTrackVisibleOnOSM
        btnOsm_3.Enabled = m_HasResult_3 AndAlso m_TrackToTransit.IsTrackVisibleOnOSM
        btnOsm_4.Enabled = m_HasResult_4 AndAlso m_TrackToRendezvous.IsTrackVisibleOnOSM

    End Sub

    Private Sub grpResult_MouseLeave(sender As Object, e As EventArgs) _
    Handles grpResult_2.MouseLeave, grpResult_3.MouseLeave, grpResult_4.MouseLeave
        Dim gb As GroupBox = DirectCast(sender, GroupBox)
        ' MouseLeave also fires when the pointer moves onto a child control, so the tooltip is
        ' hidden only when the pointer is really outside the group box.
        If Not gb.ClientRectangle.Contains(gb.PointToClient(MousePosition)) Then
            m_ToolTip.Hide(gb)
            ' The title is reset so the next tooltip on this ToolTip does not inherit it.
            m_ToolTip.ToolTipTitle = String.Empty
        End If
    End Sub


#End Region


#Region "Tab Besteckrechnung 1"

    Private Sub All_1_KeyUp(sender As Object, e As KeyEventArgs) _
    Handles mtxtBreiteStart_1.KeyUp, mtxtLaengeStart_1.KeyUp, mtxtKurs_1.KeyUp, mtxtDist_1.KeyUp, mtxtFahrt_1.KeyUp _
    , mtxtStartzeit_1.KeyUp, mtxtFahrtdauer_1.KeyUp
        ' Any keystroke in a tab 1 input makes the shown destination stale.
        ClearResults(tabBesteck_1, sender, False)
    End Sub

    Private Sub All_1_MouseWheel(sender As Object, e As MouseEventArgs) _
    Handles mtxtBreiteStart_1.MouseWheel, mtxtLaengeStart_1.MouseWheel, mtxtKurs_1.MouseWheel, mtxtDist_1.MouseWheel, mtxtFahrt_1.MouseWheel _
    , mtxtStartzeit_1.MouseWheel, mtxtFahrtdauer_1.MouseWheel
        ' Wheel input can change a field's value too, so it clears results like typing.
        ClearResults(tabBesteck_1, sender, False)
    End Sub

    ''' <summary>
    ''' Switches tab 1 between given distance (rbtDOG_1) and given speed plus duration
    ''' (rbtSOG_TTG_1); only the newly checked button acts.
    ''' </summary>
    Private Sub rbt_1_CheckedChanged(sender As Object, e As EventArgs) Handles rbtDOG_1.CheckedChanged, rbtSOG_TTG_1.CheckedChanged
        Dim rb As RadioButton = DirectCast(sender, RadioButton)
        If rb.Checked Then

            rb.TabStop = False

            If rb Is rbtDOG_1 Then
                ' These flags choose which inputs are enabled and which Track constructor
                ' btnCalc_1_Click calls.
                m_FlagDist_1 = True
                m_FlagSpeed_1 = False

                ' Distance mode clears distance, speed and both times. Speed mode clears only the
                ' distance, which the calculation fills in later.
                mtxtDist_1.Number = Nothing
                mtxtFahrt_1.Number = Nothing
                mtxtStartzeit_1.TimeSpan = TimeSpan.Zero
                mtxtFahrtdauer_1.TimeSpan = TimeSpan.Zero
            Else
                m_FlagDist_1 = False
                m_FlagSpeed_1 = True

                mtxtDist_1.Number = Nothing
            End If

            lblDist_1.Enabled = m_FlagDist_1
            lblD_1.Enabled = m_FlagDist_1
            mtxtDist_1.Enabled = m_FlagDist_1

            lblFahrt_1.Enabled = m_FlagSpeed_1
            lblF_1.Enabled = m_FlagSpeed_1
            mtxtFahrt_1.Enabled = m_FlagSpeed_1
            lblStartzeit_1.Enabled = m_FlagSpeed_1
            mtxtStartzeit_1.Enabled = m_FlagSpeed_1
            lblFahrtdauer_1.Enabled = m_FlagSpeed_1
            mtxtFahrtdauer_1.Enabled = m_FlagSpeed_1
            lblAnkunft_1.Enabled = m_FlagSpeed_1
            lblE_1.Enabled = m_FlagSpeed_1

            ClearResults(tabBesteck_1, sender, False)
            SelectFirstEmptyMTB(tabBesteck_1)
        End If
    End Sub

    Private Sub TsmiRTBCopy_Click(sender As Object, e As EventArgs) Handles m_ResultCMS.CopyClick
        AppClipboard.Position(True) = New PositionMemory() With {.Lat = m_Track_1.PosDest.Lat, .Lon = m_Track_1.PosDest.Lon}
    End Sub

    Private Sub btnCalc_1_Click(sender As Object, e As EventArgs) Handles btnCalc_1.Click

        ' IsInputErrorMTB must pass before the nullable inputs are read with .Value below.
        If Not IsInputErrorMTB(tabBesteck_1) Then

            Dim pos As New Position(mtxtBreiteStart_1.Lat.Value, mtxtLaengeStart_1.Lon.Value)
            If m_FlagDist_1 Then
                ' Rho is degrees per radian (180/π), so the course in degrees
                ' becomes radians for Track, e.g. 90° / 57.2958 = 1.5708 rad.
                m_Track_1 = New Track(pos, mtxtKurs_1.Number.Value / Rho, mtxtDist_1.Number.Value, grpStart_1.Text)
                lblBreiteZiel_1.Text = String.Concat(m_Track_1.PosDest.LatStr, " ")
                lblLaengeZiel_1.Text = String.Concat(m_Track_1.PosDest.LonStr, " ")
            Else
                ' Speed mode builds the track from speed and duration instead of distance.
                m_Track_1 = New Track(pos, mtxtKurs_1.Number.Value / Rho, mtxtFahrt_1.Number.Value, mtxtFahrtdauer_1.TimeSpan.Value, grpStart_1.Text)
                lblBreiteZiel_1.Text = String.Concat(m_Track_1.PosDest.LatStr, " ")
                lblLaengeZiel_1.Text = String.Concat(m_Track_1.PosDest.LonStr, " ")

                ' The computed distance over ground is written back into the disabled distance
                ' field.
                mtxtDist_1.Number = m_Track_1.DOG

                ' ETA Calculation
                Dim eta As TimeSpan = mtxtStartzeit_1.TimeSpan.Value.Add(mtxtFahrtdauer_1.TimeSpan.Value)
                ' ETA adds the start time, this leg's duration and every earlier leg's TTG, e.g.
                ' 08:00 + 1:30 + 0:45 + 2:00 = 12:15, then rounds to the minute.
                For Each tr As Track In m_ListOfTracks_1
                    eta = eta.Add(tr.TTG)
                Next
                lblETA_1.Text = EtaToStr(eta.RoundTimeSpan(RoundToOption.Minute))
            End If

            ' Go-on is enabled only after a successful calculation, so m_Track_1 holds a result
            ' when it is clicked.
            btnGoOn_1.Enabled = True

            lblBreiteZiel_1.EnableCMS = True
            lblLaengeZiel_1.EnableCMS = True
            ' m_HasResult_1 lets WebViewFormClosedHandler re-enable btnOsm_1 later.
            m_HasResult_1 = True

            ' With the map open the new leg is drawn at once; otherwise the map button is enabled
            ' and focused instead.
            If m_WebViewForm.Visible Then
                ' Show direct to the OSM Window
                If m_Track_1.IsTrackVisibleOnOSM Then btnOsm_1_Click(btnOsm_1, e)
            Else
                btnOsm_1.Enabled = m_Track_1.IsTrackVisibleOnOSM
                btnOsm_1.Select()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Appends the calculated leg and chains the next leg from its destination.
    ''' </summary>
    Private Sub btnGoOn_1_Click(sender As Object, e As EventArgs) Handles btnGoOn_1.Click
        m_ListOfTracks_1.Add(m_Track_1)

        ' Disable Option buttons after first Go_on Click!
        grpOptions_1.Enabled = False
        mtxtBreiteStart_1.Enabled = False
        mtxtLaengeStart_1.Enabled = False
        mtxtStartzeit_1.Enabled = False

        ' Later legs have no start name, so btnOsm_1_Click labels the current start with the
        ' Origin text.
        grpStart_1.Text = String.Empty

        mtxtBreiteStart_1.Lat = m_Track_1.PosDest.Lat
        mtxtLaengeStart_1.Lon = m_Track_1.PosDest.Lon

        ' Only course and distance are cleared; speed and duration carry over to the next leg.
        mtxtKurs_1.Number = Nothing
        mtxtDist_1.Number = Nothing
        ClearResults(tabBesteck_1, sender, False)
        mtxtKurs_1.Select()
    End Sub

    Private Sub btnOsm_1_Click(sender As Object, e As EventArgs) Handles btnOsm_1.Click
        ' Draw Tracks to OpenStreetMap

        If Not m_WebViewForm.Visible Then
            ' A newly shown map needs no clearing; a visible map is cleared only when earlier legs
            ' exist to be redrawn.
            ShowWebViewForm()
        ElseIf m_ListOfTracks_1.Count > 0 Then
            ' Preserve AIS and User-Markers 
            m_WebViewForm.ClearAllFeatures(True)
        End If

        ' Offset for waypoint numbers. If the first leg has a name it takes it and the offset
        ' drops to 0, so later legs become WP 1, WP 2; otherwise legs are WP 1, WP 2, ….
        Dim wayPointCount As Integer = 1
        For i As Integer = 0 To m_ListOfTracks_1.Count - 1
            Dim trackname As String
            If i = 0 AndAlso Not String.IsNullOrEmpty(m_ListOfTracks_1(0).NamePosStart) Then
                ' Use already used name for the first point
                trackname = m_ListOfTracks_1(0).NamePosStart
                ' Avoid to change the name
                wayPointCount = 0
            Else
                trackname = String.Concat(My.Resources.WP, " ", (i + wayPointCount).ToString)
            End If
            m_WebViewForm.DrawPoint(trackname, m_ListOfTracks_1(i).PosStart, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
            Dim linetext As String = String.Concat(m_ListOfTracks_1(i).COGStr, " | ", m_ListOfTracks_1(i).DOGStr)
            ' Travel time is appended only for legs with positive speed.
            If m_ListOfTracks_1(i).SOG > 0 Then linetext = String.Concat(linetext, " | ", m_ListOfTracks_1(i).TTGStr)
            ' The last stored leg's line ends at the current start, which after Go-on equals that
            ' leg's destination.
            If i = m_ListOfTracks_1.Count - 1 Then
                ' draw the last line to the current position
                m_WebViewForm.DrawLine(m_ListOfTracks_1(i).PosStart, m_Track_1.PosStart, linetext, False, True)
            Else
                ' Every other stored leg is drawn to the start of the leg after it.
                m_WebViewForm.DrawLine(m_ListOfTracks_1(i).PosStart, m_ListOfTracks_1(i + 1).PosStart, linetext, False, True)
            End If
        Next
        ' The group title is empty after Go-on or when nothing was named, so the Origin text is
        ' used.
        Dim trackname_Start As String = grpStart_1.Text
        If String.IsNullOrEmpty(trackname_Start) Then
            trackname_Start = My.Resources.Origin
        End If
        ' Origin
        m_WebViewForm.DrawPoint(trackname_Start, m_Track_1.PosStart, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        ' Destination
        m_WebViewForm.DrawPoint(My.Resources.Destination, m_Track_1.PosDest, AppConstants.FeaturesColor, Nothing, False, False)

        ' Current track
        Dim linetext_Current As String = String.Concat(m_Track_1.COGStr, " | ", m_Track_1.DOGStr)
        If m_Track_1.SOG > 0 Then linetext_Current = String.Concat(linetext_Current, " | ", m_Track_1.TTGStr)
        m_WebViewForm.DrawLine(m_Track_1.PosStart, m_Track_1.PosDest, linetext_Current, False, False)

        ' Zoom fits only the current leg, not the earlier ones.
        m_WebViewForm.ZoomToExtent(m_Track_1.PosStart.Lat, m_Track_1.PosStart.Lon, m_Track_1.PosDest.Lat, m_Track_1.PosDest.Lon, True)
    End Sub
#End Region

    Private Sub All_2_KeyUp(sender As Object, e As KeyEventArgs) _
    Handles mtxtLaengeZiel_2.KeyUp, mtxtBreiteZiel_2.KeyUp, mtxtLaengeStart_2.KeyUp, mtxtBreiteStart_2.KeyUp _
    , mtxtFahrt_2.KeyUp, mtxtStartzeit_2.KeyUp
        ' The same stale-result rule as tab 1 applies to the second tab's inputs.
        ClearResults(tabBesteck_2, sender, False)
    End Sub

    Private Sub All_2_MouseWheel(sender As Object, e As MouseEventArgs) _
    Handles mtxtLaengeZiel_2.MouseWheel, mtxtBreiteZiel_2.MouseWheel, mtxtLaengeStart_2.MouseWheel, mtxtBreiteStart_2.MouseWheel, mtxtFahrt_2.MouseWheel, mtxtStartzeit_2.MouseWheel
        ' Wheel changes in the second tab also clear its results.
        ClearResults(tabBesteck_2, sender, False)
    End Sub

End Class
