' Edits a signed angle as a fixed eight-character mask: three degree digits, decimal separator,
' tenths digit, degree sign, space and an east/west letter. The value is held in degrees, rounded
' to a tenth, and exposed in radians through Var. PreProcessMessage intercepts key messages and
' routes them to ProcessKeyDown, ClearSelection or ClearBackspace. These edit copies of the text
' and of the per-position prompt flags, check the result against MinValue and MaxValue, and only
' then commit both and call SetText. AlignText resets the mask start and separator indexes for the
' current TextAlign, and all caret arithmetic depends on it. On validation, DegreesRightShift
' turns partly typed degrees such as "1__" into 1.
Imports System.ComponentModel
Imports System.Windows.Forms

<System.ComponentModel.DesignerCategory("")>
Public Class ccVarBox
    Inherits TextBox

#Region "Konstruktor"

    Public Sub New()
        ' These starting indexes are the left-aligned set, matching TextBox's default TextAlign;
        ' AlignText replaces them whenever text is rendered.
        m_MaskStartIndex = 1
        m_SeparatorIndex_Single = m_SingleLeft
        m_SeparatorIndex_Double = m_DoubleLeft
        m_MinValue = -180.0R
        m_MaxValue = 180.0R
        m_PromptChar = "_"c
        m_VarDeg = Nothing
        ' An empty menu replaces the built-in TextBox menu (Mono's sits in ContextMenu), and ShortcutsEnabled = False
        ' disables its own clipboard shortcuts. Copy and paste only run through
        ' PreProcessMessage.
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip
        Me.ContextMenu = Nothing
        MyBase.Multiline = False
        MyBase.ShortcutsEnabled = False
    End Sub

#End Region

