' Computes a position fix from three reference points and the two angles observed between them,
' and shows the result here and, on request, in a separate map window. A click on the calculate
' button validates the inputs, builds the three positions and stores Cassini's result tuple in
' m_Result. The label, tooltips, copy handlers and map drawing all read that tuple afterwards.
' Every edit, wheel turn or paste calls ClearResult, so a shown fix always matches the current
' input. The map window is created up front and replaced by a fresh hidden instance whenever it
' closes, so the map button can show it again.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Drawing
Imports System.Windows.Forms


Public Class ResectionForm
#Region "Membervariablen"
    Private m_PosLeft As Position
    Private m_PosCenter As Position
    Private m_PosRight As Position
    ''' <summary>
    ''' Holds the last Cassini result: the status code (as listed in Cassini), the fix, and the DOG
    ''' strings of the tracks from the fix to the left, center and right point. It is Nothing before
    ''' the first calculation. Most readers check lblFix.EnableCMS first, and only status 0 sets
    ''' that flag.
    ''' </summary>
    Private m_Result As Tuple(Of Integer, Position, String, String, String)
#End Region

#Region "Properties"
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_ResultCMS As New cmsPosition(True, False)

    Private ReadOnly m_ToolTip As New ToolTip

    ''' <summary>
    ''' WebViewFormClosedHandler swaps this instance out after every close, so never keep a
    ''' reference to it elsewhere.
    ''' </summary>
    Private WithEvents m_WebViewForm As WebViewForm

#End Region

#Region "Konstruktor + Load"
    Public Sub New()
        '' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        '' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        m_WebViewForm = New WebViewForm(Me) With
            {.MdiParent = My.Forms.AppMainForm,
             .MinimizeBox = False}
        ' This handler must be detached again before the form goes away; OnFormClosed does that.
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler

        mtxtBreiteLinks.ContextMenuStrip = m_PositionCMS
        mtxtLaengeLinks.ContextMenuStrip = m_PositionCMS
        mtxtBreiteMitte.ContextMenuStrip = m_PositionCMS
        mtxtLaengeMitte.ContextMenuStrip = m_PositionCMS
        mtxtBreiteRechts.ContextMenuStrip = m_PositionCMS
        mtxtLaengeRechts.ContextMenuStrip = m_PositionCMS
        ' All six coordinate boxes share the position menu, and its handlers find the clicked box
        ' through SourceControl. The result label gets its own menu.
        lblFix.ContextMenuStrip = m_ResultCMS
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        mtxtAlpha.IsWarningInterrupted = True
        mtxtBeta.IsWarningInterrupted = True

        grpObjektLinks.Text = My.Resources.TargetLeft
        grpObjektMitte.Text = My.Resources.TargetCenter
        grpObjektRechts.Text = My.Resources.TargetRight

        btnOsm.Enabled = False

        Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        If Me.WindowState = FormWindowState.Minimized Then
            ' The map is closed only while it is shown. Closing it fires WebViewFormClosedHandler,
            ' which puts a fresh hidden map form in its place.
            If m_WebViewForm?.Visible Then
                m_WebViewForm.Close()
            End If
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' If the map is open, closing it here runs WebViewFormClosedHandler, which builds a new
        ' hidden instance. OnFormClosed then unhooks and disposes that instance.
        m_WebViewForm.Close()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub

#End Region

