' Shows a list of waypoints in a list view, loads it from and saves it to waypoint files, and lets
' the user insert, edit, delete, reorder, sort, search and renumber the points. m_Waypoints holds
' the points; FillListView rebuilds every row from it and puts each point into its row's Tag,
' which RestoreFromListViewTag reads back after a drag reorder or an empty load. A companion
' WebViewForm shows one point, all points or the route, and its closed handler replaces it with a
' new hidden window each time it closes. The open, save, append, delete and close paths keep the
' saved flag, the file name and the global OpenWaypointLists set in step, and UpdateFormText shows
' them in the title. Inserts and edits run in a non-modal WaypointEditForm that reports back
' through WaypointSetEvent, while ModifyWaypointList lets other code move, delete or add a point
' by index.
Imports System.IO
Imports NavToolsLib

Public Class WaypointListForm
    Inherits Form

    ''' <summary>
    ''' The points in display order. FillListView rebuilds every row from this list, and each row's
    ''' Tag holds the same Waypoint object, so a drag reorder can rebuild the list from the tags.
    ''' OpenAndLoadFile replaces the whole object.
    ''' </summary>
    Private m_Waypoints As New WaypointList
    ''' <summary>
    ''' Title text for a list without a file name. btnSave_Click also treats a file name equal to
    ''' this text as no file and opens in the remembered or default folder.
    ''' </summary>
    Private ReadOnly m_NewFileText As String = My.Resources.WaypointNewFile
    ''' <summary>
    ''' The most recent insert or edit window. Each Insert or Edit click replaces it with a new
    ''' window and attaches the matching WaypointSetEvent handler.
    ''' </summary>
    Private m_WaypointEditForm As WaypointEditForm
    ''' <summary>
    ''' Set only through WaypointEditFormLoaded. While it is True, OnResize and OnFormClosing act on
    ''' m_WaypointEditForm, so that field must refer to an existing window.
    ''' </summary>
    Private m_IsWaypointEditFormLoaded As Boolean
    ''' <summary>
    ''' The row being edited. The list stays usable while the edit window is open, so the
    ''' selection may have moved by the time OK is pressed.
    ''' </summary>
    Private m_EditIndex As Integer
    ''' <summary>
    ''' Stays Nothing until the first search. Once it is set, the next search starts by clearing the
    ''' previous red highlight.
    ''' </summary>
    Private m_WaypointSearchForm As WaypointSearchForm
    ''' <summary>
    ''' Never Nothing after construction: whenever the map window closes, WebViewFormClosedHandler
    ''' stores a new hidden instance here, so Visible tells whether the map is currently shown.
    ''' </summary>
    Private WithEvents m_WebViewForm As WebViewForm
    ''' <summary>
    ''' True after Mark all has drawn every point or the route. Through ToggleOsmButtons it disables
    ''' both mark buttons, and it is cleared when the map closes or a file is loaded.
    ''' chkRoute_CheckedChanged redraws the map only while it is True.
    ''' </summary>
    Private m_IsAllDisplayed As Boolean
    ''' <summary>
    ''' Running number for the names of points added through ModifyWaypointList with "ADD". It is
    ''' reset to zero after each successful load.
    ''' </summary>
    Private m_CounterInsert As Integer
    ''' <summary>
    ''' Opens on a right-click over the list view; m_CMS_Opening cancels it unless the click hit a
    ''' row.
    ''' </summary>
    Private WithEvents m_PositionCMS As New cmsPosition(True, False)
    ''' <summary>
    ''' Shows the search result count beside the Search button.
    ''' </summary>
    Private ReadOnly m_TooltipFind As New ToolTip
    ''' <summary>
    ''' Shows the selected point's remarks under its row. Most actions hide it first, because it is
    ''' placed by row position.
    ''' </summary>
    Private ReadOnly m_TooltipRemarks As New ToolTip
    ''' <summary>
    ''' Row under the last right-click. All_CopyClick copies from this row, not from the selection.
    ''' </summary>
    Private m_ItemRightClicked As ListViewItem
    ''' <summary>
    ''' Set by lvwWaypoints_MouseDown and reset by the next menu opening, whatever its value.
    ''' </summary>
    Private m_ItemWasRightClicked As Boolean = False

#Region "Public"

    ''' <summary>
    ''' Starts an empty list with no file. OnLoad then disables every button that needs points.
    ''' </summary>
    Sub New()

        InitializeComponent()

        lvwWaypoints.ContextMenuStrip = m_PositionCMS
        m_XmlFileName = String.Empty
        ' The map window is created hidden here as an MDI child of AppMainForm and is only shown
        ' when points are marked.
        m_WebViewForm = New WebViewForm(Me) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
            }
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' Starts with a file to load: OnLoad passes PathName to OpenAndLoadFile without a file dialog.
    ''' </summary>
    Sub New(PathName As String)
        InitializeComponent()

        lvwWaypoints.ContextMenuStrip = m_PositionCMS
        m_XmlFileName = PathName
        m_WebViewForm = New WebViewForm(Me) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
            }
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' Locks the form while an insert or edit window is open. Setting True disables every file,
    ''' edit and map button and the route box. Setting False re-enables them by point count: Open,
    ''' Delete and Insert at once; Save, Append, Print and Edit from one point; Renumber, Search,
    ''' Erase and the route box from two points.
    ''' </summary>
    Public Property WaypointEditFormLoaded As Boolean
        Get
            Return m_IsWaypointEditFormLoaded
        End Get
        Set(ByVal value As Boolean)
            m_IsWaypointEditFormLoaded = value
            If m_IsWaypointEditFormLoaded Then
                btnOpen.Enabled = False
                btnSave.Enabled = False
                btnAppend.Enabled = False
                btnDelete.Enabled = False
                btnPrint.Enabled = False
                btnRenum.Enabled = False
                btnSearch.Enabled = False
                btnInsert.Enabled = False
                btnEdit.Enabled = False
                btnErase.Enabled = False
                btnMarkWP.Enabled = False
                btnMarkAllWP.Enabled = False
                chkRoute.Enabled = False
            Else
                btnOpen.Enabled = True
                btnDelete.Enabled = True
                btnInsert.Enabled = True
                If m_Waypoints.Count > 0 Then
                    btnSave.Enabled = True
                    btnAppend.Enabled = True
                    btnPrint.Enabled = True
                    btnEdit.Enabled = True
                    If m_Waypoints.Count > 1 Then
                        btnRenum.Enabled = True
                        btnSearch.Enabled = True
                        btnErase.Enabled = True
                        chkRoute.Enabled = True
                    End If
                    ' ToggleOsmButtons then sets both mark buttons and may switch Renumber off
                    ' again while the map is shown. With no points it is not called, so the mark
                    ' buttons stay disabled.
                    ToggleOsmButtons()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies a change given as (command, index, position). "MOV" moves the point at the index to
    ''' the position, "DEL" removes it, and "ADD" inserts a new route point there. Any other command
    ''' changes no point but still refills the list and marks it unsaved. The index must lie within
    ''' the list; for "ADD" it may equal Count to append.
    ''' </summary>
    Public WriteOnly Property ModifyWaypointList As Tuple(Of String, Integer, Position)
        Set(value As Tuple(Of String, Integer, Position))
            Select Case value.Item1
                Case "MOV"
                    ' The stored point is not changed in place. A new Waypoint is built from it
                    ' with the new position and stored at the same index.
                    Dim origWp As New Waypoint(m_Waypoints(value.Item2)) With {
                        .Position = value.Item3
                    }
                    m_Waypoints.Item(value.Item2) = origWp
                Case "DEL"
                    m_Waypoints.RemoveAt(value.Item2)
                Case "ADD"
                    m_CounterInsert += 1
                    ' New names count up per list: with m_CounterInsert at 4, the point is named
                    ' from the WP resource followed by "#005". The type is RoutePoint and the
                    ' remarks are empty.
                    m_Waypoints.Insert(value.Item2, New Waypoint($"{My.Resources.WP}#{m_CounterInsert.ToString("000")}", Waypoint.TypeOfWaypoint.RoutePoint, value.Item3, ""))
            End Select

            FillListView()

            m_XmlFileIsSaved = False
            UpdateFormText()

            ' In route mode the whole route is redrawn without zooming. Otherwise only an added
            ' point gets a marker, and the map is not touched for a move or a delete.
            If chkRoute.Checked AndAlso m_Waypoints.Count > 0 Then
                MarkRoute(False)
            Else
                If value.Item1 = "ADD" Then
                    m_WebViewForm.DrawMarker(m_Waypoints.Item(value.Item2), value.Item2)
                End If
            End If

            With lvwWaypoints
                .BeginUpdate()
                .SelectedIndices.Clear()
                Dim idx = value.Item2
                ' After a delete, the row before it is selected: deleting index 3 selects row 2,
                ' and deleting index 0 selects the new row 0. After a move or an add, the row at
                ' the given index is selected.
                If value.Item1 = "DEL" Then
                    idx -= 1
                    If idx < 0 Then
                        idx = 0
                    End If
                End If
                ' A delete of the last point leaves no row to select.
                If .Items.Count > 0 Then
                    .Items(idx).Selected = True
                    .Items(idx).Focused = True
                    .EnsureVisible(idx)
                End If
                .EndUpdate()
                .Select()
            End With
        End Set
    End Property

#End Region

#Region "Overloaded procs"

    ''' <summary>
    ''' Marks the list as saved and builds the four plain columns. It then sizes the form around the
    ''' list, shifts the form by half a cascade step and loads the file given to the constructor, if
    ''' there is one.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        m_XmlFileIsSaved = True
        UpdateFormText()

        With Me.lvwWaypoints
            ' Row dragging is turned on here and raises RowsReordered, which is handled below.
            .HeaderFont = New Font(.Font.FontFamily, 9, FontStyle.Bold)
            .HeaderHorizontalAlignment = ccListView.ColumnHorizontalAlignment.Center
            .ItemRegularBackColor = SystemColors.Info
            .ItemAlternateBackColor = Color.Lavender
            .AllowRowReorder = True
        End With
        ' Minimum width for the Name and Type columns after auto-sizing. It is also the width of
        ' the Type column when that column is put back after route mode.
        m_FirstColumnsWidth = 75
        With Me.lvwWaypoints.Columns
            ' The headers come from the SortBy values Name, Type, Lat and Lon, in this order.
            ' lvwWaypoints_ColumnClick converts a clicked column index straight to SortBy.
            .Add(WaypointList.SortBy.Name.GetLocalizedDescription, m_FirstColumnsWidth)
            .Add(WaypointList.SortBy.Type.GetLocalizedDescription, m_FirstColumnsWidth)
            .Add(WaypointList.SortBy.Lat.GetLocalizedDescription, 85)
            .Add(WaypointList.SortBy.Lon.GetLocalizedDescription, 95)
        End With

        ' The client size is set to a fixed starting size before the margins are measured.
        ' m_ClientFrameWidth and m_ClientFrameHeight then hold the space around the list view,
        ' which AdjustFormSize keeps when it resizes the list.
        ClientSize = New Size(499, 476)
        m_ClientFrameWidth = ClientSize.Width - lvwWaypoints.Width
        m_ClientFrameHeight = ClientSize.Height - lvwWaypoints.Height
        AdjustFormSize()

        ' Each coordinate moves by half of ChildWindowCascadeOffest but is never less than
        ' MainWindowCascadeOffest.
        Me.Location = New Point(Math.Max(AppConstants.MainWindowCascadeOffest, Me.Location.X + AppConstants.ChildWindowCascadeOffest \ 2),
                                Math.Max(AppConstants.MainWindowCascadeOffest, Me.Location.Y + AppConstants.ChildWindowCascadeOffest \ 2))

        If Not String.IsNullOrEmpty(m_XmlFileName) Then
            ' Pending window messages are processed first, so the form is drawn before the file is
            ' read.
            Application.DoEvents()
            ' With False, the name from the constructor is read directly. m_OldXmlFileName is
            ' still Nothing here, so an empty result leaves the list without a file name.
            OpenAndLoadFile(False)
            ToggleOsmButtons()
        Else
            ' With no file, only Open, Delete and Insert stay usable.
            btnSave.Enabled = False
            btnAppend.Enabled = False
            btnPrint.Enabled = False
            btnRenum.Enabled = False
            btnSearch.Enabled = False
            btnEdit.Enabled = False
            btnErase.Enabled = False
            btnMarkWP.Enabled = False
            btnMarkAllWP.Enabled = False
            chkRoute.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the edit window while this form is minimized, and shows and selects it again on
    ''' restore. Minimizing also closes a shown map, which its closed handler replaces with a new
    ''' hidden one.
    ''' </summary>
    Protected Overrides Sub OnResize(e As System.EventArgs)
        MyBase.OnResize(e)

        If m_IsWaypointEditFormLoaded Then
            m_WaypointEditForm.Visible = (Not Me.WindowState = FormWindowState.Minimized)
            If m_WaypointEditForm.Visible Then
                m_WaypointEditForm.Select()
            End If
        End If

        If Me.WindowState = FormWindowState.Minimized Then
            ' The null-conditional covers resizes raised during InitializeComponent, before the
            ' constructor has created the map window; there the expression gives Nothing, which
            ' the If treats as False.
            If m_WebViewForm?.Visible Then
                m_WebViewForm.Close()
                ToggleOsmButtons()
            End If
        End If

    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)

        ' Closing the map raises WebViewFormClosedHandler, which builds a hidden replacement that
        ' OnFormClosed disposes. A saved or empty list then closes at once, releases its file name
        ' from OpenWaypointLists and closes any open edit window.
        m_WebViewForm.Close()

        If m_XmlFileIsSaved OrElse m_Waypoints.Count = 0 Then
            e.Cancel = False
            MyBase.OnFormClosing(e)
            My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
            If m_IsWaypointEditFormLoaded Then
                m_WaypointEditForm.Close()
            End If
        Else
            ' An unsaved, non-empty list cancels this close and asks its question through a
            ' non-modal QuestionForm. The answer handler then calls Close again, unless a chosen
            ' save is cancelled or fails.
            e.Cancel = True
            MyBase.OnFormClosing(e)
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' The form is restored before this point is computed, so the question window is
            ' centred on the normal window.
            Dim closePt As New Point(Me.Location.X + Me.Width \ 2,
                                    Me.Location.Y + Me.Height \ 2)
            With New QuestionForm(AppMainForm, closePt, My.Resources.Waypoints, My.Resources.WaypointQuestionSave, True)
                AddHandler .DialogResultValueChanged,
                    Sub(s, de)
                        ' Unless a chosen save is cancelled or fails, the flag is set, so the
                        ' repeated Close takes the first branch.
                        If de.DialogRes = DialogResult.OK Then
                            ' btnSave_Click does not use its arguments, so the closing event's e
                            ' can be passed through.
                            btnSave_Click(s, e)
                            If Not m_XmlFileIsSaved Then Return
                        End If
                        m_XmlFileIsSaved = True
                        My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
                        Me.Close()
                    End Sub
                .Show()
            End With
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The hidden map window built by the closed handler is not needed any more.
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm.Dispose()
    End Sub

