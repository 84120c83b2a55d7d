' Supports a three-tab tide form: it clears stale results when inputs change, moves focus to the
' first input flagged as an error, draws a tide-curve background, fills the station list and
' position label, and produces predictions. FillStationBox sets m_TideStation, which
' FillPositionPanel and PredictTides then read, so a station must be chosen before predicting.
' PredictTides fills m_EnumerationOfLbl_3 and m_EnumerationOfRtxt_3 in parallel by index, and
' ClearResults empties those same collections. PredictTides also caches m_LunarPhases for one year
' at a time and rebuilds it when the shown dates leave that year.
Imports System.Drawing.Imaging
Imports System.Resources
Imports Microsoft.Web.WebView2.Core

Partial Public Class TideForm
    Inherits Form

#Region " Fields used also by language managed controls "

#End Region

    ''' <summary>
    ''' The tab is matched by Name. On the rule-of-twelfths tab, sender must be a TextBoxBase or
    ''' DirectCast throws. A box whose name contains HW clears both the TS and TF label sets, and
    ''' only direct children of the tab are searched.
    ''' </summary>
    Private Sub ClearResults(TPage As TabPage, sender As Object)

        Select Case TPage.Name
            Case tabRuleOfTwelfths.Name

                Dim txtBox = DirectCast(sender, TextBoxBase)
                If txtBox.Name.Contains("LWT1") OrElse txtBox.Name.Contains("LWH1") OrElse txtBox.Name.Contains("HW") Then

                    For Each CcLbl As ccLabel In tabRuleOfTwelfths.Controls.OfType(Of ccLabel).Where(Function(lbl) lbl.Name.Contains("TS"))
                        CcLbl.Text = String.Empty
                    Next
                End If

                If txtBox.Name.Contains("HW") OrElse txtBox.Name.Contains("LWT2") OrElse txtBox.Name.Contains("LWH2") Then

                    For Each CcLbl As ccLabel In tabRuleOfTwelfths.Controls.OfType(Of ccLabel).Where(Function(lbl) lbl.Name.Contains("TF"))
                        CcLbl.Text = String.Empty
                    Next
                End If

                ' Whichever box changed, the shared result labels are reset and the continue
                ' button is disabled until a new calculation runs.
                lblLWText_1.Visible = False
                lblHWText_1.Visible = False
                lblFlood_1.Text = String.Empty
                lblEbb_1.Text = String.Empty
                lblInfo_1.Visible = False

                btnGoOn_1.Enabled = False

            Case tabATT.Name
                lblLWTSecP1_2.Text = String.Empty
                lblHWTSecP_2.Text = String.Empty
                lblLWTSecP2_2.Text = String.Empty
                lblLWHSecP1_2.Text = String.Empty
                lblHWHSecP_2.Text = String.Empty
                lblLWHSecP2_2.Text = String.Empty

                rtxtTime_2.Clear()
                rtxtHeight_2.Clear()
                btnGoOn_2.Enabled = False

                btnRuleOfTwelfth_2.Visible = False

            Case tabPrediction.Name
                ' The curve control and both collections may not exist yet, so each is checked for
                ' Nothing before use.
                If m_CurveControl IsNot Nothing Then
                    m_CurveControl.Visible = False
                End If
                lblInfo_3.Visible = False

                If m_EnumerationOfLbl_3 IsNot Nothing Then
                    For Each CcLbl As ccLabelTide In m_EnumerationOfLbl_3
                        CcLbl.Text = String.Empty
                        ' -1 is the same no-phase value that PredictTides assigns when a day has
                        ' no lunar phase.
                        CcLbl.LunarPhaseType = -1
                    Next
                End If

                If m_EnumerationOfRtxt_3 IsNot Nothing Then
                    For Each rtxt As RichTextBox In m_EnumerationOfRtxt_3
                        rtxt.Clear()
                    Next
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Despite the name, this picks the first box whose IsInputError property is True, not an empty
    ''' one. The property is read by late binding, so every TextBoxBase searched must expose it or
    ''' CallByName fails at run time.
    ''' </summary>
    Private Sub SelectFirstEmptyTB(TPage As TabPage)

        ' Catch the next empty ComboBox or TexBox in the active panel
        Dim EnumerationOfGrp = TPage.Controls.OfType(Of GroupBox).OrderBy(Function(grp) grp.TabIndex)
        Dim EnumerationOfTB As IEnumerable(Of TextBoxBase) = Nothing

        If EnumerationOfGrp.Any Then
            ' MM1 Group (Ddl & MTB)
            ' MM2 Group (Ddl & MTB)
            For Each grp As GroupBox In EnumerationOfGrp
                ' The first group seeds the sequence and later groups are concatenated onto it.
                ' Focus order is therefore group TabIndex first, then box TabIndex within each
                ' group.
                If EnumerationOfTB Is Nothing Then
                    EnumerationOfTB = grp.Controls.OfType(Of TextBoxBase).Where(Function(tbb) CBool(CallByName(tbb, "IsInputError", CallType.Get))).OrderBy(Function(tbb) tbb.TabIndex)
                Else
                    EnumerationOfTB = EnumerationOfTB.Concat(grp.Controls.OfType(Of TextBoxBase).Where(Function(tbb) CBool(CallByName(tbb, "IsInputError", CallType.Get))).OrderBy(Function(tbb) tbb.TabIndex))
                End If
            Next
        Else
            ' On a page without group boxes, the page's own text boxes are searched instead.
            EnumerationOfTB = TPage.Controls.OfType(Of TextBoxBase).Where(Function(tb) CBool(CallByName(tb, "IsInputError", CallType.Get))).OrderBy(Function(tb) tb.TabIndex)
        End If

        If EnumerationOfTB.Any Then
            EnumerationOfTB.First.Select()
        Else
            ' When no box is in error, the prediction tab focuses the region list. Other tabs
            ' focus their first enabled button by TabIndex, and focus is left unchanged if there
            ' is none.
            If TPage Is tabPrediction Then
                cbxRegion_3.Select()
            Else
                Dim EnumerationOfBth = TPage.Controls.OfType(Of Button).Where(Function(btn) btn.Enabled).OrderBy(Function(btn) btn.TabIndex)
                If EnumerationOfBth.Any Then EnumerationOfBth.First.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The bitmap spans the tab's width and reaches down to the bottom of mtxtLWH1_1.
    ''' </summary>
    Private Sub CreateBackgroundPicture()
        Dim i As Integer
        Dim WidthOfPicture = tabRuleOfTwelfths.ClientSize.Width
        Dim HeightOfPicture = mtxtLWH1_1.Location.Y + mtxtLWH1_1.Height
        Dim BG As New Bitmap(WidthOfPicture, HeightOfPicture)
        Using G As Graphics = Graphics.FromImage(BG)
            G.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim XCenter = WidthOfPicture / 2.0F
            Dim YBottom = HeightOfPicture * 0.5F
            Dim Height As Single = HeightOfPicture * 0.45F

            Dim CurvePoints(24) As PointF

            ' There are 25 points, for a from -12 to 12. With a width of 500, XCenter is 250, so x
            ' runs from 10 at a=-12 to 490 at a=12. The y value uses cos(a·π/10), which puts the
            ' peak at 0.05 of the height when a=0 and the troughs at 0.95 of the height when
            ' a=±10.
            For a = -12 To 12
                CurvePoints(i) = New PointF(a / 10.0F * XCenter * 0.8F + XCenter, YBottom - Height * CSng(Math.Cos(a / 10 * Math.PI)))
                i += 1
            Next
            Using Pen As New Pen(Color.DimGray, 1.75F)
                G.DrawCurve(Pen, CurvePoints)
            End Using
        End Using
        tabRuleOfTwelfths.BackgroundImage = BG
    End Sub

    ''' <summary>
    ''' Accepts three types of calls : <br/>  
    ''' 1 > FillBox with no selected Region nor Station (empty strings). In this case, the first (skipping regions subsets) Region and station in the list are selected. <br/>  
    ''' 2 > FillBox filtered and positionned on <paramref name="SelectedRegion"/>.
    ''' 3 > FillBox filtered on <paramref name="SelectedRegion"/> and positionned on <paramref name="SelectedStation"/>.
    ''' </summary>
    ''' <param name="SelectedRegion">The first 3 characters of the selected region from the comboBox if neither Region nor Station has previously been selected.</param>
    Private Sub FillStationBox(SelectedRegion As String, SelectedStation As String)

        cbxStation_3.BeginUpdate()
        cbxStation_3.Items.Clear()

        For StationIndex = 0 To My.GlobalVariables.DictOfTideStations.Count - 1
            Dim CurrentRegion = My.GlobalVariables.DictOfTideStations.Keys(StationIndex).Substring(0, 3)

            ' The first region entry acts as "all regions": when it is selected, every station is
            ' listed, and otherwise only stations whose code matches SelectedRegion are listed.
            If SelectedRegion <> m_DictOfRegions.Keys(0) Then
                If SelectedRegion = CurrentRegion Then
                    cbxStation_3.Items.Add(New KeyValuePair(Of String, String)(CurrentRegion, (My.GlobalVariables.DictOfTideStations.Keys(StationIndex).Substring(4))))
                End If
            Else
                cbxStation_3.Items.Add(New KeyValuePair(Of String, String)(CurrentRegion, My.GlobalVariables.DictOfTideStations.Keys(StationIndex).Substring(4)))
            End If
        Next

        With cbxStation_3
            .DisplayMember = "Value"
            .ValueMember = "Key"
            ' Sorting follows the displayed station name because DisplayMember is Value.
            .Sorted = True
            .EndUpdate()
            ' The box is enabled only when at least one station matched.
            .Enabled = (.Items.Count > 0)
        End With

        If cbxStation_3.Enabled Then
            Dim KvP As New KeyValuePair(Of String, String)(SelectedRegion, SelectedStation)
            ' The match needs both region and station to be equal. An empty or unknown station
            ' therefore falls back to the first sorted item.
            Dim IdxOfSelected = cbxStation_3.Items.IndexOf(KvP)  ' returns -1 if search fails
            If IdxOfSelected = -1 Then IdxOfSelected = 0  ' -1 => 0
            cbxStation_3.SelectedIndex = IdxOfSelected
            KvP = CType(cbxStation_3.SelectedItem, KeyValuePair(Of String, String))
            ' Rebuilding the key as region_station sets m_TideStation, which FillPositionPanel and
            ' PredictTides depend on.
            m_TideStation = My.GlobalVariables.DictOfTideStations(KvP.Key + "_" + KvP.Value)
            FillPositionPanel()
            btnOsm_3.Enabled = True
        Else
            lblPosition_3.Text = String.Empty
            btnOsm_3.Enabled = False
        End If

    End Sub

    Private Sub FillPositionPanel()

        m_Position.Lat = m_TideStation.Lat / Rho
        m_Position.Lon = m_TideStation.Lon / Rho
        lblPosition_3.Text = m_Position.LatStr + " | " + m_Position.LonStr
    End Sub

    Private Sub PredictTides()

        ' The first call only clears the flag and returns, so nothing is predicted until a later
        ' call.
        If m_IsFirstCall Then
            m_IsFirstCall = False
            Exit Sub
        End If

        If mtxtDate_3.IsInputError Then
            mtxtDate_3.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If

        If cbxStation_3.Enabled Then
            Dim CurrentDate As Date = mtxtDate_3.Date.Value
            ' The zone is one hour per 15° of longitude, rounded away from zero: 22.5 gives +2 and
            ' -7.5 gives -1.
            Dim ZoneOffset = CInt(MathUtils.RoundApprox(m_TideStation.Lon / 15, MidpointRounding.AwayFromZero))
            Dim NextTide As Date

            ' Lunar phases are rebuilt only when the year changes.
            If CurrentDate.Year <> m_ActualLunarPhasesYear Then
                m_ActualLunarPhasesYear = CurrentDate.Year
                m_LunarPhases = New LunarPhases(m_ActualLunarPhasesYear)
            End If
            lblMoonSymbol_3.LunarPhaseType = -1

            If rbtHighLow_3.Checked Then
                ' The request starts one day before the shown date and passes one more than the
                ' number of day boxes, so the neighbouring extremes are available for the pairing
                ' below.
                Dim ListOfTides = m_TideStation.HighAndLowWaters(CurrentDate.AddDays(-1), m_EnumerationOfRtxt_3.Count + 1, ZoneOffset)
                ' Only tides of type 0 or LW are kept.
                ListOfTides.RemoveAll(Function(t) t.TypeOfTide <> 0 AndAlso Not t.TypeOfTide = Tide.TypeOfExtreme.LW)

                Dim SelectedTides As New List(Of Tide)
                Dim MaxHeight = Math.Abs(ListOfTides.Max(Function(item) item.Height))
                ' An earlier tide is kept when it differs from the next by more than 20% of the
                ' absolute maximum height. Otherwise r is advanced, which skips the next tide too.
                ' For example, heights 4.0, 0.5, 4.1, 4.0 give a threshold of 0.82: 4.0 and 0.5
                ' are kept, while 4.1 and its near-equal successor are both dropped.
                For r = 1 To ListOfTides.Count - 1
                    If Math.Abs(ListOfTides(r - 1).Height - ListOfTides(r).Height) > MaxHeight * 0.2 Then
                        SelectedTides.Add(ListOfTides(r - 1))
                    Else
                        r += 1
                    End If
                Next

                ' The last tide is never checked as r-1, so it is added here if its height,
                ' rounded to one decimal, differs from the previous one. LastIdx-1 is valid
                ' because a non-empty selection implies at least two tides.
                If SelectedTides.Count > 0 Then
                    Dim LastIdx = ListOfTides.Count - 1
                    If MathUtils.RoundApprox(ListOfTides(LastIdx).Height, 1, MidpointRounding.AwayFromZero) <> MathUtils.RoundApprox(ListOfTides(LastIdx - 1).Height, 1, MidpointRounding.AwayFromZero) Then
                        SelectedTides.Add(ListOfTides(LastIdx))
                    End If
                End If

                ' Each delay is measured against the current zone time rounded to the minute. The
                ' first positive delay marks the next tide; if none is positive, NextTide stays at
                ' its default and no line is highlighted.
                Dim Delays(SelectedTides.Count - 1) As Long
                Dim ZoneTimeNow = Date.UtcNow.AddHours(ZoneOffset)
                For y = 0 To Delays.Length - 1
                    Delays(y) = SelectedTides(y).DateAndTime.Ticks - DateTimeExtensions.RoundDateTime(ZoneTimeNow, RoundToOption.Minute).Ticks
                Next
                For y = 0 To Delays.Length - 1
                    If Delays(y) > 0 Then
                        NextTide = SelectedTides(y).DateAndTime
                        Exit For
                    End If
                Next

                For DayIdx = 0 To m_EnumerationOfRtxt_3.Count - 1
                    Dim TidesOfDay = SelectedTides.FindAll(Function(t) t.DateAndTime.Date = CurrentDate.Date)
                    m_EnumerationOfLbl_3(DayIdx).Text = CurrentDate.ToString("ddd " & CultureManager.ShortDatePattern)
                    Dim Phase = m_LunarPhases.ListOfPhase.Find(Function(lp) lp.DateAndTime.Date = CurrentDate.Date)
                    If Phase IsNot Nothing Then
                        m_EnumerationOfLbl_3(DayIdx).LunarPhaseType = CInt(Phase.Type)
                    Else
                        m_EnumerationOfLbl_3(DayIdx).LunarPhaseType = -1
                    End If

                    With m_EnumerationOfRtxt_3(DayIdx)
                        .AcceptsTab = True
                        Dim TextColor As Color
                        Dim TextFont As Font
                        Dim Offset As Integer
                        For k = 0 To TidesOfDay.Count - 1
                            ' Enabled here is the form's property. The next tide is drawn blue and
                            ' bold, with tab stops moved left to offset the wider bold text.
                            If Enabled Then
                                If TidesOfDay(k).DateAndTime = NextTide Then
                                    TextColor = Color.Blue
                                    TextFont = New Font(.Font, FontStyle.Bold)
                                    Offset = 1
                                Else
                                    TextColor = .ForeColor
                                    TextFont = .Font
                                    Offset = 0
                                End If
                            Else
                                TextColor = SystemColors.GrayText
                                TextFont = .Font
                                Offset = 0
                            End If
                            .AppendSelection(TidesOfDay(k).ToTabbedString() & vbCrLf, TextColor, TextFont)
                            ' Tab stops depend on the height rounded to one decimal: 10 or more
                            ' uses 94 for the third stop, a negative height uses 96, and any other
                            ' uses 97.
                            If MathUtils.RoundApprox(TidesOfDay(k).Height, 1, MidpointRounding.AwayFromZero) >= 10 Then
                                .SelectionTabs = {35 - Offset, 64 - 2 * Offset, 94 - Offset}
                            ElseIf MathUtils.RoundApprox(TidesOfDay(k).Height, 1, MidpointRounding.AwayFromZero) < 0 Then
                                .SelectionTabs = {35 - Offset, 64 - 2 * Offset, 96 - Offset}
                            Else
                                .SelectionTabs = {35 - Offset, 64 - 2 * Offset, 97 - Offset}
                            End If
                        Next
                    End With
                    CurrentDate = CurrentDate.AddDays(1)
                    ' When the days cross into a new year, the phases are reloaded so the January
                    ' dates can still find their phase.
                    If CurrentDate.Year > m_LunarPhases.Year Then
                        m_ActualLunarPhasesYear = CurrentDate.Year
                        m_LunarPhases = New LunarPhases(m_ActualLunarPhasesYear)
                    End If
                Next

                ' The offset format gives "+2", "-1" or "±0", which replaces "#" in the resource
                ' text. The datum name is looked up under the key "Tides_" plus the datum.
                lblRemarks_3.Text = My.Resources.AnyTimeZT.Replace("#", ZoneOffset.ToString("+0;-0;±0")) & "       " & My.Resources.TidalDatum & m_ResManager.GetString("Tides_" & m_TideStation.Datum) & "       " & My.Resources.DataSource & m_TideStation.Source
                lblInfo_3.Location = New Point(lblRemarks_3.Right - lblInfo_3.Width * 2, lblInfo_3.Location.Y)
            Else
                ' Curve mode sets the moon symbol for the single chosen date, stores a height
                ' series from 3 hours before to 27 hours after it, and invalidates the curve
                ' control so it repaints.
                Dim Phase = m_LunarPhases.ListOfPhase.Find(Function(lp) lp.DateAndTime.Date = CurrentDate.Date)
                If Phase IsNot Nothing Then
                    lblMoonSymbol_3.LunarPhaseType = CInt(Phase.Type)
                End If
                m_HeightsOfTide = m_TideStation.HeightOfTideSeries(CurrentDate.AddHours(-3), CurrentDate.AddHours(27), 10, ZoneOffset)
                m_CurveControl.Visible = True
                m_CurveControl.Invalidate()
                lblInfo_3.Location = New Point(m_CurveControl.Right \ 2 - lblInfo_3.Width, lblInfo_3.Location.Y)
                lblInfo_3.BringToFront()
            End If
            lblInfo_3.Visible = True
            ' If the map window is open, the map button handler is rerun to refresh it. A null
            ' window yields Nothing, which If treats as False.
            If m_WebViewForm?.Visible Then
                btnOsm_3_Click(btnOsm_3, New EventArgs())
            End If
        End If

    End Sub

End Class
