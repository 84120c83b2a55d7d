''' <summary>
''' Compass check by a celestial body: its true azimuth at the UT of the bearing, less the compass
''' bearing, gives the compass error; less the magnetic variation, the deviation.
''' </summary>
Public Class CompassForm

    Private WithEvents m_PositionCMS As New cmsPosition(True, True)

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        MyBase.OnLoad(e)
        ' The bearing is usually worked out at once, so date and time start at now in UT.
        Dim NowUT As Date = System.DateTime.UtcNow
        With mtxtDatum
            .Date = NowUT.Date
            ' The variation is known from 1900 on, as in VariationForm.
            .MinValue = New Date(1900, 1, 1)
            .MaxValue = New Date(2029, 12, 31)
        End With
        mtxtZeit.Time = NowUT.TimeOfDay
        mtxtDatum.ErrorProviderAlignLeft = True
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

        cboGestirn.Select()

    End Sub

    ' Standard
    ' clear results
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles _
          mtxtDatum.KeyUp, mtxtZeit.KeyUp, mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtPeilung.KeyUp
        ClearResults()
    End Sub
    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
          mtxtDatum.MouseWheel, mtxtZeit.MouseWheel, mtxtBreite.MouseWheel, mtxtLaenge.MouseWheel, mtxtPeilung.MouseWheel
        ClearResults()
    End Sub
    Private Sub cboGestirn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGestirn.SelectedIndexChanged
        ClearResults()
    End Sub

    ' Standard
    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub
    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        Dim pos As PositionMemory = AppClipboard.Position(True)

        mtxtBreite.Lat = pos.Lat
        mtxtLaenge.Lon = pos.Lon
        ClearResults()
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        Dim ErrMTB As IEnumerable(Of TextBoxBase) =
                From mtb As TextBoxBase In Me.Controls.OfType(Of TextBoxBase)()
                Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                Order By mtb.TabIndex

        ' The first faulty box gets focus and a sound plays; nothing is calculated.
        If ErrMTB.Any Then
            ErrMTB.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If
        CalculateCompassCheck()
    End Sub

    ' Window Procedure
    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub


    ' Functions
    Friend Sub CalculateCompassCheck()
        Dim UT As Date = mtxtDatum.Date.Value.Add(mtxtZeit.Time.Value)
        Dim Loc As New Location(New AstroDateAndTime(UT), mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        Dim Body As HorCoord
        ' The list holds sun, moon and planets by name and the stars as Star.
        If TypeOf cboGestirn.SelectedItem Is Star Then
            Body = New HorCoord(Loc, CType(cboGestirn.SelectedItem, Star))
        Else
            Body = New HorCoord(Loc, CStr(cboGestirn.SelectedItem))
        End If
        Dim Var As New Variation(UT, Loc.Position)

        ' Both differences are taken to -180° … +180°, east positive.
        Dim CompassError As Double = Wrap180(Body.Az * Rho - mtxtPeilung.Number.Value)
        Dim Deviation As Double = Wrap180(CompassError - Var.RadValue * Rho)

        lblErgAzimut.Text = Body.AzStr
        lblErgFw.Text = EastWest(CompassError)
        lblErgMw.Text = Var.Str
        If Not String.IsNullOrEmpty(Var.Hinweis) Then
            lblErgMw.Text = My.Resources.appr & " " & lblErgMw.Text
        End If
        lblErgAbl.Text = EastWest(Deviation)
    End Sub

    Public Sub ClearResults()
        lblErgAzimut.Text = String.Empty
        lblErgFw.Text = String.Empty
        lblErgMw.Text = String.Empty
        lblErgAbl.Text = String.Empty
    End Sub

    Private Shared Function Wrap180(Angle As Double) As Double
        ' VB Mod keeps the sign of the dividend, hence the second Mod.
        Return ((Angle + 180.0) Mod 360.0 + 360.0) Mod 360.0 - 180.0
    End Function

    ''' <summary>
    ''' Degrees to 0.1° with E for east (positive) or W for west; a value that rounds to zero has
    ''' no letter. 2.46 gives "2.5° E", -0.3 gives "0.3° W".
    ''' </summary>
    Private Shared Function EastWest(Angle As Double) As String
        Dim a As Double = MathUtils.RoundApprox(Angle, 1, MidpointRounding.AwayFromZero)
        If a > 0 Then
            Return String.Format("{0:0.0}° {1}", a, My.Resources.E)
        ElseIf a < 0 Then
            Return String.Format("{0:0.0}° {1}", -a, My.Resources.W)
        End If
        Return String.Format("{0:0.0}°", 0.0)
    End Function

End Class
