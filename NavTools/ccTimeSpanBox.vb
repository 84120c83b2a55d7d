''' <summary>
''' Provides a single-line text box for entering a signed hours-and-minutes TimeSpan through a fixed
''' mask made of an optional sign, two hour digits, the culture's time separator and two minute
''' digits. Key-down messages are caught in PreProcessMessage and sent to ProcessKeyDown,
''' ClearSelection, ClearBackspace or OneStep, which update the nullable value, raise
''' TimeSpanChanged and redraw through SetText and CreateText. All editing methods share the mask
''' geometry from SetMaskParams (start, length, separator index) and the per-position prompt flags
''' in m_PromptCharIndex, so SetMaskParams must run again whenever the sign or alignment changes. On
''' validation, partly typed fields are shifted right and the prompts are dropped.
''' </summary>
<System.ComponentModel.DesignerCategory("")>
Public Class ccTimeSpanBox : Inherits TextBox
    Public Event TimeSpanChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Window message codes for key down and key up, compared against msg.Msg in PreProcessMessage.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    ''' <summary>
    ''' Maps both top-row and keypad digit keys to the character written into the mask;
    ''' ProcessKeyDown also reads it to get the digit's numeric value.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {
        {Keys.D0, "0"c}, {Keys.D1, "1"c}, {Keys.D2, "2"c}, {Keys.D3, "3"c}, {Keys.D4, "4"c},
        {Keys.D5, "5"c}, {Keys.D6, "6"c}, {Keys.D7, "7"c}, {Keys.D8, "8"c}, {Keys.D9, "9"c},
        {Keys.NumPad0, "0"c}, {Keys.NumPad1, "1"c}, {Keys.NumPad2, "2"c}, {Keys.NumPad3, "3"c}, {Keys.NumPad4, "4"c},
        {Keys.NumPad5, "5"c}, {Keys.NumPad6, "6"c}, {Keys.NumPad7, "7"c}, {Keys.NumPad8, "8"c}, {Keys.NumPad9, "9"c}}
    ''' <summary>
    ''' Keys that set the sign character; these reach ProcessKeyDown only when HasSign is set.
    ''' </summary>
    Private ReadOnly m_SignDic As New Dictionary(Of Keys, Char) From {
       {Keys.Oemplus, "+"c}, {Keys.Add, "+"c}, {Keys.OemMinus, "-"c}, {Keys.Subtract, "-"c}}
    ''' <summary>
    ''' Text index of the time separator, one higher when left alignment adds a leading padding
    ''' space.
    ''' </summary>
    Private m_SeparatorIndex As Integer
    ''' <summary>
    ''' Text index where the mask starts: 1 for left alignment, after the padding space, otherwise
    ''' 0.
    ''' </summary>
    Private m_MaskStartIndex As Integer
    ''' <summary>
    ''' Number of mask characters: 5, plus 1 when a sign is shown.
    ''' </summary>
    Private m_MaskLength As Integer
    Private m_SignLength As Integer
    ''' <summary>
    ''' One flag per mask position; True means the position shows the prompt char instead of the
    ''' value's digit. Index 0 is the sign position when HasSign is set.
    ''' </summary>
    Private m_PromptCharIndex() As Boolean
    ''' <summary>
    ''' Nothing means no valid input. A zero typed with a sign is held as plus or minus one
    ''' millisecond, so the sign survives until validation.
    ''' </summary>
    Private m_TimeSpan As TimeSpan? = Nothing
    Private m_HasSign As Boolean = True
    Private m_MinValue As System.TimeSpan = New TimeSpan(-23, -59, 0)
    Private m_MaxValue As System.TimeSpan = New TimeSpan(23, 59, 0)
    Private m_PromptChar As Char = "_"c
    ''' <summary>
    ''' Result of the last key down, read on the matching key up to decide whether the base class
    ''' sees it.
    ''' </summary>
    Private m_IsValidKey As Boolean

    '-------------------------------------------------------
    ' init
    '-------------------------------------------------------
    Sub New()
        ' An empty strip and disabled shortcuts keep paste and the default edit commands away, so
        ' the text changes only through the key handling below.
        ContextMenuStrip = New ContextMenuStrip
        ContextMenu = Nothing
        Multiline = False ' for better binding support
        ShortcutsEnabled = False
        ' Computes mask geometry for the initial sign and alignment settings and allocates the
        ' prompt flag array.
        SetMaskParams()
    End Sub

#Region "Properties"
    '----------------------------------------
    ' current value
    '----------------------------------------
    <System.ComponentModel.Browsable(False),
             System.ComponentModel.Category("Daten")>
    Public Property TimeSpan As TimeSpan?
        Get
            Return m_TimeSpan
        End Get

        Set(Value As TimeSpan?)
            ' A null or out-of-range value leaves the control empty instead of clamping it; an
            ' accepted value is rounded to whole minutes. With the default range, 25:00 yields
            ' Nothing.
            m_TimeSpan = Nothing
            If Value.HasValue AndAlso Value.Value >= m_MinValue AndAlso Value.Value <= m_MaxValue Then
                m_TimeSpan = Value.Value.RoundTimeSpan(RoundToOption.Minute)
            End If
            ' Redraws without prompt chars and selects the whole mask when focused; the event is
            ' raised even if the value did not change.
            SetText(-1, False)
            RaiseEvent TimeSpanChanged(Me, New EventArgs())
        End Set
    End Property

    '----------------------------------------
    ' prompt char
    '----------------------------------------
    <System.ComponentModel.Browsable(True),
             System.ComponentModel.Category("Darstellung"), System.ComponentModel.DefaultValue("_"),
             System.ComponentModel.Description("Zeichen zur Eingabeaufforderung")>
    Public Property PromptChar As Char
        Get
            Return m_PromptChar
        End Get

        Set(Value As Char)
            ' Silently ignores characters rejected by MaskedTextProvider.IsValidPasswordChar, the
            ' password char and the time separator; the separator must differ because the editing
            ' code tells separator and prompt positions apart by character.
            If System.ComponentModel.MaskedTextProvider.IsValidPasswordChar(Value) AndAlso Value <> MyBase.PasswordChar AndAlso Value <> CultureManager.TimeSeparator Then
                m_PromptChar = Value
            End If
        End Set
    End Property

    '----------------------------------------
    ' min. value
    '----------------------------------------
    <System.ComponentModel.Browsable(True),
      System.ComponentModel.Category("Verhalten"),
      System.ComponentModel.DefaultValue(GetType(TimeSpan), "-23:59"),
      System.ComponentModel.Description("Minimalwert der Eingabe")>
    Public Property MinValue As System.TimeSpan
        Get
            Return m_MinValue
        End Get

        Set(Value As System.TimeSpan)
            '----------
            ' range
            '----------
            If Value.Duration().TotalHours < 24 Then
                ' Only bounds under 24 hours in magnitude are accepted; the current value is not
                ' rechecked or clamped against a new bound.
                If m_TimeSpan Is Nothing OrElse System.TimeSpan.Compare(m_MinValue, Value) <> 0 Then m_MinValue = Value
            End If
        End Set
    End Property

    '----------------------------------------
    ' max. value
    '----------------------------------------
    <System.ComponentModel.Browsable(True),
     System.ComponentModel.Category("Verhalten"),
     System.ComponentModel.DefaultValue(GetType(TimeSpan), "23:59"),
     System.ComponentModel.Description("Maximalwert der Eingabe")>
    Public Property MaxValue As System.TimeSpan
        Get
            Return m_MaxValue
        End Get

        Set(Value As System.TimeSpan)
            '----------
            ' range
            '----------
            If Value.TotalHours < 24 Then
                ' Unlike MinValue, the test uses signed TotalHours, so any negative bound passes;
                ' the current value is not rechecked.
                If m_TimeSpan Is Nothing OrElse System.TimeSpan.Compare(m_MaxValue, Value) <> 0 Then m_MaxValue = Value
            End If
        End Set
    End Property

    '----------------------------------------
    ' sign
    '----------------------------------------
    <System.ComponentModel.Browsable(True),
     System.ComponentModel.Category("Verhalten"),
     System.ComponentModel.DefaultValue(True),
     System.ComponentModel.Description("Vorzeichenindikator")>
    Public Property HasSign As Boolean
        Get
            Return m_HasSign
        End Get

        Set(Sign As Boolean)
            m_HasSign = Sign
            ' Turning the sign off makes a negative value positive, e.g. -01:30 becomes 01:30, and
            ' reports the change.
            If m_TimeSpan.HasValue AndAlso Not m_HasSign Then
                m_TimeSpan = m_TimeSpan.Value.Duration()
                RaiseEvent TimeSpanChanged(Me, New EventArgs())
            End If
            ' Sign length changes the mask length and separator index, so geometry and flags are
            ' rebuilt before redrawing.
            SetMaskParams()
            SetText(-1, False)
        End Set
    End Property

    '-------------------------------------------
    ' valid input
    '-------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' Reports an error only for an enabled control without a value; a disabled control
            ' never reports one.
            Return Enabled And Not m_TimeSpan.HasValue
        End Get
    End Property

    '----------------------------
    ' recived from textbox
    '----------------------------
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(Value As String)
            ' Assigning empty text clears the value without raising TimeSpanChanged; non-empty
            ' text is shown but never parsed into the value.
            If String.IsNullOrEmpty(Value) Then m_TimeSpan = Nothing
            MyBase.Text = Value
        End Set
    End Property
#End Region

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' With a value, every digit is shown; without one, the mask is filled with prompts, e.g.
        ' "___:__" with a sign, and every position except the separator is flagged.
        If m_TimeSpan.HasValue Then
            For n = 0 To m_MaskLength - 1
                m_PromptCharIndex(n) = False
            Next
        Else
            Dim newText = New String(m_PromptChar, 2 + m_SignLength) & CultureManager.TimeSeparator &
                                                                New String(m_PromptChar, 2)
            For n = 0 To m_MaskLength - 1
                m_PromptCharIndex(n) = newText(n) = m_PromptChar
            Next
            Text = AlignText(newText)
        End If
        ' Selecting the whole mask means a typed digit starts a fresh entry, because
        ' ProcessKeyDown turns selected positions into prompts first.
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub
    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub
    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
        MyBase.OnTextAlignChanged(e)
        ' Alignment moves the mask start and separator index, so geometry is recomputed and the
        ' text redrawn.
        SetMaskParams()
        SetText(-1, False)
    End Sub
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Only the sign of the wheel delta matters; each wheel event moves the value by one
        ' minute.
        If Focused Then OneStep(e.Delta)
    End Sub
    Protected Overrides Sub OnValidated(e As EventArgs)
        MyBase.OnValidated(e)
        If m_TimeSpan.HasValue Then
            ' Rebuilding from Hours and Minutes drops seconds, milliseconds and the
            ' one-millisecond signed-zero marker, so a typed -00:00 becomes zero and is then shown
            ' with the ± sign.
            m_TimeSpan = New TimeSpan(m_TimeSpan.Value.Hours, m_TimeSpan.Value.Minutes, 0)
            ' Completes partly typed fields within range: hours shown as "2_" become 02, and
            ' minutes "3_" become 03.
            RightShift(True, True)
            ' CreateText adds no prompt overlay, so all digits are shown.
            Text = CreateText()
        End If
    End Sub
    '------------------------------------------------------
    ' preprocess all keydown messages
    '------------------------------------------------------
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        '-----------------------------
        ' keydown message
        '-----------------------------
        If msg.Msg = WM_KEYDOWN Then
            ' For a key-down message, WParam holds the virtual key code, which matches the Keys
            ' value without modifiers.
            Dim KeyDown As Keys = CType(CType(msg.WParam, IntPtr).ToInt32, Keys)
            ' Digits count unless Shift alone is held.
            Dim IsNumberKey As Boolean = m_NumberDic.ContainsKey(KeyDown) AndAlso Control.ModifierKeys <> Keys.Shift
            ' Matches CultureManager.TimeSeparatorKey either directly or after adding Shift, so
            ' the shifted form of the key also counts; the keypad decimal key is accepted too.
            Dim IsTimeSeparatorKey = KeyDown = CultureManager.TimeSeparatorKey OrElse (KeyDown Or Keys.Shift) = CultureManager.TimeSeparatorKey OrElse KeyDown = Keys.Decimal
            ' AndAlso binds tighter than OrElse, so the Shift test applies only to the
            ' main-keyboard minus and plus keys, not the keypad ones.
            Dim IsMinusKey As Boolean = KeyDown = Keys.Subtract OrElse KeyDown = Keys.OemMinus AndAlso Control.ModifierKeys <> Keys.Shift
            Dim IsPlusKey As Boolean = KeyDown = Keys.Add OrElse KeyDown = Keys.Oemplus AndAlso Control.ModifierKeys <> Keys.Shift
            Dim IsHomeKey As Boolean = KeyDown = Keys.Home
            Dim IsEndKey As Boolean = KeyDown = Keys.End
            Dim IsEnterKey As Boolean = KeyDown = Keys.Enter
            Dim IsDelKey As Boolean = KeyDown = Keys.Delete
            Dim IsBackspaceKey As Boolean = KeyDown = Keys.Back
            Dim IsTabKey As Boolean = KeyDown = Keys.Tab
            Dim IsSpaceKey As Boolean = KeyDown = Keys.Space
            Dim IsCursorMoveKey As Boolean = KeyDown = Keys.Left OrElse KeyDown = Keys.Right
            Dim IsCursorIncreaseDecreaseKey As Boolean = KeyDown = Keys.Up OrElse KeyDown = Keys.Down
            ' Reset on each key down; only the branches that change or may change the value set
            ' it, and the key up reads it.
            m_IsValidKey = False
            '-----------------------
            ' valid key
            '-----------------------
            If IsTabKey OrElse IsCursorMoveKey Then
                ' Tab and the left and right arrows keep their normal handling.
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsHomeKey Then
                ' Home and End move the caret to the start of the mask and just past its end,
                ' skipping the alignment padding.
                SelectionStart = m_MaskStartIndex
                SelectionLength = 0
                Return True
            ElseIf IsEndKey Then
                SelectionStart = m_MaskStartIndex + m_MaskLength
                SelectionLength = 0
                Return True
            ElseIf IsEnterKey Then
                ' Enter is rewritten as Tab before the base handling, so it is treated as the Tab
                ' key.
                msg.WParam = New IntPtr(Keys.Tab)
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsDelKey Then
                ' Delete without a selection clears the single character to the right of the
                ' caret.
                If SelectionLength = 0 Then SelectionLength = 1
                ClearSelection()
                m_IsValidKey = True
                Return True
            ElseIf IsBackspaceKey Then
                ' Backspace, including the hop over the separator, is handled in ClearBackspace.
                ClearBackspace()
                m_IsValidKey = True
                Return True
            ElseIf IsCursorIncreaseDecreaseKey Then
                ' Keys.Up is 38 and Keys.Down is 40, so this yields +1 for Up and -1 for Down.
                OneStep(39 - CInt(KeyDown))
                m_IsValidKey = True
                Return True
            ElseIf SelectionStart >= m_MaskLength + m_MaskStartIndex Then
                ' With the caret after the last mask position, every other key is swallowed with
                ' no effect.
                Return True
            End If
            If IsSpaceKey Then
                ' Space moves the caret past an empty, blank or separator position without
                ' touching the value, and skips the separator as well.
                If SelectionStart = m_SeparatorIndex OrElse Text(SelectionStart) = m_PromptChar OrElse Text(SelectionStart) = " "c Then
                    SelectionStart += 1
                    If SelectionStart = m_SeparatorIndex Then SelectionStart += 1
                    SelectionLength = 0
                End If
            End If
            '-----------------------
            ' hour separator
            '-----------------------
            If IsTimeSeparatorKey AndAlso SelectionStart <= m_SeparatorIndex AndAlso m_TimeSpan.HasValue Then
                ' select all from right to left
                ClearSelection()
                ' Shifts only the hours, so a lone first digit "2_" becomes 02. The caret is then
                ' placed on the separator, and SetText(+1) moves it on to the first minute digit.
                RightShift(True, False)
                m_IsValidKey = True
                ' set cursor to right on separator
                SelectionStart = m_SeparatorIndex
                SelectionLength = 0
                ' output
                SetText(+1)
            End If
            '-----------------------
            ' sign key
            '-----------------------
            If IsNumberKey OrElse m_HasSign AndAlso SelectionStart <= m_MaskStartIndex AndAlso (IsMinusKey OrElse IsPlusKey) Then
                ' Sign keys are taken only with HasSign and the caret at or before the mask start;
                ' digits are taken anywhere in the mask. Every key down not passed on above is
                ' swallowed, so the base TextBox never inserts characters itself.
                m_IsValidKey = ProcessKeyDown(KeyDown)
            End If
            '-----------------------------
            ' a char typed 
            '-----------------------------
            Return True
        End If
        If msg.Msg = WM_KEYUP Then
            ' A key up reaches the base class only if its key down was accepted; otherwise it is
            ' swallowed.
            Return If(m_IsValidKey, MyBase.PreProcessMessage(msg), True)
        End If
        '-----------------------------
        ' another message
        '-----------------------------
        Return MyBase.PreProcessMessage(msg)
    End Function
    '-----------------------------------------------------------------------
    ' a char typed 
    '-----------------------------------------------------------------------
    Private Function ProcessKeyDown(KeyDown As Keys) As Boolean
        ' Works on copies of the text and prompt flags and commits them only after the new value
        ' passes the range checks, so a rejected key leaves the display unchanged.
        Dim Chars() As Char = Text.ToCharArray
        Dim PromptCharIndex As Boolean() = New Boolean(m_MaskLength - 1) {}
        Array.Copy(m_PromptCharIndex, PromptCharIndex, m_MaskLength)

        '-----------------------
        ' select all
        '-----------------------
        If m_TimeSpan.HasValue Then
            ' set mask to empty for every selected char
            For n = SelectionStart To SelectionStart + SelectionLength - 1
                ' With an existing value, selected digits become prompts first, so typing over a
                ' selection starts those fields fresh; the separator is never replaced.
                If n >= m_MaskStartIndex AndAlso n < m_MaskStartIndex + m_MaskLength AndAlso
                   Chars(n) <> CultureManager.TimeSeparator Then
                    Chars(n) = m_PromptChar
                    PromptCharIndex(n - m_MaskStartIndex) = True
                End If
            Next
        End If
        For n = m_MaskStartIndex To m_MaskStartIndex + m_MaskLength - 1
            ' Blank positions from an empty display become prompts, so they read as zero below.
            If Chars(n) = " "c Then
                Chars(n) = m_PromptChar
                PromptCharIndex(n - m_MaskStartIndex) = True
            End If
        Next
        '-----------------------
        ' sign key
        '-----------------------
        Dim newText = New String(Chars)
        Dim sign As Char = Nothing
        ' A sign key replaces the character at the mask start and drops the leading padding. Both
        ' branches leave newText beginning at the mask start, which is why the indexes below use
        ' m_SignLength without m_MaskStartIndex.
        If m_SignDic.TryGetValue(KeyDown, sign) Then
            If SelectionStart < m_MaskStartIndex Then SelectionStart = m_MaskStartIndex
            PromptCharIndex(0) = False
            newText = sign & newText.Substring(m_MaskStartIndex + m_SignLength)
        Else
            ' Digits are never written into the sign position or onto the separator; the caret
            ' moves to the next digit slot instead.
            If SelectionStart < m_MaskStartIndex + m_SignLength Then
                SelectionStart = m_MaskStartIndex + m_SignLength
            ElseIf SelectionStart = m_SeparatorIndex Then
                SelectionStart += 1
            End If
            ' No valid hour starts with a digit above 2, so when both hour slots are empty the
            ' digit goes into the second slot and the first shows 0: typing 7 gives 07. This also
            ' clears the flag at mask position 0.
            If SelectionStart = m_MaskStartIndex + m_SignLength AndAlso newText(m_MaskStartIndex + m_SignLength) = m_PromptChar AndAlso newText(m_MaskStartIndex + m_SignLength + 1) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic(KeyDown)) > 2 Then
                PromptCharIndex(0) = False
                PromptCharIndex(m_SignLength) = False
                SelectionStart += 1
            End If
            ' In the same way, a first minute digit above 5 goes into the second minute slot:
            ' typing 8 gives 08.
            If SelectionStart = m_SeparatorIndex + 1 AndAlso newText(m_SeparatorIndex + 1) = m_PromptChar AndAlso newText(m_SeparatorIndex + 2) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic(KeyDown)) > 5 Then
                PromptCharIndex(m_SeparatorIndex - m_MaskStartIndex + 1) = False
                SelectionStart += 1
            End If
            PromptCharIndex(SelectionStart - m_MaskStartIndex) = False
            ' Overwrites the character at the caret with the digit and keeps the rest of the text,
            ' including any trailing padding.
            newText = newText.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) & m_NumberDic(KeyDown) & newText.Substring(SelectionStart + 1)
        End If
        '--------------------------------
        ' hour value
        '--------------------------------
        Dim hours As Integer = CInt(newText.Substring(m_SignLength, 2).Replace(m_PromptChar, "0"))
        ' Prompts read as 0 in both fields, so a lone first digit counts as tens: "2_" gives 20
        ' hours until RightShift turns it into 02. More than 23 hours or 59 minutes rejects the
        ' key.
        Dim minutes As Integer = CInt(newText.Substring(m_SignLength + 3, 2).Replace(m_PromptChar, "0"))
        If hours > 23 OrElse minutes > 59 Then Return False
        '--------------------------------
        ' incorrect input
        '--------------------------------
        Dim Value = New TimeSpan(hours, minutes, 0)
        If m_HasSign AndAlso newText.StartsWith("-"c) Then Value = Value.Negate
        ' If the tens reading is out of range, the hour digits are retried as units. With MaxValue
        ' 05:00, typing 3 in the first hour slot reads 30 and fails, then reads 03 and passes; the
        ' second hour slot is marked filled and the caret moves on. Minute digits get no such
        ' retry.
        If Value < m_MinValue OrElse Value > m_MaxValue Then
            hours = CInt(newText.Substring(m_SignLength, 2).Replace(m_PromptChar, String.Empty).PadLeft(2, "0"c))
            Value = New TimeSpan(hours, minutes, 0)
            If m_HasSign AndAlso newText.StartsWith("-"c) Then Value = Value.Negate
            If Value < m_MinValue OrElse Value > m_MaxValue Then
                Return False
            End If
            PromptCharIndex(m_SignLength + 1) = False
            SelectionStart += 1
        End If
        '------------------------------
        ' change value
        '------------------------------
        If m_HasSign AndAlso Value.Equals(System.TimeSpan.Zero) Then
            ' With a sign, zero is stored as one millisecond carrying the typed sign, so -00:00
            ' keeps its minus while editing; OnValidated strips the millisecond later.
            Value = System.TimeSpan.FromMilliseconds(1)
            If newText.StartsWith("-"c) Then Value = Value.Negate
        End If
        m_TimeSpan = Value
        ' The event fires before the flags are committed; SetText(+1) then moves the caret one
        ' position on, skipping the separator.
        RaiseEvent TimeSpanChanged(Me, New EventArgs())
        ' set format
        Array.Copy(PromptCharIndex, m_PromptCharIndex, m_MaskLength)
        SetText(+1)
        Return True
    End Function

    ''' <summary>
    ''' Redraws the current value and places the caret. With KeyDown, flagged positions are shown as
    ''' the prompt char and the caret moves by SelectionStep from where it was; otherwise plain
    ''' digits are shown and, when focused, the whole mask is selected.
    ''' </summary>
    Private Sub SetText(Optional SelectionStep As Integer = -1, Optional KeyDown As Boolean = True)
        ' backup cursor
        Dim idx = SelectionStart
        ' create a new text
        Dim newText = CreateText()

        If KeyDown Then
            Dim Chars() As Char = newText.ToCharArray
            Dim HasPromptChar As Boolean
            ' set mask to empty for every selected char
            For n = 0 To m_MaskLength - 1
                If m_PromptCharIndex(n) Then
                    HasPromptChar = True
                    Chars(m_MaskStartIndex + n) = m_PromptChar
                End If
            Next
            newText = New String(Chars)
            ' with prompt chars, show "+" instead of "±"
            If HasPromptChar Then
                ' CreateText marks an exact zero with ±; while fields are still open, the sign is
                ' shown as +.
                newText = newText.Replace("±"c, "+"c)
            End If

        End If

        ' output
        Text = newText

        If KeyDown Then
            ' set selection to next item
            Dim ns As Integer = idx + SelectionStep
            ' The step is applied only forward and only up to the mask end, hopping over the
            ' separator; otherwise the caret stays put. With a sign and no padding, a caret at 2
            ' steps to 3, the separator, and lands on 4.
            If SelectionStep > 0 AndAlso ns <= m_MaskLength + m_MaskStartIndex Then
                If ns = m_SeparatorIndex Then ns += 1
                SelectionStart = ns
            Else
                SelectionStart = idx
            End If
        Else
            If Focused Then MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub


    ''' <summary>
    ''' Builds the display from the value alone: absolute hour and minute components around the
    ''' culture separator, with a leading -, + or (for exactly zero) ± when HasSign is set. An empty
    ''' value gives blanks around the separator. AlignText adds the padding last.
    ''' </summary>
    Private Function CreateText() As String
        ' text
        Dim newText As String
        If m_TimeSpan.HasValue Then
            newText = Math.Abs(m_TimeSpan.Value.Hours).ToString("00") & CultureManager.TimeSeparator &
                      Math.Abs(m_TimeSpan.Value.Minutes).ToString("00")
            If m_HasSign Then
                newText = If(m_TimeSpan.Value < System.TimeSpan.Zero, "-"c, If(m_TimeSpan.Value = System.TimeSpan.Zero, "±"c, "+"c)) & newText
            End If
        Else
            newText = "  " & CultureManager.TimeSeparator & "  "
            If m_HasSign Then
                newText = " " & newText
            End If
        End If
        Return AlignText(newText)
    End Function

    ''' <summary>
    ''' Replaces selected mask characters with prompts and works out the value again; without a
    ''' selection nothing happens.
    ''' </summary>
    Private Sub ClearSelection()
        ' test text is selected
        If SelectionLength = 0 Then Exit Sub
        '---------------------------------------
        ' backup variables
        '---------------------------------------
        Dim Chars() As Char = Text.ToCharArray
        Dim PromptCharIndex As Boolean() = New Boolean(m_MaskLength - 1) {}
        Array.Copy(m_PromptCharIndex, PromptCharIndex, m_MaskLength)
        ' replace selected chars with a mask prompt char
        Dim SelectedFromIndex As Integer = -1
        ' Positions outside the mask and the separator are skipped; SelectedFromIndex keeps the
        ' first cleared position for the caret.
        For n = SelectionStart To SelectionStart + SelectionLength - 1
            If n >= m_MaskStartIndex AndAlso n < m_MaskStartIndex + m_MaskLength AndAlso
               Chars(n) <> CultureManager.TimeSeparator Then
                Chars(n) = m_PromptChar
                PromptCharIndex(n - m_MaskStartIndex) = True
                If SelectedFromIndex < 0 Then SelectedFromIndex = n
            End If
        Next
        '----------------------------------
        ' set time
        '----------------------------------
        Dim TimeString As String = New String(Chars, m_MaskStartIndex, m_MaskLength)
        Dim newHour As Integer = CInt(TimeString.Substring(m_SignLength, 2).Replace(m_PromptChar, "0"c))
        Dim newMinute As Integer = CInt(TimeString.Substring(m_SignLength + 3, 2).Replace(m_PromptChar, "0"c))
        Dim NewTimeSpan As TimeSpan?
        ' empty input
        If TimeString.Count(Function(c) c = m_PromptChar) = m_SignLength + 4 Then
            ' The value becomes empty only when the sign and all four digits are prompts; clearing
            ' just the digits of +12:30 leaves +__:__, which reads as zero.
            NewTimeSpan = Nothing
        Else
            ' valid input
            NewTimeSpan = New TimeSpan(newHour, newMinute, 0)
            If m_HasSign AndAlso TimeString.StartsWith("-"c) Then NewTimeSpan = NewTimeSpan.Value.Negate
            ' An out-of-range result abandons the whole edit: text, flags and value stay as they
            ' were.
            If NewTimeSpan < m_MinValue OrElse NewTimeSpan > m_MaxValue Then
                Exit Sub
            End If
        End If
        m_TimeSpan = NewTimeSpan
        RaiseEvent TimeSpanChanged(Me, New EventArgs())
        ' set data
        Array.Copy(PromptCharIndex, m_PromptCharIndex, m_MaskLength)
        ' Writes the masked text directly, then collapses the caret to the first cleared position,
        ' or to where the selection began.
        Text = New String(Chars)
        If SelectedFromIndex < 0 Then SelectedFromIndex = SelectionStart
        SelectionStart = SelectedFromIndex
        SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Without a selection, selects the character left of the caret (or the last hour digit when
    ''' the caret sits just after the separator) and clears it through ClearSelection; at the very
    ''' start of the text nothing happens.
    ''' </summary>
    Private Sub ClearBackspace()
        If SelectionLength = 0 Then
            If SelectionStart = 0 Then Exit Sub
            If SelectionStart = m_SeparatorIndex + 1 Then
                SelectionStart -= 2
            Else
                SelectionStart -= 1
            End If
            SelectionLength = 1
        End If
        ClearSelection()
    End Sub
    ''' <summary>
    ''' Derives mask geometry from HasSign and TextAlign. With a sign and left alignment the text
    ''' looks like " +12:30": mask start 1, length 6, separator at 4. ReDim also resets every prompt
    ''' flag to False.
    ''' </summary>
    Private Sub SetMaskParams()
        m_MaskStartIndex = 0
        m_SignLength = 0
        If m_HasSign Then m_SignLength = 1
        m_MaskLength = 5 + m_SignLength
        m_SeparatorIndex = 2 + m_SignLength
        ReDim m_PromptCharIndex(m_MaskLength - 1)
        '------------------------
        ' left aligment
        '-------------------------
        If TextAlign = HorizontalAlignment.Left Then
            m_MaskStartIndex = 1
            m_SeparatorIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Adds one padding space on the side the text is aligned to; centred text gets none. Only left
    ''' padding moves m_MaskStartIndex.
    ''' </summary>
    Private Function AlignText(Text As String) As String
        Select Case TextAlign
            Case HorizontalAlignment.Left
                Return " " & Text
            Case HorizontalAlignment.Right
                Return Text & " "
            Case Else
                Return Text
        End Select
    End Function
    ''' <summary>
    ''' Moves the value one minute up for a positive Direction or down for a negative one, within
    ''' MinValue and MaxValue; at a bound nothing changes and no event is raised.
    ''' </summary>
    Private Sub OneStep(Direction As Integer)
        If Not m_TimeSpan.HasValue Then
            ' An empty control is seeded at zero when the range spans zero, otherwise at MinValue.
            ' It is then moved one minute against Direction so the step below lands on the seed:
            ' wheel up on an empty box with the default range gives -00:01, then 00:00.
            If m_MinValue < System.TimeSpan.Zero AndAlso m_MaxValue > System.TimeSpan.Zero Then
                m_TimeSpan = System.TimeSpan.Zero
            Else
                m_TimeSpan = m_MinValue
            End If
            m_TimeSpan = m_TimeSpan.Value.Subtract(System.TimeSpan.FromMinutes(Math.Sign(Direction)))
        End If
        If Direction > 0 AndAlso m_TimeSpan.Value < m_MaxValue Then
            m_TimeSpan = m_TimeSpan.Value.Add(System.TimeSpan.FromMinutes(1))
            ' A stepped value is complete, so all prompt flags are cleared before the mask is
            ' redrawn and selected.
            Array.Clear(m_PromptCharIndex, 0, m_MaskLength)
            RaiseEvent TimeSpanChanged(Me, New EventArgs())
            SetText(-1, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf Direction < 0 AndAlso m_TimeSpan.Value > m_MinValue Then
            m_TimeSpan = m_TimeSpan.Value.Subtract(System.TimeSpan.FromMinutes(1))
            Array.Clear(m_PromptCharIndex, 0, m_MaskLength)
            RaiseEvent TimeSpanChanged(Me, New EventArgs())
            SetText(-1, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub
    ''' <summary>
    ''' Turns a lone first digit, read as tens, into units: hours "2_" (20) become 02, and minutes
    ''' "3_" (30) become 03. Each field shifts only when asked and when its second slot shows the
    ''' prompt. A shift that would leave the range is skipped, but that field's flags are cleared
    ''' either way. Zero and empty values are left alone.
    ''' </summary>
    Private Sub RightShift(ShiftHours As Boolean, ShiftMinutes As Boolean)
        If Not m_TimeSpan.HasValue OrElse m_TimeSpan.Value = System.TimeSpan.Zero Then Exit Sub
        ' Rebuilding without days keeps the hour and minute components and the milliseconds, so
        ' the sign and the signed-zero marker survive.
        Dim ShiftTime As New TimeSpan(0, m_TimeSpan.Value.Hours, m_TimeSpan.Value.Minutes, 0, m_TimeSpan.Value.Milliseconds)
        Dim NewTime As TimeSpan
        If ShiftHours AndAlso Text(m_MaskStartIndex + m_SignLength + 1) = m_PromptChar Then
            NewTime = New TimeSpan(0, CInt(ShiftTime.Hours / 10), ShiftTime.Minutes, 0, ShiftTime.Milliseconds)
            If NewTime >= m_MinValue AndAlso NewTime <= m_MaxValue Then
                ShiftTime = NewTime
            End If
            m_PromptCharIndex(m_SignLength) = False
            m_PromptCharIndex(m_SignLength + 1) = False
        End If
        If ShiftMinutes AndAlso Text(m_MaskStartIndex + m_SignLength + 4) = m_PromptChar Then
            NewTime = New TimeSpan(0, ShiftTime.Hours, CInt(ShiftTime.Minutes / 10), 0, ShiftTime.Milliseconds)
            If NewTime >= m_MinValue AndAlso NewTime <= m_MaxValue Then
                ShiftTime = NewTime
            End If
            m_PromptCharIndex(m_SignLength + 3) = False
            m_PromptCharIndex(m_SignLength + 4) = False
        End If
        ' The event is raised only when a shift actually changed the value.
        If ShiftTime <> m_TimeSpan Then
            m_TimeSpan = ShiftTime
            RaiseEvent TimeSpanChanged(Me, New EventArgs())
        End If
    End Sub

End Class
