' A modal dialog that gathers a waypoint search term plus case-sensitivity and whole-term options.
' The caller passes its parent form and a screen point, and reads the three read-only properties
' once the result is OK. OnLoad positions the window, and btnOK_Click checks the input before
' copying the control values into the backing fields.
Imports NavToolsLib

Public Class WaypointSearchForm : Inherits ModalBaseForm

    Private ReadOnly m_MdiParent As Form
    Private m_StartPos As Point

    Private m_WaypointName As String
    Private m_CaseSensitivity As Boolean
    Private m_CompleteTerm As Boolean

    Sub New(MdiParent As Form, StartPos As Point)
        MyBase.New(MdiParent, Nothing)
        InitializeComponent()
        m_MdiParent = MdiParent
        m_StartPos = StartPos
        txtName.MaxLength = 40
    End Sub

    <Obsolete("Parameterloser Konstruktor - darf im Code nicht verwendet werden!", True)>
    Sub New()
        InitializeComponent()
    End Sub


#Region "Property"

    Public ReadOnly Property WaypointName() As String
        Get
            Return m_WaypointName
        End Get
    End Property

    Public ReadOnly Property CaseSensitivity() As Boolean
        Get
            Return m_CaseSensitivity
        End Get
    End Property

    Public ReadOnly Property CompleteTerm() As Boolean
        Get
            Return m_CompleteTerm
        End Get
    End Property

#End Region


#Region "Events"

    Protected Overrides Sub OnLoad(e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.StartPosition = FormStartPosition.Manual
        ' Comparing with Nothing tests for Point (0,0), so a start point of exactly (0,0) falls
        ' back to centring over the parent. Example: point (500,300) with a 200x100 form gives
        ' location (400,250).
        If m_StartPos <> Nothing Then
            Me.Location = New Point(m_StartPos.X - Width \ 2, m_StartPos.Y - Height \ 2)
        ElseIf m_MdiParent IsNot Nothing Then
            Me.Location = New Point((m_MdiParent.ClientSize.Width - Width) \ 2 - SystemInformation.Border3DSize.Width, (m_MdiParent.ClientSize.Height - Height) \ 2 - SystemInformation.CaptionHeight - SystemInformation.Border3DSize.Height)
        End If

        'Verschiebung um Formgröße verhindern
        If Me.Location.X < 0 Then Me.Location = New Point(0, Me.Location.Y)
        ' Only negative coordinates are corrected; a window running past the right or bottom edge
        ' is left as is.
        If Me.Location.Y < 0 Then Me.Location = New Point(Me.Location.X, 0)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If String.IsNullOrWhiteSpace(txtName.Text) Then
            With txtName
                ' Blank input is replaced by six spaces and focused, a sound plays, and the dialog
                ' stays open with its fields unchanged.
                .Text = New String(" "c, 6)
                .Select()
            End With
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return
        End If
        ' The backing fields are written only here, so after Cancel the properties keep their
        ' defaults.
        Me.m_WaypointName = txtName.Text
        Me.m_CaseSensitivity = chkCaseSensitivity.Checked
        Me.m_CompleteTerm = chkCompleteTerm.Checked
        DialogResultValue = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        DialogResultValue = DialogResult.Cancel
        Me.Close()
    End Sub


#End Region

End Class