#Region "Cassini"
    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        ClearResult()

        ' IsInputErrorMTB also rejects zero angles, because Cassini divides by their tangent.
        If IsInputErrorMTB() Then Return

        m_PosLeft = New Position(mtxtBreiteLinks.Lat.Value, mtxtLaengeLinks.Lon.Value)
        m_PosCenter = New Position(mtxtBreiteMitte.Lat.Value, mtxtLaengeMitte.Lon.Value)
        m_PosRight = New Position(mtxtBreiteRechts.Lat.Value, mtxtLaengeRechts.Lon.Value)

        ' Position is compared with its "=" operator. If left equals center, focus goes to the
        ' center latitude. Any other duplicate involves the right point, so focus goes to the
        ' right latitude.
        If m_PosLeft = m_PosCenter Then
            mtxtBreiteMitte.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        ElseIf m_PosLeft = m_PosRight OrElse m_PosCenter = m_PosRight Then
            mtxtBreiteRechts.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        End If

        ' Cassini passes both angles straight to Math.Tan, so they are taken in radians.
        m_Result = Cassini(m_PosLeft, m_PosCenter, m_PosRight, mtxtAlpha.Angle.Value, mtxtBeta.Angle.Value)

        With lblFix
            ' ClearResult already reset the label colour, so only the failure cases set red.
            Select Case m_Result.Item1
                Case 0
                    .Text = $"φ = {m_Result.Item2.LatStr}    λ = {m_Result.Item2.LonStr}"
                    .EnableCMS = True
                    ' If the map is already open, it is redrawn at once through the button
                    ' handler, which also disables the button. Otherwise the button is offered.
                    If m_WebViewForm.Visible Then
                        btnOsm_Click(btnOsm, e)
                    Else
                        btnOsm.Enabled = True
                        btnOsm.Select()
                    End If
                Case 1, 3
                    .Text = My.Resources.NoOrInexactSolution
                    .ForeColor = Color.Red
                    .EnableCMS = False
                Case 2
                    .Text = My.Resources.NoSolution
                    .ForeColor = Color.Red
                    .EnableCMS = False
            End Select
        End With
    End Sub
#End Region

