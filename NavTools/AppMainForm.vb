' Hosts the application's MDI main window. It restores and saves the window's placement and
' settings, and it opens each tool from the menu as an MDI child. Every child opened through
' AddNewChild is kept in m_WindowList so the Window menu can list it. A child that is minimized is
' hidden and shown as a button on MinimizedChildStrip; the strip button and the Window menu entry
' restore it through the same steps. m_ExitFlag separates a user close, which is cancelled and
' confirmed through a question form, from the real shutdown, which saves placement and may offer
' an update.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports NavToolsLib

Public NotInheritable Class AppMainForm
    Inherits MdiBaseForm

#Region "Properties"

    ''' <summary>
    ''' One web view form is kept ready for the map menu item; when it closes, ChildClosedHandler
    ''' replaces it with a fresh instance.
    ''' </summary>
    Private WithEvents m_WebViewForm As WebViewForm

    ''' <summary>
    ''' Inner size of the MDI client area, not of the whole form; miCascade_Click uses it to decide
    ''' where cascaded children wrap.
    ''' </summary>
    Public ReadOnly Property DisplaySize As Drawing.Size
        Get
            Return New Drawing.Size(MDIClient.ClientSize.Width, MDIClient.ClientSize.Height)
        End Get
    End Property

    ''' <summary>
    ''' Last window state that was not Minimized, as recorded by OnResize.
    ''' </summary>
    Public ReadOnly Property WindowStateBeforeMinimized As FormWindowState
        Get
            Return m_WindowStateBeforeMinimized
        End Get
    End Property

    ''' <summary>
    ''' Sets the flag that WndProc checks before it enumerates top-level windows with
    ''' WindowsUtils.ChangeDialogButtonText.
    ''' </summary>
    Public WriteOnly Property IsFileDialog As Boolean
        Set(ByVal value As Boolean)
            m_IsFileDeleteDialog = value
        End Set
    End Property

    ''' <summary>
    ''' While this is True, OnFormClosing refuses every close and shows an error dialog instead.
    ''' </summary>
    Public WriteOnly Property IsPrintJobRunning As Boolean
        Set(ByVal value As Boolean)
            m_IsPrintJobRunning = value
        End Set
    End Property

#End Region

#Region "Variables"

    ''' <summary>
    ''' Device name of the monitor the form was last on; OnMove compares against it to tell when the
    ''' form has crossed to another screen.
    ''' </summary>
    Private m_ActualScreenName As String
    Private m_OverlayForm As OverlayForm
    ''' <summary>
    ''' Children in the order they were opened; a child's position in this list is the number stored
    ''' in its Window menu entry's Name, so the list and the menu must stay in step.
    ''' </summary>
    Private ReadOnly m_WindowList As New List(Of Form)
    ''' <summary>
    ''' Set while the exit question is open, so that repeated close requests do not stack more
    ''' question forms.
    ''' </summary>
    Private m_ModalDialogForm As Form
    Private m_WindowStateBeforeMinimized As FormWindowState
    Private m_IsFileDeleteDialog As Boolean
    Private m_IsPrintJobRunning As Boolean
    ''' <summary>
    ''' Once True, closing runs to completion without asking, and ChildClosedHandler stops
    ''' rebuilding state for children that close during shutdown.
    ''' </summary>
    Private m_ExitFlag As Boolean
    ''' <summary>
    ''' The fixed items at the top of the Window menu, captured once so the menu can be cleared and
    ''' rebuilt each time it opens.
    ''' </summary>
    Private m_DropDownItems As ToolStripItem()

#End Region

#Region "Public Methods"

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()

        ' Initialisierungen nach dem InitializeComponent()-Aufruf.
        m_WebViewForm = New WebViewForm(Nothing)
        ' The strip for minimized children stays hidden until WindowResizeHandler puts the first
        ' button on it.
        MinimizedChildStrip.Visible = False
    End Sub

#End Region

