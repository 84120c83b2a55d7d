' Draws a custom track bar with a rectangular channel and a thumb, optionally flanked by zoom-in
' and zoom-out icons, and keeps an integer value clamped between Minimum and Maximum. Keys, the
' mouse wheel, clicks on the channel and thumb drags all go through the Value property, whose
' setter calls OnValueChanged to raise ValueChanged and Scroll, recompute the thumb and repaint.
' LayoutTrackBar derives the channel and thumb rectangles from the client size, orientation, icon
' margin and current value, and ValueFromPoint maps a cursor position back to a value. Properties
' that change the footprint (Scale, Orientation, DisplayZoomIcons) first compute m_Size, then
' assign Size, which applies m_Size to the base control before layout runs.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccTrackBar
    Inherits Control

    ''' <summary>
    ''' Both events carry plain EventArgs, so handlers read the new position from Value rather than
    ''' from the arguments.
    ''' </summary>
    Public Delegate Sub ScrollEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Scroll As ScrollEventHandler
    Public Event ValueChanged As ValueChangedEventHandler

    Private m_Orientation As Orientation
    ''' <summary>
    ''' m_DisplayFocusCues is returned by the ShowFocusCues override, so it decides whether OnPaint
    ''' draws the focus rectangle.
    ''' </summary>
    Private m_DisplayZoomIcons, m_DisplayFocusCues As Boolean
    ''' <summary>
    ''' True while the pointer is over the control; OnPaint uses it, together with m_ThumbDragging,
    ''' to pick the highlighted thumb colors.
    ''' </summary>
    Private m_TrackBarMouseEnter As Boolean
    ''' <summary>
    ''' Requested outer size of the control; property setters update it first and then assign Size
    ''' to push it to the base control.
    ''' </summary>
    Private m_Size As Size
    Private m_Scale As Single

    Private m_Minimum, m_Maximum, m_SmallChange, m_LargeChange, m_Value As Integer
    Private m_ChannelRect As Rectangle
    ''' <summary>
    ''' m_MarginIcons is the extra band reserved for the zoom icons, above the thumb when horizontal
    ''' or left of it when vertical; it stays 0 while icons are hidden.
    ''' </summary>
    Private m_ChannelMargin, m_MarginIcons, m_DefaultMarginIcons As Integer
    Private m_ChannelLength, m_DefaultChannelLength, m_ChannelHeight As Integer
    Private m_ThumbRect As Rectangle
    ''' <summary>
    ''' m_ThumbSize is the thumb's short side; LayoutTrackBar makes the long side twice as large,
    ''' e.g. 12 by 24 when horizontal.
    ''' </summary>
    Private m_ThumbSize, m_DefaultThumbSize As Integer
    Private m_ThumbColor As Color
    Private m_ThumbDragging As Boolean
    Private m_IconSize, m_DefaultIconSize As Size

    ''' <summary>
    ''' Wheel deltas are divided by this and multiplied by m_WheelLines in OnMouseWheel to turn
    ''' wheel notches into value steps.
    ''' </summary>
    Private m_WheelDelta As Integer = SystemInformation.MouseWheelScrollDelta
    Private m_WheelLines As Integer = SystemInformation.MouseWheelScrollLines

    Public Sub New()
        MyBase.New()
        ' Double buffering with all painting in WM_PAINT avoids flicker; UserMouse lets the
        ' overrides handle the mouse; Selectable lets the control take focus, which keyboard input
        ' and the focus cue need.
        Me.SetStyle((ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserMouse Or ControlStyles.Selectable), True)
        m_Orientation = Orientation.Horizontal

        m_DisplayZoomIcons = False
        m_DisplayFocusCues = True

        m_Minimum = 0
        m_Maximum = 10
        m_SmallChange = 1
        m_LargeChange = 5
        m_Value = m_Minimum

        m_ChannelMargin = 3
        m_MarginIcons = 0
        m_DefaultMarginIcons = 24

        ' With the 100-pixel default width and a margin of 3 on each side, the channel starts at
        ' 94 pixels; Scale multiplies this stored default.
        m_ChannelLength = (Me.DefaultSize.Width - m_ChannelMargin * 2)
        m_DefaultChannelLength = m_ChannelLength
        m_ChannelHeight = 4

        m_ThumbSize = 12
        m_DefaultThumbSize = m_ThumbSize
        m_ThumbColor = SystemColors.GradientActiveCaption

        ' Icons are shown at one and a half times the bitmap size of the ZoomIn resource; Scale
        ' rescales this default.
        m_IconSize = New Size(My.Resources.ZoomIn.Size.Width * 1.5, My.Resources.ZoomIn.Size.Height * 1.5)
        m_DefaultIconSize = m_IconSize

        m_Size = Me.DefaultSize
        m_Scale = 1.0F
        ' Builds the initial channel and thumb rectangles so a first paint has valid geometry
        ' before any resize event arrives.
        LayoutTrackBar()
    End Sub

