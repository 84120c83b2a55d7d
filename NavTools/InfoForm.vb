''' <summary>
''' Shows a titled message with an icon and an OK button, and optionally plays a matching sound. The
''' constructor stores parent, position, sound flag and icon type and picks the image. OnLoad then
''' places the form and starts the sound. The OK button records an OK result before closing.
''' </summary>
Public Class InfoForm

	Private ReadOnly m_MdiParent As Form
	Private m_StartPos As Point
	Private ReadOnly m_Sound As Boolean
	Private ReadOnly m_Icon As IconType

	Public Sub New(MdiParent As Form, StartPos As Point, Header As String, Message As String, Optional Sound As Boolean = True, Optional Icon As IconType = IconType.InfoIcon)
		MyBase.New(MdiParent, Nothing)

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

		m_MdiParent = MdiParent
		m_StartPos = StartPos
		Me.Text = Header
		lblInfo.Text = Message
		m_Sound = Sound
		m_Icon = Icon
		' InfoIcon has no case and keeps the image set at design time.
		Select Case m_Icon
			Case IconType.WarnIcon
				PictureBox.Image = My.Resources.WarningPic
			Case IconType.ErrorIcon
				PictureBox.Image = My.Resources.ErrorPic
		End Select
		
	End Sub

	''' <summary>
	''' The True flag makes any call from code a compile error, because this path sets no parent,
	''' position or message.
	''' </summary>
	<Obsolete("Parameterloser Konstruktor - darf im Code nicht verwendet werden!", True)>
	Public Sub New()
		InitializeComponent()
	End Sub

	Protected Overrides Sub OnLoad(e As EventArgs)

		MyBase.OnLoad(e)

		StartPosition = FormStartPosition.Manual
		' A start point equal to Nothing means (0,0), so it counts as unset. Given (500,300) with
		' a 200x100 form, the form goes to (400,250). Otherwise it centres on the parent's client
		' area, or on its MinimumSize when that area is empty.
		If m_StartPos <> Nothing Then Location = New Point(m_StartPos.X - Width \ 2, m_StartPos.Y - Height \ 2) Else If Not m_MdiParent Is Nothing AndAlso Not m_MdiParent.ClientSize.IsEmpty Then Location = New Point((m_MdiParent.ClientSize.Width - Width) \ 2 - SystemInformation.Border3DSize.Width, (m_MdiParent.ClientSize.Height - Height) \ 2 - SystemInformation.CaptionHeight - SystemInformation.Border3DSize.Height) Else If Not m_MdiParent Is Nothing Then Location = New Point((m_MdiParent.MinimumSize.Width - Width) \ 2 - SystemInformation.Border3DSize.Width, (m_MdiParent.MinimumSize.Height - Height) \ 2 - SystemInformation.CaptionHeight - SystemInformation.Border3DSize.Height)
		' Clamping keeps the title bar reachable when centring goes off the left or top edge.
		If Location.X < 0 Then Location = New Point(0, Location.Y)
		If Location.Y < 0 Then Location = New Point(Location.X, 0)

		If m_Sound Then
			Select Case m_Icon
				Case IconType.WarnIcon
					My.Computer.Audio.Play(My.Resources.WinWarning, AudioPlayMode.Background)
				Case IconType.ErrorIcon
					My.Computer.Audio.Play(My.Resources.WinError, AudioPlayMode.Background)
				Case Else
					My.Computer.Audio.Play(My.Resources.WinNotify, AudioPlayMode.Background)
			End Select
		End If

	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		DialogResultValue = DialogResult.OK
		Close()
	End Sub

	Public Enum IconType
		InfoIcon
		WarnIcon
		ErrorIcon
	End Enum
End Class
