''' <summary>
''' Form for a great-ellipse calculation. Results are cleared on every input change and are only
''' filled again by an explicit click on btnCalc.
''' </summary>
Public Class GreatEllipticForm

#Region " Properties "
    ''' <summary>
    ''' Holds the last calculation. The result context menu copies vertex and equator crossing from
    ''' here, not from the label text.
    ''' </summary>
    Friend m_GreatElliptic As GreatEllipticSailing
    ''' <summary>
    ''' Replaced by the calculated route on each calculation and emptied by ClearAllResults. The
    ''' route list and world map forms are built with this same reference.
    ''' </summary>
    Private m_Route As New WaypointList
    Private m_RouteListForm As RouteListForm
    Private m_RouteListFormLoaded As Boolean
    Private m_WorldMapForm As WorldMapForm
    Private m_WorldMapFormLoaded As Boolean
    Private ReadOnly m_ErrProv As New ErrorProvider
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)   'Context menu strip der MaskedTextBoxes
    Private WithEvents m_ResultCMS As New cmsPosition(True, False)    'Context menu strip der Label. 
                                                                      'Diese Label sind nicht vom Typ CMSLabel, also mit ContextMenu.
#End Region

#Region " Constructor "
    Public Sub New()
        InitializeComponent()

        'Kontextmenü-/Shortcut-Handlers zuweisen:
        mtxtBreiteStart.ContextMenuStrip = Me.m_PositionCMS
        mtxtLaengeStart.ContextMenuStrip = Me.m_PositionCMS
        mtxtBreiteZiel.ContextMenuStrip = Me.m_PositionCMS
        mtxtLaengeZiel.ContextMenuStrip = Me.m_PositionCMS
        lblVertex.ContextMenuStrip = Me.m_ResultCMS
        lblIntersectEQ.ContextMenuStrip = Me.m_ResultCMS
    End Sub
#End Region

#Region " Event Overrides "
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Offsets the default location by 12 pixels in both directions.
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

        Me.mtxtFahrt.UnitText = My.Resources.kn
        Me.chkSpeed.Checked = True
        Me.chkLatLimit.Checked = False
        Me.lblGrenzbreite.Enabled = False
        Me.lblPhiGB.Enabled = False
        Me.mtxtLatLimit.Enabled = False
        Me.lblScheitel.Enabled = False
        Me.lblVertex.EnableCMS = True           'Initial, all results having a ContextMenuStrip are not shown
        Me.lblEQ.Enabled = False
        Me.lblIntersectEQ.EnableCMS = True
        Me.btnWaypoints.Enabled = False
        Me.btnWorldMap.Enabled = False   'WorldMapForm isn't shown initially

        'GroupBox colors
        Me.grpDeparture.TextColor = SystemColors.Highlight
        Me.grpDestination.TextColor = SystemColors.Highlight

        'ErrorProvider für die Erkennung, dass keine Grenzbreite in den Berechnungen falls erforderlich berücksichtigt wurde
        Me.m_ErrProv.BlinkStyle = ErrorBlinkStyle.NeverBlink     'Shows always the error icon so far it's not explicitly set to empty.
        Me.m_ErrProv.Icon = My.Resources.WarningIcon
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Minimizing this form closes its world map.
        If Me.WindowState = FormWindowState.Minimized Then
            If Me.m_WorldMapFormLoaded Then
                Me.m_WorldMapForm.Close()
            End If
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If Me.m_WorldMapFormLoaded Then
            'In order to mark the main form's checkbox before closing this form.
            Me.m_WorldMapForm.Close()
        End If
    End Sub
#End Region