#Region "Properties"
    'Overrides
    <Browsable(False)>
    Protected Overrides ReadOnly Property DefaultSize As Size
        Get
            Return New System.Drawing.Size(100, 30)
        End Get
    End Property

    ''' <summary>
    ''' OnPaint draws the focus rectangle only when this returns True and the control has focus.
    ''' </summary>
    <Browsable(False)>
    Protected Overrides ReadOnly Property ShowFocusCues As Boolean
        Get
            Return m_DisplayFocusCues
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only to hide TabStop from the property grid; reads and writes pass straight to the
    ''' base control.
    ''' </summary>
    <Browsable(False)>
    Public Shadows Property TabStop As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal Value As Boolean)
            MyBase.TabStop = Value
        End Set
    End Property

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Property Text As String
        Get
            ' The control shows no caption, so Text always reads as empty and any assignment
            ' stores an empty string.
            Return String.Empty
        End Get
        Set(Value As String)
            MyBase.Text = String.Empty
        End Set
    End Property

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads Property Size As Size
        Get
            Return m_Size
        End Get
        Set(Value As Size)
            MyBase.Size = m_Size
        End Set
    End Property

    <Browsable(False)>
    Private ReadOnly Property IsHorizontal As Boolean
        Get
            Return m_Orientation = Orientation.Horizontal
        End Get
    End Property

    'new Properties
    <Category("Darstellung")>
    <Description("Anzeigen der Zoom-Icons")>
    <DefaultValue(False)>
    <Browsable(True)>
    Public Property DisplayZoomIcons As Boolean
        Get
            Return m_DisplayZoomIcons
        End Get
        Set(Value As Boolean)
            If m_DisplayZoomIcons <> Value Then
                m_DisplayZoomIcons = Value
                ' The old margin is subtracted so turning icons off removes exactly the band an
                ' earlier call added, leaving the channel area unchanged.
                Dim OldMarginIcons As Integer = m_MarginIcons
                m_MarginIcons = 0
                If IsHorizontal Then
                    If m_DisplayZoomIcons Then m_MarginIcons = m_IconSize.Height
                    ' Horizontal icons sit above the channel, so only the height changes, by the
                    ' icon height.
                    m_Size = New System.Drawing.Size(Width, Height + m_MarginIcons - OldMarginIcons)
                Else
                    If m_DisplayZoomIcons Then m_MarginIcons = m_IconSize.Width
                    ' Vertical icons sit to the left of the channel, so only the width grows.
                    m_Size = New System.Drawing.Size(Width + m_MarginIcons - OldMarginIcons, Height)
                End If
                Size = m_Size
                LayoutTrackBar()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Darstellung")>
    <Description("Anzeigen der Fokus-Rahmenlinien")>
    <DefaultValue(True)>
    <Browsable(True)>
    Public Property DisplayFocusCues As Boolean
        Get
            Return m_DisplayFocusCues
        End Get
        Set(ByVal value As Boolean)
            m_DisplayFocusCues = value
        End Set
    End Property

    <Category("Darstellung")>
    <Description("Orientierung der TrackBar")>
    <DefaultValue(GetType(Orientation), "Horizontal")>
    <Browsable(True)>
    Public Property Orientation As Orientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal Value As Orientation)
            If m_Orientation <> Value Then
                m_Orientation = Value
                ' Swapping width and height turns a 100 by 30 horizontal bar into a 30 by 100
                ' vertical one, keeping the channel length.
                m_Size = New System.Drawing.Size(Height, Width)
                Size = m_Size
                LayoutTrackBar()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Daten")>
    <Description("Minimum-Wert der TrackBar")>
    <DefaultValue(0)>
    <Browsable(True)>
    Public Property Minimum As Integer
        Get
            Return m_Minimum
        End Get
        Set(ByVal Value As Integer)
            If m_Minimum <> Value Then
                m_Minimum = Value
                ' Maximum is pushed up so Minimum never exceeds it, e.g. raising Minimum to 15
                ' while Maximum is 10 makes both 15.
                If m_Maximum < m_Minimum Then m_Maximum = m_Minimum
                ' Reassigning the stored value runs the setter's clamping, so a value below the
                ' new minimum is moved up and ValueChanged fires.
                Me.Value = m_Value
                ' Layout is redone even when the value is unchanged, because the thumb position
                ' depends on the range.
                LayoutTrackBar()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Daten")>
    <Description("Maximum-Wert der TrackBar")>
    <DefaultValue(10)>
    <Browsable(True)>
    Public Property Maximum As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal Value As Integer)
            If m_Maximum <> Value Then
                m_Maximum = Value
                ' Mirrors the Minimum setter: lowering Maximum below Minimum pulls Minimum down to
                ' it before the value is re-clamped.
                If m_Minimum > m_Maximum Then m_Minimum = m_Maximum
                Me.Value = m_Value
                LayoutTrackBar()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Daten")>
    <Description("SmallChange-Wert der TrackBar")>
    <DefaultValue(1)>
    <Browsable(True)>
    Public Property SmallChange As Integer
        Get
            Return m_SmallChange
        End Get
        Set(ByVal Value As Integer)
            m_SmallChange = Value
        End Set
    End Property

    <Category("Daten")>
    <Description("LargeChange-Wert der TrackBar")>
    <DefaultValue(5)>
    <Browsable(True)>
    Public Property LargeChange As Integer
        Get
            Return m_LargeChange
        End Get
        Set(ByVal Value As Integer)
            m_LargeChange = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property Value As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range input is clamped instead of rejected, e.g. 14 with Maximum 10 stores
            ' 10; events fire only when the clamped value differs.
            If Value < m_Minimum Then Value = m_Minimum
            If Value > m_Maximum Then Value = m_Maximum
            If Value <> m_Value Then
                m_Value = Value
                OnValueChanged(Me, System.EventArgs.Empty)
            End If
        End Set
    End Property

    <Category("Darstellung")>
    <Description("Maßstabsfaktor der TrackBar")>
    <DefaultValue(1.0F)>
    <Browsable(True)>
    Public Property Scale As Single
        Get
            Return m_Scale
        End Get
        Set(ByVal Value As System.Single)
            'Value begrenzen
            If Value < 0.5 Then Value = 0.5
            If Value > 1.5 Then Value = 1.5
            If Value <> m_Scale Then
                m_Scale = Value
                ' The clamp keeps the factor between 0.5 and 1.5, so at 1.5 the 12-pixel default
                ' thumb becomes 18 pixels.
                m_ThumbSize = m_DefaultThumbSize * m_Scale
                m_IconSize = New System.Drawing.Size(m_DefaultIconSize.Width * m_Scale, m_DefaultIconSize.Height * m_Scale)
                If m_DisplayZoomIcons Then m_MarginIcons = m_DefaultMarginIcons * m_Scale
                If IsHorizontal Then
                    ' Horizontal example at scale 1.5: width 94 * 1.5 + 6 = 147, height (18 + 3) *
                    ' 2 plus any icon margin = 42.
                    m_Size = New System.Drawing.Size(m_DefaultChannelLength * m_Scale + m_ChannelMargin * 2, (m_ThumbSize + m_ChannelMargin) * 2 + m_MarginIcons)
                Else
                    m_Size = New System.Drawing.Size((m_ThumbSize + m_ChannelMargin) * 2 + m_MarginIcons, m_DefaultChannelLength * m_Scale + m_ChannelMargin * 2)
                End If
                Size = m_Size
                LayoutTrackBar()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Darstellung")>
    <Description("Hervorhebungsfarbe des Thumb")>
    <DefaultValue(GetType(Color), "GradientActiveCaption")>
    <Browsable(True)>
    Public Property ThumbColor As Color
        Get
            Return m_ThumbColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_ThumbColor = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Events"

    Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        'ChannelRect zeichnen
        Using ScrollBarBrush As New SolidBrush(SystemColors.ScrollBar)
            e.Graphics.FillRectangle(ScrollBarBrush, m_ChannelRect)
        End Using
        ControlPaint.DrawBorder(e.Graphics, m_ChannelRect, SystemColors.ControlDark, ButtonBorderStyle.Solid)

        ' The thumb is filled with ThumbColor and a highlight border while hovered or dragged,
        ' otherwise in plain control colors.
        If m_TrackBarMouseEnter Or m_ThumbDragging Then
            Using ThumbBrush As New SolidBrush(m_ThumbColor)
                e.Graphics.FillRectangle(ThumbBrush, m_ThumbRect)
            End Using
            ControlPaint.DrawBorder(e.Graphics, m_ThumbRect, SystemColors.Highlight, ButtonBorderStyle.Solid)

        Else
            Using ThumbBrush As New SolidBrush(SystemColors.Control)
                e.Graphics.FillRectangle(ThumbBrush, m_ThumbRect)
            End Using
            ControlPaint.DrawBorder(e.Graphics, m_ThumbRect, SystemColors.ActiveBorder, ButtonBorderStyle.Solid)
        End If

        If Focused AndAlso ShowFocusCues Then
            ' The focus rectangle spans the whole client area, not only the thumb.
            ControlPaint.DrawFocusRectangle(e.Graphics, Me.ClientRectangle)
        End If

        If m_DisplayZoomIcons Then
            Dim GU As GraphicsUnit = GraphicsUnit.Pixel
            Using ZoomInIcon As Bitmap = My.Resources.ZoomIn, ZoomOutIcon As Bitmap = My.Resources.ZoomOut
            ' One source rectangle, sized from the ZoomIn bitmap, is used for both icons.
            Dim SourceRect As Rectangle = New Rectangle(0, 0, ZoomInIcon.Width, ZoomInIcon.Height)
            If IsHorizontal Then
                ' DrawImage with three points (upper-left, upper-right, lower-left) scales the
                ' whole source rectangle to m_IconSize.
                Dim P1 As Point = New Point(0, 0)
                Dim P2 As Point = New Point(m_IconSize.Width, 0)
                Dim P3 As Point = New Point(0, m_IconSize.Height)
                Dim DestParallelogram() As Point = {P1, P2, P3}
                e.Graphics.DrawImage(ZoomInIcon, DestParallelogram, SourceRect, GU)

                ' Horizontal layout puts ZoomIn at the left edge and ZoomOut at the right edge,
                ' both in the top icon band.
                P1 = New Point(Width - m_IconSize.Width, 0)
                P2 = New Point(P1.X + m_IconSize.Width, 0)
                P3 = New Point(P1.X, m_IconSize.Height)
                DestParallelogram = {P1, P2, P3}
                e.Graphics.DrawImage(ZoomOutIcon, DestParallelogram, SourceRect, GU)
            Else
                Dim P1 As Point = New Point(0, 0)
                Dim P2 As Point = New Point(m_IconSize.Width, 0)
                Dim P3 As Point = New Point(0, m_IconSize.Height)
                Dim DestParallelogram() As Point = {P1, P2, P3}
                e.Graphics.DrawImage(ZoomOutIcon, DestParallelogram, SourceRect, GU)

                ' Vertical layout puts ZoomOut at the top and ZoomIn at the bottom, both in the
                ' left icon band.
                P1 = New Point(0, Height - m_IconSize.Height)
                P2 = New Point(m_IconSize.Width, P1.Y)
                P3 = New Point(0, Height)
                DestParallelogram = {P1, P2, P3}
                e.Graphics.DrawImage(ZoomInIcon, DestParallelogram, SourceRect, GU)
            End If
            End Using
        End If

    End Sub

    Protected Overloads Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' Only the hover flag changes; the repaint switches the thumb to its highlighted colors.
        m_TrackBarMouseEnter = True
        Invalidate()
    End Sub

    Protected Overloads Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        m_TrackBarMouseEnter = False
        Invalidate()
    End Sub

    Protected Overloads Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.Left
                ' Arrow keys act only along the bar's axis; in a vertical bar Up increases the
                ' value because the maximum is drawn at the top.
                If IsHorizontal Then Value = m_Value - m_SmallChange
            Case Keys.Right
                If IsHorizontal Then Value = m_Value + m_SmallChange
            Case Keys.Up
                If Not IsHorizontal Then Value = m_Value + m_SmallChange
            Case Keys.Down
                If Not IsHorizontal Then Value = m_Value - m_SmallChange
            ' Page keys and Home/End work in both orientations; the Value setter clamps steps that
            ' overshoot the range.
            Case Keys.PageDown
                Value = m_Value - m_LargeChange
            Case Keys.PageUp
                Value = m_Value + m_LargeChange
            Case Keys.Home
                Value = m_Minimum
            Case Keys.End
                Value = m_Maximum
        End Select
    End Sub

    Protected Overloads Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' One notch with e.Delta equal to m_WheelDelta adds m_WheelLines, e.g. 3 with a three-line
        ' setting; the quotient is rounded when assigned to the integer Value.
        Me.Value = m_Value + (e.Delta / m_WheelDelta * m_WheelLines)
    End Sub

    Protected Overloads Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A left press on the thumb starts a drag that OnMouseMove follows until OnMouseUp.
            m_ThumbDragging = m_ThumbRect.Contains(e.Location)
            If Not m_ThumbDragging Then
                ' A press on the channel, grown by one pixel on every side to make the thin bar
                ' easier to hit, jumps straight to the value under the cursor.
                If New Rectangle(m_ChannelRect.X - 1, m_ChannelRect.Y - 1, m_ChannelRect.Width + 2, m_ChannelRect.Height + 2).Contains(e.Location) Then
                    Value = ValueFromPoint(e.Location)
                End If
            End If
        End If
    End Sub

    Protected Overloads Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Any button release ends a drag; the next value change or hover repaint clears the
        ' highlight.
        m_ThumbDragging = False
    End Sub

    Protected Overloads Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_ThumbDragging Then
            Value = ValueFromPoint(e.Location)
        End If
    End Sub

    Protected Overloads Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Layout is refreshed when the control becomes visible, since the client size may have
        ' changed while it was hidden.
        If Visible Then LayoutTrackBar()
    End Sub

    Protected Overloads Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        LayoutTrackBar()
    End Sub

    Private Sub LayoutTrackBar()
        Dim dValueRange As Single = m_Maximum - m_Minimum
        Dim dPixelsPerUnit As Single = 0.0F
        m_ChannelLength = If(IsHorizontal, ClientRectangle.Width, ClientRectangle.Height) - (m_ChannelMargin * 2)
        ' The thumb travels the channel length minus its own size, so the maximum still fits:
        ' width 100 gives channel 94 and (94 - 12) / 10 = 8.2 pixels per unit. An empty range
        ' leaves 0, pinning the thumb at the start.
        If dValueRange > 0 Then dPixelsPerUnit = (m_ChannelLength - m_ThumbSize) / dValueRange
        ' This offset uses m_ChannelLength as computed above from the current client area.
        Dim dThumbPosition As Single = (dPixelsPerUnit * (m_Value - m_Minimum))
        If IsHorizontal Then
            m_ThumbRect.Size = New Size(m_ThumbSize, m_ThumbSize * 2)
            ' Value 5 in that example gives an offset of 41, so the thumb's left edge is at 3 + 41
            ' = 44.
            m_ThumbRect.Location = Point.Round(New PointF(m_ChannelMargin + dThumbPosition, m_ChannelMargin + m_MarginIcons))

            ' The channel is centred on the thumb's long side: 3 + (24 - 4) \ 2 = 13 from the top
            ' when no icon margin is set.
            m_ChannelRect = New Rectangle(CInt(m_ChannelMargin), m_ChannelMargin + m_MarginIcons + ((m_ThumbRect.Height - m_ChannelHeight) \ 2), m_ChannelLength, m_ChannelHeight)
        Else
            m_ThumbRect.Size = New Size(m_ThumbSize * 2, m_ThumbSize)
            ' Vertical positions run from the bottom up, so the minimum sits at the bottom edge
            ' and the maximum at the top.
            m_ThumbRect.Location = Point.Round(New PointF(m_ChannelMargin + m_MarginIcons, m_ChannelMargin + m_ChannelLength - m_ThumbRect.Height - dThumbPosition))

            m_ChannelRect = New Rectangle(m_ChannelMargin + m_MarginIcons + ((m_ThumbRect.Width - m_ChannelHeight) \ 2), CInt(m_ChannelMargin), m_ChannelHeight, m_ChannelLength)
        End If
    End Sub

    Private Function ValueFromPoint(CursorPoint As System.Drawing.Point) As Integer
        Dim ValueRange As Single = Maximum - Minimum
        Dim PixelsPerUnit As Single = 0.0F
        ' Horizontal example: channel 94, range 10 gives 9.4 pixels per unit, so X = 50 maps to 50
        ' / 9.4 = 5.3, rounded to 5 on return.
        If ValueRange > 0 Then PixelsPerUnit = m_ChannelLength / ValueRange
        ' An empty range always maps to the minimum, avoiding a division by zero below.
        If PixelsPerUnit = 0 Then Return m_Minimum
        If IsHorizontal Then
            Return CursorPoint.X / PixelsPerUnit + m_Minimum
        Else
            ' The vertical axis is inverted, so Y = 0 yields Maximum and larger Y values lower the
            ' result; the setter clamps anything past the ends.
            Return m_Maximum - CursorPoint.Y / PixelsPerUnit
        End If
    End Function

#Region "RaiseEvents"
    Protected Overridable Sub OnScroll(ByVal sender As Object, ByVal e As EventArgs)
        ' Scroll is raised only from OnValueChanged, so it always follows a ValueChanged event.
        RaiseEvent Scroll(sender, e)
    End Sub

    Protected Overridable Sub OnValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' ValueChanged handlers run before the thumb rectangle is recomputed and before Scroll is
        ' raised.
        RaiseEvent ValueChanged(sender, e)
        LayoutTrackBar()
        OnScroll(sender, e)
        Invalidate()
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Arrow keys would otherwise be used for focus navigation and never reach OnKeyDown; KeyData
    ''' includes modifiers, so combinations such as Shift+Left fall through to the base check.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal KeyData As System.Windows.Forms.Keys) As Boolean
        Select Case KeyData
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(KeyData)
    End Function

End Class
