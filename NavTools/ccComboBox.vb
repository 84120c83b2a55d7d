' An owner-drawn, list-only combo box that paints each row itself. OnDrawItem measures the caption
' and places a text rectangle by TextAlignment. It fills rows with the regular or alternate color
' while the list is open, and highlights only the text of the selected item. IsInputError flags an
' enabled box with no selection, and Enter moves focus as Tab does.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<DesignerCategory("")>
Public Class ccComboBox
    Inherits ComboBox

#Region "Properties"

    Private m_TextAlignment As StringAlignment
    Private m_ItemRegularBackColor As Color
    Private m_ItemAlternateBackColor As Color

    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Reguläre Hintergrundfarbe")>
    <DefaultValue(GetType(Color), "Window")>
    Public Property ItemRegularBackColor() As Color
        Get
            Return m_ItemRegularBackColor
        End Get
        Set
            m_ItemRegularBackColor = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Alternierede Hintergrundfarbe")>
    <DefaultValue(GetType(Color), "Window")>
    Public Property ItemAlternateBackColor() As Color
        Get
            Return m_ItemAlternateBackColor
        End Get
        Set
            m_ItemAlternateBackColor = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Textausrichtung")>
    <DefaultValue(GetType(StringAlignment), "Near")>
    Public Property TextAlignment() As StringAlignment
        Get
            Return m_TextAlignment
        End Get
        Set
            m_TextAlignment = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' True only when the box is enabled and no item is selected; a disabled box never
            ' counts as an error.
            Return Me.Enabled And Me.SelectedIndex < 0
        End Get
    End Property

#End Region


#Region "Allgemein"

    ' Constructors for the various variation of this control.
    Public Sub New()
        MyBase.New()
        ' The list-only style allows no free text, so suggestions come only from the items;
        ' owner-draw fixed mode is what makes OnDrawItem get called.
        Me.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.IntegralHeight = False
        Me.DrawMode = DrawMode.OwnerDrawFixed
        ' Both item colors take the back color as it is at construction; changing BackColor later
        ' does not update them.
        Me.ItemAlternateBackColor = Me.BackColor
        Me.ItemRegularBackColor = Me.BackColor
        Me.m_TextAlignment = StringAlignment.Near
    End Sub

    Public Sub New(ByVal TextAlignment As StringAlignment)
        MyBase.New()
        Me.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.AutoCompleteSource = AutoCompleteSource.ListItems
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.IntegralHeight = False
        Me.DrawMode = DrawMode.OwnerDrawFixed
        Me.ItemAlternateBackColor = Me.BackColor
        Me.ItemRegularBackColor = Me.BackColor
        ' Same set-up as the parameterless constructor, except the alignment comes from the
        ' argument.
        Me.m_TextAlignment = TextAlignment
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' The base call raises DrawItem first, so anything its handlers paint may be covered by
        ' the drawing below.
        MyBase.OnDrawItem(e)

        Dim rh As RectangleF

        ' Index is -1 when there is no item to draw, such as an empty selection; then nothing is
        ' painted.
        If (Not e.Index < 0) Then
            ' The Graphics belongs to the caller, which keeps drawing with it, so it is not disposed.
            Dim g As Graphics = e.Graphics

                ' Get the caption from ListBox, but may get 
                ' any properties using Reflection.
                Dim strCaption As String = GetItemText(Items(e.Index))

                ' Get Sizes & draw bounds.
                Dim fSelected As Boolean = e.State.HasFlag(DrawItemState.Selected)
                ' The typographic format drops extra padding so the measured width fits the text;
                ' ellipsis trimming cuts text longer than the row.
                Using myStringFormat As New StringFormat(StringFormat.GenericTypographic)
                    myStringFormat.Alignment = Me.m_TextAlignment
                    myStringFormat.Trimming = StringTrimming.EllipsisCharacter

                    Dim TextWidth As Integer
                    Dim b As Rectangle

                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                    b = e.Bounds
                    TextWidth = CInt(Math.Ceiling(g.MeasureString(strCaption, Me.Font, b.Size, myStringFormat).Width))

                    Select Case Me.m_TextAlignment
                        Case System.Drawing.StringAlignment.Center
                            ' The spare width is halved with integer division: for width 100 and
                            ' text 40, X moves by 30.
                            b.X = b.X + (b.Size.Width - TextWidth) \ 2
                        Case System.Drawing.StringAlignment.Far
                            ' Right-aligns with a 3-pixel margin, clamped at the row's left edge for
                            ' text wider than the row. For width 100 and text 40, X moves by 57.
                            b.X = b.X + b.Size.Width - TextWidth - 3
                            If b.X < e.Bounds.X Then b.X = e.Bounds.X
                        Case Else
                            b.X = b.X + 3
                    End Select
                    ' The rectangle is narrowed to the text, so the selection highlight below
                    ' covers the text rather than the whole row.
                    b.Width = TextWidth
                    rh = b

                    If Me.Enabled Then

                        ' Draw Background for Control & Item 
                        If Me.DroppedDown Then
                            ' Even indices get the regular color and odd ones the alternate, so
                            ' row 0 is regular and row 1 alternate.
                            If e.Index Mod 2 = 0 Then
                                Using br As New SolidBrush(Me.m_ItemRegularBackColor)
                                    g.FillRectangle(br, e.Bounds)
                                End Using
                            Else
                                Using br As New SolidBrush(Me.m_ItemAlternateBackColor)
                                    g.FillRectangle(br, e.Bounds)
                                End Using
                            End If
                        Else
                            Using br As New SolidBrush(Me.BackColor)
                                g.FillRectangle(br, e.Bounds)
                            End Using
                        End If

                        ' Draw Item & its selected Color 
                        If fSelected Then
                            ' The highlight extends 2 pixels past each side of the text, then is
                            ' clamped at X 0 and at the row's width.
                            Dim rc As New RectangleF(rh.X - 2, rh.Y, rh.Width + 4, rh.Height)
                            If rc.X < 0 Then rc.X = 0
                            If rc.Width > e.Bounds.Width Then rc.Width = e.Bounds.Width
                            g.FillRectangle(SystemBrushes.Highlight, rc)
                            g.DrawString(strCaption, Me.Font, SystemBrushes.HighlightText, rh, myStringFormat)
                        Else
                            Using br As New SolidBrush(Me.ForeColor)
                                g.DrawString(strCaption, Me.Font, br, rh, myStringFormat)
                            End Using
                        End If
                    Else
                        ' Draw Background for Control & Item 
                        g.FillRectangle(SystemBrushes.Control, e.Bounds)
                        ' A disabled box draws every row in grey on the control color, with no
                        ' selection highlight.
                        g.DrawString(strCaption, Me.Font, SystemBrushes.GrayText, rh, myStringFormat)
                    End If
                End Using
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' SendKeys queues a Tab so focus moves to the next control; the base call still runs,
            ' so KeyDown handlers also see Enter.
            SendKeys.Send("{TAB}")
        End If
        MyBase.OnKeyDown(e)
    End Sub
#End Region

End Class
