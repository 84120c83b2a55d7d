''' <summary>
''' Collects own course and speed plus up to three timed bearing and distance observations for a
''' variable number of radar targets, checks them, and shows relative-motion results for each target
''' in a matching result panel. Observation and result group boxes are kept in two parallel lists
''' whose indexes line up. Extra targets are added by cloning the designer template groups and
''' widening the form. CheckInput fills the per-target time, bearing and distance arrays and the
''' own-ship data, CalcTargets builds RadarTarget objects from them and writes formatted text, and a
''' result group's Tag marks that it holds a usable result. Any edit clears the results, and an open
''' plot form receives the target list.
''' </summary>
Public Class RadarForm
    ''' <summary>
    ''' Horizontal gap in pixels between neighbouring observation or result groups. It is used both
    ''' to place cloned groups and to grow or shrink the form, so both must use the same value.
    ''' </summary>
    Private Const m_GroupDistance As Integer = 6
    ''' <summary>
    ''' Upper limit for the number of observation groups, computed in OnLoad. btnAdd_Click and
    ''' ObsRemove compare the list count against it to switch the Add button on and off.
    ''' </summary>
    Private m_MaxCountObs As Integer

    ''' <summary>
    ''' Observation groups in target order. Index 0 is the designer's grpBeob and every later entry
    ''' is a clone made by ObsAdd. Index i must always match index i of m_ListOfGroupBoxRes, because
    ''' ClearResults and CalcTargets address result panels by the same index.
    ''' </summary>
    Private ReadOnly m_ListOfGroupBoxObs As New List(Of ccGroupBox)
    Private ReadOnly m_ListOfGroupBoxRes As New List(Of ccGroupBox)
    ''' <summary>
    ''' Own-ship input boxes whose TabStop is switched as a block by the tab-column logic in
    ''' All_MTB_Enter and All_Own_Click.
    ''' </summary>
    Private ReadOnly m_ListOfOwnControl As New List(Of Control)
    ''' <summary>
    ''' Buttons whose TabIndex is shifted by one on each add or remove, so they stay after the last
    ''' observation group in tab order.
    ''' </summary>
    Private ReadOnly m_ListOfButton As New List(Of Button)

    ''' <summary>
    ''' Target count taken by CheckInput from the group list. It sizes the per-target arrays and
    ''' bounds the loop in CalcTargets.
    ''' </summary>
    Private m_NoTargets As Integer

    Private ReadOnly m_OwnShipData As New OwnShipData
    Private ReadOnly m_ListOfRadarTargets As New List(Of RadarTarget)

    ''' <summary>
    ''' Jagged per-target arrays. The outer index is the target and the inner index is a
    ''' measurement, with valid measurements packed to the front. Only the first m_NoObsTarget(i)
    ''' entries of a target are filled.
    ''' </summary>
    Private m_ObsTime()() As TimeSpan
    Private m_Bearing()() As Double
    Private m_Distance()() As Double
    Private m_NoObsTarget() As Integer
    ''' <summary>
    ''' Set when a group is removed. OnEnabledChanged uses it to run one recalculation and then
    ''' resets it.
    ''' </summary>
    Private m_IsRemove As Boolean = False

    ''' <summary>
    ''' Indexed directly by the numeric RadarTarget.ErrorCode of a target, so the order must follow
    ''' that enum. The first three slots are empty strings.
    ''' </summary>
    Public ErrorMessage As String() = {"", "", "",
                                       My.Resources.Follower,
                                       My.Resources.ErrorNotStraightLine,
                                       My.Resources.ErrorNotCoherent,
                                       My.Resources.ErrorNoConstSpeed,
                                       My.Resources.HistCPA}
#Region "Form Create/Destroy"
    Private m_RadarPlotForm As RadarPlotForm
    Private m_RadarPlotFormLoaded As Boolean

    ''' <summary>
    ''' While the plot form is open, the Plot button stays disabled, and results are pushed to the
    ''' plot form or cleared on it directly.
    ''' </summary>
    Public WriteOnly Property RadarPlotFormLoaded As Boolean
        Set
            m_RadarPlotFormLoaded = Value
            btnPlot.Enabled = Not Value
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Nothing can be removed, plotted or continued until a group is added or a calculation
        ' succeeds.
        btnRemove.Enabled = False
        btnPlot.Enabled = False
        btnGoOn.Enabled = False
        lblInfo.Visible = False

        rbtHeadUp.TabStop = False

        m_ListOfGroupBoxObs.Add(grpBeob)
        m_ListOfGroupBoxRes.Add(grpResults)

        m_ListOfOwnControl.AddRange(New Control() {mtxtKursA, mtxtFahrtA})
        m_ListOfButton.AddRange(New Button() {btnAdd, btnRemove, btnCalc, btnPlot, btnGoOn})

        ' Counts how many group widths (plus gap) fit into the free screen width beside the form,
        ' plus the group already present. For example, a working width of 1920, a form width of
        ' 700 and a group width of 200 give 1220 \ 206 = 5, then +1 = 6.
        m_MaxCountObs = ((Screen.FromControl(AppMainForm).WorkingArea.Width - Width) \ (grpBeob.Width + m_GroupDistance)) + 1
        ' If not even one group fits, the rest of the setup (mode, unit texts, default times) is
        ' skipped.
        If m_MaxCountObs < 1 Then Exit Sub
        If m_MaxCountObs > 26 Then
            m_MaxCountObs = 26
        End If
        m_OwnShipData.RadarMode = RadarTarget.Mode.HeadUp

        mtxtFahrtA.UnitText = My.Resources.kn

        mtxtA1.UnitText = My.Resources.NM
        mtxtA2.UnitText = My.Resources.NM
        mtxtA3.UnitText = My.Resources.NM

        ' Default observation times are 0, 6 and 12 minutes. mtxtZ12_Validated keeps the same
        ' 6-minute spacing when Z1 is edited.
        mtxtZ1.TimeSpan = TimeSpan.FromMinutes(0)
        mtxtZ2.TimeSpan = TimeSpan.FromMinutes(6)
        mtxtZ3.TimeSpan = TimeSpan.FromMinutes(12)

        ' Offsets the form 12 pixels right and down from its start position.
        Location = New Point(Location.X + 12, Location.Y + 12)

        mtxtKursA.Select()
    End Sub


