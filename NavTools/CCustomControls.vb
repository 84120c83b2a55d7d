' Custom WinForms controls that restyle standard ones. Two text boxes replace their context menu
' and report blank input while enabled, and the single-line one turns Enter into a Tab. A combo
' box is filled from a reference-system enum, and a tab control draws its own headers. A panel
' paints a rounded outline, and a size-grip control tells Windows that its bottom-right corner
' resizes the window, with a transparent variant.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<DesignerCategory("")>
Public Class ccTextOne
    Inherits TextBox
    'Klasse: TextBox, mit Anpassung der System.Controls
    'Verhindert den Signalton bei Return
    'Selektiert den Inhalt bei Gotfocus
#Region "Properties"
    <Browsable(False)>
    Public ReadOnly Property IsInputError() As Boolean
        Get
            Return CheckInputError()
        End Get
    End Property
#End Region
    ''' <summary>
    ''' The empty ContextMenuStrip takes the place of the native edit menu, so a right-click shows
    ''' no entries.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ContextMenuStrip = New ContextMenuStrip()
        ContextMenu = Nothing
    End Sub
#Region "Event overrides"
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        'Überschreibt Interne Methode, Selektiert den vorhandenen Text
        MyBase.OnGotFocus(e)
        ' Selecting from 0 to Text.Length marks all existing text, so typing overwrites the old
        ' value.
        Me.Select(0, Me.Text.Length)
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        'Signalton bei Return verhindern
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the KeyPress for Enter, which is what would beep. Sending
            ' {TAB} then moves focus to the next control in tab order. The base handler is
            ' skipped, so KeyDown subscribers never see Enter.
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub
#End Region
#Region "Private methods"
    Private Function CheckInputError() As Boolean
        ' This is True when the box is enabled and holds only blank text.
        Return Me.Enabled And String.IsNullOrWhiteSpace(Me.Text)
    End Function
#End Region
End Class
<DesignerCategory("")>
Public Class ccTextMulti
    Inherits TextBox
    'Klasse: TextBox, mit Anpassung der System.Controls
#Region "Properties"
    ''' <summary>
    ''' Hidden from the designer because it is computed live from Enabled and Text and has nothing
    ''' to store.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsInputError() As Boolean
        Get
            Return CheckInputError()
        End Get
    End Property
#End Region
    Public Sub New()
        MyBase.New()
        ContextMenuStrip = New ContextMenuStrip()
        ContextMenu = Nothing
        Multiline = True
    End Sub
