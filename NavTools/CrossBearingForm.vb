' Finds a ship's position from two or more bearings taken to landmarks at known coordinates, using
' a least-squares crossing of the bearing lines. Each observation is a group box with latitude,
' longitude and bearing fields; the first (grpBeob) serves as the pattern that ObsAdd copies for
' every further box. btnCalc_Click reads all boxes into 1-based arrays, rejects input errors and
' duplicate positions, and calls CalcCrossBearing, which fills m_PosFix, m_SD and m_DistanceStr.
' The result is shown in lblFix and can be drawn in the map window. Any edit to an observation
' calls ClearResult, so a shown result always matches the current inputs.
Imports NavToolsLib

Public Class CrossBearingForm
#Region "CONSTANTS"
    ''' <summary>
    ''' Gap in pixels between adjacent observation group boxes; also used for each widening or
    ''' narrowing of the form and lblFix.
    ''' </summary>
    Private Const m_GroupDistance As Integer = 6 'TP
#End Region
#Region "FIELDS"
    ''' <summary>
    ''' Member names must equal the Name of the text boxes in grpBeob; every lookup in a group box's
    ''' Controls uses ToString() of these members.
    ''' </summary>
    Private Enum CrossBearingFields
        mtxtBreite
        mtxtLaenge
        mtxtPeilung
    End Enum
    ''' <summary>
    ''' How many observation boxes fit side by side on the screen, set in OnLoad; btnAdd is disabled
    ''' once this count is reached.
    ''' </summary>
    Private m_MaxCountObs As Integer
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_ResultCMS As New cmsPosition(True, False)
    Private ReadOnly m_ListOfGroupBoxObs As New List(Of ccGroupBox)
    Private ReadOnly m_ToolTip As New ToolTip()
    ''' <summary>
    ''' Number of observations read by the last btnCalc_Click; arrays below are indexed 1 to
    ''' m_NoObs.
    ''' </summary>
    Private m_NoObs As Integer
    ''' <summary>
    ''' Index 0 is kept free for the computed position so ZoomToExtent can include it; indices 1..n
    ''' match group boxes 0..n-1, so the array always has one more element than there are boxes.
    ''' </summary>
    Private m_Lat() As Double
    Private m_Lon() As Double
    Private m_Bearing() As Double
    Private m_DistanceStr() As String
    ''' <summary>
    ''' Per observation, the constant of its bearing line in the Mercator plane, set by
    ''' CalcCrossBearing and reused for the residuals.
    ''' </summary>
    Private m_P() As Double
    Private m_PosFix As New Position
    ''' <summary>
    ''' Standard deviation from CalcCrossBearing, scaled by Rho·60; it stays 0 unless there are
    ''' three or more observations.
    ''' </summary>
    Private m_SD As Double
    ''' <summary>
    ''' Always points at a live map window: WebViewFormClosedHandler replaces it with a new hidden
    ''' one whenever it is closed.
    ''' </summary>
    Private WithEvents m_WebViewForm As WebViewForm
#End Region
#Region "CONSTRUCTOR"
    Public Sub New()
        InitializeComponent()
        ' The map window is created hidden up front so later code can test Visible and call it
        ' without null checks.
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, New FormClosedEventHandler(AddressOf WebViewFormClosedHandler)
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
        lblFix.ContextMenuStrip = m_ResultCMS
    End Sub