#Region "KonstDelarationen"
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101

    Private Const m_DegSymbol As Char = "°"c
    Private Const m_MinSymbol As Char = "´"c
    ''' <summary>
    ''' Top-row and numpad digit keys map to the same character; PreProcessMessage still rejects
    ''' digits pressed with Shift alone.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {
        {Keys.D0, "0"c}, {Keys.NumPad0, "0"c},
        {Keys.D1, "1"c}, {Keys.NumPad1, "1"c},
        {Keys.D2, "2"c}, {Keys.NumPad2, "2"c},
        {Keys.D3, "3"c}, {Keys.NumPad3, "3"c},
        {Keys.D4, "4"c}, {Keys.NumPad4, "4"c},
        {Keys.D5, "5"c}, {Keys.NumPad5, "5"c},
        {Keys.D6, "6"c}, {Keys.NumPad6, "6"c},
        {Keys.D7, "7"c}, {Keys.NumPad7, "7"c},
        {Keys.D8, "8"c}, {Keys.NumPad8, "8"c},
        {Keys.D9, "9"c}, {Keys.NumPad9, "9"c}
    }

    ''' <summary>
    ''' Mask positions 0-2 hold degree digits, 3 the decimal separator, 4 the tenths digit, 5 the
    ''' degree sign, 6 a space and 7 the letter. Only positions 0, 1, 2, 4 and 7 are editable, which
    ''' is why prompt counts are compared with m_NumDegDigits + 2.
    ''' </summary>
    Private Const m_NumDegDigits As Integer = 3
    Private Const m_MaskLength As Integer = 8

    ''' <summary>
    ''' Offset of the mask within Text: 1 when left-aligned, because AlignText prepends a space,
    ''' otherwise 0.
    ''' </summary>
    Private m_MaskStartIndex As Integer
    ''' <summary>
    ''' Text indexes of the decimal separator and of the space before the letter; the caret jumps
    ''' one place past either, and the left-aligned set is shifted by one for the pad space.
    ''' </summary>
    Private m_SeparatorIndex_Single() As Integer = New Integer(1) {}
    Private m_SingleCenterAndRight() As Integer = New Integer() {3, 6}
    Private m_SingleLeft() As Integer = New Integer() {4, 7}

    ''' <summary>
    ''' Text index of the degree sign; a space follows it, so the caret jumps two places to land on
    ''' the letter.
    ''' </summary>
    Private m_SeparatorIndex_Double As Integer
    Private m_DoubleCenterAndRight As Integer = 5
    Private m_DoubleLeft As Integer = 6

    Private m_PromptChar As Char
    ''' <summary>
    ''' One flag per mask position, true where the position still shows the prompt because nothing
    ''' was entered there; SetText overlays the prompt on these positions while typing.
    ''' </summary>
    Private m_PromptCharIndex(m_MaskLength - 1) As Boolean

    ''' <summary>
    ''' Current value in degrees, already rounded to one decimal; Nothing means no valid entry.
    ''' </summary>
    Private m_VarDeg As Double?
    Private m_MinValue, m_MaxValue As Double
    ''' <summary>
    ''' Set on each WM_KEYDOWN; the matching WM_KEYUP reaches the base class only when the key down
    ''' was accepted as an edit.
    ''' </summary>
    Private m_IsValidKey As Boolean

    Private ReadOnly m_ResourceManager As Resources.ResourceManager = New Resources.ResourceManager(GetType(ccVarBox))
    ''' <summary>
    ''' The keys come from parsing the localized E and W resource strings as Keys member names, and
    ''' CChar keeps each string's first character, so each resource must name a Keys member or
    ''' construction throws.
    ''' </summary>
    Private ReadOnly m_OrientationDic As New Dictionary(Of Keys, Char) From {
        {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString("E")), CChar(m_ResourceManager.GetString("E"))},
        {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString("W")), CChar(m_ResourceManager.GetString("W"))}
    }

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' The setter converts radians to degrees, rounds to a tenth and leaves the box empty for
    ''' values outside MinValue..MaxValue. For example, 0.1 rad is 5.729…° and is stored as 5.7; the
    ''' getter then returns 5.7 / 180 · π ≈ 0.0995. VarChanged is raised on every set, even when the
    ''' value is rejected or unchanged.
    ''' </summary>
    <Browsable(False), Category("Daten")>
    Public Property Var As Double?
        Get
            If m_VarDeg.HasValue Then
                Return MathUtils.RoundApprox(m_VarDeg.Value, 1, MidpointRounding.AwayFromZero) / 180 * Math.PI
            Else
                Return Nothing
            End If
        End Get

        Set
            m_VarDeg = Nothing
            If Value.HasValue Then
                Dim val As Double = MathUtils.RoundApprox(Value.Value * 180 / Math.PI, 1, MidpointRounding.AwayFromZero)
                If val >= m_MinValue AndAlso val <= m_MaxValue Then m_VarDeg = val
            End If
            ' KeyDown = False renders the full value without prompts, rebuilds the prompt flags
            ' from the text and selects the whole mask if the box is focused.
            SetText(, False)
            RaiseEvent VarChanged(Me, New EventArgs())
        End Set
    End Property

    <Browsable(True)>
    <Category("Darstellung")>
    <DefaultValue("_"), Description("Zeichen zur Eingabeaufforderung")>
    Public Property PromptChar As Char
        Get
            Return m_PromptChar
        End Get

        Set(ByVal value As Char)
            ' Rejected characters are ignored without error; the prompt must differ from the
            ' degree and minute signs and from the password character, because positions are
            ' recognised by comparing characters.
            If MaskedTextProvider.IsValidPasswordChar(value) AndAlso value <> MyBase.PasswordChar AndAlso value <> m_DegSymbol AndAlso value <> m_MinSymbol Then
                m_PromptChar = value
            End If
        End Set
    End Property

    <Browsable(True)>
    <Category("Verhalten")>
    <DefaultValue(-180.0R), Description("Minimalwert der Eingabe")>
    Public Property MinValue As Double

        Get
            Return m_MinValue
        End Get

        Set
            ' Accepts -180 up to but excluding 180 and ignores other values; the current value is
            ' not re-checked against the new bound.
            If value < 180.0R AndAlso value >= -180.0R Then
                If Not m_VarDeg.HasValue OrElse m_MinValue <> value Then m_MinValue = value
            End If
        End Set
    End Property


    <Browsable(True)>
    <Category("Verhalten")>
    <DefaultValue(180.0R), Description("Maximalwert der Eingabe")>
    Public Property MaxValue As Double

        Get
            Return m_MaxValue
        End Get

        Set
            ' Accepts values above -180 up to and including 180.
            If value <= 180.0R AndAlso value > -180.0R Then
                If Not m_VarDeg.HasValue OrElse m_MaxValue <> value Then m_MaxValue = value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' A disabled box never reports an error; an enabled one does whenever no valid value
            ' is held.
            Return Me.Enabled And Not m_VarDeg.HasValue
        End Get
    End Property

    <Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' Clearing the text also clears the value, without raising VarChanged; any other text
            ' leaves m_VarDeg untouched.
            If String.IsNullOrEmpty(value) Then
                m_VarDeg = Nothing
            End If
            MyBase.Text = value
        End Set
    End Property
