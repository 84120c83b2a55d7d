''' <summary>
''' Runs three current calculations, one per tab page, and on request hands their vectors to a
''' CurrentPlotForm that it creates, updates, hides and closes. The first page adds m_WaterVec and
''' m_CurrentVec into a ground vector. The second solves for the water-vector direction that makes
''' water plus current run along the course in mtxtKueG_2, and for the speed along it. The third
''' averages hourly current readings, collected in blocks of six, into m_CurrentVecArray. Each Calc
''' button validates its page and runs its Calculate method, which clicks the page's Plot button
''' while the plot form is open; any edit clears that page's results and the plot.
''' </summary>
Public Class CurrentForm

    ''' <summary>
    ''' Both queries are deferred, so they re-sort on every use. Indexing relies on TabIndex order:
    ''' direction then speed alternate per hour, and the six hour labels must come before any other
    ''' Label on the page.
    ''' </summary>
    Private m_SortedListOfMTB_3 As IEnumerable(Of ccNumBox)
    Private m_SortedListOfLabel_3 As IEnumerable(Of Label)
    Private m_WaterVec As Vector2D
    Private m_CurrentVec As Vector2D
    Private m_GroundVec As Vector2D
    ''' <summary>
    ''' Number of filled slots in m_CurrentVecArray across all blocks; btnCalc_3_Click resets it to
    ''' the current block's offset before counting again, so it also marks where the next reading
    ''' goes.
    ''' </summary>
    Friend m_NoObs As Integer
    ''' <summary>
    ''' Holds 48 slots (0 to 47), which is eight blocks of six hourly readings; CalculateAddition
    ''' stops offering btnGoOn_3 once m_NoObs reaches this length.
    ''' </summary>
    Friend m_CurrentVecArray(47) As Vector2D
    ''' <summary>
    ''' Mean of the first m_NoObs readings, set by CalculateAddition and passed to the plot form
    ''' together with the array.
    ''' </summary>
    Private m_VectorSum As Vector2D
    Private m_CurrentPlotForm As CurrentPlotForm
    ''' <summary>
    ''' Guards every use of m_CurrentPlotForm; this class never sets that reference back to Nothing,
    ''' so test this flag rather than the reference.
    ''' </summary>
    Private m_IsCurrentPlotFormLoaded As Boolean

#Region "Properties"
    ''' <summary>
    ''' Setting False returns every highlighted label on all three pages to the default color, since
    ''' nothing is plotted any more; setting True only changes the flag.
    ''' </summary>
    Public WriteOnly Property IsCurrentPlotFormLoaded As Boolean
        Set(value As Boolean)

            m_IsCurrentPlotFormLoaded = value
            If Not m_IsCurrentPlotFormLoaded Then
                lblKW_1.ForeColor = SystemColors.ControlText
                lblF_1.ForeColor = SystemColors.ControlText
                lblSR_1.ForeColor = SystemColors.ControlText
                lblSG_1.ForeColor = SystemColors.ControlText
                lblKW_2.ForeColor = SystemColors.ControlText
                lblF_2.ForeColor = SystemColors.ControlText
                lblSR_2.ForeColor = SystemColors.ControlText
                lblSG_2.ForeColor = SystemColors.ControlText
                For Each lbl As Label In m_SortedListOfLabel_3
                    lbl.ForeColor = SystemColors.ControlText
                Next
                lblSumme.ForeColor = SystemColors.ControlText
            End If
        End Set
    End Property
#End Region

#Region "Behaviour"
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)

        m_SortedListOfMTB_3 = From mtb In tabStrom_3.Controls.OfType(Of ccNumBox)()
                              Order By mtb.TabIndex
        m_SortedListOfLabel_3 = From lbl In tabStrom_3.Controls.OfType(Of Label)()
                                Order By lbl.TabIndex

        ' Only the direction box of each pair (even index) carries a Tag, holding its row's
        ' observation index.
        For i As Integer = 0 To m_SortedListOfMTB_3.Count - 1 Step 2
            ' With six pairs at indices 0, 2, … 10 the Tags become 0 to 5, which are the first
            ' block's slot numbers.
            m_SortedListOfMTB_3(i).Tag = i \ 2
        Next

        mtxtFdW_1.UnitText = My.Resources.kn
        mtxtStG_1.UnitText = My.Resources.kn
        mtxtFdW_2.UnitText = My.Resources.kn
        mtxtStG_2.UnitText = My.Resources.kn
        mtxtSpeed_31.UnitText = My.Resources.kn
        mtxtSpeed_32.UnitText = My.Resources.kn
        mtxtSpeed_33.UnitText = My.Resources.kn
        mtxtSpeed_34.UnitText = My.Resources.kn
        mtxtSpeed_35.UnitText = My.Resources.kn
        mtxtSpeed_36.UnitText = My.Resources.kn

        ' These buttons stay disabled until a calculation on their page succeeds.
        btnPlot_1.Enabled = False
        btnPlot_2.Enabled = False
        btnGoOn_3.Enabled = False
        btnPlot_3.Enabled = False

    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Hides the plot window while this form is minimized and shows it again when the form is
        ' restored or maximized.
        If m_IsCurrentPlotFormLoaded Then m_CurrentPlotForm.Visible = Me.WindowState <> FormWindowState.Minimized
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If m_IsCurrentPlotFormLoaded Then m_CurrentPlotForm.Close()
    End Sub

    Private Sub tabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged

        ' für Strömungsprogramm
        If m_IsCurrentPlotFormLoaded Then
            ' The plot is emptied and the newly selected page's Calc button is clicked; if that
            ' page validates and computes, its Calculate method clicks the Plot button so the plot
            ' shows this page, otherwise it stays empty.
            m_CurrentPlotForm.Clear()
            Select Case TabControl.SelectedTab.Name
                Case tabStrom_1.Name
                    btnCalc_1.PerformClick()
                Case tabStrom_2.Name
                    btnCalc_2.PerformClick()
                Case tabStrom_3.Name
                    btnCalc_3.PerformClick()
            End Select
        End If
        ' Erste leere MTB selektieren
        SelectFirstEmptyMTB(TabControl.SelectedTab)

    End Sub
#End Region

#Region "Strömungsberechnung Handlers"
    ''' <summary>
    ''' Shared by pages one and two: the first click creates the plot form with the current vectors,
    ''' and later clicks replace its data through PlotDataTask1And2 instead of opening a second
    ''' window.
    ''' </summary>
    Private Sub btnPlot_12_Click(sender As Object, e As EventArgs) Handles btnPlot_1.Click, btnPlot_2.Click

        If Not m_IsCurrentPlotFormLoaded Then
            ' Create a new instance of the form
            m_CurrentPlotForm = New CurrentPlotForm(Me, m_WaterVec, m_CurrentVec)
            m_CurrentPlotForm.MdiParent = My.Forms.AppMainForm
            m_CurrentPlotForm.Show()
        Else
            m_CurrentPlotForm.PlotDataTask1And2 = New Tuple(Of Vector2D, Vector2D)(m_WaterVec, m_CurrentVec)
        End If

        ' Highlights only the clicked page's plotted inputs; ClearResults and the
        ' IsCurrentPlotFormLoaded setter undo this.
        If sender Is btnPlot_1 Then
            lblKW_1.ForeColor = Color.Blue
            lblF_1.ForeColor = Color.Blue
            lblSR_1.ForeColor = Color.Red
            lblSG_1.ForeColor = Color.Red
        Else
            lblKW_2.ForeColor = Color.Blue
            lblF_2.ForeColor = Color.Blue
            lblSR_2.ForeColor = Color.Red
            lblSG_2.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Any keystroke or wheel step in an input box discards the page's shown results, because they
    ''' no longer match the inputs.
    ''' </summary>
    Private Sub All_1_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtKdW_1.KeyUp, mtxtFdW_1.KeyUp, mtxtStG_1.KeyUp, mtxtStR_1.KeyUp
        ClearResults(tabStrom_1)
    End Sub

    Private Sub All_1_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtKdW_1.MouseWheel, mtxtFdW_1.MouseWheel, mtxtStG_1.MouseWheel, mtxtStR_1.MouseWheel
        ClearResults(tabStrom_1)
    End Sub

    Private Sub btnCalc_1_Click(sender As Object, e As EventArgs) Handles btnCalc_1.Click
        ' IsInputErrorMTB focuses the first invalid box and beeps, so CalculateFirstTask only runs
        ' when every box on the page is valid; its .Value reads depend on that.
        If Not IsInputErrorMTB(tabStrom_1) Then CalculateFirstTask()
    End Sub

    Private Sub All_2_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtStG_2.KeyUp, mtxtStR_2.KeyUp, mtxtFdW_2.KeyUp, mtxtKueG_2.KeyUp
        ClearResults(tabStrom_2)
    End Sub

    Private Sub All_2_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtStG_2.MouseWheel, mtxtStR_2.MouseWheel, mtxtFdW_2.MouseWheel, mtxtKueG_2.MouseWheel
        ClearResults(tabStrom_2)
    End Sub

    Private Sub btnCalc_2_Click(sender As Object, e As EventArgs) Handles btnCalc_2.Click
        If Not IsInputErrorMTB(tabStrom_2) Then CalculateSecondTask()
    End Sub

    Private Sub All_3_KeyUp(sender As Object, e As KeyEventArgs) Handles mtxtSpeed_31.KeyUp, mtxtSpeed_32.KeyUp, mtxtSpeed_33.KeyUp, mtxtSpeed_34.KeyUp, mtxtSpeed_35.KeyUp, mtxtSpeed_36.KeyUp, mtxtDir_31.KeyUp, mtxtDir_32.KeyUp, mtxtDir_33.KeyUp, mtxtDir_34.KeyUp, mtxtDir_35.KeyUp, mtxtDir_36.KeyUp
        ClearResults(tabStrom_3)
    End Sub

    Private Sub All_3_MouseWheel(sender As Object, e As MouseEventArgs) Handles mtxtSpeed_31.MouseWheel, mtxtSpeed_32.MouseWheel, mtxtSpeed_33.MouseWheel, mtxtSpeed_34.MouseWheel, mtxtSpeed_35.MouseWheel, mtxtSpeed_36.MouseWheel, mtxtDir_31.MouseWheel, mtxtDir_32.MouseWheel, mtxtDir_33.MouseWheel, mtxtDir_34.MouseWheel, mtxtDir_35.MouseWheel, mtxtDir_36.MouseWheel
        ClearResults(tabStrom_3)
    End Sub

    Private Sub btnCalc_3_Click(sender As Object, e As EventArgs) Handles btnCalc_3.Click
        ' The first direction box's Tag is the block offset (0, 6, 12, …). Counting starts there, so
        ' earlier blocks stay in m_CurrentVecArray and this block's readings are appended after
        ' them.
        m_NoObs = CInt(m_SortedListOfMTB_3(0).Tag)
        ' Set once a pair with both boxes invalid is seen; readings must run without gaps from the
        ' top, so a valid pair after such a pair is rejected.
        Dim MomentaryObs As Boolean
        For i As Integer = 0 To m_SortedListOfMTB_3.Count - 1 Step 2
            Dim dirMTB As ccNumBox = m_SortedListOfMTB_3(i)
            Dim speedMTB As ccNumBox = m_SortedListOfMTB_3(i + 1)
            If Not dirMTB.IsInputError AndAlso Not speedMTB.IsInputError Then
                ' Readings from pairs above the gap have already been written to
                ' m_CurrentVecArray, but CalculateAddition is not reached, so no result is shown.
                If MomentaryObs Then
                    SelectFirstEmptyMTB(tabStrom_3)
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                Else
                    ' Slots are written from the block offset on, so calculating the same block
                    ' again overwrites its readings rather than appending them. For example,
                    ' offset 6 with three valid pairs fills slots 6, 7 and 8 and leaves m_NoObs at
                    ' 9.
                    m_CurrentVecArray(m_NoObs) = New Vector2D(dirMTB.Number.Value, speedMTB.Number.Value, False)
                    m_NoObs += 1
                End If
            Else
                ' If exactly one box of the pair is invalid, that half-entered reading is focused
                ' and the click is refused; if both are invalid, the pair counts as empty.
                If dirMTB.IsInputError Xor speedMTB.IsInputError Then
                    If dirMTB.IsInputError Then dirMTB.Select() Else speedMTB.Select()
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    Exit Sub
                Else
                    MomentaryObs = True
                End If
            End If
        Next
        ' m_NoObs includes earlier blocks and starts at 6 or more after any advance, so this test
        ' can only fail in the first block. There it means at most one valid pair, so at least
        ' five pairs hold an invalid box and First always finds one.
        If m_NoObs < 2 Then
            m_SortedListOfMTB_3.Where(Function(mtb) CBool(CallByName(mtb, "IsInputError", CallType.Get))).OrderBy(Function(mtb) mtb.TabIndex).First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If
        CalculateAddition()
    End Sub
    Private Sub btnGoOn_3_Click(sender As Object, e As EventArgs) Handles btnGoOn_3.Click
        ' Every box is emptied and each direction box's Tag advances by 6, so the next btnCalc_3
        ' writes into the next block: Tags 0 to 5 become 6 to 11. Earlier readings stay in
        ' m_CurrentVecArray.
        For Each mtb In m_SortedListOfMTB_3
            mtb.Number = Nothing
        Next
        ClearResults(tabStrom_3)
        For i As Integer = 0 To m_SortedListOfMTB_3.Count - 1 Step 2
            m_SortedListOfMTB_3(i).Tag = CInt(m_SortedListOfMTB_3(i).Tag) + 6
            ' The label text is built from the new Tag plus one, so after one advance the first
            ' hour label is built from 7 with ToOrdinal and the Hour resource.
            m_SortedListOfLabel_3(i \ 2).Text = (CInt(m_SortedListOfMTB_3(i).Tag) + 1).ToOrdinal & " " & My.Resources.Hour
        Next
        btnGoOn_3.Enabled = False
        mtxtDir_31.Select()
    End Sub
    Private Sub btnPlot_3_Click(sender As Object, e As EventArgs) Handles btnPlot_3.Click

        ' Colors only the current block's labels by mapping slot i to label i Mod 6; for example,
        ' offset 6 and m_NoObs 9 color labels 0, 1 and 2.
        For i As Integer = CInt(m_SortedListOfMTB_3(0).Tag) To m_NoObs - 1
            m_SortedListOfLabel_3(i Mod 6).ForeColor = Color.Blue
        Next
        lblSumme.ForeColor = Color.Red

        If Not m_IsCurrentPlotFormLoaded Then
            ' Create a new instance of the form
            m_CurrentPlotForm = New CurrentPlotForm(Me, m_CurrentVecArray, m_NoObs, m_VectorSum)
            m_CurrentPlotForm.MdiParent = My.Forms.AppMainForm
            m_CurrentPlotForm.Show()
        Else
            m_CurrentPlotForm.PlotDataAdd = New Tuple(Of Vector2D(), Integer, Vector2D)(m_CurrentVecArray, m_NoObs, m_VectorSum)
        End If

    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' DefWndProc receives all messages
    ''' </summary>
    ''' <param name="m">The window message</param>
    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        ' Runs after the base handling for every message this window receives.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

    Friend Sub CalculateFirstTask()

        ' Degree values come straight from the boxes and are passed with False, whereas
        ' CalculateSecondTask passes radian values with True.
        m_WaterVec = New Vector2D(mtxtKdW_1.Number.Value, mtxtFdW_1.Number.Value, False)
        m_CurrentVec = New Vector2D(mtxtStR_1.Number.Value, mtxtStG_1.Number.Value, False)
        m_GroundVec = m_WaterVec + m_CurrentVec

        ' Koppel zum Ufer
        If MathUtils.RoundApprox(m_GroundVec.Length, 1, MidpointRounding.AwayFromZero) >= 0.1 Then
            lblKueG_1.Text = Rad2Str(m_GroundVec.DirRad)
            lblFueG_1.Text = Speed2Str(m_GroundVec.Length)
            btnPlot_1.Enabled = True
            If m_IsCurrentPlotFormLoaded Then btnPlot_1.PerformClick()
        Else
            ' Anchors the warning at the horizontal middle of this form, roughly halfway down the
            ' tab control, below the caption and tab headers.
            Dim UpperLeftPoint As New Point(Me.Location.X + Me.Width \ 2,
                                        Me.Location.Y + SystemInformation.Border3DSize.Height +
                                        SystemInformation.CaptionHeight + (TabControl.ItemSize.Height \ 2) +
                                        TabControl.Height \ 2)
            Dim infoForm As New InfoForm(My.Forms.AppMainForm, UpperLeftPoint, My.Resources.CurrentCalc,
                                     My.Resources.NoSolution, True, InfoForm.IconType.WarnIcon)
            infoForm.Show()
        End If

    End Sub

    Friend Sub CalculateSecondTask()
        ' Converts degrees to radians by dividing by 180/π.
        Dim KueG As Double = mtxtKueG_2.Number.Value / (180 / Math.PI)
        Dim FdW As Double = mtxtFdW_2.Number.Value
        Dim StR As Double = mtxtStR_2.Number.Value / (180 / Math.PI)
        Dim StG As Double = mtxtStG_2.Number.Value
        Dim KdW As Double, FueG As Double
        ' For the sum to run along KueG, the water vector must cancel the current across that
        ' course: FdW·sin(KueG−KdW) must equal StG·sin(StR−KueG), so Term is the sine that is
        ' required.
        Dim Term As Double = Math.Sin(StR - KueG) * StG / FdW
        Dim notControllable As Boolean = True
        ' Outside [−1, 1] the cross current exceeds FdW and Asin has no value. FdW = 0 gives
        ' ±Infinity or NaN, and both fail this test because comparisons with NaN are False, so
        ' that case is also reported as no solution.
        If Term >= -1 AndAlso Term <= 1 Then
            ' Worked example: KueG 0°, FdW 6, StR 90° and StG 3 give Term 0.5 and KdW −30°, which
            ' Rad2Str shows as 330.0°.
            KdW = KueG - Math.Asin(Term)
            ' Divides by Term only when it is clearly non-zero; near zero, the along-course
            ' projection gives the same speed without dividing. In the example both give
            ' 3·sin120°/0.5 = 6·cos30° ≈ 5.196.
            FueG = If(Math.Abs(Term) > 0.0001, StG * Math.Sin(StR - KdW) / Term,
                      FdW * Math.Cos(KdW - KueG) + StG * Math.Cos(StR - KueG))
            ' A negative speed means the motion runs opposite to the wanted course, which is also
            ' reported as no solution.
            If FueG >= 0 Then notControllable = False
        End If

        If notControllable Then
            Dim UpperLeftPoint As New Point(Me.Location.X + Me.Width \ 2,
                                        Me.Location.Y + SystemInformation.Border3DSize.Height +
                                        SystemInformation.CaptionHeight + (TabControl.ItemSize.Height \ 2) +
                                        TabControl.Height \ 2)
            Dim infoForm As New InfoForm(My.Forms.AppMainForm, UpperLeftPoint,
                                     My.Resources.CurrentCalc, My.Resources.NoSolution, True, InfoForm.IconType.WarnIcon)
            infoForm.Show()
        Else
            lblKdW_2.Text = Rad2Str(KdW)
            lblFueG_2.Text = Speed2Str(FueG)
            ' Stored for btnPlot_12_Click, which sends them to the plot form.
            m_WaterVec = New Vector2D(KdW, FdW, True)
            m_CurrentVec = New Vector2D(StR, StG, True)
            btnPlot_2.Enabled = True
            If m_IsCurrentPlotFormLoaded Then btnPlot_2.PerformClick()
        End If
    End Sub

    Friend Sub CalculateAddition()
        ' Starts from a zero vector, so every call sums all m_NoObs readings again, earlier blocks
        ' included.
        m_VectorSum = New Vector2D
        For i As Integer = 0 To m_NoObs - 1
            m_VectorSum = m_VectorSum.Add(m_CurrentVecArray(i))
        Next
        m_VectorSum /= m_NoObs
        ' Correction of rounding errors
        If Math.Abs(m_VectorSum.Length) < 0.01 Then
            m_VectorSum.X = 0
            m_VectorSum.Y = 0
        End If

        lblDirSum_3.Text = Rad2Str(m_VectorSum.DirRad)
        lblSpeedSum_3.Text = Speed2Str(m_VectorSum.Length)
        ' Go-on is offered only for a full block with room left: with 6 readings, 6 Mod 6 = 0 and
        ' 6 < 48, so it is enabled; with 5 or with 48 readings it is disabled.
        btnGoOn_3.Enabled = (m_NoObs Mod 6 = 0) AndAlso (m_NoObs < m_CurrentVecArray.Length)
        btnPlot_3.Enabled = True
        If m_IsCurrentPlotFormLoaded Then btnPlot_3.PerformClick()
    End Sub

    ''' <summary>
    ''' Resets only the given page's results, highlights and buttons, but the plot is emptied
    ''' whichever page is given.
    ''' </summary>
    Private Sub ClearResults(TPage As TabPage)
        Select Case TPage.Name
            Case tabStrom_1.Name
                lblKueG_1.Text = String.Empty
                lblFueG_1.Text = String.Empty
                lblKW_1.ForeColor = SystemColors.ControlText
                lblF_1.ForeColor = SystemColors.ControlText
                lblSR_1.ForeColor = SystemColors.ControlText
                lblSG_1.ForeColor = SystemColors.ControlText
                btnPlot_1.Enabled = False
            Case tabStrom_2.Name
                lblKdW_2.Text = String.Empty
                lblFueG_2.Text = String.Empty
                lblKW_2.ForeColor = SystemColors.ControlText
                lblF_2.ForeColor = SystemColors.ControlText
                lblSR_2.ForeColor = SystemColors.ControlText
                lblSG_2.ForeColor = SystemColors.ControlText
                btnPlot_2.Enabled = False
            Case tabStrom_3.Name
                lblDirSum_3.Text = String.Empty
                lblSpeedSum_3.Text = String.Empty
                For Each lbl As Label In m_SortedListOfLabel_3
                    lbl.ForeColor = SystemColors.ControlText
                Next
                lblSumme.ForeColor = SystemColors.ControlText
                btnGoOn_3.Enabled = False
                btnPlot_3.Enabled = False
        End Select
        If m_IsCurrentPlotFormLoaded Then m_CurrentPlotForm.Clear()

    End Sub

    ''' <summary>
    ''' Focuses the first invalid input by tab order, otherwise the first enabled button, otherwise
    ''' nothing. CallByName reads IsInputError late-bound, so any TextBoxBase on the page without
    ''' that property fails at run time.
    ''' </summary>
    Private Shared Sub SelectFirstEmptyMTB(TPage As TabPage)
        Dim emptyMTBs = From mtb In TPage.Controls.OfType(Of TextBoxBase)
                        Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                        Order By mtb.TabIndex
        If emptyMTBs.Any Then
            emptyMTBs.First.Select()
        Else
            Dim buttons = From btn In TPage.Controls.OfType(Of Button)
                          Where btn.Enabled
                          Order By btn.TabIndex
            If buttons.Any Then buttons.First.Select()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same search as SelectFirstEmptyMTB, but also beeps and returns whether an invalid
    ''' box was found; buttons are never selected here.
    ''' </summary>
    Private Shared Function IsInputErrorMTB(TPage As TabPage) As Boolean
        Dim emptyMTBs = From mtb In TPage.Controls.OfType(Of TextBoxBase)
                        Where CBool(CallByName(mtb, "IsInputError", CallType.Get))
                        Order By mtb.TabIndex
        If emptyMTBs.Any Then
            emptyMTBs.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Function Rad2Str(ByVal Course As Double) As String
        ' VB's Mod keeps the dividend's sign, so negative results are shifted up by 2π: −0.5236
        ' rad becomes 5.7596 rad, which is 330.0°.
        Course = Course Mod (2 * Math.PI)
        If Course < 0 Then Course += 2 * Math.PI
        Course = MathUtils.RoundApprox(Course * (180 / Math.PI), 1, MidpointRounding.AwayFromZero)
        ' Values from 359.95° upward round to 360.0 and are shown as 000.0° instead.
        If Course = 360 Then Course = 0
        Return Course.ToString("000.0° ")
    End Function

    Private Shared Function Speed2Str(ByVal Speed As Double) As String
        ' Rounds to one decimal before formatting; for example, 5.196 gives "5.2 kn " with the
        ' trailing space from the format string.
        Return MathUtils.RoundApprox(Speed, 1, MidpointRounding.AwayFromZero).ToString("#,##0.0 kn ")
    End Function
#End Region

End Class
