' Supplies display-only Windows Forms controls: two labels that paint their own background, border
' and aligned text, a label that shortens long paths with an ellipsis, and a read-only RichTextBox
' that swallows focus and mouse messages and draws its own border. The two painted labels keep
' every setting in private fields and repaint when most of them change. They enable their context
' menu only on a single right click while text is shown and EnableCMS is set. The multi-run label
' collects TextElement objects, appending one per SelectedText assignment with the Selection*
' values current at that moment, so color, font and offset must be set before the text. Its paint
' pass first measures every run and stores the size on the element, then draws the runs left to
' right from those stored sizes.
Option Strict On
Option Explicit On
Option Infer On

Imports System.ComponentModel

''' <summary>
''' Anzeigefeld mit eigener Hintergrund- und Rahmenfarbe bei Textinhalt
''' </summary>
<DesignerCategory("")>
Public Class ccLabel
    Inherits Control

#Region "private Field"

    ''' <summary>
    ''' Hintergrundfarbe Textinhalt
    ''' </summary>
    Private m_BackColorText As Color = SystemColors.Info

    ''' <summary>
    ''' Rahmenfarbe Textinhalt
    ''' </summary>
    Private m_BorderColorText As Color = SystemColors.Highlight

    ''' <summary>
    ''' interner Rahmenstil
    ''' </summary>
    Private m_BorderStyle As BorderStyle = BorderStyle.Fixed3D

    ''' <summary>
    ''' interner Text
    ''' </summary>
    Private m_Text As String

    ''' <summary>
    ''' horizontale Textausrichtung
    ''' </summary>
    Private m_TextAlign As HorizontalAlignment = HorizontalAlignment.Right

    ''' <summary>
    ''' Kontextmenu
    ''' </summary>
    Private m_CMS As ContextMenuStrip

    ''' <summary>
    ''' interne Aktivierung/Deaktiviertung Kontextmenu
    ''' </summary>
    Private m_EnableCMS As Boolean

#End Region
#Region "public Fields"

#End Region

#Region "Const"

#End Region

#Region "Delegata"

#End Region

#Region "Events"

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initialisiert ein neues Objekt
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Double buffering lets OnPaint fill the whole area, draw the border and the text in one
        ' pass without visible flicker.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Margin = New Padding(3)
        MinimumSize = AppConstants.DefaultControlSize
        ' Padding insets the text only left and right; OnPaint subtracts it after the border
        ' insets, giving a 3 px gap beside the frame.
        Padding = New Padding(3, 0, 3, 0)
    End Sub
#End Region

#Region "Destructors"

#End Region