#Region "Private methods"
    ''' <summary>
    ''' A disabled box never counts as an error. An enabled box with "", spaces or line breaks does.
    ''' </summary>
    Private Function CheckInputError() As Boolean
        Return Me.Enabled And String.IsNullOrWhiteSpace(Me.Text)
    End Function
#End Region
End Class
<DesignerCategory("")>
Public Class ccReferenceSystem
    Inherits ccComboBox
    'Klasse: Reference System - erbt von ccComboBox
    'Soll verhindern, das der Benutzer Referenzsystem leer lässt

    Public Sub New()
        ' The combo is fixed to AppConstants.DefaultControlSize by setting both MaximumSize and
        ' MinimumSize to it.
        MyBase.New(StringAlignment.Far)
        MaxDropDownItems = 10
        MaximumSize = AppConstants.DefaultControlSize
        MinimumSize = AppConstants.DefaultControlSize

        'eigentliche Komboboxeinträge erzeugen
        With Me
            .BeginUpdate()
            .Items.Clear()    'Eintrag aus DesignTime löschen, sonst wird der Wert doppelt angezeigt
            ' Sorting stays off so that each item's index equals its enum value, which lets
            ' SelectedIndex stand for the chosen reference system.
            .Sorted = False
            For Each enumRef As AppConstants.ReferenceSystem In [Enum].GetValues(GetType(AppConstants.ReferenceSystem))
                ' Insert uses the enum value as the list index. This works only if the values run
                ' 0, 1, 2… without gaps, because GetValues returns them in ascending order. A gap
                ' such as 0, 1, 5 would make Insert throw once it reached index 5 with only 2
                ' items.
                Me.Items.Insert(enumRef, enumRef.GetLocalizedDescription)
            Next
            .EndUpdate()
            ' Starts on the enum member with value 0. This needs at least one member.
            .SelectedIndex = 0
        End With
    End Sub

End Class
<DesignerCategory("")>
Public Class ccTabControl
    Inherits TabControl
    'Klasse: TabControl, mit Anpassung der System.Controls
#Region "Fields"
    Private m_IsEnabled As Boolean = True
    Private m_StringFormat As New StringFormat() With {
        .Alignment = StringAlignment.Center,
        .LineAlignment = StringAlignment.Center}
#End Region
    Public Sub New()
        MyBase.New()
        ' OwnerDrawFixed is what makes WinForms call OnDrawItem for each tab. Without it the
        ' override below never runs.
        DrawMode = TabDrawMode.OwnerDrawFixed
        SizeMode = TabSizeMode.Fixed
    End Sub
#Region "Event overrides"
    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        Dim tP As TabPage = Me.TabPages(e.Index)
        Dim sBackgroundColor As Color
        ' When enabled, only the selected tab takes its page's BackColor so it blends into the
        ' page, and the other tabs use the default item color. When disabled, every tab gets the
        ' plain Control color.
        If m_IsEnabled Then
            If e.Index = Me.SelectedIndex Then sBackgroundColor = tP.BackColor Else sBackgroundColor = e.BackColor
        Else
            sBackgroundColor = SystemColors.Control
        End If
        Using brBack As New SolidBrush(sBackgroundColor)
            e.Graphics.FillRectangle(brBack, e.Bounds)
        End Using
        ' Text is centered in a rectangle shifted 3 px down and shortened by 3 px, so it sits
        ' slightly below the tab's true center.
        Dim rect As New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height - 3)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        If m_IsEnabled Then
            Using brFore As New SolidBrush(tP.ForeColor)
                e.Graphics.DrawString(tP.Text, e.Font, brFore, rect, m_StringFormat)
            End Using
        Else
            e.Graphics.DrawString(tP.Text, e.Font, SystemBrushes.GrayText, rect, m_StringFormat)
        End If
    End Sub
    Protected Overrides Sub OnEnabledChanged(e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Caches Enabled for OnDrawItem. Invalidate forces the headers to repaint in the new state
        ' at once.
        m_IsEnabled = Enabled
        Invalidate()
    End Sub
#End Region
End Class
<DesignerCategory("")>
Public Class ccPanelRoundEdge
    Inherits Panel
    'Klasse: Panel, mit Anpassung der System.Controls
#Region "Fields"
    Private m_BorderColor As Color = SystemColors.ControlDark
    Private m_CornerRadius As Integer = 5
#End Region
#Region "Properties"
    <Description("Randfarbe"), Category("Appearance")>
    Public Property BorderColor As Color
        Get
            Return m_BorderColor
        End Get
        Set(value As Color)
            m_BorderColor = value
        End Set
    End Property
    <Description("Eckradius"), Category("Appearance"), DefaultValue(5)>
    Public Property CornerRadius As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(value As Integer)
            ' Values of 1 or less are silently ignored, so the radius stays at its previous value,
            ' starting at 5.
            If value > 1 Then m_CornerRadius = value
        End Set
    End Property
    ''' <summary>
    ''' This one and the next two shadow the base properties: the getters return fixed values, the
    ''' setters discard input, and Browsable(False) hides them from the designer.
    ''' </summary>
    <Browsable(False)>
    Public Shadows Property BackgroundImage As Image
        Get
            Return Nothing
        End Get
        Set(value As Image)
        End Set
    End Property
    <Browsable(False)>
    Public Shadows Property BackgroundImageLayout As ContentAlignment
        Get
            Return ContentAlignment.MiddleCenter
        End Get
        Set(value As ContentAlignment)
        End Set
    End Property
    <Browsable(False)>
    Public Shadows Property BorderStyle As BorderStyle
        Get
            Return BorderStyle.FixedSingle
        End Get
        Set(value As BorderStyle)
        End Set
    End Property
#End Region
#Region "Event overrides"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Two paths are built. The contour fills the background and becomes the clip region. The
        ' border path is pulled in by 1 px on the right and bottom so that its outline stays
        ' inside the drawable client area.
        Using gpContour As GraphicsPath = CreatePath(m_CornerRadius)
        Using gpBorder As GraphicsPath = CreatePath(m_CornerRadius, 1)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.HighQuality
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Using brBack As New SolidBrush(Me.BackColor)
            e.Graphics.FillPath(brBack, gpContour)
        End Using
        If m_BorderColor <> Me.BackColor AndAlso m_BorderColor <> Nothing Then
            Using pnBorder As New Pen(m_BorderColor)
                e.Graphics.DrawPath(pnBorder, gpBorder)
            End Using
            ' The control's Region is clipped to the rounded contour only when a border is drawn.
            ' Otherwise the panel keeps its rectangular region.
            MyBase.Region = New System.Drawing.Region(gpContour)
        End If
        End Using
        End Using
    End Sub
#End Region
#Region "Private methods"
    Private Function CreatePath(ByVal Radius As Integer, Optional InnerOffset As Integer = 0) As GraphicsPath
        Dim gp As New GraphicsPath()
        Dim c As Integer = Math.Abs(Radius)
        Dim d As Integer = 2 * c
        Dim ofs As Integer = Math.Abs(InnerOffset)
        ' If the control is no wider or taller than one arc diameter, there is no room for four
        ' corners. A plain rectangle is used instead: with radius 5, a width of 8 ≤ d=10 takes
        ' this branch.
        If Me.Width - d <= 0 OrElse Me.Height - d <= 0 Then
            gp.AddRectangle(New Rectangle(0, 0, Me.Width - ofs, Me.Height - ofs))
            Return gp
        End If
        'top-left
        Dim lx As Integer = 0
        Dim ly As Integer = 0
        'top-right
        Dim rx As Integer = Me.Width
        Dim ry As Integer = 0
        'bottom-right
        Dim bx As Integer = Me.Width
        Dim by As Integer = Me.Height
        ' Corners go clockwise from top-left. Example: width 100, height 40, radius 5, offset 1
        ' gives d=10 and arc boxes at (0,0), (89,0), (89,29) and (0,29). CloseAllFigures joins
        ' them with straight edges.
        gp.AddArc(lx, ly, d, d, 180, 90)
        gp.AddArc(rx - d - ofs, ry, d, d, 270, 90)
        gp.AddArc(bx - d - ofs, by - d - ofs, d, d, 0, 90)
        gp.AddArc(lx, by - d - ofs, d, d, 90, 90)
        gp.CloseAllFigures()
        Return gp
    End Function
#End Region
End Class
<DesignerCategory("")>
Public Class ccSizeGrip
    Inherits Control
    'Klasse: Control
    'Basisklasse für transparentes SizeGrip
    'Da bei BackColor = Transparency die Maus nicht mehr erkannt wird, wurde der Mausnavigationsmodus in die Control-Klasse verlagert
#Region "Fields"

    ''' <summary>
    ''' Background color handed to DrawSizeGrip. The setter below keeps it from ever becoming Empty
    ''' or Transparent.
    ''' </summary>
    Private m_ParentBackColor As Color
#End Region
    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or
                 ControlStyles.UserPaint, True)
        Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Cursor = Cursors.SizeNWSE
        [Margin] = New Padding(0)
        MinimumSize = New Size(16, 16)
        ParentBackColor = SystemColors.Control
        Size = New Size(16, 16)
        TabStop = False
        Text = String.Empty
    End Sub
#Region "Properties"
    Protected Overloads Overrides ReadOnly Property DefaultMinimumSize As Size
        Get
            Return New Size(16, 16)
        End Get
    End Property
    ''' <summary>
    ''' The cursor is pinned to SizeNWSE. Both get and set ignore other values.
    ''' </summary>
    Public Overrides Property Cursor As Cursor
        Get
            Return Cursors.SizeNWSE
        End Get
        Set(value As Cursor)
            MyBase.Cursor = Cursors.SizeNWSE
        End Set
    End Property
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
            MyBase.Text = String.Empty
        End Set
    End Property
    <Browsable(True),
    Category("Darstellung"),
    DefaultValue(GetType(Color), "Control"),
    Description("Hintergrundfarbe des übergeordneten Control")>
    Public Property ParentBackColor As Color
        Get
            Return m_ParentBackColor
        End Get
        Set(value As Color)
            If value <> Color.Empty AndAlso value <> Color.Transparent Then m_ParentBackColor = value
        End Set
    End Property
