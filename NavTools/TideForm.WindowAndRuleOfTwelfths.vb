' Holds the tide form's window handling, its Rule of Twelfths page and the input wiring for the
' second page. OnLoad wires the controls of all pages, fills the combo boxes and removes the
' prediction page when its data cannot be used; OnShown then either reports the missing data or
' starts the first prediction. On the first page, btnCalc_1_Click checks one or two tide halves
' around a single high water and splits each into sixths of time and twelfths of range.
' btnGoOn_1_Click then moves the second low water into the first slot for the next half cycle.
' m_WebViewForm is recreated each time it closes, so a fresh, unshown instance is always held
' until the form itself closes.
Imports NavToolsLib

Partial Public Class TideForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cumulative twelfths of the range reached after the first five sixths of the duration. For
    ''' example, a range of 2.4 m gives steps of 0.2 m, so after the third sixth the height is 6 ×
    ''' 0.2 = 1.2 m above low water. There are only five entries, so the label loop in
    ''' btnCalc_1_Click must not index past 4.
    ''' </summary>
    Private m_TidalFactor As Double() = {1.0, 3.0, 6.0, 9.0, 11.0}
    Private m_Tooltip As New System.Windows.Forms.ToolTip()
    ''' <summary>
    ''' Region codes mapped to display text, with "all" first. cbxRegion_3 is filled from Values in
    ''' the same enumeration order as Keys, so a combo index and a key position match.
    ''' </summary>
    Private m_DictOfRegions As New Dictionary(Of String, String) From {
        {"all", My.Resources.AllRegions},
        {"ANA", My.Resources.Tides_ANA},
        {"ASA", My.Resources.Tides_ASA},
        {"AEU", My.Resources.Tides_AEU},
        {"AAF", My.Resources.Tides_AAF},
        {"AIS", My.Resources.Tides_AIS},
        {"PNA", My.Resources.Tides_PNA},
        {"PCA", My.Resources.Tides_PCA},
        {"PSA", My.Resources.Tides_PSA},
        {"PAS", My.Resources.Tides_PAS},
        {"PAO", My.Resources.Tides_PAO},
        {"IOC", My.Resources.Tides_IOC},
        {"GOM", My.Resources.Tides_GOM},
        {"CAR", My.Resources.Tides_CAR},
        {"MED", My.Resources.Tides_MED},
        {"GIA", My.Resources.Tides_GIA},
        {"ANT", My.Resources.Tides_ANT}
    }
    Private m_Position As New Position()
    Private m_ResManager As System.Resources.ResourceManager = My.Resources.ResourceManager
    Private m_IsFirstCall As Boolean = True
    Private m_ActualLunarPhasesYear As Integer = -1

    Private WithEvents m_WebViewForm As WebViewForm

    Public Sub New()
        InitializeComponent()

        ' The map window is created unshown as an MDI child of the main form. Every later instance
        ' is made the same way by WebViewFormClosedHandler.
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        lblLWText_1.Visible = False
        lblHWText_1.Visible = False
        lblInfo_1.Visible = False
        btnGoOn_1.Enabled = False

        CreateBackgroundPicture()

        'Page Args2
        btnGoOn_2.Enabled = False
        ' Each combo gets 13 entries, from 00 to 12 whole hours, using the culture's time
        ' separator.
        btnRuleOfTwelfth_2.Visible = False

        Dim c = grpStandardPort_2.Controls.OfType(Of TextBoxBase) _
        .Concat(grpTimeDifferences_2.Controls.OfType(Of TextBoxBase)) _
        .Concat(grpHeightDifferences_2.Controls.OfType(Of TextBoxBase)) _
        .Concat(grpSecondaryPort_2.Controls.OfType(Of TextBoxBase))
        For Each z In c
            AddHandler z.Enter, AddressOf All_2_TBEnter
            AddHandler z.KeyUp, AddressOf All_2_KeyUp
            AddHandler z.MouseWheel, AddressOf All_2_MouseWheel
        Next

        Dim Coll As IEnumerable(Of ComboBox) = grpTimeDifferences_2.Controls.OfType(Of ccComboBox)

        For i = 0 To 12
            For Each Cbx In Coll
                Cbx.Items.Add(i.ToString("00") & CultureManager.TimeSeparator & "00")
            Next
        Next

        For Each CBx In Coll
            ' The handlers are attached only after index 0 is set, so this first selection does
            ' not call ClearResults.
            CBx.SelectedIndex = 0
            AddHandler CBx.SelectedIndexChanged, AddressOf All_2_CbxSelectedIndexChanged
            AddHandler CBx.Enter, AddressOf All_2_CbxEnter
        Next

        ' These are tab stops in pixels for the columns of the time and height result boxes.
        rtxtTime_2.SelectionTabs = {65, 185}
        rtxtHeight_2.SelectionTabs = {65, 185}

        m_EnumerationOfTBTimeDiffRow_2 = grpTimeDifferences_2.Controls.OfType(Of ccTimeSpanBox)
        ' The height-difference boxes are split into two rows by TabIndex: 0–3 form the first row
        ' and 4 and up form the second. These LINQ queries are deferred, so they are evaluated
        ' again each time they are enumerated.
        m_EnumerationOfTBHeightDiffRow_1 = grpHeightDifferences_2.Controls.OfType(Of ccNumBox).Where(Function(TB) TB.TabIndex < 4)
        m_EnumerationOfTBHeightDiffRow_2 = grpHeightDifferences_2.Controls.OfType(Of ccNumBox).Where(Function(TB) TB.TabIndex > 3)
        m_EnumerationOfControls_ATT = tabATT.Controls.OfType(Of Button)
        m_EnumerationOfControls_ATT = m_EnumerationOfControls_ATT.Concat(grpSecondaryPort_2.Controls.OfType(Of Button))
        m_EnumerationOfControls_ATT = m_EnumerationOfControls_ATT.Concat(grpStandardPort_2.Controls.OfType(Of TextBoxBase))
        m_EnumerationOfControls_ATT = m_EnumerationOfControls_ATT.Concat(grpTimeDifferences_2.Controls.OfType(Of ComboBox))
        m_EnumerationOfControls_ATT = m_EnumerationOfControls_ATT.Concat(m_EnumerationOfTBTimeDiffRow_2) _
                                                                 .Concat(m_EnumerationOfTBHeightDiffRow_1) _
                                                                 .Concat(m_EnumerationOfTBHeightDiffRow_2) _
                                                                 .Concat(grpSecondaryPort_2.Controls.OfType(Of ccNumBox))
        'Page Args3
        If Now.Date < #2000-01-01# OrElse Now.Date > #2030-12-31# Then
            ' The prediction page is dropped outside 2000–2030, the same bounds given to
            ' mtxtDate_3 in OnShown, and also when no tide stations were loaded.
            TabControl.TabPages.Remove(tabPrediction)

        ElseIf My.GlobalVariables.DictOfTideStations.Count = 0 Then
            TabControl.TabPages.Remove(tabPrediction)
        End If

        ' The page count is the test for whether tabPrediction survived the removals above.
        ' OnShown uses the matching test Count = 2.
        If TabControl.TabPages.Count > 2 Then

            With cbxRegion_3
                .BeginUpdate()
                .Items.AddRange(m_DictOfRegions.Values.ToArray)
                .Sorted = False
                .SelectedIndex = 0
                .EndUpdate()
            End With

            ' This defaults to the key of item 0, "all", which is the item just selected.
            Dim Keystring As String = m_DictOfRegions.Keys(0)
            Dim Region As String = String.Empty

            ' The saved value is written by OnFormClosing as key, space, name. Characters 0–2 are
            ' looked up as a region key and the text from index 4 onward is passed on, so the
            ' character at index 3 is skipped. Requiring a length above 7 keeps both Substring
            ' calls in range.
            If Not String.IsNullOrWhiteSpace(My.GlobalVariables.Settings.TideStation) AndAlso
                My.GlobalVariables.Settings.TideStation.Length > 7 Then

                Dim Station As String = String.Empty
                Try
                    ' An unknown code leaves Station empty, so the defaults stay in place.
                    Station = m_DictOfRegions.Item(My.GlobalVariables.Settings.TideStation.Substring(0, 3))
                Catch ex As KeyNotFoundException
                End Try

                If Not String.IsNullOrEmpty(Station) Then
                    Dim i As Integer = cbxRegion_3.FindStringExact(Station)

                    ' Index 0 is "all", which is already selected, so only a later region changes
                    ' the selection and the key.
                    If i > 0 Then
                        cbxRegion_3.SelectedIndex = i
                        Keystring = My.GlobalVariables.Settings.TideStation.Substring(0, 3)
                    End If

                    ' The text after the separator is passed on even when the region index was 0.
                    Region = My.GlobalVariables.Settings.TideStation.Substring(4)
                End If
            End If
            FillStationBox(Keystring, Region)

            rbtHighLow_3.TabStop = False

            ' A hidden control is laid exactly over TableLayoutPanel_3 to draw the curve.
            ' BringToFront keeps it above the table when it is made visible.
            m_CurveControl = New Control() With {.Location = TableLayoutPanel_3.Location,
                                                 .Height = TableLayoutPanel_3.ClientSize.Height,
                                                 .Width = TableLayoutPanel_3.ClientSize.Width,
                                                 .Cursor = Cursors.Default,
                                                 .Visible = False
                                            }
            AddHandler m_CurveControl.Paint, AddressOf PanelPaintHandler
            AddHandler m_CurveControl.MouseMove, AddressOf CurveControlMouseMoveHandler
            AddHandler m_CurveControl.EnabledChanged, AddressOf CurveControlEnabledChanged
            tabPrediction.Controls.Add(m_CurveControl)
            m_CurveControl.BringToFront()

            m_EnumerationOfLbl_3 = TableLayoutPanel_3.Controls.OfType(Of ccLabelTide) _
                .OrderBy(Of Integer)(Function(l) l.TabIndex)

            m_EnumerationOfRtxt_3 = TableLayoutPanel_3.Controls.OfType(Of RichTextBox) _
                .OrderBy(Of Integer)(Function(l) l.TabIndex)

        End If

        'Page Info
        'No controls

        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        If TabControl.TabPages.Count = 2 Then

            ' Only two pages means the prediction page was removed in OnLoad, so a notice is shown
            ' instead of a prediction.
            With New InfoForm(AppMainForm, Nothing, "NavTools", My.Resources.HarConsFileMissing, True,
                                InfoForm.IconType.InfoIcon)
                .Show()
            End With

        Else
            With mtxtDate_3
                ' The bounds are set before Date so that today's date is checked against them.
                .MinValue = #2000-01-01#
                .MaxValue = #2030-12-31#
                .Date = Now.Date
            End With
            PredictTides()
        End If

    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        If WindowState = FormWindowState.Minimized Then
            ' Closing it fires WebViewFormClosedHandler, which swaps in a new hidden instance.
            If m_WebViewForm?.Visible Then m_WebViewForm.Close()
        End If
    End Sub

    Private Sub tabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl.SelectedIndexChanged

        If m_Tooltip.Active Then
            m_Tooltip.Hide(Me.lblInfo_1)
            m_Tooltip.Hide(Me.lblInfo_3)
        End If

        ' When the tab changes, focus moves to the first empty box on the new page.
        SelectFirstEmptyTB(TabControl.SelectedTab)

    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        ' This Close raises FormClosed on the map window, and WebViewFormClosedHandler replaces
        ' m_WebViewForm; OnFormClosed then disposes the replacement.
        m_WebViewForm.Close()

        If TabControl.Contains(tabPrediction) Then
            If cbxStation_3.Enabled Then
                ' The station combo holds key/value pairs. Its key and name are saved with a space
                ' between them, which is the format OnLoad parses.
                Dim TideStation As KeyValuePair(Of String, String) = cbxStation_3.SelectedItem
                My.GlobalVariables.Settings.TideStation = TideStation.Key & " " & TideStation.Value
                My.GlobalVariables.Settings.Save()
            End If
        End If

    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub

    Private Sub WebViewFormClosedHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' The handler is detached from the closing instance so it can be attached to the new one.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        btnOsm_3.Enabled = True
    End Sub

    'Page Args1
    Private Sub All_1_KeyUp(ByVal sender As System.Object, ByVal e As KeyEventArgs) _
        Handles mtxtLWT1_1.KeyUp, mtxtLWH1_1.KeyUp, mtxtHWT_1.KeyUp, mtxtHWH_1.KeyUp, mtxtLWT2_1.KeyUp, mtxtLWH2_1.KeyUp

        ClearResults(tabRuleOfTwelfths, sender)

    End Sub

    Private Sub All_1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles mtxtLWT1_1.MouseWheel, mtxtLWH1_1.MouseWheel, mtxtHWT_1.MouseWheel, mtxtHWH_1.MouseWheel, mtxtLWT2_1.MouseWheel, mtxtLWH2_1.MouseWheel

        ClearResults(tabRuleOfTwelfths, sender)

    End Sub

    Private Sub lblInfo_1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblInfo_1.Click

        m_Tooltip.ToolTipTitle = My.Resources.ToolTipRemark
        ' The tooltip is placed 21 px right of and below the label's corner.
        m_Tooltip.Show(My.Resources.ToolTipRoT, lblInfo_1, 21, 21, 7000)    'Tooltip for 7 sec
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)

    End Sub

    Friend Sub btnCalc_1_Click(ByVal sender As System.Object, ByVal e As EventArgs) _
        Handles btnCalc_1.Click

        ' Each half is usable only when its own time and height and both high-water fields have no
        ' input error.
        Dim LW1 As Boolean = Not (mtxtLWT1_1.IsInputError Or mtxtLWH1_1.IsInputError Or
                                  mtxtHWT_1.IsInputError Or mtxtHWH_1.IsInputError)
        Dim LW2 As Boolean = Not (mtxtLWT2_1.IsInputError Or mtxtLWH2_1.IsInputError Or
                                  mtxtHWT_1.IsInputError Or mtxtHWH_1.IsInputError)

        'Test if both LW are empty/have input errors OrElse 
        'if one of the LW is not completed and the other is empty/have input error
        If Not (LW1 Or LW2) Or
            (LW1 And Not LW2 And Not (mtxtLWT2_1.IsInputError And mtxtLWH2_1.IsInputError)) Or
            (Not LW1 And LW2 And Not (mtxtLWT1_1.IsInputError And mtxtLWH1_1.IsInputError)) Then

            SelectFirstEmptyTB(tabRuleOfTwelfths)
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)   'Source: Media Files
            Exit Sub
        End If

        Dim LWT1, LWT2 As TimeSpan
        Dim LWH1, LWH2 As Double
        If LW1 Then
            LWT1 = mtxtLWT1_1.TimeSpan.Value
            LWH1 = mtxtLWH1_1.Number.Value
        End If
        Dim HWH As Double = mtxtHWH_1.Number.Value
        Dim HWT As TimeSpan = mtxtHWT_1.TimeSpan.Value
        If LW2 Then
            LWT2 = mtxtLWT2_1.TimeSpan.Value
            LWH2 = mtxtLWH2_1.Number.Value
        End If

        ' duration and range describe the flood half (LW1 to HW); duration2 and range2 describe
        ' the ebb half (HW to LW2). An unused half keeps zero defaults, and its results are never
        ' shown.
        Dim duration As TimeSpan = HWT - LWT1
        Dim range As Double = HWH - LWH1
        Dim duration2 As TimeSpan = LWT2 - HWT
        Dim range2 As Double = HWH - LWH2

        If LW1 Then

            If duration < TimeSpan.Zero Then
                If LW2 Then

                    ' When both halves run backward in time, the input is rejected with focus on
                    ' the first low-water time.
                    If duration2 < TimeSpan.Zero Then

                        If LW1 Then 'Select Textbox
                            mtxtLWT1_1.Select()
                        Else
                            mtxtLWT2_1.Select()
                        End If

                        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                        Exit Sub
                    End If
                End If
            End If
        End If

        'Flood tide: LW before or LW after HW
        If LW1 AndAlso duration < TimeSpan.Zero Then
            ' A negative span is taken to cross midnight and is wrapped into one day. For example,
            ' LW 23:00 to HW 05:00 gives −18 h, and 24 h − 18 h = 6 h. Because of the ElseIf, only
            ' one of the two halves is ever wrapped.
            duration = TimeSpan.FromDays(1.0) - duration.Duration
            lblHWText_1.Visible = True
            If LW2 Then
                lblLWText_1.Visible = True
            End If
        ElseIf LW2 AndAlso duration2 < TimeSpan.Zero Then
            duration2 = TimeSpan.FromDays(1.0) - duration2.Duration
            lblLWText_1.Visible = True
        End If

        'Check input values: unit tests
        If LW1 Then
            ' Each half must last 2–14 hours and rise 0.5–25 m. On failure, focus goes to the
            ' high-water time or height, the fields both halves share.
            If duration.TotalHours < 2.0 OrElse duration.TotalHours > 14.0 Then
                mtxtHWT_1.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            ElseIf range < 0.5 OrElse range > 25.0 Then
                mtxtHWH_1.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
        End If
        If LW2 Then
            If duration2.TotalHours < 2.0 OrElse duration2.TotalHours > 14.0 Then
                mtxtHWT_1.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            ElseIf range2 < 0.5 OrElse range2 > 25.0 Then
                mtxtHWH_1.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Exit Sub
            End If
        End If

        'Sum Tables
        Dim hourstep As Double = duration.TotalHours / 6
        Dim heightstep As Double = range / 12
        Dim hourstep2 As Double = duration2.TotalHours / 6
        Dim heightstep2 As Double = range2 / 12

        Dim LblsTS As IEnumerable(Of ccLabel) = tabRuleOfTwelfths.Controls.OfType(Of ccLabel) _
            .Where(Function(lbl) lbl.Name.Contains("TS")) _
            .OrderBy(Function(lbl) lbl.TabIndex)
        Dim LblsTF As IEnumerable(Of ccLabel) = tabRuleOfTwelfths.Controls.OfType(Of ccLabel) _
            .Where(Function(lbl) lbl.Name.Contains("TF")) _
            .OrderBy(Function(lbl) lbl.TabIndex)

        ' The row count comes from the TS labels. The TF labels and m_TidalFactor are indexed with
        ' the same i, so their counts must be at least as large.
        For i = 0 To LblsTS.Count - 1
            If LW1 Then
                LblsTS(i).Text = mtxtLWT1_1.TimeSpan.Value.Add(TimeSpan.FromHours(hourstep * (i + 1)) _
                        ) _
                        .ToStringHoursMinutes(True) _
                    & "  " & (mtxtLWH1_1.Number.Value + heightstep * m_TidalFactor(i)).ToString("+0.0;-0.0;±0.0") _
                    & " m"
            End If
            If LW2 Then
                ' Ebb rows are counted down from high water. For example, with HW at 06:00 and 4.0
                ' m and LW2 at 12:15 and 0.4 m, each step is 1 h 2.5 min and 0.3 m. Row i = 2 is
                ' then at 09:07:30 with 4.0 − 0.3 × 6 = +2.2 m. Unlike the flood rows, the height
                ' is rounded away from zero before it is formatted.
                LblsTF(i).Text = mtxtHWT_1.TimeSpan.Value.Add(TimeSpan.FromHours(hourstep2 * (i + 1)) _
                        ) _
                        .ToStringHoursMinutes(True) _
                    & "  " & MathUtils.RoundApprox(mtxtHWH_1.Number.Value - heightstep2 * m_TidalFactor(i), 1, MidpointRounding.AwayFromZero).ToString("+0.0;-0.0;±0.0") _
                    & " m"
            End If
        Next

        'Info Label
        If LW1 Then
            lblFlood_1.Text = My.Resources.DoR _
                            & " = " & duration.ToStringHoursMinutes(False) & " h" & vbNewLine _
                            & My.Resources.RoT _
                            & MathUtils.RoundApprox(range, 1, MidpointRounding.AwayFromZero).ToString(" = 0.0 m")
        End If
        If LW2 Then

            lblEbb_1.Text = My.Resources.DoF _
                            & " = " & duration2.ToStringHoursMinutes(False) & " h" & vbNewLine _
                            & My.Resources.FoT _
                            & MathUtils.RoundApprox(range2, 1, MidpointRounding.AwayFromZero).ToString(" = 0.0 m")

            ' Go-on needs a second low water, because that value becomes the next first low water.
            btnGoOn_1.Enabled = True
        End If

        lblInfo_1.Visible = True

    End Sub

    Private Sub btnGoOn_1_Click(ByVal sender As System.Object, ByVal e As EventArgs) _
        Handles btnGoOn_1.Click

        ' The last low water starts the next half cycle; the high-water and second low-water
        ' fields are then cleared for new input.
        mtxtLWT1_1.TimeSpan = mtxtLWT2_1.TimeSpan
        mtxtLWH1_1.Number = mtxtLWH2_1.Number

        mtxtLWT2_1.TimeSpan = Nothing
        mtxtLWH2_1.Number = Nothing

        mtxtHWT_1.TimeSpan = Nothing
        mtxtHWH_1.Number = Nothing

        ClearResults(tabRuleOfTwelfths, mtxtHWT_1)
        mtxtHWT_1.Select()

    End Sub

    'Page Args2
    Private Sub All_2_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)

        ClearResults(tabATT, sender)

    End Sub

    Private Sub All_2_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)

        ClearResults(tabATT, sender)

    End Sub

    Private Sub All_2_CbxSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        ClearResults(tabATT, sender)

    End Sub

End Class
