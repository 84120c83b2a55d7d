' Computes an index correction from two arc-minute readings (mtxtVorbogen and mtxtHauptbogen) and
' checks those readings against the sun's computed radius for the chosen date. Pressing the
' calculate button validates the three inputs, then CalculateIndexcorrection fills the result
' labels and stores the correction in m_IB, which both copy paths (context menu and Ctrl+C) write
' to AppClipboard. Any key or wheel input in the three fields calls ClearResults, so stale results
' are not shown while the inputs change.
Imports System.DateTime

Public Class IndexCorrForm

    Private m_IB As Double     ' Anzeige und Verarbeitung im AkVa

    Private WithEvents m_ResultCMS As New cmsIndexCorr(True, False)

#Region "Event handlers"
    Public Sub New()

        InitializeComponent()

        'add all context menu items
        lblErgebnisIb.ContextMenuStrip = m_ResultCMS
    End Sub


    Protected Overrides Sub OnLoad(e As EventArgs)

        MyBase.OnLoad(e)

        With mtxtDatum
            ' Defaults to today's UTC date, limited to 1825 through 2050.
            .Date = Date.UtcNow.Date
            ' Sic! Alle Zeitanteile entfernen !
            .MinValue = #1/1/1825#
            .MaxValue = #12/31/2050#
        End With
        mtxtDatum.ErrorProviderAlignLeft = True

        ' Move form.
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

    End Sub

    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtDatum.KeyUp,
        mtxtVorbogen.KeyUp, mtxtHauptbogen.KeyUp
        ClearResults()
    End Sub

    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtDatum.MouseWheel,
        mtxtVorbogen.MouseWheel, mtxtHauptbogen.MouseWheel
        ClearResults()
    End Sub
    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        'wrong date = empty date
        If (mtxtDatum.IsInputError OrElse mtxtVorbogen.IsInputError OrElse mtxtHauptbogen.IsInputError) Then
            ' Select Case True focuses only the first invalid field, checking date, then
            ' mtxtVorbogen, then mtxtHauptbogen.
            Select Case True
                Case mtxtDatum.IsInputError
                    mtxtDatum.Select()
                Case mtxtVorbogen.IsInputError
                    mtxtVorbogen.Select()
                Case mtxtHauptbogen.IsInputError
                    mtxtHauptbogen.Select()
                Case Else

                    Debug.Assert(False)
            End Select
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If

        CalculateIndexcorrection()
    End Sub

    Private Sub lblInfo_Click(sender As Object, e As EventArgs) Handles lblInfo.Click
        ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
        ToolTip.Show(My.Resources.ToolTipIC, lblInfo, 21, 21, 5000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub

    Private Sub TsmiRTBCopy_Click(sender As Object, e As EventArgs) Handles m_ResultCMS.CopyClick
        AppClipboard.IndexCorr(True) = m_IB
    End Sub

    Private Sub lblErgebnisIb_Click(sender As Object, e As EventArgs) Handles lblErgebnisIb.Click
        If lblErgebnisIb.EnableCMS Then lblErgebnisIb.Focus()
    End Sub
#End Region

    Private Sub lblErgebnisIb_KeyDown(sender As Object, e As KeyEventArgs) Handles lblErgebnisIb.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then AppClipboard.IndexCorr(True) = m_IB
    End Sub

    <DebuggerStepThrough>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub
    ''' <summary>
    ''' Example: readings 32.0 and 30.0 give iB = (60 - 32 - 30) / 2 = -1.0 and an observed radius
    ''' of (60 - 32 + 30) / 4 = 14.5.
    ''' </summary>
    Friend Sub CalculateIndexcorrection()
        ' Dimension unit is always arc minutes (arcmin)
        '  iB = (60 - verA - verB) / 2
        m_IB = MathUtils.RoundApprox((60 - mtxtVorbogen.Number.Value - mtxtHauptbogen.Number.Value) / 2, 1, MidpointRounding.AwayFromZero)
        ' The three format sections show a sign for positive and negative values and ± for exactly
        ' zero.
        lblErgebnisIb.Text = m_IB.ToString("+0.0´ ;-0.0´ ;±0.0´ ")
        ' The copy context menu is offered only when the correction is within ±15 arcmin.
        lblErgebnisIb.EnableCMS = Math.Abs(m_IB) <= 15.0# 'SERIES_IB_MAX

        ' Radius of the sun from the readings.
        Dim rObserved As Double = MathUtils.RoundApprox((60 - mtxtVorbogen.Number.Value + mtxtHauptbogen.Number.Value) / 4, 1, MidpointRounding.AwayFromZero)
        lblErgebnisR.Text = rObserved.ToString("0.0´ ")
        'Julian date
        Dim dateAndTime As New AstroDateAndTime(mtxtDatum.Date.Value.AddHours(12))
        'Standort = Greenwich
        Dim currentLocation As New Location(dateAndTime, 0, 0)
        'jetzt HS für Greenwich berechnen
        Dim horCoord As New HorCoord(currentLocation, AppConstants.Sun)
        ' rad -> arcmin
        Dim rCalculated As Double = MathUtils.RoundApprox(horCoord.Radius * Rad2Nm, 1, MidpointRounding.AwayFromZero)
        lblErgebnisRCalc.Text = rCalculated.ToString("0.0´ ")
        'Fehler der Ablesung prüfen
        Dim diffR As Double = Math.Abs(rCalculated - rObserved)
        ' The result's colour reflects the radius mismatch: more than 1 arcmin turns it red, more
        ' than 0.5 arcmin turns it fuchsia, and anything else gives the normal text colour.
        If diffR > 1.0# Then 'SERIES_R_WRONG
            lblErgebnisIb.ForeColor = Color.Red
        ElseIf diffR > 1 / 2 Then 'SERIES_R_UNSURE
            lblErgebnisIb.ForeColor = Color.Fuchsia
        Else
            lblErgebnisIb.ForeColor = SystemColors.WindowText
        End If
    End Sub

    ''' <summary>
    ''' Blanks the three result labels and disables the copy context menu until the next
    ''' calculation.
    ''' </summary>
    Private Sub ClearResults()
        lblErgebnisIb.Text = String.Empty
        lblErgebnisIb.EnableCMS = False
        lblErgebnisR.Text = String.Empty
        lblErgebnisRCalc.Text = String.Empty
    End Sub
End Class
