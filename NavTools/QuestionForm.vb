''' <summary>
''' Simple Yes/No QuestionForm
''' </summary>
Public Class QuestionForm
    Inherits NavToolsLib.ModalBaseForm

    Private ReadOnly m_MdiParent As Form
    Private m_StartPos As Point
    Private ReadOnly m_Sound As Boolean

    ''' <summary>
    ''' Caller's position and parent are kept for OnLoad, which places the dialog. Header becomes
    ''' the caption, and Sound decides whether a notification plays on load.
    ''' </summary>
    Public Sub New(MdiParent As Form, StartPos As Point, Header As String, Question As String, Optional Sound As Boolean = True)

        MyBase.New(MdiParent)

        InitializeComponent()

        m_MdiParent = MdiParent
        m_StartPos = StartPos

        Me.Text = Header
        lblQuestion.Text = Question
        m_Sound = Sound

    End Sub


    ''' <summary>
    ''' The True flag on Obsolete turns any call from code into a compile error, leaving only the
    ''' parameterized constructor usable.
    ''' </summary>
    <Obsolete("Parameterloser Konstruktor - darf im Code nicht verwendet werden!", True)> Public Sub New()
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        Me.StartPosition = FormStartPosition.Manual ' Use Window Centering Calculations to work with Circles & MultiMonitors

        ' Comparing with Nothing tests for Point.Empty, so a start point of (0,0) falls through to
        ' centering on the parent. For example, StartPos (500,300) with a 200×100 form gives
        ' Location (400,250), centering the dialog on that point.
        If m_StartPos <> Nothing Then
            Me.Location = New Point(m_StartPos.X - Me.Width \ 2, m_StartPos.Y - Me.Height \ 2)
        ElseIf m_MdiParent IsNot Nothing Then
            ' Center this window relative to previous Window
            Me.Location = New Point((m_MdiParent.ClientSize.Width - Me.Width) \ 2 - SystemInformation.Border3DSize.Width,
                                    (m_MdiParent.ClientSize.Height - Me.Height) \ 2 - SystemInformation.CaptionHeight - SystemInformation.Border3DSize.Height)
        End If

        ' Ensure visibility
        If Me.Location.X < 0 Then Me.Location = New Point(0, Me.Location.Y)
        ' Only the left and top edges are clamped, so a dialog reaching past the right or bottom
        ' edge keeps its position.
        If Me.Location.Y < 0 Then Me.Location = New Point(Me.Location.X, 0)

        ' Background mode plays asynchronously, so loading does not wait for the sound to finish.
        If m_Sound Then My.Computer.Audio.Play(My.Resources.WinNotify, AudioPlayMode.Background)

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The result is recorded in the base form's DialogResultValue before closing, for the
        ' caller to read.
        Me.DialogResultValue = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResultValue = DialogResult.Cancel
        Me.Close()

    End Sub

End Class