#End Region
#Region "EVENT HANDLER"
    ''' <summary>
    ''' Handles the Load event of the Form control. 
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        btnRemove.Enabled = False 'add first obs. is mandatory
        btnCalc.Visible = False 'add first obs. is mandatory
        btnOsm.Enabled = False
        m_ListOfGroupBoxObs.Add(grpBeob)
        ' Truncated count of extra boxes that fit in the free screen width, plus one for grpBeob.
        ' Example: 1920 working width, 600 form width, 200 box width: 1320 / 206 = 6.4 → 6, plus 1
        ' gives 7.
        m_MaxCountObs = CInt(Math.Truncate((Screen.FromControl(AppMainForm).WorkingArea.Width - Width) / (grpBeob.Width + m_GroupDistance))) + 1
        If m_MaxCountObs < 2 Then
            Exit Sub
        End If
        ' Sized for the single box that exists now; ObsAdd and ObsRemove grow and shrink these two
        ' with the box count.
        ReDim m_Lat(0 To 1)
        ReDim m_Lon(0 To 1)
        ' Bound m_MaxCountObs gives room for indices 1..m_MaxCountObs, so these arrays are never
        ' resized.
        ReDim m_Bearing(m_MaxCountObs)
        ReDim m_DistanceStr(m_MaxCountObs)
        ReDim m_P(m_MaxCountObs)
        Location = New Point(Location.X + 12, Location.Y + 12)
    End Sub
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Minimizing closes the map; its closed handler then builds a fresh hidden window.
        If m_WebViewForm?.Visible Then
            If WindowState = FormWindowState.Minimized Then
                m_WebViewForm.Close()
            End If
        End If
    End Sub
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Closing the map raises its FormClosed, which builds another hidden map window;
        ' OnFormClosed disposes that one.
        m_WebViewForm.Close()
    End Sub
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, New FormClosedEventHandler(AddressOf WebViewFormClosedHandler)
        m_WebViewForm.Dispose()
    End Sub
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim grpbxCount As Integer = m_ListOfGroupBoxObs.Count
        ' Going from one box to two makes a calculation possible; if only two fit, adding is
        ' stopped right away.
        If grpbxCount = 1 Then
            btnRemove.Enabled = True
            btnCalc.Visible = True
            If m_MaxCountObs = 2 Then btnAdd.Enabled = False
        ElseIf grpbxCount = m_MaxCountObs - 1 Then
            btnAdd.Enabled = False
        End If
        Size = New Size(Size.Width + grpBeob.Width + m_GroupDistance, Height)
        ObsAdd()
    End Sub
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        Dim p As Control = m_ListOfGroupBoxObs.Last()
        Dim mtxtBreite As ccLatBox = CType(p.Controls(CrossBearingFields.mtxtBreite.ToString()), ccLatBox)
        Dim mtxtLaenge As ccLonBox = CType(p.Controls(CrossBearingFields.mtxtLaenge.ToString()), ccLonBox)
        Dim mtxtPeilung As ccNumBox = CType(p.Controls(CrossBearingFields.mtxtPeilung.ToString()), ccNumBox)
        ' When all three fields of the last box are in error, nothing is lost by removing it, so
        ' no confirmation is asked.
        If mtxtBreite.IsInputError AndAlso mtxtLaenge.IsInputError AndAlso mtxtPeilung.IsInputError Then
            ObsRemove()
        Else
            ' Places the question roughly over the middle of the first box, halfway down between
            ' it and grpFix, shifted by window border and caption.
            Dim QuestionLocation As Point = New Point(Location.X + SystemInformation.Border3DSize.Width + grpBeob.Location.X + grpBeob.Width \ 2,
                                             Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + grpBeob.Location.Y + (grpBeob.Height + m_GroupDistance + grpFix.Height) \ 2)
            Dim QuestionForm As New QuestionForm(AppMainForm,
                                                QuestionLocation,
                                                My.Resources.CrossBearing,
                                                My.Resources.RemoveBearing_1 & " " & m_ListOfGroupBoxObs.Count.ToOrdinal() & " " & My.Resources.RemoveBearing_2, True)
            ' The question window is shown non-modally, so removal happens later in this callback
            ' and only when the user confirms with OK.
            AddHandler QuestionForm.DialogResultValueChanged, New ModalBaseForm.DialogResultValueChangedEventHandler(
                Sub(s As Object, de As DialogEventArgs)
                    If de.DialogRes = DialogResult.OK Then
                        ObsRemove()
                    End If
                End Sub)
            QuestionForm.Show()
        End If
    End Sub
    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click
        m_NoObs = 0
        For Each grpPeil As Control In m_ListOfGroupBoxObs
            Dim mtxtBreite As ccLatBox = CType(grpPeil.Controls(CrossBearingFields.mtxtBreite.ToString()), ccLatBox)
            Dim mtxtLaenge As ccLonBox = CType(grpPeil.Controls(CrossBearingFields.mtxtLaenge.ToString()), ccLonBox)
            Dim mtxtPeilung As ccNumBox = CType(grpPeil.Controls(CrossBearingFields.mtxtPeilung.ToString()), ccNumBox)
            ' One faulty box stops the whole calculation; focus goes to the first erroneous field
            ' across all boxes.
            If mtxtBreite.IsInputError OrElse mtxtLaenge.IsInputError OrElse mtxtPeilung.IsInputError Then
                SelectFirstEmptyMTB()
                Exit Sub
            End If
            m_NoObs += 1
            m_Lat(m_NoObs) = mtxtBreite.Lat.Value
            m_Lon(m_NoObs) = mtxtLaenge.Lon.Value
            ' The bearing is divided by Rho; CalcCrossBearing then uses it in Sin and Cos and
            ' against course angles in radians.
            m_Bearing(m_NoObs) = mtxtPeilung.Number.Value / Rho
        Next
        If m_NoObs < 2 Then
            Exit Sub
        End If
        ' Compares every pair once; for two equal positions the latitude field of the later box
        ' (list index j-1) is selected.
        For i As Integer = 1 To m_NoObs - 1
            For j As Integer = i + 1 To m_NoObs
                If m_Lat(i) = m_Lat(j) AndAlso m_Lon(i) = m_Lon(j) Then
                    m_ListOfGroupBoxObs(j - 1).Controls(CrossBearingFields.mtxtBreite.ToString()).Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                End If
            Next
        Next
        ' Failure covers near-parallel bearings and solutions that contradict an observed bearing.
        If CalcCrossBearing() = False Then
            With lblFix
                .Clear()
                .EnableCMS = False
                .SelectionColor = Color.Red
                .SelectedText = My.Resources.NoOrInexactSolution
            End With
            Exit Sub
        End If
        ' Negative offset used for the standard-deviation text so it sits beside the coordinates
        ' with a smaller font.
        Const N As Integer = -1
        Dim Schrift As New Font(Font.Name, 8.25F, FontStyle.Regular)
        With lblFix
            .Clear()
            .EnableCMS = True
            ' Colours the result by spread: above 1 red, above 0.5 fuchsia, else normal. Example:
            ' m_SD = 0.7 gives fuchsia.
            Dim ssd As Double = Math.Abs(m_SD)
            Select Case True
                Case ssd > 1
                    .SelectionColor = Color.Red
                Case ssd > 0.5
                    .SelectionColor = Color.Fuchsia
                Case Else
                    .SelectionColor = ForeColor
            End Select
            .SelectedText = "φ = " & m_PosFix.LatStr & "     λ = " & m_PosFix.LonStr
            ' With two observations the lines meet exactly and there is no redundancy, so no
            ' standard deviation is shown.
            If m_NoObs >= 3 Then
                .SelectionCharOffset = N
                .SelectionFont = Schrift
                .SelectedText = "       " & My.Resources.StDev _
                & " = " & String.Format("± {0:#,##0.0}´", MathUtils.RoundApprox(m_SD, 1, MidpointRounding.AwayFromZero))
            End If
        End With
        ' An open map is redrawn at once with the new result; otherwise the map button is offered.
        If m_WebViewForm.Visible Then
            btnOsm_Click(btnOsm, e)
        Else
            btnOsm.Enabled = True
            btnOsm.Select()
        End If
    End Sub
    Private Sub btnOsm_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles btnOsm.MouseHover
        m_ToolTip.Show(My.Resources.ToolTipShowOsm, CType(sender, Button), 20, 40, 5000)
    End Sub
    Private Sub btnOsm_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnOsm.MouseLeave
        m_ToolTip.Hide(CType(sender, Button))
    End Sub
    Private Sub btnOsm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOsm.Click
        m_WebViewForm.Show()
        btnOsm.Enabled = False
        ' Each landmark is labelled with its box caption and joined to the computed position by a
        ' line labelled with its distance.
        For obs As Integer = 1 To m_NoObs
            Dim Position As New Position(m_Lat(obs), m_Lon(obs))
            m_WebViewForm.DrawPoint(m_ListOfGroupBoxObs(obs - 1).Text, Position, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
            m_WebViewForm.DrawLine(Position, m_PosFix, m_DistanceStr(obs), False, False)
        Next
        m_WebViewForm.DrawPoint(My.Resources.Fix, m_PosFix, AppConstants.FeaturesColor, Nothing, False, False)
        ' Storing the computed position in the spare index 0 makes ZoomToExtent cover it together
        ' with all landmarks.
        m_Lat(0) = m_PosFix.Lat
        m_Lon(0) = m_PosFix.Lon
        m_WebViewForm.ZoomToExtent(m_Lat, m_Lon)
    End Sub
    Private Sub All_MTB_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtPeilung.KeyUp
        ClearCaptionAndResult(sender)
    End Sub
    Private Sub All_MTB_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mtxtBreite.MouseWheel, mtxtLaenge.MouseWheel, mtxtPeilung.MouseWheel
        ClearCaptionAndResult(sender)
    End Sub
    Private Sub All_CopyClick(ByVal sender As Object, ByVal es As EventArgs) Handles m_PositionCMS.CopyClick
        ' SourceControl may be Nothing, for example when the menu is opened from the keyboard; the
        ' active control is then used.
        Dim ci As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If ci Is Nothing Then
            ci = TryCast(ActiveControl, TextBoxBase)
        End If
        Dim IndexOfGBox As Integer = m_ListOfGroupBoxObs.FindIndex(Function(Parent As ccGroupBox) Parent.Contains(ci))
        Dim grpBox As ccGroupBox = m_ListOfGroupBoxObs(IndexOfGBox)
        Dim mtxtLat As ccLatBox = CType(grpBox.Controls(CrossBearingFields.mtxtBreite.ToString()), ccLatBox)
        Dim mtxtLon As ccLonBox = CType(grpBox.Controls(CrossBearingFields.mtxtLaenge.ToString()), ccLonBox)
        Dim MyName As String = String.Empty
        ' Only a caption that differs from the default ordinal one came from a paste, and only
        ' then is it copied as a name.
        If grpBox.Text <> (IndexOfGBox + 1).ToOrdinal() & " " & My.Resources.Bearing Then
            MyName = grpBox.Text
        End If
        AppClipboard.CopyPositionFromMTB(mtxtLat, mtxtLon, MyName, True)
    End Sub
    Private Sub All_PasteClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_PositionCMS.PasteClick
        Dim ci As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If ci Is Nothing Then
            ci = TryCast(ActiveControl, TextBoxBase)
        End If
        Dim IndexOfGBox As Integer = m_ListOfGroupBoxObs.FindIndex(Function(Parent As ccGroupBox) Parent.Contains(ci))
        Dim grpBox As ccGroupBox = m_ListOfGroupBoxObs(IndexOfGBox)
        Dim mtxtLat As ccLatBox = CType(grpBox.Controls(CrossBearingFields.mtxtBreite.ToString()), ccLatBox)
        Dim mtxtLon As ccLonBox = CType(grpBox.Controls(CrossBearingFields.mtxtLaenge.ToString()), ccLonBox)
        Dim pm As PositionMemory = AppClipboard.Position(True)
        ' A named pasted position shows its name highlighted as caption; an unnamed one restores
        ' the default ordinal caption.
        If Not String.IsNullOrWhiteSpace(pm.Name) Then
            grpBox.Text = pm.Name
            grpBox.TextColor = SystemColors.Highlight
        Else
            grpBox.Text = (IndexOfGBox + 1).ToOrdinal() & " " & My.Resources.Bearing
            grpBox.TextColor = SystemColors.ControlText
        End If
        mtxtLat.Lat = pm.Lat
        mtxtLon.Lon = pm.Lon
        ' Focus then moves to the bearing field, the only field the paste did not fill.
        ClearResult()
        grpBox.Controls(CrossBearingFields.mtxtPeilung.ToString()).Select()
    End Sub
    Private Sub TsmiRTBCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_ResultCMS.CopyClick
        ' Copies only the coordinates of the computed position, without a name.
        AppClipboard.Position(True) = New PositionMemory With {.Lat = m_PosFix.Lat, .Lon = m_PosFix.Lon}
    End Sub
    Private Sub lblFix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblFix.Click
        ' EnableCMS is true only while a valid result is shown; focus is needed so Ctrl+C reaches
        ' lblFix_KeyDown.
        If lblFix.EnableCMS Then
            lblFix.Focus()
        End If
    End Sub
    Private Sub lblFix_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lblFix.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C AndAlso lblFix.EnableCMS Then
            AppClipboard.Position(True) = New PositionMemory With {.Lat = m_PosFix.Lat, .Lon = m_PosFix.Lon}
        End If
    End Sub
    Private Sub grpBeob_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles grpBeob.MouseEnter
        ' The distance tooltip only makes sense while a result is shown.
        If lblFix.EnableCMS = False Then Exit Sub
        Dim index As Integer
        If TypeOf sender Is ccGroupBox Then
            index = m_ListOfGroupBoxObs.IndexOf(CType(sender, ccGroupBox))
        Else 'Label
            Dim lbl As Label = CType(sender, Label)
            index = m_ListOfGroupBoxObs.FindIndex(Function(Parent As ccGroupBox) Parent.Contains(lbl))
        End If
        m_ToolTip.ToolTipTitle = My.Resources.ToolTipDistToFix
        ' m_DistanceStr is 1-based, hence index + 1 for the list position.
        m_ToolTip.Show(m_DistanceStr(index + 1), m_ListOfGroupBoxObs(index), 21, 21, 5000) 'show directly over info text
    End Sub
    Private Sub grpBeob_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles grpBeob.MouseLeave
        Dim me_ As ccGroupBox = CType(sender, ccGroupBox)
        ' Moving onto a child label raises MouseLeave on the group box; the tooltip is kept while
        ' the pointer is still inside it.
        If CheckMousePositionOnLeave(me_) Then Exit Sub
        m_ToolTip.Hide(me_)
        m_ToolTip.ToolTipTitle = String.Empty
    End Sub
    Private Sub WebViewFormClosedHandler(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' The closed window cannot be shown again, so a new hidden one takes its place with the
        ' handler moved to it.
        RemoveHandler m_WebViewForm.FormClosed, New FormClosedEventHandler(AddressOf WebViewFormClosedHandler)
        m_WebViewForm = New WebViewForm(Me) With {.MdiParent = AppMainForm, .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, New FormClosedEventHandler(AddressOf WebViewFormClosedHandler)
        ' The map button is available again only when a result exists.
        btnOsm.Enabled = lblFix.EnableCMS
    End Sub
#End Region
#Region "PRIVATE METHODS"
    <Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        ' Each message is passed to the base first, then handed to WindowsUtils.BringMeToFront
        ' with this form.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
    Private Sub ObsAdd()
        Dim NewGroupBox As New ccGroupBox
        SuspendLayout()
        m_ListOfGroupBoxObs.Add(NewGroupBox)
        Controls.Add(NewGroupBox)
        ' Adds one slot for the new box, keeping index 0 and the existing values.
        ReDim Preserve m_Lat(0 To m_Lat.Length)
        ReDim Preserve m_Lon(0 To m_Lon.Length)
        With NewGroupBox
            .Font = grpBeob.Font
            ' Boxes sit in a row: box k (1-based) starts (k-1)·(width + gap) right of grpBeob.
            ' Example: the third box is 2·(width + 6) to the right.
            .Location = New Point(grpBeob.Location.X + (m_ListOfGroupBoxObs.Count - 1) * (grpBeob.Width + m_GroupDistance), grpBeob.Location.Y)
            .Size = grpBeob.Size
            .TabIndex = grpBeob.TabIndex + m_ListOfGroupBoxObs.Count - 1
            .Text = m_ListOfGroupBoxObs.Count.ToOrdinal() & " " & My.Resources.Bearing
            AddHandler .MouseEnter, AddressOf grpBeob_MouseEnter
            AddHandler .MouseLeave, AddressOf grpBeob_MouseLeave
            ' Rebuilds each child of grpBeob with the same name, so name lookups work in every
            ' box; text boxes become the matching typed box.
            For Each ctrl As Control In grpBeob.Controls
                Dim aktControl As New Control
                Select Case True
                    Case TypeOf ctrl Is TextBoxBase
                        Select Case ctrl.Name
                            Case CrossBearingFields.mtxtBreite.ToString()
                                aktControl = New ccLatBox With
                                {
                                    .ContextMenuStrip = m_PositionCMS,
                                    .TextAlign = mtxtBreite.TextAlign
                                }
                            Case CrossBearingFields.mtxtLaenge.ToString()
                                aktControl = New ccLonBox With
                                {
                                    .ContextMenuStrip = m_PositionCMS,
                                    .TextAlign = mtxtLaenge.TextAlign
                                }
                            Case CrossBearingFields.mtxtPeilung.ToString()
                                aktControl = New ccNumBox With
                                {
                                    .HasSign = mtxtPeilung.HasSign,
                                    .HasSpace = mtxtPeilung.HasSpace,
                                    .MaxValue = mtxtPeilung.MaxValue,
                                    .MinValue = mtxtPeilung.MinValue,
                                    .Number = Nothing,
                                    .PostDecimalDigits = mtxtPeilung.PostDecimalDigits,
                                    .PreDecimalDigits = mtxtPeilung.PreDecimalDigits,
                                    .ShowLeadingZeros = mtxtPeilung.ShowLeadingZeros,
                                    .TextAlign = mtxtPeilung.TextAlign,
                                    .UnitText = mtxtPeilung.UnitText
                                }
                        End Select
                        aktControl.Font = ctrl.Font
                        aktControl.Location = ctrl.Location
                        aktControl.Name = ctrl.Name
                        aktControl.Size = ctrl.Size
                        aktControl.TabIndex = ctrl.TabIndex
                        ' Copied fields get the same handlers as grpBeob's, so edits clear the
                        ' result and lat/lon edits reset the caption.
                        AddHandler aktControl.KeyUp, AddressOf All_MTB_KeyUp
                        AddHandler aktControl.MouseWheel, AddressOf All_MTB_MouseWheel
                    Case TypeOf ctrl Is Label
                        aktControl = New Label
                        Dim lb As Label = CType(aktControl, Label)
                        With lb
                            .Font = ctrl.Font
                            .Location = ctrl.Location
                            .Name = ctrl.Name
                            .Size = ctrl.Size
                            .Text = ctrl.Text
                            .TextAlign = CType(ctrl, Label).TextAlign
                        End With
                End Select
                .Controls.Add(aktControl)
            Next
        End With
        lblFix.Width += m_GroupDistance + grpBeob.Width
        ClearResult()
        ' The buttons' tab order moves up by one so they stay after the new box; ObsRemove undoes
        ' this.
        btnCalc.TabIndex += 1
        btnOsm.TabIndex += 1
        btnRemove.TabIndex += 1
        btnAdd.TabIndex += 1
        NewGroupBox.Controls(CrossBearingFields.mtxtBreite.ToString()).Select()
        ResumeLayout()
    End Sub
    Private Sub ObsRemove()
        Dim grpbxCount As Integer = m_ListOfGroupBoxObs.Count
        ' Dropping to one box makes a calculation impossible; if only two fit, adding is allowed
        ' again.
        If grpbxCount = 2 Then
            btnCalc.Visible = False
            btnRemove.Enabled = False
            If m_MaxCountObs = 2 Then btnAdd.Enabled = True
        ElseIf grpbxCount = m_MaxCountObs Then
            btnAdd.Enabled = True
        End If
        Size = New Size(Size.Width - grpBeob.Width - m_GroupDistance, Height)
        ' Detaches the handlers ObsAdd attached before the box is dropped.
        For Each ctrl As Control In m_ListOfGroupBoxObs.Last.Controls
            If TypeOf ctrl Is TextBoxBase Then
                RemoveHandler ctrl.KeyUp, AddressOf All_MTB_KeyUp
                RemoveHandler ctrl.MouseWheel, AddressOf All_MTB_MouseWheel
            End If
        Next
        RemoveHandler m_ListOfGroupBoxObs.Last.MouseEnter, AddressOf grpBeob_MouseEnter
        RemoveHandler m_ListOfGroupBoxObs.Last.MouseLeave, AddressOf grpBeob_MouseLeave
        Controls.Remove(m_ListOfGroupBoxObs.Last)
        m_ListOfGroupBoxObs.Remove(m_ListOfGroupBoxObs.Last)
        ' Removes the slot of the dropped box, keeping index 0.
        ReDim Preserve m_Lat(0 To m_Lat.Length - 2)
        ReDim Preserve m_Lon(0 To m_Lon.Length - 2)
        btnCalc.TabIndex -= 1
        btnOsm.TabIndex -= 1
        btnRemove.TabIndex -= 1
        btnAdd.TabIndex -= 1
        lblFix.Width -= m_GroupDistance + grpBeob.Width
        ClearResult()
        ' Focus moves to the latitude field of the box that is now last.
        m_ListOfGroupBoxObs.Last.Controls(CrossBearingFields.mtxtBreite.ToString()).Select()
    End Sub
    Private Function CalcCrossBearing() As Boolean
        ' True only if every landmark lies more than π/2 from longitude 0; the x values are then
        ' shifted so the points are contiguous across longitude ±π.
        Dim PrjMove As Boolean = True
        For obs As Integer = 1 To m_NoObs
            PrjMove = PrjMove And Math.Abs(m_Lon(obs)) > Math.PI / 2
        Next obs
        ' The sums A..E build the normal equations of the least-squares solution.
        Dim A, B, C, d, E, Det As Double 'Nicht die Unterprogramme verwenden, da mehrere Loops über die Daten
        For obs As Integer = 1 To m_NoObs
            Dim MercX As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(m_Lat(obs), m_Lon(obs))
            If PrjMove Then
                ' Moves each x by PiAR toward zero, an eastern point left and a western point
                ' right.
                MercX.X -= My.GlobalVariables.ReferenceSpheroid.PiAR * Math.Sign(MercX.X)
            End If
            Dim I As Double = Math.Sin(m_Bearing(obs))
            Dim Q As Double = -Math.Cos(m_Bearing(obs))
            ' Normal (−cos b, sin b) of the bearing line; with x east and y north it is
            ' perpendicular to direction (sin b, cos b), so each line is a straight line in the
            ' Mercator plane.
            Dim Direct As New Vector2D(Q, I)
            ' Dot product of the landmark with the normal: each point (x, y) on the line gives
            ' −x·cos b + y·sin b = m_P.
            m_P(obs) = New Vector2D(MercX.X, MercX.Y) * Direct
            A += I * I
            B += I * Q
            C += Q * Q
            d += m_P(obs) * I
            E += m_P(obs) * Q
        Next obs
        m_SD = 0
        ' Determinant of the normal matrix [[C, B], [B, A]]. For two bearings it equals sin² of
        ' their difference, so the limit 0.0001 rejects lines within about 0.57° of parallel.
        ' Example: 045° and 135° give Det = 1.
        Det = A * C - B * B
        If Det > 0.0001 Then
            ' Solution of the 2×2 system by Cramer's rule, with right-hand side E for x and d for
            ' y.
            Dim X As Double = (A * E - B * d) / Det
            Dim Y As Double = (C * d - B * E) / Det
            If m_NoObs >= 3 Then
                'calculate standard deviation
                For obs As Integer = 1 To m_NoObs
                    ' Squared perpendicular distance of the solution from each line.
                    m_SD += (-X * Math.Cos(m_Bearing(obs)) + Y * Math.Sin(m_Bearing(obs)) - m_P(obs)) ^ 2
                Next obs
                ' Divides by n−2 because two unknowns were fitted, then scales by Rho·60 and
                ' rounds to one decimal.
                m_SD = MathUtils.RoundApprox(Math.Sqrt(m_SD / (m_NoObs - 2)) * Rho * 60, 1, MidpointRounding.AwayFromZero)
            End If
            If PrjMove Then
                Dim faktor As Double = My.GlobalVariables.ReferenceSpheroid.PiAR
                ' Undoes the shift of the landmarks: a negative x gets PiAR added, a positive x
                ' gets it subtracted.
                If X < 0 Then faktor = -faktor
                X -= faktor
            End If
            m_PosFix = My.GlobalVariables.ReferenceSpheroid.MercatorToBody(X, Y)
            For obs As Integer = 1 To m_NoObs
                Dim track As New Track(m_PosFix, New Position(m_Lat(obs), m_Lon(obs)))
                ' Distances are stored for the map lines and tooltips even if a later observation
                ' rejects the solution.
                m_DistanceStr(obs) = track.DOGStr
                ' Lines extend both ways, so their intersection can lie behind a landmark. A
                ' course from the fix that differs from the observed bearing by more than 0.2 rad
                ' (about 11.5°) either way round 000° rejects the solution.
                If Math.Abs(Math.IEEERemainder(track.COG - m_Bearing(obs), 2 * Math.PI)) > 0.2 Then
                    Return False
                End If
            Next obs
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub SelectFirstEmptyMTB()
        ' Error fields are gathered box by box in list order and, within a box, by tab order, so
        ' the first is the one the user meets first.
        Dim mtba As IEnumerable(Of TextBoxBase) = Enumerable.Empty(Of TextBoxBase)
        For Each grpBox As ccGroupBox In m_ListOfGroupBoxObs
            ' IsInputError is not a member of TextBoxBase, so it is read late-bound by name.
            mtba = mtba.Concat(grpBox.Controls.OfType(Of TextBoxBase)().Where(Function(mtb) CBool(CallByName(mtb, "IsInputError", CallType.Get))).OrderBy(Function(mtb) mtb.TabIndex))
        Next grpBox
        If mtba.Any Then
            mtba.First().Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End If
    End Sub
    Private Sub ClearCaptionAndResult(ByVal sender As Object)
        ' A changed latitude or longitude no longer matches a pasted name, so the caption goes
        ' back to its default; bearing edits only clear the result.
        If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
            Dim IndexOfGBox As Integer = m_ListOfGroupBoxObs.FindIndex(Function(Parent As ccGroupBox) Parent.Contains(CType(sender, TextBoxBase)))
            m_ListOfGroupBoxObs(IndexOfGBox).Text = (IndexOfGBox + 1).ToOrdinal() & " " & My.Resources.Bearing
            m_ListOfGroupBoxObs(IndexOfGBox).TextColor = SystemColors.ControlText
        End If
        ClearResult()
    End Sub
#End Region
#Region "PUBLIC METHODS"
    ''' <summary>
    ''' Also resets EnableCMS, the flag that the tooltips, copy handlers and map button use to know
    ''' a result is shown.
    ''' </summary>
    Public Sub ClearResult()
        lblFix.Clear()
        lblFix.EnableCMS = False
        btnOsm.Enabled = False
        ' Clears drawn features so the map never shows a stale result.
        If m_WebViewForm.Visible Then m_WebViewForm.ClearAllFeatures(True)
    End Sub
#End Region
#Region "PRIVATE FUNCTION"
    Private Shared Function CheckMousePositionOnLeave(ByVal GroupBox As ccGroupBox) As Boolean
        ' True only when the pointer is still inside the group box and over one of its labels.
        If GroupBox.ClientRectangle.Contains(GroupBox.PointToClient(MousePosition)) Then
            Dim Labels As IEnumerable(Of Label) = GroupBox.Controls.OfType(Of Label)()
            For Each lbl As Label In Labels
                If lbl.ClientRectangle.Contains(lbl.PointToClient(MousePosition)) Then
                    Return True
                End If
            Next lbl
        End If
        Return False
    End Function
#End Region
End Class
