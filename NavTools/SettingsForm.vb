''' <summary>
''' Shows and edits the application settings held in My.GlobalVariables.Settings. OnLoad copies each
''' stored value into its control, and the main form's settings menu item stays disabled until the
''' dialog closes. btnOK_Click stops at the first control, in tab order, that reports an input
''' error. Otherwise it writes every value back, saves, and rebuilds the global reference spheroid
''' when the reference system has changed. The chosen folder lives in m_Path until OK, so Cancel
''' discards it.
''' </summary>
Public Class SettingsForm

    ''' <summary>
    ''' Raised only from btnOK_Click, and only when the selected reference system index differs from
    ''' the stored one.
    ''' </summary>
    Public Event RefSysChanged(sender As Object, e As EventArgs)

#Region "Felder"
    ''' <summary>
    ''' Assigned to mtxtIb in the constructor; its PasteClick event is handled by TsmiMwPaste_Click.
    ''' </summary>
    Private WithEvents m_IndexCorrCMS As New cmsIndexCorr(False, True)
    Private ReadOnly m_ToolTip As New ToolTip
    Private m_Path As String
    ''' <summary>
    ''' Estimated once in OnLoad and used to shorten the path shown in lblPath.
    ''' </summary>
    Private m_NumOfChars As Integer
#End Region

#Region "Konstruktor"
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ' cms dem mtxtIb zuweisen
        mtxtIb.ContextMenuStrip = m_IndexCorrCMS
    End Sub
#End Region

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        '*** Maximale Anzahl der Zeichen für ein Label ermitteln
        Using g As Graphics = lblPath.CreateGraphics
            Dim charsize As SizeF = g.MeasureString("ABCDEFGHIJKLMNOPQRSTUVWXYZ\abcdefghijklmnopqrstuvwxyz", lblPath.Font)
            ' Scales the sample's character count by how many sample widths fit in the label.
            ' Example: a 200 px label and a 400 px sample of 53 characters give 26.5, which is
            ' stored in the Integer as 26.
            m_NumOfChars = lblPath.ClientSize.Width / charsize.Width *
                           "ABCDEFGHIJKLMNOPQRSTUVWXYZ\abcdefghijklmnopqrstuvwxyz".Length
        End Using

        '*** Controls initialisieren
        mtxtStd.TimeSpan = New TimeSpan(My.GlobalVariables.Settings.CC.Minutes, My.GlobalVariables.Settings.CC.Seconds, 0)
        mtxtAh.Number = My.GlobalVariables.Settings.HE
        mtxtIb.Number = My.GlobalVariables.Settings.IC
        cbxSystem.SelectedIndex = My.GlobalVariables.Settings.ReferenceSystem
        mtxtPsychrometer.Number = My.GlobalVariables.Settings.PsychrometricCoefficient
        cbxFarben.SelectedIndex = My.GlobalVariables.Settings.ColorScheme
        ' Matches the stored language name against each item's Tag; if none matches, nothing is
        ' selected.
        For Each item As ccLanguages.ComboBoxItem In cbxLanguages.Items
            If item.Tag = My.GlobalVariables.Settings.DefaultLanguageName Then
                cbxLanguages.SelectedItem = item
                Exit For
            End If
        Next

        m_Path = My.GlobalVariables.Settings.DefaultPath
        lblPath.Text = GetCompactPath(m_Path, m_NumOfChars)
        chkAutoUpdate.Checked = My.GlobalVariables.Settings.AutoUpdate

        ' Minor and Build are padded to two digits, so version 3.4.7 shows as "3.04.07".
        lblVersion.Text = $"({My.Resources.Version}: " &
                          $"{My.Application.Info.Version.Major}." &
                          $"{My.Application.Info.Version.Minor:00}." &
                          $"{My.Application.Info.Version.Build:00})"

        With m_ToolTip
            .ShowAlways = True
            .SetToolTip(lblPath, m_Path)
        End With

        '*** Form-Position
        Location = New Point(Location.X + 12, Location.Y + 12)

        '*** MenuItem "Einstellungen verwalten"
        AppMainForm.miSettings.Enabled = False

    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        '*** MenuItem "Einstellungen verwalten" freigeben
        AppMainForm.miSettings.Enabled = True
    End Sub