#Region "public Properties"
    ''' <summary>
    ''' setzt/liesst die Hintergrundfarbe Textinhalt
    ''' </summary>
    <Category("Darstellung"), Description("Hintergrundfarbe bei Textinhalt"), DefaultValue(GetType(Color), "Info"), Browsable(True)>
    Public Property BackColorText As Color
        Get
            Return m_BackColorText
        End Get
        Set(ByVal Value As Color)
            m_BackColorText = Value
            ' Refresh invalidates and repaints at once, so the new color shows immediately;
            ' OnPaint uses it only while the control is enabled and has text.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Rahmenfarbe Textinhalt
    ''' </summary>
    <Category("Darstellung"), Description("Rahmenfarbe bei Textinhalt"), DefaultValue(GetType(Color), "Highlight"), Browsable(True)>
    Public Property BorderColorText As Color
        Get
            Return m_BorderColorText
        End Get
        Set(ByVal Value As Color)
            m_BorderColorText = Value
            ' Like the background color, this is used only for an enabled control with text;
            ' otherwise ActiveBorder is drawn.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst den Rahmenstil
    ''' </summary>
    <Category("Darstellung"), Description("Rahmenstil"), DefaultValue(GetType(BorderStyle), "Fixed3D"), Browsable(True)>
    Public Property BorderStyle As BorderStyle
        Get
            Return m_BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            m_BorderStyle = Value
            ' None drops both border rectangles; Fixed3D adds the inner light line and shrinks the
            ' area left for text by one more pixel per side.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst den Text
    ''' </summary>
    Public Overrides Property Text As String
        Get
            ' In VB, assigning to the property name sets the getter's return value, so this
            ' returns the stored field.
            Text = m_Text
        End Get
        Set(ByVal Value As String)
            ' The base setter is not called here, so this setter raises no TextChanged event; only
            ' m_Text feeds painting and the mouse check.
            m_Text = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst horizontale Textausrichtung
    ''' </summary>
    <Category("Darstellung"), Description("horizontale Textausrichtung"), DefaultValue(GetType(HorizontalAlignment), "Right"), Browsable(True)>
    Public Property TextAlign As HorizontalAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            m_TextAlign = Value
            ' Used only by OnPaint, where Left keeps the text at the start of the area and Center
            ' or Right shift it by half or all of the spare width.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Kontextmenu
    ''' </summary>
    Public Overrides Property ContextMenuStrip As ContextMenuStrip
        Get
            Return m_CMS
        End Get
        Set(ByVal Value As ContextMenuStrip)
            MyBase.ContextMenuStrip = Value
            ' The base assignment hands the menu to Windows Forms for right clicks; the field copy
            ' lets OnHandleCreated reapply it and OnMouseDown switch its Enabled state.
            m_CMS = Value
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst die Aktivierung/Deaktivierung des Kontextmenus
    ''' </summary>
    <Category("Verhalten"), Description("Aktivierung/Deaktivierung des Kontextmenus"), Browsable(False)>
    Public Property EnableCMS As Boolean
        Get
            Return m_EnableCMS
        End Get
        Set(ByVal Value As Boolean)
            ' Only read by OnMouseDown, so a change causes no repaint and takes effect at the next
            ' mouse press.
            m_EnableCMS = Value
        End Set
    End Property

    ''' <summary>
    ''' deaktiviert Fokusfähigkeit
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property TabStop As Boolean
        Get
            ' The getter reports False whatever was stored, while the setter still passes the
            ' value to the base; being declared Overloads, it hides the base member only for
            ' callers typed as ccLabel.
            Return False ' tabstop deaktivieren
        End Get
        Set(value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property

#End Region

#Region "Public Functions + Sub"

#End Region

#Region "private Functions + Sub"

    ''' <summary>
    ''' zugewiesene Eigenschaften setzen
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Assigning through the property once the window exists pushes the stored menu to the base
        ' again, so a menu set earlier is reapplied to the live control.
        ContextMenuStrip = m_CMS
    End Sub

    ''' <summary>
    ''' aktiviert/deaktiviert das Kontextmenu beim Mausklick
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Contextmenu des Steuerelementes anzeigen, falls angeordnet
        If Not m_CMS Is Nothing Then
            ' Enabled is recomputed on every press of any button: a left click sets it False, a
            ' later single right click on non-empty text with EnableCMS True sets it True again,
            ' and a double right click (Clicks = 2) leaves it disabled. Deciding on the press sets
            ' the menu's state before it is shown.
            If m_EnableCMS AndAlso
                    Not String.IsNullOrEmpty(m_Text) AndAlso
                    e.Button = MouseButtons.Right AndAlso e.Clicks = 1 Then
                m_CMS.Enabled = True
            Else
                m_CMS.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Benutzerdefiniertes Zeichnen des Steuerelementes 
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' This copy of ClientRectangle is shrunk step by step: one pixel for the Fixed3D inner
        ' line, one for the text area, then Padding.
        Dim myClientRectangle As Rectangle = ClientRectangle
        Dim myBackColor As Color
        Dim myGrafik As Graphics = e.Graphics

        Try
            ' Hintergrund zeichnen und löschen
            If Enabled AndAlso Not String.IsNullOrEmpty(Text) Then
                ' Text here resolves to the override, i.e. m_Text; the highlight colors apply only
                ' to an enabled control with text, otherwise BackColor and ActiveBorder are used.
                myBackColor = m_BackColorText
            Else
                myBackColor = BackColor
            End If
            Using bhs As New SolidBrush(myBackColor)
                myGrafik.FillRectangle(bhs, myClientRectangle)
            End Using

            If m_BorderStyle <> BorderStyle.None Then
                ' Steuerelementrand ziehen
                If Enabled AndAlso Not String.IsNullOrEmpty(Text) Then
                    myBackColor = m_BorderColorText
                Else
                    myBackColor = SystemColors.ActiveBorder
                End If

                Using brs As New Pen(myBackColor) ' Farbe für den Rand
                    ' Width and Height are reduced by one because DrawRectangle with a one-pixel
                    ' pen covers Width + 1 pixels; a 100×20 area gives (0,0,99,19), whose right
                    ' and bottom lines fall on pixels 99 and 19, still inside the control.
                    myGrafik.DrawRectangle(brs, New Rectangle(myClientRectangle.Left,
                                           myClientRectangle.Top,
                                           myClientRectangle.Width - 1,
                                           myClientRectangle.Height - 1))
                End Using
                If m_BorderStyle = BorderStyle.Fixed3D Then
                    ' Shrinking by one on each side places the inner light line just inside the
                    ' outer frame, e.g. (0,0,100,20) becomes (1,1,98,18).
                    myClientRectangle.Inflate(-1, -1)
                    Using pnhl As New Pen(SystemColors.ControlLightLight) ' Farbe für den inneren Rand
                        myGrafik.DrawRectangle(pnhl, New Rectangle(myClientRectangle.Left,
                                               myClientRectangle.Top,
                                               myClientRectangle.Width - 1,
                                               myClientRectangle.Height - 1))
                    End Using
                End If
            End If

            ' With no text only background and border are drawn.
            If Not m_Text Is Nothing AndAlso Not String.IsNullOrEmpty(m_Text) Then
                ' This further one-pixel inset keeps the text off the frame lines and is applied
                ' even when BorderStyle is None.
                myClientRectangle.Inflate(-1, -1)
                myGrafik.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                ' Arbeitsbereich berechnen
                Dim trnClientRect As New Rectangle With {
                    .X = myClientRectangle.X + Padding.Left,
                    .Y = myClientRectangle.Y + Padding.Top,
                    .Width = myClientRectangle.Width - (Padding.Left + Padding.Right),
                    .Height = myClientRectangle.Height - (Padding.Top + Padding.Bottom)
                }
                ' Example with a 100×20 client area, Fixed3D and the default padding: after the
                ' two insets the area is (2,2,96,16), and removing Padding 3,0,3,0 gives
                ' (5,2,90,16).
                myClientRectangle = trnClientRect
                Dim mySize As SizeF
                Dim txtBreite As Single
                Dim myTextRect As RectangleF
                Dim myStringFormat As StringFormat
                Dim vers As Single

                ' Measured with the control's Font and the default format, while drawing below
                ' uses GenericTypographic; the text is then centered inside a rectangle of this
                ' measured width.
                mySize = myGrafik.MeasureString(m_Text, Font)
                txtBreite = mySize.Width
                ' Clamping keeps the text rectangle no wider than the area: a 130 px measurement
                ' in a 90 px area becomes 90, so vers is 0 and no alignment shift is applied.
                If txtBreite > myClientRectangle.Width Then
                    txtBreite = myClientRectangle.Width
                End If

                ' The rectangle starts at the area's left edge and is one pixel less tall than it;
                ' only its X is changed by the alignment step.
                myTextRect = New RectangleF With {
                    .X = myClientRectangle.X,
                    .Y = myClientRectangle.Y,
                    .Width = txtBreite,
                    .Height = myClientRectangle.Height - 1
                }

                ' Horizontal centering works inside a rectangle only as wide as the text, while
                ' vertical centering uses the area height, keeping the line in the middle.
                myStringFormat = New StringFormat(StringFormat.GenericTypographic) With {
                    .Alignment = StringAlignment.Center, ' horizontal
                    .Trimming = StringTrimming.None,
                    .LineAlignment = StringAlignment.Center ' vertikal
                }

                ' Spare width for alignment: with area width 90 starting at X 5 and text width 40,
                ' vers is 50, so Center moves X to 30, Right to 55 and Left keeps 5.
                vers = myClientRectangle.Width - myTextRect.Width
                Select Case m_TextAlign
                    ' Left needs no shift because the rectangle already starts at the area's left
                    ' edge.
                    Case HorizontalAlignment.Left
                    Case HorizontalAlignment.Center
                        If vers > 0 Then
                            myTextRect.X += CSng(vers / 2)
                        End If
                    Case HorizontalAlignment.Right
                        If vers > 0 Then
                            myTextRect.X += CSng(vers)
                        End If
                End Select

                ' Disabled text is drawn gray whatever ForeColor is, matching the plain background
                ' chosen above.
                If Enabled Then
                    myBackColor = ForeColor
                Else
                    myBackColor = SystemColors.GrayText
                End If
                Using bhs As New SolidBrush(myBackColor)
                    myGrafik.DrawString(m_Text, Font, bhs, myTextRect, myStringFormat)
                End Using
            End If
            ' Flush sends pending GDI+ drawing commands before the handler returns.
            myGrafik.Flush()
        Finally
            ' The Graphics belongs to the paint event and is released by the framework.
        End Try
    End Sub

#End Region

End Class

''' <summary>
''' Anzeigefeld mit mehreren unterschiedlich formatierten Textteilen
''' </summary>
<DesignerCategory("")>
Public Class ccLabelFormat
    Inherits Control

