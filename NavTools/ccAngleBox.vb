' Provides a Windows Forms text box for entering an angle as degrees, minutes and tenths of a
' minute in a fixed-width mask such as "045° 30.0´". The value is held in degrees and exposed in
' radians. PreProcessMessage intercepts every key-down and routes it to ProcessKeyDown,
' ClearSelection, ClearBackspace, RightShift or OneStep, so the base TextBox never inserts
' characters itself. These methods share the stored angle, the per-slot prompt flags and the
' separator indices from SetMaskParams, which must run again whenever MaxValue or TextAlign
' changes and before the text is rebuilt. SetText redraws the text from the stored angle through
' Deg2AngleStr and AlignText, then overlays the prompt character on slots the user has not yet
' filled.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Resources

<System.ComponentModel.DesignerCategory("")>
Public Class ccAngleBox
    Inherits TextBox

    'MinWidth 90px
    '__°__ _.__´

    Private Const WM_KEYDOWN As Integer = &H100
    ''' <summary>
    ''' Paired with WM_KEYDOWN: a key-up is passed on only when the preceding key-down was accepted.
    ''' </summary>
    Private Const WM_KEYUP As Integer = &H101
    ''' <summary>
    ''' Fixed characters of the mask; PromptChar may not equal either of them, so a prompt slot is
    ''' never confused with a symbol.
    ''' </summary>
    Private Const m_DegSymbol As Char = "°"c '176
    Private Const m_MinSymbol As Char = "´"c '180
    ''' <summary>
    ''' One tenth of an arc minute expressed in degrees, the step used by the arrow keys and the
    ''' mouse wheel.
    ''' </summary>
    Private Const m_TenthOfMinute As Double = 1 / 600

    ''' <summary>
    ''' Maps top-row and numeric-pad digit keys to their characters; being a key here is also what
    ''' makes a key count as a digit.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {
        {Keys.D0, "0"c},
        {Keys.D1, "1"c},
        {Keys.D2, "2"c},
        {Keys.D3, "3"c},
        {Keys.D4, "4"c},
        {Keys.D5, "5"c},
        {Keys.D6, "6"c},
        {Keys.D7, "7"c},
        {Keys.D8, "8"c},
        {Keys.D9, "9"c},
        {Keys.NumPad0, "0"c},
        {Keys.NumPad1, "1"c},
        {Keys.NumPad2, "2"c},
        {Keys.NumPad3, "3"c},
        {Keys.NumPad4, "4"c},
        {Keys.NumPad5, "5"c},
        {Keys.NumPad6, "6"c},
        {Keys.NumPad7, "7"c},
        {Keys.NumPad8, "8"c},
        {Keys.NumPad9, "9"c}}

    ''' <summary>
    ''' Number of degree digits, 1 to 3, chosen from MaxValue; the mask is this plus 7 characters
    ''' long.
    ''' </summary>
    Private m_NumDegDigits As Integer
    Private m_MaskLength As Integer
    ''' <summary>
    ''' Index in Text where the mask begins: 1 when left-aligned, because AlignText prepends a
    ''' space, otherwise 0.
    ''' </summary>
    Private m_MaskStartIndex As Integer
    ''' <summary>
    ''' Absolute indices of the one-character fixed slots: the space after °, the decimal separator
    ''' and ´. Left-aligned with three degree digits these are {5, 8, 10}.
    ''' </summary>
    Private m_SeparatorIndex_Single() As Integer = New Integer(2) {}
    ''' <summary>
    ''' Absolute index of °, which is followed by a space, so the caret jumps two places from here;
    ''' it is 4 in the example above.
    ''' </summary>
    Private m_SeparatorIndex_Double As Integer
    Private m_PromptChar As Char = "_"c
    ''' <summary>
    ''' One flag per mask slot, relative to m_MaskStartIndex; a set flag makes SetText show the
    ''' prompt character there instead of the digit from the stored angle.
    ''' </summary>
    Private m_PromptCharIndex() As Boolean

    ''' <summary>
    ''' Angle in degrees, rounded to tenths of a minute; Nothing means no valid entry and shows a
    ''' blank mask.
    ''' </summary>
    Private m_AngleDeg As Double? = Nothing
    Private m_MinValue As Double = 0
    Private m_MaxValue As Double = 120

    Public Delegate Sub AngleChangedEventHandler(sender As Object, e As EventArgs)
    Public Event AngleChanged As AngleChangedEventHandler

    ''' <summary>
    ''' Reset on every key-down and read on the matching key-up, so keys that were rejected produce
    ''' no key-up for handlers.
    ''' </summary>
    Private m_IsValidKey As Boolean

    Private ReadOnly m_ErrProv As ErrorProvider
    ''' <summary>
    ''' When set, OnValidated clears the range warning instead of showing it.
    ''' </summary>
    Private m_IsWarningInterrupted As Boolean
    ''' <summary>
    ''' Supplies the localized warning text for this type.
    ''' </summary>
    Private ReadOnly m_ResourceManager As New ResourceManager(GetType(ccAngleBox))

    ''' <summary>
    ''' The mask parameters are computed before anything reads them. The empty context menu and the
    ''' disabled shortcuts keep paste and cut from writing free text into the mask.
    ''' </summary>
    Public Sub New()
        SetMaskParams()
        ContextMenuStrip = New ContextMenuStrip
        ContextMenu = Nothing
        Multiline = False
        ShortcutsEnabled = False

        m_ErrProv = New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}
    End Sub

    <Browsable(False)>
    <Category("Daten")>
    Public Property Angle As Double?
        Get
            ' Stored degrees are rounded again and converted to radians; 45° gives π/4 ≈ 0.7854.
            If m_AngleDeg IsNot Nothing Then
                Return RoundToTenthOfMinute(m_AngleDeg.Value) / 180 * Math.PI
            End If
            Return Nothing
        End Get
        Set(Value As Double?)
            'Limit to default value
            m_AngleDeg = Nothing

            ' The value is converted from radians to degrees and rounded. A value outside
            ' MinValue..MaxValue leaves the box empty rather than clamped: with MaxValue 120, π
            ' (180°) clears it.
            If Value IsNot Nothing Then

                'Convert to degree and round to one tenth minute.
                Dim AngleDeg As Double = RoundToTenthOfMinute(Value.Value * 180 / Math.PI)

                If AngleDeg >= m_MinValue AndAlso AngleDeg <= m_MaxValue Then m_AngleDeg = AngleDeg
            End If

            'Anzeigen
            Text = AlignText(Deg2AngleStr(m_AngleDeg))

            ' Raised on every assignment, even when the value is rejected or unchanged.
            RaiseEvent AngleChanged(Me, New EventArgs)

        End Set
    End Property

    <Browsable(True)>
    <Category("Darstellung")>
    <DefaultValue("_")>
    <Description("Zeichen zur Eingabeaufforderung")>
    Public Property PromptChar As Char
        Get
            Return m_PromptChar
        End Get
        Set(Value As Char)
            ' An invalid character is ignored without error, and so is one equal to PasswordChar,
            ' ° or ´.
            If MaskedTextProvider.IsValidPasswordChar(Value) AndAlso Value <> PasswordChar AndAlso Value <> m_DegSymbol AndAlso Value <> m_MinSymbol Then
                m_PromptChar = Value
            End If
        End Set
    End Property

    <Browsable(True)>
    <Category("Verhalten")>
    <DefaultValue(0.0)>
    <Description("Minimalwert der Eingabe")>
    Public Property MinValue As Double
        Get
            Return m_MinValue
        End Get
        Set(value As Double)
            ' Accepted only in the range [0, 360); other values are ignored. The stored angle is
            ' kept as it is, even when it lies outside the new limit.
            If value >= 0 AndAlso value < 360 Then
                If m_AngleDeg Is Nothing OrElse m_MinValue <> value Then
                    m_MinValue = value
                    ' SetMaskParams also clears all prompt flags, so the redraw shows the full
                    ' value.
                    SetMaskParams()

                    'Anzeigen
                    Text = AlignText(Deg2AngleStr(m_AngleDeg))
                End If
            End If
        End Set
    End Property

    <Browsable(True)>
    <Category("Verhalten")>
    <DefaultValue(120.0)>
    <Description("Maximalwert der Eingabe")>
    Public Property MaxValue As Double
        Get
            Return m_MaxValue
        End Get
        Set(value As Double)
            ' Accepted only in (0, 360). Through SetMaskParams it also sets the degree width: 120
            ' gives 3 digits, 90 gives 2, 5 gives 1.
            If value > 0 AndAlso value < 360 Then
                If m_AngleDeg Is Nothing OrElse m_MaxValue <> value Then
                    m_MaxValue = value
                    SetMaskParams()

                    'Anzeigen
                    Text = AlignText(Deg2AngleStr(m_AngleDeg))
                End If
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsWarning As Boolean
        Get
            ' True while the ErrorProvider holds a non-blank message for this control, as set by
            ' OnValidated.
            Return Not String.IsNullOrWhiteSpace(m_ErrProv.GetError(Me))
        End Get
    End Property

    <Browsable(False)>
    Public WriteOnly Property IsWarningInterrupted As Boolean
        Set(value As Boolean)
            m_IsWarningInterrupted = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' True only for an enabled control without a valid angle.
            Return Enabled And m_AngleDeg Is Nothing
        End Get
    End Property

    <Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)

            ' An empty text clears the angle. Any other text is not parsed back into it, because
            ' only the editing methods change m_AngleDeg.
            If String.IsNullOrEmpty(value) Then m_AngleDeg = Nothing

            MyBase.Text = value
        End Set
    End Property

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)

        ' With a value, every prompt flag is cleared so the whole angle shows. Otherwise a prompt
        ' mask such as "___° __._´" (culture decimal separator) is shown, and every digit slot is
        ' flagged.
        If m_AngleDeg IsNot Nothing Then
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = False
            Next
        Else
            'Reset Prompt char index
            Dim PromptMask As String = $"{New String(m_PromptChar, m_NumDegDigits)}{m_DegSymbol} {New String(m_PromptChar, 2)}{CultureManager.DecimalSeparator}{m_PromptChar}{m_MinSymbol}"
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = PromptMask(i) = m_PromptChar
            Next

            'Anzeigen
            Text = AlignText(PromptMask)
        End If

        ' Selects the whole mask, so the first key typed replaces it.
        Me.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)

        Me.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    ''' <summary>
    ''' Alignment decides whether a leading space exists, which moves every mask index.
    ''' </summary>
    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
        MyBase.OnTextAlignChanged(e)

        'Masken parameter neu errechnen
        SetMaskParams()

        'Anzeigen
        Text = AlignText(Deg2AngleStr(m_AngleDeg))
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        ' Only while focused; the sign of Delta selects up or down.
        If Focused Then OneStep(e.Delta)
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        ' RightShift first completes partly typed fields. For example, a lone degree digit typed
        ' as "_5_" (read as 50) becomes 005 when 5 is in range.
        MyBase.OnValidated(e)

        'Führende Nullen anzeigen
        RightShift(ShiftDegrees:=True, ShiftMinutes:=True)

        'Anzeigen
        Text = AlignText(Deg2AngleStr(m_AngleDeg))

        'Check warning
        If Not m_IsWarningInterrupted AndAlso (m_AngleDeg < 15 OrElse m_AngleDeg > 70) Then
            ' Reached when the warning is not interrupted and the angle is below 15 or above 70
            ' degrees. An empty angle compares as Nothing and falls to the Else branch. The icon
            ' is replaced only if the resource exists.
            Dim rs As Object = My.Resources.ResourceManager.GetObject("WarningIcon")
            If rs IsNot Nothing Then m_ErrProv.Icon = CType(rs, Icon)
            m_ErrProv.SetIconPadding(Me, 2)
            m_ErrProv.SetError(Me, m_ResourceManager.GetString("InterceptWarn"))
        Else
            ' An empty message removes the error indicator.
            m_ErrProv.SetError(Me, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Decides every key before the TextBox sees it. Returning True marks the key as handled, so
    ''' only keys sent to MyBase get default processing.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        If msg.Msg = WM_KEYDOWN Then
            Dim KeyDown As Keys = CType(msg.WParam.ToInt32(), Keys)
            ' Shift must not be held, so shifted digit keys, which give symbols, are not taken as
            ' digits.
            Dim IsNumberKey As Boolean = m_NumberDic.ContainsKey(KeyDown) AndAlso Control.ModifierKeys <> Keys.Shift
            ' Any of these keys finishes the minutes field the same way: the culture's separator
            ' key with or without Shift, the numeric-pad decimal key or the comma key.
            Dim IsCommaKey As Boolean = (KeyDown = CultureManager.DecimalSeparatorKey OrElse (KeyDown Or Keys.Shift) = CultureManager.DecimalSeparatorKey OrElse KeyDown = Keys.Decimal OrElse KeyDown = Keys.Oemcomma)
            ' The Oem5 key, with or without Shift, finishes the degree field.
            Dim IsMoveBack As Boolean = (KeyDown = Keys.Oem5 OrElse (KeyDown Or Keys.Shift) = Keys.Oem5)
            Dim IsKeyPos1 As Boolean = KeyDown = Keys.Home
            Dim IsKeyEnd As Boolean = KeyDown = Keys.End
            Dim IsKeyEnter As Boolean = KeyDown = Keys.Enter
            Dim IsKeydelete As Boolean = KeyDown = Keys.Delete
            Dim IsKeybackspace As Boolean = KeyDown = Keys.Back
            Dim IsKeytab As Boolean = KeyDown = Keys.Tab
            Dim IsKeyspace As Boolean = KeyDown = Keys.Space
            Dim IsKeyarrowhor As Boolean = KeyDown = Keys.Left OrElse KeyDown = Keys.Right
            Dim IsKeyarrow As Boolean = KeyDown = Keys.Up OrElse KeyDown = Keys.Down

            'IsValidKey nach jedem Keydown
            m_IsValidKey = False

            ' Tab and the horizontal arrows keep their default behaviour, such as moving between
            ' controls and moving the caret.
            If IsKeytab OrElse IsKeyarrowhor Then
                'Standartverhalten etwa zum wechseln der Controls
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsKeyPos1 Then
                SelectionStart = m_MaskStartIndex
                SelectionLength = 0
                Return True
            ElseIf IsKeyEnd Then
                ' Places the caret just after ´.
                SelectionStart = m_MaskStartIndex + m_MaskLength
                SelectionLength = 0
                Return True
            ElseIf IsKeyEnter Then
                'Übergabe an Elterncontrol
                msg.WParam = New IntPtr(CInt(Keys.Tab))
                ' Enter is rewritten to Tab, so the base processing moves focus as Tab would.
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsKeydelete Then
                ' With no selection, Delete clears the one slot under the caret.
                If SelectionLength = 0 Then SelectionLength = 1
                ClearSelection()

                m_IsValidKey = True

                Return True

            ElseIf IsKeybackspace Then
                ClearBackspace()

                m_IsValidKey = True

                Return True

            ElseIf IsKeyarrow Then
                ' Keys.Up is 38 and Keys.Down is 40, so 39 minus the key code gives +1 for up and
                ' −1 for down.
                OneStep(39 - KeyDown)
                m_IsValidKey = True
                Return True

            ElseIf SelectionStart >= m_MaskLength + m_MaskStartIndex - 1 Then
                ' The caret is on or past ´, so no digit slot is left and the key is swallowed.
                Return True
            ElseIf IsKeyspace Then
                'Nur nach vorne springen
                If m_SeparatorIndex_Single.Contains(SelectionStart) OrElse SelectionStart = m_SeparatorIndex_Double OrElse Text(SelectionStart) = m_PromptChar OrElse Text(SelectionStart) = " "c Then
                    ' Space only moves forward over an empty slot or a separator, skipping 1 past
                    ' a single separator or 2 past ° and its space; a filled digit under the caret
                    ' blocks it.
                    SelectionStart += 1
                    If m_SeparatorIndex_Single.Contains(SelectionStart) Then
                        SelectionStart += 1
                    ElseIf SelectionStart = m_SeparatorIndex_Double Then
                        SelectionStart += 2
                    End If
                    SelectionLength = 0
                End If

                Return True
            ElseIf (IsMoveBack AndAlso SelectionStart <= m_SeparatorIndex_Single(0)) OrElse (IsCommaKey AndAlso SelectionStart >= m_SeparatorIndex_Double AndAlso SelectionStart <= m_SeparatorIndex_Single(1)) Then

                ' The move-back key in the degree field, or the decimal key between ° and the
                ' separator, finishes that field. With a value it clears the selection and shifts
                ' the typed digits right: "_5_" becomes 005.
                If m_AngleDeg IsNot Nothing Then

                    ClearSelection()

                    RightShift(ShiftDegrees:=IsMoveBack, ShiftMinutes:=IsCommaKey)

                    m_IsValidKey = True

                End If

                'Sprungpunkt wählen
                If IsMoveBack Then
                    ' The caret is put on the space before the minutes or on the decimal
                    ' separator; SetText(1) then advances it to the first minute digit or to the
                    ' tenth digit.
                    SelectionStart = m_SeparatorIndex_Single(0)
                Else
                    SelectionStart = m_SeparatorIndex_Single(1)
                End If

                'Anzeigen
                SetText(1)

                Return True

            ElseIf IsNumberKey Then
                m_IsValidKey = ProcessKeyDown(KeyDown)

                Return True
            End If

            ' Every other key is swallowed, so no free character can enter the mask.
            Return True
        ElseIf msg.Msg = WM_KEYUP Then
            If m_IsValidKey Then
                Return MyBase.PreProcessMessage(msg)
            Else
                Return True
            End If
        Else
            Return MyBase.PreProcessMessage(msg)
        End If

    End Function

    ''' <summary>
    ''' Builds the candidate text on copies of the text and the flags, and commits the value, the
    ''' flags and the redraw only when the new angle is valid. Returns whether the digit was
    ''' accepted.
    ''' </summary>
    Private Function ProcessKeyDown(KeyDown As Keys) As Boolean

        'currenttext
        Dim NewText() As Char = Text.ToCharArray
        'currentpromptchar
        Dim NewPromptCharIndex(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, NewPromptCharIndex, m_MaskLength)

        ' With a value, selected digit slots (not the ´ slot) become prompts, so typing over a
        ' selection starts from empty slots.
        If m_AngleDeg IsNot Nothing Then
            'Clear current Selection
            For z = SelectionStart To SelectionStart + SelectionLength - 1
                If z >= m_MaskStartIndex AndAlso z < m_MaskStartIndex + m_MaskLength - 1 AndAlso NewText(z) <> CultureManager.DecimalSeparator AndAlso NewText(z) <> m_DegSymbol AndAlso NewText(z) <> " " Then
                    NewText(z) = m_PromptChar
                    NewPromptCharIndex(z - m_MaskStartIndex) = True
                End If
            Next
        End If

        'new text with key pressed
        Dim KeyText As String = New String(NewText)
        ' Relative index of the first minute digit, which is N+2 for N degree digits.
        Dim SeparatorIndex As Integer = m_SeparatorIndex_Single(0) + 1 - m_MaskStartIndex

        ' A caret before the mask, or on a separator, first steps onto the next digit slot.
        If SelectionStart < m_MaskStartIndex OrElse m_SeparatorIndex_Single.Contains(SelectionStart) Then
            SelectionStart += 1
        ElseIf SelectionStart = m_SeparatorIndex_Double Then
            SelectionStart += 2
        End If

        'If necessary add leading zero before number
        If m_NumDegDigits = 3 AndAlso SelectionStart = m_MaskStartIndex AndAlso KeyText(m_MaskStartIndex) = m_PromptChar AndAlso KeyText(m_MaskStartIndex + 1) = m_PromptChar Then
            ' With three degree digits and an empty field, a first digit above 1 goes into the
            ' middle slot and the hundreds become a shown 0: typing 5 gives "05_", read as 50.
            If Char.GetNumericValue(m_NumberDic(KeyDown)) > 1 Then
                NewPromptCharIndex(0) = False
                SelectionStart += 1
            End If
        End If

        ' A first minute digit above 5 in an empty minute field goes into the units slot: 7 gives
        ' minutes 07.
        If SelectionStart = m_MaskStartIndex + SeparatorIndex AndAlso KeyText(m_MaskStartIndex + SeparatorIndex) = m_PromptChar AndAlso KeyText(m_MaskStartIndex + SeparatorIndex + 1) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic(KeyDown)) > 5 Then
            NewPromptCharIndex(SeparatorIndex) = False
            SelectionStart += 1
        End If

        'Check if Change allowed
        NewPromptCharIndex(SelectionStart - m_MaskStartIndex) = False

        'New text
        KeyText = KeyText.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) & m_NumberDic(KeyDown) & KeyText.Substring(SelectionStart + 1)


        'Check Value
        Dim NewDegrees As Integer = CInt(KeyText.Substring(0, m_NumDegDigits).Replace(m_PromptChar, "0"))
        ' Minutes come from the four characters "mm.m": "3_.5" reads as 30.5.
        Dim NewMinutes As Double = CDbl(KeyText.Substring(SeparatorIndex, 4).Replace(m_PromptChar, "0"))

        ' Degrees of 360 or more, or minutes above 59.9, reject the key and leave everything
        ' unchanged.
        If NewDegrees >= 360 OrElse NewMinutes > 59.9 Then
            'Invalid Input
            Return False
        End If

        ' For example, 12° 30.5´ gives 12 + 30.5/60 ≈ 12.5083°.
        Dim NewAngle As Double = NewDegrees + NewMinutes / 60
        ' Out of range, the implied trailing zero is dropped by dividing the degrees by ten, as
        ' long as trailing degree slots are empty.
        If NewAngle < m_MinValue OrElse NewAngle > m_MaxValue Then
            'Versuch einstellige Grade rechts zu schieben
            Dim ShiftPos As Integer = m_NumDegDigits - KeyText.Substring(0, m_NumDegDigits).TrimEnd(m_PromptChar).Length
            ' ShiftPos counts the empty trailing degree slots; with none there is nothing to shift
            ' and the key is rejected.
            If ShiftPos < 1 Then Return False

            Dim ShiftSteps As Integer
            ' With MaxValue 70 and two digits, typing 8 first reads as 80; 8 is in range, so "08"
            ' shows and the caret advances one extra slot.
            For z = 1 To ShiftPos
                Dim DegreeNew As Double = Math.Truncate(NewDegrees / 10) + NewMinutes / 60
                If DegreeNew >= m_MinValue AndAlso DegreeNew <= m_MaxValue Then
                    NewAngle = DegreeNew
                    ShiftSteps = z
                    'New character set
                    NewPromptCharIndex(SelectionStart - m_MaskStartIndex + ShiftSteps) = False
                    Exit For
                End If
            Next

            If ShiftSteps < 1 Then Return False

            'Move one char right
            SelectionStart += ShiftSteps
        End If

        'Set new Value
        m_AngleDeg = NewAngle

        'Raise AngleChanged Event
        RaiseEvent AngleChanged(Me, New EventArgs)

        'Set text and change promptcharindex
        Array.Copy(NewPromptCharIndex, m_PromptCharIndex, m_MaskLength)

        ' SetText(1) redraws and moves the caret past the new digit and any separator after it.
        SetText(1)

        Return True
    End Function

    ''' <summary>
    ''' With KeyDown, rebuilds the text from the angle, overlays the prompts and moves the caret
    ''' SelectionStep places, skipping separators. Without it (arrows, wheel), the flags are
    ''' recomputed from the fresh text and the whole mask is selected if focused.
    ''' </summary>
    Private Sub SetText(Optional SelectionStep As Integer = -1, Optional KeyDown As Boolean = True)
        Dim TempStart As Integer = SelectionStart
        Dim TempText As String = AlignText(Deg2AngleStr(m_AngleDeg))

        If KeyDown Then
            'Platzhalter ausblenden
            Dim RawText() As Char = TempText.ToCharArray

            For i = 0 To m_MaskLength - 1
                If m_PromptCharIndex(i) Then RawText(m_MaskStartIndex + i) = m_PromptChar
            Next

            TempText = New String(RawText)
        Else
            'Platzhalter anzeigen
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = TempText(i) = m_PromptChar
            Next
        End If

        Text = TempText

        If KeyDown Then
            ' The caret moves only forward and only inside the mask; otherwise it stays. A step
            ' from the last minute digit lands on the separator and is pushed one more, onto the
            ' tenth digit.
            Dim TempSelStart As Integer = TempStart + SelectionStep
            If SelectionStep > 0 AndAlso TempSelStart <= m_MaskLength + m_MaskStartIndex Then
                If m_SeparatorIndex_Single.Contains(TempSelStart) Then
                    TempSelStart += 1
                ElseIf TempSelStart = m_SeparatorIndex_Double Then
                    TempSelStart += 2
                End If
                SelectionStart = TempSelStart
            Else
                SelectionStart = TempStart
            End If
            SelectionLength = 0
        Else
            'Markieren
            If Focused Then Me.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub
    ''' <summary>
    ''' Turns selected digit slots into prompts and stores the angle parsed from what is left. A
    ''' result outside the limits leaves the text and the value untouched.
    ''' </summary>
    Private Sub ClearSelection()

        If SelectionLength = 0 Then Exit Sub

        'currenttext
        Dim NewText() As Char = Text.ToCharArray
        'currentpromptchar
        Dim NewPromptCharIndex(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, NewPromptCharIndex, m_MaskLength)

        Dim FirstDelPos As Integer = -1
        For z = SelectionStart To SelectionStart + SelectionLength - 1
            ' Only digit slots inside the mask are cleared; separators, symbols and spaces keep
            ' their characters.
            If z >= m_MaskStartIndex AndAlso z < m_MaskStartIndex + m_MaskLength AndAlso NewText(z) <> CultureManager.DecimalSeparator AndAlso NewText(z) <> m_DegSymbol AndAlso NewText(z) <> m_MinSymbol AndAlso NewText(z) <> " " Then
                NewText(z) = m_PromptChar
                NewPromptCharIndex(z - m_MaskStartIndex) = True
                If FirstDelPos < 0 Then FirstDelPos = z
            End If
        Next

        'Neue Gradzahl
        Dim KeyText As String = New String(NewText, m_MaskStartIndex, m_MaskLength)
        ' AngleStr2Deg yields Nothing when every digit slot is a prompt, which empties the box.
        Dim NewAngle As Double? = If(KeyText.Count(Function(c) c = m_PromptChar) <> m_MaskLength - 3, AngleStr2Deg(KeyText), Nothing)
        ' A Nothing angle compares as Nothing, so it passes this check and is stored.
        If NewAngle < MinValue OrElse NewAngle > m_MaxValue Then Exit Sub

        'Setzen
        m_AngleDeg = NewAngle

        'Raise AngleChanged Event
        RaiseEvent AngleChanged(Me, New EventArgs)

        Array.Copy(NewPromptCharIndex, m_PromptCharIndex, m_MaskLength)
        Text = New String(NewText)

        ' With no digit cleared, the caret returns to the selection start.
        If FirstDelPos < 0 Then FirstDelPos = SelectionStart
        SelectionStart = FirstDelPos
        SelectionLength = 0

    End Sub
    ''' <summary>
    ''' Turns a caret-only Backspace into a one-character selection of the previous digit slot, then
    ''' clears it with ClearSelection.
    ''' </summary>
    Private Sub ClearBackspace()
        If SelectionLength = 0 Then
            If SelectionStart = 0 Then
                'Nothing todo !
                Exit Sub
            ElseIf SelectionStart = m_SeparatorIndex_Double + 2 Then
                ' From the first minute digit, the caret jumps back 3, over the space and °, to
                ' the last degree digit.
                SelectionStart -= 3
            ElseIf m_SeparatorIndex_Single.Contains(SelectionStart - 1) OrElse SelectionStart - 1 = m_SeparatorIndex_Double Then
                ' When the previous slot is a separator, the caret skips it and lands on the digit
                ' before it.
                SelectionStart -= 2
            Else
                SelectionStart -= 1
            End If

            SelectionLength = 1
        End If
        ClearSelection()
    End Sub

    ''' <summary>
    ''' Recomputes the mask geometry from the alignment and MaxValue. Left-aligned with MaxValue 120
    ''' this gives start 1, 3 digits, length 10, single separators {5, 8, 10} and double separator
    ''' 4. The ReDim clears all prompt flags.
    ''' </summary>
    Private Sub SetMaskParams()
        'Startindex
        m_MaskStartIndex = If(TextAlign = HorizontalAlignment.Left, 1, 0)

        'Anzahl stellen Winkel
        Select Case m_MaxValue
            ' The degree width is chosen from MaxValue alone, so MinValue never changes the mask.
            Case < 10
                m_NumDegDigits = 1
            Case < 100
                m_NumDegDigits = 2
            Case Else
                m_NumDegDigits = 3
        End Select

        'Masken länge
        m_MaskLength = 7 + m_NumDegDigits

        'Platzhalterindex
        ReDim m_PromptCharIndex(0 To m_MaskLength - 1)

        'Feste Symbole
        m_SeparatorIndex_Single = {m_MaskStartIndex + 1 + m_NumDegDigits,
            m_MaskStartIndex + 4 + m_NumDegDigits,
            m_MaskStartIndex + m_MaskLength - 1}

        m_SeparatorIndex_Double = m_MaskStartIndex + m_NumDegDigits
    End Sub
    ''' <summary>
    ''' The one pad space keeps the mask off the border. For left and right alignment it is the
    ''' reason m_MaskStartIndex or the index range is offset.
    ''' </summary>
    Private Function AlignText(Text As String) As String
        Select Case TextAlign
            Case HorizontalAlignment.Left
                Return Space(1) & Text
            Case HorizontalAlignment.Right
                Return Text & Space(1)
            Case Else
                Return Text
        End Select
    End Function
    ''' <summary>
    ''' Steps the angle by one tenth of a minute in the sign of Direction and stops at the limits.
    ''' An empty box starts at MinValue and is shown even when no step is possible.
    ''' </summary>
    Private Sub OneStep(Direction As Integer)

        'Startwert belegen
        Dim WasEmpty As Boolean = m_AngleDeg Is Nothing
        If WasEmpty Then m_AngleDeg = m_MinValue

        If Direction > 0 AndAlso m_AngleDeg.Value < m_MaxValue Then
            ' Rounding after the step removes floating drift, so repeated steps stay on the
            ' tenth-minute grid.
            m_AngleDeg = RoundToTenthOfMinute(m_AngleDeg.Value + m_TenthOfMinute)
            'Raise AngleChanged Event
            RaiseEvent AngleChanged(Me, New EventArgs)

            'Set text and change promptcharindex
            SetText(KeyDown:=False)

            'Markieren
            Me.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf Direction < 0 AndAlso m_AngleDeg.Value > m_MinValue Then
            m_AngleDeg = RoundToTenthOfMinute(m_AngleDeg.Value - m_TenthOfMinute)
            'Raise AngleChanged Event
            RaiseEvent AngleChanged(Me, New EventArgs)

            'Set text and change promptcharindex
            SetText(KeyDown:=False)

            'Markieren
            Me.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf WasEmpty Then
            'Raise AngleChanged Event
            RaiseEvent AngleChanged(Me, New EventArgs)

            'Set text and change promptcharindex
            SetText(KeyDown:=False)

            'Markieren
            Me.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub
    ''' <summary>
    ''' Keeps whole degrees and rounds the minute part to one decimal through MathUtils.RoundApprox.
    ''' A rounded 60 carries into the next degree: 44.99999° becomes 45°.
    ''' </summary>
    Private Function RoundToTenthOfMinute(Degree As Double) As Double

        'Runden auf 1/10 Minuten
        Dim NewDegree As Double = Math.Truncate(Degree)
        Dim NewMinute As Double = MathUtils.RoundApprox((Degree - NewDegree) * 60, 1, MidpointRounding.AwayFromZero)

        If NewMinute = 60 Then
            ' At or above MaxValue the degree is not raised; only the minutes reset to 0.
            If NewDegree < m_MaxValue Then NewDegree += 1
            NewMinute = 0
        End If

        Return NewDegree + NewMinute / 60

    End Function
    ''' <summary>
    ''' Expects the mask-only text, starting at m_MaskStartIndex. Returns Nothing when the text is
    ''' short or every digit slot is a prompt; otherwise it reads empty slots as 0: "012° 3_.5´"
    ''' gives 12 + 30.5/60.
    ''' </summary>
    Private Function AngleStr2Deg(TextToConvert As String) As Double?
        If TextToConvert.Length < m_MaskLength OrElse TextToConvert.Count(Function(c) c = m_PromptChar) = m_MaskLength - 4 Then
            Return Nothing
        Else
            Dim Degrees As Integer
            Dim Minutes As Double
            ' The minute field starts two places after °; both parts are parsed with the culture
            ' from CultureManager.
            If Not Integer.TryParse(TextToConvert.Substring(0, m_NumDegDigits).Replace(m_PromptChar, "0"), System.Globalization.NumberStyles.Integer, CultureManager.ThreadCulture, Degrees) OrElse
                Not Double.TryParse(TextToConvert.Substring(m_SeparatorIndex_Double - m_MaskStartIndex + 2, 4).Replace(m_PromptChar, "0"), System.Globalization.NumberStyles.Float, CultureManager.ThreadCulture, Minutes) Then
                Return Nothing
            End If
            Return Degrees + Minutes / 60
        End If
    End Function
    ''' <summary>
    ''' Renders the angle with zero-padded degrees and minutes, rounded and carried like
    ''' RoundToTenthOfMinute. With three digits, 45.5° gives "045° 30.0´".
    ''' </summary>
    Private Function Deg2AngleStr(Degree As Double?) As String
        If Degree IsNot Nothing Then

            'Runden auf 1/10 Minuten Nachkommastelle
            Dim NewDegree As Double = Math.Truncate(Degree.Value)
            Dim NewMinute As Double = MathUtils.RoundApprox((Degree.Value - NewDegree) * 60, 1, MidpointRounding.AwayFromZero)

            If NewMinute = 60 Then
                If NewDegree < m_MaxValue Then NewDegree += 1
                NewMinute = 0
            End If

            Return String.Format("{0:" & New String("0"c, m_NumDegDigits) & "}{1} {2:00.0}{3}", NewDegree, m_DegSymbol, NewMinute, m_MinSymbol)
        Else
            ' An empty angle gives blanks of the same length, with the symbols in their slots, so
            ' mask indices stay valid.
            Return New String(" "c, m_NumDegDigits) & m_DegSymbol & New String(" "c, 3) & CultureManager.DecimalSeparator & " " & m_MinSymbol
        End If
    End Function

    ''' <summary>
    ''' Completes partly typed fields by dropping implied trailing zeros, as long as the result
    ''' stays in range. AngleChanged is raised only if the value actually changed.
    ''' </summary>
    Private Sub RightShift(ShiftDegrees As Boolean, ShiftMinutes As Boolean)

        If m_AngleDeg Is Nothing Then Exit Sub

        'Runden auf 1/10 Minuten Nachkommastelle
        Dim NewDeg As Double = Math.Truncate(m_AngleDeg.Value)
        Dim NewMin As Double = MathUtils.RoundApprox((m_AngleDeg.Value - NewDeg) * 60, 1, MidpointRounding.AwayFromZero)

        If NewMin = 60 Then
            If NewDeg < m_MaxValue Then NewDeg += 1
            NewMin = 0
        End If
        Dim OldDeg As Double = NewDeg
        Dim OldMin As Double = NewMin

        If ShiftDegrees Then
            'Winkel ohne führende Nullen
            Dim ZeroShift As Integer = m_NumDegDigits - Text.Substring(m_MaskStartIndex, m_NumDegDigits).TrimEnd(m_PromptChar).Length
            ' Tries the largest shift first. With "5__" read as 500 and MaxValue 120, dividing by
            ' 100 gives 5, which is in range.
            For i = ZeroShift To 1 Step -1
                Dim DegreeNew As Double = Math.Truncate(NewDeg / (10 ^ i))
                Dim NewAngle As Double = DegreeNew + NewMin / 60
                If NewAngle >= m_MinValue AndAlso NewAngle <= m_MaxValue Then
                    NewDeg = DegreeNew
                    Exit For
                End If
            Next

            ' After shifting, every degree slot shows its digit, giving leading zeros such as 005.
            For i = 0 To m_NumDegDigits - 1
                m_PromptCharIndex(i) = False
            Next
        End If

        If ShiftMinutes Then
            'Null an erste Minuten stelle anhängen
            If Text.Substring(m_SeparatorIndex_Single(0) + 1, 2).TrimEnd(m_PromptChar).Length = 1 Then
                ' Exactly one typed minute digit, as in "5_" read as 50.3, becomes 5.3 minutes
                ' when the result is in range.
                Dim MinuteTrunc As Double = Math.Truncate(NewMin)
                Dim MinuteNew As Double = Math.Truncate(MinuteTrunc / 10) + (NewMin - MinuteTrunc)
                Dim NewAngle As Double = NewDeg + MinuteNew / 60
                If NewAngle >= m_MinValue AndAlso NewAngle <= m_MaxValue Then NewMin = MinuteNew
            End If

            ' The two minute slots (relative N+2 and N+3) show their digits from now on.
            m_PromptCharIndex(m_NumDegDigits + 2) = False
            m_PromptCharIndex(m_NumDegDigits + 3) = False
        End If

        'Änderung aufzeichnen
        If NewDeg <> OldDeg OrElse NewMin <> OldMin Then
            ' The new degrees and minutes are combined into the stored degree value.
            m_AngleDeg = NewDeg + NewMin / 60
            'Raise AngleChanged Event
            RaiseEvent AngleChanged(Me, New EventArgs)
        End If

    End Sub
End Class