#Region "btnOsm"
    Private Sub btnOsm_MouseHover(sender As Object, e As EventArgs) Handles btnOsm.MouseHover
        m_ToolTip.Show(My.Resources.ToolTipShowOsm, CType(sender, Button), 20, 40, 5000)
    End Sub

    Private Sub btnOsm_MouseLeave(sender As Object, e As EventArgs) Handles btnOsm.MouseLeave
        m_ToolTip.Hide(CType(sender, Button))
    End Sub

    Private Sub btnOsm_Click(sender As Object, e As EventArgs) Handles btnOsm.Click
        m_WebViewForm.Show()
        btnOsm.Enabled = False
        ' Draws the three reference points, the fix, and a line from each reference point to the
        ' fix carrying that track's DOG string. It then zooms to the extent of all four points. A
        ' status-0 m_Result is needed, and the button is only enabled after one.
        m_WebViewForm.DrawPoint(grpObjektLinks.Text, m_PosLeft, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(grpObjektMitte.Text, m_PosCenter, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(grpObjektRechts.Text, m_PosRight, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        m_WebViewForm.DrawPoint(My.Resources.Fix, m_Result.Item2, AppConstants.FeaturesColor, Nothing, False, False)
        m_WebViewForm.DrawLine(m_PosLeft, m_Result.Item2, m_Result.Item3, False, False)
        m_WebViewForm.DrawLine(m_PosCenter, m_Result.Item2, m_Result.Item4, False, False)
        m_WebViewForm.DrawLine(m_PosRight, m_Result.Item2, m_Result.Item5, False, False)
        m_WebViewForm.ZoomToExtent({m_PosLeft.Lat, m_PosCenter.Lat, m_PosRight.Lat, m_Result.Item2.Lat},
                                   {m_PosLeft.Lon, m_PosCenter.Lon, m_PosRight.Lon, m_Result.Item2.Lon})
    End Sub
#End Region

#Region "Event-Handler+Methoden für MaskedTextBoxen"
    Private Sub All_MTB_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtBreiteLinks.KeyUp, mtxtLaengeLinks.KeyUp,
            mtxtBreiteMitte.KeyUp, mtxtLaengeMitte.KeyUp, mtxtBreiteRechts.KeyUp, mtxtLaengeRechts.KeyUp,
            mtxtAlpha.KeyUp, mtxtBeta.KeyUp
        ClearCaptionAndResult(sender)
    End Sub

    Private Sub All_MTB_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtBreiteLinks.MouseWheel, mtxtLaengeLinks.MouseWheel,
    mtxtBreiteMitte.MouseWheel, mtxtLaengeMitte.MouseWheel, mtxtBreiteRechts.MouseWheel, mtxtLaengeRechts.MouseWheel,
    mtxtAlpha.MouseWheel, mtxtBeta.MouseWheel
        ClearCaptionAndResult(sender)
    End Sub

    Private Sub All_CopyClick(sender As Object, e As EventArgs) Handles m_PositionCMS.CopyClick
        ' SourceControl can be Nothing, in which case the focused control is used. Case Else
        ' treats anything that is neither a left nor a center box as the right pair.
        Dim TextBoxBase As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If TextBoxBase Is Nothing Then TextBoxBase = CType(ActiveControl, TextBoxBase)
        Dim TargetName As String = String.Empty

        Select Case TextBoxBase.Name
            Case mtxtBreiteLinks.Name, mtxtLaengeLinks.Name
                ' The caption differs from the default only after a named position was pasted.
                ' Only then does the name travel with the copied coordinates.
                If grpObjektLinks.Text <> My.Resources.TargetLeft Then TargetName = grpObjektLinks.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreiteLinks, mtxtLaengeLinks, TargetName, True)
            Case mtxtBreiteMitte.Name, mtxtLaengeMitte.Name
                If grpObjektMitte.Text <> My.Resources.TargetCenter Then TargetName = grpObjektMitte.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreiteMitte, mtxtLaengeMitte, TargetName, True)
            Case Else
                If grpObjektRechts.Text <> My.Resources.TargetRight Then TargetName = grpObjektRechts.Text
                AppClipboard.CopyPositionFromMTB(mtxtBreiteRechts, mtxtLaengeRechts, TargetName, True)
        End Select
    End Sub

    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        ' A named position becomes the group caption, highlighted. An unnamed one restores the
        ' default caption.
        Dim Pos As PositionMemory = AppClipboard.Position(True)
        Dim MTB As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        If MTB Is Nothing Then MTB = CType(ActiveControl, TextBoxBase)

        Select Case MTB.Name
            Case mtxtBreiteLinks.Name, mtxtLaengeLinks.Name
                If Not String.IsNullOrWhiteSpace(Pos.Name) Then
                    grpObjektLinks.Text = Pos.Name
                    grpObjektLinks.TextColor = SystemColors.Highlight
                Else
                    grpObjektLinks.Text = My.Resources.TargetLeft
                    grpObjektLinks.TextColor = SystemColors.ControlText
                End If
                mtxtBreiteLinks.Lat = Pos.Lat
                mtxtLaengeLinks.Lon = Pos.Lon
            Case mtxtBreiteMitte.Name, mtxtLaengeMitte.Name
                If Not String.IsNullOrWhiteSpace(Pos.Name) Then
                    grpObjektMitte.Text = Pos.Name
                    grpObjektMitte.TextColor = SystemColors.Highlight
                Else
                    grpObjektMitte.Text = My.Resources.TargetCenter
                    grpObjektMitte.TextColor = SystemColors.ControlText
                End If
                mtxtBreiteMitte.Lat = Pos.Lat
                mtxtLaengeMitte.Lon = Pos.Lon
            Case Else
                If Not String.IsNullOrWhiteSpace(Pos.Name) Then
                    grpObjektRechts.Text = Pos.Name
                    grpObjektRechts.TextColor = SystemColors.Highlight
                Else
                    grpObjektRechts.Text = My.Resources.TargetRight
                    grpObjektRechts.TextColor = SystemColors.ControlText
                End If
                mtxtBreiteRechts.Lat = Pos.Lat
                mtxtLaengeRechts.Lon = Pos.Lon
        End Select
        ' Pasted coordinates invalidate any shown fix. Focus then moves to the next box still in
        ' error, so the user can keep filling in.
        ClearResult()
        SelectFirstEmptyMTB()
    End Sub
#End Region

#Region "Eventhandler für Ergebnis"
    Private Sub TsmiRTBCopy_Click(sender As Object, e As EventArgs) Handles m_ResultCMS.CopyClick
        ' Copies the fix without a name, unlike the position-menu copies.
        AppClipboard.Position(True) = New PositionMemory With {.Lat = m_Result.Item2.Lat,
                                                               .Lon = m_Result.Item2.Lon}
    End Sub

    Private Sub lblFix_Click(sender As Object, e As EventArgs) Handles lblFix.Click
        ' Focusing the label lets it receive the Ctrl+C handled in lblFix_KeyDown. Without a fix,
        ' a click does not focus it.
        If lblFix.EnableCMS Then lblFix.Focus()
    End Sub

    Private Sub lblFix_KeyDown(sender As Object, e As KeyEventArgs) Handles lblFix.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C AndAlso lblFix.EnableCMS Then
            AppClipboard.Position(True) = New PositionMemory With {.Lat = m_Result.Item2.Lat,
                                                                   .Lon = m_Result.Item2.Lon}
        End If
    End Sub
#End Region

#Region "Eventhandler für Beobachtungsgruppen"
    Private Sub grpBeob_MouseEnter(sender As Object, e As EventArgs) Handles grpObjektLinks.MouseEnter, grpObjektMitte.MouseEnter,
    grpObjektRechts.MouseEnter
        ' Tooltips appear only while a fix is shown. For other statuses the distance strings are
        ' empty, and before the first run m_Result is Nothing.
        If lblFix.EnableCMS Then
            m_ToolTip.ToolTipTitle = My.Resources.ToolTipDistToFix
            ' The title is set before Show so this tip carries it. The sender's name picks which
            ' track distance is displayed.
            Select Case CType(sender, GroupBox).Name
                Case grpObjektLinks.Name
                    m_ToolTip.Show(m_Result.Item3, grpObjektLinks, 21, 21, 5000)
                Case grpObjektMitte.Name, lblPhiMitte.Name, lblLambdaMitte.Name
                    m_ToolTip.Show(m_Result.Item4, grpObjektMitte, 21, 21, 5000)
                Case Else
                    m_ToolTip.Show(m_Result.Item5, grpObjektRechts, 21, 21, 5000)
            End Select
        End If
    End Sub

    Private Sub grpBeob_MouseLeave(sender As Object, e As EventArgs) Handles grpObjektLinks.MouseLeave, grpObjektMitte.MouseLeave,
    grpObjektRechts.MouseLeave
        Dim GroupBox As ccGroupBox = CType(sender, ccGroupBox)

        ' MouseLeave also fires when the pointer moves onto a label inside the group. In that case
        ' the tooltip stays.
        If Not CheckMousePositionOnLeave(GroupBox) Then
            m_ToolTip.Hide(GroupBox)
            ' The title is reset because the map button's tooltip shares m_ToolTip and must not
            ' show it.
            m_ToolTip.ToolTipTitle = String.Empty
        End If
    End Sub
#End Region

#Region "WebView"
    Private Sub WebViewFormClosedHandler(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        ' A closed form cannot be shown again, so a fresh hidden instance replaces it. The handler
        ' moves to the new instance, so the next close repeats this.
        m_WebViewForm = New WebViewForm(Me) With
            {.MdiParent = My.Forms.AppMainForm,
             .MinimizeBox = False}
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        ' The map button is available again only while a fix is shown.
        btnOsm.Enabled = lblFix.EnableCMS
    End Sub
#End Region

#Region "WndProc"
    ''' <summary>
    ''' DebuggerStepThrough stops the debugger from stepping into this override, which runs for
    ''' every window message. After default processing, each message goes to
    ''' WindowsUtils.BringMeToFront.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)

        WindowsUtils.BringMeToFront(m, Me)
    End Sub
#End Region

#Region "Funktionen"
    Friend Function Cassini(PosLeft As Position, PosCenter As Position, PosRight As Position,
        Alpha As Double, Beta As Double) As Tuple(Of Integer, Position, String, String, String)
        '"Item1 = 0 -> OK"
        '"Item1 = 1 -> Strecken Null bzw. zu kurz, machen keinen Sinn"
        '"Item1 = 2 -> Gleichungssystem konnte nicht richtig gelöst werden -> kein Ergebnis"
        '"Item1 = 3 -> Genauigkeit der Rückwärtsberechnung zu schlecht"
        Dim FixPos As Position = Nothing

        ' This is True only when all three longitudes lie beyond ±π/2 radians, that is, in the
        ' half of the globe centred on the ±π meridian. The non-short-circuit And evaluates all
        ' three tests.
        Dim Pi5AR As Boolean = Math.Abs(PosLeft.Lon) > Math.PI / 2 And Math.Abs(PosCenter.Lon) > Math.PI / 2 And Math.Abs(PosRight.Lon) > Math.PI / 2

        Dim PosLeftM As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(PosLeft)
        Dim PosCenterM As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(PosCenter)
        Dim PosRightM As Vector2D = My.GlobalVariables.ReferenceSpheroid.BodyToMercator(PosRight)

        ' Positive X values lose PiAR and negative ones gain it. In PiAR units, X values of 0.9
        ' and −0.95 become −0.1 and 0.05, so the two points end up 0.15 apart instead of 1.85.
        If Pi5AR Then
            Dim P5AR As Double = My.GlobalVariables.ReferenceSpheroid.PiAR
            PosLeftM.X -= P5AR * Math.Sign(PosLeftM.X)
            PosCenterM.X -= P5AR * Math.Sign(PosCenterM.X)
            PosRightM.X -= P5AR * Math.Sign(PosRightM.X)
        End If

        '' Linke Konstante
        Dim CLeft As Double = Math.Tan(Alpha)
        '' X-Koordinate der linken Konstante
        Dim XKonstanteLeft As Double = PosLeftM.X + (PosCenterM.Y - PosLeftM.Y) / CLeft
        '' Y-Koordinate der linken Konstante
        Dim YKonstanteLeft As Double = PosLeftM.Y - (PosCenterM.X - PosLeftM.X) / CLeft
        '' Rechte Konstante
        Dim CRight As Double = Math.Tan(Beta)
        '' X-Koordinate der rechten Konstante
        Dim XKonstanteRight As Double = PosRightM.X + (PosRightM.Y - PosCenterM.Y) / CRight
        '' Y-Koordinate der rechten Konstante
        Dim YKonstanteRight As Double = PosRightM.Y - (PosRightM.X - PosCenterM.X) / CRight

        '' Vergleich der beiden Konstanten
        If Math.Abs(XKonstanteLeft - XKonstanteRight) < 0.00001 AndAlso Math.Abs(YKonstanteLeft - YKonstanteRight) < 0.00001 Then
            '' Beide Strecken sind Null bzw. zu kurz, machen keinen Sinn
            Return Tuple.Create(1, FixPos, String.Empty, String.Empty, String.Empty)
        End If

        Dim XFix, YFix As Double

        ' Each auxiliary point comes from the center point combined with the left point and
        ' tan(Alpha), or with the right point and tan(Beta). The fix is the foot of the
        ' perpendicular from the center point onto the line through both auxiliary points. If that
        ' line is vertical (equal X), the fix takes the line's X and the center's Y. If it is
        ' horizontal (equal Y), the fix takes the center's X and the line's Y.
        If Math.Abs(XKonstanteLeft - XKonstanteRight) < 0.00001 Then
            XFix = XKonstanteLeft
            YFix = PosCenterM.Y
        ElseIf Math.Abs(YKonstanteLeft - YKonstanteRight) < 0.00001 Then
            XFix = PosCenterM.X
            YFix = YKonstanteLeft
        Else
            '' Festpunktermittlung -> Wenn linke Konstante = rechte Konstante, dann ist die Koordinate des Festpunktes ebenso berechnet
            '' Wenn nicht, dann Gleichungssystem lösen ("Schnittpunktbestimmung")
            '" Berechnung der Steigung der Schnittgeraden - angenommen die schneiden sich nicht senkrecht
            '" Zweipunktegleichung: (y-y0)/(x-x0)=m
            Dim MSektor As Double = (XKonstanteLeft - XKonstanteRight) / (YKonstanteLeft - YKonstanteRight)
            '" Berechne den Schnittpunkt der Linie AM mit dem Sektor (X0) -> Y1 = 0
            YFix = (YKonstanteLeft + (PosCenterM.X - XKonstanteLeft + (PosCenterM.Y - YKonstanteLeft) / MSektor) / (MSektor + 1 / MSektor))
            ' MSektor is dX/dY along the line through the auxiliary points, and YFix is the foot
            ' of the perpendicular from the center point. Example: auxiliary points (0,0) and
            ' (2,2) and center (2,0) give MSektor 1, YFix = (2 + 0) / (1 + 1) = 1 and XFix = 1,
            ' the foot of the perpendicular on y = x.
            XFix = (XKonstanteLeft + (YFix - YKonstanteLeft) * MSektor)
            '" Berechnung des Schnittpunktes gegenläufig -> X2 = 0, Probe
            Dim YFix2 As Double = (YKonstanteRight + (PosCenterM.X - XKonstanteRight + (PosCenterM.Y - YKonstanteRight) / MSektor) / (MSektor + 1 / MSektor))
            ' The same formulas, run from the right auxiliary point, serve as a check. A
            ' difference above 0.00001 in either coordinate returns status 2.
            Dim XFix2 As Double = (XKonstanteRight + (YFix - YKonstanteRight) * MSektor)
            '" Kann gegen Null geprüft werden, doch wenn der Sektor Null ist, dann wird auch der X-Festpunkt Null
            '" -> Fehlerhaft! Folglich ist X und Y ungleich Null und prüfen auf Differenz der Sektoren
            If Math.Abs(XFix - XFix2) > 0.00001 OrElse Math.Abs(YFix - YFix2) > 0.00001 Then
                '" Gleichungssystem nicht richtig gelöst, bei einer Neuberechnung kann es mal klappen
                Return Tuple.Create(2, FixPos, String.Empty, String.Empty, String.Empty)
            End If
        End If

        ' Undoes the shift with the same sign rule. In PiAR units, −0.1 becomes 0.9 and 0.05
        ' becomes −0.95. An XFix of exactly 0 counts as positive.
        If Pi5AR Then
            Dim P5AR As Double = My.GlobalVariables.ReferenceSpheroid.PiAR
            If XFix < 0.0 Then P5AR = -P5AR
            XFix -= P5AR
        End If

        FixPos = My.GlobalVariables.ReferenceSpheroid.MercatorToBody(XFix, YFix)

        ' Tracks run from the fix to each reference point. If any DOG is below 0.5 the result is
        ' status 3; otherwise status 0 carries their DOG strings.
        Dim TrackLeftToFix As New Track(FixPos, PosLeft)
        Dim TrackCenterToFix As New Track(FixPos, PosCenter)
        Dim TrackRightToFix As New Track(FixPos, PosRight)

        If TrackLeftToFix.DOG < 0.5 OrElse TrackCenterToFix.DOG < 0.5 OrElse TrackRightToFix.DOG < 0.5 Then
            Return Tuple.Create(3, FixPos, String.Empty, String.Empty, String.Empty)
        End If

        Return Tuple.Create(0, FixPos, TrackLeftToFix.DOGStr, TrackCenterToFix.DOGStr, TrackRightToFix.DOGStr)
    End Function
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Collects the boxes reporting IsInputError group by group, in TabIndex order, and focuses the
    ''' first one with a beep. IsInputError is read late-bound through CallByName, so every
    ''' TextBoxBase inside a group must expose it. The query is lazy, so Any and First each
    ''' re-evaluate it. Angles of exactly 0 are also rejected, because tan(0) is a divisor in
    ''' Cassini.
    ''' </summary>
    Private Function IsInputErrorMTB() As Boolean
        Dim MaskedTextBoxes As IEnumerable(Of TextBoxBase) = Enumerable.Empty(Of TextBoxBase)
        '' Nach GroupBox sortieren, ansonsten hat man den Beobachtungspunkt nicht im Fokus
        For Each GroupBox As GroupBox In Controls.OfType(Of GroupBox)().OrderBy(Function(mtb) mtb.TabIndex)
            MaskedTextBoxes = MaskedTextBoxes.Concat(
            GroupBox.Controls.OfType(Of TextBoxBase).Where(Function(mtb) CBool(CallByName(mtb, "IsInputError", CallType.Get))).OrderBy(Function(mtb) mtb.TabIndex)
            )
        Next

        If MaskedTextBoxes.Any Then
            MaskedTextBoxes.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        ElseIf mtxtAlpha.Angle.Value = 0.0 Then
            mtxtAlpha.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        ElseIf mtxtBeta.Angle.Value = 0.0 Then
            mtxtBeta.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs the same scan as IsInputErrorMTB, without the angle checks and without a result. If no
    ''' box is in error, focus stays where it is.
    ''' </summary>
    Private Sub SelectFirstEmptyMTB()
        Dim MaskedTextBoxes As IEnumerable(Of TextBoxBase) = Enumerable.Empty(Of TextBoxBase)
        '' Nach GroupBox sortieren, ansonsten hat man den Beobachtungspunkt nicht im Fokus
        For Each GroupBox As GroupBox In Controls.OfType(Of GroupBox)().OrderBy(Function(mtb) mtb.TabIndex)
            MaskedTextBoxes = MaskedTextBoxes.Concat(
            GroupBox.Controls.OfType(Of TextBoxBase).Where(Function(mtb) CBool(CallByName(mtb, "IsInputError", CallType.Get))).OrderBy(Function(mtb) mtb.TabIndex)
            )
        Next

        If MaskedTextBoxes.Any Then
            MaskedTextBoxes.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End If
    End Sub

    Private Sub ClearCaptionAndResult(sender As Object)
        ' Only coordinate boxes reset their group caption, because a typed coordinate no longer
        ' matches a pasted name. Angle boxes only clear the result.
        If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
            Dim MTB As TextBoxBase = CType(sender, TextBoxBase)
            Select Case MTB.Name
                Case mtxtBreiteLinks.Name, mtxtLaengeLinks.Name
                    grpObjektLinks.Text = My.Resources.TargetLeft
                    grpObjektLinks.TextColor = SystemColors.ControlText
                Case mtxtBreiteMitte.Name, mtxtLaengeMitte.Name
                    grpObjektMitte.Text = My.Resources.TargetCenter
                    grpObjektMitte.TextColor = SystemColors.ControlText
                Case Else
                    grpObjektRechts.Text = My.Resources.TargetRight
                    grpObjektRechts.TextColor = SystemColors.ControlText
            End Select
        End If

        ClearResult()
    End Sub

    ''' <summary>
    ''' Afterwards the map button is disabled and the fix label cannot be copied until a calculation
    ''' returns status 0. Map features are cleared only while the map is shown.
    ''' </summary>
    Public Sub ClearResult()
        With lblFix
            .Text = String.Empty
            .ForeColor = SystemColors.ControlText
            .EnableCMS = False
        End With

        btnOsm.Enabled = False

        If m_WebViewForm.Visible Then
            m_WebViewForm.ClearAllFeatures(True)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the pointer is still inside the group and over one of its direct
    ''' Label children. Any other child control counts as leaving. MousePosition is in screen
    ''' coordinates and is converted into each control's client coordinates.
    ''' </summary>
    Private Shared Function CheckMousePositionOnLeave(ByVal GroupBox As ccGroupBox) As Boolean
        If GroupBox.ClientRectangle.Contains(GroupBox.PointToClient(MousePosition)) Then
            For Each Label As Label In GroupBox.Controls.OfType(Of Label)
                If Label.ClientRectangle.Contains(Label.PointToClient(MousePosition)) Then Return True
            Next
        End If

        Return False

    End Function
#End Region

End Class
