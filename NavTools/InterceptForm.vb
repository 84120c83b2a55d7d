Imports System.Resources
Imports NavToolsLib

''' <summary>
''' Altitude intercept (Marcq St Hilaire). Each sight is reduced from the dead-reckoning position to
''' its observed and computed altitude, azimuth and intercept; two or more position lines give the
''' fix. An earlier line can be advanced by course and speed or distance (DeadReckonInterceptForm).
''' </summary>
Public Class InterceptForm
#Region "CONSTANTS"
    Private Const m_GroupDistance As Integer = 6 'TP
#End Region
#Region "FIELDS"
    ''' <summary>
    ''' Names must equal the Name of the controls in every sight group, since they are found with
    ''' Controls(name). ObsAdd copies the names from grpBeob.
    ''' </summary>
    Private Enum InterceptFields
        cboGestirn
        mtxtDatum
        mtxtZeit
        mtxtSextant
        rtxtErgebnis
        btnVersegeln
    End Enum
    Private m_MaxCountObs As Integer
    Private WithEvents m_PositionCMS As New cmsPosition(True, True)
    Private WithEvents m_IndexCorrCMS As New cmsIndexCorr(False, True)
    Private ReadOnly m_ListOfGroupBoxObs As New List(Of ccGroupBox)
    ''' <summary>
    ''' The position lines of the last calculation, in the order of the groups; empty while no
    ''' results are shown.
    ''' </summary>
    Private ReadOnly m_ListOfLines As New List(Of AstroPositionLine)
    Private ReadOnly m_ResourceManager As New ResourceManager(GetType(InterceptForm))
#End Region
#Region "CONSTRUCTOR"
    Public Sub New()
        InitializeComponent()
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
        mtxtIb.ContextMenuStrip = m_IndexCorrCMS
    End Sub
#End Region
#Region "EVENT HANDLER"
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        With mtxtDatum
            .Date = System.DateTime.UtcNow.Date
            .MinValue = AppConstants.AstroDateMin
            .MaxValue = AppConstants.AstroDateMax
        End With
        mtxtAh.Number = My.GlobalVariables.Settings.HE
        mtxtIb.Number = My.GlobalVariables.Settings.IC
        m_ListOfGroupBoxObs.Add(grpBeob)
        btnRemove.Enabled = False
        ' Number of sight groups that fit across the screen, as in CrossBearingForm.
        m_MaxCountObs = CInt(Math.Truncate((Screen.FromControl(Me).WorkingArea.Width - Width) / (grpBeob.Width + m_GroupDistance))) + 1
        btnAdd.Enabled = m_MaxCountObs > 1
        Location = New Point(Location.X + 12, Location.Y + 12)
        mtxtBreite.Select()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Count is taken before the new group exists.
        If m_ListOfGroupBoxObs.Count = m_MaxCountObs - 1 Then btnAdd.Enabled = False
        btnRemove.Enabled = True
        Size = New Size(Size.Width + grpBeob.Width + m_GroupDistance, Height)
        ObsAdd()
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ObsRemove()
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        If IsInputErrorMTB() Then Exit Sub
        ClearAllResults()
        For Each grpBox As ccGroupBox In m_ListOfGroupBoxObs
            m_ListOfLines.Add(ReduceSight(grpBox))
        Next
        ' One sight gives its position line only; a fix and advancing need a second line.
        If m_ListOfLines.Count > 1 Then
            For Each grpBox As ccGroupBox In m_ListOfGroupBoxObs
                grpBox.Controls(InterceptFields.btnVersegeln.ToString()).Enabled = True
            Next
            ShowFix()
        End If
    End Sub

    ''' <summary>
    ''' Opens DeadReckonInterceptForm to advance this sight's line to the time of the last sight.
    ''' Its OK answer arrives through DialogResultValueChanged, with course and speed or distance
    ''' in its input boxes; speed is offered only when the time run is positive.
    ''' </summary>
    Private Sub btnVersegeln_Click(sender As Object, e As EventArgs) Handles btnVersegeln.Click
        Dim btn As Button = CType(sender, Button)
        Dim Index As Integer = m_ListOfGroupBoxObs.FindIndex(Function(Parent As ccGroupBox) Parent.Contains(btn))
        Dim grpBox As ccGroupBox = m_ListOfGroupBoxObs(Index)
        Dim TimeRun As TimeSpan = m_ListOfGroupBoxObs.Max(Function(Parent As ccGroupBox) SightTime(Parent)) - SightTime(grpBox)
        ' Centred below the button, in the MDI client coordinates that Location uses as well.
        Dim StartPos As New Point(Location.X + SystemInformation.Border3DSize.Width + grpBox.Left + grpBox.Width \ 2,
                                  Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + grpBox.Top + btn.Bottom)
        Dim DRForm As New DeadReckonInterceptForm(MdiParent, StartPos, TimeRun > TimeSpan.Zero)
        AddHandler DRForm.DialogResultValueChanged, New ModalBaseForm.DialogResultValueChangedEventHandler(
            Sub(s As Object, de As DialogEventArgs)
                If de.DialogRes = DialogResult.OK Then
                    Dim Distance As Double
                    If DRForm.rbtCOG_SOG.Checked Then
                        Distance = DRForm.mtxtFahrt.Number.Value * TimeRun.TotalHours
                    Else
                        Distance = DRForm.mtxtDistanz.Number.Value
                    End If
                    AdvanceLine(Index, DRForm.mtxtKurs.Number.Value / ToDegree, Distance)
                    btn.Enabled = False
                End If
            End Sub)
        DRForm.Show()
    End Sub

    ' clear results
    Private Sub All_KeyUp(sender As Object, e As KeyEventArgs) Handles _
            mtxtBreite.KeyUp, mtxtLaenge.KeyUp, mtxtAh.KeyUp, mtxtIb.KeyUp, mtxtDatum.KeyUp, mtxtZeit.KeyUp, mtxtSextant.KeyUp
        ' Any edit invalidates the shown results, which always belong to the inputs at the last
        ' calculation.
        ClearAllResults()
    End Sub
    Private Sub All_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
            mtxtBreite.MouseWheel, mtxtLaenge.MouseWheel, mtxtAh.MouseWheel, mtxtIb.MouseWheel, mtxtDatum.MouseWheel, mtxtZeit.MouseWheel, mtxtSextant.MouseWheel
        ClearAllResults()
    End Sub
    Private Sub cboGestirn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGestirn.SelectedIndexChanged
        ClearAllResults()
    End Sub

    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, "", True)
    End Sub
    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        Dim pos As PositionMemory = AppClipboard.Position(True)
        mtxtBreite.Lat = pos.Lat
        mtxtLaenge.Lon = pos.Lon
        ClearAllResults()
    End Sub
    Private Sub TsmiMwPaste_Click(sender As Object, e As EventArgs) Handles m_IndexCorrCMS.PasteClick
        mtxtIb.Number = AppClipboard.IndexCorr(True)
        ClearAllResults()
    End Sub
