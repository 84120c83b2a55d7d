''' <summary>
''' Lets the user compute a variation for a date and a position entered in three masked text boxes,
''' then shows it in a result label that can be copied by context menu or Ctrl+C. Any key release or
''' mouse wheel in an input box calls ClearResult, so m_Variation and the label only hold a result
''' that still matches the inputs. btnCalc_Click checks the inputs, builds the Variation, and opens
''' a warning InfoForm when it carries a Hinweis. Pasting a position writes both coordinates and
''' starts the calculation itself.
''' </summary>
Public Class VariationForm
    ' Textboxen als erstes aufzählen:
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_ResultCMS As New cmsVariation(True, False)

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS

        lblErgebnis.ContextMenuStrip = m_ResultCMS
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' The date defaults to today each time the form loads; the limits set next bound what the
        ' date box accepts.
        mtxtDatum.Date = Now.Date

        ' Grenzen festlegen.
        mtxtDatum.MinValue = New Date(1900, 1, 1)
        mtxtDatum.MaxValue = New Date(2029, 12, 31)

        ' Infobutton verstecken.
        lblInfo.Visible = False

        ' Move label click und CMS Event be enabled.
        lblErgebnis.EnableCMS = True

        mtxtDatum.ErrorProviderAlignLeft = True

        ' shift
        Location = New Point(Location.X + 12, Location.Y + 12)
    End Sub

    ''' <summary>
    ''' Any edit or wheel change invalidates the shown result, so a copied value can never belong to
    ''' inputs other than those on screen.
    ''' </summary>
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtDatum.KeyUp
        ClearResult()
    End Sub

    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtBreite.MouseWheel, mtxtLaenge.MouseWheel, mtxtDatum.MouseWheel
        ClearResult()
    End Sub

    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub

    Private Sub All_PasteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_PositionCMS.PasteClick
        Dim pst As PositionMemory = AppClipboard.Position(True)
        mtxtBreite.Lat = pst.Lat
        mtxtLaenge.Lon = pst.Lon

        ' Clicking the button recomputes the result for the pasted position. If a field is still
        ' invalid, it is selected and a sound plays instead.
        btnCalc.PerformClick()
    End Sub

    Private Sub TsmiRTBCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_ResultCMS.CopyClick
        ' m_Variation is Nothing before the first successful calculation and after ClearResult, so
        ' copying then does nothing.
        If m_Variation IsNot Nothing Then
            AppClipboard.Variation(True) = m_Variation.RadValue
        End If
    End Sub

#Region "Ergebnis anklicken kopieren usw. mit Labels"
    Private Sub lblErgebnis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblErgebnis.Click
        If m_Variation IsNot Nothing Then
            ' Giving the label focus lets its KeyDown handler receive Ctrl+C.
            lblErgebnis.Focus()
        End If
    End Sub

    Private Sub lblErgebnis_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lblErgebnis.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C AndAlso m_Variation IsNot Nothing Then
            AppClipboard.Variation(True) = m_Variation.RadValue
        End If
    End Sub
#End Region

    Private m_Variation As Variation

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        'Eingabefelder prüfen
        If mtxtDatum.IsInputError OrElse mtxtBreite.IsInputError OrElse mtxtLaenge.IsInputError Then
            ' es gibt einen Fehler
            Dim fromLeft As Boolean = True
            ' fromLeft is True, so each comparison simply asks whether that box has an error. The
            ' chain focuses the first faulty box in the order date, latitude, longitude. For
            ' example, with latitude and longitude both invalid, the latitude box is selected.
            If fromLeft = mtxtDatum.IsInputError Then
                mtxtDatum.Select()
            ElseIf fromLeft = mtxtBreite.IsInputError Then
                mtxtBreite.Select()
            ElseIf fromLeft = mtxtLaenge.IsInputError Then
                mtxtLaenge.Select()
            End If

            ' The sound plays in the background, so the handler returns at once without computing
            ' anything.
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        End If


        ' Eingaben auswerten
        m_Variation = New Variation(mtxtDatum.Date.Value, _
                                    New Position(mtxtBreite.Lat.Value, _
                                                 mtxtLaenge.Lon.Value))
        lblErgebnis.Text = m_Variation.Str

        ' Hinweis anzeigen
        lblInfo.Visible = True

        ' The pop-up and the prefix appear only when the result carries a non-empty Hinweis.
        If Not String.IsNullOrEmpty(m_Variation.Hinweis) Then
            ' Infofenster mit Überschrift automatisch anzeigen

            Dim location As New Point(Me.Location.X + Me.Width \ 2, Me.Location.Y + Me.Height \ 2)

            ' The info window is anchored at the centre of this form, computed from its location
            ' plus half its width and height.
            Dim infoForm As New InfoForm(AppMainForm, location, _
                                         My.Resources.Variation, _
                                         m_Variation.Hinweis, _
                                         True, _
                                         InfoForm.IconType.WarnIcon)
            infoForm.Show()


            ' The prefix is added only when the result text is not empty, so an empty label stays
            ' empty.
            If Not String.IsNullOrEmpty(lblErgebnis.Text) Then
                lblErgebnis.Text = My.Resources.appr & " " & lblErgebnis.Text
            End If

        End If
    End Sub

    Private Sub lblInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblInfo.Click
        ' Tooltip mit Bemerkung anzeigen.
        ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
        ToolTip.Show(My.Resources.ToolTipVariation, lblInfo, 21, 21, 10000)

        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub

    ''' <summary> Workaround, um im aufgeklappten Zustand nach vorne zu kommen. </summary>
    ''' <param name="m">Datenstruktur mit Message-Informationen.</param>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.DefWndProc(m)

        ' Default message processing runs first; WindowsUtils.BringMeToFront then gets the same
        ' message and this form.
        Call WindowsUtils.BringMeToFront(m, Me)
    End Sub

    ''' <summary>
    ''' Resets the result state and hides the info label, so the hint never refers to an outdated
    ''' calculation.
    ''' </summary>
    Public Sub ClearResult()
        m_Variation = Nothing
        lblErgebnis.Text = String.Empty
        lblInfo.Visible = False
    End Sub
End Class
