Imports NavToolsLib

Public Class WaypointEditForm

    ''' <summary>
    ''' Owning list form, whose WaypointEditFormLoaded flag this form sets while it is open and
    ''' clears on closing.
    ''' </summary>
    Private ReadOnly m_Master As WaypointListForm
    Private m_WaypointToEdit As Waypoint
    ''' <summary>
    ''' One shared menu serves both coordinate boxes, and its copy and paste clicks are handled
    ''' below.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, True) ' ContextMenuStrip für Positionen, die internen Menüpunkte sind von diesem Objekt verwaltet

    Public Event WaypointSetEvent(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Centres the window on StartPos by subtracting half the form's width and height, e.g.
    ''' StartPos (500,400) with a 300x200 form gives Location (350,300).
    ''' </summary>
    Public Sub New(Master As WaypointListForm, StartPos As Point)
        InitializeComponent()
        m_Master = Master

        ' Fensterposition relativ zum Verursacher setzen
        Location = New Point(StartPos.X - Me.Width \ 2, StartPos.Y - Me.Height \ 2)

        ' Positionen bekommen alle ein gemeinsames ContextMenüStrip
        mtxtBreite.ContextMenuStrip = m_PositionCMS
        mtxtLaenge.ContextMenuStrip = m_PositionCMS
    End Sub


    ''' <summary>
    ''' Marked as a compile error for any caller; only the parameterless form of construction by the
    ''' designer remains.
    ''' </summary>
    <Obsolete("Parameterloser Konstruktor - darf im Code nicht verwendet werden!", True)>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property WaypointToEdit As Waypoint
        Get
            Return m_WaypointToEdit
        End Get
        Set
            m_WaypointToEdit = Value

            txtName.Text = m_WaypointToEdit.Name
            ' IndexOf returns -1 when the localized type text is not in the list, which leaves no
            ' type selected.
            cbxType.SelectedIndex = cbxType.Items.IndexOf(m_WaypointToEdit.Type.GetLocalizedDescription())
            mtxtBreite.Lat = m_WaypointToEdit.Position.Lat
            mtxtLaenge.Lon = m_WaypointToEdit.Position.Lon
            txtRem.Text = m_WaypointToEdit.Remarks

            txtName.SelectAll()
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        m_Master.WaypointEditFormLoaded = True

        ' Textlimits setzen
        txtName.MaxLength = 40
        txtRem.MaxLength = 500
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        m_Master.WaypointEditFormLoaded = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Whitespace-only names are rejected by filling the box with spaces, focusing it and
        ' playing a sound, without closing.
        If String.IsNullOrWhiteSpace(txtName.Text) Then
            With txtName
                .Text = "      "
                .Select()
            End With
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If
        If mtxtBreite.IsInputError Then
            mtxtBreite.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If
        If mtxtLaenge.IsInputError Then
            mtxtLaenge.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Exit Sub
        End If

        ' Runs only after all three checks pass, and replaces the stored waypoint with a new
        ' object instead of changing the one passed in.
        m_WaypointToEdit = New Waypoint(txtName.Text.Trim, Waypoint.GetTypeOfWaypointByLocalizedName(cbxType.Text), New Position(mtxtBreite.Lat.Value, mtxtLaenge.Lon.Value), txtRem.Text)

        ' Raised before Close, so handlers reading WaypointToEdit get the new waypoint while the
        ' form still exists.
        RaiseEvent WaypointSetEvent(Me, e)
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub All_CopyClick() Handles m_PositionCMS.CopyClick
        AppClipboard.CopyPositionFromMTB(mtxtBreite, mtxtLaenge, txtName.Text, True)
    End Sub

    Private Sub All_PasteClick(sender As Object, e As EventArgs) Handles m_PositionCMS.PasteClick
        Dim TempPosition = AppClipboard.Position
        ' The name is only overwritten when the clipboard position carries one, while both
        ' coordinates are always taken.
        If Not String.IsNullOrEmpty(TempPosition.Name) Then
            txtName.Text = TempPosition.Name
        End If
        mtxtBreite.Lat = TempPosition.Lat
        mtxtLaenge.Lon = TempPosition.Lon
    End Sub

    <DebuggerStepThrough>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        ' Every window message is passed on after default processing, and the debugger skips
        ' stepping into this frequent call.
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