#End Region
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Runs a pending recalculation once after a removal, then resets the flag so later Enabled
        ' changes do nothing.
        If m_IsRemove Then
            btnCalc.PerformClick()
            m_IsRemove = False
        End If
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If m_RadarPlotFormLoaded Then
            ' The plot form is hidden while this form is minimized and shown again otherwise.
            m_RadarPlotForm.Visible = (Not WindowState = FormWindowState.Minimized)
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If m_RadarPlotFormLoaded Then
            ' Closing this form also closes an open plot form.
            m_RadarPlotForm.Close()
        End If
    End Sub
#Region "Eigenes Schiff"

    Private Sub rbt_CheckedChanged(sender As Object, e As EventArgs) Handles rbtHeadUp.CheckedChanged, rbtNorthUp.CheckedChanged
        Dim rbt As RadioButton = CType(sender, RadioButton)
        ' CheckedChanged fires for both radio buttons when the choice moves; only the newly
        ' checked one is processed.
        If String.IsNullOrEmpty(rbt.Text) OrElse Not rbt.Checked Then Exit Sub

        rbt.TabStop = False
        ' Relabels the three bearing labels in every group, clones included. The labels are found
        ' by their copied names.
        For Each grp_item In m_ListOfGroupBoxObs
            Dim Control As Control = grp_item
            Dim lblRaP1 As Label = CType(Control.Controls(RadarFormFields.lblRaP1.ToString), Label)
            Dim lblRaP2 As Label = CType(Control.Controls(RadarFormFields.lblRaP2.ToString), Label)
            Dim lblRaP3 As Label = CType(Control.Controls(RadarFormFields.lblRaP3.ToString), Label)

            If rbt Is rbtHeadUp Then
                m_OwnShipData.RadarMode = RadarTarget.Mode.HeadUp
                lblRaP1.Text = My.Resources.RaRB
                lblRaP2.Text = My.Resources.RaRB
                lblRaP3.Text = My.Resources.RaRB
            Else
                m_OwnShipData.RadarMode = RadarTarget.Mode.NorthUp
                lblRaP1.Text = My.Resources.TB
                lblRaP2.Text = My.Resources.TB
                lblRaP3.Text = My.Resources.TB
            End If
        Next
        ' Existing results refer to the old bearing reference, so all of them are cleared and
        ' focus moves to the first empty box.
        ClearAllResults()
        SelectFirstEmptyMTB()
    End Sub

    Private Sub lblInfo_Click(sender As Object, e As EventArgs) Handles lblInfo.Click
        ToolTip.ToolTipTitle = My.Resources.Acronyms
        ' Shows the acronym help 21 pixels right and down of the label, for 10 seconds, with a
        ' sound.
        ToolTip.Show(My.Resources.ToolTipRadarAcronyms, lblInfo, 21, 21, 10000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub

#End Region
#Region "Aktion oder Bedienung"
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' The count is taken before the new group is added. With m_MaxCountObs = 2, Case 1 and
        ' m_MaxCountObs - 1 are the same value and only the first Case would run, which is why
        ' Case 1 checks for that limit itself.
        Select Case m_ListOfGroupBoxObs.Count
            Case 1
                btnRemove.Enabled = True
                If m_MaxCountObs = 2 Then
                    btnAdd.Enabled = False
                End If
            Case m_MaxCountObs - 1
                btnAdd.Enabled = False
        End Select
        ' The form grows by one group width plus the gap first, so ObsAdd can place the new group
        ' at the right edge.
        Size = New Size(Size.Width + grpBeob.Width + m_GroupDistance, Height)
        ObsAdd()
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ' If one of the mtb of the last observaiton is filled, show a confirm question
        Dim mtbs = m_ListOfGroupBoxObs.Last.Controls _
                            .OfType(Of TextBoxBase) _
                            .Where(Function(mtb) Not CType(CallByName(mtb, "IsInputError", CallType.Get), Boolean))
        ' CallByName reads IsInputError late-bound, because TextBoxBase itself has no such member.
        ' A box without an input error counts as filled.
        If mtbs.Any Then
            ' Converts a form-relative point into screen coordinates by adding the frame border
            ' and caption height. Horizontally the point is the centre of grpResults; vertically
            ' it is the centre of the Remove button.
            Dim QuestionLocation As New Point(Location.X + SystemInformation.Border3DSize.Width + 12 + grpResults.Location.X + grpResults.Width \ 2,
                                              Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + btnRemove.Location.Y + btnRemove.Height \ 2)
            ' Uses the letter for Count + 1, the same index ObsAdd used when it labelled this last
            ' group, so the question names the group about to go.
            Dim Frm As New QuestionForm(AppMainForm, QuestionLocation, Text, My.Resources.RemoveTarget.Replace("_", CStr(StringUtils.DigitToCapitalLetter(m_ListOfGroupBoxObs.Count + 1))), True)
            ' In this path the removal happens only in the callback, when the user confirms with
            ' OK.
            AddHandler Frm.DialogResultValueChanged, Sub(s, de)
                                                         If de.DialogRes = DialogResult.OK Then
                                                             m_IsRemove = True
                                                             ObsRemove()
                                                         End If
                                                     End Sub
            Frm.Show()
        Else
            m_IsRemove = True
            ObsRemove()
        End If

        ' Recalculates straight after the click in both paths.
        btnCalc.PerformClick()
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        ' CheckInput fills the arrays and own-ship data that CalcTargets reads; when it fails, it
        ' has already focused the faulty box.
        If CheckInput() Then
            CalcTargets()
            ' A Tag set on any result group means at least one target produced a usable result.
            If m_ListOfGroupBoxRes.Any(Function(grp) grp.Tag IsNot Nothing) Then
                lblInfo.Visible = True
                If m_RadarPlotFormLoaded Then
                    m_RadarPlotForm.ListOfRadarTargets = m_ListOfRadarTargets
                Else
                    btnPlot.Enabled = True
                End If
                btnGoOn.Enabled = True
            Else
                ' No target gave a result, so focus moves to the first empty box and a sound
                ' plays.
                SelectFirstEmptyMTB()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            End If
        End If
    End Sub

    Private Sub btnPlot_Click(sender As Object, e As EventArgs) Handles btnPlot.Click
        If Not m_RadarPlotFormLoaded Then
            ' The plot form gets the same target list instance this form refills on every
            ' calculation.
            m_RadarPlotForm = New RadarPlotForm(Me, m_ListOfRadarTargets) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
        }
            m_RadarPlotForm.Show()
        Else
            m_RadarPlotForm.Clear()
            m_RadarPlotForm.ListOfRadarTargets = m_ListOfRadarTargets
        End If
    End Sub

    Private Sub btnGoOn_Click(sender As Object, e As EventArgs) Handles btnGoOn.Click
        ' Shifts the time window one step forward and keeps the last interval. For example, 0/6/12
        ' becomes 6/12/18, since Z3 = 12 + (12 − 6).
        mtxtZ1.TimeSpan = mtxtZ2.TimeSpan
        mtxtZ2.TimeSpan = mtxtZ3.TimeSpan
        mtxtZ3.TimeSpan = mtxtZ2.TimeSpan.Value.Add(mtxtZ2.TimeSpan.Value.Subtract(mtxtZ1.TimeSpan.Value))

        ' In each group the ccNumBoxes are sorted by TabIndex and every value moves two positions
        ' earlier. With six boxes, positions 2–5 go to 0–3, and the last two are emptied for the
        ' next measurement.
        m_ListOfGroupBoxObs.ForEach(Sub(m_grpBox)
                                        Dim mtbs = m_grpBox.Controls _
                                        .OfType(Of ccNumBox) _
                                        .OrderBy(Function(mtb) mtb.TabIndex)
                                        Dim n = mtbs.Count
                                        For i = 2 To n - 1
                                            CType(mtbs(i - 2), ccNumBox).Number = mtbs(i).Number
                                        Next
                                        CType(mtbs(n - 2), ccNumBox).Number = Nothing
                                        CType(mtbs(n - 1), ccNumBox).Number = Nothing
                                    End Sub)
        ClearAllResults()
        SelectFirstEmptyMTB()

    End Sub

    Private Sub All_MTB_Enter(sender As Object, e As EventArgs) Handles mtxtA1.Enter, mtxtA2.Enter, mtxtA3.Enter, mtxtZ1.Enter, mtxtZ2.Enter, mtxtZ3.Enter, mtxtP1.Enter, mtxtP2.Enter, mtxtP3.Enter
        ' The last character of the box name ('1', '2' or '3') selects a measurement column across
        ' the time group and all target groups.
        Dim name As Char = CType(sender, TextBoxBase).Name.Last
        Dim mtxts = grpZeiten.Controls.OfType(Of TextBoxBase) _
                    .Where(Function(ctrl) ctrl.Name.EndsWith(name))
        Dim notmtxts = grpZeiten.Controls.OfType(Of TextBoxBase) _
                    .Where(Function(ctrl) Not ctrl.Name.EndsWith(name))
        For Each grp_item In m_ListOfGroupBoxObs
            mtxts = mtxts.Concat(grp_item.Controls _
                                 .OfType(Of TextBoxBase) _
                                 .Where(Function(mtb) mtb.Name.EndsWith(name)))
            notmtxts = notmtxts.Concat(grp_item.Controls _
                                       .OfType(Of TextBoxBase) _
                                       .Where(Function(mtb) Not mtb.Name.EndsWith(name)))
        Next

        ' Only boxes of the active column keep a tab stop, so Tab walks down one column: the time
        ' first, then each target.
        For Each mtb In mtxts
            mtb.TabStop = True
        Next

        For Each ctrl In notmtxts
            ctrl.TabStop = False
        Next

        ' Boxes are ordered by TabIndex, so Last is the final box of the column in tab order.
        mtxts = mtxts.OrderBy(Function(mtb) mtb.TabIndex)
        If CType(sender, TextBoxBase) Is mtxts.Last Then
            Select Case name
                ' At the end of column 1, Tab is sent on to Z2. Own-ship controls and buttons are
                ' taken out of tab order so they are not visited in between.
                Case "1"c
                    mtxtZ1.TabStop = False
                    mtxtZ2.TabStop = True
                    m_ListOfOwnControl.ForEach(Sub(ctrl) ctrl.TabStop = False)
                    m_ListOfButton.ForEach(Sub(btn) btn.TabStop = False)
                Case "2"c
                    mtxtZ2.TabStop = False
                    mtxtZ3.TabStop = True
                    m_ListOfOwnControl.ForEach(Sub(ctrl) ctrl.TabStop = False)
                    m_ListOfButton.ForEach(Sub(btn) btn.TabStop = False)
                ' After the last column, normal tab order is restored: Z1, the own-ship controls
                ' and the buttons.
                Case "3"c
                    mtxtZ1.TabStop = True
                    mtxtZ3.TabStop = False
                    m_ListOfOwnControl.ForEach(Sub(ctrl) ctrl.TabStop = True)
                    m_ListOfButton.ForEach(Sub(btn) btn.TabStop = True)
            End Select
        End If
    End Sub

    Private Sub All_Own_Click(sender As Object, e As EventArgs) Handles rbtHeadUp.Click, rbtNorthUp.Click, mtxtKursA.Click, mtxtFahrtA.Click
        ' Clicking an own-ship control restores their tab stops and Z1's, undoing the column mode.
        m_ListOfOwnControl.ForEach(Sub(ctrl) ctrl.TabStop = True)
        mtxtZ1.TabStop = True
    End Sub

    Private Sub Own_MTB_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtKursA.KeyUp, mtxtFahrtA.KeyUp, mtxtZ1.KeyUp, mtxtZ2.KeyUp, mtxtZ3.KeyUp
        ' Any change to own-ship data or times affects every target, so all results are cleared.
        ClearAllResults()
    End Sub

    Private Sub Target_MTB_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtA1.KeyUp, mtxtA2.KeyUp, mtxtA3.KeyUp, mtxtP1.KeyUp, mtxtP2.KeyUp, mtxtP3.KeyUp
        ' A change in a target box clears only that target's result panel.
        ClearResults(sender)
    End Sub

    Private Sub mtxtZ12_Validated(sender As Object, e As EventArgs) Handles mtxtZ1.Validated, mtxtZ2.Validated
        ' Editing Z1 resets Z2 and Z3 to Z1 + 6 and Z1 + 12 minutes. Editing Z2 sets Z3 = Z2 + (Z2
        ' − Z1); for example, 10 and 14 give 18.
        If CType(sender, TextBoxBase).Name = mtxtZ1.Name Then
            mtxtZ2.TimeSpan = mtxtZ1.TimeSpan.Value.Add(TimeSpan.FromMinutes(6))
            mtxtZ3.TimeSpan = mtxtZ1.TimeSpan.Value.Add(TimeSpan.FromMinutes(12))
        Else
            mtxtZ3.TimeSpan = mtxtZ2.TimeSpan.Value.Add(mtxtZ2.TimeSpan.Value.Subtract(mtxtZ1.TimeSpan.Value))
        End If
    End Sub

    Private Sub Own_MTB_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtKursA.MouseWheel, mtxtFahrtA.MouseWheel, mtxtZ1.MouseWheel, mtxtZ2.MouseWheel, mtxtZ3.MouseWheel
        ClearAllResults()
    End Sub

    Private Sub Target_MTB_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtA1.MouseWheel, mtxtA2.MouseWheel, mtxtA3.MouseWheel, mtxtP1.MouseWheel, mtxtP2.MouseWheel, mtxtP3.MouseWheel
        ClearResults(sender)
    End Sub