#Region "Eventhandler"

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        '*** Prüfung auf gültige Eingaben
        Dim mtbArr = From mtb In Me.Controls.OfType(Of TextBox)() Where CallByName(mtb, "IsInputError", CallType.Get)
        ' Sorting by TabIndex makes the first control in tab order get the focus.
        Dim m = From mtb In mtbArr Order By mtb.TabIndex
        If m.Any Then
            '*** Fehlerton
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            '*** es wird der erste fehlerhafte Wert angesprungen
            m.First.Select()
            Exit Sub
        End If

        ' The old value is kept so the comparison after saving can detect a change.
        Dim refSys As Integer = My.GlobalVariables.Settings.ReferenceSystem

        With My.GlobalVariables.Settings
            ' The control's hours and minutes map to CC's minutes and seconds, the same mapping
            ' OnLoad uses. For example, CC of 00:05:30 is shown and read back as 5:30.
            .CC = New TimeSpan(0, mtxtStd.TimeSpan.Value.Hours, mtxtStd.TimeSpan.Value.Minutes)
            .HE = CInt(mtxtAh.Number)
            .IC = mtxtIb.Number
            .ReferenceSystem = cbxSystem.SelectedIndex
            .PsychrometricCoefficient = CInt(mtxtPsychrometer.Number)
            .DefaultPath = m_Path
            .ColorScheme = cbxFarben.SelectedIndex
            .AutoUpdate = chkAutoUpdate.Checked
            ' If no item matched the saved name on load, none is selected and the saved name is
            ' kept.
            If cbxLanguages.SelectedItem IsNot Nothing Then
                .DefaultLanguageName = DirectCast(cbxLanguages.SelectedItem, ccLanguages.ComboBoxItem).Tag
            End If
            .Save()
        End With
        ' The event is raised before ReferenceSpheroid is rebuilt, so handlers that read it still
        ' see the previous spheroid.
        If refSys <> cbxSystem.SelectedIndex Then
            '*** Event auslösen, damit MAINFORM aktualisiert wird
            RaiseEvent RefSysChanged(Me, New EventArgs)
            '*** globale Variable aktualisieren
            My.GlobalVariables.ReferenceSpheroid = New Spheroid(CType(My.GlobalVariables.Settings _
                                                                      .ReferenceSystem, AppConstants.ReferenceSystem))
        End If
        '*** Sound
        My.Computer.Audio.Play(My.Resources.WinNotify, AudioPlayMode.Background)

        Me.Close()
    End Sub

    Private Sub btnSelectPath_Click(sender As Object, e As EventArgs) _
        Handles btnSelectPath.Click
        Using folderDlg As New FolderBrowserDialog
            With folderDlg
                .Description = My.Resources.SelectDefaultFolder
                ' The dialog opens at the current path; if it is cancelled, m_Path, the label and
                ' the tooltip stay unchanged.
                .SelectedPath = m_Path
                If .ShowDialog = DialogResult.OK Then
                    m_Path = .SelectedPath
                    lblPath.Text = GetCompactPath(m_Path, m_NumOfChars)
                    m_ToolTip.SetToolTip(lblPath, m_Path)
                End If
            End With
        End Using
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills mtxtIb with the index correction read from the clipboard.
    ''' </summary>
    Private Sub TsmiMwPaste_Click(sender As Object, e As EventArgs) _
        Handles m_IndexCorrCMS.PasteClick
        '*** mtxtIb mit Wert der Zwischenablage aktualisieren
        mtxtIb.Number = AppClipboard.IndexCorr(True)
    End Sub

    ''' <summary>
    ''' Keeps the debugger from stepping into this method on every window message.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)

        ' Runs after default processing, passing each message to BringMeToFront along with this
        ' form.
        BringMeToFront(m, Me)
    End Sub

#End Region

End Class