#End Region
#Region "PRIVATE METHODS"
    <Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

    Private Sub ObsAdd()
        Dim NewGroupBox As New ccGroupBox
        Dim LastDate As Date? = CType(m_ListOfGroupBoxObs.Last.Controls(InterceptFields.mtxtDatum.ToString()), ccDateBox).Date
        SuspendLayout()
        m_ListOfGroupBoxObs.Add(NewGroupBox)
        With NewGroupBox
            .BorderColor = grpBeob.BorderColor
            .TextColor = grpBeob.TextColor
            .Font = grpBeob.Font
            .Location = New Point(grpBeob.Location.X + (m_ListOfGroupBoxObs.Count - 1) * (grpBeob.Width + m_GroupDistance), grpBeob.Location.Y)
            .Size = grpBeob.Size
            .TabIndex = grpBeob.TabIndex + m_ListOfGroupBoxObs.Count - 1
            .TabStop = False
            .Text = m_ListOfGroupBoxObs.Count.ToOrdinal() & " " & m_ResourceManager.GetString("Sight")
        End With
        ' Children are rebuilt from grpBeob; a new sight starts on the date of the one before.
        For Each ctrl As Control In grpBeob.Controls
            Dim aktControl As Control
            Select Case ctrl.Name
                Case InterceptFields.cboGestirn.ToString()
                    aktControl = New ccGestirn With {.Cursor = ctrl.Cursor}
                    AddHandler CType(aktControl, ccGestirn).SelectedIndexChanged, AddressOf cboGestirn_SelectedIndexChanged
                Case InterceptFields.mtxtDatum.ToString()
                    aktControl = New ccDateBox With {.MinValue = mtxtDatum.MinValue, .MaxValue = mtxtDatum.MaxValue, .Date = LastDate}
                Case InterceptFields.mtxtZeit.ToString()
                    aktControl = New ccTimeBox
                Case InterceptFields.mtxtSextant.ToString()
                    aktControl = New ccAngleBox With {.MaxValue = mtxtSextant.MaxValue}
                Case InterceptFields.rtxtErgebnis.ToString()
                    aktControl = New ccLabelRtxt With {
                        .BorderStyle = rtxtErgebnis.BorderStyle,
                        .BorderWidth = rtxtErgebnis.BorderWidth,
                        .BackColor = rtxtErgebnis.BackColor,
                        .DetectUrls = False,
                        .ForeColor = rtxtErgebnis.ForeColor
                    }
                Case InterceptFields.btnVersegeln.ToString()
                    aktControl = New Button With {.Cursor = ctrl.Cursor, .Enabled = False, .Text = ctrl.Text, .UseVisualStyleBackColor = True}
                    AddHandler aktControl.Click, AddressOf btnVersegeln_Click
                Case Else
                    ' The error provider of the date box keeps its icon window in the group too.
                    Continue For
            End Select
            If TypeOf aktControl Is TextBoxBase AndAlso Not TypeOf aktControl Is ccLabelRtxt Then
                AddHandler aktControl.KeyUp, AddressOf All_KeyUp
                AddHandler aktControl.MouseWheel, AddressOf All_MouseWheel
            End If
            aktControl.Font = ctrl.Font
            aktControl.Location = ctrl.Location
            aktControl.Name = ctrl.Name
            aktControl.Size = ctrl.Size
            aktControl.TabIndex = ctrl.TabIndex
            NewGroupBox.Controls.Add(aktControl)
        Next
        ' Added once it has a caption: Mono cannot create a window whose text is Nothing.
        Controls.Add(NewGroupBox)
        lblFix.Width += m_GroupDistance + grpBeob.Width
        ' Buttons move one tab stop later so they follow the new group.
        btnCalc.TabIndex += 1
        btnAdd.TabIndex += 1
        btnRemove.TabIndex += 1
        ClearAllResults()
        NewGroupBox.Controls(InterceptFields.cboGestirn.ToString()).Select()
        ResumeLayout()
    End Sub

    Private Sub ObsRemove()
        Dim grpBox As ccGroupBox = m_ListOfGroupBoxObs.Last
        Controls.Remove(grpBox)
        m_ListOfGroupBoxObs.Remove(grpBox)
        grpBox.Dispose()
        Size = New Size(Size.Width - grpBeob.Width - m_GroupDistance, Height)
        lblFix.Width -= m_GroupDistance + grpBeob.Width
        btnCalc.TabIndex -= 1
        btnAdd.TabIndex -= 1
        btnRemove.TabIndex -= 1
        btnAdd.Enabled = True
        btnRemove.Enabled = m_ListOfGroupBoxObs.Count > 1
        ClearAllResults()
        m_ListOfGroupBoxObs.Last.Controls(InterceptFields.cboGestirn.ToString()).Select()
    End Sub

    Private Shared Function SightTime(grpBox As ccGroupBox) As Date
        Return CType(grpBox.Controls(InterceptFields.mtxtDatum.ToString()), ccDateBox).Date.Value +
               CType(grpBox.Controls(InterceptFields.mtxtZeit.ToString()), ccTimeBox).Time.Value
    End Function

    ''' <summary>
    ''' Reduces the sight of one group from the DR position and shows Ho, Hc, azimuth and
    ''' intercept (positive towards the body) in the group.
    ''' </summary>
    Private Function ReduceSight(grpBox As ccGroupBox) As AstroPositionLine
        Dim Gestirn As Object = CType(grpBox.Controls(InterceptFields.cboGestirn.ToString()), ccGestirn).SelectedItem
        Dim Sextant As ccAngleBox = CType(grpBox.Controls(InterceptFields.mtxtSextant.ToString()), ccAngleBox)
        Dim Loc As New Location(New AstroDateAndTime(SightTime(grpBox)), mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        Dim Body As HorCoord
        ' Lower limb adds the semidiameter and upper limb subtracts it; stars and planets are taken
        ' at their centre.
        Dim Limb As Integer
        If TypeOf Gestirn Is Star Then
            Body = New HorCoord(Loc, CType(Gestirn, Star))
        Else
            Dim Name As String = CStr(Gestirn)
            Select Case Name
                Case AppConstants.SunLowerLimb : Name = AppConstants.Sun : Limb = 1
                Case AppConstants.SunUpperLimb : Name = AppConstants.Sun : Limb = -1
                Case AppConstants.MoonLower : Name = AppConstants.Moon : Limb = 1
                Case AppConstants.MoonUpper : Name = AppConstants.Moon : Limb = -1
            End Select
            Body = New HorCoord(Loc, Name)
        End If
        ' Index correction is entered in arc minutes, as in TransitForm.
        Dim Obs As New CelObs(Sextant.Angle.Value, mtxtAh.Number.Value, mtxtIb.Number.Value / 60 / ToDegree, Body.HP, Limb * Body.RealRadius, Loc.Position.Lat, Body.Az)
        Dim Line As New AstroPositionLine With {.ObsPosition = Loc.Position, .DeltaH = Obs.HeightObs - Body.HeightCalc, .Azimut = Body.Az}

        With CType(grpBox.Controls(InterceptFields.rtxtErgebnis.ToString()), ccLabelRtxt)
            .Clear()
            ' One tab stop lines up the second column on both rows.
            .SelectionTabs = {105}
            .SelectedText = My.Resources.h
            .SelectionCharOffset = -3 : .SelectedText = My.Resources.o : .SelectionCharOffset = 0
            .SelectedText = " = " & Obs.HeightObsStr & vbTab & My.Resources.Z & " = " & Body.AzStr & vbCrLf
            .SelectedText = My.Resources.h
            .SelectionCharOffset = -3 : .SelectedText = My.Resources.c : .SelectionCharOffset = 0
            .SelectedText = " = " & Body.HeightCalcStr & vbTab & ChrW(916) & My.Resources.h & " = " & Line.DeltaHStr
        End With
        Return Line
    End Function

    ''' <summary>
    ''' Moves the assumed position of one line by the run; azimuth and intercept stay, so the line
    ''' is shifted parallel. The run is shown in the group and the fix is taken again.
    ''' </summary>
    Private Sub AdvanceLine(Index As Integer, Course As Double, Distance As Double)
        Dim Run As New Track(m_ListOfLines(Index).ObsPosition, Course, Distance)
        m_ListOfLines(Index).ObsPosition = Run.PosDest
        CType(m_ListOfGroupBoxObs(Index).Controls(InterceptFields.rtxtErgebnis.ToString()), ccLabelRtxt).AppendText(
            vbCrLf & ChrW(8594) & " " & Run.COGStr & "  " & Run.DOGStr)
        ShowFix()
    End Sub

    ''' <summary>
    ''' Least-squares fix on the plane at the DR position, x east and y north in miles. A line with
    ''' azimuth Z and intercept p from its assumed position A holds the points where
    ''' x·sin Z + y·cos Z = p + A·(sin Z, cos Z); (x, y) minimises the squared distances to all
    ''' lines through the normal equations, as CalcCrossBearing does for bearings.
    ''' </summary>
    Private Sub ShowFix()
        Dim DR As New Position(mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value)
        Dim A, B, C, D, E As Double
        Dim P(m_ListOfLines.Count - 1) As Double
        For i As Integer = 0 To m_ListOfLines.Count - 1
            With m_ListOfLines(i)
                ' An advanced line has its assumed position away from the DR position.
                Dim ToAP As New Track(DR, .ObsPosition)
                P(i) = .DeltaHNm + ToAP.DOG * Math.Cos(ToAP.COG - .Azimut)
                A += Math.Sin(.Azimut) ^ 2
                B += Math.Sin(.Azimut) * Math.Cos(.Azimut)
                C += Math.Cos(.Azimut) ^ 2
                D += P(i) * Math.Sin(.Azimut)
                E += P(i) * Math.Cos(.Azimut)
            End With
        Next
        lblFix.Clear()
        ' A·C − B² is the sum of sin² of the angles between every two lines: near zero they are
        ' parallel and cross nowhere useful.
        Dim Det As Double = A * C - B * B
        If Det <= 0.0001 Then
            lblFix.SelectionColor = Color.Red
            lblFix.SelectedText = My.Resources.NoOrInexactSolution
            Exit Sub
        End If
        Dim X As Double = (C * D - B * E) / Det
        Dim Y As Double = (A * E - B * D) / Det
        ' Two unknowns are fitted, so with two lines they meet exactly and no spread exists.
        Dim SD As Double
        If m_ListOfLines.Count > 2 Then
            For i As Integer = 0 To m_ListOfLines.Count - 1
                SD += (X * Math.Sin(m_ListOfLines(i).Azimut) + Y * Math.Cos(m_ListOfLines(i).Azimut) - P(i)) ^ 2
            Next
            SD = MathUtils.RoundApprox(Math.Sqrt(SD / (m_ListOfLines.Count - 2)), 1, MidpointRounding.AwayFromZero)
        End If
        Dim Course As Double = Math.Atan2(X, Y)
        If Course < 0 Then Course += TWO_PI
        Dim PosFix As Position = New Track(DR, Course, Math.Sqrt(X * X + Y * Y)).PosDest
        With lblFix
            ' Same colour limits as CrossBearingForm, in miles (arc minutes).
            Select Case SD
                Case Is > 1 : .SelectionColor = Color.Red
                Case Is > 0.5 : .SelectionColor = Color.Fuchsia
                Case Else : .SelectionColor = ForeColor
            End Select
            .SelectedText = "φ = " & PosFix.LatStr & "     λ = " & PosFix.LonStr
            If m_ListOfLines.Count > 2 Then
                .SelectionCharOffset = -1
                .SelectionFont = New Font(Font.Name, 8.25F, FontStyle.Regular)
                .SelectedText = "       " & My.Resources.StDev & " = " & String.Format("± {0:#,##0.0}´", SD)
            End If
        End With
    End Sub

    Private Function IsInputErrorMTB() As Boolean
        ' The common boxes first, then each sight group in list order, each in tab order; the
        ' result boxes are RichTextBoxes and have no IsInputError.
        Dim mtba As IEnumerable(Of TextBoxBase) = Controls.OfType(Of TextBoxBase)().OrderBy(Function(mtb) mtb.TabIndex)
        For Each grpBox As ccGroupBox In m_ListOfGroupBoxObs
            mtba = mtba.Concat(grpBox.Controls.OfType(Of TextBoxBase)().Where(Function(mtb) Not TypeOf mtb Is ccLabelRtxt).OrderBy(Function(mtb) mtb.TabIndex))
        Next
        Dim ErrMTB As IEnumerable(Of TextBoxBase) = mtba.Where(Function(mtb) CBool(CallByName(mtb, "IsInputError", CallType.Get)))
        If ErrMTB.Any Then
            ErrMTB.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If
        Return False
    End Function
#End Region
#Region "PUBLIC METHODS"
    Public Sub ClearAllResults()
        m_ListOfLines.Clear()
        For Each grpBox As ccGroupBox In m_ListOfGroupBoxObs
            CType(grpBox.Controls(InterceptFields.rtxtErgebnis.ToString()), ccLabelRtxt).Clear()
            grpBox.Controls(InterceptFields.btnVersegeln.ToString()).Enabled = False
        Next
        lblFix.Clear()
    End Sub
#End Region
End Class