#Region " Properties "
    Public Property WorldMapFormLoaded As Boolean
        Get
            Return m_WorldMapFormLoaded
        End Get
        Set(value As Boolean)
            m_WorldMapFormLoaded = value
            ' The world map button stays disabled while a map is open, so at most one map is
            ' created per click.
            Me.btnWorldMap.Enabled = Not Me.m_WorldMapFormLoaded
        End Set
    End Property

    Public Property RouteListFormLoaded As Boolean
        Get
            Return m_RouteListFormLoaded
        End Get
        Set(value As Boolean)
            m_RouteListFormLoaded = value
            'Der Button btnWaypoints ist nur dann aktiviert, wenn mehr als 2 Wegpunkte vorliegen und RouteListForm nicht geladen ist.
            If Me.m_RouteListFormLoaded OrElse Me.m_Route.Count <= 2 Then
                Me.btnWaypoints.Enabled = False
            Else
                Me.btnWaypoints.Enabled = True
            End If
        End Set
    End Property
#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Der Handler wird von allen Preference-CheckBoxes geteilt.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Es geht darum, über die Änderungen beim Berechnen der GC bezogen auf æquatoriale und bei der Verwendung einer Grenzbreite.
    ''' Die Änderungen sollten erst nach dem Klick auf die Berechnen-Befehlsschaltfläche wirksam werden.
    ''' </remarks>
    Private Sub chk_CheckedChanged(Sender As Object, e As EventArgs) Handles chkLatLimit.CheckedChanged,
                                                                             chkSpeed.CheckedChanged
        Dim chk As CheckBox = DirectCast(Sender, CheckBox)
        ' TabStop is reset on every change, so the check boxes stay out of the tab order.
        chk.TabStop = False     'Tabstop immer deaktivieren!

        Select Case chk.Name
            Case Me.chkSpeed.Name
                If chk.Checked Then
                    Me.lblFahrt.Enabled = True
                    Me.lblF.Enabled = True
                    Me.mtxtFahrt.Enabled = True
                    Me.lblFahrtdauer.Enabled = True
                Else
                    Me.lblFahrt.Enabled = False
                    Me.lblF.Enabled = False
                    ' The speed is cleared so that re-enabling starts from an empty field.
                    Me.mtxtFahrt.Number = Nothing
                    Me.mtxtFahrt.Enabled = False
                    Me.lblFahrtdauer.Enabled = False
                End If
            Case Me.chkLatLimit.Name
                If DirectCast(Sender, CheckBox).Checked Then
                    Me.lblGrenzbreite.Enabled = True
                    Me.lblPhiGB.Enabled = True
                    Me.mtxtLatLimit.Enabled = True
                Else
                    Me.lblGrenzbreite.Enabled = False
                    Me.lblPhiGB.Enabled = False
                    ' The latitude limit is cleared the same way.
                    Me.mtxtLatLimit.Lat = Nothing
                    Me.mtxtLatLimit.Enabled = False
                End If
        End Select

        'Reset:
        ClearAllResults(Sender)
        'Fokuswechsel nach nächste leere MTB
        SelectFirstEmptyMTB()
    End Sub

    ''' <summary>
    ''' Der Handler wird von allen MTBs geteilt.
    ''' Bei jeder Koodinateneingabe wird der Inhalt aller Ergebnisse gelöscht.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Es geht darum, über die Änderungen beim Berechnen der GC bezogen auf æquatoriale und bei der Verwendung einer Grenzbreite.
    ''' Die Änderungen sollten erst nach dem Klick auf die Berechnen-Befehlsschaltfläche wirksam werden.</remarks>
    Private Sub All_KeyUp(Sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mtxtBreiteStart.KeyUp, mtxtLaengeStart.KeyUp, mtxtBreiteZiel.KeyUp, mtxtLaengeZiel.KeyUp,
                                                                       mtxtFahrt.KeyUp, mtxtLatLimit.KeyUp
        ' The sender is a text box, so a name containing "Start" or "Ziel" also clears that
        ' group's caption. mtxtFahrt and mtxtLatLimit match neither, so captions survive edits
        ' there.
        ClearAllResults(Sender)
    End Sub

    ''' <summary>
    ''' Der Handler wird von allen MTBs geteilt.
    ''' Bei jeder Koodinateneingabe wird der Inhalt aller Ergebnisse gelöscht.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Es geht darum, über die Änderungen beim Berechnen der GC bezogen auf æquatoriale und bei der Verwendung einer Grenzbreite.
    ''' Die Änderungen sollten erst nach dem Klick auf die Berechnen-Befehlsschaltfläche wirksam werden.</remarks>
    Private Sub All_MouseWheel(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mtxtBreiteStart.MouseWheel, mtxtLaengeStart.MouseWheel,
                                                                                                    mtxtBreiteZiel.MouseWheel, mtxtLaengeZiel.MouseWheel,
                                                                                                    mtxtFahrt.MouseWheel, mtxtLatLimit.MouseWheel
        ClearAllResults(Sender)
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        'Berechnungen:
        'Prüfung auf Eingabefehler in den Eingabefeldern:
        If IsInputErrorMTB() Then
            Exit Sub
        End If

        ' CalculateGreatElliptic reads .Value of the entry fields, so here it runs only after the
        ' error check found no faulty field.
        CalculateGreatElliptic()
    End Sub

    ''' <summary>
    ''' Instanzierung des Formulars RouteListForm.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnWaypoints_Click(sender As Object, e As EventArgs) Handles btnWaypoints.Click
        ' A new list form is created per click. RouteListFormLoaded keeps the button disabled
        ' while one is open.
        Me.m_RouteListForm = New RouteListForm(Me, Me.m_Route)
        AppMainForm.AddNewChild(m_RouteListForm)
    End Sub

    Private Sub btnWorldMap_Click(sender As Object, e As EventArgs) Handles btnWorldMap.Click
        Me.m_WorldMapForm = New WorldMapForm(Me, Me.m_Route) With {
            .MdiParent = AppMainForm
        }

        Me.m_WorldMapForm.Show()
    End Sub

    ''' <summary>
    ''' SourceControl is Nothing when the menu is opened by keyboard, so the active control is used
    ''' instead. A name containing "Start" copies the departure, any other name the destination,
    ''' always latitude and longitude together.
    ''' </summary>
    Private Sub All_CopyClick(sender As Object, e As EventArgs) Handles m_PositionCMS.CopyClick
        'Zuerst werden die Positionen, die kopiert werden sollen festgestellt:
        Dim mtb As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)

        'Wenn der Kontextmenüaufruf aus der Tastatur erfolgt:
        If mtb Is Nothing Then
            'Das aktive Element verwenden:
            mtb = CType(Me.ActiveControl, TextBoxBase)
        End If

        'Positionsdaten kopieren:
        If mtb.Name.Contains("Start") Then  'Für Startposition
            AppClipboard.CopyPositionFromMTB(Me.mtxtBreiteStart, Me.mtxtLaengeStart, Me.grpDeparture.Text, True)
        Else        'Für Zielposition
            AppClipboard.CopyPositionFromMTB(Me.mtxtBreiteZiel, Me.mtxtLaengeZiel, Me.grpDestination.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' The sender here is a menu item, so ClearAllResults leaves both captions alone. The pasted
    ''' name then overwrites the caption of the targeted group.
    ''' </summary>
    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        'Vor dem Einfügen sicherstellen, dass die älteren Daten gelöscht wurden:
        ClearAllResults(sender)

        Dim posMem As PositionMemory = AppClipboard.Position(True)

        'Die Mtb festlegen und die Positionen einfügen:
        Dim mtb As TextBoxBase = CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, TextBoxBase)
        'Wenn der Kontextmenüaufruf aus der Tastatur erfolgt:
        If mtb Is Nothing Then
            'Das aktive Element verwenden:
            mtb = CType(Me.ActiveControl, TextBoxBase)
        End If

        ' Same rule as copying: a name without "Start" is treated as the destination.
        If mtb.Name.Contains("Start") Then
            'Bezeichnung der Position einfügen:
            Me.grpDeparture.Text = posMem.Name
            'Die Koordinaten einfügen:
            Me.mtxtBreiteStart.Lat = posMem.Lat
            Me.mtxtLaengeStart.Lon = posMem.Lon
        Else
            'Bezeichnung der Position einfügen:
            Me.grpDestination.Text = posMem.Name
            'Die Koordinaten einfügen:
            Me.mtxtBreiteZiel.Lat = posMem.Lat
            Me.mtxtLaengeZiel.Lon = posMem.Lon
        End If

        'Fokuswechsel nach nächste leere MTB
        SelectFirstEmptyMTB()
    End Sub

    ''' <summary>
    ''' Any label other than lblVertex is treated as the equator intersection.
    ''' </summary>
    Private Sub TsmiRTBCopy_Click(sender As Object, e As EventArgs) Handles m_ResultCMS.CopyClick
        'Eine PositionMemory-Objekt instanzieren, in den der zu kopierende Ort eingefügt wird:
        If CType(CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, ccLabel).Name = Me.lblVertex.Name Then
            'Es liegt vor, dass der Parabolascheitel ermittelt wurde:
            AppClipboard.Position(True) = New PositionMemory With {.Lat = m_GreatElliptic.Vertex.Lat,
                                                                   .Lon = m_GreatElliptic.Vertex.Lon}
        Else    'Beim Schnittpunkt mit dem Äquator:
            AppClipboard.Position(True) = New PositionMemory With {.Lat = m_GreatElliptic.IntersectionEQ.Lat,
                                                                   .Lon = m_GreatElliptic.IntersectionEQ.Lon}
        End If
    End Sub
#End Region

#Region " Overrides "
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        ' Runs after the default window processing for every message.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
#End Region

#Region " Methods "
    Friend Sub CalculateGreatElliptic()
        '---------------------
        'Start- und Zielpunkt erzeugen:
        Dim posStart As New Position(Me.mtxtBreiteStart.Lat.Value, Me.mtxtLaengeStart.Lon.Value)
        Dim posDest As New Position(Me.mtxtBreiteZiel.Lat.Value, Me.mtxtLaengeZiel.Lon.Value)

        '-----------------------
        'Falls Geschwindigkeit als Variable vorgesehen wurde:
        Dim speedK As Double
        ' When unchecked, speedK stays 0 and 0 is what GreatEllipticSailing receives. latLimit
        ' below behaves the same way.
        If Me.chkSpeed.Checked Then
            speedK = Me.mtxtFahrt.Number.Value
        End If

        '------------------------
        'Falls eine Grenzbreite verwendet wird:
        Dim latLimit As Double
        If Me.chkLatLimit.Checked Then
            latLimit = Me.mtxtLatLimit.Lat.Value
        End If

        'GC:
        Me.m_GreatElliptic = New GreatEllipticSailing(posStart, posDest, speedK, latLimit, 0)

        'Ist die Distanz null (0.1 da es sich um NMs handelt)?
        If Me.m_GreatElliptic.Distance < 0.1 Then
            'Formularmitte lokalisieren:
            Dim positionModal As New Point(Me.Location.X + Me.Width \ 2, Me.Location.Y + Me.Height \ 2)

            'Den InfoForm auf der Formularmitte anzeigen:
            Dim frmInfo As New InfoForm(AppMainForm, positionModal, My.Resources.GCS, My.Resources.OrigAndDestIdentical, True, InfoForm.IconType.InfoIcon)
            ' The info form is shown modeless at the form centre, e.g. location (100, 200) and
            ' size 400x300 give (300, 350).
            frmInfo.Show()
            ' Focus returns to the departure latitude so a new position can be entered.
            Me.mtxtBreiteStart.Select()
            Exit Sub
        End If

        '------------------
        'GC eingetreten. 
        'Ergebnisse ausgeben:

        '    Kurs O->Z
        Me.lblKueGStart.Text = $"{Me.m_GreatElliptic.COGStartStr} "
        '    Kurs Z->O
        Me.lblKueGZiel.Text = $"{Me.m_GreatElliptic.COGDestStr} "
        '    Distanz
        Me.lblDOG.Text = Me.m_GreatElliptic.DistanceStr

        '    Loxodromen-DOG
        Me.lblDelta.Text = $"{Me.m_GreatElliptic.Diff2LoxoStr} "

        '    Fahrtdauer
        If Me.chkSpeed.Checked AndAlso Me.mtxtFahrt.Number.Value > 0 Then
            ' The designer sets MinValue 0.1 for mtxtFahrt, so any valid entry passes the > 0
            ' test.
            Me.lblFahrtdauer.Enabled = True
            Me.lblDauer.Text = $"{Me.m_GreatElliptic.TTGStr} "
        End If

        '    Vertex
        If Me.m_GreatElliptic.Vertex IsNot Nothing Then
            'Text zuweisen:
            Me.lblVertex.Text = $"φ = {Me.m_GreatElliptic.Vertex.LatStr}" & "    " & $"λ = {Me.m_GreatElliptic.Vertex.LonStr} "
            'Bei einer composite sailing entsteht das Problem, dass der Grenzbreitenschnittpunkt und der Scheitel unterschiedlich 
            'sein können. Dann ist der Scheitel grau.
            If Me.m_GreatElliptic.CompositeSailing Then
                ' In composite sailing the vertex is shown greyed and lblScheitel stays disabled.
                ' ClearAllResults restores these colours.
                Me.lblVertex.ForeColor = SystemColors.GrayText
                Me.lblVertex.BackColorText = SystemColors.Control
                Me.lblVertex.BorderColorText = SystemColors.ActiveBorder
            Else
                Me.lblScheitel.Enabled = True
            End If
        End If

        '    Schnittpunkt mit æquatoriale
        If Me.m_GreatElliptic.IntersectionEQ IsNot Nothing Then
            Me.lblIntersectEQ.Text = $"φ = {Me.m_GreatElliptic.IntersectionEQ.LatStr}" & "    " & $"λ = {Me.m_GreatElliptic.IntersectionEQ.LonStr} "
            Me.lblEQ.Enabled = True
        End If

        '    Hinweis auf Fehler bei der Verwendung einer Grenzbreite im Falle eines vorhandenen Schnittpunktes mit derselben.
        If Me.chkLatLimit.Checked AndAlso Not Me.m_GreatElliptic.CompositeSailing Then
            ' The limit was entered but the result is not a composite sailing, so it had no
            ' effect. Red text and the icon are reset in ClearAllResults.
            Me.mtxtLatLimit.ForeColor = Color.Red
            Me.m_ErrProv.SetIconAlignment(Me.lblPhiGB, ErrorIconAlignment.BottomLeft)
            Me.m_ErrProv.SetError(Me.lblPhiGB, My.Resources.LatLimitNotAccount)
        End If

        '------------------------------
        'Routenliste mit Wegpunkten deklarieren und ggf füllen sowie neu anzeigen:
        Me.m_Route = Me.m_GreatElliptic.Route
        If Me.m_Route.Count > 2 Then
            If Me.m_RouteListFormLoaded Then
                ' An open list receives the new route instead of being reopened.
                Me.m_RouteListForm.Route = Me.m_Route
            Else
                Me.btnWaypoints.Enabled = True
            End If
        Else
            If Me.m_RouteListFormLoaded Then
                ' Without intermediate waypoints an open list is closed rather than left showing
                ' the old route.
                Me.m_RouteListForm.Close()
            End If
        End If

        '------------------------------
        'Routenliste mit Wegpunkten aktualisieren:
        If Me.m_WorldMapFormLoaded Then
            ' An open map is refreshed. Otherwise the map button is enabled only now, after a
            ' result exists.
            Me.m_WorldMapForm.Route = Me.m_Route
        Else
            Me.btnWorldMap.Enabled = True
        End If
    End Sub

    Public Sub ClearAllResults(ByVal sender As Object)
        If TypeOf sender Is TextBoxBase Then
            ' Only text box senders clear a caption. Check box and menu item senders leave the
            ' position names untouched.
            Dim tbbName As String = DirectCast(sender, TextBoxBase).Name
            If tbbName.Contains("Start") Then
                Me.grpDeparture.Text = String.Empty
            ElseIf tbbName.Contains("Ziel") Then
                Me.grpDestination.Text = String.Empty
            End If
        End If

        Me.lblKueGStart.Text = String.Empty
        Me.lblKueGZiel.Text = String.Empty
        Me.lblDOG.Text = String.Empty
        Me.lblDelta.Text = String.Empty
        Me.lblDauer.Text = String.Empty
        ' Undoes the red latitude limit text set after a calculation.
        Me.mtxtLatLimit.ForeColor = SystemColors.WindowText 'Der Eingabetext in rot wird hier in positive Fall zurückgesetzt.
        Me.lblScheitel.Enabled = False
        With Me.lblVertex
            .Text = String.Empty
            'Bei einer composite sailing entsteht das Problem, dass der Grenzbreitenschnittpunkt und der Scheitel unterschiedlich 
            'sein können. Dann ist der Scheitel grau. 
            'In dem Fall werden hier die entsprechenden Farben zurückgesetzt: 
            .ForeColor = SystemColors.ControlText
            .BackColorText = SystemColors.Info
            .BorderColorText = SystemColors.Highlight
        End With

        Me.lblEQ.Enabled = False
        Me.lblIntersectEQ.Text = String.Empty
        Me.m_ErrProv.SetError(Me.lblPhiGB, String.Empty)

        ' The open list is cleared and the open map receives the emptied route, so neither keeps
        ' showing an outdated result.
        Me.m_Route.Clear()
        If Me.m_RouteListFormLoaded Then
            Me.m_RouteListForm.Clear()
        End If

        ' Both buttons stay disabled until the next calculation.
        Me.btnWaypoints.Enabled = False

        If Me.m_WorldMapFormLoaded Then
            Me.m_WorldMapForm.Route = Me.m_Route
        End If

        Me.btnWorldMap.Enabled = False
    End Sub

    ''' <summary>
    ''' Sucht nach nächste leere MTB ab der Stelle, wo die Eingabe einer Koordinate zuletzt angesessen hat.
    ''' </summary>
    ''' <remarks>In dieser Methode sowie die folgende werden eigentlich inaktive MTBs übersprungen, also solche, die z. B. noch keinen TabIndex 
    ''' zugewiesen bekommen haben, weil die Bedingung dafür noch nicht erfüllt ist.</remarks>
    Private Sub SelectFirstEmptyMTB()
        ' Collects the faulty text boxes, ordered by group TabIndex and then by box TabIndex.
        ' CallByName binds late, so every TextBoxBase inside a GroupBox must expose a readable
        ' IsInputError property or a runtime error follows.
        Dim allTextBoxBase As IEnumerable(Of TextBoxBase) = Enumerable.Empty(Of TextBoxBase)()
        For Each grp As GroupBox In From g In Me.Controls.OfType(Of GroupBox)()
                                    Order By g.TabIndex
            allTextBoxBase = allTextBoxBase.Concat(From mtb In grp.Controls.OfType(Of TextBoxBase)()
                                                   Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                                                   Order By mtb.TabIndex)
        Next

        ' The query is deferred, so Any and First each evaluate it and call IsInputError again.
        If allTextBoxBase.Any Then
            allTextBoxBase.First.Select()
        End If
    End Sub

    ''' <summary>
    ''' Sucht nach die erste MTB mit Fehler, gehend vom ersten zum letzten.
    ''' </summary>
    Private Function IsInputErrorMTB() As Boolean
        Dim allTextBoxBase As IEnumerable(Of TextBoxBase) = Enumerable.Empty(Of TextBoxBase)()
        For Each grp As GroupBox In From g In Me.Controls.OfType(Of GroupBox)()
                                    Order By g.TabIndex
            allTextBoxBase = allTextBoxBase.Concat(From mtb In grp.Controls.OfType(Of TextBoxBase)()
                                                   Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                                                   Order By mtb.TabIndex)
        Next

        If allTextBoxBase.Any Then
            allTextBoxBase.First.Select()
            ' The sound plays in the background, so the click returns at once.
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If

        Return False
    End Function
#End Region
End Class
