' A single-line TextBox for entering a decimal number in a fixed mask made of a sign slot,
' pre-decimal digits, a separator and post-decimal digits, optionally followed by a unit text.
' PreProcessMessage intercepts keystrokes and turns them into edits of a nullable value.
' ProcessKeyDown, ClearSelection and ClearBackspace rewrite the mask, parse it with TextToDouble
' and, when the result lies within MinValue and MaxValue, store it and redraw. CreateText builds
' the display from the stored value, and SetText overlays prompt characters wherever the
' m_PromptCharIndex flags mark a position as still unfilled. SetMaskParams must run whenever the
' sign, the digit counts or the alignment change, since every index and the flag array depend on
' it.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Zweck: TextBox zur Eingabe von Gleitkommazahlen.
''' </summary>
<DesignerCategory("")>
Public Class ccNumBox
    Inherits TextBox

    ''' <summary>
    ''' Raised after each change to the stored value, including when CreateText drops a value too
    ''' wide to show; the Number setter raises it even when the value stays the same.
    ''' </summary>
    Public Event NumberChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Windows key-down and key-up message IDs, compared against Message.Msg in PreProcessMessage.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101


    ''' <summary>
    ''' Maps both the top-row digit keys and the numeric keypad keys to the same digit character;
    ''' PreProcessMessage uses it to recognise a digit key, and ProcessKeyDown uses it to get the
    ''' character to insert.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {
        {Keys.D0, "0"c}, {Keys.D1, "1"c}, {Keys.D2, "2"c}, {Keys.D3, "3"c}, {Keys.D4, "4"c}, {Keys.D5, "5"c}, {Keys.D6, "6"c}, {Keys.D7, "7"c}, {Keys.D8, "8"c}, {Keys.D9, "9"c},
        {Keys.NumPad0, "0"c}, {Keys.NumPad1, "1"c}, {Keys.NumPad2, "2"c}, {Keys.NumPad3, "3"c}, {Keys.NumPad4, "4"c}, {Keys.NumPad5, "5"c}, {Keys.NumPad6, "6"c}, {Keys.NumPad7, "7"c}, {Keys.NumPad8, "8"c}, {Keys.NumPad9, "9"c}
    }

    ''' <summary>
    ''' Sign keys from the main keyboard and the keypad; the OemMinus entry is also looked up
    ''' directly as the minus character when testing for a negative zero.
    ''' </summary>
    Private ReadOnly m_SignDic As New Dictionary(Of Keys, Char) From {
        {Keys.Oemplus, "+"c}, {Keys.Add, "+"c}, {Keys.OemMinus, "-"c}, {Keys.Subtract, "-"c}
    }

    ''' <summary>
    ''' Becomes False only when PostDecimalDigits is set to zero or less; the mask then has no
    ''' separator position.
    ''' </summary>
    Private m_HasSeparator As Boolean = True
    ''' <summary>
    ''' Mask layout set by SetMaskParams: the start of the mask in Text, its length including the
    ''' separator, the separator's index in Text, and 1 or 0 for the sign slot.
    ''' </summary>
    Private m_MaskStartIndex, m_MaskLength, m_SeparatorIndex, m_SignLength As Integer
    ''' <summary>
    ''' One step of the last decimal place and the largest absolute value the pre-decimal digits can
    ''' show; both are set by SetMaskParams and used by OneStep.
    ''' </summary>
    Private m_SmallValue, m_MaxAbsoluteValue As Double

    ''' <summary>
    ''' One flag per mask position, with index 0 being the sign slot. True means the position is
    ''' still unfilled, so SetText shows the prompt character there instead of the character
    ''' CreateText produced. SetMaskParams resizes the array and clears every flag.
    ''' </summary>
    Private m_PromptCharIndex() As Boolean

    ''' <summary>
    ''' Bit pattern of -0.0. It is kept because -0.0 = 0.0 is true, and only the bits tell the two
    ''' apart.
    ''' </summary>
    Private Shared NegativeZeroBits As Long = BitConverter.DoubleToInt64Bits(-0.0)

    Private m_HasSign As Boolean = True
    Private m_MinValue As Double = -99.99
    Private m_MaxValue As Double = 99.99
    ''' <summary>
    ''' Nothing means there is no valid entry; CreateText then shows blanks, and IsInputError is
    ''' true while the control is enabled.
    ''' </summary>
    Private m_Number As Double? = Nothing
    Private m_PreDecimalDigits As Integer = 2
    Private m_PostDecimalDigits As Integer = 2
    Private m_HasSpace As Boolean = True
    Private m_ShowLeadingZeros As Boolean
    Private m_PromptChar As Char = "_"c
    Private m_UnitText As String = String.Empty
    ''' <summary>
    ''' Set while handling WM_KEYDOWN and read on the following WM_KEYUP to decide whether the
    ''' key-up message is passed on.
    ''' </summary>
    Private m_IsValidKey As Boolean

    ''' <summary>
    ''' Created once here and bound to this control by ErrorMessage; OnValidated clears its message.
    ''' </summary>
    Private ReadOnly m_ErrProv As ErrorProvider
    Private m_ErrProvAlignLeft As Boolean

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Konstruktor der Klasse.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' An empty ContextMenuStrip keeps the default edit menu from appearing; PreProcessMessage
        ' checks its type to route Ctrl+C and Ctrl+V.
        ContextMenuStrip = New ContextMenuStrip
        ContextMenu = Nothing

        Multiline = False
        ' Turns off the TextBox's built-in shortcuts such as Ctrl+V; PreProcessMessage handles the
        ' clipboard keys itself.
        ShortcutsEnabled = False

        ' Must run before any text is built, because it sizes m_PromptCharIndex and sets the mask
        ' indices that every other method uses.
        SetMaskParams()
        m_ErrProv = New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Zahl.
    ''' </summary>
    <Browsable(False)>
    <Category("Daten")>
    Public Property Number As Double?
        Get
            Return m_Number
        End Get
        Set(ByVal value As Double?)
            ' Nur Werte zwischen Min- und MaxValue übernehmen
            m_Number = Nothing
            ' Null or out-of-range values leave the control empty instead of being clamped;
            ' in-range values are rounded to PostDecimalDigits places.
            If value.HasValue AndAlso
                    value.Value >= m_MinValue AndAlso
                    value.Value <= m_MaxValue Then
                m_Number = MathUtils.RoundApprox(value.Value, m_PostDecimalDigits, MidpointRounding.AwayFromZero)
            End If
            ' Full redraw without prompt characters; if the control is focused, the whole mask is
            ' then selected.
            SetText(-1, False)
            RaiseEvent NumberChanged(Me, New EventArgs())
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Zeichen zur Eingabe- aufforderung.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Zeichen zur Eingabeaufforderung")>
    <DefaultValue("_")>
    Public Property PromptChar As Char
        Get
            Return m_PromptChar
        End Get
        Set(ByVal value As Char)
            ' The new character is taken only if MaskedTextProvider accepts it as a password
            ' character and it differs from PasswordChar and the decimal separator; otherwise the
            ' old one stays. The current text isn't redrawn.
            If MaskedTextProvider.IsValidPasswordChar(value) AndAlso
               value <> PasswordChar AndAlso
               value <> CultureManager.DecimalSeparator Then
                m_PromptChar = value
            End If
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Minimalwert.
    ''' </summary>
    <Browsable(True)>
    <Category("Verhalten")>
    <Description("Minimalwert der Eingabe")>
    <DefaultValue(-99.99)>
    Public Property MinValue As Double
        Get
            Return m_MinValue
        End Get
        Set(ByVal value As Double)
            ' Changing a bound doesn't recheck or redraw the current Number; the bound applies
            ' only to later edits.
            If Not m_Number.HasValue OrElse m_MaxValue <> value Then
                m_MinValue = value
            End If
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Maximalwert.
    ''' </summary>
    <Browsable(True)>
    <Category("Verhalten")>
    <Description("Maximalwert der Eingabe")>
    <DefaultValue(99.99)>
    Public Property MaxValue As Double
        Get
            Return m_MaxValue
        End Get
        Set(ByVal value As Double)
            If Not m_Number.HasValue OrElse
                    m_MaxValue <> value Then
                m_MaxValue = value
            End If
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Vorzeichenindikator.
    ''' </summary>
    <Browsable(True)>
    <Category("Verhalten")>
    <Description("Vorzeichenindikator")>
    <DefaultValue(True)>
    Public Property HasSign As Boolean
        Get
            Return m_HasSign
        End Get
        Set(ByVal value As Boolean)
            m_HasSign = value
            ' Removing the sign makes a stored negative value positive, e.g. -3.5 becomes 3.5, and
            ' NumberChanged is raised only in that case.
            If m_Number.HasValue AndAlso Not m_HasSign Then
                m_Number = Math.Abs(m_Number.Value)
                RaiseEvent NumberChanged(Me, New EventArgs())
            End If
            ' The sign slot changes the mask length and all indices, so the mask is rebuilt before
            ' redrawing.
            SetMaskParams()
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Vorkommastellen.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Anzahl Vorkommastellen")>
    <DefaultValue(2)>
    Public Property PreDecimalDigits As Integer
        Get
            Return m_PreDecimalDigits
        End Get
        Set(ByVal value As Integer)
            ' A negative digit count is taken as its absolute value, so -3 gives three digits.
            m_PreDecimalDigits = Math.Abs(value)
            SetMaskParams()
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Nachkommastellen.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Anzahl Nachkommastellen")>
    <DefaultValue(2)>
    Public Property PostDecimalDigits As Integer
        Get
            Return m_PostDecimalDigits
        End Get
        Set(ByVal value As Integer)
            m_PostDecimalDigits = Math.Abs(value)
            ' With zero places the separator leaves the mask; with the default sign and two
            ' pre-decimal digits, the mask shrinks from 6 positions to 3.
            m_HasSeparator = value > 0
            SetMaskParams()
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Einheit.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Einheit")>
    <DefaultValue("")>
    Public Property UnitText As String
        Get
            Return m_UnitText
        End Get
        Set(ByVal value As String)
            ' The unit text follows the mask and isn't counted in m_MaskLength, so keys never edit
            ' it; TextToDouble strips it before parsing.
            m_UnitText = value
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Leerzeichen.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Leerzeichen zwischen Number und UnitText")>
    <DefaultValue(True)>
    Public Property HasSpace As Boolean
        Get
            Return m_HasSpace
        End Get
        Set(ByVal value As Boolean)
            m_HasSpace = value
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get- und Set-Funktion.Eigenschaft: Anzeige führender Nullen.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Anzeige führender Nullen")>
    <DefaultValue(False)>
    Public Property ShowLeadingZeros As Boolean
        Get
            Return m_ShowLeadingZeros
        End Get
        Set(ByVal value As Boolean)
            m_ShowLeadingZeros = value
            SetText(-1, False)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Get-Funktion: Fehlerprüfung.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' And on Booleans evaluates both sides; a disabled control never reports an error.
            Return Enabled And Not m_Number.HasValue
        End Get
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Set-Funktion: Fehlerprüfung.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("ErrorProviderIcon links der TextBox anordnen")>
    <DefaultValue(False)>
    Public WriteOnly Property ErrProvAlignLeft As Boolean
        Set(value As Boolean)
            m_ErrProvAlignLeft = value
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Set-Funktion: Fehlerprüfung.
    ''' </summary>
    <Browsable(True)>
    <Category("Darstellung")>
    <Description("Text des ErrorProvider")>
    <DefaultValue("")>
    Public WriteOnly Property ErrorMessage As String
        Set(value As String)
            ' Icon neben der TextBox vertikal zentriert anzeigen
            If m_ErrProvAlignLeft Then
                ' Left alignment uses a wider padding of 6 pixels; in the other branch only the
                ' padding is set, and the icon alignment isn't touched.
                m_ErrProv.SetIconAlignment(Me, ErrorIconAlignment.MiddleLeft)
                m_ErrProv.SetIconPadding(Me, 6)
            Else
                m_ErrProv.SetIconPadding(Me, 3)
            End If
            ' An empty string removes the icon, as OnValidated does; only a non-empty message also
            ' plays the sound.
            m_ErrProv.SetError(Me, value)

            ' Hinweiston abspielen
            If Not String.IsNullOrEmpty(value) Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Override Get- und Set-Funktion.Eigenschaft: Text.
    ''' </summary>
    <Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' Clearing the text also clears the stored number without raising NumberChanged;
            ' non-empty text leaves m_Number unchanged, so internal redraws can assign any display
            ' string.
            If String.IsNullOrEmpty(value) Then m_Number = Nothing
            MyBase.Text = value
        End Set
    End Property

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Fokus übernehmen.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)

        ' Wenn Zahl vorhanden, dann alle noch verbliebenen Prompt-Zeichen löschen
        Dim PromptText As String
        ' A present number needs no prompts, so all flags are cleared and the existing text stays.
        If m_Number.HasValue Then
            For Index As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(Index) = False
            Next
        Else
            ' Without a number the mask is filled with prompt characters. With the default
            ' settings and a period as separator, the text becomes " ___.__", with flags true at
            ' positions 0, 1, 2, 4 and 5 and false for the separator.
            PromptText = New String(m_PromptChar, m_SignLength + m_PreDecimalDigits)
            If m_HasSeparator Then PromptText &= CultureManager.DecimalSeparator
            PromptText &= New String(m_PromptChar, m_PostDecimalDigits)
            If Not String.IsNullOrEmpty(m_UnitText) Then
                PromptText &= If(m_HasSpace, " ", String.Empty) & m_UnitText
            End If
            ' The loop covers only m_MaskLength characters, so the unit text behind the mask never
            ' gets a flag.
            For Index As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(Index) = (PromptText(Index) = m_PromptChar)
            Next
            Text = AlignText(PromptText)
        End If

        ' Wenn Fokus erhalten, dann alles auswählen
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Bei Doppelklick alles auswählen.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        ' Selects only the mask, leaving out the alignment blank and the unit.
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Text ausrichten.
    ''' </summary>
    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
        MyBase.OnTextAlignChanged(e)

        ' Left alignment adds a leading blank and shifts the mask start, so the indices must be
        ' recomputed before redrawing.
        SetMaskParams()
        SetText(-1, False)
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Taste eine Stufe hoch oder runter.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Only the sign of Delta matters: each wheel message is one step, upward for a positive
        ' Delta.
        If Focused Then OneStep(e.Delta)
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Kontrollelement verlassen, Eingabe prüfen.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        MyBase.OnValidated(e)

        ' Bei Bestätigung Input-Fehler immer aufheben
        m_ErrProv.SetError(Me, String.Empty)

        ' Bereich vor dem Dezimaltrennzeichen rechtsbündig ausrichten
        PreDecimalRightShift()
        ' CreateText is used instead of SetText, so no prompt characters survive. For example, a
        ' pending " _5_.__" holding 50 is first shifted to 5 and then shown as " + 5.00".
        Text = CreateText()
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Behandlung von Tasteneingaben.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        If msg.Msg = WM_KEYDOWN Then
            ' For WM_KEYDOWN, WParam holds the virtual key code without modifiers; modifiers are
            ' read from ModifierKeys.
            Dim KeyCode As Keys = CType(msg.WParam.ToInt32(), Keys)

            ' A digit key with Shift held isn't treated as a digit.
            Dim KeyIsValidNumber As Boolean =
                    m_NumberDic.ContainsKey(KeyCode) AndAlso
                    Not ModifierKeys = Keys.Shift

            ' Any of these keys jumps to the decimal part: the culture's separator key, that key
            ' when it is defined with Shift, the keypad decimal key, or the comma key.
            Dim KeyIsMaskSeparator As Boolean =
                    KeyCode = CultureManager.DecimalSeparatorKey OrElse
                    (KeyCode Or Keys.Shift) = CultureManager.DecimalSeparatorKey OrElse
                    KeyCode = Keys.Decimal OrElse
                    KeyCode = Keys.Oemcomma

            ' Minus and plus count without Shift on the main keyboard, or from the keypad.
            Dim KeyIsMinus As Boolean =
                    (KeyCode = Keys.OemMinus AndAlso Not ModifierKeys = Keys.Shift) OrElse
                    KeyCode = Keys.Subtract

            Dim KeyIsPlus As Boolean =
                    (KeyCode = Keys.Oemplus AndAlso Not ModifierKeys = Keys.Shift) OrElse
                    KeyCode = Keys.Add

            Dim KeyIsHome As Boolean = KeyCode = Keys.Home
            Dim KeyIsEnd As Boolean = KeyCode = Keys.End
            Dim KeyIsEnter As Boolean = KeyCode = Keys.Enter
            Dim KeyIsDelete As Boolean = KeyCode = Keys.Delete
            Dim KeyIsBackspace As Boolean = KeyCode = Keys.Back
            Dim KeyIsTab As Boolean = KeyCode = Keys.Tab
            Dim KeyIsBlank As Boolean = KeyCode = Keys.Space
            Dim KeyIsArrowHorz As Boolean = KeyCode = Keys.Left OrElse KeyCode = Keys.Right
            Dim KeyIsArrowVert As Boolean = KeyCode = Keys.Up OrElse KeyCode = Keys.Down
            ' Copy and paste require Control as the only modifier.
            Dim KeyIsCopy As Boolean = KeyCode = Keys.C AndAlso ModifierKeys = Keys.Control
            Dim KeyIsPaste As Boolean = KeyCode = Keys.V AndAlso ModifierKeys = Keys.Control

            ' Nur Zahlen und Vorzeichen sowie Steuer- und Cursortasten verarbeiten
            m_IsValidKey = False
            If KeyIsTab OrElse KeyIsArrowHorz Then
                ' Tabulatortaste an übergeordnetes Kontrollelement weiterleiten
                Return MyBase.PreProcessMessage(msg)
            End If

            ' Clipboard keys act only when the context menu is a cmsIndexCorr, by clicking its
            ' items named "C" and "P"; paste runs only if AppClipboard.IsIndexCorrInClipboard is
            ' true. With any other menu, the keys fall through and are swallowed below.
            If KeyIsCopy OrElse KeyIsPaste Then
                ' CtrlC / CtrlV (Korrekturwert)
                If TypeOf ContextMenuStrip Is cmsIndexCorr Then
                    Dim cmsIC As cmsIndexCorr = DirectCast(ContextMenuStrip, cmsIndexCorr)
                    Dim tsiMenuItem As ToolStripItem = Nothing

                    If KeyIsCopy Then
                        tsiMenuItem = cmsIC.Items("C")
                    ElseIf KeyIsPaste AndAlso AppClipboard.IsIndexCorrInClipboard Then
                        tsiMenuItem = cmsIC.Items("P")
                    End If

                    If tsiMenuItem IsNot Nothing Then tsiMenuItem.PerformClick()
                    Return True
                End If
            End If

            If KeyIsHome Then
                ' An den Anfang der Mask springen
                SelectionStart = m_MaskStartIndex
                SelectionLength = 0
                Return True
            ElseIf KeyIsEnd Then
                ' An das Ende der Mask springen
                SelectionStart = m_MaskStartIndex + m_MaskLength
                SelectionLength = 0
                Return True
            ElseIf KeyIsEnter Then
                ' Steuerelement verlassen, löst codeseitig Validated aus
                msg.WParam = CType(Keys.Tab, IntPtr)
                ' Passing the message on as Tab makes the base class move the focus as it would
                ' for Tab.
                Return MyBase.PreProcessMessage(msg)
            ElseIf KeyIsDelete Then
                ' Wenn nichts ausgewählt, aktuelle Stelle auswählen
                If SelectionLength = 0 Then SelectionLength = 1
                ' Gesamten Bereich löschen --> PromptChar
                ClearSelection()
                ' This lets the matching key-up through, even if ClearSelection refused the change
                ' as out of range.
                m_IsValidKey = True
                Return True
            ElseIf KeyIsBackspace Then
                ' ClearBackspace selects the character before the caret, skipping the separator,
                ' and deletes it through ClearSelection.
                ClearBackspace()
                m_IsValidKey = True
                Return True
            ElseIf KeyIsArrowVert Then
                ' Keys.Up, Keys.Right and Keys.Down are 38, 39 and 40, so Up passes +1 and Down
                ' passes -1 to OneStep.
                OneStep(Keys.Right - KeyCode)
                m_IsValidKey = True
                Return True
            ElseIf SelectionStart >= m_MaskStartIndex + m_MaskLength Then
                Return True
            End If

            ' Space only moves the caret past a blank, prompt or separator position, also skipping
            ' a separator that follows. It never changes the value, and the key stays invalid.
            If KeyIsBlank Then
                If SelectionStart = m_SeparatorIndex OrElse
                        Text(SelectionStart) = m_PromptChar OrElse
                        Text(SelectionStart) = " "c Then
                    SelectionStart += 1
                    If m_HasSeparator AndAlso SelectionStart = m_SeparatorIndex Then SelectionStart += 1
                    SelectionLength = 0
                End If
            End If

            ' The separator key jumps to the decimal part. When a number exists, the selection is
            ' cleared first and the pre-decimal digits typed so far are right-aligned, so "5_"
            ' becomes " 5".
            If KeyIsMaskSeparator AndAlso
                    m_HasSeparator AndAlso
                    SelectionStart <= m_SeparatorIndex Then

                If m_Number.HasValue Then
                    ClearSelection()
                    ' Bereich vor dem Dezimaltrennzeichen rechtsbündig ausrichten
                    PreDecimalRightShift()
                    m_IsValidKey = True
                End If

                SelectionStart = m_SeparatorIndex
                SelectionLength = 0
                ' SetText with step 1 from the separator puts the caret on the first decimal
                ' digit, e.g. from 4 to 5 with the default mask.
                SetText(1, True)
            End If

            ' Sign keys count only if there is a sign slot and the caret is at or before the mask
            ' start; ProcessKeyDown decides whether the result is in range.
            If KeyIsValidNumber OrElse (m_HasSign AndAlso
                                        SelectionStart <= m_MaskStartIndex AndAlso
                                        (KeyIsMinus OrElse KeyIsPlus)) Then
                m_IsValidKey = ProcessKeyDown(KeyCode)
            End If

            ' Every other key is consumed, so the base TextBox never inserts characters on its
            ' own.
            Return True

        ElseIf msg.Msg = WM_KEYUP Then
            ' WM_KEYDOWN Ereignisse, welche keine gültigen Tasteneingaben beinhalten
            ' werden nicht an das übergeordnete Kontrollelement weitergeleitet.
            If m_IsValidKey Then
                Return MyBase.PreProcessMessage(msg)
            Else
                Return True
            End If
        End If

        Return MyBase.PreProcessMessage(msg)
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Tasteneingaben verarbeiten.
    ''' </summary>
    ''' <param name="KeyDown">
    ''' Gedrückte Taste.
    ''' </param>
    ''' <returns>
    ''' True  - Tasteneingabe erlaubt
    ''' False - Tasteneingabe verboten
    ''' </returns>
    Private Function ProcessKeyDown(ByVal KeyDown As Keys) As Boolean
        ' Works on copies of the text and the flags, so a refused key leaves both unchanged; only
        ' the success path writes them back.
        Dim NewText() As Char = Text.ToCharArray
        Dim PromptCharIndex(0 To m_MaskLength - 1) As Boolean
        ' Alte Maske auf neue Maske übertragen
        Array.Copy(m_PromptCharIndex, PromptCharIndex, m_MaskLength)

        ' Im ausgewählten Bereich alle Zeichen entfernen
        If m_Number.HasValue Then
            ' With a stored number, the selected mask characters other than the separator become
            ' prompts first, so typing over a selection replaces it.
            Dim SelStart As Integer = SelectionStart
            For Index As Integer = SelStart To SelectionStart + SelectionLength - 1
                If Index >= m_MaskStartIndex AndAlso
                        Index < m_MaskStartIndex + m_MaskLength AndAlso
                        NewText(Index) <> CultureManager.DecimalSeparator Then
                    NewText(Index) = m_PromptChar
                    PromptCharIndex(Index - m_MaskStartIndex) = True
                End If
            Next
        End If

        ' Vorzeichen und Maske erstellen
        Dim NewString As String = New String(NewText)
        Dim NewSign As Char = Nothing

        ' A sign replaces the sign slot; NewString then starts at the mask, without the leading
        ' alignment blank.
        If m_SignDic.TryGetValue(KeyDown, NewSign) Then
            If SelectionStart < m_MaskStartIndex Then
                SelectionStart = m_MaskStartIndex
            End If
            PromptCharIndex(0) = False
            NewString = NewSign & NewString.Substring(m_MaskStartIndex + m_SignLength)

        ElseIf m_NumberDic.TryGetValue(KeyDown, NewSign) Then
            ' A digit typed on the sign slot goes to the first pre-decimal digit, and one typed on
            ' the separator goes to the first decimal digit; it overwrites the character at the
            ' caret.
            If SelectionStart < m_MaskStartIndex + m_SignLength Then
                SelectionStart = m_MaskStartIndex + m_SignLength
            ElseIf m_HasSeparator AndAlso SelectionStart = m_SeparatorIndex Then
                SelectionStart += 1
            End If

            PromptCharIndex(SelectionStart - m_MaskStartIndex) = False
            ' Example with default settings and left alignment: text " ___.__", caret 2 and key 5
            ' give NewString "_5_.__", which TextToDouble reads as 50.
            NewString = NewString.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) &
                        NewSign & NewString.Substring(SelectionStart + 1)
        Else
            Return False
        End If

        ' Neues Number ermitteln
        Dim NewNumber As Double = TextToDouble(NewString)

        ' Bei Doppelzahl -0 (Minuszeichen) zulassen wegen Anzeige negativer Zahlen zwischen (-1) und 0
        If m_HasSign AndAlso NewNumber = 0 AndAlso NewString.StartsWith(m_SignDic(Keys.OemMinus)) Then
            ' 0 = -0.0 is true, so a leading minus on a zero value is stored as -0.0; CreateText
            ' then keeps showing "-", for example while the user types -0.5.
            NewNumber = -0.0
        End If

        ' MinValue unterschritten oder MaxValue überschritten?
        ' Kontrolle des Schreibfehlers
        Dim NewSelStart As Integer = SelectionStart
        ' While the value is out of range and the position right of the caret is still a prompt,
        ' the integer part is divided by ten, which moves the typed digit one place right. With
        ' MaxValue 20, "_5_.__" reads as 50; one pass gives 5, clears the next flag and moves the
        ' caret from 2 to 3.
        While NewNumber < m_MinValue OrElse
                NewNumber > m_MaxValue
            ' The loop stops when the caret reaches the last pre-decimal digit or the next
            ' character is already filled.
            If NewSelStart >= m_MaskStartIndex + m_SignLength + m_PreDecimalDigits - 1 OrElse
                    Not NewString(NewSelStart - m_MaskStartIndex + 1) = m_PromptChar Then Exit While

            ' Fehlermarkierung im Bereich vor dem Dezimalpunkt wandern lassen
            ' Bereich vor dem Dezimaltrennzeichen ohne Kommakorrektur nach rechts
            Dim Num As Double = Math.Truncate(NewNumber)
            NewNumber = Math.Truncate(Num / 10) + MathUtils.RoundApprox(
                        NewNumber - Num, m_PostDecimalDigits, MidpointRounding.AwayFromZero)
            PromptCharIndex(NewSelStart - m_MaskStartIndex + 1) = False
            NewSelStart += 1
        End While

        ' If the value is still out of range, the key is refused, and the value, the text and the
        ' flags stay unchanged.
        If NewNumber < m_MinValue OrElse NewNumber > m_MaxValue Then
            Return False
        Else
            SelectionStart = NewSelStart
            m_Number = NewNumber
            RaiseEvent NumberChanged(Me, New EventArgs())

        End If

        ' Neue Maske übertragen
        Array.Copy(PromptCharIndex, m_PromptCharIndex, m_MaskLength)
        ' Neuen Wert anzeigen
        SetText(1)

        Return True
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Funktion: Text-Setzen
    ''' </summary>
    ''' <param name="SelectionStep">
    ''' Wert der Verschiebung (+1 ist Taste nach rechts, -1 ist Backspace-Taste).
    ''' </param>
    ''' <param name="KeyDown">
    ''' True, wenn Tastatureingabe, Prompt-Zeichen auf alte Position setzen,
    ''' False, wenn bei LostFocus 
    ''' </param>
    Private Sub SetText(Optional ByVal SelectionStep As Integer = -1,
                        Optional ByVal KeyDown As Boolean = True)
        ' Ausgangspunkt merken
        Dim NewSelStart As Integer = SelectionStart

        ' Neuen Text erstellen
        Dim NewText As String = CreateText()
        ' Set when any mask position is still a prompt; in that case a "±" shown for zero is
        ' replaced by "+".
        Dim HasNegativeNumber As Boolean

        ' Bei Tastatureingabe alle Prompt-Zeichen wieder herstellen
        If KeyDown Then
            ' On keyboard edits, flagged positions are overwritten with the prompt character. For
            ' example, the value 50 with flags on the sign and the second digit shows " _5_.__"
            ' instead of " +50.00".
            Dim ConvertArray() As Char = NewText.ToCharArray()
            For Index As Integer = 0 To m_MaskLength - 1
                If m_PromptCharIndex(Index) Then
                    HasNegativeNumber = True
                    ConvertArray(m_MaskStartIndex + Index) = m_PromptChar
                End If
            Next
            NewText = New String(ConvertArray)
            If HasNegativeNumber Then NewText = NewText.Replace("±"c, "+"c)
        End If

        ' Assigning Text resets the caret, which is why the start position was saved first.
        Text = NewText

        If KeyDown Then
            ' Neue Cursorposition verschieben
            Dim NewSelectionStart As Integer = NewSelStart + SelectionStep
            ' The caret moves right only while it stays within the mask end, and it skips over the
            ' separator. Otherwise the saved position is restored, including for negative steps.
            If SelectionStep > 0 AndAlso
                    NewSelectionStart <= m_MaskLength + m_MaskStartIndex Then
                If m_HasSeparator AndAlso
                        NewSelectionStart = m_SeparatorIndex Then
                    ' Dezimaltrennzeichen überspringen
                    NewSelectionStart += 1
                End If
                SelectionStart = NewSelectionStart
            Else
                ' Alte Ursprungsposition wiederherstellen
                SelectionStart = NewSelStart
            End If
        Else
            ' Redraws not caused by the keyboard select the whole mask when the control is
            ' focused.
            If Focused Then
                MyBase.Select(m_MaskStartIndex, m_MaskLength)
            End If
        End If

    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Erstellt den neuen Text aus Number und MaskSplit
    ''' und legt die Startposition fest.
    ''' </summary>
    Private Function CreateText() As String
        Dim FormatText As String
        If m_Number.HasValue Then
            ' Bereich vor dem Dezimaltrennzeichen
            Dim AbsNum As Double = Math.Abs(m_Number.Value)
            ' This is the integer part without the sign, e.g. 3 for -3.5; the sign is added at the
            ' end.
            Dim BeforePoint As Double = Math.Truncate(AbsNum)

            ' Reicht vorgegebene Länge aus, um die Zahl anzuzeigen?
            If BeforePoint < (10 ^ m_PreDecimalDigits) Then
                ' Bereich vor dem Dezimaltrennzeichen rechtsbündig ausrichten
                FormatText = BeforePoint.ToString("0").PadLeft(m_PreDecimalDigits)

                ' Wenn Option ShowLeadingZeros = True, führende Nullen anzeigen
                If m_ShowLeadingZeros Then FormatText = FormatText.Replace(" "c, "0"c)

                ' Bereich nach dem Dezimaltrennzeichen linksbündig ausrichten
                If m_HasSeparator Then
                    ' Bereich nach dem Dezimaltrennzeichen  
                    Dim AfterPoint As Integer = CInt((AbsNum - BeforePoint) * 10 ^ m_PostDecimalDigits)
                    ' AfterPoint is the fraction scaled by 10^PostDecimalDigits and rounded by
                    ' CInt, e.g. 0.5 × 100 = 50. The zero-padded format always yields exactly
                    ' PostDecimalDigits digits, so 0.05 gives "05".
                    FormatText &= CultureManager.DecimalSeparator & AfterPoint.ToString(New String("0"c, m_PostDecimalDigits))
                End If

                ' Vorzeichen voranstellen
                If m_HasSign Then
                    ' Negative values and -0.0 show "-", positive values show "+", and exactly
                    ' +0.0 shows "±". For example, 3.5 with the defaults gives "+ 3.50", which
                    ' AlignText turns into " + 3.50".
                    If m_Number.Value < 0.0 OrElse IsNegativeZero(m_Number) Then
                        FormatText = "-"c & FormatText
                    ElseIf m_Number.Value > 0.0 Then
                        FormatText = "+"c & FormatText
                    Else
                        FormatText = "±"c & FormatText
                    End If
                End If
            Else
                ' Fehler im Bereich vor dem Dezimaltrennzeichen anzeigen
                FormatText = New String("#"c, m_PreDecimalDigits + m_SignLength)
                If m_HasSeparator Then
                    FormatText &= CultureManager.DecimalSeparator & New String("#"c, m_PostDecimalDigits)
                End If
                ' A value too wide for the pre-decimal digits, such as 150 with two digits, is
                ' shown as "###.##". The stored value is dropped and NewotifyberChanged is raised.
                m_Number = Nothing
                RaiseEvent NumberChanged(Me, New EventArgs())
            End If
        Else
            ' Neuen Text erstellen, wenn keine Zahl definiert ist
            FormatText = New String(" "c, m_PreDecimalDigits + m_SignLength)
            ' Without a number the mask is all blanks, with the same widths as a formatted number.
            If m_HasSeparator Then
                FormatText &= CultureManager.DecimalSeparator & New String(" "c, m_PostDecimalDigits)
            End If
        End If

        ' Optional: Leerzeichen nach Number
        ' Optional: Einheit-Text hinzufügen
        If Not String.IsNullOrEmpty(m_UnitText) Then
            ' The unit follows the mask, separated by a blank when HasSpace is set.
            FormatText &= If(m_HasSpace, " ", String.Empty) & m_UnitText
        End If

        Return AlignText(FormatText)
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Konvertierung des veränderten Textes in Number.
    ''' </summary>
    ''' <param name="TextToConvert">
    ''' Zuvor anzupassendes Textformat.
    ''' </param>
    Private Function TextToDouble(ByVal TextToConvert As String) As Double
        Dim NumberText As String
        ' The unit is removed before trimming, "±" is read as "+", and prompts and inner blanks
        ' become zeros. With unit "m", " +_5.__ m" becomes "+05.00", which is 5.
        If String.IsNullOrEmpty(m_UnitText) Then
            NumberText = TextToConvert.Replace("±"c, "+"c).Trim().
                         Replace(m_PromptChar, "0"c).Replace(" "c, "0"c)
        Else
            NumberText = TextToConvert.Replace(m_UnitText, String.Empty).Replace("±"c, "+"c).Trim().
                         Replace(m_PromptChar, "0"c).Replace(" "c, "0"c)
        End If
        ' CDbl parses with the current culture.
        Return CDbl(NumberText)
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Markierten Bereich löschen.
    ''' </summary>
    Private Sub ClearSelection()
        ' There is nothing to clear without a selection; Delete widens an empty selection to one
        ' character before calling this method.
        If SelectionLength = 0 Then Exit Sub

        Dim NewText() As Char = Text.ToCharArray
        Dim PromptCharIndex(0 To m_MaskLength - 1) As Boolean
        ' Alte Maske auf neue Maske übertragen
        Array.Copy(m_PromptCharIndex, PromptCharIndex, m_MaskLength)

        Dim FirstPromptIndex As Integer = -1
        ' Only characters inside the mask are cleared, and the separator is kept; the alignment
        ' blank and the unit are skipped.
        For Index As Integer = SelectionStart To SelectionStart + SelectionLength - 1
            If Index >= m_MaskStartIndex AndAlso
                    Index < m_MaskStartIndex + m_MaskLength AndAlso
                    NewText(Index) <> CultureManager.DecimalSeparator Then
                NewText(Index) = m_PromptChar
                PromptCharIndex(Index - m_MaskStartIndex) = True
                If FirstPromptIndex < 0 Then FirstPromptIndex = Index
            End If
        Next

        ' Prüfung des FormatTextes auf gültige Zahl
        Dim MaskText As String = New String(NewText, m_MaskStartIndex, m_MaskLength)
        Dim NewNumber As Double?
        ' If every sign and digit slot is a prompt, the value becomes Nothing. Otherwise the rest
        ' is parsed, and an out-of-range result returns without any change. With MinValue 10,
        ' deleting the "1" of "+12.50" gives "+_2.50", which is 2.5, so the deletion is refused.
        If MaskText.Count(Function(c) c = m_PromptChar) = m_SignLength +
                                                          m_PreDecimalDigits + m_PostDecimalDigits Then
            NewNumber = Nothing
        Else
            NewNumber = TextToDouble(MaskText)
            If NewNumber < m_MinValue OrElse
                    NewNumber > m_MaxValue Then Exit Sub
        End If

        ' NumberChanged is raised even when the parsed value equals the old one.
        m_Number = NewNumber
        RaiseEvent NumberChanged(Me, New EventArgs())

        ' Neue Maske übertragen
        Array.Copy(PromptCharIndex, m_PromptCharIndex, m_MaskLength)

        ' Text wieder in Eingabefeld schreiben
        Text = New String(NewText)

        ' Alle markierten Zeichen entfernen
        If FirstPromptIndex < 0 Then FirstPromptIndex = SelectionStart
        ' The caret goes to the first cleared position, or stays at the selection start if nothing
        ' inside the mask was cleared.
        SelectionStart = FirstPromptIndex
        SelectionLength = 0
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Backspace-Taste verarbeiten.
    ''' </summary>
    Private Sub ClearBackspace()
        ' A caret in the unit text is first pulled back to the mask end, so Backspace there
        ' deletes the last decimal digit.
        If SelectionStart > m_MaskStartIndex + m_MaskLength Then
            SelectionStart = m_MaskStartIndex + m_MaskLength
        End If

        If SelectionLength = 0 Then
            ' Cursorposition nach dem Backspace
            If SelectionStart = 0 Then Exit Sub
            ' Right after the separator the caret moves back two places, so Backspace deletes the
            ' last pre-decimal digit rather than the separator, e.g. from 5 to 3 with the default
            ' mask.
            If m_HasSeparator AndAlso SelectionStart = m_SeparatorIndex + 1 Then
                ' Dezimaltrennzeichen überspringen
                SelectionStart -= 2
            Else
                SelectionStart -= 1
            End If

            ' Vorheriges Zeichen löschen und setzen
            SelectionLength = 1
        End If

        ' Markiertes Zeichen löschen
        ClearSelection()
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Maske aus Einstellungen setzen.
    ''' </summary>
    Private Sub SetMaskParams()
        ' With the defaults (sign, two and two digits, left alignment), the sign length is 1, the
        ' mask length 6, the mask start 1 and the separator index 4. ReDim without Preserve clears
        ' every prompt flag.
        m_MaskStartIndex = 0
        m_SignLength = 0
        If m_HasSign Then m_SignLength = 1
        m_MaskLength = m_SignLength + m_PreDecimalDigits + m_PostDecimalDigits
        If m_HasSeparator Then m_MaskLength += 1
        m_SeparatorIndex = m_PreDecimalDigits + m_SignLength
        ReDim m_PromptCharIndex(0 To m_MaskLength - 1)

        ' Only left alignment adds a leading blank in AlignText, so only then does the mask start
        ' at index 1.
        If TextAlign = HorizontalAlignment.Left Then
            m_MaskStartIndex = 1
            m_SeparatorIndex += 1
        End If

        ' With two decimal places, the step is about 0.01 and the largest displayable value is 100
        ' - 0.01 = 99.99.
        m_SmallValue = MathUtils.RoundApprox(1.0 / 10 ^ m_PostDecimalDigits,
                                             m_PostDecimalDigits, MidpointRounding.AwayFromZero)
        m_MaxAbsoluteValue = 10 ^ m_PreDecimalDigits - m_SmallValue
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Neuen Text an TextAlign ausrichten.
    ''' </summary>
    Private Function AlignText(ByVal Text As String) As String
        ' A padding blank goes on the side the text is aligned to, and centred text gets none;
        ' SetMaskParams relies on the leading blank for left alignment.
        Select Case TextAlign
            Case HorizontalAlignment.Left
                Return " " & Text
            Case HorizontalAlignment.Right
                Return Text & " "
            Case Else
                Return Text
        End Select
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Anzeige eine Stufe hoch oder runter.
    ''' </summary>
    ''' <param name="Direction">
    ''' Richtung der Stufe.
    ''' </param>
    Private Sub OneStep(ByVal Direction As Integer)
        ' Schrittweite ermitteln
        Dim MinValue As Double = m_MinValue
        Dim MaxValue As Double = m_MaxValue
        ' The step bounds are narrowed to what the mask can show. For example, MaxValue 500 with
        ' two pre-decimal digits steps only up to 99.99. The lower bound is narrowed only when the
        ' range spans zero.
        If Math.Sign(MinValue) <> Math.Sign(MaxValue) AndAlso
           m_MinValue < -m_MaxAbsoluteValue Then
            MinValue = -m_MaxAbsoluteValue
        End If
        If m_MaxValue > m_MaxAbsoluteValue Then MaxValue = m_MaxAbsoluteValue

        ' Ausgangszahl setzen
        If Not m_Number.HasValue Then
            ' An empty control starts at 0 if the range spans zero, otherwise at MinValue. The
            ' start is then offset by one step against the direction, so the following step lands
            ' on it; for a range of -99.99 to 99.99, a step up goes from 0 - 0.01 = -0.01 to 0.
            If Math.Sign(MinValue) <> Math.Sign(MaxValue) Then
                m_Number = 0.0
            Else
                m_Number = MinValue
            End If
            m_Number -= m_SmallValue * Math.Sign(Direction)
        End If

        ' At the bound in the chosen direction, nothing happens and the display isn't redrawn.
        If Direction > 0 AndAlso
                m_Number.Value < MaxValue Then
            ' Kleinen Wert addieren
            m_Number = MathUtils.RoundApprox(m_Number.Value + m_SmallValue, m_PostDecimalDigits, MidpointRounding.AwayFromZero)
            RaiseEvent NumberChanged(Me, New EventArgs())
        ElseIf Direction < 0 AndAlso
                m_Number.Value > MinValue Then
            ' Kleinen Wert subtrahieren
            m_Number = MathUtils.RoundApprox(m_Number.Value - m_SmallValue,
                                             m_PostDecimalDigits, MidpointRounding.AwayFromZero)
            RaiseEvent NumberChanged(Me, New EventArgs())
        Else
            Exit Sub
        End If

        ' Raises the Validated event through the base class, bypassing this class's OnValidated
        ' override, so no right-shift and no error clearing run.
        MyBase.OnValidated(New EventArgs())

        ' Gültige Bereichsanzeige setzen
        SetText(-1, False)
        ' Text auswählen
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Test auf -0.0
    ''' </summary>
    ''' <param name="TestValue">
    ''' Zu testender Wert.
    ''' </param>
    Private Shared Function IsNegativeZero(TestValue As Double?) As Boolean
        ' Compares raw bits because -0.0 and 0.0 are equal as numbers; Nothing counts as not
        ' negative zero.
        Return TestValue.HasValue AndAlso
               BitConverter.DoubleToInt64Bits(TestValue.Value) = NegativeZeroBits
    End Function

    '//------------------------------------------------------------------
    ''' <summary>
    ''' Bereich vor dem Dezimaltrennzeichen rechtsbündig ausrichten.
    ''' </summary>
    Private Sub PreDecimalRightShift()
        ' There is nothing to shift without a value.
        If Not m_Number.HasValue Then Exit Sub
        ' Bereich vor dem Dezimaltrennzeichen
        Dim NumDiff As Integer = m_PreDecimalDigits - Text.Substring(
                                 m_MaskStartIndex + m_SignLength, m_PreDecimalDigits).TrimEnd(m_PromptChar).Length
        ' Bereich vor dem Dezimaltrennzeichen mit Kommakorrektur nach rechts
        While NumDiff >= 1
            ' NumDiff counts the prompts trailing the typed pre-decimal digits, so "5_" gives 1.
            ' The integer part is divided by 10^NumDiff while the rounded fraction is kept,
            ' turning 50 into 5. If the result is out of range, a smaller shift is tried; if none
            ' fits, the value stays.
            Dim NumInt As Double = Fix(m_Number.Value)
            Dim NumPost As Double = MathUtils.RoundApprox(
                        m_Number.Value - NumInt, m_PostDecimalDigits, MidpointRounding.AwayFromZero)

            Dim NewNumber As Double = NumInt / 10 ^ NumDiff + NumPost
            If NewNumber >= m_MinValue AndAlso
               NewNumber <= m_MaxValue Then
                ' A zero result under a typed minus is negated to -0.0, so the minus stays
                ' visible.
                If m_HasSign AndAlso NewNumber = 0 AndAlso Text(m_MaskStartIndex) = m_SignDic(Keys.OemMinus) Then
                    NewNumber = -NewNumber
                End If
                m_Number = NewNumber
                RaiseEvent NumberChanged(Me, New EventArgs())
                Exit While
            End If
            NumDiff -= 1
        End While

        ' Bereich vor dem Dezimaltrennzeichen ist rechtsbündig ausgerichtet,
        ' Rechtsverschiebung ist komplett
        For Index As Integer = 0 To m_SignLength + m_PreDecimalDigits - 1
            ' The sign and pre-decimal flags are cleared even when no shift fit, so that area no
            ' longer shows prompts.
            m_PromptCharIndex(Index) = False
        Next
    End Sub

End Class