#End Region
#Region "Event overrides"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Draws the standard grip lines into a 16×16 square starting at (0,1). The colors are
        ' derived from m_ParentBackColor, not from the control's own BackColor.
        ControlPaint.DrawSizeGrip(e.Graphics, m_ParentBackColor, 0, 1, 16, 16)
    End Sub
    Protected Overrides Sub OnParentBackColorChanged(e As System.EventArgs)
        MyBase.OnParentBackColorChanged(e)
        ' Repaints only. ParentBackColor is not updated from the parent here.
        Invalidate()
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The hit-test message (WM_NCHITTEST) carries screen coordinates in LParam.
        If m.Msg = &H84 Then
            ' The shifts sign-extend each 16-bit half. The low word gives x and the next word
            ' gives y. For example, a low word of 0xFFFE becomes -2, which keeps coordinates left
            ' of or above the primary screen correct.
            Dim iLParam As Integer = CInt((m.LParam.ToInt64 << 48) >> 48)
            Dim iHParam As Integer = CInt((m.LParam.ToInt64 << 32) >> 48)
            Dim pt As Point = Me.PointToClient(New Point(iLParam, iHParam))
            If pt.X >= Me.ClientSize.Width - 16 AndAlso
            pt.Y >= Me.ClientSize.Height - 16 Then
                ' Inside the bottom-right 16×16 square, the code answers with the resize-corner
                ' hit code (bottom-right, or bottom-left for mirrored layouts). Windows then
                ' resizes the top-level window when that corner is dragged. Everywhere else the
                ' default handling applies.
                m.Result = If(IsMirrored, New IntPtr(16), New IntPtr(17))
            Else
                MyBase.WndProc(m)
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub
#End Region
End Class
Public Class ccSizeGripTransparent
    Inherits ccSizeGrip
    'Klasse: ccSizeGrip
    'läßt den Hintergrund transparent (transparenten Frame durchscheinen lassen)

#Region "Fields"
    Private Const WS_EX_Transparent As Integer = &H20
#End Region
    Public Sub New()
        MyBase.New()
        ' Opaque stops the control from painting its own background, and turning off
        ' OptimizedDoubleBuffer avoids a back buffer that would hide what lies underneath. Only
        ' the grip lines get drawn.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.Opaque, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, False)
        BackColor = Color.Transparent
    End Sub
#Region "Properties"
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cP As CreateParams
            cP = MyBase.CreateParams
            ' Adding the transparent extended window style makes Windows paint the windows beneath
            ' first, so they show through around the grip lines.
            cP.ExStyle = cP.ExStyle Or WS_EX_Transparent
            Return cP
        End Get
    End Property
#End Region
End Class
