''' <summary>
''' Computes the sun's meridian transit for the entered date and position and, when sextant,
''' height-of-eye and index-correction inputs are valid, the latitude from that noon sight. The
''' constructor attaches shared context menus, OnLoad seeds defaults from settings, and
''' btnCalc_Click validates inputs before calling CalculateTransit, which writes rich-text results
''' and colours the latitude label. Key, wheel, paste and limb-change events call ClearResults so
''' results do not stay beside edited input, and paste and limb changes then call
''' SelectFirstEmptyMTB to move focus to the first box still in error.
''' </summary>
Public Class TransitForm

    ''' <summary>
    ''' One menu instance serves both the latitude and longitude boxes, so its copy and paste
    ''' handlers always act on the pair together.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_IndexCorrCMS As New cmsIndexCorr(False, True)

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
        mtxtIb.ContextMenuStrip = m_IndexCorrCMS
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        MyBase.OnLoad(e)
        With mtxtDatum
            ' Defaults to today's UTC date; the range limits what the date box accepts.
            .Date = System.DateTime.UtcNow.Date
            .MinValue = New Date(1825, 1, 1)
            .MaxValue = New Date(2050, 12, 31)
        End With
        ' Height of eye and index correction start from the stored settings, so a new sight needs
        ' only date, position and sextant angle.
        mtxtAh.Number = My.GlobalVariables.Settings.HE
        mtxtIb.Number = My.GlobalVariables.Settings.IC

        mtxtDatum.ErrorProviderAlignLeft = True
        mtxtSextant.IsWarningInterrupted = True
        ' Allow Sextant only from 0 to 90 degric
        mtxtSextant.MaxValue = 90.0
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

        mtxtDatum.Select()

        ' The lower-limb button is kept out of the tab order, and rbt_CheckedChanged clears
        ' TabStop on whichever button becomes checked.
        rbtSonneUR.TabStop = False

    End Sub

    Private Sub lblInfoP_Click(sender As Object, e As EventArgs) Handles lblInfoP.Click

        ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
        ToolTip.Show(My.Resources.ToolTipTransit1, lblInfoP, 21, 21, 5000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)

    End Sub
    Private Sub lblInfoS_Click(sender As Object, e As EventArgs) Handles lblInfoS.Click

        ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
        ToolTip.Show(My.Resources.ToolTipTransit2, lblInfoS, 21, 21, 5000)
        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)

    End Sub

    ' Standard
    ' clear results
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles _
          mtxtDatum.KeyUp, mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtSextant.KeyUp, mtxtAh.KeyUp, mtxtIb.KeyUp
        ' Any keystroke in an input box discards the previous results, even if the value did not
        ' change.
        ClearResults()
    End Sub
    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
           mtxtDatum.MouseWheel, mtxtBreite.MouseWheel, mtxtLaenge.MouseWheel, mtxtSextant.MouseWheel, mtxtAh.MouseWheel, mtxtIb.MouseWheel
        ClearResults()
    End Sub

    ' Standard
    Private Sub All_CopyClick() Handles _
           m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub
    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles _
           m_PositionCMS.PasteClick
        Dim pos As PositionMemory = AppClipboard.Position(True)

        mtxtBreite.Lat = pos.Lat
        mtxtLaenge.Lon = pos.Lon

        ClearResults()
        SelectFirstEmptyMTB()
    End Sub

    Private Sub TsmiMwPaste_Click(sender As Object, e As EventArgs) Handles _
                m_IndexCorrCMS.PasteClick

        mtxtIb.Number = AppClipboard.IndexCorr(True)
        ClearResults()
        SelectFirstEmptyMTB()
    End Sub

    Private Sub rbt_CheckedChanged(sender As Object, e As EventArgs) _
        Handles rbtSonneOR.CheckedChanged, rbtSonneUR.CheckedChanged
        Dim rbt As RadioButton = CType(sender, RadioButton)

        ' Both buttons raise CheckedChanged when the choice moves, so acting only on the checked
        ' one runs the reaction once.
        If Not String.IsNullOrEmpty(rbt.Text) Then
            If rbt.Checked Then
                rbt.TabStop = False
                ClearResults()
                SelectFirstEmptyMTB()
            End If
        End If
    End Sub
    Private Sub rbt_KeyPress(sender As Object, e As KeyPressEventArgs) _
        Handles rbtSonneOR.KeyPress, rbtSonneUR.KeyPress
        ' Any key pressed on a limb button moves focus to the next control.
        System.Windows.Forms.SendKeys.Send("{TAB}")
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        Dim Forecast As Boolean
        ' Date, latitude and longitude are required; an error in any other box only drops the
        ' sight, and CalculateTransit then runs as a forecast of transit time, calculated altitude
        ' and azimuth.
        If IsInputErrorMTB() Then
            If mtxtDatum.IsInputError OrElse mtxtBreite.IsInputError OrElse mtxtLaenge.IsInputError Then
                Exit Sub
            End If
            Forecast = True
        End If
        CalculateTransit(Forecast)
    End Sub

    ' Window Procedure
    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        ' überschreibt "WindowProc" um aktiven Balloon zu entfernen
        MyBase.DefWndProc(m)
        ' Runs after default processing for every message this form receives.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub


    ' Functions
    Friend Sub CalculateTransit(Forecast As Boolean)
        Dim Pos As Location
        Dim SunEvent As SunMoonAriesEvent
        Dim TransitTime As AstroDateAndTime
        Dim SunPos As HorCoord
        Dim Bow As Double
        Dim AC As String, HeightObs As String, MaBr As String

        ' The first Location is built from the entered date alone and only serves to find the
        ' transit hour.
        Pos = New Location(mtxtDatum.Date.Value, mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        SunEvent = New SunMoonAriesEvent(Pos, AppConstants.Sun)

        'Declination at local cul
        TransitTime = New AstroDateAndTime(mtxtDatum.Date.Value.AddHours(SunEvent.Transit), mtxtLaenge.Lon.Value)
        Pos = New Location(TransitTime, mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        SunPos = New HorCoord(Pos, AppConstants.Sun)

        AC = String.Empty
        HeightObs = String.Empty
        MaBr = String.Empty
        If Forecast = False Then
            Dim sign As Integer
            If rbtSonneUR.Checked Then
                sign = 1
            Else
                sign = -1
            End If
            ' The lower-limb button gives +1 and the upper limb -1, so the semi-diameter is added
            ' or subtracted accordingly.
            Dim sdRadius As Double = sign * SunPos.RealRadius
            ' The index correction is entered in minutes; dividing by 60 and by ToDegree is the
            ' inverse of the ToDegree * 60 scaling in DeltaH2Str.
            Dim SunL As New CelObs(mtxtSextant.Angle.Value, mtxtAh.Number.Value, mtxtIb.Number.Value / 60 / ToDegree, SunPos.HP, sdRadius, Pos.Position.Lat, SunPos.Az)
            AC = SunL.GBStr
            HeightObs = SunL.HeightObsStr
            ' Positive when the observed altitude exceeds the calculated one.
            Bow = SunL.HeightObs - SunPos.HeightCalc
            ' Bow scaled by Rad2Nm is used as the distance moved from the entered position along
            ' the sun's azimuth; only the latitude of the end point is kept.
            MaBr = New Track(New Position(mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value), SunPos.Az, Bow * Rad2Nm, "").PosDest.LatStr
        End If

        With rtxtErgebnis
            .Clear()
            ' A single tab stop at 150 pixels aligns the second value on each line.
            .SelectionTabs = {150}

            .SelectedText = My.Resources.MP & ": " & SunEvent.TransitMOZStr & " " & My.Resources.LMT &
              " = " & TransitTime.UTStr & " = " & TransitTime.ZZStr(mtxtLaenge.Lon.Value) & " " & My.Resources.ZT & vbCrLf

            If Forecast = False Then
                .SelectedText = My.Resources.Dec & " = " & SunPos.DeclStr & vbTab & My.Resources.AC & " = " & AC & vbCrLf
                .SelectedText = My.Resources.h
                ' The negative character offset lowers the o and c, writing h with a subscript.
                .SelectionCharOffset = -3 : .SelectedText = My.Resources.o : .SelectionCharOffset = 0
                .SelectedText = " = " & HeightObs & vbTab
            End If
            .SelectedText = My.Resources.h
            .SelectionCharOffset = -3 : .SelectedText = My.Resources.c : .SelectionCharOffset = 0
            .SelectedText = " = " & SunPos.HeightCalcStr & vbCrLf
            If Forecast = False Then
                .SelectedText = ChrW(916) & My.Resources.h & " = " & DeltaH2Str(Bow) & vbTab
            End If
            .SelectedText = My.Resources.Z & " = " & SunPos.AzShortStr

        End With
        If Forecast = False Then
            With lblMittagsbreite
                .Text = MaBr & " "
                Dim diff As Double = Math.Abs(Bow)
                ' Example: if Math.Abs(Bow) * ToDegree is 0.7 the label turns fuchsia, if it is
                ' 1.2 it turns red, and at 0.5 or below it keeps the normal colour.
                Select Case diff
                    Case Is > 1 / ToDegree : .ForeColor = Color.Red
                    Case Is > 0.5 / ToDegree : .ForeColor = Color.Fuchsia
                    Case Else : .ForeColor = SystemColors.ControlText
                End Select
            End With
        End If 'ForeCast

    End Sub
    Public Sub ClearResults()
        rtxtErgebnis.Text = String.Empty
        lblMittagsbreite.Text = String.Empty
    End Sub

    ''' <summary>
    ''' CallByName reads IsInputError late-bound, so every TextBoxBase placed directly on the form
    ''' is expected to expose that property; nested controls are not examined.
    ''' </summary>
    Private Sub SelectFirstEmptyMTB()
        ' Select the first MaskedTextBox with IsInpuError True and lowest TabIndex
        Dim NextMTB As IEnumerable(Of TextBoxBase) = _
            From mtb As TextBoxBase In Me.Controls.OfType(Of TextBoxBase)()
            Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
            Order By mtb.TabIndex

        If NextMTB.Any Then
            NextMTB.First.Select()
        Else
            ' With no box in error, focus goes to the calculate button.
            btnCalc.Select()
        End If
    End Sub

    ''' <summary>
    ''' Unlike SelectFirstEmptyMTB, this also plays the warning sound and reports whether any box is
    ''' in error.
    ''' </summary>
    Private Function IsInputErrorMTB() As Boolean
        Dim ErrMTB As IEnumerable(Of TextBoxBase) = _
                From mtb As TextBoxBase In Me.Controls.OfType(Of TextBoxBase)()
                Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                Order By mtb.TabIndex

        If ErrMTB.Any Then
            ErrMTB.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Function DeltaH2Str(DeltaH As Double) As String
        ' Example: Bow * ToDegree = -0.0125 gives -0.75, which rounds away from zero to -0.8 and
        ' formats as "-0.8´"; a result of zero takes the third section and shows "±0.0´".
        Return (MathUtils.RoundApprox(DeltaH * ToDegree * 60.0, 1, MidpointRounding.AwayFromZero)).ToString("+#,##0.0´;-#,##0.0´;±0.0´")
    End Function

End Class
