' A form that shows when the Sun, the Moon, the planets and the navigational stars rise, transit
' and set for a date and position the user enters, together with the Sun's twilight times.
' btnCalc_Click validates the inputs, clears earlier results, fills m_ListOfEvents through
' CalculateEvents and then shows the list through FillListView, which also resizes the form
' through AdjustFormSize. The radio buttons switch the rise and set columns between true and
' apparent times and refill the list from the stored events without recalculating, but only while
' m_CalcDone is set. Any key release or mouse wheel in the three input fields calls ClearResults,
' so shown results never outlive the inputs they came from.
Imports System.ComponentModel
Imports NavToolsLib

Public Class RiseTransitDownForm

    ''' <summary>
    ''' One context menu is shared by the latitude and longitude fields; its CopyClick and
    ''' PasteClick events are handled below.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    ''' <summary>
    ''' CalculateEvents only appends to this list, so callers must empty it first; btnCalc_Click
    ''' does this through ClearResults.
    ''' </summary>
    Friend ReadOnly m_ListOfEvents As New StarEventList
    ''' <summary>
    ''' The width and height of the form's client area outside the list view, captured once in
    ''' OnLoad; AdjustFormSize adds them back so the margins stay fixed when the list view is
    ''' resized.
    ''' </summary>
    Private m_ClientFrameWidth As Integer
    Private m_ClientFrameHeight As Integer
    ''' <summary>
    ''' The last column's width when the list is empty; FillListView narrows it by the scroll bar
    ''' width. For example, with a 17-pixel scroll bar it is 92 pixels when empty and 75 when
    ''' filled.
    ''' </summary>
    Private m_LastColumnWidth As Integer
    ''' <summary>
    ''' Set only after a successful calculation and reset by ClearResults; rbt_CheckedChanged
    ''' refills the list view only while it is True.
    ''' </summary>
    Private m_CalcDone As Boolean
    ''' <summary>
    ''' Half the pixel width of the morning and evening header texts; ShowTwilightResults subtracts
    ''' them from the header tab stops so each header sits centred on 217 and 294 pixels.
    ''' </summary>
    Private m_HeaderMorOffset As Integer
    Private m_HeaderEveOffset As Integer

    Public Sub New()
        InitializeComponent()
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Datum setzen
        ' dann Min- bzw. MaxValue setzen
        With mtxtDatum
            .Date = Now.Date
            ' The date field accepts only dates from 1825-01-01 to 2050-12-31.
            .MinValue = New Date(1825, 1, 1)
            .MaxValue = New Date(2050, 12, 31)
        End With
        ' Felder initialisieren
        ShowTwilightResults()
        lblInfo.Visible = False
        rbtApp.TabStop = False
        mtxtDatum.ErrorProviderAlignLeft = True
        ' Einrückung für Überschriftszeile Twilight berechnen
        With CreateGraphics()
            ' The measurement uses the twilight box font, which is the same font that
            ' ShowTwilightResults uses to write the headers.
            m_HeaderMorOffset = CInt(.MeasureString(My.Resources.Morning, rtxtDaemmerung.Font).Width / 2)
            m_HeaderEveOffset = CInt(.MeasureString(My.Resources.Evening, rtxtDaemmerung.Font).Width / 2)
        End With
        ' Fenster soll 12 Pixel versetzt platziert werden
        Location = New Drawing.Point(Location.X + 12, Location.Y + 12)
        ' Focus erstmalig setzen
        mtxtDatum.Select()
        ' Listview Styles setzen
        With lvwEvents
            .HeaderFont = New Drawing.Font(.Font.FontFamily, 9, FontStyle.Bold)
            .HeaderHorizontalAlignment = ccListView.ColumnHorizontalAlignment.Right
            .ItemRegularBackColor = SystemColors.Info
            .ItemAlternateBackColor = Color.Lavender
            m_LastColumnWidth = 75 + SystemInformation.VerticalScrollBarWidth
            ' Spaltenüberschriften eintragen
            With .Columns
                ' lvwEvents_ColumnClick casts the clicked column index straight to
                ' StarEventList.SortBy, so these five columns must stay in the order of the enum's
                ' values.
                .Add(EnumExtensions.GetLocalizedDescription(StarEventList.SortBy.CelBody), 180, HorizontalAlignment.Left)
                .Add(EnumExtensions.GetLocalizedDescription(StarEventList.SortBy.Rise), 95, HorizontalAlignment.Center)
                .Add(EnumExtensions.GetLocalizedDescription(StarEventList.SortBy.Transit), 95, HorizontalAlignment.Center)
                .Add(EnumExtensions.GetLocalizedDescription(StarEventList.SortBy.Down), 95, HorizontalAlignment.Center)
                .Add(EnumExtensions.GetLocalizedDescription(StarEventList.SortBy.Mag), m_LastColumnWidth, HorizontalAlignment.Center)
            End With
        End With
        ' Initialgröße des Formulars ermitteln
        ClientSize = New Size(578, 411)
        ' liegt untenstehende Differenz immer konstant zur Listview?
        m_ClientFrameWidth = ClientSize.Width - lvwEvents.Width
        m_ClientFrameHeight = ClientSize.Height - lvwEvents.Height
        ' The frame margins must be set before this call, because AdjustFormSize adds them to the
        ' list view's new size.
        AdjustFormSize()
    End Sub

    ' =====================================================
    ' ================ Benutzerereignisse =================
    ' =====================================================
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) _
            Handles mtxtLaenge.KeyUp,
                    mtxtBreite.KeyUp,
                    mtxtDatum.KeyUp
        ' KeyUp fires for every key, including arrows and Tab, so even moving through a field
        ' discards the results.
        ClearResults()
    End Sub

    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) _
            Handles mtxtLaenge.MouseWheel,
                    mtxtBreite.MouseWheel,
                    mtxtDatum.MouseWheel
        ClearResults()
    End Sub

    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub

    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        Dim pos As PositionMemory

        ' The pasted position overwrites both fields, and the old results are cleared because they
        ' no longer match the position.
        pos = AppClipboard.Position(True)
        mtxtBreite.Lat = pos.Lat
        mtxtLaenge.Lon = pos.Lon
        ClearResults()
        ' Focus goes to the first field still in error by tab order, or to the Calc button if none
        ' is.
        SelectFirstEmptyMTB()
    End Sub

    Private Sub rbt_CheckedChanged(sender As Object, e As EventArgs) _
            Handles rbtApp.CheckedChanged,
                    rbtTrue.CheckedChanged
        Dim rbt As RadioButton
        Dim index As Integer
        Dim indexlvwEvents As Integer?

        rbt = CType(sender, RadioButton)
        ' CheckedChanged also fires on the button being unchecked; only the newly checked button
        ' goes on.
        If String.IsNullOrEmpty(rbt.Text) OrElse Not rbt.Checked Then
            Exit Sub
        End If
        rbt.TabStop = False
        If m_CalcDone Then
            With lvwEvents
                ' The scroll position and the selection are saved by index; FillListView rebuilds
                ' the same events in the same order, so the indexes still point to the same rows
                ' afterwards.
                index = .TopItem.Index
                If .SelectedItems.Count > 0 Then
                    indexlvwEvents = .SelectedItems(0).Index
                End If
                ' Listview neu füllen 
                FillListView()
                .TopItem = .Items(index)
                If indexlvwEvents.HasValue Then
                    .Focus()
                    .Items(indexlvwEvents.Value).Selected = True
                    .Items(indexlvwEvents.Value).Focused = True
                End If
            End With
        Else
            ' With no results shown, switching the mode only moves focus on to the inputs.
            SelectFirstEmptyMTB()
        End If
    End Sub

    Private Sub rbt_KeyPress(sender As Object, e As KeyPressEventArgs) _
            Handles rbtApp.KeyPress,
                    rbtTrue.KeyPress
        ' Any key typed on a radio button just moves focus to the next control.
        SendKeys.Send("{TAB}")
    End Sub

    Private Sub lblInfo_Click(sender As Object, e As EventArgs) Handles lblInfo.Click

        ' Tooltip anzeigen
        ToolTip.ToolTipTitle = My.Resources.Acronyms
        ' The legend appears 21 pixels right of and below the label's origin and stays for 10
        ' seconds.
        ToolTip.Show(My.Resources.NVA & " = " & My.Resources.NV & vbNewLine & _
            My.Resources.AVA & " = " & My.Resources.AV & vbNewLine & _
            My.Resources.ADA & " = " & My.Resources.AD & vbNewLine & _
            My.Resources.ABA & " = " & My.Resources.AB & vbNewLine & _
            My.Resources.DayBeforeSymb & " = " & My.Resources.EventPD & vbNewLine & _
            My.Resources.DayAfterSymb & " = " & My.Resources.EventFD, lblInfo, 21, 21, 10000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click

        ' IsInputErrorMTB has already focused the faulty field and played the warning sound.
        If IsInputErrorMTB() Then
            Exit Sub
        End If
        ' Ergebnisanzeige(n) löschen
        ClearResults()
        ' Events erstmalig berechnen 
        CalculateEvents()
        ' Listview füllen 
        FillListView()
        m_CalcDone = True
        lblInfo.Visible = True
        ' The zone difference shown is derived from the longitude alone by Lon2ZU.
        lblZeit.Text = My.Resources.AllTimesZT & vbCrLf & My.Resources.TD & " = " _
            & Lon2ZU(mtxtLaenge.Lon.Value)
    End Sub

    Private Sub lvwEvents_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwEvents.ColumnClick
        ' Ausnahme wenn keine Daten in der Listview
        If lvwEvents.Items.Count < 2 Then
            Exit Sub
        End If
        ' alle Spalten-Icons der Listview löschen
        For Each column As ColumnHeader In CType(sender, ccListView).Columns
            CType(sender, ccListView).SetSortIcon(column.Index, SortOrder.None)
        Next
        ' Liste sortieren (Kompetenz liegt bei Liste)
        Dim newSortOrder As SortOrder = m_ListOfEvents.ListSort(CType(e.Column, StarEventList.SortBy), rbtTrue.Checked)
        ' Sortiericon der geklickten Spalte setzen mit neuer Sortierreihenfolge
        CType(sender, ccListView).SetSortIcon(e.Column, newSortOrder)
        ' Listview füllen 
        FillListView()
    End Sub

    ' wird immer gezogen, wenn Spaltenbreite verändert wird
    Private Sub lvwEvents_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) _
            Handles lvwEvents.ColumnWidthChanging   ' Spaltenbreiten nach mausrechts Ziehen zurücksetzen
        ' Every drag on a column border is cancelled and the width kept, so the columns keep the
        ' fixed widths that AdjustFormSize sums.
        e.Cancel = True
        e.NewWidth = lvwEvents.Columns(e.ColumnIndex).Width
    End Sub

    ' ======
    ' Access
    ' ======
    Friend Sub CalculateEvents()
        Dim AstrodienstDate As Date
        Dim Location As Location
        Dim SunMoonAriesEvent As SunMoonAriesEvent
        Dim Illumination As Illumination
        Dim PlanetStarEvent As PlanetStarEvent

        ' Date, latitude and longitude are read with .Value, so this assumes they passed the
        ' IsInputErrorMTB check; btnCalc_Click makes sure of that.
        AstrodienstDate = mtxtDatum.Date.Value
        ' Location
        Location = New Location(AstrodienstDate, mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        ' Sonne und Mond
        AppConstants.ListOfSunMoon.ForEach(
                Sub(m_Item As String)
                    ' Event erstellen - Auf- und Untergangsparameter
                    SunMoonAriesEvent = New SunMoonAriesEvent(Location, m_Item)
                    ' The lambdas assign to the outer variables, so each pass overwrites the
                    ' previous event; only the values copied into StarEvent are kept.
                    With SunMoonAriesEvent
                        ' Eintragung in Eventliste
                        If m_Item = AppConstants.Sun Then
                            ' The Sun has no value for the last column, and only its event also
                            ' fills the twilight box.
                            m_ListOfEvents.Add(New StarEvent(m_Item, .TrueRiseStr, .AppRiseStr, .TransitStr,
                                                             .TrueDownStr, .AppDownStr, ""))
                            ' Dämmerungsberechnung
                            ShowTwilightResults(.AstroTwilightMorStr, .AstroTwilightEveStr, .NauticTwilightMorStr,
                                                .NauticTwilightEveStr, .CivilTwilightMorStr, .CivilTwilightEveStr,
                                                .EclSunRiseStr, .EclSunDownStr)
                        Else
                            ' Mondparameter (Datum = AstrodienstDatum + Transitzeit)
                            Illumination = New Illumination(AstrodienstDate.AddHours(.Transit), m_Item)
                            ' Eintragung in Eventliste
                            m_ListOfEvents.Add(New StarEvent(m_Item, .TrueRiseStr, .AppRiseStr, .TransitStr,
                                                             .TrueDownStr, .AppDownStr, Illumination.PhaseStr))
                        End If
                    End With
                End Sub)
        ' Planeten
        AppConstants.ListOfPlanets.ForEach(
                Sub(m_Item As String)
                    ' Event erstellen - Auf- und Untergangsparameter
                    PlanetStarEvent = New PlanetStarEvent(Location, m_Item)
                    With PlanetStarEvent
                        ' Planetenparameter
                        Illumination = New Illumination(AstrodienstDate.AddHours(.Transit), m_Item)
                        ' Eintragung in Eventliste
                        m_ListOfEvents.Add(New StarEvent(m_Item, .TrueRiseStr, .AppRiseStr, .TransitStr,
                                                         .TrueDownStr, .AppDownStr, Illumination.MagStr))
                    End With
                End Sub)
        ' Sterne
        Star.NavStars.ForEach(
                Sub(m_Item As Star)
                    ' Event erstellen - Auf- und Untergangsparameter
                    PlanetStarEvent = New PlanetStarEvent(Location, m_Item.ToString)
                    With PlanetStarEvent
                        ' Eintragung in Eventliste
                        m_ListOfEvents.Add(New StarEvent(m_Item.ToString, .TrueRiseStr, .AppRiseStr, .TransitStr,
                                                         .TrueDownStr, .AppDownStr, m_Item.MagStr))
                    End With
                End Sub)
    End Sub

    Private Function FillListView() As Boolean
        ' Anmerkung: vorher immer ListSort ausführen

        With lvwEvents
            ' Neuberechnung Breite letzte Spalte
            .BeginUpdate()
            ' With rows present the vertical scroll bar may appear, so the last column gives up
            ' the scroll bar's width to keep the columns inside the client area.
            .Columns(4).Width = m_LastColumnWidth - SystemInformation.VerticalScrollBarWidth
            ' Listview leeren..
            .Items.Clear()
            ' ..und Items einfügen
            m_ListOfEvents.ForEach(
                    Sub(m_Item As StarEvent)
                        Dim m_ListItem As New ListViewItem(m_Item.StarName)
                        With m_ListItem.SubItems
                            ' The sub-items follow the column order of OnLoad; transit and
                            ' magnitude are the same in both modes.
                            If rbtTrue.Checked Then
                                .Add(m_Item.TrueRise)
                                .Add(m_Item.Transit)
                                .Add(m_Item.TrueDown)
                                .Add(m_Item.Mag)
                            Else
                                .Add(m_Item.AppRise)
                                .Add(m_Item.Transit)
                                .Add(m_Item.AppDown)
                                .Add(m_Item.Mag)
                            End If
                        End With
                        .Items.Add(m_ListItem)
                    End Sub)
            .EndUpdate()
            ' Formulargröße anpassen
            AdjustFormSize()
        End With
        ' The result is True in every case.
        Return True
    End Function

    Private Sub AdjustFormSize()
        Dim totalwidth As Integer = 0
        Dim itemheight As Integer
        Dim ListViewWidth As Integer
        Dim ListViewHeight As Integer

        For Each column As ColumnHeader In lvwEvents.Columns
            totalwidth += column.Width
        Next
        ' The list view border (outer width minus client width) is added so that the fixed columns
        ' fill the client area exactly.
        ListViewWidth = totalwidth + (lvwEvents.Width - lvwEvents.ClientSize.Width)
        ' Berechnung der Listview Höhe
        If lvwEvents.Items.Count > 0 Then
            itemheight = lvwEvents.Items(0).Bounds.Height
        Else    ' Listview zur Feststellung der Itemhöhe temporär füllen
            With lvwEvents
                .BeginUpdate()
                ' An item's height can only be read from an existing item, so one blank row is
                ' added and removed again; Mono lays the row out only after EndUpdate.
                .Items.Add("")
                .EndUpdate()
                itemheight = lvwEvents.Items(0).Bounds.Height
                .Items.Clear()
            End With
        End If
        ' The client height is rounded down to a whole number of rows, then 4 pixels and the
        ' border are added. For example, with a client height of 300, a row height of 17 and an
        ' outer height of 304, the result is 17 × 17 + 4 + 4 = 297.
        ListViewHeight = ((lvwEvents.ClientSize.Height \ itemheight) * itemheight + 4 + lvwEvents.Height) - _
                lvwEvents.ClientSize.Height
        lvwEvents.Size = New Size(ListViewWidth, ListViewHeight)
        ' The form follows the list view, keeping the margins captured in OnLoad.
        ClientSize = New Size(lvwEvents.Width + m_ClientFrameWidth, lvwEvents.Height + m_ClientFrameHeight)
    End Sub

    ' ======
    ' Formal
    ' ======
    Private Sub ShowTwilightResults(Optional ByVal AstroTwilightMor As String = "",
            Optional ByVal AstroTwilightEve As String = "",
            Optional ByVal NauticTwilightMor As String = "",
            Optional ByVal NauticTwilightEve As String = "",
            Optional ByVal CivilTwilightMor As String = "",
            Optional ByVal CivilTwilightEve As String = "",
            Optional ByVal EclSunRise As String = "",
            Optional ByVal EclSunDown As String = "")

        ' formatierte Dämmerungsergebnisse eintragen
        With rtxtDaemmerung
            .Clear()
            ' Only the first value is tested: an empty first value means "clear only", which is
            ' how OnLoad and ClearResults call this method.
            If String.IsNullOrEmpty(AstroTwilightMor) Then
                Exit Sub
            End If
            .AcceptsTab = True
            ' Header Morgen
            .SelectionFont = rtxtDaemmerung.Font
            ' The header row has its own tab stops, shifted by the half text widths so that the
            ' headers centre over the time columns.
            .SelectionTabs = New Integer() {217 - m_HeaderMorOffset, 294 - m_HeaderEveOffset}
            .SelectedText = vbTab
            .SelectionFont = New Drawing.Font(rtxtDaemmerung.Font, FontStyle.Underline)
            .SelectedText = My.Resources.Morning
            ' Header Abend
            .SelectionFont = rtxtDaemmerung.Font
            .SelectedText = vbTab
            .SelectionFont = New Drawing.Font(rtxtDaemmerung.Font, FontStyle.Underline)
            .SelectedText = My.Resources.Evening & vbNewLine
            ' The three twilight rows use tab stops at 200 and 277; the ecliptic row gets slightly
            ' different ones below.
            .SelectionTabs = New Integer() {200, 277}
            ' Astronomische Dämmerung
            .SelectedText = My.Resources.AstroTwL & vbTab & AstroTwilightMor & vbTab _
                    & AstroTwilightEve & vbNewLine
            ' Nautische Dämmerung
            .SelectedText = My.Resources.NauticTwL & vbTab & NauticTwilightMor & vbTab _
                        & NauticTwilightEve & vbNewLine
            ' Bürgerliche Dämmerung
            .SelectedText = My.Resources.CivilTwL & vbTab & CivilTwilightMor & vbTab _
                    & CivilTwilightEve & vbNewLine
            ' Ekliptik (Sonne) am Horizont
            .SelectionTabs = New Integer() {204, 281}
            .SelectedText = My.Resources.EclipticHor & vbTab & EclSunRise & vbTab _
                    & EclSunDown
        End With
    End Sub

    Private Sub ClearResults()
        ' Eventliste löschen
        With m_ListOfEvents
            ' The sort state is reset together with the events, so the next calculation starts
            ' unsorted.
            .Clear()
            .ResetAllSortOrders()
        End With
        With lvwEvents
            ' Listview leeren..
            .BeginUpdate()
            .Items.Clear()
            .EndUpdate()
            ' ..Neuberechnung Breite letzte Spalte
            If .Columns.Count > 4 Then
                If .Items.Count > 0 Then
                    .Columns(4).Width = m_LastColumnWidth - SystemInformation.VerticalScrollBarWidth
                Else
                    .Columns(4).Width = m_LastColumnWidth
                End If
                ' alle Spalten-Icons der Listview löschen
                For Each column As ColumnHeader In .Columns
                    ' The sort icons are removed to match the reset sort orders of the event list.
                    lvwEvents.SetSortIcon(column.Index, SortOrder.None)
                Next
            End If
        End With
        m_CalcDone = False
        ' Dämmerung löschen
        ShowTwilightResults()
        lblInfo.Visible = False
        lblZeit.Text = String.Empty
    End Sub

    ' Lon2ZU = ..Lon2Zeitzone
    Private Shared Function Lon2ZU(ByVal Lon As Double) As String
        ' The longitude is scaled by Rho, divided by 15 and rounded to whole hours with midpoints
        ' away from zero. For example, -82.5 after scaling gives -5.5 and then "-6 h"; a zero
        ' result is shown as "±0 h".
        Return CInt(MathUtils.RoundApprox(Lon * Rho / 15, MidpointRounding.AwayFromZero)) _
                    .ToString("+0 h;-0 h;±0 h")
    End Function

    Private Sub SelectFirstEmptyMTB()
        Const MTB_INPUTERROR As String = "IsInputError"

        ' CallByName reads IsInputError late-bound, so every TextBoxBase placed directly on the
        ' form must have that property or the query throws; controls inside containers are not
        ' searched.
        Dim focusQuery = From mtb In Controls.OfType(Of TextBoxBase)()
                         Where CBool(CallByName(mtb, MTB_INPUTERROR, vbGet))
                         Order By mtb.TabIndex

        ' Sorting by TabIndex makes the first faulty field in tab order win.
        If focusQuery.Any Then
            focusQuery.First.Select()
        Else
            btnCalc.Select()
        End If
    End Sub

    Private Function IsInputErrorMTB() As Boolean
        Const MTB_INPUTERROR As String = "IsInputError"

        Dim focusQuery = From mtb In Controls.OfType(Of TextBoxBase)()
                         Where CBool(CallByName(mtb, MTB_INPUTERROR, vbGet))
                         Order By mtb.TabIndex

        If focusQuery.Any Then
            focusQuery.First.Select()
            ' The warning sound plays only when a faulty field was found.
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Every window message passes through here, so DebuggerStepThrough stops the debugger from
    ''' stepping into it on each one.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.DefWndProc(m)
        ' Each message is passed to WindowsUtils.BringMeToFront after default processing.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