#Region "private Field"

    ''' <summary>
    ''' Hintergrundfarbe Textinhalt
    ''' </summary>
    Private m_BackColorText As Color = SystemColors.Info

    ''' <summary>
    ''' Rahmenfarbe Textinhalt
    ''' </summary>
    Private m_BorderColorText As Color = SystemColors.Highlight

    ''' <summary>
    ''' interner Rahmenstil
    ''' </summary>
    Private m_BorderStyle As BorderStyle = BorderStyle.Fixed3D

    ''' <summary>
    ''' horizontale Textausrichtung
    ''' </summary>
    Private m_TextAlign As HorizontalAlignment = HorizontalAlignment.Center

    ''' <summary>
    ''' interner aktueller Textteil
    ''' </summary>
    Private m_SelectedText As String

    ''' <summary>
    ''' interner vertikaler Versatz des Textes
    ''' </summary>
    Private m_SelectionCharOffset As Integer

    ''' <summary>
    ''' interne Vordergrundfarbe des aktuellen Textelements
    ''' </summary>
    Private m_SelectionColor As Color

    ''' <summary>
    ''' Schriftart des aktuellen Textelements
    ''' </summary>
    Private m_SelectionFont As Font

    ''' <summary>
    ''' Kontextmenu
    ''' </summary>
    Private m_CMS As ContextMenuStrip

    ''' <summary>
    ''' interne Aktivierung/Deaktiviertung Kontextmenu
    ''' </summary>
    Private m_EnableCMS As Boolean

    ''' <summary>
    ''' liste der Textteile
    ''' </summary>
    Private ReadOnly m_TextElements As New Generic.List(Of TextElement)

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initialisiert ein neues Objekt
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' The selection style starts from the control's current ForeColor and Font, so runs added
        ' before any Selection* change look like plain text.
        m_SelectionColor = ForeColor
        ' A new Font object is built from the control's font and style instead of keeping the Font
        ' property's object.
        m_SelectionFont = New Font(Font, Font.Style)
        Margin = New Padding(3)
        ' As with the single label, Padding is subtracted from the text area in OnPaint, giving a
        ' 3 px gap at left and right.
        Padding = New Padding(3, 0, 3, 0)
    End Sub
#End Region

#Region "Destructors"

#End Region

#Region "public Properties + Function(s)"

    ''' <summary>
    ''' setzt/liesst die Hintergrundfarbe Textinhalt
    ''' </summary>
    <Category("Darstellung"), Description("Hintergrundfarbe bei Textinhalt"), DefaultValue(GetType(Color), "Info"), Browsable(True)>
    Public Property BackColorText As Color
        Get
            Return m_BackColorText
        End Get

        Set(ByVal Value As Color)
            m_BackColorText = Value
            ' Refresh repaints at once; the color is used only while the control is enabled and
            ' has text.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Rahmenfarbe Textinhalt
    ''' </summary>
    <Category("Darstellung"), Description("Rahmenfarbe bei Textinhalt"), DefaultValue(GetType(Color), "Highlight"), Browsable(True)>
    Public Property BorderColorText As Color
        Get
            Return m_BorderColorText
        End Get
        Set(ByVal Value As Color)
            m_BorderColorText = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst den Rahmenstil
    ''' </summary>
    <Category("Darstellung"), Description("Rahmenstil"), DefaultValue(GetType(BorderStyle), "Fixed3D"), Browsable(True)>
    Public Property BorderStyle As BorderStyle
        Get
            Return m_BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            m_BorderStyle = Value
            ' None skips both frame lines; Fixed3D also draws the inner light line.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst horizontale Textausrichtung
    ''' </summary>
    <Category("Darstellung"), Description("horizontale Textausrichtung"), DefaultValue(GetType(HorizontalAlignment), "Center"), Browsable(True)>
    Public Property TextAlign As HorizontalAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            m_TextAlign = Value
            ' Read by OnPaint when it shifts the block of all runs; runs are never aligned one by
            ' one.
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' setzt den aktuellen Text
    ''' </summary>
    <Category("Darstellung"), Description("aktuelles Textelement"), Browsable(False)>
    Public Property SelectedText As String
        Get
            Return m_SelectedText
        End Get
        Set(ByVal Value As String)
            ' Null or empty assignments are ignored: nothing is appended, no repaint happens and
            ' the getter keeps its previous value.
            If Not Value Is Nothing AndAlso Not String.IsNullOrEmpty(Value) Then
                m_SelectedText = Value
                ' Each non-empty assignment appends one run in the current Selection* style, so to
                ' draw x² set SelectedText to x, then SelectionCharOffset to a positive value and
                ' SelectedText to 2. Assigning the same string twice appends it twice, and the
                ' getter returns only the last raw string.
                m_TextElements.Add(New TextElement(m_SelectedText, m_SelectionFont, m_SelectionColor, m_SelectionCharOffset))
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst die Textfarbe des aktuellen Textelements
    ''' </summary>
    <Category("Darstellung"), Description("Textfarbe"), Browsable(False)>
    Public Property SelectionColor As Color
        Get
            Return m_SelectionColor
        End Get
        Set(ByVal Value As Color)
            ' Affects only runs appended afterwards; existing runs keep their color and nothing is
            ' repainted.
            m_SelectionColor = Value
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst Schriftart des aktuellen Textes
    ''' </summary>
    <Category("Darstellung"), Description("Schriftart des Textes"), Browsable(False)>
    Public Property SelectionFont As Font
        Get
            Return m_SelectionFont
        End Get
        Set(ByVal Value As Font)
            ' Affects only later runs, since each TextElement keeps the font reference it received
            ' when created.
            m_SelectionFont = Value
        End Set
    End Property

    ''' <summary>
    ''' setzt/liesst die vertikale Verschiebung des aktuellen Textes
    ''' </summary>
    <Category("Darstellung"), Description("Vertikale Verschiebung des Textes"), Browsable(False)>
    Public Property SelectionCharOffset As Integer
        Get
            Return m_SelectionCharOffset
        End Get
        Set(ByVal Value As Integer)
            ' The accepted range is -200 to 200 inclusive: 200 is stored, while 201 or -201 throws
            ' ArgumentException and leaves the old value.
            If Math.Abs(Value) > 200 Then
                Throw New ArgumentException("unzulässiger Wert", "SelectionCharOffset")
            End If
            m_SelectionCharOffset = Value
        End Set
    End Property

    ''' <summary>
    ''' Text als Zeichenkette
    ''' </summary>
    Public Overrides Property Text As String
        Get
            ' Once the window exists and runs are present, the text is the concatenation of all
            ' runs; before that, or with no runs, the base Text is returned, which OnHandleCreated
            ' empties after moving it into a run.
            If IsHandleCreated AndAlso Not m_TextElements.Count = 0 Then
                Return TextElementsToString()
            Else
                Return MyBase.Text
            End If
        End Get
        Set(ByVal Value As String)
            ' After handle creation an assignment replaces all runs with a single run in the
            ' current Selection* style; before it, the value is parked in the base Text for
            ' OnHandleCreated to convert.
            If IsHandleCreated Then
                m_TextElements.Clear()
                ' TextElement turns control characters into spaces, so reading Text back can
                ' differ, e.g. a tab comes back as a space.
                m_TextElements.Add(New TextElement(Value, m_SelectionFont, m_SelectionColor, m_SelectionCharOffset))
                Refresh()
            Else
                ' OnPaint draws only runs, so this stored text appears only after OnHandleCreated
                ' has turned it into a run.
                MyBase.Text = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kontextmenu
    ''' </summary>
    Public Overrides Property ContextMenuStrip As ContextMenuStrip
        Get
            Return m_CMS
        End Get
        Set(ByVal Value As ContextMenuStrip)
            MyBase.ContextMenuStrip = Value
            ' The base gets the menu for right clicks; the field copy is what OnHandleCreated
            ' reapplies and OnMouseDown enables or disables.
            m_CMS = Value
        End Set
    End Property

    ''' <summary>
    ''' Aktivierung/Deaktivierung des Kontextmenus
    ''' </summary>
    <Category("Verhalten"), Description("Aktivierung/Deaktivierung des Kontextmenus"), Browsable(False)>
    Public Property EnableCMS As Boolean
        Get
            Return m_EnableCMS
        End Get
        Set(ByVal Value As Boolean)
            ' Read only on the next mouse press; Clear also resets it to False.
            m_EnableCMS = Value
        End Set
    End Property

    ''' <summary>
    ''' deaktiviert Fokusfähigkeit
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property TabStop As Boolean
        Get
            ' Reports False whatever was stored; the setter still forwards the value to the base.
            Return False ' tabstop deaktivieren
        End Get
        Set(value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property

#End Region

#Region "private Functions + Sub"

    ''' <summary>
    ''' zugewiesene Eigenschaften setzen
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Reassigning through the property pushes the stored menu to the base again once the
        ' window exists.
        ContextMenuStrip = m_CMS
        ' Converts only when no runs exist yet; if SelectedText appended runs before the handle
        ' existed, the base Text stays and the getter ignores it while runs are present.
        If m_TextElements.Count = 0 AndAlso Not String.IsNullOrEmpty(MyBase.Text) Then
            m_TextElements.Add(New TextElement(MyBase.Text, m_SelectionFont, m_SelectionColor, m_SelectionCharOffset))
            ' Emptying the base Text means that after Clear empties the runs, the getter returns
            ' an empty string rather than the earlier text.
            MyBase.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' aktiviert/deaktiviert das Kontextmenu beim Mausklick
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Contextmenu des Steuerelementes anzeigen
        If Not m_CMS Is Nothing Then
            ' Text is the concatenation of all runs here, so any non-empty run counts; the same
            ' single-right-click rule decides Enabled on every press.
            If m_EnableCMS AndAlso
                    Not String.IsNullOrEmpty(Text) AndAlso
                    e.Button = MouseButtons.Right AndAlso e.Clicks = 1 Then
                m_CMS.Enabled = True
            Else
                m_CMS.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Benutzerdefiniertes Zeichnen des Steuerelementes 
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim myClientRectangle As Rectangle = ClientRectangle
        Dim myBackColor As Color

        ' The Graphics is held in an anonymous-type instance that the measuring lambda below
        ' captures.
        Dim myGrafic As New With {
            .Grf = e.Graphics
        }

        Try
            ' Hintergrund zeichnen und löschen
            If Enabled AndAlso Not String.IsNullOrEmpty(Text) Then
                ' Text is the joined run text, so one non-empty run is enough for the highlight
                ' colors.
                myBackColor = m_BackColorText
            Else
                myBackColor = BackColor
            End If
            Using bhs As New SolidBrush(myBackColor)
                myGrafic.Grf.FillRectangle(bhs, myClientRectangle)
            End Using

            If m_BorderStyle <> BorderStyle.None Then
                ' Steuerelementrand ziehen
                If Enabled AndAlso Not String.IsNullOrEmpty(Text) Then
                    myBackColor = m_BorderColorText
                Else
                    myBackColor = SystemColors.ActiveBorder
                End If

                Using brs As New Pen(myBackColor) ' Farbe für den Rand
                    myGrafic.Grf.DrawRectangle(brs, New Rectangle(myClientRectangle.Left,
                                           myClientRectangle.Top,
                                           myClientRectangle.Width - 1,
                                           myClientRectangle.Height - 1))
                End Using
                If m_BorderStyle = BorderStyle.Fixed3D Then
                    myClientRectangle.Inflate(-1, -1)
                    Using pnhl As New Pen(SystemColors.ControlLightLight) ' Farbe für den inneren Rand
                        myGrafic.Grf.DrawRectangle(pnhl, New Rectangle(myClientRectangle.Left,
                                               myClientRectangle.Top,
                                               myClientRectangle.Width - 1,
                                               myClientRectangle.Height - 1))
                    End Using
                End If
            End If
            ' The one-pixel text inset is taken before measuring, whatever the border style.
            myClientRectangle.Inflate(-1, -1)
            myGrafic.Grf.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            ' Strings aller Textelemente messen
            Dim totalString As Single = 0
            ' Every run is measured with its own font and the size is stored on the element,
            ' because the drawing loop reads TextSizeF to size each run's rectangle and advance X;
            ' totalString sums the widths, e.g. runs of 30 and 12 px give 42.
            m_TextElements.ForEach(Sub(item)
                                       item.TextSizeF = myGrafic.Grf.MeasureString(item.Text, item.Font)
                                       totalString += item.TextSizeF.Width
                                   End Sub)
            ' Textbreite auf verfügbaren Platz begrenzen
            If totalString > myClientRectangle.Width Then totalString = myClientRectangle.Width

            ' Arbeitsbereich berechnen
            Dim trnClientRect As New Rectangle With {
                .X = myClientRectangle.X + Padding.Left,
                .Y = myClientRectangle.Y + Padding.Top,
                .Width = myClientRectangle.Width - (Padding.Left + Padding.Right),
                .Height = myClientRectangle.Height - (Padding.Top + Padding.Bottom)
            }
            ' The summed width was clamped against the area before Padding was removed, so it can
            ' exceed this narrower area by up to the padding sum; verschiebung then comes out
            ' negative and no alignment shift is applied.
            myClientRectangle = trnClientRect

            ' Spans the summed run width from the left of the text area; only its X is moved by
            ' the alignment and then advanced per run.
            Dim mytextRect As New RectangleF With {
                .X = myClientRectangle.X,
                .Y = myClientRectangle.Y,
                .Width = totalString,
                .Height = myClientRectangle.Height
            }
            ' Each run is centered horizontally in a rectangle of its own measured width and
            ' vertically in the rectangle height.
            Dim myStringFormat As New StringFormat(StringFormat.GenericTypographic) With {
                .Alignment = StringAlignment.Center, ' horizontal
                .Trimming = StringTrimming.None,
                .LineAlignment = StringAlignment.Center ' vertikal
            }
            ' Example: a text area 90 wide with runs totaling 42 leaves 48 spare, so Center adds
            ' 24 to X, Right adds 48 and Left nothing.
            Dim verschiebung As Single = myClientRectangle.Width - mytextRect.Width
            ' horizontale Verschiebung
            Select Case TextAlign
                Case HorizontalAlignment.Left
                    ' nichts zu tun
                Case HorizontalAlignment.Center
                    If verschiebung > 0 Then
                        mytextRect.X += CSng(verschiebung / 2)
                    End If
                Case HorizontalAlignment.Right
                    If verschiebung > 0 Then
                        mytextRect.X += CSng(verschiebung)
                    End If
            End Select

            ' Runs are drawn in insertion order, left to right, each starting where the previous
            ' measured width ended.
            For Each txtElement In m_TextElements
                ' Textelement mit Vertikalverschiebung zeichnen
                ' aktuelles Rechteck zum Zeichnen initialisieren
                Dim myDrawRect As New RectangleF With {.X = mytextRect.X,
                                .Y = mytextRect.Y,
                                .Width = txtElement.TextSizeF.Width,
                                .Height = mytextRect.Height
                                }

                If Not txtElement.CharOffset = 0 Then
                    ' A non-zero CharOffset shrinks the rectangle from the bottom by twice the
                    ' offset while its top stays, so vertical centering moves the run by the
                    ' offset: height 16 with offset 3 gives 10, moving the center from 8 to 5, 3
                    ' px up; offset -3 gives 22, moving it 3 px down. A result of 0 or less, e.g.
                    ' offset 8 on height 16, leaves the run unshifted.
                    Dim Height As Single = myDrawRect.Height - (2 * txtElement.CharOffset)
                    If Height > 0 Then
                        myDrawRect.Height = Height
                    End If
                End If

                ' When disabled every run draws in GrayText, so run colors are not shown.
                If Enabled Then
                    myBackColor = txtElement.Color
                Else
                    myBackColor = SystemColors.GrayText
                End If
                Using bhs As New SolidBrush(myBackColor)
                    myGrafic.Grf.DrawString(txtElement.Text,
                                            txtElement.Font,
                                            bhs,
                                            myDrawRect,
                                            myStringFormat)
                End Using
                ' X advances by each run's measured width: runs of 30 and 12 starting at 29 put
                ' the second at 59.
                mytextRect.X += CSng(txtElement.TextSizeF.Width)
            Next txtElement
            ' Pending GDI+ commands are sent before the handler returns.
            myGrafic.Grf.Flush()
        Finally
            ' The Graphics belongs to the paint event and is released by the framework.
        End Try
    End Sub

    ''' <summary>
    ''' Liefert einen zusammengesetzten String zurück
    ''' </summary>
    Private Function TextElementsToString() As String
        ' Run texts are joined in list order with no separator; a run created with Nothing text
        ' adds nothing.
        Dim StrList As New System.Text.StringBuilder
        m_TextElements.ForEach(Sub(item) StrList.Append(item.Text))
        Return StrList.ToString
    End Function

    ''' <summary>
    ''' löscht alle Textinhalte und setzt Ausgangswerte des enthaltenen Steuerlementes zurück
    ''' </summary>
    Public Sub Clear()
        ' Empties the runs and resets the Selection* style to the control's current ForeColor and
        ' Font with offset 0; EnableCMS is turned off, so no context menu opens until it is set
        ' again.
        m_TextElements.Clear()
        m_SelectionCharOffset = 0
        m_SelectionColor = ForeColor
        ' Unlike the constructor, this stores the Font property's object instead of building a new
        ' Font.
        m_SelectionFont = Font
        m_EnableCMS = False
        ' Invalidate queues a repaint rather than painting at once as Refresh does in the setters.
        Invalidate()
    End Sub
#End Region

End Class

''' <summary>
''' Eigenschaften des Textelements
''' </summary>
Public Class TextElement
    ''' <summary>
    ''' Text with control characters already replaced, or Nothing when the constructor received
    ''' Nothing.
    ''' </summary>
    Private m_Text As String
    Private m_Color As Color
    Private m_Font As Font
    Private m_CharOffset As Integer
    ''' <summary>
    ''' Written by the owner's paint pass and read by its draw loop; it stays 0×0 until the first
    ''' paint.
    ''' </summary>
    Private m_TextSizeF As New SizeF

    Public Sub New(ByVal Text As String, ByVal Font As Font, ByVal Color As Color, ByVal CharOffset As Integer)
        ' Only the text is cleaned; font, color and offset are stored as given.
        If Not Text Is Nothing Then
            ' Zeichenfolge von Steuerzeichen bereinigen
            Dim intArray() As Char = Text.ToArray
            For i As Integer = 0 To intArray.Length - 1
                ' Each control character becomes exactly one space, so the length is unchanged: a,
                ' CR, LF, b becomes "a  b", keeping a run on one line.
                If Char.IsControl(intArray(i)) Then
                    intArray(i) = " "c ' Steuerzeichen durch Leerzeichen ersetzen
                End If
            Next
            m_Text = New String(intArray)
        End If
        m_Color = Color
        m_Font = Font
        m_CharOffset = CharOffset
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return m_Text
        End Get
    End Property

    Public ReadOnly Property Color As Color
        Get
            Return m_Color
        End Get
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return m_Font
        End Get
    End Property

    Public ReadOnly Property CharOffset As Integer
        Get
            Return m_CharOffset
        End Get
    End Property

    ''' <summary>
    ''' The only writable member; each paint overwrites it with a measurement from that paint's
    ''' Graphics.
    ''' </summary>
    Public Property TextSizeF As SizeF
        Get
            Return m_TextSizeF
        End Get
        Set(ByVal value As SizeF)
            m_TextSizeF = value
        End Set
    End Property
End Class

''' <summary>
''' Label, das lange Pfade mit Auslassungszeichen kürzt
''' </summary>
<DesignerCategory("")>
Public Class ccLabelPath
    Inherits Label

#Region "Constructors"
    ''' <summary>
    ''' Initialisiert ein neues Objekt
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "public Properties"
    ''' <summary>
    ''' liesst die Voreinstellung
    ''' </summary>
    <Browsable(False)>
    Public Overloads Overrides Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' Any assignment, True or False, stores False, so the label keeps its set size and
            ' long paths are shortened rather than widening the control.
            MyBase.AutoSize = False
        End Set
    End Property

#End Region

#Region "private Functions"
    ''' <summary>
    ''' zeichnet den Text wie gewünscht
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' PathEllipsis replaces characters in the middle of an overlong string with an ellipsis so
        ' its start and last path segment stay visible; Left and VerticalCenter place it at the
        ' left edge, vertically centered.
        Dim flags = TextFormatFlags.Left Or
                    TextFormatFlags.VerticalCenter Or
                    TextFormatFlags.PathEllipsis

        ' The base OnPaint is not called, so this drawing replaces the Label's own text rendering;
        ' the background still comes from the separate background paint.
        If Enabled Then
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, flags)
        Else
            ' Disabled text is gray regardless of ForeColor.
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, SystemColors.GrayText, flags)
        End If
    End Sub

#End Region
End Class

''' <summary>
''' schreibgeschützte RichTextBox mit Rahmen als Anzeigefeld
''' </summary>
<DesignerCategory("")>
Public Class ccLabelRtxt
    Inherits RichTextBox

#Region "private Fields"
    ''' <summary>
    ''' interner Rahmenfarbe
    ''' </summary>
    Private m_BorderColor As Color
    ''' <summary>
    ''' interner Rahmenbreite
    ''' </summary>
    Private m_BorderWidth As Integer
    ''' <summary>
    ''' interner Schriftfarbe
    ''' </summary>
    Private m_OldForeColor As Color

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initialisiert ein neues Objekt
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The built-in border is switched off because WndProc draws its own frame after each
        ' paint.
        BorderStyle = BorderStyle.None
        Cursor = Cursors.Default
        ' Read-only content, protected selection, no scrollbars and no tab stop make the box a
        ' display field.
        [ReadOnly] = True
        ScrollBars = RichTextBoxScrollBars.None
        SelectionProtected = True
        TabStop = False

        ' Defaults to a one-pixel WindowFrame frame; both values are read only when WndProc
        ' handles the paint message.
        m_BorderWidth = 1
        m_BorderColor = SystemColors.WindowFrame
    End Sub
#End Region

#Region "public Properties"

    ''' <summary>
    ''' liesst die Voreinstellung
    ''' </summary>
    <Browsable(False)>
    Public Overloads Overrides Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' Any assignment stores False, so the box keeps its set size.
            MyBase.AutoSize = False
        End Set
    End Property

    ''' <summary>
    ''' schreibgeschützte Eigenschaft verstecken
    ''' </summary>
    <Browsable(False)>
    Public Shadows Property BorderStyle As BorderStyle
        Get
            ' Reports None in both directions and ignores the value passed in, leaving the custom
            ' frame as the only border.
            Return BorderStyle.None
        End Get
        Set(value As BorderStyle)
            MyBase.BorderStyle = BorderStyle.None
        End Set
    End Property

    ''' <summary>
    ''' liesst/setzt den Rahmenfarbe
    ''' </summary>
    <Browsable(True), Category("Darstellung"), Description("Rahmenfarbe"), DefaultValue(GetType(Color), "WindowFrame")>
    Public Property BorderColor As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal Value As Color)
            m_BorderColor = Value
            ' Invalidate leads to a paint message, after which WndProc redraws the frame in the
            ' new color; Color.Empty suppresses the frame entirely.
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' liesst/setzt den Rahmenbreite
    ''' </summary>
    <Browsable(True), Category("Darstellung"), Description("Rahmenbreite"), DefaultValue(1)>
    Public Property BorderWidth As Integer
        Get
            Return m_BorderWidth
        End Get
        Set(value As Integer)
            ' Zero or negative widths are stored as 0, e.g. -2 becomes 0; larger values are kept
            ' as given.
            If value > 0 Then
                m_BorderWidth = value
            Else
                m_BorderWidth = 0
            End If
            Invalidate() ' neu zeichnen
        End Set
    End Property

    ''' <summary>
    ''' ob es Eingabefehler gibt
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' Always False; nothing in this class checks input.
            Return False
        End Get
    End Property

#End Region

#Region "private Functions"

    ''' <summary>
    ''' sperrt/entsperrt das Steuerelement
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)

        ' visuellen Hinweis auf Eingabesperre durch Farbänderung erzeugen
        If Enabled Then
            ' Colors in a RichTextBox belong to characters, so the whole text is selected and
            ' recolored; enabling restores the color saved by the disable branch.
            SelectAll()
            Me.SelectionColor = m_OldForeColor
            ' Removing the temporary selection leaves no highlight behind.
            DeselectAll()
        Else
            ' Only ForeColor is saved, so text with several colors comes back entirely in
            ' ForeColor after re-enabling.
            m_OldForeColor = ForeColor
            SelectAll()
            Me.SelectionColor = SystemColors.GrayText
            DeselectAll()
        End If

    End Sub

    ''' <summary>
    ''' zeichnet den Rahmen wie gewünscht
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Overrides Sub WndProc(ByRef m As Windows.Forms.Message)
        ' In the designer every message passes through unchanged, so the control can still be
        ' selected there.
        If Not DesignMode Then
            Select Case m.Msg
                Case &H7, &HA, &H84, &H200, &H20A ' blockiert Fokus und Maus
                    ' Returning without calling the base keeps these messages from the
                    ' RichTextBox, so it takes neither focus nor these mouse actions.
                    Return
                Case &H20 ' WM_SETCURSOR
                    Cursor.Current = Cursors.Default ' Standardcursor setzen
                    m.Result = CType(1, IntPtr) ' WM_SETCURSOR verarbeiten bedeutet auch TRUE zurückgeben
                    Return
            End Select
        End If
        ' All other messages, including paint, go to the base first, so the frame is drawn over
        ' the finished content.
        MyBase.WndProc(m)
        If m.Msg = &HF Then ' WM_Paint
            ' Color.Empty means no frame, leaving only the base paint.
            If Not m_BorderColor = Color.Empty Then
                Dim myGraphics As Graphics
                ' CreateGraphics gives a client-area surface outside a paint event, which is why
                ' it is disposed in the Finally block.
                myGraphics = CreateGraphics()
                Try
                    If Enabled Then
                        ' DrawBorder paints all four sides inside ClientRectangle, each
                        ' BorderWidth pixels wide, so a width of 3 covers the outer 3 pixels of
                        ' the text area.
                        ControlPaint.DrawBorder(myGraphics,
                                                ClientRectangle,
                                                m_BorderColor, m_BorderWidth, ButtonBorderStyle.Solid,
                                                m_BorderColor, m_BorderWidth, ButtonBorderStyle.Solid,
                                                m_BorderColor, m_BorderWidth, ButtonBorderStyle.Solid,
                                                m_BorderColor, m_BorderWidth, ButtonBorderStyle.Solid)
                    Else
                        ' When disabled the frame is gray, matching the gray text set in
                        ' OnEnabledChanged.
                        ControlPaint.DrawBorder(myGraphics,
                                                ClientRectangle,
                                                SystemColors.GrayText, m_BorderWidth, ButtonBorderStyle.Solid,
                                                SystemColors.GrayText, m_BorderWidth, ButtonBorderStyle.Solid,
                                                SystemColors.GrayText, m_BorderWidth, ButtonBorderStyle.Solid,
                                                SystemColors.GrayText, m_BorderWidth, ButtonBorderStyle.Solid)
                    End If
                Finally
                    If Not myGraphics Is Nothing Then myGraphics.Dispose()
                End Try
            End If
        End If
    End Sub
#End Region
End Class
