' Runs three calculator tabs of the dead-reckoning form: a leg between two positions, a course
' that passes a point at a given distance, and a course that meets a moving target. Each Calc
' button checks the tab's masked inputs and builds a Track, either directly or through CalcPassage
' or CalcRendezvous. Those two functions return a status code together with the track. The result
' labels are then filled, and the map is redrawn or its button is enabled. The Go On buttons
' append the current leg to a per-tab list and make its end the next start, so ETAs and map
' drawings add up every stored leg.
Imports System.Math
Imports NavToolsLib.FormattingUtils
Imports NavToolsLib.MathUtils
Imports NavToolsLib.WindowsUtils
Imports NavToolsLib

Partial Public Class DeadReckonForm
    Inherits Form

#Disable Warning IDE0060 ' Parameter "e" not used (Disabled due to method required by compiler directive)

#Region "Event handlers tab 2 Set Course and Speed"

    ''' <summary>
    ''' Both radio buttons raise CheckedChanged on a switch; only the newly checked one passes the
    ''' Checked test, so the body runs once per switch.
    ''' </summary>
    Private Sub rbt_2_CheckedChanged(sender As Object, e As EventArgs) Handles rbtWithSpeed_2.CheckedChanged, rbtWithoutSpeed_2.CheckedChanged
        Dim rbtSender As RadioButton = DirectCast(sender, RadioButton)
        If rbtSender.Checked Then
            rbtSender.TabStop = False

            ' Without speed, the speed input is emptied and the start time reset to zero, so no
            ' stale values feed a later ETA.
            If rbtSender Is rbtWithoutSpeed_2 Then
                m_FlagSpeed_2 = False
                mtxtFahrt_2.Number = Nothing
                mtxtStartzeit_2.TimeSpan = TimeSpan.Zero
            Else
                m_FlagSpeed_2 = True
            End If

            ' All speed- and time-related labels and inputs follow m_FlagSpeed_2, so the ETA part
            ' of the tab is only editable in speed mode.
            lblFahrt_2.Enabled = m_FlagSpeed_2
            lblF_2.Enabled = m_FlagSpeed_2
            mtxtFahrt_2.Enabled = m_FlagSpeed_2
            lblStartzeit_2.Enabled = m_FlagSpeed_2
            mtxtStartzeit_2.Enabled = m_FlagSpeed_2
            lblAnkunft_2.Enabled = m_FlagSpeed_2
            lblE_2.Enabled = m_FlagSpeed_2

            ' Changing the mode invalidates any shown result, and focus moves to the first empty
            ' input so the user can continue typing.
            ClearResults(tabBesteck_2, sender, False)
            SelectFirstEmptyMTB(tabBesteck_2)
        End If
    End Sub

    ''' <summary>
    ''' Builds the current leg m_Track_2 from the start and destination inputs and shows its course,
    ''' distance and, in speed mode, the ETA over all legs.
    ''' </summary>
    Private Sub btnCalc_2_Click(sender As Object, e As EventArgs) Handles btnCalc_2.Click
        'Check for input errors
        If IsInputErrorMTB(tabBesteck_2) = True Then
            Exit Sub
        End If

        'Calc new position
        Dim Velocity As Double
        ' Velocity stays 0 when speed is off, so the Track is built without a usable speed.
        If m_FlagSpeed_2 = True Then Velocity = mtxtFahrt_2.Number.Value
        m_Track_2 = New Track(
            New Position(mtxtBreiteStart_2.Lat.Value, mtxtLaengeStart_2.Lon.Value),
            New Position(mtxtBreiteZiel_2.Lat.Value, mtxtLaengeZiel_2.Lon.Value),
            Velocity, grpStart_2.Text, grpZiel_2.Text)

        'Fill all info fields G_ and D_
        lblKueG_2.Text = m_Track_2.COGStr & " "
        ' The trailing space after the course and distance strings is part of the displayed text;
        ' btnGoOn_2 and grpResult_2 test lblKueG_2.Text for emptiness to know whether a result
        ' exists.
        lblDueG_2.Text = m_Track_2.DOGStr & " "

        If m_FlagSpeed_2 = True Then
            ' With zero speed or zero distance no ETA can be formed; returning here also skips
            ' enabling Go On, setting m_HasResult_2 and the map update below.
            If mtxtFahrt_2.Number.Value = 0 OrElse m_Track_2.DOG = 0 Then Exit Sub
            ' ETA is the start time plus the current leg's travel time plus every stored leg's
            ' travel time, e.g. 08:00 + 1:30 + 2:00 + 0:45 gives 12:15, rounded to the minute.
            Dim sumTimeSpan As TimeSpan = mtxtStartzeit_2.TimeSpan.Value.Add(m_Track_2.TTG)
            For Each Track As Track In m_ListOfTracks_2
                sumTimeSpan = sumTimeSpan.Add(Track.TTG)
            Next Track
            lblETA_2.Text = EtaToStr(sumTimeSpan.RoundTimeSpan(RoundToOption.Minute))
        End If

        btnGoOn_2.Enabled = True
        m_HasResult_2 = True

        'if m_WebViewForm is visible then draw course
        If m_WebViewForm.Visible Then
            ' An open map is redrawn at once; otherwise the map button is only enabled when the
            ' track lies in the area the map can show.
            If m_Track_2.IsTrackVisibleOnOSM = True Then btnOsm_2_Click(btnOsm_2, e)
        Else
            btnOsm_2.Enabled = m_Track_2.IsTrackVisibleOnOSM
            btnOsm_2.Select()
        End If

    End Sub

    ''' <summary>
    ''' Stores the current leg and turns its destination into the start of the next leg, locking the
    ''' inputs that must stay fixed for the whole route.
    ''' </summary>
    Private Sub btnGoOn_2_Click(sender As Object, e As EventArgs) Handles btnGoOn_2.Click
        ' The current leg is appended before the checks below, so m_ListOfTracks_2 grows even when
        ' the method then exits.
        m_ListOfTracks_2.Add(m_Track_2)

        If mtxtBreiteZiel_2.IsInputError OrElse mtxtLaengeZiel_2.IsInputError OrElse String.IsNullOrEmpty(lblKueG_2.Text) Then
            SelectFirstEmptyMTB(tabBesteck_2)
            Exit Sub
        End If

        'disable input elements
        grpOptions_2.Enabled = False

        ' Start position and start time are locked after the first leg, because each later leg
        ' starts where the previous one ended and its ETA continues from the same start time.
        mtxtBreiteStart_2.Enabled = False
        mtxtLaengeStart_2.Enabled = False
        mtxtStartzeit_2.Enabled = False

        'unite destination and starting postition
        grpStart_2.Text = grpZiel_2.Text
        ' The destination name and coordinates are copied into the start fields, chaining the new
        ' leg to the end of the stored one.
        mtxtBreiteStart_2.Lat = mtxtBreiteZiel_2.Lat
        mtxtLaengeStart_2.Lon = mtxtLaengeZiel_2.Lon

        'reset destination
        grpZiel_2.Text = String.Empty
        mtxtBreiteZiel_2.Lat = Nothing
        mtxtLaengeZiel_2.Lon = Nothing

        ' Clearing results empties lblKueG_2, so a second Go On click before a new calculation
        ' meets the IsNullOrEmpty check above.
        ClearResults(tabBesteck_2, sender, False)
        mtxtBreiteZiel_2.Select()

    End Sub

    ''' <summary>
    ''' Draws the whole route: every stored leg, then the current leg m_Track_2 as the final
    ''' segment.
    ''' </summary>
    Private Sub btnOsm_2_Click(sender As Object, e As EventArgs) Handles btnOsm_2.Click
        'Show map
        If m_WebViewForm.Visible = False Then
            ShowWebViewForm()
        Else
            ' An already open map is cleared before redrawing so stored legs are not drawn twice;
            ' with no stored legs the existing features are kept.
            If m_ListOfTracks_2.Count > 0 Then m_WebViewForm.ClearAllFeatures(True)
        End If

        'Draw waypoints
        Dim counter As Integer = 1
        ' Each stored leg is drawn from its own start to the start of the next stored leg, and the
        ' last stored leg ends at m_Track_2.PosStart, which Go On set to that leg's destination.
        For i As Integer = 0 To m_ListOfTracks_2.Count - 1
            'Check for name of waypoints
            Dim NamePos As String
            ' Unnamed waypoints are numbered in their own sequence: with legs named A, unnamed, B,
            ' unnamed the labels are A, WP 1, B, WP 2.
            If String.IsNullOrEmpty(m_ListOfTracks_2(i).NamePosStart) = False Then
                NamePos = m_ListOfTracks_2(i).NamePosStart
            Else
                NamePos = My.Resources.WP & " " & counter.ToString
                counter += 1
            End If

            'Draw
            m_WebViewForm.DrawPoint(NamePos, m_ListOfTracks_2(i).PosStart, AppConstants.FeaturesColor, Nothing, False, False)
            Dim label As String = m_ListOfTracks_2(i).COGStr & " | " & m_ListOfTracks_2(i).DOGStr
            ' Travel time is only added to the label for legs that have a positive speed, matching
            ' the without-speed mode where Velocity is 0.
            If m_ListOfTracks_2(i).SOG > 0 Then
                label &= " | " & m_ListOfTracks_2(i).TTGStr
            End If
            If i = m_ListOfTracks_2.Count - 1 Then
                m_WebViewForm.DrawLine(m_ListOfTracks_2(i).PosStart, m_Track_2.PosStart, label, False, True)
            Else
                m_WebViewForm.DrawLine(m_ListOfTracks_2(i).PosStart, m_ListOfTracks_2(i + 1).PosStart, label, False, True)
            End If
        Next

        'Draw next course
        'Create names for origin and destination if they are not available
        Dim NameStart As String = grpStart_2.Text
        ' Empty group box titles fall back to generic resource names so every drawn point carries
        ' a label.
        If String.IsNullOrEmpty(NameStart) Then NameStart = My.Resources.Origin
        Dim NameZiel As String = grpZiel_2.Text
        If String.IsNullOrEmpty(NameZiel) Then NameZiel = My.Resources.Destination

        m_WebViewForm.DrawPoint(NameStart, m_Track_2.PosStart, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(NameZiel, m_Track_2.PosDest, AppConstants.FeaturesColor, Nothing, False, False)
        Dim label2 As String = m_Track_2.COGStr & " | " & m_Track_2.DOGStr
        If m_Track_2.SOG > 0 Then
            label2 &= " | " & m_Track_2.TTGStr
        End If
        m_WebViewForm.DrawLine(m_Track_2.PosStart, m_Track_2.PosDest, label2, False, False)
        ' The view is fitted to the current leg only, not to the stored legs.
        m_WebViewForm.ZoomToExtent(m_Track_2.PosStart.Lat, m_Track_2.PosStart.Lon, m_Track_2.PosDest.Lat, m_Track_2.PosDest.Lon, True)
    End Sub

    ''' <summary>
    ''' Hovering the result box shows the current leg's travel time for 10 seconds, only when a
    ''' result exists and speed mode is on.
    ''' </summary>
    Private Sub grpResult_2_MouseEnter(sender As Object, e As EventArgs) Handles grpResult_2.MouseEnter
        If String.IsNullOrEmpty(lblKueG_2.Text) = False Then
            If m_FlagSpeed_2 = True Then
                m_ToolTip.ToolTipTitle = My.Resources.TravelTime
                m_ToolTip.Show(m_Track_2.TTGStr, grpResult_2, 21, 21, 10000)
            End If
        End If
    End Sub

#End Region

#Region "Event handlers tab 3 Passage"

    ''' <summary>
    ''' Any keystroke or wheel change in a passage input makes the shown result stale, so results
    ''' are cleared immediately.
    ''' </summary>
    Private Sub All_3_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtFahrt_3.KeyUp, mtxtStartzeit_3.KeyUp, mtxtLaengeZiel_3.KeyUp, mtxtBreiteZiel_3.KeyUp, mtxtLaengeStart_3.KeyUp, mtxtBreiteStart_3.KeyUp, mtxtAbstand_3.KeyUp
        ClearResults(tabPassage, sender, False)
    End Sub

    Private Sub All_3_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtFahrt_3.MouseWheel, mtxtStartzeit_3.MouseWheel, mtxtLaengeZiel_3.MouseWheel, mtxtBreiteZiel_3.MouseWheel, mtxtLaengeStart_3.MouseWheel, mtxtBreiteStart_3.MouseWheel, mtxtAbstand_3.MouseWheel
        ClearResults(tabPassage, sender, False)
    End Sub

    ''' <summary>
    ''' Stores which side the passage point is to be passed on; CalcPassage mirrors its turn angle
    ''' for port.
    ''' </summary>
    Private Sub rbt_31_CheckedChanged(sender As Object, e As EventArgs) Handles rbtPort_3.CheckedChanged, rbtStarboard_3.CheckedChanged
        Dim rbtSender As RadioButton = DirectCast(sender, RadioButton)
        If rbtSender.Checked Then
            rbtSender.TabStop = False

            If rbtSender Is rbtStarboard_3 Then
                m_PassageSide = PassageSide.Starboard
            Else
                m_PassageSide = PassageSide.Port
            End If

            'UpdateResults
            ClearResults(tabPassage, sender, False)
            SelectFirstEmptyMTB(tabPassage)
        End If
    End Sub

    ''' <summary>
    ''' Same speed-mode switch as on the set-course tab, applied to the passage tab's controls and
    ''' m_FlagSpeed_Transit.
    ''' </summary>
    Private Sub rbt_32_CheckedChanged(sender As Object, e As EventArgs) Handles rbtWithSpeed_3.CheckedChanged, rbtWithoutSpeed_3.CheckedChanged
        Dim rbtSender As RadioButton = DirectCast(sender, RadioButton)
        If rbtSender.Checked Then
            rbtSender.TabStop = False

            If rbtSender Is rbtWithoutSpeed_3 Then
                m_FlagSpeed_Transit = False
                mtxtFahrt_3.Number = Nothing
                mtxtStartzeit_3.TimeSpan = TimeSpan.Zero
            Else
                m_FlagSpeed_Transit = True
            End If

            lblFahrt_3.Enabled = m_FlagSpeed_Transit
            lblF_3.Enabled = m_FlagSpeed_Transit
            mtxtFahrt_3.Enabled = m_FlagSpeed_Transit
            lblStartzeit_3.Enabled = m_FlagSpeed_Transit
            mtxtStartzeit_3.Enabled = m_FlagSpeed_Transit
            lblAnkunft_3.Enabled = m_FlagSpeed_Transit
            lblE_3.Enabled = m_FlagSpeed_Transit

            'UpdateResults
            ClearResults(tabPassage, sender, False)
            SelectFirstEmptyMTB(tabPassage)
        End If
    End Sub

    ''' <summary>
    ''' Computes the course to the transit point, where the track is closest to the passage point at
    ''' the wanted distance, and reports the two failure codes of CalcPassage as info messages.
    ''' </summary>
    Private Sub btnCalc_3_Click(sender As Object, e As EventArgs) Handles btnCalc_3.Click
        'Check for input errors
        If IsInputErrorMTB(tabPassage) = True Then
            Exit Sub
        End If

        'Calc passage
        Dim Velocity As Double
        If m_FlagSpeed_Transit = True Then Velocity = mtxtFahrt_3.Number.Value
        ' CalcPassage returns 0 with the track to the transit point, 1 when start and passage
        ' point coincide, or 2 when the requested distance is not smaller than the distance to the
        ' passage point.
        Dim Result As Tuple(Of Integer, Track) = CalcPassage(New Position(mtxtBreiteStart_3.Lat.Value, mtxtLaengeStart_3.Lon.Value),
                                                             New Position(mtxtBreiteZiel_3.Lat.Value, mtxtLaengeZiel_3.Lon.Value),
                                                             mtxtAbstand_3.Number.Value, m_PassageSide, Velocity, grpStart_3.Text)

        Select Case Result.Item1
            Case 0
                'prepare results
                m_TrackToTransit = Result.Item2
                ' The transit point is kept separately because Go On starts the next leg there,
                ' not at the passage point itself.
                m_PosTransit = m_TrackToTransit.PosDest
                'fill all info fields
                lblKueG_3.Text = m_TrackToTransit.COGStr & " "
                lblDueG_3.Text = m_TrackToTransit.DOGStr & " "
                If m_FlagSpeed_Transit = True Then
                    ' Zero speed or zero distance leaves the ETA empty and, as on tab 2, skips
                    ' enabling Go On and the map update.
                    If mtxtFahrt_3.Number.Value = 0 OrElse m_TrackToTransit.DOG = 0 Then Exit Sub
                    Dim sumTimeSpan As TimeSpan = mtxtStartzeit_3.TimeSpan.Value.Add(m_TrackToTransit.TTG)
                    For Each Track As Track In m_ListOfTracks_Transit
                        sumTimeSpan = sumTimeSpan.Add(Track.TTG)
                    Next Track
                    lblETA_3.Text = EtaToStr(sumTimeSpan.RoundTimeSpan(RoundToOption.Minute))
                End If

                btnGoOn_3.Enabled = True
                m_HasResult_3 = True

                'if m_WebViewForm is visible then draw course
                If m_WebViewForm.Visible Then
                    If m_TrackToTransit.IsTrackVisibleOnOSM = True Then btnOsm_3_Click(btnOsm_3, e)
                Else
                    btnOsm_3.Enabled = m_TrackToTransit.IsTrackVisibleOnOSM
                    btnOsm_3.Select()
                End If
            ' The info window is placed at the horizontal centre of the form and about halfway
            ' down the tab control, below the caption bar and tab headers.
            Case 1
                'Info Message
                Dim location As New Point(Me.Location.X + Me.Width \ 2,
                                          Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight +
                                          TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)
                Dim infoform As New InfoForm(AppMainForm, location, My.Resources.Passage, My.Resources.OrigAndPassIdentical,
                                             True, InfoForm.IconType.InfoIcon)
                infoform.Show()
                mtxtBreiteStart_3.Select()
            ' Code 2: the passage distance is too large for the given start, so focus goes to the
            ' distance input.
            Case 2
                'Info Message
                Dim location As New Point(Me.Location.X + Me.Width \ 2,
                                          Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight +
                                          TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)
                Dim infoform As New InfoForm(AppMainForm, location, My.Resources.Passage, My.Resources.PassTooLarge,
                                             True, InfoForm.IconType.InfoIcon)
                infoform.Show()
                mtxtAbstand_3.Select()
        End Select

    End Sub

    ''' <summary>
    ''' Stores the leg to the transit point and makes the transit point the start of the next
    ''' passage leg; passage point and distance are then entered anew.
    ''' </summary>
    Private Sub btnGoOn_3_Click(sender As Object, e As EventArgs) Handles btnGoOn_3.Click
        ' As on tab 2, the leg is appended before the emptiness check, so an early exit still
        ' leaves it in m_ListOfTracks_Transit.
        m_ListOfTracks_Transit.Add(m_TrackToTransit)

        If String.IsNullOrEmpty(lblKueG_3.Text) Then
            SelectFirstEmptyMTB(tabPassage)
            Exit Sub
        End If

        'disable input elements
        grpOptions3_1.Enabled = False

        mtxtBreiteStart_3.Enabled = False
        mtxtLaengeStart_3.Enabled = False
        mtxtStartzeit_3.Enabled = False

        'reset starting position
        grpStart_3.Text = String.Empty
        ' The new start is the computed transit point, not the passage point entered before, so
        ' the route keeps the required distance from the mark.
        mtxtBreiteStart_3.Lat = m_PosTransit.Lat
        mtxtLaengeStart_3.Lon = m_PosTransit.Lon

        'reset destination
        grpZiel_3.Text = String.Empty
        mtxtBreiteZiel_3.Lat = Nothing
        mtxtLaengeZiel_3.Lon = Nothing

        'reset distance
        mtxtAbstand_3.Number = Nothing

        ClearResults(tabPassage, sender, False)
        mtxtBreiteZiel_3.Select()

    End Sub

    ''' <summary>
    ''' Draws stored passage legs, the current leg to the transit point, the passage point and a
    ''' line from it to the transit point labelled with the distance text.
    ''' </summary>
    Private Sub btnOsm_3_Click(sender As Object, e As EventArgs) Handles btnOsm_3.Click
        'Show map
        If m_WebViewForm.Visible = False Then
            ShowWebViewForm()
        Else
            If m_ListOfTracks_Transit.Count > 0 Then m_WebViewForm.ClearAllFeatures(True)
        End If

        'Draw waypoints
        Dim counter As Integer = 1
        For i As Integer = 0 To m_ListOfTracks_Transit.Count - 1
            'Check for name of waypoints
            Dim NamePos As String
            ' A named first leg keeps its name and sets counter to 0, so later waypoints are WP i
            ' (e.g. i = 1 gives WP 1); otherwise all use WP i + 1, starting at WP 1.
            If i = 0 AndAlso String.IsNullOrEmpty(m_ListOfTracks_Transit(0).NamePosStart) = False Then
                NamePos = m_ListOfTracks_Transit(0).NamePosStart
                counter = 0
            Else
                NamePos = My.Resources.WP & " " & (i + counter).ToString
            End If

            'Draw
            m_WebViewForm.DrawPoint(NamePos, m_ListOfTracks_Transit(i).PosStart, AppConstants.FeaturesColor, Nothing, False, False)
            Dim label As String = m_ListOfTracks_Transit(i).COGStr & " | " & m_ListOfTracks_Transit(i).DOGStr
            If m_ListOfTracks_Transit(i).SOG > 0 Then
                label &= " | " & m_ListOfTracks_Transit(i).TTGStr
            End If
            If i = m_ListOfTracks_Transit.Count - 1 Then
                m_WebViewForm.DrawLine(m_ListOfTracks_Transit(i).PosStart, m_TrackToTransit.PosStart, label, False, True)
            Else
                m_WebViewForm.DrawLine(m_ListOfTracks_Transit(i).PosStart, m_ListOfTracks_Transit(i + 1).PosStart, label, False, True)
            End If
        Next

        'Draw next course
        'Create names for origin and destination if they are not available
        Dim NameStart = grpStart_3.Text
        If String.IsNullOrEmpty(NameStart) Then NameStart = My.Resources.Origin
        Dim NamePassIst = grpZiel_3.Text
        If String.IsNullOrEmpty(NamePassIst) Then NamePassIst = My.Resources.PassPoint
        'Create objective passage point
        Dim PosPass As New Position(mtxtBreiteZiel_3.Lat.Value, mtxtLaengeZiel_3.Lon.Value)
        'Draw
        m_WebViewForm.DrawPoint(NameStart, m_TrackToTransit.PosStart, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(My.Resources.Destination, m_TrackToTransit.PosDest, AppConstants.FeaturesColor, Nothing, False, False)
        Dim label2 As String = m_TrackToTransit.COGStr & " | " & m_TrackToTransit.DOGStr
        If m_TrackToTransit.SOG > 0 Then
            label2 &= " | " & m_TrackToTransit.TTGStr
        End If
        m_WebViewForm.DrawLine(m_TrackToTransit.PosStart, m_TrackToTransit.PosDest, label2, False, False)
        m_WebViewForm.DrawPoint(NamePassIst, PosPass, AppConstants.FeaturesColor, AppConstants.LightBlueColor, False, False)
        m_WebViewForm.DrawLine(PosPass, m_TrackToTransit.PosDest, mtxtAbstand_3.Text, True, False)
        ' The view is fitted to all three points, so the passage point stays visible even when it
        ' lies off the track.
        m_WebViewForm.ZoomToExtent({m_TrackToTransit.PosStart.Lat, m_TrackToTransit.PosDest.Lat, PosPass.Lat},
                         {m_TrackToTransit.PosStart.Lon, m_TrackToTransit.PosDest.Lon, PosPass.Lon})
    End Sub

    ''' <summary>
    ''' The tooltip shows the transit point's latitude and longitude, plus the travel time when
    ''' speed mode is on.
    ''' </summary>
    Private Sub grpResult_3_MouseEnter(sender As Object, e As EventArgs) Handles grpResult_3.MouseEnter
        If String.IsNullOrEmpty(lblKueG_3.Text) = False Then
            m_ToolTip.ToolTipTitle = My.Resources.ToolTipTransit
            Dim label As String = "φ = " & m_PosTransit.LatStr & vbNewLine &
                                  "λ = " & m_PosTransit.LonStr
            If m_FlagSpeed_Transit Then
                m_ToolTip.ToolTipTitle &= " + " & My.Resources.TravelTime
                label &= vbNewLine & m_TrackToTransit.TTGStr
            End If
            m_ToolTip.Show(label, grpResult_3, 21, 21, 10000)
        End If
    End Sub

#End Region

#Region "Event handlers tab 4 Rendezvous"

    ''' <summary>
    ''' Any edit in a rendezvous input clears the stale result at once.
    ''' </summary>
    Private Sub All_4_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtFahrtEigen_4.KeyUp, mtxtStartzeit_4.KeyUp, mtxtLaengeZiel_4.KeyUp, mtxtBreiteZiel_4.KeyUp, mtxtLaengeStart_4.KeyUp, mtxtBreiteStart_4.KeyUp, mtxtKursZiel_4.KeyUp, mtxtFahrtZiel_4.KeyUp
        ClearResults(tabTreff, sender, False)
    End Sub

    Private Sub All_4_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtFahrtEigen_4.MouseWheel, mtxtStartzeit_4.MouseWheel, mtxtLaengeZiel_4.MouseWheel, mtxtBreiteZiel_4.MouseWheel, mtxtLaengeStart_4.MouseWheel, mtxtBreiteStart_4.MouseWheel, mtxtKursZiel_4.MouseWheel, mtxtFahrtZiel_4.MouseWheel
        ClearResults(tabTreff, sender, False)
    End Sub

    ''' <summary>
    ''' Computes an intercept course for own ship against a target with known course and speed and
    ''' shows course, distance and ETA of the meeting point.
    ''' </summary>
    Private Sub btnCalc_4_Click(sender As Object, e As EventArgs) Handles btnCalc_4.Click
        'Check for input errors
        If IsInputErrorMTB(tabTreff) = True Then
            Exit Sub
        End If

        'Calc Rendez-vous
        Dim PosOwn As New Position(mtxtBreiteStart_4.Lat.Value, mtxtLaengeStart_4.Lon.Value)
        Dim PosTarget As New Position(mtxtBreiteZiel_4.Lat.Value, mtxtLaengeZiel_4.Lon.Value)
        ' The target course is entered in degrees and divided by 180/π to get radians, the unit
        ' CalcRendezvous works in; e.g. 90 becomes about 1.5708.
        Dim Result As Tuple(Of Integer, Track) = CalcRendezvous(PosOwn, PosTarget, mtxtFahrtEigen_4.Number.Value,
                                                                mtxtKursZiel_4.Number.Value / (180 / PI), mtxtFahrtZiel_4.Number.Value)

        Select Case Result.Item1
            ' Unlike the other tabs, the ETA here is just start time plus time to the meeting,
            ' since this tab keeps no list of legs.
            Case 0
                'prepare results
                m_TrackToRendezvous = Result.Item2
                'fill all info fields
                lblKueG_4.Text = m_TrackToRendezvous.COGStr
                lblDueG_4.Text = m_TrackToRendezvous.DOGStr
                lblETA_4.Text = EtaToStr(mtxtStartzeit_4.TimeSpan.Value.Add(m_TrackToRendezvous.TTG))

                m_HasResult_4 = True

                'if m_WebViewForm is visible then draw course
                If m_WebViewForm.Visible Then
                    If m_TrackToRendezvous.IsTrackVisibleOnOSM = True Then btnOsm_4_Click(btnOsm_4, e)
                Else
                    btnOsm_4.Enabled = m_TrackToRendezvous.IsTrackVisibleOnOSM
                    btnOsm_4.Select()
                End If
            ' Code 1: own and target positions coincide, so there is nothing to intercept.
            Case 1
                'Info Message
                Dim location As New Point(Me.Location.X + Me.Width \ 2,
                                          Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight +
                                          TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)
                Dim infoform2 As New InfoForm(AppMainForm, location, My.Resources.Rendezvous, My.Resources.PositionsIdentical,
                                              True, InfoForm.IconType.InfoIcon)
                infoform2.Show()
                mtxtBreiteStart_4.Select()
            ' Code 2: own speed cannot reach the target, either because no intercept angle exists
            ' or because the closing speed is not positive.
            Case 2
                'Info Message
                Dim location As New Point(Me.Location.X + Me.Width \ 2,
                                          Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight +
                                          TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)
                Dim infoform2 As New InfoForm(AppMainForm, location, My.Resources.Rendezvous, My.Resources.OwnSpeedTooSmall,
                                              True, InfoForm.IconType.InfoIcon)
                infoform2.Show()
                mtxtFahrtEigen_4.Select()
        End Select

    End Sub

    ''' <summary>
    ''' Draws target, own start, meeting point, own track and the target's track to the meeting
    ''' point without clearing earlier features.
    ''' </summary>
    Private Sub btnOsm_4_Click(sender As Object, e As EventArgs) Handles btnOsm_4.Click
        'Show map
        If m_WebViewForm.Visible = False Then ShowWebViewForm()

        'Draw next course
        Dim posTarget As New Position(mtxtBreiteZiel_4.Lat.Value, mtxtLaengeZiel_4.Lon.Value)
        m_WebViewForm.DrawPoint(grpZiel_4.Text, posTarget, AppConstants.FeaturesColor, AppConstants.LightBlueColor, False, False)
        m_WebViewForm.DrawPoint(grpStart_4.Text, m_TrackToRendezvous.PosStart, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(My.Resources.Rendezvous, m_TrackToRendezvous.PosDest, AppConstants.FeaturesColor, Nothing, False, False)
        Dim label As String = m_TrackToRendezvous.COGStr & " | " & m_TrackToRendezvous.DOGStr & " | " & m_TrackToRendezvous.TTGStr
        m_WebViewForm.DrawLine(m_TrackToRendezvous.PosStart, m_TrackToRendezvous.PosDest, label, False, False)

        ' The target's leg length is target speed times travel time, rounded to 0.1 NM; e.g. 5 kn
        ' over 1.155 h gives 5.775, shown as "5.8 NM".
        m_WebViewForm.DrawLine(posTarget, m_TrackToRendezvous.PosDest,
                     mtxtKursZiel_4.Text & " | " & RoundApprox(mtxtFahrtZiel_4.Number.Value * m_TrackToRendezvous.TTG.TotalHours, 1, MidpointRounding.AwayFromZero).ToString("0.0 ") & My.Resources.NM & " | " & m_TrackToRendezvous.TTGStr,
                     False, False)

        ' The view is fitted to own start, meeting point and target start.
        m_WebViewForm.ZoomToExtent({m_TrackToRendezvous.PosStart.Lat, m_TrackToRendezvous.PosDest.Lat, posTarget.Lat},
                        {m_TrackToRendezvous.PosStart.Lon, m_TrackToRendezvous.PosDest.Lon, posTarget.Lon})
    End Sub

    ''' <summary>
    ''' The tooltip always includes travel time, because a rendezvous is only computed with speeds.
    ''' </summary>
    Private Sub grpResult_4_MouseEnter(sender As Object, e As EventArgs) Handles grpResult_4.MouseEnter
        If String.IsNullOrEmpty(lblKueG_4.Text) = False Then
            m_ToolTip.ToolTipTitle = My.Resources.ToolTipRendezvous & " + " & My.Resources.TravelTime
            Dim label As String = "φ = " & m_TrackToRendezvous.PosDest.LatStr & vbNewLine &
                                  "λ = " & m_TrackToRendezvous.PosDest.LonStr & vbNewLine &
                                  m_TrackToRendezvous.TTGStr
            m_ToolTip.Show(label, grpResult_4, 21, 21, 10000)
        End If
    End Sub

#End Region

#Enable Warning IDE0060 ' Parameter "e" not used

    ' needed to determine the foreground window from os level
    ' keep common procedure
    <DebuggerStepThrough>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        ' The message is first handled by the base class, then BringMeToFront inspects it to bring
        ' this form to the front when the system asks for it.
        MyBase.DefWndProc(m)
        BringMeToFront(m, Me)
    End Sub

    ''' <summary>
    ''' Calculates the Passage from the given Position for a given Passage and a given Distance
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CalcPassage(PosStart As Position, PosPass As Position, Distance As Double, PassageSide As PassageSide,
                                SOG As Double, Optional NameStart As String = "") As Tuple(Of Integer, Track)
        ' trackNavigational runs from start to passage point; its distance is the hypotenuse of a
        ' right triangle whose other corner is the transit point.
        Dim trackNavigational As New Track(PosStart, PosPass)
        ' Code 1 with an empty Track when start and passage point coincide, since no bearing
        ' exists.
        If trackNavigational.DOG = 0 Then Return Tuple.Create(1, New Track)
        ' The distance must be strictly smaller than the range to the passage point, otherwise
        ' Acos below has no tangent solution; code 2 is returned.
        If Distance >= trackNavigational.DOG Then Return Tuple.Create(2, New Track)
        ' At the passage point, the angle between the back bearing to the start and the direction
        ' to the transit point is Acos(d/D). Subtracting it from π gives the offset from the
        ' forward course. For d = 1 and D = 2, Acos(0.5) = 60°, so RelAngle is 120°.
        Dim RelAngle As Double = PI - Acos(Distance / trackNavigational.DOG)
        ' Port passage mirrors the offset to the other side of the course line.
        If PassageSide = DeadReckonForm.PassageSide.Port Then RelAngle = -RelAngle
        ' Going distance d from the passage point on that bearing reaches the transit point, where
        ' the course from the start is tangent to the circle of radius d.
        Dim TrackToCover As New Track(PosPass, trackNavigational.COG + RelAngle, Distance, "")
        ' The returned track runs from the start to the transit point with the given speed, so its
        ' travel time feeds the ETA.
        Dim TrackToTransit As New Track(PosStart, TrackToCover.PosDest, SOG, NameStart, "")
        Return Tuple.Create(0, TrackToTransit)
    End Function

    ''' <summary>
    ''' Calculates the Rendezvous from the given Position for a given Target
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CalcRendezvous(PosOwn As Position, PosTarget As Position, OwnSOG As Double, TargetCOG As Double,
                                   TargetSOG As Double) As Tuple(Of Integer, Track)
        ' The track from own position to the target gives the line of sight: its COG is the
        ' bearing to the target and its DOG the initial range.
        Dim trackNavigational As New Track(PosOwn, PosTarget, OwnSOG, "", "")
        If trackNavigational.DOG = 0 Then Return Tuple.Create(1, New Track)

        'Calculation of COG
        Dim alpha As Double = TargetCOG - trackNavigational.COG
        Dim beta As Double = Sin(alpha)
        ' By the sine rule in the velocity triangle, own speed times sin(lead angle) equals target
        ' speed times sin(alpha); gamma is that sine, e.g. alpha 90°, target 5 kn and own 10 kn
        ' give 0.5.
        Dim gamma As Double = beta * TargetSOG / OwnSOG
        'no intersection
        If Abs(gamma) > 1 Then Return Tuple.Create(2, New Track)
        Dim delta As Double = Asin(gamma)
        ' The lead angle is added to the bearing and the sum normalised to the range 0 to 2π;
        ' adding 2π first keeps a negative sum positive before Mod.
        Dim TrackCOG As Double = (trackNavigational.COG + delta + 2 * PI) Mod (2 * PI)

        'Calculation of SOG
        Dim TrackSOG As Double
        If Abs(beta) > 0.000001 Then
            ' The closing speed along the line of sight is target speed × sin(alpha − delta) /
            ' sin(delta). In the example delta = 30°, giving 5 × sin 60° / sin 30° ≈ 8.66 kn.
            TrackSOG = TargetSOG * (Sin(TargetCOG - trackNavigational.COG - delta) / Sin(delta))
        Else
            ' When the target moves along the line of sight, delta is about 0 and the sine formula
            ' cannot be used. Same course means a chase at own minus target speed; any other
            ' course means head-on, at the sum of the speeds.
            If Abs(TargetCOG - TrackCOG) < 0.001 Then
                TrackSOG = OwnSOG - TargetSOG
            Else
                TrackSOG = OwnSOG + TargetSOG
            End If
        End If
        ' A non-positive closing speed means the range never shrinks, reported as code 2.
        If TrackSOG <= 0 Then Return Tuple.Create(2, New Track)

        ' Time to meet is range divided by closing speed; 10 NM at 8.66 kn gives about 1.155 h.
        Dim timeToIntersection = TimeSpan.FromHours(trackNavigational.DOG / TrackSOG)

        ' The returned track is built from own position, the intercept course, own speed and the
        ' time to meet, so its destination is the meeting point.
        Dim TrackToRendezvous As New Track(PosOwn, TrackCOG, OwnSOG, timeToIntersection, "")

        Return Tuple.Create(0, TrackToRendezvous)
    End Function

End Class