#End Region

#Region "Events"

    Public Event VarChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' With a value, every position counts as entered. Without one, a prompt mask such as "___._°
    ''' _" (with '.' as separator) is shown, with flags set on the five editable positions. The
    ''' whole mask is selected so that typing overwrites it.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        If m_VarDeg.HasValue Then
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = False
            Next
        Else
            Dim sBufferString As String = New String(m_PromptChar, m_NumDegDigits) & CultureManager.DecimalSeparator & m_PromptChar & m_DegSymbol & " " & m_PromptChar
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = sBufferString.Chars(i) = m_PromptChar
            Next
            Text = AlignText(sBufferString)
        End If
        ' Selecting from the mask start keeps the left-alignment pad space out of the selection.
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    Protected Overrides Sub OnTextAlignChanged(ByVal e As EventArgs)
        MyBase.OnTextAlignChanged(e)
        ' Re-rendering through AlignText moves the padding and updates the mask indexes for the
        ' new alignment.
        Text = AlignText(Deg2VarStr(m_VarDeg))
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Only a focused box reacts; a positive Delta steps up by 0.1 and a negative one steps
        ' down.
        If Focused Then OneStep(e.Delta)
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        MyBase.OnValidated(e)
        ' Partly typed degrees are resolved first; the full text is then rendered without prompt
        ' characters.
        DegreesRightShift()
        Text = AlignText(Deg2VarStr(m_VarDeg))
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Handles editing keys itself and returns True, so the native TextBox never sees them. Only
    ''' Tab, Left, Right, Enter (converted to Tab) and non-key messages reach the base class, and a
    ''' key up reaches it only when its key down was accepted.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        If msg.Msg = WM_KEYDOWN Then
            Dim KeyDown As Keys = msg.WParam.ToInt32
            Dim IsValidNumber As Boolean = m_NumberDic.ContainsKey(KeyDown) AndAlso ModifierKeys <> Keys.Shift
            ' Accepts the culture's separator key, also when it is defined together with Shift, as
            ' well as the numpad decimal key and the comma key.
            Dim IsValidSeparator As Boolean = KeyDown = CultureManager.DecimalSeparatorKey OrElse (KeyDown Or Keys.Shift) = CultureManager.DecimalSeparatorKey OrElse KeyDown = Keys.Decimal OrElse KeyDown = Keys.Oemcomma
            Dim IsValidOrientation As Boolean = m_OrientationDic.ContainsKey(KeyDown)
            Dim IsHome As Boolean = KeyDown = Keys.Home
            Dim IsEnd As Boolean = KeyDown = Keys.End
            Dim IsEnter As Boolean = KeyDown = Keys.Enter
            Dim IsDel As Boolean = KeyDown = Keys.Delete
            Dim IsBackspace As Boolean = KeyDown = Keys.Back
            Dim IsTab As Boolean = KeyDown = Keys.Tab
            Dim IsBlank As Boolean = KeyDown = Keys.Space
            Dim IsArrowLeftRight As Boolean = KeyDown = Keys.Left OrElse KeyDown = Keys.Right
            Dim IsArrowDownUp As Boolean = KeyDown = Keys.Up OrElse KeyDown = Keys.Down
            Dim IsCopy As Boolean = KeyDown = Keys.C AndAlso ModifierKeys = Keys.Control
            Dim IsPaste As Boolean = KeyDown = Keys.V AndAlso ModifierKeys = Keys.Control

            m_IsValidKey = False

            ' Tab and Left/Right keep their normal handling, so the caret can also come to rest on
            ' separators.
            If IsTab OrElse IsArrowLeftRight Then
                Return MyBase.PreProcessMessage(msg)
            End If

            If IsCopy OrElse IsPaste Then
                ' Clipboard keys work only through the cmsVariation menu's C and P items. Paste is
                ' clicked only when AppClipboard holds a variation, and both keys are swallowed in
                ' every case.
                If TypeOf ContextMenuStrip Is cmsVariation Then
                    Dim menu As cmsVariation = DirectCast(ContextMenuStrip, cmsVariation)
                    Dim button As ToolStripItem = Nothing
                    If IsCopy Then
                        button = menu.Items("C")
                    ElseIf IsPaste AndAlso AppClipboard.IsVariationInClipboard Then
                        button = menu.Items("P")
                    End If
                    If button IsNot Nothing Then button.PerformClick()
                    Return True
                End If
            End If

            If IsHome Then
                SelectionStart = m_MaskStartIndex
                SelectionLength = 0
            ElseIf IsEnd Then
                ' End places the caret just after the mask, where the branch below ignores every
                ' further key.
                SelectionStart = m_MaskStartIndex + m_MaskLength
                SelectionLength = 0
            ElseIf IsEnter Then
                ' Enter is rewritten as Tab so that the base class moves focus to the next
                ' control.
                msg.WParam = CType(Keys.Tab, IntPtr)
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsDel Then
                ' Delete with no selection clears the single character at the caret.
                If SelectionLength = 0 Then SelectionLength = 1
                ClearSelection()
                m_IsValidKey = True
            ElseIf IsBackspace Then
                ClearBackspace()
                m_IsValidKey = True
            ElseIf IsArrowDownUp Then
                ' Keys.Up is 38 and Keys.Down is 40, so this passes +1 for Up and -1 for Down.
                OneStep(39 - CInt(KeyDown))
                m_IsValidKey = True
            ElseIf SelectionStart >= m_MaskStartIndex + m_MaskLength Then
            ElseIf IsBlank Then
                ' Space only advances the caret, and only from a separator, prompt or blank
                ' position, jumping past any separator it lands on; it never overwrites a digit.
                If m_SeparatorIndex_Single.Contains(SelectionStart) OrElse m_SeparatorIndex_Double = SelectionStart OrElse Text.Chars(SelectionStart) = m_PromptChar OrElse Text.Chars(SelectionStart) = " "c Then
                    SelectionStart = SelectionStart + 1
                    If m_SeparatorIndex_Single.Contains(SelectionStart) Then
                        SelectionStart = SelectionStart + 1
                    ElseIf m_SeparatorIndex_Double = SelectionStart Then
                        SelectionStart = SelectionStart + 2
                    End If
                    SelectionLength = 0
                End If
            ElseIf IsValidSeparator AndAlso SelectionStart <= m_SeparatorIndex_Single(0) Then
                ' With a value, the separator key finalises the whole degrees. After any selection
                ' is cleared, DegreesRightShift turns, for example, "1__" (100) into 1, and
                ' SetText(1) then moves the caret to the tenths digit.
                If m_VarDeg.HasValue Then
                    ClearSelection()
                    DegreesRightShift()
                    m_IsValidKey = True
                End If

                SelectionStart = m_SeparatorIndex_Single(0)
                SetText(1)
            ElseIf IsValidNumber AndAlso SelectionStart < m_SeparatorIndex_Double Then
                ' Digits are accepted only before the degree sign, that is in the degree and
                ' tenths positions.
                m_IsValidKey = ProcessKeyDown(KeyDown)
            ElseIf IsValidOrientation Then
                m_IsValidKey = ProcessKeyDown(KeyDown)
            End If
        ElseIf msg.Msg = WM_KEYUP Then
            If m_IsValidKey Then Return MyBase.PreProcessMessage(msg)
        Else
            Return MyBase.PreProcessMessage(msg)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the edited text from copies of Text and of the prompt flags, parses it and checks its
    ''' range. Value, flags and text are committed only on success; False leaves the box unchanged
    ''' and marks the key as rejected.
    ''' </summary>
    Private Function ProcessKeyDown(ByVal KeyDown As Keys) As Boolean
        Dim sTextArray() As Char = Text.ToCharArray()
        Dim sPromptCharIdx(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, sPromptCharIdx, m_MaskLength)

        If m_VarDeg.HasValue Then
            ' Typing over a selection first turns its editable characters back into prompts.
            For i = SelectionStart To SelectionStart + SelectionLength - 1
                If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + m_MaskLength AndAlso Not (sTextArray(i) = CultureManager.DecimalSeparator OrElse sTextArray(i) = m_DegSymbol OrElse sTextArray(i) = m_MinSymbol OrElse sTextArray(i) = " "c) Then
                    sTextArray(i) = m_PromptChar
                    sPromptCharIdx(i - m_MaskStartIndex) = True
                End If
            Next
        End If
        Dim sText As String
        Dim KeySign As Char = Nothing
        If m_OrientationDic.TryGetValue(KeyDown, KeySign) Then
            ' An E or W key completes the number: unentered positions from the first degree digit
            ' through the tenths become 0. The text is rebuilt as the first seven mask characters
            ' plus the letter, with the caret on the letter.
            For i = m_MaskStartIndex To m_SeparatorIndex_Single(0) + 1
                If sPromptCharIdx(i - m_MaskStartIndex) Then
                    sTextArray(i) = "0"c
                    sPromptCharIdx(i - m_MaskStartIndex) = False
                End If
            Next
            sText = New String(sTextArray)
            SelectionStart = m_SeparatorIndex_Single(1) + 1
            sText = sText.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) & KeySign
            sPromptCharIdx(7) = False
        ElseIf m_NumberDic.TryGetValue(KeyDown, KeySign) Then
            sText = New String(sTextArray)
            ' The caret is moved off a separator, or into the mask if it is before it, before the
            ' digit is placed.
            If SelectionStart < m_MaskStartIndex OrElse m_SeparatorIndex_Single.Contains(SelectionStart) Then
                SelectionStart = SelectionStart + 1
            ElseIf m_SeparatorIndex_Double = SelectionStart Then
                SelectionStart = SelectionStart + 2
            End If

            ' Within ±180 the hundreds digit can only be 0 or 1. A digit above 1 typed into an
            ' empty first position therefore goes to the tens digit, and the hundreds becomes an
            ' entered 0: typing 5 gives "05_", read as 050.0 = 50.
            If SelectionStart = m_MaskStartIndex AndAlso sText.Chars(m_MaskStartIndex) = m_PromptChar AndAlso sText.Chars(m_MaskStartIndex + 1) = m_PromptChar AndAlso Char.GetNumericValue(KeySign) > 1 Then
                sPromptCharIdx(0) = False
                SelectionStart = SelectionStart + 1
            End If

            sPromptCharIdx(SelectionStart - m_MaskStartIndex) = False
            ' The typed digit replaces the character at the caret, and the text is cut so that it
            ' starts at the mask, dropping any leading pad space.
            sText = sText.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) & KeySign & sText.Substring(SelectionStart + 1)
        Else
            Return False
        End If

        Dim IsParsed As Double?
        ' Prompts count as 0, so partial input reads as if the remaining digits were zeros, and
        ' CDbl uses the current culture. A W letter negates the value; any other letter, including
        ' an unset one, counts as east.
        Dim sText0 As Double = CDbl(sText.Substring(0, m_NumDegDigits + 2).Replace(CStr(m_PromptChar), "0"))
        If sText0 <= 180.0R Then
            If sText.Substring(m_MaskLength - 1, 1) = m_ResourceManager.GetString("W") Then
                sText0 = -sText0
            End If
        Else
            Return False
        End If

        If sText0 >= m_MinValue AndAlso sText0 <= m_MaxValue Then
            IsParsed = sText0
        Else
            ' For an out-of-range value, trailing unentered degree digits allow the whole
            ' degrees to be divided by ten per digit. For example, with MaxValue 20, "05_" (50) becomes
            ' 5 and the caret moves one place further.
            Dim iReduceNum As Integer = m_NumDegDigits - sText.Substring(0, m_NumDegDigits).TrimEnd(m_PromptChar).Length
            If iReduceNum >= 1 Then
                Dim iRunIndex As Integer
                Dim x As Double
                For iCount As Integer = 1 To iReduceNum
                    Dim y As Double = Math.Truncate(sText0)
                    ' The fraction is rounded separately, so only the whole degrees are scaled
                    ' down.
                    x = Math.Truncate(y / (10 ^ iCount)) + MathUtils.RoundApprox(sText0 - y, 1, MidpointRounding.AwayFromZero)
                    If x >= m_MinValue AndAlso x <= m_MaxValue Then
                        sText0 = x
                        iRunIndex = iCount
                        For j As Integer = 1 To iRunIndex
                            sPromptCharIdx(SelectionStart - m_MaskStartIndex + j) = False
                        Next
                        Exit For
                    End If
                Next

                If iRunIndex >= 1 Then
                    SelectionStart = SelectionStart + iRunIndex
                    IsParsed = x
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If

        ' The value is committed first, so SetText renders it with the new prompt overlay and
        ' advances the caret by one, skipping separators.
        m_VarDeg = IsParsed
        RaiseEvent VarChanged(Me, New EventArgs())
        Array.Copy(sPromptCharIdx, m_PromptCharIndex, m_MaskLength)
        SetText(1)
        Return True
    End Function

    ''' <summary>
    ''' Renders m_VarDeg into Text. While typing, the stored prompt flags are overlaid and the caret
    ''' moves SelectionStep places over separators, but only forward and not past the mask end; the
    ''' default -1 keeps the old caret. Otherwise the flags are recomputed from the rendered text,
    ''' and the whole mask is selected if focused.
    ''' </summary>
    Private Sub SetText(Optional ByVal SelectionStep As Integer = -1, Optional ByVal KeyDown As Boolean = True)
        Dim OldPos As Integer = SelectionStart
        Dim sText As String = AlignText(Deg2VarStr(m_VarDeg))

        If KeyDown Then
            Dim sText_Char() As Char = sText.ToCharArray
            For i = 0 To m_MaskLength - 1
                If m_PromptCharIndex(i) Then
                    sText_Char(m_MaskStartIndex + i) = m_PromptChar
                End If
            Next
            sText = New String(sText_Char)
        Else
            For i = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = sText.Chars(i) = m_PromptChar
            Next
        End If

        Text = sText

        If KeyDown Then
            Dim NextPos As Integer = OldPos + SelectionStep

            If SelectionStep > 0 AndAlso NextPos <= m_MaskStartIndex + m_MaskLength Then
                If m_SeparatorIndex_Single.Contains(NextPos) Then
                    NextPos = NextPos + 1
                ElseIf m_SeparatorIndex_Double = NextPos Then
                    NextPos = NextPos + 2
                End If
                SelectionStart = NextPos
            Else
                SelectionStart = OldPos
            End If
            SelectionLength = 0
        ElseIf Focused Then
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the editable characters in the selection with prompts and re-derives the value from
    ''' what remains; if all five editable positions are prompts, the value becomes empty. If the
    ''' remainder parses outside MinValue..MaxValue, nothing changes. On success the caret moves to
    ''' the first cleared position.
    ''' </summary>
    Private Sub ClearSelection()
        Dim iNewPos As Integer

        If SelectionLength <> 0 Then
            Dim sText_Char() As Char = Text.ToCharArray()
            Dim sPromptCharIdx(m_MaskLength - 1) As Boolean
            Array.Copy(m_PromptCharIndex, sPromptCharIdx, m_MaskLength)

            iNewPos = -1
            For iCount As Integer = SelectionStart To SelectionStart + SelectionLength - 1
                If iCount >= m_MaskStartIndex AndAlso iCount < m_MaskStartIndex + m_MaskLength AndAlso Not (sText_Char(iCount) = CultureManager.DecimalSeparator OrElse sText_Char(iCount) = m_DegSymbol OrElse sText_Char(iCount) = m_MinSymbol OrElse sText_Char(iCount) = " "c) Then
                    sText_Char(iCount) = m_PromptChar
                    sPromptCharIdx(iCount - m_MaskStartIndex) = True
                    If iNewPos < 0 Then iNewPos = iCount
                End If
            Next


            Dim VarString As String = New String(sText_Char, m_MaskStartIndex, m_MaskLength)
            If VarString.Count(Function(c As Char) c = m_PromptChar) <> m_NumDegDigits + 2 Then
                Dim sAngle As Double? = VarStr2Deg(VarString)
                ' A Nothing from VarStr2Deg makes both lifted comparisons Nothing, which If treats
                ' as false, so the value is cleared.
                If sAngle < MinValue OrElse sAngle > m_MaxValue Then Exit Sub
                m_VarDeg = sAngle
            Else
                m_VarDeg = Nothing
            End If

            RaiseEvent VarChanged(Me, New EventArgs())
            Array.Copy(sPromptCharIdx, m_PromptCharIndex, m_MaskLength)
            Text = New String(sText_Char)
            If iNewPos < 0 Then iNewPos = SelectionStart
            SelectionStart = iNewPos
            SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' With no selection, selects the editable character left of the caret, skipping back over
    ''' separators. From the letter it jumps past the space and degree sign to the tenths digit;
    ''' from the tenths it jumps past the separator to the units digit. A caret at 0 does nothing.
    ''' </summary>
    Private Sub ClearBackspace()
        If SelectionLength = 0 Then
            If SelectionStart = 0 Then Exit Sub

            If m_SeparatorIndex_Double = SelectionStart - 2 Then
                SelectionStart = SelectionStart - 3
            ElseIf m_SeparatorIndex_Single.Contains(SelectionStart - 1) OrElse m_SeparatorIndex_Double = SelectionStart - 1 Then
                SelectionStart = SelectionStart - 2
            Else
                SelectionStart = SelectionStart - 1
            End If

            SelectionLength = 1
        End If

        ClearSelection()
    End Sub

    ''' <summary>
    ''' Pads the eight-character mask for the current TextAlign and, as a side effect, sets the mask
    ''' offset and separator indexes. Left gets a leading space (mask at 1), Right a trailing space,
    ''' and Center no padding.
    ''' </summary>
    Private Function AlignText(ByVal Text As String) As String
        Select Case MyBase.TextAlign
            Case HorizontalAlignment.Left
                m_MaskStartIndex = 1
                m_SeparatorIndex_Single = m_SingleLeft
                m_SeparatorIndex_Double = m_DoubleLeft
                Return " " & Text
            Case HorizontalAlignment.Right
                m_MaskStartIndex = 0
                m_SeparatorIndex_Single = m_SingleCenterAndRight
                m_SeparatorIndex_Double = m_DoubleCenterAndRight
                Return Text & " "
            Case Else
                m_MaskStartIndex = 0
                m_SeparatorIndex_Single = m_SingleCenterAndRight
                m_SeparatorIndex_Double = m_DoubleCenterAndRight
                Return Text
        End Select
    End Function

    ''' <summary>
    ''' Steps by ±0.1 within the bounds. An empty box is first seeded with 0 when MinValue and
    ''' MaxValue differ in sign (Math.Sign of 0 is 0), and with MinValue otherwise; for example,
    ''' with the range 10..20 a step up gives 10.1. At a bound nothing changes, except that a
    ''' freshly seeded value is still shown and announced.
    ''' </summary>
    Private Sub OneStep(ByVal Direction As Integer)
        Dim WasEmpty As Boolean = Not m_VarDeg.HasValue
        If Not m_VarDeg.HasValue Then
            If Math.Sign(m_MinValue) <> Math.Sign(m_MaxValue) Then
                m_VarDeg = 0
            Else
                m_VarDeg = m_MinValue
            End If
        End If

        If Direction > 0 AndAlso m_VarDeg.Value < m_MaxValue Then
            ' Rounding removes the binary drift of repeated 0.1 additions.
            m_VarDeg = MathUtils.RoundApprox(m_VarDeg.Value + 0.1, 1, MidpointRounding.AwayFromZero)
            RaiseEvent VarChanged(Me, New EventArgs())
            SetText(, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf Direction < 0 AndAlso m_VarDeg.Value > m_MinValue Then
            m_VarDeg = MathUtils.RoundApprox(m_VarDeg.Value - 0.1, 1, MidpointRounding.AwayFromZero)
            RaiseEvent VarChanged(Me, New EventArgs())
            SetText(, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf WasEmpty Then
            RaiseEvent VarChanged(Me, New EventArgs())
            SetText(, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub

    ''' <summary>
    ''' Reads a mask string, returning Nothing when it is shorter than the mask, when all five
    ''' editable positions are prompts, or when the first five characters fail to parse under the
    ''' thread culture with prompts read as 0. For example, "012.5° W" gives -12.5.
    ''' </summary>
    Private Function VarStr2Deg(ByVal TextToConvert As String) As Double?
        Dim dValue As Double
        If TextToConvert.Length < m_MaskLength OrElse TextToConvert.Count(Function(c As Char) c = m_PromptChar) = m_NumDegDigits + 2 OrElse Not Double.TryParse(TextToConvert.Substring(0, m_NumDegDigits + 2).Replace(CStr(m_PromptChar), "0"), Globalization.NumberStyles.Float, CultureManager.ThreadCulture, dValue) Then Return Nothing
        Dim IsParsed As Double? = dValue
        ' The sign comes from the letter in the text passed in.
        If TextToConvert.Substring(m_MaskLength - 1, 1) = m_ResourceManager.GetString("W") Then
            IsParsed = -IsParsed
        End If
        Return IsParsed
    End Function

    ''' <summary>
    ''' Formats three integer digits and one decimal and moves the sign into the letter: -5.7
    ''' becomes "005.7° W", using the culture's separator. Nothing yields a blank mask of the same
    ''' eight characters showing only the separator and the degree sign.
    ''' </summary>
    Private Function Deg2VarStr(ByVal Degree As Double?) As String
        If Degree.HasValue Then
            If Degree.Value >= 0 Then
                Return String.Format("{0:000.0}{1} {2}", Math.Abs(Degree.Value), m_DegSymbol, m_ResourceManager.GetString("E"))
            Else
                Return String.Format("{0:000.0}{1} {2}", Math.Abs(Degree.Value), m_DegSymbol, m_ResourceManager.GetString("W"))
            End If
        Else
            Return New String(" "c, m_NumDegDigits) & CultureManager.DecimalSeparator & " " & m_DegSymbol & New String(" "c, 2)
        End If
    End Function

    ''' <summary>
    ''' With k trailing unentered degree digits, divides the whole degrees by 10^k and keeps the
    ''' tenths. The largest k is tried first, falling back to smaller ones until the result is in
    ''' range; for example, "1__" holding 100.5 becomes 1.5. Afterwards the degree digits count as
    ''' entered.
    ''' </summary>
    Private Sub DegreesRightShift()
        If Not m_VarDeg.HasValue Then Exit Sub

        For iReduceNum As Integer = m_NumDegDigits - Text.Substring(m_MaskStartIndex, m_NumDegDigits).TrimEnd(m_PromptChar).Length To 1 Step -1
            Dim x As Double = Math.Truncate(m_VarDeg.Value)
            Dim y As Double = Math.Truncate(x / (10 ^ iReduceNum)) + MathUtils.RoundApprox(m_VarDeg.Value - x, 1, MidpointRounding.AwayFromZero)
            If y >= m_MinValue AndAlso y <= m_MaxValue Then
                m_VarDeg = y
                RaiseEvent VarChanged(Me, New System.EventArgs())
                Exit For
            End If
        Next

        For i = 0 To m_NumDegDigits - 1
            m_PromptCharIndex(i) = False
        Next
    End Sub


#End Region

End Class