#End Region

#Region "EventHandlers"

#Region "ArbeitsbereichEventHandlers"

    ''' <summary>
    ''' Runs each time the map window closes. The closed window is not reused: the handler detaches
    ''' from it and attaches to a new hidden window with the same settings, so m_WebViewForm can be
    ''' shown again later. Clearing m_IsAllDisplayed before ToggleOsmButtons lets the mark buttons
    ''' and Renumber come back as far as the point count allows.
    ''' </summary>
    Friend Sub WebViewFormClosedHandler(sender As Object, e As FormClosedEventArgs)
        m_IsAllDisplayed = False
        ToggleOsmButtons()
        RemoveHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
        m_WebViewForm = New WebViewForm(Me) With {
            .MdiParent = AppMainForm,
            .MinimizeBox = False
        }
        AddHandler m_WebViewForm.FormClosed, AddressOf WebViewFormClosedHandler
    End Sub

    ''' <summary>
    ''' An unsaved, non-empty list is asked about first through a non-modal QuestionForm, and the
    ''' open then runs from its answer handler. The current file name is released from
    ''' OpenWaypointLists before the pick, and OpenAndLoadFile records it again if nothing new is
    ''' opened.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        m_TooltipRemarks.Hide(lvwWaypoints)
        If Not m_XmlFileIsSaved AndAlso m_Waypoints.Count > 0 Then
            Dim openPt As New Point(Me.Location.X + Me.Width \ 2,
                                    Me.Location.Y + Me.Height \ 2)
            With New QuestionForm(AppMainForm, openPt, My.Resources.Waypoints, My.Resources.WaypointQuestionSave, True)
                AddHandler .DialogResultValueChanged,
                    Sub(s, de)
                        If de.DialogRes = DialogResult.OK Then
                            btnSave_Click(sender, e)
                            ' A save that is cancelled or fails keeps the list; nothing is opened.
                            If Not m_XmlFileIsSaved Then Return
                        End If
                        ' Inside the With block, .Close closes the QuestionForm, not this form.
                        .Close()
                        My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
                        OpenAndLoadFile(True)
                    End Sub
                .Show()
            End With
        Else
            If Not String.IsNullOrEmpty(m_XmlFileName) Then
                My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
            End If
            OpenAndLoadFile(True)
        End If
    End Sub

    ''' <summary>
    ''' Writes the list to a file chosen in a save dialog. The extension follows the filter: 1
    ''' NavTools waypoints, 2 GPX, 3 KML, 4 KMZ. With no real file name, the dialog opens in the
    ''' last used folder or the default path; otherwise it opens at the current file, showing its
    ''' name without the extension.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        m_TooltipRemarks.Hide(lvwWaypoints)
        With New SaveFileDialog()
            .CheckFileExists = False
            .CheckPathExists = True
            .Filter = $"NavTools {My.Resources.Waypoints} (*.ntwpt)|*.ntwpt|GPX {My.Resources.Geodata} (*.gpx)|*.gpx|KML {My.Resources.Geodata} (*.kml)|*.kml|KML {My.Resources.GeodataZip} (*.kmz)|*.kmz"
            If String.IsNullOrEmpty(m_XmlFileName) Or
                m_XmlFileName = m_NewFileText Then
                .InitialDirectory = If(String.IsNullOrEmpty(My.GlobalVariables.ActualPath),
                    My.GlobalVariables.Settings.DefaultPath,
                    My.GlobalVariables.ActualPath)
            Else
                .InitialDirectory = Path.GetDirectoryName(m_XmlFileName)
                .FileName = Path.GetFileNameWithoutExtension(m_XmlFileName)
            End If
            .OverwritePrompt = True
            .Title = My.Resources.WaypointSave
            .ValidateNames = True

            If .ShowDialog() = DialogResult.OK Then
                ' The folder is remembered for later dialogs, and the old name is released before
                ' the new one is taken.
                My.GlobalVariables.ActualPath = Path.GetDirectoryName(.FileName)
                My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
                m_XmlFileName = .FileName
                ' The chosen filter decides the extension, which is added only when the name lacks
                ' it. With the GPX filter, "route" becomes "route.gpx", "route." becomes
                ' "route.gpx", and "route.gpx" is kept.
                Select Case .FilterIndex
                    Case 1
                        If Not m_XmlFileName.EndsWith(".ntwpt") Then
                            If m_XmlFileName.EndsWith("."c) Then
                                m_XmlFileName &= "ntwpt"
                            Else
                                m_XmlFileName &= ".ntwpt"
                            End If
                        End If
                    Case 2
                        If Not m_XmlFileName.EndsWith(".gpx") Then
                            If m_XmlFileName.EndsWith("."c) Then
                                m_XmlFileName &= "gpx"
                            Else
                                m_XmlFileName &= ".gpx"
                            End If
                        End If
                    Case 3
                        If Not m_XmlFileName.EndsWith(".kml") Then
                            If m_XmlFileName.EndsWith("."c) Then
                                m_XmlFileName &= "kml"
                            Else
                                m_XmlFileName &= ".kml"
                            End If
                        End If
                    Case 4
                        If Not m_XmlFileName.EndsWith(".kmz") Then
                            If m_XmlFileName.EndsWith("."c) Then
                                m_XmlFileName &= "kmz"
                            Else
                                m_XmlFileName &= ".kmz"
                            End If
                        End If
                    Case Else
                        Return
                End Select
                ' Duplicates are removed before writing. The saved flag and the entry in
                ' OpenWaypointLists change only when XmlSerialize reports success.
                m_Waypoints.DeleteDuplicates()
                If m_Waypoints.XmlSerialize(m_XmlFileName) Then
                    m_XmlFileIsSaved = True
                    My.GlobalVariables.OpenWaypointLists.Add(m_XmlFileName)
                    My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                End If
                ' With its default argument, the title refresh also clears the sort icons and
                ' resets the sort orders, whether or not the write succeeded.
                UpdateFormText()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds the points of another file to this list. GetFileNameToOpen puts the chosen name in
    ''' m_XmlFileName and keeps the old one in m_OldXmlFileName. An empty result puts the old name
    ''' back and changes nothing else.
    ''' </summary>
    Private Sub btnAppend_Click(sender As Object, e As EventArgs) Handles btnAppend.Click
        m_TooltipRemarks.Hide(lvwWaypoints)
        If GetFileNameToOpen(My.Resources.WaypointAppend) Then
            Dim appendWaypointList = WaypointList.XmlDeserialize(m_XmlFileName, False)
            If appendWaypointList.Count = 0 Then
                m_XmlFileName = m_OldXmlFileName
                UpdateFormText(False)
                Return
            End If

            ' The merged list runs DeleteDuplicates and RenameDuplicates and then becomes an
            ' unsaved list without a file: the old name is released and cleared.
            m_Waypoints.AddRange(appendWaypointList)
            m_Waypoints.DeleteDuplicates()
            m_Waypoints.RenameDuplicates()
            FillListView()
            m_XmlFileIsSaved = False
            My.GlobalVariables.OpenWaypointLists.Remove(m_OldXmlFileName)
            m_XmlFileName = String.Empty
            UpdateFormText()

            If m_Waypoints.Count > 1 Then
                btnPrint.Enabled = True
                btnRenum.Enabled = True
                btnSearch.Enabled = True
                btnErase.Enabled = True
            End If
            ' A shown map still carries the features of the list as it was before the append, so
            ' it is closed.
            If m_WebViewForm.Visible Then
                m_WebViewForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the list view fitted to the page, under a header that adds the file name in quotes
    ''' when there is one. The margins are given as left, right, top and bottom, in hundredths of an
    ''' inch.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        m_TooltipRemarks.Hide(lvwWaypoints)
        With lvwWaypoints
            .FitToPage = True
            .PageHeader = My.Resources.WaypointFile
            If Not String.IsNullOrEmpty(Path.GetFileNameWithoutExtension(m_XmlFileName)) Then
                .PageHeader &= $" ""{Path.GetFileNameWithoutExtension(m_XmlFileName)}"""
            End If
            Dim fontName = "Arial"
            .PageHeaderFont = New Font(fontName, 14, FontStyle.Bold)
            .PageFooterFont = New Font(fontName, 7, FontStyle.Regular)
            .PageRowFont = New Font(fontName, 9, FontStyle.Regular)
            .PageMargins = New Printing.Margins(100, 100, 50, 20)

            .Print()
        End With
    End Sub

    ''' <summary>
    ''' Deletes a waypoint file from disk into the recycle bin; the points in this list are not
    ''' touched.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        m_TooltipRemarks.Hide(lvwWaypoints)
        With New OpenFileDialog()
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = $"NavTools {My.Resources.Waypoints} (*.ntwpt)|*.ntwpt|GPX {My.Resources.Geodata} (*.gpx; *.xml)|*.gpx;*.xml|KML {My.Resources.Geodata} (*.kml; *.kmz)|*.kml;*.kmz"
            .InitialDirectory = If(String.IsNullOrEmpty(My.GlobalVariables.ActualPath),
                My.GlobalVariables.Settings.DefaultPath,
                My.GlobalVariables.ActualPath)
            .Title = My.Resources.WaypointDelete
            .ValidateNames = True
            ' AppMainForm.IsFileDialog is True only while this dialog is open.
            AppMainForm.IsFileDialog = True
            Dim dlgResult As DialogResult = .ShowDialog()
            AppMainForm.IsFileDialog = False
            If dlgResult = DialogResult.OK Then
                Try
                    ' With UICancelOption.DoNothing, a cancelled system dialog does not throw.
                    ' Other failures reach the Catch, which shows the file name.
                    FileIO.FileSystem.DeleteFile(.FileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)
                    My.Computer.Audio.Play(My.Resources.WinRecycle, AudioPlayMode.Background)
                    ' If the deleted file is the one shown here, the points stay but become an
                    ' unsaved list without a file.
                    If .FileName = m_XmlFileName Then
                        m_XmlFileIsSaved = False
                        My.GlobalVariables.OpenWaypointLists.Remove(m_XmlFileName)
                        m_XmlFileName = String.Empty
                        UpdateFormText()
                    End If
                Catch
                    Call New InfoForm(AppMainForm, Nothing, $"NavTools", $"{My.Resources.WaypointDeleteError}{vbCrLf}{vbCrLf}{.FileName}", True, InfoForm.IconType.ErrorIcon).Show()
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' After a yes answer, gives consecutive numbers to generic names. Only names that start with
    ''' "WP " or "WP#" and are shorter than ten characters are renamed, in list order; other points
    ''' keep their names and use up no number. For example, "WP#004", "Harbour" and "WP 012" become
    ''' the WP resource plus " 001", "Harbour", and the WP resource plus " 002".
    ''' </summary>
    Private Sub btnRenum_Click(sender As Object, e As EventArgs) Handles btnRenum.Click

        m_TooltipRemarks.Hide(lvwWaypoints)
        Dim openPt As New Point(Me.Location.X + Me.Width \ 2,
                                Me.Location.Y + Me.Height \ 2)
        With New QuestionForm(AppMainForm, openPt, My.Resources.Waypoints, My.Resources.WaypointQuestionRenum, True)
            AddHandler .DialogResultValueChanged, Sub(s, de)
                                                      If de.DialogRes = DialogResult.OK Then
                                                          Dim cnt As Integer = 0
                                                          With m_Waypoints
                                                              For i = 0 To .Count - 1
                                                                  With .Item(i)
                                                                      If .Name.StartsWith("WP ") OrElse
                                                                      .Name.StartsWith("WP#") Then
                                                                          If .Name.Length < 10 Then
                                                                              cnt += 1
                                                                              .Name = $"{My.Resources.WP}{cnt.ToString(" 000")}"
                                                                          End If
                                                                      End If
                                                                  End With
                                                              Next
                                                          End With
                                                          ' The map is not redrawn here; ToggleOsmButtons
                                                          ' disables this button while the map is shown.
                                                          FillListView()
                                                          m_XmlFileIsSaved = False
                                                          UpdateFormText()
                                                      End If
                                                      .Close()
                                                  End Sub
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Switching route mode rebuilds the rows in the matching column layout and updates the mark
    ''' buttons. The map is redrawn only when it is shown with all points: as a route in route mode,
    ''' zooming only when route changes are not permitted, and as single markers otherwise.
    ''' </summary>
    Private Sub chkRoute_CheckedChanged(sender As Object, e As EventArgs) Handles chkRoute.CheckedChanged

        m_TooltipRemarks.Hide(lvwWaypoints)
        FillListView()
        ToggleOsmButtons()
        If m_WebViewForm.Visible AndAlso
            m_IsAllDisplayed Then
            If chkRoute.Checked Then
                m_WebViewForm.ClearAllFeatures(False)
                MarkRoute(Not m_WebViewForm.IsRouteModificationPermitted)
            Else
                m_WebViewForm.ClearAllFeatures(True)
                MarkAllPoints()
            End If
        End If
        lvwWaypoints.Select()

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The search window is centred on the list view's client area: the point adds the form
        ' position, the window borders, the caption height and the list view's offset.
        Dim searchPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                    Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
        ' A previous search may have left red rows, so they are reset before the new search.
        If m_WaypointSearchForm Is Nothing = False Then
            ReColorListView()
        End If

        m_WaypointSearchForm = New WaypointSearchForm(AppMainForm, searchPt)
        AddHandler m_WaypointSearchForm.DialogResultValueChanged,
            Sub(s, de)
                ' The first matching Case decides how a row is compared. A complete term with case
                ' sensitivity needs exact equality. A complete term, or a term of one or two
                ' characters, needs equality ignoring case. Otherwise a row matches if it contains
                ' the term or Similarity reaches 0.7, with or without case. For example, "har"
                ' matches "Harbour" as a part, while "WP" matches only a row named "WP" in any
                ' case.
                If de.DialogRes = DialogResult.OK Then
                    Dim idx As Integer = -1
                    Dim itemFound As Boolean
                    Dim count As Integer
                    For Each item As ListViewItem In lvwWaypoints.Items
                        itemFound = False
                        Select Case True
                            Case m_WaypointSearchForm.CompleteTerm And m_WaypointSearchForm.CaseSensitivity
                                If item.Text = m_WaypointSearchForm.WaypointName Then
                                    itemFound = True
                                End If
                            Case m_WaypointSearchForm.CompleteTerm OrElse m_WaypointSearchForm.WaypointName.Length <= 2
                                If item.Text.Equals(m_WaypointSearchForm.WaypointName, StringComparison.CurrentCultureIgnoreCase) Then
                                    itemFound = True
                                End If
                            Case m_WaypointSearchForm.CaseSensitivity
                                If item.Text.Contains(m_WaypointSearchForm.WaypointName) OrElse
                                    item.Text.Similarity(m_WaypointSearchForm.WaypointName, True) >= 0.7 Then
                                    itemFound = True
                                End If
                            Case Else
                                If item.Text.ToLower.IndexOf(m_WaypointSearchForm.WaypointName.ToLower, StringComparison.CurrentCultureIgnoreCase) >= 0 OrElse
                                    item.Text.Similarity(m_WaypointSearchForm.WaypointName, False) >= 0.7 Then
                                    itemFound = True
                                End If
                        End Select

                        ' Every match turns red and is counted. The first match is scrolled to the
                        ' top, and the count is shown beside the Search button for ten seconds.
                        If itemFound Then
                            If idx < 0 Then
                                idx = item.Index
                            End If
                            count += 1
                            item.ForeColor = m_ForeColorHighlight
                        End If
                    Next

                    If idx >= 0 Then
                        lvwWaypoints.TopItem = lvwWaypoints.Items(idx)
                        m_TooltipFind.Show($"{count} {If(count > 1, My.Resources.SearchResults, My.Resources.SearchResult)}",
                                           btnSearch,
                                           3,
                                           -21,
                                           10000)
                    Else
                        ReColorListView()
                        m_TooltipFind.Show($"{My.Resources.NoHit}",
                                           btnSearch,
                                           3,
                                           -21,
                                           10000)
                        My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
                    End If

                    lvwWaypoints.SelectedIndices.Clear()

                End If
            End Sub

        m_WaypointSearchForm.Show()

    End Sub

    ''' <summary>
    ''' Opens a new insert window at the centre of the list view; InsertEventHandler handles its
    ''' result.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click

        Dim editPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
        m_WaypointEditForm = New WaypointEditForm(Me, editPt) With {
                    .MdiParent = AppMainForm,
                    .Text = My.Resources.WaypointInsert
                    }
        AddHandler m_WaypointEditForm.WaypointSetEvent, AddressOf InsertEventHandler
        m_WaypointEditForm.Show()

    End Sub

    ''' <summary>
    ''' Handles a point confirmed in the insert window. When ItemExitsByNameTypePos finds the point
    ''' in the list, a warning is shown and SearchAndMark selects the row with the same
    ''' ToStringName. Otherwise the point goes in front of the first selected row and takes that
    ''' row's index: with row 2 selected, it becomes row 2 and the old row 2 moves to 3. With no
    ''' rows or no selection, it is appended.
    ''' </summary>
    Private Sub InsertEventHandler(sender As Object, e As EventArgs)
        If m_Waypoints.ItemExitsByNameTypePos(m_WaypointEditForm.WaypointToEdit) Then
            Dim errPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                    Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
            Call New InfoForm(AppMainForm, errPt, My.Resources.Waypoints, My.Resources.WaypointInsertError, True, InfoForm.IconType.WarnIcon).Show()
            SearchAndMark(m_WaypointEditForm.WaypointToEdit)
        Else
            Dim idx As Integer
            If lvwWaypoints.Items.Count = 0 OrElse
                lvwWaypoints.SelectedIndices.Count = 0 Then
                m_Waypoints.Add(m_WaypointEditForm.WaypointToEdit)
                idx = m_Waypoints.Count - 1
            Else
                idx = lvwWaypoints.SelectedIndices.Item(0)
                m_Waypoints.Insert(idx, m_WaypointEditForm.WaypointToEdit)
            End If


            FillListView()

            m_XmlFileIsSaved = False
            UpdateFormText()

            With lvwWaypoints
                .Focus()
                .SelectedIndices.Clear()
                .Items(idx).Selected = True
                .Items(idx).Focused = True
                .EnsureVisible(idx)
            End With
        End If

        ' In route mode the route is redrawn and the map is centred on the new point at zoom 11.
        ' Otherwise a marker is drawn for the selected row: the new point after an insert, or the
        ' row SearchAndMark chose after a warning.
        If m_WebViewForm.Visible Then
            If chkRoute.Checked Then
                MarkRoute(False)
                m_WebViewForm.CenterMap(m_WaypointEditForm.WaypointToEdit)
                m_WebViewForm.ZoomMap(11)
            Else
                m_WebViewForm.DrawMarker(m_Waypoints.Item(lvwWaypoints.SelectedIndices.Item(0)), lvwWaypoints.SelectedIndices.Item(0), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit window for the first selected row. m_EditIndex and WaypointToEdit are set
    ''' from that same row after Show.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click

        Dim editPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
        If lvwWaypoints.SelectedIndices.Count = 0 Then
            Call New InfoForm(AppMainForm, editPt, My.Resources.Waypoints, My.Resources.WaypointSelect, True, InfoForm.IconType.InfoIcon).Show()
            Return
        End If

        m_WaypointEditForm = New WaypointEditForm(Me, editPt) With {
                    .MdiParent = AppMainForm,
                    .Text = My.Resources.WaypointEdit
                    }
        AddHandler m_WaypointEditForm.WaypointSetEvent, AddressOf EditEventHandler
        m_WaypointEditForm.Show()
        m_EditIndex = lvwWaypoints.SelectedIndices.Item(0)
        m_WaypointEditForm.WaypointToEdit = m_Waypoints.Item(lvwWaypoints.SelectedIndices.Item(0))

        ' A shown map follows the point being edited. In route mode, or with all points drawn, the
        ' map is centred on the point at zoom 11; in single-marker mode the point's marker is
        ' removed by name and drawn again.
        If m_WebViewForm.Visible Then
            Dim prevWaypoint As New Waypoint(m_Waypoints.Item(lvwWaypoints.SelectedIndices.Item(0)))
            If chkRoute.Checked OrElse
                m_IsAllDisplayed Then
                m_WebViewForm.CenterMap(prevWaypoint)
                m_WebViewForm.ZoomMap(11)
            Else
                m_WebViewForm.RemoveFeatureByName(prevWaypoint.Name)
                m_WebViewForm.DrawMarker(prevWaypoint, lvwWaypoints.SelectedIndices.Item(0), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies an edit confirmed in the edit window, after resetting search highlights. If
    ''' ItemExitsByAllProps finds an equal point, nothing changes. A warning appears only when
    ''' FindIndex by ToStringAll returns an index other than m_EditIndex, so confirming an unchanged
    ''' point just selects it again. For example, editing row 4 without changes finds row 4 and
    ''' shows no warning.
    ''' </summary>
    Private Sub EditEventHandler(sender As Object, e As EventArgs)
        ReColorListView()
        If m_Waypoints.ItemExitsByAllProps(m_WaypointEditForm.WaypointToEdit) Then
            If m_EditIndex <>
                m_Waypoints.FindIndex(Function(WptItem) WptItem.ToStringAll = m_WaypointEditForm.WaypointToEdit.ToStringAll) Then
                Dim errPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                        Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
                Call New InfoForm(AppMainForm, errPt, My.Resources.Waypoints, My.Resources.WaypointInsertError, True, InfoForm.IconType.WarnIcon).Show()
            End If
            SearchAndMark(m_WaypointEditForm.WaypointToEdit)
            Return
        End If

        Dim idx As Integer = m_EditIndex
        ' The old name is kept so the old marker can be removed from the map after the point is
        ' replaced.
        Dim prevName As String = m_Waypoints.Item(idx).Name
        m_Waypoints.Item(idx) = m_WaypointEditForm.WaypointToEdit

        FillListView()

        m_XmlFileIsSaved = False
        UpdateFormText()

        With lvwWaypoints
            .Focus()
            .SelectedIndices.Clear()
            .Focus()
            .Items(idx).Selected = True
            .Items(idx).Focused = True
            .TopItem = .Items(idx)
        End With

        If m_WebViewForm.Visible Then
            ' In route mode the whole route is redrawn, because FillListView has just recomputed
            ' the leg values around the changed point. In single-marker mode the old marker is
            ' swapped for the new one.
            If chkRoute.Checked Then
                MarkRoute(False)
                m_WebViewForm.CenterMap(m_WaypointEditForm.WaypointToEdit)
                m_WebViewForm.ZoomMap(11)
            Else
                m_WebViewForm.RemoveFeatureByName(prevName)
                m_WebViewForm.DrawMarker(m_WaypointEditForm.WaypointToEdit, idx, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected point after a question that shows the point's name in place of "_" in
    ''' the resource text. The question is non-modal, so the row deleted is the one selected when
    ''' the answer arrives.
    ''' </summary>
    Private Sub btnErase_Click(sender As Object, e As EventArgs) Handles btnErase.Click
        Dim errPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
        If lvwWaypoints.SelectedIndices.Count = 0 Then
            Call New InfoForm(AppMainForm, errPt, My.Resources.Waypoints, My.Resources.WaypointSelect, True, InfoForm.IconType.InfoIcon).Show()
            Return
        End If

        Dim errWnd As New QuestionForm(AppMainForm, errPt, My.Resources.Waypoints, My.Resources.WaypointQuestionDelete.Replace("_", lvwWaypoints.SelectedItems.Item(0).Text), True)
        errWnd.Show()
        AddHandler errWnd.DialogResultValueChanged,
                        Sub(s, de)
                            If de.DialogRes = DialogResult.OK Then
                                Dim delName As String = m_Waypoints(lvwWaypoints.SelectedIndices.Item(0)).Name
                                m_Waypoints.RemoveAt(lvwWaypoints.SelectedIndices.Item(0))

                                FillListView()

                                m_XmlFileIsSaved = False
                                UpdateFormText()
                                ' With fewer than two points, route mode is switched off.
                                ' Unchecking the box raises chkRoute_CheckedChanged, which refills
                                ' the list in the plain layout.
                                If m_Waypoints.Count < 2 Then
                                    chkRoute.Checked = False
                                    chkRoute.Enabled = False
                                End If

                                ' With the map shown, a route that still has at least two points
                                ' is redrawn and a shorter route is cleared. In single-marker
                                ' mode, only the deleted point's marker is removed by name.
                                If m_WebViewForm.Visible Then
                                    If chkRoute.Checked Then
                                        If m_Waypoints.Count > 1 Then
                                            MarkRoute(Not m_WebViewForm.IsRouteModificationPermitted)
                                        Else
                                            m_WebViewForm.ClearAllFeatures(False)
                                        End If
                                    Else
                                        m_WebViewForm.RemoveFeatureByName(delName)
                                    End If
                                    ToggleOsmButtons()
                                End If

                                ' This class enables the Erase button only when there are two or
                                ' more points, so a delete leaves at least one. At exactly one
                                ' point, Renumber, Search and Erase are switched off.
                                If m_Waypoints.Count = 1 Then
                                    btnRenum.Enabled = False
                                    btnSearch.Enabled = False
                                    btnErase.Enabled = False
                                End If

                            Else
                                lvwWaypoints.SelectedIndices.Clear()
                            End If

                        End Sub


    End Sub

    ''' <summary>
    ''' Adds a marker for the first selected point. A map that is already shown is not cleared, so
    ''' earlier markers stay; a hidden map is cleared and then shown.
    ''' </summary>
    Private Sub btnMarkWP_Click(sender As Object, e As EventArgs) Handles btnMarkWP.Click
        If lvwWaypoints.SelectedIndices.Count = 0 Then
            Dim infoPt As New Point(Me.Location.X + SystemInformation.Border3DSize.Width + lvwWaypoints.Location.X + SystemInformation.BorderSize.Width + lvwWaypoints.ClientSize.Width \ 2,
                                Me.Location.Y + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + lvwWaypoints.Location.Y + lvwWaypoints.ClientSize.Height \ 2)
            Call New InfoForm(AppMainForm, infoPt, My.Resources.Waypoints, My.Resources.WaypointSelect, True, InfoForm.IconType.InfoIcon).Show()
            Return
        End If
        ShowOrClearOsmWebForm(False)
        m_WebViewForm.DrawMarker(m_Waypoints.Item(lvwWaypoints.SelectedIndices.Item(0)), lvwWaypoints.SelectedIndices.Item(0), False)
        lvwWaypoints.Select()
    End Sub

    ''' <summary>
    ''' Draws the route with zoom in route mode, or every point otherwise. m_IsAllDisplayed then
    ''' disables both mark buttons until the map closes or a file is loaded.
    ''' </summary>
    Private Sub btnMarkAllWP_Click(sender As Object, e As EventArgs) Handles btnMarkAllWP.Click
        If chkRoute.Checked Then
            MarkRoute(True)
        Else
            MarkAllPoints()
        End If
        lvwWaypoints.Select()
        m_IsAllDisplayed = True
        ToggleOsmButtons()
    End Sub

#End Region

#Region "lvwEventHandlers"

    ''' <summary>
    ''' Sorting is offered only outside route mode and with at least two rows. All sort icons are
    ''' cleared, ListSort sorts by the clicked column and returns the sort order, and that column
    ''' shows it. UpdateFormText is called with False so the new icon and sort state are kept.
    ''' </summary>
    Private Sub lvwWaypoints_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwWaypoints.ColumnClick

        If Not chkRoute.Checked AndAlso
            lvwWaypoints.Items.Count >= 2 Then
            For Each ch As ColumnHeader In CType(sender, ccListView).Columns
                CType(sender, ccListView).SetSortIcon(ch.Index, SortOrder.None)
            Next
            Dim sortControl As WaypointList.SortBy = e.Column
            Dim newSortOrder As SortOrder = m_Waypoints.ListSort(sortControl)
            CType(sender, ccListView).SetSortIcon(e.Column, newSortOrder)
            m_TooltipRemarks.Hide(lvwWaypoints)
            FillListView()
            UpdateFormText(False)
            If m_WebViewForm.Visible AndAlso
            chkRoute.Checked Then
                m_WebViewForm.ClearAllFeatures(False)
                MarkRoute(Not m_WebViewForm.IsRouteModificationPermitted)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A column width dragged by the user is cancelled and the current width kept.
    ''' </summary>
    Private Sub lvwWaypoints_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles lvwWaypoints.ColumnWidthChanging
        e.Cancel = True
        e.NewWidth = lvwWaypoints.Columns(e.ColumnIndex).Width
    End Sub

    Private Sub lvwWaypoints_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwWaypoints.SelectedIndexChanged
        If lvwWaypoints.SelectedIndices.Count = 0 Then
            m_TooltipRemarks.Hide(lvwWaypoints)
        Else
            Dim idx As Integer = lvwWaypoints.SelectedIndices.Item(0)
            Dim item As ListViewItem = lvwWaypoints.Items.Item(idx)
            ' Remarks are wrapped at 50 characters and shown under the selected row for 10
            ' seconds. They come from the row's own waypoint, as a dragged row is inserted and
            ' selected before m_Waypoints follows the new order.
            m_TooltipRemarks.Show(
                CType(item.Tag, Waypoint).Remarks.SplitToLines(50),
                lvwWaypoints,
                item.Position.X + 12,
                item.Position.Y + item.Bounds.Height + 6,
                10000)
        End If
    End Sub

    ''' <summary>
    ''' Activating a row, by double-click or Enter, opens it for editing.
    ''' </summary>
    Private Sub lvwWaypoints_ItemActivate(sender As Object, e As EventArgs) Handles lvwWaypoints.ItemActivate
        btnEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' A right-click on a row remembers the row for the context menu. Any other click clears the
    ''' flag, so the menu stays closed.
    ''' </summary>
    Private Sub lvwWaypoints_MouseDown(sender As Object, e As MouseEventArgs) Handles lvwWaypoints.MouseDown
        If e.Button = MouseButtons.Right AndAlso
            Not lvwWaypoints.GetItemAt(e.X, e.Y) Is Nothing Then
            m_ItemWasRightClicked = True
            m_ItemRightClicked = lvwWaypoints.GetItemAt(e.X, e.Y)
            m_TooltipRemarks.Hide(lvwWaypoints)
        Else
            m_ItemWasRightClicked = False
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+C with no other modifier copies the first selected point's name and position into
    ''' AppClipboard's position slot.
    ''' </summary>
    Private Sub All_KeyDown(sender As Object, e As KeyEventArgs) Handles lvwWaypoints.KeyDown
        If lvwWaypoints.SelectedItems.Count <> 0 AndAlso
            e.KeyCode = Keys.C AndAlso
            Control.ModifierKeys = Keys.Control Then
            Dim item = lvwWaypoints.SelectedItems(0)
            AppClipboard.Position(True) = New PositionMemory() With {
                                                                .Name = CType(item.Tag, Waypoint).Name,
                                                                .Lat = CType(item.Tag, Waypoint).Position.Lat,
                                                                .Lon = CType(item.Tag, Waypoint).Position.Lon
                                                                }

        End If
    End Sub

    ''' <summary>
    ''' The menu opens only right after a right-click on a row. The flag is reset on every opening,
    ''' so a menu opened from the keyboard is cancelled.
    ''' </summary>
    Private Sub m_CMS_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles m_PositionCMS.Opening
        If m_ItemWasRightClicked = False Then
            e.Cancel = True
        End If
        m_ItemWasRightClicked = False
    End Sub

    Private Sub All_CopyClick(sender As Object, e As EventArgs) Handles m_PositionCMS.CopyClick
        AppClipboard.Position(True) = New PositionMemory() With {
                                                        .Name = CType(m_ItemRightClicked.Tag, Waypoint).Name,
                                                        .Lat = CType(m_ItemRightClicked.Tag, Waypoint).Position.Lat,
                                                        .Lon = CType(m_ItemRightClicked.Tag, Waypoint).Position.Lon
                                                        }
    End Sub

    ''' <summary>
    ''' After a drag the rows are in the new order but m_Waypoints is not, so the list is rebuilt
    ''' from the row tags before anything else reads it.
    ''' </summary>
    Private Sub lvwWaypoints_RowsReordered(sender As Object, e As EventArgs) Handles lvwWaypoints.RowsReordered
        m_TooltipRemarks.Hide(lvwWaypoints)
        m_Waypoints.Clear()
        RestoreFromListViewTag()

        m_XmlFileIsSaved = False
        UpdateFormText()

        ' Course, distance and total of the route view follow the new order, map or no map.
        If chkRoute.Checked Then FillListView()
        If m_WebViewForm.Visible AndAlso
            chkRoute.Checked Then
            m_WebViewForm.ClearAllFeatures(False)
            MarkRoute(Not m_WebViewForm.IsRouteModificationPermitted)
        End If
    End Sub

    ''' <summary>
    ''' The remarks tip is placed by row, so it is hidden when scrolling starts.
    ''' </summary>
    Private Sub lvwWaypoints_ScrollBegin(sender As Object, e As EventArgs) Handles lvwWaypoints.ScrollBegin
        m_TooltipRemarks.Hide(lvwWaypoints)
    End Sub

#End Region

    ''' <summary>
    ''' Each window message goes to the default handling and then to WindowsUtils.BringMeToFront.
    ''' DebuggerStepThrough keeps the debugger from stepping into this method, which runs for every
    ''' message.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

#End Region

#Region "Privates"

    ''' <summary>
    ''' Rebuilds every row from m_Waypoints and returns True. On any exception it clears the rows,
    ''' shows a read error with the file name and returns False. In route mode the leg values are
    ''' computed first and the columns are Name, Lat, Lon, COG, DOG and Total; otherwise they are
    ''' Name, Type, Lat and Lon.
    ''' </summary>
    Private Function FillListView() As Boolean

        lvwWaypoints.BeginUpdate()

        If chkRoute.Checked Then
            ' The column count shows the current layout, so the switch runs once per mode change.
            ' Removing Type from the four plain columns and adding three gives six.
            If lvwWaypoints.Columns.Count <> 6 Then
                With lvwWaypoints.Columns
                    .RemoveAt(1)
                    .Add(My.Resources.COG.PadRight(4), 60, HorizontalAlignment.Center)
                    .Add(My.Resources.DOG.PadLeft(10), 80, HorizontalAlignment.Right)
                    .Add(My.Resources.Total, 90, HorizontalAlignment.Right)
                End With
            End If
            ' Each point except the last gets COG2NextWaypoint and DOG2NextWaypoint from the Track
            ' to the next point. With fewer than two points the loop does not run.
            For i = 0 To m_Waypoints.Count - 2
                Dim legTrack As New Track(m_Waypoints.Item(i).Position, m_Waypoints.Item(i + 1).Position)
                m_Waypoints.Item(i).COG2NextWaypoint = legTrack.COG
                m_Waypoints.Item(i).DOG2NextWaypoint = legTrack.DOG
            Next
        Else
            If lvwWaypoints.Columns.Count <> 4 Then
                With lvwWaypoints.Columns
                    ' Columns are removed from the highest index down so the remaining indexes
                    ' stay valid. Type then goes back to index 1, giving four columns.
                    .RemoveAt(5)
                    .RemoveAt(4)
                    .RemoveAt(3)
                    .Insert(1, WaypointList.SortBy.Type.GetLocalizedDescription, m_FirstColumnsWidth)
                End With
            End If
        End If

        Try
            Dim sum As Double
            lvwWaypoints.Items.Clear()
            m_Waypoints.ForEach(Sub(m_Item As Waypoint)
                                    Dim lvwItem As New ListViewItem(m_Item.Name)
                                    With lvwItem.SubItems
                                        ' The cells follow the layout chosen above, so each row
                                        ' has as many subitems as there are columns.
                                        If lvwWaypoints.Columns.Count = 4 Then
                                            .Add(m_Item.Type.GetLocalizedDescription)
                                            .Add(m_Item.Position.LatStr)
                                            .Add(m_Item.Position.LonStr)
                                        Else
                                            .Add(m_Item.Position.LatStr)
                                            .Add(m_Item.Position.LonStr)
                                            If m_Item Is m_Waypoints.Last Then
                                                .Add("  -  ")  ' to match the width of COG
                                                .Add("  -  ")  ' to match the width of DOG
                                                .Add("  -  ")  ' to match the width of Total Distance
                                            Else
                                                .Add(m_Item.COG2NextWaypointStr)
                                                .Add(m_Item.DOG2NextWaypointStr)
                                                ' Total is the running sum of DOG2NextWaypoint up to
                                                ' and including this point's leg, passed through
                                                ' MathUtils.RoundApprox with one decimal. For
                                                ' example, legs of 2 and 3 show totals of 2.0 and
                                                ' 5.0.
                                                sum += m_Item.DOG2NextWaypoint
                                                .Add(MathUtils.RoundApprox(sum, 1, MidpointRounding.AwayFromZero).ToString($"#,##0.0 {My.Resources.NM}"))
                                            End If
                                        End If
                                    End With
                                    ' The Tag holds the same Waypoint object as m_Waypoints.
                                    ' RestoreFromListViewTag, the remarks tip, the copy actions
                                    ' and SearchAndMark all read points from it.
                                    lvwItem.Tag = m_Item
                                    lvwWaypoints.Items.Add(lvwItem)
                                End Sub)

            With lvwWaypoints.Columns
                ' A width of -2 auto-sizes the column to its header and content. The Name column,
                ' and the Type column in the plain layout, are then widened to at least
                ' m_FirstColumnsWidth.
                .Item(0).Width = -2
                If .Item(0).Width < m_FirstColumnsWidth Then
                    .Item(0).Width = m_FirstColumnsWidth
                End If
                If lvwWaypoints.Columns.Count = 4 Then
                    .Item(1).Width = -2
                    If .Item(1).Width < m_FirstColumnsWidth Then
                        .Item(1).Width = m_FirstColumnsWidth
                    End If
                End If

            End With

            lvwWaypoints.EndUpdate()
            ' The form is resized only after EndUpdate, when the final column widths and rows are
            ' in place.
            AdjustFormSize()

            FillListView = True
        Catch ex As Exception
            ' On failure the first two columns share the width left over by columns 2 and 3. With
            ' a client width of 400 and widths of 85 and 95, each gets 110.
            With lvwWaypoints
                .Items.Clear()
                .EndUpdate()
                With .Columns
                    .Item(0).Width = (lvwWaypoints.ClientSize.Width - .Item(2).Width - .Item(3).Width) \ 2
                    .Item(1).Width = (lvwWaypoints.ClientSize.Width - .Item(0).Width - .Item(2).Width - .Item(3).Width)
                End With
            End With
            Call New InfoForm(AppMainForm, Nothing, $"NavTools", $"{My.Resources.WaypointReadError}{vbCrLf}{ex.Message}{vbCrLf}{vbCrLf}{m_XmlFileName}", True, InfoForm.IconType.ErrorIcon).Show()
            FillListView = False
        End Try
    End Function

    ''' <summary>
    ''' Public entry point that calls ReCalc on the list and then rebuilds the rows.
    ''' </summary>
    Public Sub Refill()
        m_Waypoints.ReCalc()
        FillListView()
    End Sub

    ''' <summary>
    ''' Fits the list view to its columns and to whole rows, then sizes the form around it with the
    ''' margins measured in OnLoad. The width is the sum of the column widths plus the list view's
    ''' border. The height is cut to whole rows plus 5 pixels: a client height of 300 with rows of
    ''' 17 gives 17 rows, so 289 + 5 = 294. With no rows, the height is kept.
    ''' </summary>
    Private Sub AdjustFormSize()
        Dim wdt As Integer = Me.Width

        Dim listTimeWidth As Integer = 0

        For Each col As ColumnHeader In lvwWaypoints.Columns
            listTimeWidth += col.Width
        Next
        Dim wdtFrame As Integer = listTimeWidth + lvwWaypoints.Width - lvwWaypoints.ClientSize.Width
        Dim hgtRow As Integer = lvwWaypoints.ClientSize.Height
        If lvwWaypoints.Items.Count > 0 Then
            Dim itemHeight As Integer = lvwWaypoints.Items.Item(0).Bounds.Height
            hgtRow = ((hgtRow \ itemHeight) * itemHeight) + 5
        End If
        Dim hgtFrame As Integer = hgtRow + lvwWaypoints.Height - lvwWaypoints.ClientSize.Height

        lvwWaypoints.Size = New Size(wdtFrame, hgtFrame)

        Me.ClientSize = New Size(lvwWaypoints.Width + m_ClientFrameWidth, lvwWaypoints.Height + m_ClientFrameHeight)

        ' A shown route map that is still at its start location moves by the change in form width.
        ' The move is skipped if the map's right edge would pass the working area width. For
        ' example, a form that grows 60 pixels moves a 500 wide map at X 800 to 860 on a 1920 wide
        ' area.
        If m_WebViewForm.Visible AndAlso
            chkRoute.Checked AndAlso
            m_WebViewForm.Location = m_WebViewForm.StartLocation Then
            Dim shift As Integer = Me.Width - wdt
            If (m_WebViewForm.Location.X + shift + m_WebViewForm.Width) > Screen.FromControl(AppMainForm).WorkingArea.Width Then
                shift = 0
            End If
            m_WebViewForm.Location = New Point(m_WebViewForm.Location.X + shift, m_WebViewForm.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Turns only the red search highlights back to the normal text colour; highlighted rows are
    ''' recognised by m_ForeColorHighlight.
    ''' </summary>
    Private Sub ReColorListView()
        For Each item As ListViewItem In lvwWaypoints.Items
            If item.ForeColor = m_ForeColorHighlight Then
                item.ForeColor = SystemColors.ControlText
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects, focuses and scrolls to the first row whose point has the same ToStringName.
    ''' Nothing, or no match, leaves the selection as it is.
    ''' </summary>
    Private Sub SearchAndMark(WptItem As Waypoint)
        If Not WptItem Is Nothing Then
            For Each item As ListViewItem In lvwWaypoints.Items
                If CType(item.Tag, Waypoint).ToStringName = WptItem.ToStringName Then
                    With lvwWaypoints
                        .Focus()
                        .SelectedIndices.Clear()
                        item.Selected = True
                        item.Focused = True
                        item.EnsureVisible()
                    End With
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends the row tags to m_Waypoints in row order. Callers clear or replace the list first,
    ''' or the points would be doubled.
    ''' </summary>
    Private Sub RestoreFromListViewTag()
        For Each item As ListViewItem In lvwWaypoints.Items
            m_Waypoints.Add(item.Tag)
        Next
    End Sub

    ''' <summary>
    ''' Mark point needs at least one point, no route mode and no full display. Mark all needs two
    ''' points and no full display. Renumber needs two points and a hidden map. In route mode the
    ''' Mark all caption reads MarkRoute; otherwise it is the form's own resource text, looked up by
    ''' the button name plus ".Text".
    ''' </summary>
    Private Sub ToggleOsmButtons()
        btnMarkWP.Enabled = Not m_IsAllDisplayed AndAlso
            m_Waypoints.Count > 0 AndAlso
            Not chkRoute.Checked

        btnMarkAllWP.Enabled = Not m_IsAllDisplayed AndAlso
            m_Waypoints.Count > 1

        btnRenum.Enabled = Not m_WebViewForm.Visible AndAlso
            m_Waypoints.Count > 1

        If chkRoute.Checked Then
            btnMarkAllWP.Text = My.Resources.MarkRoute
        Else
            btnMarkAllWP.Text = New Resources.ResourceManager(GetType(WaypointListForm)).GetString(btnMarkAllWP.Name & ".Text")
        End If
    End Sub

    ''' <summary>
    ''' Shows or clears the map, draws one marker per point with its index, and zooms to all points.
    ''' </summary>
    Private Sub MarkAllPoints()
        ShowOrClearOsmWebForm()
        For idx = 0 To m_Waypoints.Count - 1
            m_WebViewForm.DrawMarker(m_Waypoints.Item(idx), idx, False)
        Next
        m_WebViewForm.ZoomToExtent(m_Waypoints)
    End Sub

    ''' <summary>
    ''' Draws the route: the first point plain, then for each later point a point and a line from
    ''' the previous point, labelled with that leg's values. Longitudes after an antimeridian
    ''' crossing are shifted, so the lines continue past the map edge. With Zoom, the map then zooms
    ''' to the drawn coordinates.
    ''' </summary>
    Private Sub MarkRoute(Zoom As Boolean)
        ShowOrClearOsmWebForm()
        m_WebViewForm.DrawPoint(m_Waypoints.First, AppConstants.FeaturesColor, AppConstants.FeaturesColor, False, False)
        ' Without Zoom, these one-element arrays stay unused. With Zoom, they hold one entry per
        ' point, using the shifted longitudes, so the extent matches what is drawn.
        Dim latList(0) As Double
        Dim lonList(0) As Double
        If Zoom Then
            ReDim latList(m_Waypoints.Count - 1)
            ReDim lonList(m_Waypoints.Count - 1)
            latList(0) = m_Waypoints.First.Position.Lat
            lonList(0) = m_Waypoints.First.Position.Lon
        End If
        ' cntClock is the offset fixed by the first crossing, plus 2π for eastbound or minus 2π
        ' for westbound, and it is kept for the whole route. cntClockType is No while drawing on
        ' the unshifted side, and holds the crossing type while on the shifted side.
        Dim cntClock As Double
        Dim cntClockType As Waypoint.CrossingType = Waypoint.CrossingType.No
        Dim cntClockIsFirst As Boolean = True
        For idx = 1 To m_Waypoints.Count - 1
            Dim long1 As Double = m_Waypoints.Item(idx - 1).Position.Lon
            Dim long2 As Double = m_Waypoints.Item(idx).Position.Lon
            Dim crossing = Waypoint.IsAntimeridianCrossing(m_Waypoints.Item(idx - 1), m_Waypoints.Item(idx))
            ' A crossing on the unshifted side shifts the leg's end and moves to the shifted side.
            ' One in the same direction on the shifted side shifts the end and stays there. One in
            ' the opposite direction shifts the start and returns to the unshifted side. A leg
            ' without a crossing on the shifted side shifts both ends. In Position.Lon's units,
            ' 3.0 to -3.0 draws the end at about 3.28, and a next point at -2.9 gives a leg from
            ' 3.28 to 3.38.
            If CBool(crossing) Then ' Crossing occured
                If cntClockIsFirst Then
                    If crossing = Waypoint.CrossingType.Eastbound Then
                        cntClock = 2 * Math.PI
                    Else
                        cntClock = -2 * Math.PI
                    End If
                    cntClockIsFirst = False
                End If
                If cntClockType = Waypoint.CrossingType.No Then
                    long2 += cntClock
                    cntClockType = crossing
                Else
                    If crossing = cntClockType Then
                        long2 += cntClock
                    Else
                        long1 += cntClock
                        cntClockType = Waypoint.CrossingType.No
                    End If
                End If
            Else
                If cntClockType Then
                    long1 += cntClock
                    long2 += cntClock
                End If
            End If
            If Zoom Then
                latList(idx) = m_Waypoints.Item(idx).Position.Lat
                lonList(idx) = long2
            End If
            ' Each point carries its index. The line label uses the previous point's
            ' COG2NextWaypointStr and DOG2NextWaypointStr, which FillListView stores in route
            ' mode.
            m_WebViewForm.DrawPoint(m_Waypoints.Item(idx).Name, m_Waypoints.Item(idx).Position.Lat, long2, AppConstants.FeaturesColor, Nothing, False, False, idx)
            m_WebViewForm.DrawLine(m_Waypoints.Item(idx - 1).Position.Lat, long1, m_Waypoints.Item(idx).Position.Lat, long2, $"{m_Waypoints.Item(idx - 1).COG2NextWaypointStr} | {m_Waypoints.Item(idx - 1).DOG2NextWaypointStr}", False, False, idx)
        Next
        If Zoom Then
            m_WebViewForm.ZoomToExtent(latList, lonList)
        End If
    End Sub

    ''' <summary>
    ''' A hidden map is cleared, allowed route changes and shown; a shown map is cleared only when
    ''' Clear is True.
    ''' </summary>
    Private Sub ShowOrClearOsmWebForm(Optional Clear As Boolean = True)
        If Not m_WebViewForm.Visible Then
            m_WebViewForm.ClearAllFeatures(Not chkRoute.Checked)
            m_WebViewForm.IsRouteModificationPermitted = True
            m_WebViewForm.Show()
        Else
            If Clear Then
                m_WebViewForm.ClearAllFeatures(Not chkRoute.Checked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the title from the file name without its extension, or from m_NewFileText, plus the
    ''' point count with digit grouping and a not-saved tag. For example, 1234 unsaved points in
    ''' "route.gpx" give the WaypointFile text, "route", then " - 1,234" with the Waypoints text and
    ''' the NotSaved text in brackets. An empty list shows no count. Unless EraseSortIcons is False,
    ''' the sort icons and sort orders are reset.
    ''' </summary>
    Private Sub UpdateFormText(Optional EraseSortIcons As Boolean = True)

        Dim listCount As String = String.Empty
        Select Case m_Waypoints.Count
            Case 1
                listCount = $" - 1 {My.Resources.Waypoint}"
            Case > 1
                listCount = $" - {m_Waypoints.Count.ToString("#,##0")} {My.Resources.Waypoints}"
        End Select
        If Not m_XmlFileIsSaved Then
            listCount &= $" [{My.Resources.NotSaved}]"
        End If
        If String.IsNullOrEmpty(m_XmlFileName) Then
            Text = $"{m_NewFileText}{listCount}"
        Else
            Text = $"{My.Resources.WaypointFile} ""{Path.GetFileNameWithoutExtension(m_XmlFileName)}""{listCount}"
        End If

        If EraseSortIcons Then
            For Each ch As ColumnHeader In lvwWaypoints.Columns
                lvwWaypoints.SetSortIcon(ch.Index, SortOrder.None)
            Next
            m_Waypoints.ResetAllSortOrders()
        End If
    End Sub

    ''' <summary>
    ''' Shows an open dialog with the given title. On OK, the current name moves to m_OldXmlFileName
    ''' and the chosen one becomes m_XmlFileName before anything is read, so callers put the old
    ''' name back when loading fails. Cancel changes nothing.
    ''' </summary>
    Private Function GetFileNameToOpen(Title As String) As Boolean
        With New OpenFileDialog()
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = $"NavTools {My.Resources.Waypoints} (*.ntwpt)|*.ntwpt|GPX {My.Resources.Geodata} (*.gpx; *.xml)|*.gpx;*.xml|KML {My.Resources.Geodata} (*.kml; *.kmz)|*.kml;*.kmz"
            .InitialDirectory = If(String.IsNullOrEmpty(My.GlobalVariables.ActualPath),
                My.GlobalVariables.Settings.DefaultPath,
                My.GlobalVariables.ActualPath)
            .Title = Title
            .ValidateNames = True
            If .ShowDialog() = DialogResult.OK Then
                m_OldXmlFileName = m_XmlFileName
                m_XmlFileName = .FileName
                My.GlobalVariables.ActualPath = Path.GetDirectoryName(.FileName)
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Loads a file into the list, with a file dialog when GetFileName is True, and then sets the
    ''' buttons by the resulting point count.
    ''' </summary>
    Private Sub OpenAndLoadFile(GetFileName As Boolean)
        If GetFileName Then
            ' The callers release the current file for this pick. When nothing is opened, the list
            ' keeps its file, so the file is recorded again.
            If Not GetFileNameToOpen(My.Resources.WaypointOpen) Then
                If Not String.IsNullOrEmpty(m_XmlFileName) Then My.GlobalVariables.OpenWaypointLists.Add(m_XmlFileName)
                Return
            Else
                ' The callers have released this list's own name, so choosing the file shown here
                ' reloads it. A file recorded for another open list is refused, and the old name
                ' is restored and recorded again.
                If My.GlobalVariables.OpenWaypointLists.Contains(m_XmlFileName) Then
                    Call New InfoForm(AppMainForm, Nothing, $"NavTools",
                                 $"{My.Resources.WaypointOpenError}{vbCrLf}{vbCrLf}{m_XmlFileName}", True, InfoForm.IconType.InfoIcon).Show()
                    m_XmlFileName = m_OldXmlFileName
                    If Not String.IsNullOrEmpty(m_XmlFileName) Then My.GlobalVariables.OpenWaypointLists.Add(m_XmlFileName)
                    Return
                End If
            End If
        End If

        ' m_Waypoints is replaced before the result is checked. On an empty result the old points
        ' are rebuilt from the row tags, which are still untouched, and the previous file name is
        ' put back and recorded again.
        m_Waypoints = WaypointList.XmlDeserialize(m_XmlFileName, False)
        If m_Waypoints.Count = 0 Then
            RestoreFromListViewTag()
            m_XmlFileName = m_OldXmlFileName
            If Not String.IsNullOrEmpty(m_XmlFileName) Then My.GlobalVariables.OpenWaypointLists.Add(m_XmlFileName)
            UpdateFormText(False)
        Else

            ' Route mode may still be on here, so this fill can use the route layout; unchecking
            ' the route box further down refills in the plain layout. A failed fill leaves the
            ' list without a file name, which is then not recorded.
            If Not FillListView() Then
                m_XmlFileName = String.Empty
            End If

            m_XmlFileIsSaved = True
            UpdateFormText()
            If Not String.IsNullOrEmpty(m_XmlFileName) Then
                My.GlobalVariables.OpenWaypointLists.Add(m_XmlFileName)
            End If

            ' Names of points added with "ADD" start from "#001" again.
            m_CounterInsert = 0

            ' A shown map still carries the features of the old points, so it is closed.
            If m_WebViewForm.Visible Then
                m_WebViewForm.Close()
            End If
        End If

        ' These rules also apply when an empty result has put the old points back.
        If m_Waypoints.Count > 0 Then
            btnSave.Enabled = True
            btnAppend.Enabled = True
            btnPrint.Enabled = True
            btnEdit.Enabled = True
            m_IsAllDisplayed = False
            chkRoute.Checked = False
        End If

        If m_Waypoints.Count > 1 Then
            btnRenum.Enabled = True
            btnSearch.Enabled = True
            btnErase.Enabled = True
            chkRoute.Enabled = True
        Else
            btnRenum.Enabled = False
            btnSearch.Enabled = False
            btnErase.Enabled = False
            chkRoute.Enabled = False
        End If

        ToggleOsmButtons()

    End Sub

#End Region

#Region "Member variables and properties"

    ''' <summary>
    ''' Empty or Nothing for a list without a file; otherwise the full path, which is recorded in
    ''' My.GlobalVariables.OpenWaypointLists while this list holds it.
    ''' </summary>
    Private m_XmlFileName As String
    ''' <summary>
    ''' The name held before the last accepted open dialog. It is put back when the chosen file
    ''' gives no points or is refused.
    ''' </summary>
    Private m_OldXmlFileName As String
    ''' <summary>
    ''' False after any change to the points; True after a load or a successful save. Closing and
    ''' opening ask about saving while it is False and there are points.
    ''' </summary>
    Private m_XmlFileIsSaved As Boolean
    ''' <summary>
    ''' Space between the client area and the list view, measured once in OnLoad.
    ''' </summary>
    Private m_ClientFrameWidth As Integer
    Private m_ClientFrameHeight As Integer
    ''' <summary>
    ''' Minimum width of the first two columns, set in OnLoad.
    ''' </summary>
    Private m_FirstColumnsWidth As Integer
    ''' <summary>
    ''' Search highlight colour; ReColorListView finds highlighted rows by comparing against it.
    ''' </summary>
    Private ReadOnly m_ForeColorHighlight As Color = Color.Red

#End Region

End Class
