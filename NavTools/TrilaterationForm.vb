' Computes a position fix on the earth from three known positions and a measured distance in
' nautical miles to each one, and shows the fix with a spread figure in a rich label. It can also
' draw the circles and points in a map window. A calculation starts in btnCalc_Click, which
' validates the input, turns the positions into vectors, checks that each pair of circles
' intersects and solves a four-unknown linear system. The fix and its spread stay in m_PosFix and
' m_SD for copying and map drawing. Any edit, wheel change or paste clears the shown result
' through ClearResult, and the map window is replaced by a fresh hidden instance each time it
' closes.
Partial Public Class TrilaterationForm
    Private m_Pos_1 As Position
    Private m_Pos_2 As Position
    Private m_Pos_3 As Position
    Private m_Givens As Givens
    ''' <summary>
    ''' Result of the last calculation; set to Nothing when a calculation finds no solution, and
    ''' read by the copy handlers and btnOsm_Click only while a result is shown.
    ''' </summary>
    Friend m_PosFix As Position
    ''' <summary>
    ''' Spread of the fix in nautical miles, rounded to one decimal; it picks the colour of the
    ''' result text.
    ''' </summary>
    Friend m_SD As Double

    ''' <summary>
    ''' One menu is shared by all six coordinate boxes; the copy and paste handlers find the clicked
    ''' box through the menu's SourceControl.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_ResultCMS As New cmsPosition(True, False)

    Private ReadOnly m_ToolTip As New ToolTip
    Private WithEvents m_WebViewForm As WebViewForm

    Public Sub New()
        InitializeComponent()
        ' The map window is created hidden here; btnOsm_Click shows it, and
        ' WebViewFormClosedHandler replaces it after every close.
        m_WebViewForm = New WebViewForm(Me) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
        }
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        mtxtBreite1.ContextMenuStrip = m_PositionCMS
        mtxtLaenge1.ContextMenuStrip = m_PositionCMS
        mtxtBreite2.ContextMenuStrip = m_PositionCMS
        mtxtLaenge2.ContextMenuStrip = m_PositionCMS
        mtxtBreite3.ContextMenuStrip = m_PositionCMS
        mtxtLaenge3.ContextMenuStrip = m_PositionCMS
        lblFix.ContextMenuStrip = m_ResultCMS
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        grpObjekt1.Text = My.Resources.Object1
        grpObjekt2.Text = My.Resources.Object2
        grpObjekt3.Text = My.Resources.Object3
        mtxtDist1.UnitText = My.Resources.NM
        mtxtDist2.UnitText = My.Resources.NM
        mtxtDist3.UnitText = My.Resources.NM
        btnOsm.Enabled = False
        ' Shifts the form 12 pixels right and 12 pixels down from its initial location.
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)
    End Sub
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If Me.WindowState = FormWindowState.Minimized Then
            ' The null-conditional check treats a missing window as not visible; closing here lets
            ' the closed handler prepare a fresh hidden window.
            If m_WebViewForm?.Visible Then m_WebViewForm.Close()
        End If
    End Sub
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' This close runs WebViewFormClosedHandler, which creates one more hidden window, so
        ' OnFormClosed must unhook and dispose that new instance.
        m_WebViewForm.Close()
    End Sub
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub
    Friend Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        ' Clearing first means a rejected input never leaves an old fix on display.
        ClearResult()
        If IsInputErrorMTB() Then Return
        m_Pos_1 = New Position(mtxtBreite1.Lat.Value, mtxtLaenge1.Lon.Value)
        m_Pos_2 = New Position(mtxtBreite2.Lat.Value, mtxtLaenge2.Lon.Value)
        m_Pos_3 = New Position(mtxtBreite3.Lat.Value, mtxtLaenge3.Lon.Value)
        ' Identical reference positions give no usable intersection; focus goes to the later
        ' duplicate and a sound marks the error.
        If m_Pos_1 = m_Pos_2 Then
            mtxtBreite2.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        ElseIf m_Pos_1 = m_Pos_3 OrElse m_Pos_2 = m_Pos_3 Then
            mtxtBreite3.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        End If
        ' One nautical mile is one arcminute, so dividing by 60 gives degrees, and dividing by Rho
        ' puts the radii on the same scale as the vector distances compared below.
        Dim dDist_1 As Double = CDbl(mtxtDist1.Number) / 60 / Rho
        Dim dDist_2 As Double = CDbl(mtxtDist2.Number) / 60 / Rho
        Dim dDist_3 As Double = CDbl(mtxtDist3.Number) / 60 / Rho

        Dim v1 As New Vector3D(m_Pos_1)
        Dim v2 As New Vector3D(m_Pos_2)
        Dim v3 As New Vector3D(m_Pos_3)
        Dim v0 As New Vector3D(0, 0, 0)
        m_PosFix = Nothing
        m_SD = 0

        Dim d1 As Double = (v2 - v1).Length
        Dim d2 As Double = (v3 - v2).Length
        Dim d3 As Double = (v1 - v3).Length
        ' Each pair of circles must strictly intersect: the gap between the centres has to lie
        ' between the difference and the sum of the radii. For example, radii of 0.1 and 0.1 with
        ' a gap of 0.3 fail because 0.3 is not below 0.2, and the label then shows no solution.
        If Math.Abs(dDist_2 - dDist_1) < d1 AndAlso d1 < dDist_1 + dDist_2 AndAlso
           Math.Abs(dDist_3 - dDist_2) < d2 AndAlso d2 < dDist_2 + dDist_3 AndAlso
           Math.Abs(dDist_1 - dDist_3) < d3 AndAlso d3 < dDist_3 + dDist_1 Then
            ' The unknowns are s, X, Y and Z, where s stands for X²+Y²+Z². Rows one to three
            ' expand |p − vi|² = ri² into s − 2p·vi = ri² − |vi|², which is linear in the four
            ' unknowns. The fourth row fixes s at 1, which pins the fix to a sphere of radius 1.
            Dim AMat(,) As Double = {{1, -2 * v1.X, -2 * v1.Y, -2 * v1.Z},
                                     {1, -2 * v2.X, -2 * v2.Y, -2 * v2.Z},
                                     {1, -2 * v3.X, -2 * v3.Y, -2 * v3.Z},
                                     {1, 0, 0, 0}}
            Dim SuchVec() As Double = {dDist_1 ^ 2 - v1.X ^ 2 - v1.Y ^ 2 - v1.Z ^ 2,
                                       dDist_2 ^ 2 - v2.X ^ 2 - v2.Y ^ 2 - v2.Z ^ 2,
                                       dDist_3 ^ 2 - v3.X ^ 2 - v3.Y ^ 2 - v3.Z ^ 2, 1}
            ' A Nothing result leaves m_PosFix at Nothing. Otherwise, by the column order, indices
            ' 1 to 3 of Unknown hold X, Y and Z, while index 0 holds s.
            m_Givens = New Givens(4, AMat, SuchVec, False)
            If m_Givens.Unknown IsNot Nothing Then
                m_PosFix = New Position(m_Givens.Unknown(1), m_Givens.Unknown(2), m_Givens.Unknown(3))
                ' Each residual is the Track DOG value from a reference point to the fix minus the
                ' entered distance. The squared residuals are summed, divided by 3 and by 2, and
                ' the root is rounded to one decimal away from zero. For example, three residuals
                ' of 0.3 give 0.27 / 6 = 0.045 and a root of about 0.21, which is shown as 0.2.
                m_SD = MathUtils.RoundApprox(Math.Sqrt(((New Track(m_Pos_1, m_PosFix).DOG - CDbl(mtxtDist1.Number)) ^ 2 +
                                                        (New Track(m_Pos_2, m_PosFix).DOG - CDbl(mtxtDist2.Number)) ^ 2 +
                                                        (New Track(m_Pos_3, m_PosFix).DOG - CDbl(mtxtDist3.Number)) ^ 2) / 3 / 2),
                                             1, MidpointRounding.AwayFromZero)
            End If
        End If
        With lblFix
            If m_PosFix Is Nothing Then
                .EnableCMS = False
                .SelectionColor = Color.Red
                .SelectedText = My.Resources.NoSolution
            Else
                .EnableCMS = True
                .SelectionColor = ForeColor
                ' A spread of 0.4 keeps ForeColor, 1.2 turns the text fuchsia and 2.0 turns it
                ' red; the first matching case wins.
                Select Case Math.Abs(m_SD) ' Angabe in NM
                    Case Is > 1.5
                        .SelectionColor = Color.Red
                    Case Is > 0.5
                        .SelectionColor = Color.Fuchsia
                End Select
                .SelectedText = "φ = " & m_PosFix.LatStr & "    λ = " & m_PosFix.LonStr
                ' The spread text after the coordinates is lowered by one pixel and set in a
                ' smaller font.
                .SelectionCharOffset = -1
                .SelectionFont = New Font(Me.Font.Name, 8.25F, FontStyle.Regular)
                .SelectedText = "      " & My.Resources.StDev & " = " & String.Format("± {0:#,##0.0}´", m_SD)
                ' An open map is redrawn at once with the new result; otherwise the map button is
                ' enabled and focused.
                If m_WebViewForm.Visible Then
                    btnOsm_Click(btnOsm, e)
                Else
                    btnOsm.Enabled = True
                    btnOsm.Select()
                End If
            End If
        End With
    End Sub
    Private Sub btnOsm_MouseHover(sender As Object, e As EventArgs) Handles btnOsm.MouseHover
        m_ToolTip.Show(My.Resources.ToolTipShowOsm, DirectCast(sender, Button), 20, 40, 5000)
    End Sub
    Private Sub btnOsm_MouseLeave(sender As Object, e As EventArgs) Handles btnOsm.MouseLeave
        m_ToolTip.Hide(DirectCast(sender, Button))
    End Sub
    Private Sub btnOsm_Click(sender As Object, e As EventArgs) Handles btnOsm.Click
        ' This is also called from btnCalc_Click while the map is open, after ClearResult has
        ' emptied it. It relies on m_PosFix being set, which holds because the button is enabled
        ' only with a result. The fix marker gets no fill colour, and the zoom covers all four
        ' positions.
        m_WebViewForm.Show()
        btnOsm.Enabled = False
        m_WebViewForm.DrawCircle(m_Pos_1, CDbl(mtxtDist1.Number))
        m_WebViewForm.DrawCircle(m_Pos_2, CDbl(mtxtDist2.Number))
        m_WebViewForm.DrawCircle(m_Pos_3, CDbl(mtxtDist3.Number))
        m_WebViewForm.DrawPoint(grpObjekt1.Text, m_Pos_1, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(grpObjekt2.Text, m_Pos_2, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(grpObjekt3.Text, m_Pos_3, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(My.Resources.Fix, m_PosFix, AppConstants.FeaturesColor, Nothing, False, False)
        m_WebViewForm.ZoomToExtent({m_Pos_1.Lat, m_Pos_2.Lat, m_Pos_3.Lat, m_PosFix.Lat},
                                   {m_Pos_1.Lon, m_Pos_2.Lon, m_Pos_3.Lon, m_PosFix.Lon})
    End Sub
    ' Event-Handler für ALLE Textboxen ******************************************************
    Private Sub All_MTB_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtBreite1.KeyUp, mtxtLaenge1.KeyUp, mtxtBreite2.KeyUp, mtxtLaenge2.KeyUp, mtxtBreite3.KeyUp,
                                                                           mtxtLaenge3.KeyUp, mtxtDist1.KeyUp, mtxtDist2.KeyUp, mtxtDist3.KeyUp
        ' Any key in any box invalidates the shown result.
        ClearCaptionAndResult(sender)
    End Sub
    Private Sub All_MTB_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtBreite1.MouseWheel, mtxtLaenge1.MouseWheel, mtxtBreite2.MouseWheel, mtxtLaenge2.MouseWheel, mtxtBreite3.MouseWheel,
                                                                                  mtxtLaenge3.MouseWheel, mtxtDist1.MouseWheel, mtxtDist2.MouseWheel, mtxtDist3.MouseWheel
        ClearCaptionAndResult(sender)
    End Sub
    Private Sub All_CopyClick(sender As Object, e As EventArgs) Handles m_PositionCMS.CopyClick
        ' SourceControl can be Nothing, for example when the menu was opened from the keyboard, so
        ' the active control serves as a fallback.
        Dim mtb As TextBoxBase = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If mtb Is Nothing Then mtb = DirectCast(ActiveControl, TextBoxBase)
        Dim strObjName As String = String.Empty
        ' Case Else takes the third pair. A default group caption is sent as an empty name, so
        ' only a name that came from an earlier paste travels with the copy.
        Select Case mtb.Name
            Case mtxtBreite1.Name, mtxtLaenge1.Name
                If grpObjekt1.Text <> My.Resources.Object1 Then strObjName = grpObjekt1.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreite1, mtxtLaenge1, strObjName, True)
            Case mtxtBreite2.Name, mtxtLaenge2.Name
                If grpObjekt2.Text <> My.Resources.Object2 Then strObjName = grpObjekt2.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreite2, mtxtLaenge2, strObjName, True)
            Case Else
                If grpObjekt3.Text <> My.Resources.Object3 Then strObjName = grpObjekt3.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreite3, mtxtLaenge3, strObjName, True)
        End Select
    End Sub
    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        ' A pasted name becomes the group caption in the highlight colour; without a name, the
        ' default caption and colour come back.
        Dim psmem As PositionMemory = AppClipboard.Position(True)
        Dim mtb As TextBoxBase = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If mtb Is Nothing Then mtb = DirectCast(ActiveControl, TextBoxBase)
        Select Case mtb.Name
            Case mtxtBreite1.Name, mtxtLaenge1.Name
                If Not String.IsNullOrWhiteSpace(psmem.Name) Then
                    grpObjekt1.Text = psmem.Name
                    grpObjekt1.TextColor = SystemColors.Highlight
                Else
                    grpObjekt1.Text = My.Resources.Object1
                    grpObjekt1.TextColor = SystemColors.ControlText
                End If
                mtxtBreite1.Lat = psmem.Lat
                mtxtLaenge1.Lon = psmem.Lon
            Case mtxtBreite2.Name, mtxtLaenge2.Name
                If Not String.IsNullOrWhiteSpace(psmem.Name) Then
                    grpObjekt2.Text = psmem.Name
                    grpObjekt2.TextColor = SystemColors.Highlight
                Else
                    grpObjekt2.Text = My.Resources.Object2
                    grpObjekt2.TextColor = SystemColors.ControlText
                End If
                mtxtBreite2.Lat = psmem.Lat
                mtxtLaenge2.Lon = psmem.Lon
            Case Else
                If Not String.IsNullOrWhiteSpace(psmem.Name) Then
                    grpObjekt3.Text = psmem.Name
                    grpObjekt3.TextColor = SystemColors.Highlight
                Else
                    grpObjekt3.Text = My.Resources.Object3
                    grpObjekt3.TextColor = SystemColors.ControlText
                End If
                mtxtBreite3.Lat = psmem.Lat
                mtxtLaenge3.Lon = psmem.Lon
        End Select
        ' The pasted position invalidates any result, and focus moves to the first box that is
        ' still invalid.
        ClearResult()
        SelectFirstEmptyMTB()
    End Sub

    Private Sub TsmiRTBCopy_Click(sender As Object, e As EventArgs) Handles m_ResultCMS.CopyClick
        ' The fix is copied without a name, so pasting it elsewhere gives a default caption.
        AppClipboard.Position(True) = New PositionMemory With {
                .Lat = m_PosFix.Lat,
                .Lon = m_PosFix.Lon
            }
    End Sub
    Private Sub lblFix_Click(sender As Object, e As EventArgs) Handles lblFix.Click
        ' Focus is taken only while a result exists, so that Ctrl+C reaches lblFix_KeyDown.
        If lblFix.EnableCMS Then lblFix.Focus()
    End Sub
    Private Sub lblFix_KeyDown(sender As Object, e As KeyEventArgs) Handles lblFix.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C AndAlso lblFix.EnableCMS Then
            AppClipboard.Position(True) = New PositionMemory With {
                    .Lat = m_PosFix.Lat,
                    .Lon = m_PosFix.Lon
                }
        End If
    End Sub
    Private Sub WebViewFormClosedHandler(sender As Object, e As FormClosedEventArgs)
        ' A form shown modeless is disposed on close, so a new hidden instance takes its place and
        ' the handler moves over to it. The map button comes back only if a result is shown.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm = New WebViewForm(Me) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
        }
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        btnOsm.Enabled = lblFix.EnableCMS
    End Sub

    ''' <summary>
    ''' DebuggerStepThrough keeps the debugger out of this override, which runs for every window
    ''' message.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
    ''' <summary>
    ''' Invalid boxes are found through the late-bound IsInputError property and sorted by group tab
    ''' index, then by box tab index, so the first in tab order gets the focus. After that, each
    ''' distance below 0.5 NM is rejected in turn, for example 0.4.
    ''' </summary>
    Private Function IsInputErrorMTB() As Boolean
        ' Fehlerüberprüfung MTBs
        Dim mtxtbs As New List(Of TextBoxBase)
        ' Erst einmal nach Tab-Reihenfolge ordnen. Die ist auch das Ziel
        ' mit dem Fokus bei Eingabefehler
        Dim lst = From grp In Me.Controls.OfType(Of GroupBox).OrderBy(Function(mtb) mtb.TabIndex)
        For Each grp As Control In lst
            Dim lst2 = From mtb In grp.Controls.OfType(Of TextBoxBase)() Where CallByName(mtb, "IsInputError", CallType.Get)
                       Order By mtb.TabIndex
            mtxtbs.AddRange(lst2)
        Next
        If mtxtbs.Any Then
            mtxtbs.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        If CDbl(mtxtDist1.Number) < 0.5 Then
            mtxtDist1.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        If CDbl(mtxtDist2.Number) < 0.5 Then
            mtxtDist2.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        If CDbl(mtxtDist3.Number) < 0.5 Then
            mtxtDist3.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' This is the same tab-order scan without the distance checks or a return value; it is used
    ''' after a paste to guide the user to the next box.
    ''' </summary>
    Private Sub SelectFirstEmptyMTB()
        ' Erstes noch leeres MTB auswählen, falls möglich
        Dim mtxtbs As New List(Of TextBoxBase)
        Dim lst = From grp In Me.Controls.OfType(Of GroupBox).OrderBy(Function(mtb) mtb.TabIndex)
        For Each grp As Control In lst
            Dim lst2 = From mtb In grp.Controls.OfType(Of TextBoxBase)() Where CallByName(mtb, "IsInputError", CallType.Get)
                       Order By mtb.TabIndex
            mtxtbs.AddRange(lst2)
        Next
        If mtxtbs.Any Then
            mtxtbs.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End If
    End Sub
    Private Sub ClearCaptionAndResult(sender As Object)
        ' Only coordinate boxes reset the caption of their group, because a pasted name no longer
        ' fits edited coordinates; distance boxes only clear the result.
        If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
            Select Case DirectCast(sender, TextBoxBase).Name
                Case mtxtBreite1.Name, mtxtLaenge1.Name
                    grpObjekt1.Text = My.Resources.Object1
                    grpObjekt1.TextColor = SystemColors.ControlText
                Case mtxtBreite2.Name, mtxtLaenge2.Name
                    grpObjekt2.Text = My.Resources.Object2
                    grpObjekt2.TextColor = SystemColors.ControlText
                Case Else ' mtxtBreite3.Name, mtxtLaenge3.Name
                    grpObjekt3.Text = My.Resources.Object3
                    grpObjekt3.TextColor = SystemColors.ControlText
            End Select
        End If
        ClearResult()
    End Sub

    ''' <summary>
    ''' This leaves m_PosFix and m_SD untouched; map features are removed only while the map is
    ''' visible.
    ''' </summary>
    Public Sub ClearResult()
        With lblFix
            .Clear()
            .EnableCMS = False
        End With
        btnOsm.Enabled = False
        If m_WebViewForm.Visible Then m_WebViewForm.ClearAllFeatures(True)
    End Sub
End Class