#Region "Private Methods Base MdiForm"

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The form is hidden while its placement and colours are set, and is shown again through
        ' BeginInvoke further down.
        Me.Visible = False

        ' Do properties need upgrading?
        If My.GlobalVariables.Settings.UpgradeSettings Then
            My.GlobalVariables.Settings.Upgrade()
            My.GlobalVariables.Settings.UpgradeSettings = False
        End If

        Me.Text = My.Application.Info.ProductName
        StatusCenter.Text = AppConstants.GetLocalizedNameOfRefSystemByNumber(My.GlobalVariables.Settings.ReferenceSystem)
        StatusLeft.Text = "   " + My.Application.Info.Copyright

        Dim MonitorWithAppMainForm = Screen.FromControl(Me)
        ' The form is maximized when no size was saved (a maximized close stores 0,0, which
        ' IsEmpty catches), when it starts minimized, or when the saved rectangle reaches the
        ' working area's width or height. For example, on a 1920-wide working area, X 1000 plus
        ' width 1000 gives 2000, which is at least 1920, so the form is maximized.
        If (My.GlobalVariables.Settings.StartSize.IsEmpty OrElse Me.WindowState = FormWindowState.Minimized OrElse (My.GlobalVariables.Settings.StartPosition.X + My.GlobalVariables.Settings.StartSize.Width >= MonitorWithAppMainForm.WorkingArea.Width OrElse
            My.GlobalVariables.Settings.StartPosition.Y + My.GlobalVariables.Settings.StartSize.Height >= MonitorWithAppMainForm.WorkingArea.Height)) Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
            Me.Size = My.GlobalVariables.Settings.StartSize
            Me.Location = My.GlobalVariables.Settings.StartPosition
            Dim Monitors As Screen() = Screen.AllScreens
            ' If the restored rectangle touches no monitor's working area, for example after a
            ' monitor was removed, the form is moved near the top-left corner so that it stays
            ' reachable.
            If (Not Monitors.Any(Function(item) item.WorkingArea.IntersectsWith(Me.Bounds))) Then
                Me.Location = New Point(6, 6)
            End If
        End If

        Me.ClientColorScheme = CType(My.GlobalVariables.Settings.ColorScheme, MdiBaseForm.ColorScheme)
        Me.ClientText = "NavTools"

        ' to take the new toolstrip look in place, the toolstrip Render mode
        ' should be set to a value other than System.
        With MenuStrip
            .BackColor = SystemColors.ButtonFace
            .RenderMode = ToolStripRenderMode.ManagerRenderMode
            .Renderer = New ProfessionalRenderer()
        End With
        ' Items 0 to 2 are read by index, so the Window menu needs at least three fixed entries in
        ' the designer.
        m_DropDownItems = {miWindow.DropDownItems.Item(0), miWindow.DropDownItems.Item(1), miWindow.DropDownItems.Item(2)}
        StatusStrip.BackColor = MenuStrip.BackColor

        m_OverlayForm = New OverlayForm()
        m_OverlayForm.Show()

        ' Shown once OnLoad has returned: Mono cannot show a form from inside its own Load.
        BeginInvoke(Sub() Me.Visible = True)

        ' An empty or vanished default folder falls back to the user's Documents folder.
        If (String.IsNullOrEmpty(My.GlobalVariables.Settings.DefaultPath) OrElse Not IO.Directory.Exists(My.GlobalVariables.Settings.DefaultPath)) Then
            My.GlobalVariables.Settings.DefaultPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        ' The shared spheroid is built from the stored reference system before any tool window is
        ' opened; SettingsEventHandler clears results when that system changes.
        My.GlobalVariables.ReferenceSpheroid = New Spheroid(CType(My.GlobalVariables.Settings.ReferenceSystem, AppConstants.ReferenceSystem))
        My.GlobalVariables.Settings.Save()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' Setting TopMost on and then off brings the main window to the front without leaving it
        ' pinned above other applications.
        Me.TopMost = True
        Me.TopMost = False

        m_ActualScreenName = Screen.FromControl(Me).DeviceName

        ' Only the first argument is considered. EndsWith here is case-sensitive, so an upper-case
        ' ".GPX" is not opened, and a file that does not exist is ignored without a message.
        If (My.Application.CommandLineArgs.Count > 0) Then
            Dim FileName As String = My.Application.CommandLineArgs.First.Trim()
            If (FileName.EndsWith(".ntwpt") OrElse FileName.EndsWith(".gpx") OrElse FileName.EndsWith(".xml") OrElse FileName.EndsWith(".kml") OrElse FileName.EndsWith(".kmz")) Then
                If (IO.File.Exists(FileName)) Then
                    AddNewChild(New WaypointListForm(FileName))
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        ' remember window state before minimized
        If (Me.WindowState <> FormWindowState.Minimized) Then
            m_WindowStateBeforeMinimized = Me.WindowState
        End If
    End Sub

    Protected Overrides Sub OnMove(ByVal e As EventArgs)
        MyBase.OnMove(e)

        ' Dim again the overlay form if screen has changed
        If (Not m_OverlayForm Is Nothing AndAlso Screen.FromControl(Me).DeviceName <> m_ActualScreenName) Then
            m_ActualScreenName = Screen.FromControl(Me).DeviceName
            Dim NewDimValue As Byte = m_OverlayForm.Dimmness
            m_OverlayForm.Dimmness = 0
            m_OverlayForm.Close()
            m_OverlayForm = New OverlayForm
            m_OverlayForm.Show()
            m_OverlayForm.Dimmness = NewDimValue
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' This check comes before the exit question, so a running print job blocks every kind of
        ' close, including shutdown requests.
        If (m_IsPrintJobRunning) Then
            Dim Dialog As New InfoForm(Me, New Point(), "NavTools", My.Resources.PrintJobRunning, True, InfoForm.IconType.ErrorIcon)
            Dialog.Show()
            e.Cancel = True
            Exit Sub
        End If

        ' Only a user close is confirmed; other close reasons, or a close that follows m_ExitFlag
        ' being set, go straight to saving.
        If (Not m_ExitFlag AndAlso e.CloseReason = CloseReason.UserClosing) Then
            If (m_ModalDialogForm Is Nothing) Then
                m_ModalDialogForm = New QuestionForm(Me, New Point(), "NavTools", My.Resources.QuestionFinish, True)
                ' If another modal child is already open, the question is discarded and the close
                ' is cancelled, so no second dialog appears.
                If (TryCast(m_ModalDialogForm, ModalBaseForm).IsOtherModalChildOpen()) Then
                    m_ModalDialogForm.Dispose()
                    m_ModalDialogForm = Nothing
                    e.Cancel = True
                    Exit Sub
                End If
                ' The question form is shown without blocking, so its answer arrives through this
                ' event. On OK the handler sets m_ExitFlag and calls Close again, and that second
                ' call passes the check above.
                AddHandler TryCast(m_ModalDialogForm, ModalBaseForm).DialogResultValueChanged,
                    Sub(s As System.Object, de As DialogEventArgs)
                        m_ModalDialogForm = Nothing
                        If (de.DialogRes = DialogResult.OK) Then
                            m_ExitFlag = True
                            Close()
                        End If
                    End Sub
                ' A minimized main window is restored first so that the question is visible.
                If (Me.WindowState = FormWindowState.Minimized) Then
                    Me.WindowState = FormWindowState.Normal
                End If
                m_ModalDialogForm.Show()
            End If
            ' The original close is always cancelled here; the real close, if any, comes from the
            ' dialog handler.
            e.Cancel = True
            Exit Sub
        End If

        MyBase.OnFormClosing(e)
        ' Setting the flag here keeps ChildClosedHandler from recreating the web view or unhooking
        ' settings while the MDI children close.
        m_ExitFlag = True

        My.GlobalVariables.Settings.StartPosition = Me.Location
        If (Me.WindowState = FormWindowState.Maximized) Then
            ' An empty size is the signal OnLoad reads as "start maximized".
            My.GlobalVariables.Settings.StartSize = New Drawing.Size(0, 0)
        Else
            My.GlobalVariables.Settings.StartSize = Me.Size
        End If
        My.GlobalVariables.Settings.Save()

        ' A non-empty update path means an update is pending; the user is asked once, and Yes
        ' starts that path with the shell.
        If (Not String.IsNullOrEmpty(My.GlobalVariables.UpdatePath)) Then
            Me.Visible = False
