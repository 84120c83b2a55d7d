' A ListView that is fixed to the details view and draws itself. It paints column headers with
' their own colors, font and alignment plus an optional sort arrow, and fills rows in two
' alternating background colors. When row reordering is on, a left-button item drag carries a
' string tied to this control's window handle. Drag-over accepts only that string, draws an
' insertion line, and runs a timer that scrolls while the pointer sits near the top or bottom
' edge. The drop moves the row by inserting a clone and removing the original. WndProc raises
' ScrollBegin and ScrollEnd, and SetSortIcon writes the arrow choice into a column's ImageKey,
' which the header painter then reads.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles

<ToolboxBitmap(GetType(ListView))>
<DesignerCategory("")>
Public Class ccListView
    Inherits ListView

    ''' <summary>
    ''' None lets each column's own TextAlign decide its header alignment, while Left, Center and
    ''' Right override every column through one shared StringFormat.
    ''' </summary>
    Public Enum ColumnHorizontalAlignment
        None = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Private m_HeaderBackColor As Drawing.Color

    Private m_HeaderForeColor As Drawing.Color

    ''' <summary>
    ''' Copied from Font at construction, so a later new Font on the control does not change the
    ''' header font.
    ''' </summary>
    Private m_HeaderFont As Drawing.Font

    Private m_HeaderHorizontalAlignment As ColumnHorizontalAlignment

    ''' <summary>
    ''' Stays Nothing unless HeaderHorizontalAlignment is Left, Center or Right; while Nothing, the
    ''' header painter builds and disposes a format per column.
    ''' </summary>
    Private m_StringFormat As StringFormat

    Private m_ItemRegularBackColor As Drawing.Color

    Private m_ItemAlternateBackColor As Drawing.Color

    ''' <summary>
    ''' Holds the foreground color saved when the control is disabled, so it can be restored when
    ''' the control is enabled again.
    ''' </summary>
    Private m_ForeColorSafe As Drawing.Color

    ''' <summary>
    ''' The arrow images are keyed "Down" and "Up", the same keys that SetSortIcon writes into a
    ''' column's ImageKey.
    ''' </summary>
    Private ReadOnly m_ImageList As New ImageList

    ''' <summary>
    ''' Passed as the wParam of each scroll message the timer sends: zero near the top edge and one
    ''' near the bottom edge.
    ''' </summary>
    Private m_ScrollDirection As IntPtr

    Private m_ListViewHoverItem As ListViewItem

    ''' <summary>
    ''' The last hovered row index, kept so the hover list is refreshed only when the pointer moves
    ''' to a different row.
    ''' </summary>
    Private m_ListViewHoverIndex As Integer

    ''' <summary>
    ''' The dragged row's index, recorded at drag start; comparing it with the hover index decides
    ''' whether the insertion line goes below or above the hovered row.
    ''' </summary>
    Private m_SelectedIndex As Integer

    Private m_AllowRowReorder As Boolean

    ''' <summary>
    ''' The drag payload is "RowReorder" plus the window handle, so drags started by another
    ''' instance carry a different string and are refused.
    ''' </summary>
    Private ReadOnly m_RowReorderHandle As String

    Public Event RowsReordered(sender As Object, e As EventArgs)

    Public Event ScrollBegin(sender As Object, e As EventArgs)

    Public Event ScrollEnd(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Runs only while a reorder drag hovers near an edge, and sends one scroll message every 100
    ''' ms.
    ''' </summary>
    Private WithEvents m_TimerScroll As New Timer With {
        .Interval = 100
    }

    Public Sub New()
        'Doublebuffered + Ownerdraw Columns and Items
        DoubleBuffered = True
        OwnerDraw = True

        m_HeaderBackColor = SystemColors.Control
        m_HeaderForeColor = ForeColor
        m_HeaderFont = Font
        m_HeaderHorizontalAlignment = ColumnHorizontalAlignment.None
        m_StringFormat = Nothing

        ' Both stripe colors start equal to BackColor, so rows look uniform until one of them is
        ' changed.
        m_ItemRegularBackColor = BackColor
        m_ItemAlternateBackColor = BackColor

        ' Reading Handle here makes the window handle exist during construction, which fixes the
        ' payload string for this instance.
        m_RowReorderHandle = "RowReorder" & Handle.ToString

        With m_ImageList
            .ImageSize = New Size(32, 32)
            .TransparentColor = Color.Transparent
            .Images.Add(My.Resources.ArrowDown)
            .Images.SetKeyName(0, "Down")
            .Images.Add(My.Resources.ArrowUp)
            .Images.SetKeyName(1, "Up")
        End With
    End Sub

    'Eigenschaft 'Sorting' im Designer verstecken und vorgeben
    <Browsable(True), DefaultValue(GetType(SortOrder), "None")>
    Public Shadows Property Sorting As SortOrder
        Get
            ' Pinned to None both ways: the getter reports None and the setter discards its value,
            ' so the base control never re-sorts Items and reordered positions stay as the user
            ' left them. Shadows applies only to calls made through a ccListView reference.
            Return SortOrder.None
        End Get
        Set(value As SortOrder)
            MyBase.Sorting = SortOrder.None
        End Set
    End Property

    'Eigenschaft 'OwnerDraw' im Designer verstecken und vorgeben
    <Browsable(True), DefaultValue(True)>
    Public Shadows Property OwnerDraw As Boolean
        Get
            ' The custom painting in OnDrawColumnHeader and OnDrawItem runs only while owner
            ' drawing is on, so the value is forced to True.
            Return True
        End Get
        Set(value As Boolean)
            MyBase.OwnerDraw = True
        End Set
    End Property

    'Eigenschaft 'View' im Designer verstecken und vorgeben
    <Browsable(True), DefaultValue(GetType(View), "Details")>
    Public Shadows Property View As View
        Get
            ' Headers exist only in details view, so the view is forced to Details.
            Return View.Details
        End Get
        Set(value As View)
            MyBase.View = View.Details
        End Set
    End Property

    'Hintergrundfarbe der Spaltenüberschrift
    <Browsable(True), Category("Darstellung")>
    <Description("Hintergrundfarbe der Spaltenüberschrift")>
    <DefaultValue(GetType(Color), "Control")>
    Public Property HeaderBackColor As Color
        Get
            Return m_HeaderBackColor
        End Get
        Set(value As Color)
            m_HeaderBackColor = value
        End Set
    End Property

    'Vordergrundfarbe der Spaltenüberschrift
    <Browsable(True), Category("Darstellung")>
    <Description("Vordergrundfarbe der Spaltenüberschrift")>
    Public Property HeaderForeColor As Color
        Get
            Return m_HeaderForeColor
        End Get
        Set(value As Color)
            m_HeaderForeColor = value
        End Set
    End Property

    'Schriftart der Spaltenüberschrift
    <Browsable(True), Category("Darstellung")>
    <Description("Schriftart der Spaltenüberschrift")>
    Public Property HeaderFont As Font
        Get
            Return m_HeaderFont
        End Get
        Set(value As Font)
            m_HeaderFont = value
        End Set
    End Property

    'Ausrichtung der Spaltenüberschriften
    <Browsable(True), Category("Darstellung")>
    <Description("Ausrichtung der Spaltenüberschriften")>
    <DefaultValue(ColumnHorizontalAlignment.None)>
    Public Property HeaderHorizontalAlignment As ColumnHorizontalAlignment
        Get
            Return m_HeaderHorizontalAlignment
        End Get
        Set(value As ColumnHorizontalAlignment)
            m_HeaderHorizontalAlignment = value
            ' Each change replaces the shared format; None and any other value clear it, so
            ' headers fall back to per-column alignment.
            Select Case value
                Case ColumnHorizontalAlignment.Left
                    m_StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Near,
                        .LineAlignment = StringAlignment.Center
                    }
                Case ColumnHorizontalAlignment.Right
                    m_StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Far,
                        .LineAlignment = StringAlignment.Center
                    }
                Case ColumnHorizontalAlignment.Center
                    m_StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Center,
                        .LineAlignment = StringAlignment.Center
                    }
                Case Else
                    m_StringFormat = Nothing
            End Select
        End Set
    End Property

    'Reguläre Hintergrundfarbe
    <Browsable(True), Category("Darstellung")>
    <Description("Reguläre Hintergrundfarbe")>
    <DefaultValue(GetType(Color), "Window")>
    Public Property ItemRegularBackColor As Color
        Get
            Return m_ItemRegularBackColor
        End Get
        Set(value As Color)
            m_ItemRegularBackColor = value
        End Set
    End Property

    'Alternierede Hintergrundfarbe
    <Browsable(True), Category("Darstellung")>
    <Description("Alternierede Hintergrundfarbe")>
    <DefaultValue(GetType(Color), "Window")>
    Public Property ItemAlternateBackColor As Color
        Get
            Return m_ItemAlternateBackColor
        End Get
        Set(value As Color)
            m_ItemAlternateBackColor = value
        End Set
    End Property

    'Zeilen neu ordnen false/true
    <Browsable(True), Category("Verhalten")>
    <Description("Zeigt an, ob der Benutzer Zeilen neu ordnen kann")>
    <DefaultValue("False")>
    Public Property AllowRowReorder As Boolean
        Get
            Return m_AllowRowReorder
        End Get
        Set(value As Boolean)
            m_AllowRowReorder = value
            ' Drag events reach the control only when AllowDrop is set, so it follows this flag.
            AllowDrop = m_AllowRowReorder
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsVScrollBarVisible() As Boolean
        Get
            ' Tests the WS_VSCROLL bit in the window style read through GetWindowLong.
            Return (NativeMethods.GetWindowLong(Handle, NativeMethods.WindowLongFlags.GWL_STYLE) And NativeMethods.WindowStyles.WS_VSCROLL) <> 0
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsHScrollBarVisible() As Boolean
        Get
            Return (NativeMethods.GetWindowLong(Handle, NativeMethods.WindowLongFlags.GWL_STYLE) And NativeMethods.WindowStyles.WS_HSCROLL) <> 0
        End Get
    End Property

    'Überschriftenzeile
    Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
        MyBase.OnDrawColumnHeader(e)

        Dim _StringFormat As StringFormat
        ' With no shared format, one is built from the column's TextAlign (Left to Near, Right to
        ' Far, anything else to Center); it is disposed at the end of this method.
        If m_StringFormat Is Nothing Then
            Select Case Columns(e.ColumnIndex).TextAlign
                Case HorizontalAlignment.Left
                    _StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Near,
                        .LineAlignment = StringAlignment.Center
                    }
                Case HorizontalAlignment.Right
                    _StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Far,
                        .LineAlignment = StringAlignment.Center
                    }
                Case Else
                    _StringFormat = New StringFormat With {
                        .Alignment = StringAlignment.Center,
                        .LineAlignment = StringAlignment.Center
                    }
            End Select
        Else
            ' The shared format is borrowed here, not disposed, because the property owns it.
            _StringFormat = m_StringFormat
        End If

        If Enabled = True Then
            Using _BackBrush As New SolidBrush(m_HeaderBackColor)
                e.Graphics.FillRectangle(_BackBrush, e.Bounds)
            End Using

            Dim _TextBounds As Rectangle = e.Bounds

            ' The arrow is a square half the header height, drawn at the left edge and pushed down
            ' by a quarter height; with a height of 24 it is 12x12 at Y+6.
            If Columns(e.ColumnIndex).ImageKey = "Up" OrElse Columns(e.ColumnIndex).ImageKey = "Down" Then
                e.Graphics.DrawImage(m_ImageList.Images(Columns(e.ColumnIndex).ImageKey), e.Bounds.X, e.Bounds.Y + (e.Bounds.Height \ 4), e.Bounds.Height \ 2, e.Bounds.Height \ 2)
                If _StringFormat.Alignment = StringAlignment.Center Then
                    ' With an arrow at height 24, the text starts 12 px right; centered text loses
                    ' 24 px of width so its center stays at X+W/2, while other alignments lose 12
                    ' px so the right edge stays put.
                    _TextBounds = New Rectangle(e.Bounds.X + (e.Bounds.Height \ 2), e.Bounds.Y, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height)
                Else
                    _TextBounds = New Rectangle(e.Bounds.X + (e.Bounds.Height \ 2), e.Bounds.Y, e.Bounds.Width - (e.Bounds.Height \ 2), e.Bounds.Height)
                End If
            End If

            Using _ForeBrush As New SolidBrush(m_HeaderForeColor)
                e.Graphics.DrawString(e.Header.Text, m_HeaderFont, _ForeBrush, _TextBounds, _StringFormat)
            End Using
        Else
            ' When disabled, no arrow is drawn and gray text uses the full header bounds.
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
            e.Graphics.DrawString(e.Header.Text, m_HeaderFont, SystemBrushes.GrayText, e.Bounds, _StringFormat)
        End If
        ' Disposes only a format created in this call.
        If m_StringFormat Is Nothing Then _StringFormat.Dispose()
    End Sub 'OnDrawColumnHeader

    'Darstellung der Listeneinträge
    Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
        MyBase.OnDrawItem(e)

        ' Default drawing still runs after the stripe is filled; it uses the item's own colors,
        ' which are synced below to match the stripe.
        e.DrawDefault = True
        If Enabled = True Then
            ' Even indices use the regular color and odd ones the alternate, so row 0 is regular
            ' and row 1 is alternate.
            If e.ItemIndex Mod 2 = 0 Then
                Using _RowBrush As New SolidBrush(m_ItemRegularBackColor)
                    e.Graphics.FillRectangle(_RowBrush, e.Bounds)
                End Using
                ' Assigned only when it differs, so a row that already has the stripe color is
                ' left untouched.
                If e.Item.BackColor <> m_ItemRegularBackColor Then e.Item.BackColor = m_ItemRegularBackColor
            Else
                Using _RowBrush As New SolidBrush(m_ItemAlternateBackColor)
                    e.Graphics.FillRectangle(_RowBrush, e.Bounds)
                End Using
                If e.Item.BackColor <> m_ItemAlternateBackColor Then e.Item.BackColor = m_ItemAlternateBackColor
            End If
        Else
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
        End If
    End Sub 'OnDrawItem

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)

        ' Restores the color saved on disable; while disabled, ForeColor shows GrayText.
        If Enabled = True Then
            ForeColor = m_ForeColorSafe
        Else
            m_ForeColorSafe = ForeColor
            ForeColor = SystemColors.GrayText
        End If
    End Sub 'OnEnabledChanged

    Protected Overrides Sub OnDragEnter(e As DragEventArgs)
        MyBase.OnDragEnter(e)

        Dim de As DragDropEffects = DragDropEffects.None

        If m_AllowRowReorder Then
            ' Move is granted only when reordering is on and the text payload equals this
            ' control's own handle string; everything else gets None.
            If e.Data.GetDataPresent(DataFormats.Text) AndAlso DirectCast(e.Data.GetData(m_RowReorderHandle.GetType()), String) = m_RowReorderHandle Then
                de = DragDropEffects.Move
            End If
        End If

        e.Effect = de
    End Sub 'OnDragEnter

    Protected Overrides Sub OnItemDrag(e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)

        If e.Button = MouseButtons.Left AndAlso m_AllowRowReorder Then
            ' The first selected index is taken as the source row; DoDragDrop then runs until the
            ' drag ends.
            m_SelectedIndex = SelectedIndices(0)
            DoDragDrop(m_RowReorderHandle, DragDropEffects.Move)
        End If
    End Sub 'OnItemDrag

    Protected Overrides Sub OnDragDrop(e As DragEventArgs)
        MyBase.OnDragDrop(e)
        ' Stops autoscrolling first so no scroll ticks fire after the drop.
        m_TimerScroll.Enabled = False

        If SelectedItems.Count = 0 OrElse m_AllowRowReorder = False Then Exit Sub

        ' Drag coordinates are screen-based and must be converted before hit-testing.
        Dim p As Point = PointToClient(New Point(e.X, e.Y))
        Dim hoverItem As ListViewItem = GetItemAt(p.X, p.Y)

        If hoverItem IsNot Nothing Then
            Dim hoverIndex As Integer = hoverItem.Index

            Dim selectedItem As ListViewItem = SelectedItems(0)

            ' Dropping a row onto itself changes nothing; the repaint only clears the insertion
            ' line.
            If hoverIndex = selectedItem.Index Then
                Invalidate()
                Exit Sub
            End If

            Dim dropIndex As Integer
            ' The moved row ends at the hovered row's index. Source 1 and hover 3: insert at 4,
            ' then removing the original leaves the clone at 3. Source 4 and hover 1: insert at 1,
            ' then the original shifts to 5 and is removed, leaving the clone at 1.
            If selectedItem.Index < hoverIndex Then
                dropIndex = hoverIndex + 1
            Else
                dropIndex = hoverIndex
            End If

            ' Items.Insert rejects an item that already belongs to a ListView, so a clone is
            ' inserted and the original removed.
            Dim item As ListViewItem = CType(selectedItem.Clone(), ListViewItem)

            Items.Insert(dropIndex, item)
            Items.Remove(selectedItem)

            EnsureVisible(hoverIndex)
            Focus()

            ' Raised once Items is updated, but before the clone is selected and focused.
            RaiseEvent RowsReordered(Me, New EventArgs)

            item.Selected = True
            item.Focused = True

        End If
    End Sub 'OnDragDrop

    Protected Overrides Sub OnDragOver(e As DragEventArgs)
        MyBase.OnDragOver(e)
        ' Reset on every pass, so only a pass that hovers a row with the matching payload grants
        ' Move.
        e.Effect = DragDropEffects.None

        If m_AllowRowReorder = False Then Exit Sub

        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim p As Point = PointToClient(New Point(e.X, e.Y))

            'Hinter welchem Datensatz befindet sich der Mauszeiger?
            m_ListViewHoverItem = GetItemAt(p.X, p.Y)
            If m_ListViewHoverItem IsNot Nothing AndAlso DirectCast(e.Data.GetData(m_RowReorderHandle.GetType()), String) = m_RowReorderHandle Then
                e.Effect = DragDropEffects.Move

                'True: Höhe eines einzelnen Datensatzes ermitteln
                Dim columnheight As Integer = Items(0).Bounds.Height \ 2

                'True: Scrollen Anfordern, wenn Mauszeiger oben
                If p.Y <= TopItem.Bounds.Top + columnheight Then
                    m_ScrollDirection = IntPtr.Zero
                    m_TimerScroll.Enabled = True
                    'True: Scrollen Anfordern, wenn Mauszeiger unten
                ElseIf p.Y >= ClientSize.Height - columnheight Then
                    m_ScrollDirection = New IntPtr(1)
                    m_TimerScroll.Enabled = True
                Else
                    m_TimerScroll.Enabled = False
                End If

                ' The line is drawn straight onto the screen through CreateGraphics, so it
                ' persists only until the next repaint; it sits below the hovered row when moving
                ' down and above it when moving up, matching where the drop will land.
                Using g As Graphics = CreateGraphics
                    Using pn As New Pen(Color.Gray, 2)
                        With m_ListViewHoverItem
                            If .Index > m_SelectedIndex Then
                                'Zeile unterhalb der Ausgangszeile?
                                'True: Linie unten zeichnen
                                Dim rc As Rectangle = .Bounds
                                g.DrawLine(pn, New Point(rc.X, rc.Y + rc.Height), New Point(rc.X + Bounds.Width, rc.Y + rc.Height))
                            ElseIf .Index < m_SelectedIndex Then
                                'Zeile oberhalb der Ausgangszeile?
                                'True: Linie oben zeichnen
                                Dim rc As Rectangle = .Bounds
                                g.DrawLine(pn, New Point(rc.X, rc.Y), New Point(rc.X + Bounds.Width, rc.Y))
                            End If
                        End With
                    End Using
                End Using

                ' The BeginUpdate/EndUpdate pair runs only when the hovered row changes, and the
                ' new index is stored so it runs once per change.
                If m_ListViewHoverIndex <> m_ListViewHoverItem.Index Then
                    BeginUpdate()
                    EndUpdate()
                    m_ListViewHoverIndex = m_ListViewHoverItem.Index
                End If
            End If

        End If
    End Sub 'OnDragOver

    Protected Overrides Sub OnDragLeave(e As EventArgs)
        MyBase.OnDragLeave(e)
        m_TimerScroll.Enabled = False
        ' The repaint clears any insertion line left on screen.
        Invalidate()
    End Sub 'OnDragLeave

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        'Disable any active autoscrolling
        m_TimerScroll.Enabled = False
    End Sub 'OnHandleDestroyed

    'Interval abgelaufen, Scrollen des ListViews, basierend auf m_ScrollDirection
    Private Sub TimerTick(sender As Object, e As EventArgs) Handles m_TimerScroll.Tick
        ' Sends message 277 to this control with m_ScrollDirection as wParam and no lParam, one
        ' per timer tick.
        NativeMethods.SendMessage(Handle, 277UI, m_ScrollDirection,
                                  Nothing)
    End Sub 'TimerTick

    'ScrollBegin-Event
    <DebuggerStepThrough>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'Scrollmeldung
        If m.Msg = 8270 Then
            ' For this message number, LParam is read as an NMHDR whose Code selects the begin or
            ' end scroll event; the message always goes on to the base handler below.
            Dim nmhdr As NativeMethods.NMHDR = CType(Marshal.PtrToStructure(m.LParam, GetType(NativeMethods.NMHDR)), NativeMethods.NMHDR)

            'ScrollBeginEvent auslösen
            If nmhdr.Code = NativeMethods.LVN_BEGINSCROLL Then
                RaiseEvent ScrollBegin(Me, EventArgs.Empty)
            ElseIf nmhdr.Code = NativeMethods.LVN_ENDSCROLL Then
                RaiseEvent ScrollEnd(Me, EventArgs.Empty)
            End If
        End If

        MyBase.WndProc(m)
    End Sub 'WndProc

    'Sortiersymbol setzen
    Public Sub SetSortIcon(ColumnIndex As Integer, SortingOrder As SortOrder)
        ' Out-of-range indexes are ignored. Only the given column changes, so arrows on other
        ' columns stay until cleared with any order other than Ascending or Descending; the header
        ' painter draws an arrow only for the exact keys "Up" and "Down".
        If ColumnIndex < 0 OrElse ColumnIndex > Columns.Count - 1 Then Exit Sub
        'Der Columnheader ist mit 'ImageKey' belegt: Up, Down
        Select Case SortingOrder
            Case SortOrder.Ascending
                Columns(ColumnIndex).ImageKey = "Up"
            Case SortOrder.Descending
                Columns(ColumnIndex).ImageKey = "Down"
            Case Else
                Columns(ColumnIndex).ImageKey = String.Empty
        End Select
    End Sub 'SetSortIcon

End Class
