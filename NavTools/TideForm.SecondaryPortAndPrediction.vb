' Drives the secondary-port (ATT) page and the tide prediction page of the tide form. On the ATT
' page, focus-enter handlers rewrite TabStop across m_EnumerationOfControls_ATT so that Tab
' follows the row the user is filling in. The calculate handler validates the standard-port values
' and the time and height differences, then builds TideData and StandardPort and passes them to
' SecondaryPort. It shows the resulting times, heights, durations and ranges, and keeps the result
' in m_SecondaryPort, which the rule-of-twelfths transfer reads later, so Calculate must succeed
' first. On the prediction page, every change of date, region, station or display mode clears the
' results and, when a date is set, calls PredictTides again.
Imports NavTools.MathUtils
Imports NavTools.StringExtensions

Partial Public Class TideForm
    Inherits Form

#Region "Page 2: ATT"
    ''' <summary>
    ''' Entering a combobox undoes the narrower tab sets chosen by All_2_TBEnter: every control is
    ''' tabbable again except the time-difference textbox row.
    ''' </summary>
    Private Sub All_2_CbxEnter(sender As Object, e As EventArgs)
        ' Change TabStop property of controls in all panels (except for the button panel) such that
        ' e.g., the empty textbox of Height Differences can be entered from combobox of Time Differences. 
        For Each con As Control In m_EnumerationOfControls_ATT
            If m_EnumerationOfTBTimeDiffRow_2.Contains(con) Then
                con.TabStop = False
            Else
                con.TabStop = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each branch picks the tab set from the textbox that just got focus, so the following Tab
    ''' follows that choice; for example, from mtxtSCStP_2 only mtxtSCSecP_2 stays a tab stop, and
    ''' Tab goes straight there.
    ''' </summary>
    Private Sub All_2_TBEnter(sender As Object, e As EventArgs)
        ' The below allows moving to the next textbox if the textbox contains a non-blank value, 
        ' it also prevents e.g., the empty textbox of Height Differences to be entered from the TimeSpan textbox of Time Differences.
        ' Careful, the reverse (KeyUp + KeyPreview) would lose the value of the latest digit entered before 'Tab' was keyed in.
        Dim tb As TextBoxBase = CType(sender, TextBoxBase)
        If tb Is mtxtSCStP_2 Then
            For Each con As Control In m_EnumerationOfControls_ATT
                If con Is mtxtSCSecP_2 Then
                    con.TabStop = True
                Else
                    con.TabStop = False
                End If
            Next
        ElseIf tb Is mtxtSCSecP_2 Then
            For Each con As Control In m_EnumerationOfControls_ATT
                ' After the secondary-port correction, the standard-port group and the buttons
                ' drop out, so Tab returns to the difference rows.
                If con.Parent Is grpStandardPort_2 OrElse TypeOf con Is Button Then
                    con.TabStop = False
                Else
                    con.TabStop = True
                End If
            Next
        ElseIf m_EnumerationOfTBTimeDiffRow_2.Contains(tb) Then
            For Each con As Control In m_EnumerationOfControls_ATT
                ' From a time-difference textbox, the height-difference first row is skipped, so
                ' the empty height row below is not reached by Tab.
                If m_EnumerationOfTBHeightDiffRow_1.Contains(con) Then
                    con.TabStop = False
                Else
                    con.TabStop = True
                End If
            Next
        ElseIf m_EnumerationOfTBHeightDiffRow_1.Contains(tb) Then
            For Each con As Control In m_EnumerationOfControls_ATT
                ' Within the first height-difference row, only that row and the time-difference
                ' row remain tabbable.
                If m_EnumerationOfTBHeightDiffRow_1.Contains(con) OrElse m_EnumerationOfTBTimeDiffRow_2.Contains(con) Then
                    con.TabStop = True
                Else
                    con.TabStop = False
                End If
            Next
        ElseIf m_EnumerationOfTBHeightDiffRow_2.Contains(tb) Then
            For Each con As Control In m_EnumerationOfControls_ATT
                ' From the second height-difference row, the standard-port group and the secondary
                ' correction are skipped.
                If con Is mtxtSCSecP_2 OrElse con.Parent Is grpStandardPort_2 Then
                    con.TabStop = False
                Else
                    con.TabStop = True
                End If
            Next
        Else
            ' Any other textbox restores every tab stop.
            For Each con As Control In m_EnumerationOfControls_ATT
                con.TabStop = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' After Calculate or Go on, only the standard-port group and the buttons are tabbable, so the
    ''' user can type the next tide's standard-port values directly.
    ''' </summary>
    Private Sub All_2_ButtonEnter(sender As Object, e As EventArgs) Handles btnCalc_2.Enter, btnGoOn_2.Enter
        For Each con As Control In m_EnumerationOfControls_ATT
            If con.Parent Is grpStandardPort_2 OrElse TypeOf con Is Button Then
                con.TabStop = True
            Else
                con.TabStop = False
            End If
        Next
    End Sub

    Private Sub btnRuleOfTwelfth_2_MouseHover(sender As Object, e As EventArgs) Handles btnRuleOfTwelfth_2.MouseHover
        m_Tooltip.ToolTipTitle = String.Empty
        m_Tooltip.Show(My.Resources.ToolTipATT, CType(sender, Button), 20, 40, 5000)
    End Sub

    Private Sub btnRuleOfTwelfth_2_MouseLeave(sender As Object, e As EventArgs) Handles btnRuleOfTwelfth_2.MouseLeave
        m_Tooltip.Hide(CType(sender, Button))
    End Sub

    Friend Sub btnCalc_2_Click(sender As Object, e As EventArgs) Handles btnCalc_2.Click
        ' Flood needs LW1 and HW (time and height); ebb needs HW and LW2; both flags can be true
        ' together.
        Dim isFlood As Boolean = Not (mtxtLWTStP1_2.IsInputError Or mtxtHWTStP_2.IsInputError Or mtxtLWHStP1_2.IsInputError Or mtxtHWHStP_2.IsInputError)
        Dim isEbb As Boolean = Not (mtxtHWTStP_2.IsInputError Or mtxtLWTStP2_2.IsInputError Or mtxtHWHStP_2.IsInputError Or mtxtLWHStP2_2.IsInputError)
        Dim timeDiffFilled As Boolean = Not (mtxtTimeDiffLW1_2.IsInputError Or mtxtTimeDiffLW2_2.IsInputError Or mtxtTimeDiffHW1_2.IsInputError Or mtxtTimeDiffHW2_2.IsInputError)
        Dim heightDiffFilled As Boolean = Not grpHeightDifferences_2.Controls.OfType(Of TextBoxBase)().Any(Function(tbb As TextBoxBase) CBool(tbb.IsInputError))
        ' VB And binds tighter than Or here. Input is rejected when neither half is complete, when
        ' any difference or correction is missing, or when the other half is partly filled; for
        ' example, flood complete with an LW2 time but no LW2 height fails, because both LW2 boxes
        ' must be empty.
        If Not (isFlood Or isEbb) _
        Or Not timeDiffFilled _
        Or Not heightDiffFilled _
        Or mtxtSCStP_2.IsInputError _
        Or mtxtSCSecP_2.IsInputError _
        Or isFlood And Not isEbb And Not (mtxtLWTStP2_2.IsInputError And mtxtLWHStP2_2.IsInputError) _
        Or Not isFlood And isEbb And Not (mtxtLWTStP1_2.IsInputError And mtxtLWHStP1_2.IsInputError) Then
            ' Focus goes to the first empty textbox on the page so the user sees what is missing.
            SelectFirstEmptyTB(tabATT)
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If
        Dim tideData As New TideData() With {.IsFlood = isFlood, .IsEbb = isEbb}
        With tideData.TimeDiff
            ' The combobox index is used directly as the hour, so index 3 gives 03:00; the items
            ' must be listed in hour order starting at 0.
            .HWT_1 = New TimeSpan(cbxHWTime1_2.SelectedIndex, 0, 0)
            .HWTD_1 = mtxtTimeDiffHW1_2.TimeSpan.Value
            .HWT_2 = New TimeSpan(cbxHWTime2_2.SelectedIndex, 0, 0)
            .HWTD_2 = mtxtTimeDiffHW2_2.TimeSpan.Value
            .LWT_1 = New TimeSpan(cbxLWTime1_2.SelectedIndex, 0, 0)
            .LWTD_1 = mtxtTimeDiffLW1_2.TimeSpan.Value
            .LWT_2 = New TimeSpan(cbxLWTime2_2.SelectedIndex, 0, 0)
            .LWTD_2 = mtxtTimeDiffLW2_2.TimeSpan.Value
        End With
        With tideData.HeightDiff
            .HWH_1 = mtxtHWHeight1_2.Number.Value
            .HWHD_1 = mtxtHeightDiffHW1_2.Number.Value
            .HWH_2 = mtxtHWHeight2_2.Number.Value
            .HWHD_2 = mtxtHeightDiffHW2_2.Number.Value
            .LWH_1 = mtxtLWHeight1_2.Number.Value
            .LWHD_1 = mtxtHeightDiffLW1_2.Number.Value
            .LWH_2 = mtxtLWHeight2_2.Number.Value
            .LWHD_2 = mtxtHeightDiffLW2_2.Number.Value
        End With
        tideData.SCStandardPort = mtxtSCStP_2.Number.Value
        tideData.SCSecondaryPort = mtxtSCSecP_2.Number.Value
        ' Derive standard port values
        Dim standardPort As New StandardPort()
        Dim dofP As TimeSpan
        Dim ridgeP As Double
        Dim dofF As TimeSpan
        Dim trenchF As Double
        With standardPort
            .HWT = mtxtHWTStP_2.TimeSpan.Value
            .HWH = mtxtHWHStP_2.Number.Value
            If isFlood Then
                .LWT_1 = mtxtLWTStP1_2.TimeSpan.Value
                .LWH_1 = mtxtLWHStP1_2.Number.Value
                ' Duration of rise is HW minus the preceding LW, and the range is the HW height
                ' minus the LW height; both are checked below.
                dofP = .HWT - .LWT_1
                ridgeP = .HWH - .LWH_1
            End If
            If isEbb Then
                .LWT_2 = mtxtLWTStP2_2.TimeSpan.Value
                .LWH_2 = mtxtLWHStP2_2.Number.Value
                dofF = .LWT_2 - .HWT
                trenchF = .HWH - .LWH_2
            End If
        End With
        ' When both the rise and the fall durations come out negative, the input is rejected and
        ' focus is put on the first low-water time.
        If isFlood AndAlso dofP < TimeSpan.Zero Then
            If isEbb AndAlso dofF < TimeSpan.Zero Then
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Select Case isFlood
                    Case True
                        mtxtLWTStP1_2.Select()
                    Case False
                        mtxtLWTStP2_2.Select()
                End Select
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
        End If
        ' A negative duration means the interval crosses midnight; for example, LW1 22:30 and HW
        ' 04:40 give -17:50, which becomes 24:00 - 17:50 = 06:10.
        If isFlood AndAlso dofP < TimeSpan.Zero Then
            dofP = TimeSpan.FromDays(1) - dofP.Duration
        ElseIf isEbb AndAlso dofF < TimeSpan.Zero Then
            dofF = TimeSpan.FromDays(1) - dofF.Duration
        End If
        ' Plausible bounds: the duration must lie between 2 and 14 h and the range between 0.5 and
        ' 25 m; otherwise focus goes to the HW field.
        If isFlood Then
            ' Validity check b). The standard port extreme tide values have to occur within reasonable time and must have 
            ' reasonable values
            If dofP.TotalHours < 2 OrElse dofP.TotalHours > 14 Then
                mtxtHWTStP_2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
            If ridgeP < 0.5 OrElse ridgeP > 25 Then
                mtxtHWHStP_2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
        End If
        If isEbb Then
            ' Standard port extreme tide values must occur within reasonable time and must have reasonable values
            If dofF.TotalHours < 2 OrElse dofF.TotalHours > 14 Then
                mtxtHWTStP_2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
            If trenchF < 0.5 OrElse trenchF > 25 Then
                mtxtHWHStP_2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
        End If
        With tideData
            With .TimeDiff
                ' Validity check c). The time difference between the city's high water times must have a reasonable value
                If (.HWT_2 - .HWT_1).TotalHours < 2 OrElse (.HWT_2 - .HWT_1).TotalHours > 10 Then
                    cbxHWTime2_2.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                ElseIf (.LWT_2 - .LWT_1).TotalHours < 2 OrElse (.LWT_2 - .LWT_1).TotalHours > 10 Then
                    cbxLWTime2_2.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                End If
            End With
            With .HeightDiff
                ' Validity check d). The city's high water height differences must have reasonable values
                If RoundApprox(.HWH_1 - .HWH_2, 1, MidpointRounding.AwayFromZero) < 0.1 OrElse RoundApprox(.HWH_1 - .HWH_2, 1, MidpointRounding.AwayFromZero) > 6 Then
                    mtxtHWHeight2_2.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                ElseIf RoundApprox(.HWH_2 - .LWH_1, 1, MidpointRounding.AwayFromZero) < 0.1 OrElse RoundApprox(.HWH_2 - .LWH_1, 1, MidpointRounding.AwayFromZero) > 15 Then
                    mtxtLWHeight1_2.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                ElseIf RoundApprox(.LWH_1 - .LWH_2, 1, MidpointRounding.AwayFromZero) < 0.1 OrElse RoundApprox(.LWH_1 - .LWH_2, 1, MidpointRounding.AwayFromZero) > 6 Then
                    mtxtLWHeight2_2.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                End If
            End With
        End With
        ' SecondaryPort derives the secondary-port extremes from the standard port plus the
        ' differences; the instance is kept for btnRuleOfTwelfth_2_Click.
        m_SecondaryPort = New SecondaryPort(standardPort, tideData)
        With m_SecondaryPort.SecondaryPortTideData
            ' Validity check e). Secondary port times & heights must have positive results.
            Dim ridgeHW1 As Double = RoundApprox(.HWH, 1, MidpointRounding.AwayFromZero) - RoundApprox(.LWH_1, 1, MidpointRounding.AwayFromZero)
            ' Times are formatted to hours:minutes and parsed back, so the durations use the same
            ' rounded minutes that the labels show; a negative result wraps past midnight as
            ' above.
            Dim dofHW1P1 As TimeSpan = TimeSpan.Parse(.HWT.ToStringHoursMinutes(True)) - TimeSpan.Parse(.LWT_1.ToStringHoursMinutes(True))
            If dofHW1P1 < TimeSpan.Zero Then
                dofHW1P1 = TimeSpan.FromDays(1) - dofHW1P1.Duration
            End If
            Dim trenchHW2 As Double = RoundApprox(.HWH, 1, MidpointRounding.AwayFromZero) - RoundApprox(.LWH_2, 1, MidpointRounding.AwayFromZero)
            Dim dofLW1HW2 As TimeSpan = TimeSpan.Parse(.LWT_2.ToStringHoursMinutes(True)) - TimeSpan.Parse(.HWT.ToStringHoursMinutes(True))
            If dofLW1HW2 < TimeSpan.Zero Then
                dofLW1HW2 = TimeSpan.FromDays(1) - dofLW1HW2.Duration
            End If
            ' Ranges come from heights rounded to one decimal; only a negative range is rejected,
            ' so a zero range still passes.
            If ridgeHW1 < 0 OrElse trenchHW2 < 0 Then
                mtxtHeightDiffHW1_2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            Else
                ' Carry out the calculations if all input values are valid.
                lblHWTSecP_2.Text = .HWT.ToStringHoursMinutes(True)
                ' The format gives a sign in every case: 1.25 rounds to 1.3 and shows "+1.3 m",
                ' and zero shows "±0.0 m".
                lblHWHSecP_2.Text = RoundApprox(.HWH, 1, MidpointRounding.AwayFromZero).ToString("+0.0;-0.0;±0.0") & " m"
                ' The statements of a half that was not computed stay empty, which leaves that
                ' column blank in the text boxes below.
                Dim strDofFloodS As String = String.Empty
                Dim strRidgeStatement As String = String.Empty
                Dim strDofEbbS As String = String.Empty
                Dim strTrenchStatement As String = String.Empty
                If isFlood Then
                    lblLWTSecP1_2.Text = .LWT_1.ToStringHoursMinutes(True)
                    lblLWHSecP1_2.Text = RoundApprox(.LWH_1, 1, MidpointRounding.AwayFromZero).ToString("+0.0;-0.0;±0.0") & " m"
                    strDofFloodS = My.Resources.DoR & " = " & dofHW1P1.ToStringHoursMinutes(False) & " h"
                    strRidgeStatement = My.Resources.RoT & " = " & RoundApprox(ridgeHW1, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")
                End If
                If isEbb Then
                    lblLWTSecP2_2.Text = .LWT_2.ToStringHoursMinutes(True)
                    lblLWHSecP2_2.Text = RoundApprox(.LWH_2, 1, MidpointRounding.AwayFromZero).ToString("+0.0;-0.0;±0.0") & " m"
                    strDofEbbS = My.Resources.DoF & " = " & dofLW1HW2.ToStringHoursMinutes(False) & " h"
                    strTrenchStatement = My.Resources.FoT & " = " & RoundApprox(trenchHW2, 1, MidpointRounding.AwayFromZero).ToString("0.0 m")
                    ' Go on is enabled only after an ebb result, because it moves LW2 into LW1 for
                    ' the next tide.
                    btnGoOn_2.Enabled = True
                End If
                With rtxtTime_2
                    .Clear()
                    ' After Clear, SelectedText inserts at the caret, writing the flood and ebb
                    ' statements as two tab-separated columns.
                    .SelectedText = vbTab & strDofFloodS & vbTab & strDofEbbS
                End With
                With rtxtHeight_2
                    .Clear()
                    .SelectedText = vbTab & strRidgeStatement & vbTab & strTrenchStatement
                End With
                ' The rule-of-twelfths transfer is offered only after a fully validated result,
                ' since it reads m_SecondaryPort.
                btnRuleOfTwelfth_2.Visible = True
            End If
        End With
    End Sub

    Private Sub btnGoOn_2_Click(sender As Object, e As EventArgs) Handles btnGoOn_2.Click
        ' Advances to the next tide: the ebb's low water becomes the next flood's first low water,
        ' and HW and LW2 are cleared for new input.
        mtxtLWTStP1_2.TimeSpan = mtxtLWTStP2_2.TimeSpan
        mtxtLWHStP1_2.Number = mtxtLWHStP2_2.Number
        mtxtLWTStP2_2.TimeSpan = Nothing
        mtxtLWHStP2_2.Number = Nothing
        mtxtHWTStP_2.TimeSpan = Nothing
        mtxtHWHStP_2.Number = Nothing
        ClearResults(tabATT, sender)
        mtxtHWTStP_2.Select()
    End Sub

    Private Sub btnRuleOfTwelfth_2_Click(sender As Object, e As EventArgs) Handles btnRuleOfTwelfth_2.Click
        m_Tooltip.Hide(CType(sender, Button))
        With m_SecondaryPort.SecondaryPortTideData
            If .IsFlood AndAlso .IsEbb Then
                ' Times are parsed from the result labels, so the transferred values equal the
                ' displayed hours:minutes; heights are rounded again to one decimal. The fields of
                ' a half that was not computed are cleared.
                mtxtLWT1_1.TimeSpan = TimeSpan.Parse(lblLWTSecP1_2.Text)
                mtxtLWH1_1.Number = RoundApprox(.LWH_1, 1, MidpointRounding.AwayFromZero)
                mtxtLWT2_1.TimeSpan = TimeSpan.Parse(lblLWTSecP2_2.Text)
                mtxtLWH2_1.Number = RoundApprox(.LWH_2, 1, MidpointRounding.AwayFromZero)
            ElseIf .IsEbb Then
                mtxtLWT1_1.TimeSpan = Nothing
                mtxtLWH1_1.Number = Nothing
                mtxtLWT2_1.TimeSpan = TimeSpan.Parse(lblLWTSecP2_2.Text)
                mtxtLWH2_1.Number = RoundApprox(.LWH_2, 1, MidpointRounding.AwayFromZero)
            ElseIf .IsFlood Then
                mtxtLWT1_1.TimeSpan = TimeSpan.Parse(lblLWTSecP1_2.Text)
                mtxtLWH1_1.Number = RoundApprox(.LWH_1, 1, MidpointRounding.AwayFromZero)
                mtxtLWT2_1.TimeSpan = Nothing
                mtxtLWH2_1.Number = Nothing
            End If
            mtxtHWT_1.TimeSpan = TimeSpan.Parse(lblHWTSecP_2.Text)
            mtxtHWH_1.Number = RoundApprox(.HWH, 1, MidpointRounding.AwayFromZero)
        End With
        ' The target page is cleared, switched to and calculated at once, so the user lands on
        ' finished results.
        ClearResults(tabRuleOfTwelfths, mtxtHWH_1)
        TabControl.SelectedTab = tabRuleOfTwelfths
        btnCalc_1.Select()
        btnCalc_1.PerformClick()
    End Sub
#End Region

#Region "Page 3: Prediction"
    ''' <summary>
    ''' Any date change clears the old prediction; prediction only runs when the date field holds a
    ''' valid date.
    ''' </summary>
    Private Sub mtxtDate_3_DateChanged(sender As Object, e As EventArgs) Handles mtxtDate_3.DateChanged
        ClearResults(tabPrediction, sender)
        If mtxtDate_3.Date.HasValue Then PredictTides()
    End Sub

    Private Sub All_3_CbxSelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxStation_3.SelectedIndexChanged, cbxRegion_3.SelectedIndexChanged
        ClearResults(tabPrediction, sender)
        If CType(sender, ComboBox) Is cbxRegion_3 Then
            Dim regionCode As String = String.Empty
            ' Reverse lookup of the region code by its display name; if nothing matches, an empty
            ' code is passed to FillStationBox.
            For Each kvp As KeyValuePair(Of String, String) In m_DictOfRegions
                If kvp.Value = cbxRegion_3.Text Then
                    regionCode = kvp.Key
                    Exit For
                End If
            Next
            FillStationBox(regionCode, String.Empty)
        Else
            If cbxStation_3.Items.Count > 0 Then
                Dim kvp As KeyValuePair(Of String, String) = CType(cbxStation_3.SelectedItem, KeyValuePair(Of String, String))
                ' The station dictionary key is formed as key & "_" & value of the selected item.
                m_TideStation = My.GlobalVariables.DictOfTideStations(kvp.Key & "_" & kvp.Value)
                FillPositionPanel()
                If mtxtDate_3.Date.HasValue Then
                    PredictTides()
                End If
            Else
                ' An empty station list leaves nothing to plot, so the curve control is hidden.
                If m_CurveControl IsNot Nothing Then
                    m_CurveControl.Visible = False
                End If
            End If
        End If
        ' An open map is zoomed again after a region or station change.
        If m_WebViewForm.Visible Then m_WebViewForm.ZoomMap(8)
    End Sub

    Private Sub btnOsm_3_Click(sender As Object, e As EventArgs) Handles btnOsm_3.Click
        ' The first click opens the map and disables the button; later calls only redraw the
        ' marker and recentre.
        If Not m_WebViewForm.Visible Then
            m_WebViewForm.Show()
            m_WebViewForm.ZoomMap(8)
            btnOsm_3.Enabled = False
        End If
        With m_WebViewForm
            ' The marker is labelled with the selected station's display name and placed at
            ' m_Position.
            .DrawMarker(New Waypoint(CType(cbxStation_3.SelectedItem, KeyValuePair(Of String, String)).Value, Waypoint.TypeOfWaypoint.OtherWaypoint, m_Position, ""), 0, True)
            .CenterMap(m_Position)
        End With
    End Sub

    Private Sub btnOsm_MouseHover(sender As Object, e As EventArgs) Handles btnOsm_3.MouseHover
        m_Tooltip.Show(My.Resources.ToolTipShowOsm, CType(sender, Button), 20, 40, 5000)
    End Sub

    Private Sub btnOsm_MouseLeave(sender As Object, e As EventArgs) Handles btnOsm_3.MouseLeave
        m_Tooltip.Hide(CType(sender, Button))
    End Sub

    Private Sub rbtAll_3_CheckedChanged(sender As Object, e As EventArgs) Handles rbtPlot_3.CheckedChanged, rbtHighLow_3.CheckedChanged
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            ' The checked button leaves the tab order.
            rbt.TabStop = False
        End If
        ' rbtHighLow_3 raises CheckedChanged both when it becomes checked and when it becomes
        ' unchecked, so it triggers a new prediction in either direction; a plot-button event only
        ' resets m_CurveRegion.
        If rbt Is rbtHighLow_3 Then
            ClearResults(tabPrediction, sender)
            If mtxtDate_3.Date.HasValue Then PredictTides()
            If m_Tooltip.Active Then
                m_Tooltip.Hide(lblInfo_3)
            End If
        Else
            m_CurveRegion = Nothing
        End If
    End Sub

    Private Sub lblInfo_3_Click(sender As Object, e As EventArgs) Handles lblInfo_3.Click
        m_Tooltip.ToolTipTitle = My.Resources.ToolTipRemark
        m_Tooltip.Show(My.Resources.ToolTipPred, Me.lblInfo_3, 21, 21, 10000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub
#End Region

#Region "All pages"
    ''' <summary>
    ''' DebuggerStepThrough keeps the debugger from stepping into this override, which runs for
    ''' every window message.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        ' https://stackoverflow.com/questions/2315272/receiving-a-windows-message-when-a-window-is-shown/2327088
        ' Got fed up with the problem that, when the form was shown, its first sub-form always got the focus first.
        MyBase.DefWndProc(m)
        ' Default processing runs first, then BringMeToFront receives each message together with
        ' the form.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
#End Region

End Class
