''' <summary>
''' A modal dialog that collects a course plus either a speed (kn) or a distance (NM), and closes
''' with OK only when the active inputs pass validation. The constructor fixes the screen position
''' and whether the time span is positive. OnLoad applies both, and OnMove keeps pinning the form to
''' that position. The radio-button handler decides which of speed or distance is editable and
''' clears the other. btnCalc_Click checks the course and only the active field.
''' </summary>
Public Class DeadReckonInterceptForm
    Inherits NavToolsLib.ModalBaseForm

    Private m_Location As Point
    Private ReadOnly m_IsTimeSpanPositive As Boolean

    Public Sub New(MdiParent As Form, StartPos As Point, IsTimeSpanPositive As Boolean)
        MyBase.New(MdiParent, Nothing)
        InitializeComponent()
        ' Centres the form horizontally on StartPos: StartPos (500, 200) with Width 300 gives
        ' (350, 200). Integer division truncates odd widths.
        m_Location = New Point(StartPos.X - (Me.Width \ 2), StartPos.Y)
        m_IsTimeSpanPositive = IsTimeSpanPositive
    End Sub

    <Obsolete("Parameterloser Konstruktor - darf im Code nicht verwendet werden!", True)>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.Location = m_Location
        rbtCOG_SOG.TabStop = False ' TabStop kann bei der Entwicklung nicht gesetzt werden es wächst sich zu einem Error aus, wenn Monobuffer = True ist
        rbtCOG_DOG.TabStop = False
        ' With a non-positive time span only the distance option stays selectable. Checking it
        ' fires rbt_CheckedChanged, which enables the distance field.
        If Not m_IsTimeSpanPositive Then
            rbtCOG_SOG.Enabled = False
            rbtCOG_DOG.Checked = True
        End If
        mtxtFahrt.UnitText = My.Resources.kn
        mtxtDistanz.UnitText = My.Resources.NM
        mtxtKurs.Select()
    End Sub

    Protected Overrides Sub OnMove(e As EventArgs)
        MyBase.OnMove(e)
        ' Every move snaps back to the stored position, so the dialog stays where it was placed.
        Me.Location = m_Location
    End Sub

    Private Sub rbt_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCOG_DOG.CheckedChanged, rbtCOG_SOG.CheckedChanged
        Dim rbt As RadioButton = DirectCast(sender, RadioButton)
        If rbt.Checked = True Then
            rbt.TabStop = False
            If rbt Is rbtCOG_SOG Then
                mtxtFahrt.Enabled = True
                mtxtDistanz.Enabled = False
                ' Clearing the inactive field leaves only one of speed or distance holding a
                ' value.
                mtxtDistanz.Number = Nothing
            Else
                mtxtDistanz.Enabled = True
                mtxtFahrt.Enabled = False
                mtxtFahrt.Number = Nothing
            End If
            lblFahrt.Enabled = mtxtFahrt.Enabled
            lblDistanz.Enabled = mtxtDistanz.Enabled
            mtxtKurs.Select()
        End If
    End Sub

    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        If mtxtKurs.IsInputError Then
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            mtxtKurs.Select()
            Exit Sub
        End If
        ' Speed and distance are validated only for the checked option, so an error in the
        ' disabled field never blocks OK.
        If rbtCOG_SOG.Checked AndAlso mtxtFahrt.IsInputError Then
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            mtxtFahrt.Select()
            Exit Sub
        End If
        If rbtCOG_DOG.Checked AndAlso mtxtDistanz.IsInputError Then
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            mtxtDistanz.Select()
            Exit Sub
        End If
        DialogResultValue = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResultValue = DialogResult.Cancel
        Me.Close()
    End Sub

    <DebuggerStepThrough>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        ' Runs after the default processing of every message.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