#End Region
#Region "Fenster Prozedur"
    ''' <summary>
    ''' After default processing the window message is passed to WindowsUtils.BringMeToFront. The
    ''' attribute keeps the debugger from stepping into this frequently called method.
    ''' </summary>
    <Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
#End Region

    ''' <summary>
    ''' Clones grpBeob and grpResults into a new observation group and a new result group, and
    ''' appends them to both lists at the same index.
    ''' </summary>
    Private Sub ObsAdd()
        Dim grpNewObs As New ccGroupBox()
        Dim grpNewRes As New ccGroupBox()

        SuspendLayout()
        m_ListOfGroupBoxObs.Add(grpNewObs)
        m_ListOfGroupBoxRes.Add(grpNewRes)
        Controls.Add(grpNewObs)
        Controls.Add(grpNewRes)
        With grpNewObs
            .Font = grpBeob.Font
            ' A new group at list index k sits k × (group width + gap) to the right of grpBeob.
            .Location = New Point(grpBeob.Location.X + (m_ListOfGroupBoxObs.Count - 1) * (grpBeob.Width + m_GroupDistance), grpBeob.Location.Y)
            .Size = grpBeob.Size
            ' The TabIndex follows grpBeob by list position, so groups are tabbed left to right.
            .TabIndex = grpBeob.TabIndex + m_ListOfGroupBoxObs.Count - 1
            ' Labels the group with the letter for Count + 1. CheckInput decodes this letter and
            ' subtracts 2 to get back the zero-based list index; for example, list index 1 gets
            ' the letter for 3, which gives back 1.
            .Text = My.Resources.RadarTarget & " " & StringUtils.DigitToCapitalLetter(m_ListOfGroupBoxObs.Count + 1)
            For Each mtb As Control In grpBeob.Controls
                Dim ctrl As New Control
                Select Case True
                    Case TypeOf mtb Is TextBoxBase
                        ' Each text box becomes a ccNumBox with the input settings of mtxtP1
                        ' (bearing) or mtxtA1 (distance), chosen by the template's name.
                        ctrl = New ccNumBox
                        Select Case mtb.Name
                            Case RadarFormFields.mtxtP1.ToString, RadarFormFields.mtxtP2.ToString, RadarFormFields.mtxtP3.ToString
                                With CType(ctrl, ccNumBox)
                                    .HasSign = mtxtP1.HasSign
                                    .HasSpace = mtxtP1.HasSpace
                                    .MaxValue = mtxtP1.MaxValue
                                    .MinValue = mtxtP1.MinValue
                                    .Number = Nothing
                                    .PostDecimalDigits = mtxtP1.PostDecimalDigits
                                    .PreDecimalDigits = mtxtP1.PreDecimalDigits
                                    .ShowLeadingZeros = mtxtP1.ShowLeadingZeros
                                    .TextAlign = mtxtP1.TextAlign
                                    .UnitText = mtxtP1.UnitText
                                End With
                            Case RadarFormFields.mtxtA1.ToString, RadarFormFields.mtxtA2.ToString, RadarFormFields.mtxtA3.ToString
                                With CType(ctrl, ccNumBox)
                                    .HasSign = mtxtA1.HasSign
                                    .HasSpace = mtxtA1.HasSpace
                                    .MaxValue = mtxtA1.MaxValue
                                    .MinValue = mtxtA1.MinValue
                                    .Number = Nothing
                                    .PostDecimalDigits = mtxtA1.PostDecimalDigits
                                    .PreDecimalDigits = mtxtA1.PreDecimalDigits
                                    .ShowLeadingZeros = mtxtA1.ShowLeadingZeros
                                    .TextAlign = mtxtA1.TextAlign
                                    .UnitText = mtxtA1.UnitText
                                End With
                        End Select
                        ctrl.Font = mtb.Font
                        ctrl.Location = mtb.Location
                        ctrl.MaximumSize = mtb.MaximumSize
                        ctrl.MinimumSize = mtb.MinimumSize
                        ' The names are copied unchanged, so lookups by RadarFormFields names work
                        ' the same in every group.
                        ctrl.Name = mtb.Name
                        ctrl.Size = mtb.Size
                        ctrl.TabIndex = mtb.TabIndex
                        ctrl.TabStop = mtb.TabStop
                        ' Clones get the same Enter, KeyUp and MouseWheel handlers as the template
                        ' boxes. ObsRemove detaches them again.
                        AddHandler ctrl.Enter, AddressOf All_MTB_Enter
                        AddHandler ctrl.KeyUp, AddressOf Target_MTB_KeyUp
                        AddHandler ctrl.MouseWheel, AddressOf Target_MTB_MouseWheel
                    Case TypeOf mtb Is Label
                        ctrl = New Label
                        With CType(ctrl, Label)
                            .Font = mtb.Font
                            .Location = mtb.Location
                            .Name = mtb.Name
                            .Size = mtb.Size
                            .Text = mtb.Text
                            .TextAlign = CType(mtb, Label).TextAlign
                        End With
                End Select
                .Controls.Add(ctrl)
            Next
        End With
        'Configure Result Gruppe
        With grpNewRes
            .Font = grpResults.Font
            ' Placed with the same step as the observation groups, so result panel k lines up
            ' under observation group k.
            .Location = New Point(grpResults.Location.X + (m_ListOfGroupBoxRes.Count - 1) * (grpResults.Width + m_GroupDistance), grpResults.Location.Y)
            .Text = grpNewObs.Text
            .Size = grpResults.Size
            ' A Nothing Tag means no usable result yet; CalcTargets sets it to True.
            .Tag = Nothing
        End With

        'Configure Ergebnis Text
        Dim rtxt As New ccLabelRtxt With {
            .BorderWidth = rtxtErgebnis.BorderWidth,
            .Cursor = rtxtErgebnis.Cursor,
            .Font = rtxtErgebnis.Font,
            .ForeColor = rtxtErgebnis.ForeColor,
            .Location = rtxtErgebnis.Location,
            .Name = rtxtErgebnis.Name,
            .Size = rtxtErgebnis.Size,
            .TabStop = rtxtErgebnis.TabStop
        }
        ' The text box keeps the name rtxtErgebnis, so CalcTargets and the clear routines find it
        ' by name.
        grpNewRes.Controls.Add(rtxt)

        ' Moves every button one step later in tab order, behind the new group.
        m_ListOfButton.ForEach(Sub(btn)
                                   With btn
                                       .TabIndex = .TabIndex + 1
                                   End With
                               End Sub)

        ' Focus moves to the first empty box, which is normally in the new group, before layout
        ' resumes.
        SelectFirstEmptyMTB()
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Undoes ObsAdd for the last group: enables or disables the buttons, shrinks the form,
    ''' detaches handlers, removes and disposes both group boxes, and restores the buttons' tab
    ''' order.
    ''' </summary>
    Private Sub ObsRemove()
        ' Count is taken before removal. Case 2 leaves a single group, so Remove is disabled; with
        ' a limit of 2 that same case must also re-enable Add, because Case m_MaxCountObs would
        ' not be reached.
        Select Case m_ListOfGroupBoxObs.Count
            Case 2
                btnRemove.Enabled = False
                If m_MaxCountObs = 2 Then
                    btnAdd.Enabled = True
                End If
            Case m_MaxCountObs
                btnAdd.Enabled = True
        End Select

        Size = New Size(Size.Width - grpBeob.Width - m_GroupDistance, Height)
        ' Handlers are detached only from text boxes, the only controls ObsAdd attached them to.
        For Each ctrl As Control In m_ListOfGroupBoxObs.Last.Controls
            If TypeOf ctrl Is TextBoxBase Then
                RemoveHandler ctrl.Enter, AddressOf All_MTB_Enter
                RemoveHandler ctrl.KeyUp, AddressOf Target_MTB_KeyUp
                RemoveHandler ctrl.MouseWheel, AddressOf Target_MTB_MouseWheel
            End If
        Next

        ' Both groups are taken off the form and disposed before being removed from the lists,
        ' since Last still refers to them until then.
        Controls.Remove(m_ListOfGroupBoxObs.Last())
        Controls.Remove(m_ListOfGroupBoxRes.Last())

        m_ListOfGroupBoxObs.Last.Dispose()
        m_ListOfGroupBoxRes.Last.Dispose()
        m_ListOfGroupBoxObs.Remove(m_ListOfGroupBoxObs.Last)
        m_ListOfGroupBoxRes.Remove(m_ListOfGroupBoxRes.Last)

        ' Mirrors the +1 shift in ObsAdd, so the buttons stay directly after the remaining groups.
        btnAdd.TabIndex = btnAdd.TabIndex - 1
        btnRemove.TabIndex = btnRemove.TabIndex - 1
        btnCalc.TabIndex = btnCalc.TabIndex - 1
        btnPlot.TabIndex = btnPlot.TabIndex - 1
        btnGoOn.TabIndex = btnGoOn.TabIndex - 1

        ClearAllResults()
    End Sub


    ''' <summary>
    ''' Builds one RadarTarget per target from the arrays filled by CheckInput and writes its result
    ''' text into the result panel at the same index, using SelectedText appends so that each part
    ''' can have its own font and offset.
    ''' </summary>
    Private Sub CalcTargets()

        m_ListOfRadarTargets.Clear()
        For i = 0 To m_NoTargets - 1
            ' Only the first m_NoObsTarget(i) entries of the arrays are filled; later slots hold
            ' zero values.
            Dim Target As New RadarTarget(m_OwnShipData, m_NoObsTarget(i), m_ObsTime(i), m_Bearing(i), m_Distance(i))
            Dim mtxt As RichTextBox = CType(m_ListOfGroupBoxRes(i).Controls(RadarFormFields.rtxtErgebnis.ToString), RichTextBox)
            mtxt.Clear()
            mtxt.ForeColor = SystemColors.ControlText
            mtxt.Parent.Tag = Nothing
            ' A tab stop at 100 pixels aligns the second value on lines that hold two values.
            mtxt.SelectionTabs = New Integer() {100}
            m_ListOfRadarTargets.Add(Target)
            With mtxt
                Dim FontSize As Single = .Font.Size + 1.2F
                ' NoError and HistoricalCPA get the full motion block, codes below Follower print
                ' nothing, and any other code prints only its message.
                Select Case Target.ContactError
                    Case RadarTarget.ErrorCode.NoError, RadarTarget.ErrorCode.HistoricalCPA
                        .Parent.Tag = True
                        If Target.ContactError = RadarTarget.ErrorCode.NoError Then
                            ' Colours close approaches: red up to the first limit and fuchsia up
                            ' to the second. For example, CPA 0.8 with TCPA 9 minutes outside
                            ' quadrant 4 gives fuchsia; in quadrant 4 both limits move 6 minutes
                            ' later.
                            If Target.CPA <= 1.0 Then
                                Dim ForeColor1, ForeColor2 As TimeSpan
                                If Target.NoQuadrant = 4 Then
                                    ForeColor1 = TimeSpan.FromMinutes(12)
                                    ForeColor2 = TimeSpan.FromMinutes(18)
                                Else
                                    ForeColor1 = TimeSpan.FromMinutes(6)
                                    ForeColor2 = TimeSpan.FromMinutes(12)
                                End If
                                If Target.TCPA <= ForeColor1 Then
                                    .ForeColor = Color.Red
                                ElseIf Target.TCPA <= ForeColor2 Then
                                    .ForeColor = Color.Fuchsia
                                End If
                            End If
                            .SelectionFont = New Font(mtxt.Font.FontFamily, FontSize, FontStyle.Bold)
                            Dim CPAlong As String = String.Empty
                            ' Side and direction are shown only when CPA is above 0.05. SPCPA is
                            ' an angle in radians: 0 is dead ahead, below π is starboard, π is
                            ' astern, and anything larger is port.
                            If Target.CPA > 0.05 Then
                                Select Case Target.SPCPA
                                    Case 0.0
                                        CPAlong = $" {My.Resources.straight} {My.Resources.ahead}"
                                    Case Is < Math.PI
                                        CPAlong = $" {My.Resources.onon} {My.Resources.Starboard}"
                                    Case Math.PI
                                        CPAlong = $" {My.Resources.straight} {My.Resources.astern}"
                                    Case Else
                                        CPAlong = $" {My.Resources.onon} {My.Resources.Port}"
                                End Select
                            End If

                            ' The CPA line keeps the bold, larger font set just before; each
                            ' SelectedText assignment appends at the caret.
                            .SelectedText = $"{My.Resources.CPA} = {Target.CPAStr}{CPAlong}" & vbNewLine &
                                            $"{My.Resources.TCPA} = {Target.TCPAStr}" & vbNewLine
                            .SelectedText = $"{My.Resources.TCA} = {Target.TCAStr}" & vbNewLine
                            If Target.CPA > 0.05 Then
                                .SelectedText = $"{My.Resources.RBCPA} = {Target.SPCPAStr}{ControlChars.Tab}{My.Resources.BCPA} = {Target.PCPAStr}{vbNewLine}"
                            Else
                                .SelectedText = vbNewLine
                            End If
                        Else
                            ' HistoricalCPA prints its message in place of the CPA lines and pads
                            ' blank lines so the later rows line up with the NoError layout.
                            .SelectedText = ErrorMessage(Target.ContactError) & vbNewLine & vbNewLine
                            .SelectionFont = New Font(mtxt.Font.FontFamily, FontSize, FontStyle.Bold)
                            .SelectedText = vbNewLine & vbNewLine
                        End If
                        .SelectionFont = New Font(mtxt.Font.FontFamily, mtxt.Font.Size)
                        .SelectedText = vbNewLine
                        Dim BSCText As String = String.Empty
                        ' The BCR/BCT or SCR/SCT line is written only for a real CPA and a clearly
                        ' non-zero, finite BSCR. The sign of BSCR selects which pair of labels is
                        ' used; otherwise a blank line keeps the layout.
                        If Target.CPA > 0.05 AndAlso Math.Abs(Target.BSCR) > 0.05 AndAlso Not Double.IsPositiveInfinity(Target.BSCR) Then
                            If Target.BSCR > 0.0 Then
                                BSCText = $"{My.Resources.BCR} = {Target.BSCRStr}{ControlChars.Tab}{My.Resources.BCT} = {Target.BSCTStr}{vbNewLine}"
                            Else
                                BSCText = $"{My.Resources.SCR} = {Target.BSCRStr}{ControlChars.Tab}{My.Resources.SCT} = {Target.BSCTStr}{vbNewLine}"
                            End If
                        Else
                            BSCText = vbNewLine
                        End If
                        .SelectionFont = New Font(mtxt.Font.FontFamily, FontSize, FontStyle.Bold)
                        .SelectedText = BSCText
                        .SelectedText = $"{vbNewLine}{My.Resources.Crs}"
                        ' A char offset of −3 lowers the next text as a subscript; it is reset to
                        ' 0 straight after.
                        .SelectionCharOffset = -3
                        .SelectedText = My.Resources.r
                        .SelectionCharOffset = 0
                        .SelectedText = $" = {Target.RelCourseStr}{ControlChars.Tab}"
                        .SelectedText = My.Resources.v
                        .SelectionCharOffset = -3
                        .SelectedText = My.Resources.r
                        .SelectionCharOffset = 0
                        .SelectedText = $" = {Target.RelSpeedStr}{vbNewLine}"
                        .SelectedText = $"{My.Resources.Crs} = {Target.AbsCourseStr}{ControlChars.Tab}"
                        .SelectedText = $"{My.Resources.v} = {Target.AbsSpeedStr}{vbNewLine}{vbNewLine}"
                        .SelectionFont = New Font(mtxt.Font.FontFamily, FontSize, FontStyle.Bold)
                        .SelectedText = My.Resources.RB
                        .SelectionCharOffset = -3
                        .SelectionFont = New Font(mtxt.Font.FontFamily, mtxt.Font.Size, FontStyle.Bold)
                        .SelectedText = "A"
                        .SelectionCharOffset = 0
                        .SelectionFont = New Font(mtxt.Font.FontFamily, FontSize, FontStyle.Bold)
                        .SelectedText = $" = {Target.AspectStr}"
                    ' Codes below Follower write nothing and leave the Tag as Nothing.
                    Case Is < RadarTarget.ErrorCode.Follower
                    Case Else
                        .SelectedText = ErrorMessage(Target.ContactError)
                        ' A Follower still counts as a usable result for enabling the Plot button,
                        ' although only its message is shown.
                        If Target.ContactError = RadarTarget.ErrorCode.Follower Then
                            .Parent.Tag = True
                        End If
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when own-ship data, target pairs and the used times are all valid. As a
    ''' side effect it fills m_OwnShipData, m_NoObsTarget and the per-target arrays, and on failure
    ''' it focuses the faulty box and plays a sound.
    ''' </summary>
    Private Function CheckInput() As Boolean
        'Eingabe Überprüfen
        m_NoTargets = m_ListOfGroupBoxObs.Count
        ' The arrays are re-created on every call, so counts and values from earlier runs start
        ' again at zero.
        ReDim m_ObsTime(0 To m_NoTargets - 1)
        ReDim m_Bearing(0 To m_NoTargets - 1)
        ReDim m_Distance(0 To m_NoTargets - 1)
        ReDim m_NoObsTarget(0 To m_NoTargets - 1)

        If mtxtKursA.IsInputError Then
            mtxtKursA.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return False
        ElseIf mtxtFahrtA.IsInputError Then
            mtxtFahrtA.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return False
        End If

        ' Course and bearings are divided by Rho to bring them into the radian scale used with 2π
        ' further down.
        m_OwnShipData.Course = mtxtKursA.Number.Value / Rho
        m_OwnShipData.Speed = mtxtFahrtA.Number.Value

        ' PlotTime becomes the latest time of any measurement column in use.
        m_OwnShipData.PlotTime = TimeSpan.Zero

        ' NoTargetMeasurement(i) counts the targets with a complete pair in measurement column i;
        ' the time checks below only look at columns in use.
        Dim NoTargetMeasurement(2) As Integer
        ' Counts, per target, the half-filled pairs where exactly one of bearing and distance is
        ' given.
        Dim NoResultInputError(0 To m_NoTargets - 1) As Integer
        For Each grp_item In m_ListOfGroupBoxObs
            ' Maps the group's letter back to its list index, inverting the Count + 1 labelling in
            ' ObsAdd.
            Dim rg = StringUtils.CapitalLetterToDigit(grp_item.Text.Last) - 2
            Dim counter = 0
            m_ObsTime(rg) = New TimeSpan(2) {}
            m_Bearing(rg) = New Double(2) {}
            m_Distance(rg) = New Double(2) {}
            For i = 0 To 2
                Dim mtxtTargetP As ccNumBox
                Dim mtxtTargetA As ccNumBox
                mtxtTargetP = CType(grp_item.Controls(RadarFormFields.mtxtP.ToString & (i + 1).ToString), ccNumBox)
                mtxtTargetA = CType(grp_item.Controls(RadarFormFields.mtxtA.ToString & (i + 1).ToString), ccNumBox)
                ' counter packs the valid pairs to the front. If only measurements 1 and 3 are
                ' filled, they go to slots 0 and 1, each with its own column time.
                If Not mtxtTargetP.IsInputError AndAlso Not mtxtTargetA.IsInputError Then
                    NoTargetMeasurement(i) += 1
                    m_NoObsTarget(rg) += 1
                    m_ObsTime(rg)(counter) = CType(grpZeiten.Controls(RadarFormFields.mtxtZ.ToString & (i + 1).ToString), ccTimeSpanBox).TimeSpan.Value
                    m_Bearing(rg)(counter) = mtxtTargetP.Number.Value / Rho
                    m_Distance(rg)(counter) = mtxtTargetA.Number.Value
                    ' In north-up mode a true bearing becomes a relative one by subtracting own
                    ' course, wrapped into the range 0 to 2π. For example, 30° with course 90°
                    ' gives −60°, stored as 300°.
                    If m_OwnShipData.RadarMode = RadarTarget.Mode.NorthUp Then
                        m_Bearing(rg)(counter) -= m_OwnShipData.Course
                        If m_Bearing(rg)(counter) < 0.0 Then
                            m_Bearing(rg)(counter) += 2.0 * Math.PI
                        End If
                    End If
                    counter += 1
                ElseIf mtxtTargetP.IsInputError Xor mtxtTargetA.IsInputError Then
                    NoResultInputError(rg) += 1
                End If
            Next
        Next

        'Check if at least the first position error in all obs
        For i = 0 To m_NoTargets - 1
            Dim grptxts = m_ListOfGroupBoxObs(i).Controls _
                                .OfType(Of TextBoxBase) _
                                .Where(Function(mtb) CType(CallByName(mtb, "IsInputError", CallType.Get), Boolean)) _
                                .OrderBy(Function(mtb) mtb.TabIndex)
            ' Six faulty boxes means the target has no input at all, and a half-filled pair is
            ' also rejected. In both cases focus moves to the first faulty box in tab order.
            If grptxts.Count = 6 OrElse NoResultInputError(i) > 0 Then
                grptxts.First.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Return False
            End If
        Next

        'Check if time not empty if there is a input in corresponding measurement
        'time cannot be empty
        For i = 0 To 2
            ' A time box only has to be valid if some target uses its column; unused columns are
            ' ignored.
            Dim mtxtZeit = CType(grpZeiten.Controls(RadarFormFields.mtxtZ.ToString & (i + 1).ToString), ccTimeSpanBox)
            If NoTargetMeasurement(i) > 0 Then
                If mtxtZeit.IsInputError Then
                    mtxtZeit.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Return False
                End If
                If mtxtZeit.TimeSpan.Value > m_OwnShipData.PlotTime Then
                    m_OwnShipData.PlotTime = mtxtZeit.TimeSpan.Value
                End If
            End If
        Next

        'Check if time difference > 0
        If NoTargetMeasurement(0) > 0 AndAlso NoTargetMeasurement(1) > 0 Then
            ' Each pair of used columns must have strictly increasing times, so the intervals
            ' passed on are never zero or negative.
            If (mtxtZ2.TimeSpan.Value - mtxtZ1.TimeSpan.Value) <= TimeSpan.Zero Then
                mtxtZ2.Select()
                My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                Return False
            End If
        End If

        If NoTargetMeasurement(1) > 0 AndAlso NoTargetMeasurement(2) > 0 AndAlso (mtxtZ3.TimeSpan.Value - mtxtZ2.TimeSpan.Value) <= TimeSpan.Zero Then
            mtxtZ3.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return False
        End If

        If NoTargetMeasurement(0) > 0 AndAlso NoTargetMeasurement(2) > 0 AndAlso (mtxtZ3.TimeSpan.Value - mtxtZ1.TimeSpan.Value) <= TimeSpan.Zero Then
            mtxtZ3.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Focuses the first faulty or empty box across own ship, times and all target groups in tab
    ''' order, or the Go On button if every box is valid.
    ''' </summary>
    Private Sub SelectFirstEmptyMTB()
        Dim mtxts = grpEigen.Controls.OfType(Of TextBoxBase) _
            .Where(Function(mtb) CType(CallByName(mtb, "IsInputError", CallType.Get), Boolean))
        mtxts = mtxts.Concat(grpZeiten.Controls.OfType(Of TextBoxBase) _
                            .Where(Function(mtb) CType(CallByName(mtb, "IsInputError", CallType.Get), Boolean)))
        For Each grp_item In m_ListOfGroupBoxObs
            mtxts = mtxts.Concat(grp_item.Controls _
                            .OfType(Of TextBoxBase) _
                            .Where(Function(mtb) CType(CallByName(mtb, "IsInputError", CallType.Get), Boolean)))
        Next

        If mtxts.Any Then
            mtxts = mtxts.OrderBy(Function(mtb) mtb.TabIndex)
            mtxts.First.Select()
        Else
            btnGoOn.Select()
        End If
    End Sub
    ''' <summary>
    ''' The member names double as control names via ToString. mtxtZ, mtxtP and mtxtA are prefixes
    ''' that are joined with the digits 1 to 3.
    ''' </summary>
    Private Enum RadarFormFields
        lblRaP1
        lblRaP2
        lblRaP3
        mtxtP1
        mtxtP2
        mtxtP3
        mtxtA1
        mtxtA2
        mtxtA3
        rtxtErgebnis
        mtxtZ
        mtxtP
        mtxtA
    End Enum
    Private Sub ClearResults(sender As Object)
        ' Finds the observation group that contains the edited box and clears the result panel at
        ' the same index, because both lists stay aligned.
        Dim i = m_ListOfGroupBoxObs.FindIndex(Function(Parent) Parent.Contains(CType(sender, Control)))
        With m_ListOfGroupBoxRes(i)
            CType(.Controls(RadarFormFields.rtxtErgebnis.ToString), RichTextBox).Clear()
            .Tag = Nothing
        End With
        lblInfo.Visible = False
        btnPlot.Enabled = False
        If m_RadarPlotFormLoaded Then
            m_RadarPlotForm.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Clears every result panel and its Tag, hides the info label, disables Plot and clears an
    ''' open plot form.
    ''' </summary>
    Private Sub ClearAllResults()
        m_ListOfGroupBoxRes.ForEach(Sub(m_grpBox)
                                        CType(m_grpBox.Controls(RadarFormFields.rtxtErgebnis.ToString), RichTextBox).Clear()
                                        m_grpBox.Tag = Nothing
                                    End Sub)
        lblInfo.Visible = False
        btnPlot.Enabled = False
        If m_RadarPlotFormLoaded Then
            m_RadarPlotForm.Clear()
        End If
    End Sub

    End Class