#If NETFRAMEWORK Then
            If (MessageBox.Show(Me, My.Resources.InfoUpdate & vbCrLf & vbCrLf & My.Resources.UpdateQuestion1 + " " + My.GlobalVariables.UpdateDate.ToString(CultureManager.ShortDatePattern) + " " + My.Resources.UpdateQuestion2,
                                My.Application.Info.AssemblyName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes) Then
                Process.Start(My.GlobalVariables.UpdatePath)
            End If
#Else
            Dim TaskDialogPage As New TaskDialogPage With {
                .Icon = TaskDialogIcon.Information,
                .Caption = My.Application.Info.AssemblyName,
                .Heading = My.Resources.InfoUpdate,
                .Text = My.Resources.UpdateQuestion1 + " " + My.GlobalVariables.UpdateDate.ToString(CultureManager.ShortDatePattern) + " " + My.Resources.UpdateQuestion2,
                .AllowCancel = True,
                .Buttons = New TaskDialogButtonCollection() From {TaskDialogButton.Yes, TaskDialogButton.No},
                .DefaultButton = TaskDialogButton.Yes
            }
            If (TaskDialog.ShowDialog(Me, TaskDialogPage, TaskDialogStartupLocation.CenterOwner) = TaskDialogButton.Yes) Then
                Process.Start(My.GlobalVariables.UpdatePath)
            End If
#End If
        End If
    End Sub

    Private Sub AppMainForm_MDIClientScroll(ByVal sender As System.Object, ByVal e As NavToolsLib.MdiScrollEventArgs) Handles MyBase.MdiClientScroll
        ' Switching Dock to None and back to Fill makes the web view re-lay itself to the client
        ' area after the MDI client scrolls.
        If (Not m_WebViewForm Is Nothing) Then
            m_WebViewForm.Dock = DockStyle.None
            m_WebViewForm.Dock = DockStyle.Fill
        End If
    End Sub

    Private Sub AppMainForm_MDIClientDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.MdiClientDragDrop
        ' Only the first of several dropped files is used, and it is accepted only for the listed
        ' extensions.
        Dim FileName As String = CType(e.Data.GetData(DataFormats.FileDrop), String()).First
        If (FileName.EndsWith(".ntwpt") OrElse FileName.EndsWith(".gpx") OrElse FileName.EndsWith(".xml") OrElse FileName.EndsWith(".kml") OrElse FileName.EndsWith(".kmz")) Then
            Dim NewForm As New WaypointListForm(FileName)
            NewForm.MdiParent = Me
            AddNewChild(NewForm)
        End If
    End Sub

#End Region

    ' Form creation

#Region "Private Methods Form Creation"

    <DebuggerStepThrough()>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' For right-to-left cultures the label is written as time first, then date. {0:D} is the
        ' culture's long date pattern.
        If (CultureManager.ThreadCulture.TextInfo.IsRightToLeft) Then
            StatusRight.Text = String.Format("UTC {0:HH:mm:ss} - {0:D}", DateTime.UtcNow)
        Else
            StatusRight.Text = String.Format("{0:D} - {0:HH:mm:ss} UTC", DateTime.UtcNow)
        End If
    End Sub

    Private Sub miAbstand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbstand.Click
        Dim NewForm As New DistForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miKreuzpeilung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miKreuzpeilung.Click
        Dim NewForm As New CrossBearingForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miRueckwaertsschnitt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRueckwaertsschnitt.Click
        Dim NewForm As New ResectionForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miTrilateration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTrilateration.Click
        Dim NewForm As New TrilaterationForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miBesteck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBesteck.Click
        Dim NewForm As New DeadReckonForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miGrosskreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGrosskreis.Click
        Dim NewForm As New GreatEllipticForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miStrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStrom.Click
        Dim NewForm As New CurrentForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miTides_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTides.Click
        Dim NewForm As New TideForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miMondphasen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMondphasen.Click
        Dim NewForm As New LunarPhaseForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miHoehen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miHoehen.Click
        Dim NewForm As New InterceptForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miMittag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMittag.Click
        Dim NewForm As New TransitForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miKoKo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miKoKo.Click
        Dim NewForm As New CompassForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miIB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miIB.Click
        Dim NewForm As New IndexCorrForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miStars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStars.Click
        Dim NewForm As New StarPlotForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miAKU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAKU.Click
        Dim NewForm As New RiseTransitDownForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miNA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNA.Click
        Dim NewForm As New AlmanacForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miMissw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMissw.Click
        Dim NewForm As New VariationForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miMeteo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMeteo.Click
        Dim NewForm As New MeteoForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miWP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miWP.Click
        Dim NewForm As New WaypointListForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miOSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOSM.Click
        ' The same web view instance is shown each time. The menu item stays disabled until that
        ' form closes and ChildClosedHandler supplies a new instance.
        AddNewChild(m_WebViewForm)
        miOSM.Enabled = False
    End Sub

    Private Sub miRadar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miRadar.Click
        Dim NewForm As New RadarForm
        AddNewChild(NewForm)
    End Sub

    Private Sub miCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCalc.Click
        Dim NewForm As New CalculatorForm()
        AddNewChild(NewForm)
    End Sub

    Private Sub miSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSettings.Click
        Dim NewForm As New SettingsForm()
        ' This handler is removed again in ChildClosedHandler when this settings form closes.
        AddHandler NewForm.RefSysChanged, AddressOf SettingsEventHandler
        AddNewChild(NewForm)
    End Sub

    Private Sub miInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLizenz.Click
        Dim NewForm As New TextBrowseForm(My.Resources.LicenseFileName, Nothing)
        AddNewChild(NewForm)
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

#End Region

    ' Window Arrangement

#Region "Private Methods Window Arrangement"

    Private Sub miCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCascade.Click
        ' Children are sorted by GetZOrder and then placed in the reverse of that order.
        Dim SortedWindows As IEnumerable(Of Form) = From ChildForm As Form In Me.MdiChildren Order By WindowsUtils.GetZOrder(ChildForm)
        Dim ReversedWindows As IEnumerable(Of Form) = SortedWindows.Reverse()
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim k As Integer = 0

        ' Each child moves 20 pixels right and down. When y would pass 60% of the client height, a
        ' new column starts at k fifths of the width. With a 1000x500 client, y reaches 320 and
        ' exceeds 300, so the next column starts at x 200, y 20. When x would pass 80% of the
        ' width, k goes back to 0 and x to 20.
        For Each child In ReversedWindows
            x += 20
            y += 20
            If (y > DisplaySize.Height * 0.6F) Then
                k += 1
                x = (k * DisplaySize.Width) \ 5
                y = 20
                If (x > DisplaySize.Width * 0.8F) Then
                    k = 0
                    x = 20
                End If
            End If
            ' A maximized or minimized child is set to Normal first, otherwise the new location
            ' would not show.
            child.WindowState = FormWindowState.Normal
            child.Location = New Point(x, y)
        Next
    End Sub

#End Region

    Private Sub miDarken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDarken.Click
        ' Dimness moves in steps of 25. Starting from 0, five clicks reach 125, which disables
        ' Darken; Brighten is disabled at 0. These enable states keep the byte from going below 0
        ' through this menu.
        Dim NewDimValue = CByte(m_OverlayForm.Dimmness + 25)
        m_OverlayForm.Dimmness = NewDimValue
        miBrighten.Enabled = (NewDimValue > 0)
        miDarken.Enabled = (NewDimValue < 125)
    End Sub

    Private Sub miBrighten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBrighten.Click
        Dim NewDimValue = CByte(m_OverlayForm.Dimmness - 25)
        m_OverlayForm.Dimmness = NewDimValue
        miBrighten.Enabled = (NewDimValue > 0)
        miDarken.Enabled = (NewDimValue < 125)
    End Sub

    ' Window Management

#Region "Private Methods Window Management"

    Private Sub miWindow_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miWindow.DropDownOpening
        Dim MenuItems As ToolStripItemCollection = miWindow.DropDownItems
        ' The menu is rebuilt on every opening from the three saved fixed items, so stale child
        ' entries never remain.
        MenuItems.Clear()
        MenuItems.AddRange(m_DropDownItems)
        If (m_WindowList.Count > 0) Then
            With miWindow.DropDownItems
                .Add(New ToolStripSeparator())
                For ChildIndex As Integer = 0 To m_WindowList.Count - 1
                    Dim child As Form = m_WindowList(ChildIndex)
                    ' The "&" prefix marks the item as a child entry, and the number after it is
                    ' the child's index in m_WindowList, which DropDownItemClicked reads back.
                    Dim ChildMenuItem As New ToolStripMenuItem(child.Text) With {
                        .Name = "&" + ChildIndex.ToString()
                    }
                    With ChildMenuItem
                        ' Italic marks a child that is minimized or currently parked on the strip
                        ' (its Tag holds the strip button); bold marks the active child.
                        If (child.WindowState = FormWindowState.Minimized OrElse Not child.Tag Is Nothing) Then
                            .Font = New Font(.Font, FontStyle.Italic)
                        ElseIf (Me.ActiveMdiChild Is child) Then
                            .Font = New Font(.Font, FontStyle.Bold)
                        End If
                    End With
                    .Add(ChildMenuItem)
                Next
            End With
        End If
    End Sub

    Private Sub miWindow_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles miWindow.DropDownItemClicked
        If (e.ClickedItem.Name.StartsWith("&"c)) Then ' If its a child window in the child window list
            ' The text after "&" is turned back into the index in m_WindowList; this holds only
            ' because the list has not changed since the menu was built.
            Dim NewNum As Integer = CInt(e.ClickedItem.Name.Substring(1, e.ClickedItem.Name.Length - 1))
            Dim selection As Form = m_WindowList(NewNum)
            If (selection.WindowState = FormWindowState.Minimized) Then ' restore window
                ' Under Mono a minimized child's Bounds, not its RestoreBounds, hold the normal size.
                Dim NormalBounds = If(EnvironmentUtils.IsMono, selection.Bounds, selection.RestoreBounds)
                ' Clearing Tag comes before the state change, so that a later minimize makes a new
                ' strip button.
                selection.Tag = Nothing
                selection.WindowState = FormWindowState.Normal
                selection.Bounds = NormalBounds
                selection.Visible = True
                With MinimizedChildStrip
                    ' Strip items alternate as button, separator, button. Removing at index-1
                    ' twice removes the separator before the button and then the button itself.
                    ' With [A, |, B], clicking B (index 2) removes items 1 and 1 and leaves [A].
                    ' With A (index 0), the index becomes 1, items 0 and 0 are removed, and [B] is
                    ' left.
                    If (.Items.Count > 1) Then
                        Dim index As Integer = -1
                        Dim i = 0
                        While (index < 0 AndAlso i < .Items.Count)
                            If (.Items(i).Tag Is selection) Then ' Search
                                index = i
                            End If
                            i += 1
                        End While
                        If (index = 0) Then index += 1
                        .Items.RemoveAt(index - 1)
                        .Items.RemoveAt(index - 1)
                    Else
                        .Items.RemoveAt(0)
                    End If
                    .Visible = (.Items.Count > 0)
                End With
            Else
                ' A child that is not minimized is only raised.
                selection.BringToFront() ' focus window
            End If
        End If
    End Sub

    Private Sub ScreenshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miScreenshot.Click
        GraphicUtils.Screenshot(Me)
    End Sub

#End Region

    ' Help and Info

#Region "Private Methods Help and Info"

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelp.Click
        Help.ShowHelp(Me, IO.Path.GetFullPath(Application.StartupPath) + My.Resources.HelpFileName)
    End Sub

    Private Sub SettingsEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The handler runs when a settings form raises RefSysChanged. Results in open calculation
        ' windows are cleared, and route-based lists are refilled, so that no values computed
        ' under the old reference system remain on screen.
        Dim CrossBearingForms As IEnumerable(Of CrossBearingForm) = Me.MdiChildren.OfType(Of CrossBearingForm)()
        For Each childform As CrossBearingForm In CrossBearingForms
            childform.ClearResult()
        Next

        Dim TrilaterationForms As IEnumerable(Of TrilaterationForm) = Me.MdiChildren.OfType(Of TrilaterationForm)()
        For Each childform As TrilaterationForm In TrilaterationForms
            childform.ClearResult()
        Next

        Dim ResectionForms As IEnumerable(Of ResectionForm) = Me.MdiChildren.OfType(Of ResectionForm)()
        For Each childform As ResectionForm In ResectionForms
            childform.ClearResult()
        Next

        Dim DeadReckonForms As IEnumerable(Of DeadReckonForm) = Me.MdiChildren.OfType(Of DeadReckonForm)()
        For Each childform As DeadReckonForm In DeadReckonForms
            childform.ClearAllResults()
        Next

        Dim GreatEllipticForms As IEnumerable(Of GreatEllipticForm) = Me.MdiChildren.OfType(Of GreatEllipticForm)()
        For Each childform As GreatEllipticForm In GreatEllipticForms
            childform.ClearAllResults(sender)
        Next

        Dim InterceptForms As IEnumerable(Of InterceptForm) = Me.MdiChildren.OfType(Of InterceptForm)()
        For Each childform As InterceptForm In InterceptForms
            childform.ClearAllResults()
        Next

        Dim CompassForms As IEnumerable(Of CompassForm) = Me.MdiChildren.OfType(Of CompassForm)()
        For Each childform As CompassForm In CompassForms
            childform.ClearResults()
        Next

        Dim TransitForms As IEnumerable(Of TransitForm) = Me.MdiChildren.OfType(Of TransitForm)()
        For Each childform As TransitForm In TransitForms
            childform.ClearResults()
        Next

        ' Only waypoint lists with their route box checked are refilled; other waypoint lists keep
        ' their content.
        Dim RouteWaypointListForms As IEnumerable(Of WaypointListForm) = (From WPForm As WaypointListForm In Me.MdiChildren.OfType(Of WaypointListForm)() Where WPForm.chkRoute.Checked)
        For Each childform As WaypointListForm In RouteWaypointListForms
            childform.Refill()
        Next

        Dim RouteListForms As IEnumerable(Of RouteListForm) = Me.MdiChildren.OfType(Of RouteListForm)()
        For Each childform As RouteListForm In RouteListForms
            childform.Refill()
        Next
    End Sub

#End Region

#Region "Private Methods P/Invoke"

    <DebuggerStepThrough()>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' &H6 is the Windows WM_ACTIVATE message. The check applies only while the flag set
        ' through IsFileDialog is on, and the base handler has already run.
        If (m_IsFileDeleteDialog AndAlso m.Msg = &H6) Then ' If our app is activated
            If (m.WParam.ToInt32() = 0) Then ' If its being de-activated
                NativeMethods.EnumWindows(AddressOf WindowsUtils.ChangeDialogButtonText, IntPtr.Zero)
            End If
        End If
    End Sub

#End Region

#Region "Private Methods Child-Window List"

    Public Sub AddNewChild(ByVal NewChild As Form)
        ' FormClosed is hooked before Show so that a close is always seen. Resize is hooked after
        ' Show, so resize events raised while the child is first shown do not reach
        ' WindowResizeHandler.
        AddHandler NewChild.FormClosed, AddressOf ChildClosedHandler ' Register events
        NewChild.MdiParent = Me
        NewChild.Show()
        AddHandler NewChild.Resize, AddressOf WindowResizeHandler
        m_WindowList.Add(NewChild)
    End Sub

    ''' <summary>
    ''' This removes the child from m_WindowList and unhooks both handlers, so a closed form is no
    ''' longer referenced by the list or the Window menu.
    ''' </summary>
    Private Sub ChildClosedHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim form As Form = CType(sender, Form)
        RemoveHandler form.FormClosed, AddressOf ChildClosedHandler ' Remove defined events
        RemoveHandler form.Resize, AddressOf WindowResizeHandler
        m_WindowList.Remove(form)

        ' During shutdown nothing is rebuilt. Otherwise a closed settings form is unhooked from
        ' SettingsEventHandler, and a closed web view is replaced so the menu item can open a new
        ' one.
        If (Not m_ExitFlag) Then
            If (TypeOf (form) Is SettingsForm) Then
                RemoveHandler DirectCast(form, SettingsForm).RefSysChanged, AddressOf SettingsEventHandler
            ElseIf (TypeOf (form) Is WebViewForm) Then
                m_WebViewForm = New WebViewForm(Nothing)
                miOSM.Enabled = True
            End If
        End If
    End Sub

    Private Sub WindowResizeHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim window As Form = CType(sender, Form)
        ' A Nothing Tag means the child is not parked yet, which keeps repeated Resize events
        ' while minimized from adding duplicate buttons. The button and the window point to each
        ' other through their Tag properties.
        If (window.WindowState = FormWindowState.Minimized AndAlso window.Tag Is Nothing) Then
            Dim NewButton As New ToolStripButton(window.Text) With {
                .DisplayStyle = ToolStripItemDisplayStyle.Text,
                .Tag = window
            }
            With NewButton
                AddHandler .Click, AddressOf TsbClickHandler
                AddHandler .MouseEnter, AddressOf TsbMouseEnter
                AddHandler .MouseLeave, AddressOf TsbMouseLeave
            End With
            With MinimizedChildStrip
                ' A separator goes before every button except the first; the removal code in both
                ' restore paths depends on this alternating layout.
                If (.Items.Count > 0) Then .Items.Add(New ToolStripSeparator())
                .Items.Add(NewButton)
                .Visible = True
            End With
            window.Tag = NewButton
            ' The minimized child is hidden, so only its strip button stands for it.
            window.Visible = False
        End If
    End Sub

    Private Sub TsbClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsb As ToolStripButton = CType(sender, ToolStripButton)
        Dim window As Form = CType(tsb.Tag, Form)
        ' This button is about to be removed from the strip, so its handlers are detached first.
        RemoveHandler tsb.Click, AddressOf TsbClickHandler
        RemoveHandler tsb.MouseEnter, AddressOf TsbMouseEnter
        RemoveHandler tsb.MouseLeave, AddressOf TsbMouseLeave
        ' Under Mono a minimized child's Bounds, not its RestoreBounds, hold the normal size.
        Dim NormalBounds = If(EnvironmentUtils.IsMono, window.Bounds, window.RestoreBounds)
        window.Tag = Nothing
        window.WindowState = FormWindowState.Normal
        window.Bounds = NormalBounds
        window.Visible = True
        With MinimizedChildStrip
            ' Removal follows the same button and separator layout as in
            ' miWindow_DropDownItemClicked; the button's own index comes from IndexOf.
            If (.Items.Count > 1) Then
                Dim index As Integer = .Items.IndexOf(tsb)
                If (index = 0) Then index += 1
                .Items.RemoveAt(index - 1)
                .Items.RemoveAt(index - 1)
            Else
                .Items.RemoveAt(0)
            End If
            .Visible = (.Items.Count > 0)
        End With
        Me.Focus() 'Workaround for handover problem
    End Sub

    Private Sub TsbMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Me.Focus() 'Workaround for handover problem
    End Sub

    Private Sub TsbMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.Focus() 'Workaround for handover problem
    End Sub

#End Region

End Class
