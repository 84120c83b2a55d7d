''' <summary>
''' A single-line text box for entering a time of day as hours, minutes and seconds, held as a
''' nullable TimeSpan limited to MinValue and MaxValue. Key presses are intercepted in
''' PreProcessMessage and never reach the TextBox as typed text; digits, deletions and arrow steps
''' instead rebuild an eight-character mask (two digits, separator, two digits, separator, two
''' digits) through ProcessKeyDown, ClearSelection, ClearBackspace and OneStep. Those routines share
''' m_Time, the per-position prompt flags in m_PromptCharIndex and the mask indices, which AlignText
''' sets from TextAlign each time text is built. SetText and CreateText turn that state back into
''' Text, and TimeChanged is raised whenever the stored time is set.
''' </summary>
<System.ComponentModel.DesignerCategory("")>
Public Class ccTimeBox
    Inherits TextBox

    Public Event TimeChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Raw window message codes compared against msg.Msg in PreProcessMessage.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100, WM_KEYUP As Integer = &H101
    ''' <summary>
    ''' Maps top-row and numeric-keypad digit keys to the same character, so ProcessKeyDown treats
    ''' both sets alike and can read each digit's value with Char.GetNumericValue.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {{Keys.D0, "0"c}, {Keys.D1, "1"c}, {Keys.D2, "2"c}, {Keys.D3, "3"c}, {Keys.D4, "4"c},
                                                                        {Keys.D5, "5"c}, {Keys.D6, "6"c}, {Keys.D7, "7"c}, {Keys.D8, "8"c}, {Keys.D9, "9"c},
                                                                        {Keys.NumPad0, "0"c}, {Keys.NumPad1, "1"c}, {Keys.NumPad2, "2"c}, {Keys.NumPad3, "3"c}, {Keys.NumPad4, "4"c},
                                                                        {Keys.NumPad5, "5"c}, {Keys.NumPad6, "6"c}, {Keys.NumPad7, "7"c}, {Keys.NumPad8, "8"c}, {Keys.NumPad9, "9"c}}

    ' Maskierung
    Private m_MaskLength As Integer = 8
    ''' <summary>
    ''' One flag per mask position; True means that position currently shows the prompt character
    ''' instead of a digit. Index 0 is the hour tens digit, and indices 2 and 5 are the separators.
    ''' </summary>
    Private m_PromptCharIndex(m_MaskLength - 1) As Boolean
    ''' <summary>
    ''' Offset of the mask inside Text: 1 for left alignment, which adds a leading space, and 0
    ''' otherwise. AlignText overwrites this value and both separator indices.
    ''' </summary>
    Private m_MaskStartIndex As Integer = 1

    ' Separator Index
    Private m_SeparatorIndex_1 As Integer = 3, m_SeparatorIndex_2 As Integer = 6
    ' Separator detection
    Private m_SuppressSeparator As Boolean

    ' Min/Max Value
    Private m_MinValue As TimeSpan = TimeSpan.Zero
    ''' <summary>
    ''' Bounds used by the Time setter, ProcessKeyDown, ClearSelection, OneStep and RightShift.
    ''' </summary>
    Private m_MaxValue As TimeSpan = New TimeSpan(23, 59, 59)


#Region "Properties"
    ' PromptChar Default "_" TextBox.PromptChar
    Private m_PromptChar As Char = "_"c

    ' Time
    Private m_Time As TimeSpan? = Nothing

    ''' <summary>
    ''' Values outside MinValue..MaxValue are stored as Nothing rather than raising an error, and
    ''' TimeChanged is raised even in that case.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.Category("Daten")>
    Public Property Time() As TimeSpan?
        Get
            Return m_Time
        End Get
        Set(value As TimeSpan?)
            m_Time = Nothing
            If value IsNot Nothing Then
                If value >= m_MinValue AndAlso value <= m_MaxValue Then
                    m_Time = DateTimeExtensions.RoundTimeSpan(value.Value, RoundToOption.Second)
                End If
            End If
            ' KeyDown False shows the value without prompt characters and, when focused, selects
            ' the whole mask.
            SetText(, False)
            RaiseEvent TimeChanged(Me, New EventArgs)
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Darstellung")>
    <System.ComponentModel.Description("Zeichen zur Eingabeaufforderung")>
    <System.ComponentModel.DefaultValue("_")>
    Public Property PromptChar() As Char
        Get
            Return m_PromptChar
        End Get
        Set(value As Char)
            ' An invalid prompt character, or one equal to PasswordChar or the time separator, is
            ' ignored without an error. The separator check keeps prompt positions and separator
            ' positions from becoming indistinguishable.
            If System.ComponentModel.MaskedTextProvider.IsValidPasswordChar(value) AndAlso value <> PasswordChar AndAlso value <> CultureManager.TimeSeparator Then
                m_PromptChar = value
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Verhalten")>
    <System.ComponentModel.Description("Minimalwert der Eingabe")>
    <System.ComponentModel.DefaultValue(GetType(TimeSpan), "00:00:00")>
    Public Property MinValue As TimeSpan
        Get
            Return m_MinValue
        End Get
        Set(value As TimeSpan)
            ' Accepts only 0 up to just under 24 hours and ignores anything else. The current Time
            ' is not checked again against the new bound.
            If value >= TimeSpan.Zero AndAlso value.TotalHours < 24 Then
                If m_Time Is Nothing OrElse m_MinValue <> value Then
                    m_MinValue = value
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Verhalten")>
    <System.ComponentModel.Description("Maximalwert der Eingabe")>
    <System.ComponentModel.DefaultValue(GetType(TimeSpan), "23:59:59")>
    Public Property MaxValue As TimeSpan
        Get
            Return m_MaxValue
        End Get
        Set(value As TimeSpan)
            ' Unlike MinValue, zero is rejected here, so the upper bound is at least one tick
            ' above zero.
            If value > TimeSpan.Zero AndAlso value.TotalHours < 24 Then
                If m_Time Is Nothing OrElse m_MaxValue <> value Then
                    m_MaxValue = value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' A disabled control never reports an error; an enabled one does while no time is
            ' stored.
            Return Enabled And m_Time Is Nothing
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            ' Clearing the text also clears the stored time. TimeChanged is not raised here.
            If String.IsNullOrEmpty(value) Then
                m_Time = Nothing
            End If
            MyBase.Text = value
        End Set
    End Property
#End Region

    Public Sub New()
        ' An empty ContextMenuStrip replaces the default edit menu, and ShortcutsEnabled False
        ' blocks clipboard shortcuts. Text can therefore change only through the key handling
        ' below.
        ContextMenuStrip = New ContextMenuStrip
        ContextMenu = Nothing

        Multiline = False
        ShortcutsEnabled = False
    End Sub


#Region "Events"
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)

        ' A stored time is shown with digits in every position. An empty value becomes a mask of
        ' prompt characters, where every non-separator position is flagged as a prompt.
        If m_Time IsNot Nothing Then
            For i As Integer = 0 To (m_MaskLength - 1)
                m_PromptCharIndex(i) = False
            Next i
        Else
            Dim sTime As String = New String(m_PromptChar, 2) & CultureManager.TimeSeparator & New String(m_PromptChar, 2) & CultureManager.TimeSeparator & New String(m_PromptChar, 2)
            For i As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = (sTime(i) = m_PromptChar)
            Next i

            Text = AlignText(sTime)
        End If
        ' Selecting the whole mask makes the first digit typed overwrite the entire value.
        Me.Select(m_MaskStartIndex, m_MaskLength)

        m_SuppressSeparator = False
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)

        Me.Select(m_MaskStartIndex, m_MaskLength)

        m_SuppressSeparator = False
    End Sub

    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
        MyBase.OnTextAlignChanged(e)

        ' The new alignment moves the mask start and the separator indices, so the text is rebuilt
        ' through AlignText.
        Text = CreateText()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Focused Then
            ' Only the sign of Delta matters; each wheel event changes the time by exactly one
            ' second.
            OneStep(e.Delta)

            m_SuppressSeparator = False
        End If
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        MyBase.OnValidated(e)

        ' When leaving the control, any field with only its tens digit typed is read as a single
        ' digit. For example, hours shown as "2_" become 02.
        RightShift(True, True, True)

        Text = CreateText()
    End Sub

    ''' <summary>
    ''' Carries the outcome of the last WM_KEYDOWN to the following WM_KEYUP, which reaches the base
    ''' class only when the key was accepted.
    ''' </summary>
    Dim m_IsValidKey As Boolean
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        Dim DefaultKey As Boolean
        If msg.Msg = WM_KEYDOWN Then
            ' Shift plus a digit is not numeric input. The separator test also matches the
            ' separator key with Shift added, and the keypad decimal key.
            Dim SenderKeys As Keys = CType(msg.WParam.ToInt32, Keys),
          IsNumericInput As Boolean = (m_NumberDic.ContainsKey(SenderKeys) AndAlso Control.ModifierKeys <> Keys.Shift),
          IsSeparatorInput As Boolean = (SenderKeys = CultureManager.TimeSeparatorKey OrElse (SenderKeys Or Keys.Shift) = CultureManager.TimeSeparatorKey OrElse SenderKeys = Keys.Decimal),
          IsHomeInput As Boolean = (SenderKeys = Keys.Home),
          IsEndInput As Boolean = (SenderKeys = Keys.End),
          IsEnterInput As Boolean = (SenderKeys = Keys.Enter),
          IsDeleteInput As Boolean = (SenderKeys = Keys.Delete),
          IsBackspaceInput As Boolean = (SenderKeys = Keys.Back),
          IsTabInput As Boolean = (SenderKeys = Keys.Tab),
          IsSpaceInput As Boolean = (SenderKeys = Keys.Space),
          IsArrowHorizontalInput As Boolean = (SenderKeys = Keys.Left OrElse SenderKeys = Keys.Right),
          IsArrowVerticalInput As Boolean = (SenderKeys = Keys.Up OrElse SenderKeys = Keys.Down)

            m_IsValidKey = False
            ' Tab and Left/Right keep their normal focus and caret behaviour; every other key
            ' returns True so the TextBox never inserts the character itself.
            If IsTabInput OrElse IsArrowHorizontalInput Then
                DefaultKey = MyBase.PreProcessMessage(msg)
            ElseIf IsHomeInput Then
                SelectionStart = m_MaskStartIndex
                Me.SelectionLength = 0
                m_SuppressSeparator = False
                DefaultKey = True
            ElseIf IsEndInput Then
                SelectionStart = m_MaskStartIndex + m_MaskLength
                Me.SelectionLength = 0
                m_SuppressSeparator = False
                DefaultKey = True
            ElseIf IsEnterInput Then
                ' Enter is rewritten as Tab so it moves focus to the next control.
                msg.WParam = CType(CInt(Keys.Tab), IntPtr)
                DefaultKey = MyBase.PreProcessMessage(msg)
            ElseIf IsDeleteInput Then
                ' With no selection, Delete clears the single character to the right of the caret.
                If Me.SelectionLength = 0 Then
                    Me.SelectionLength = 1
                End If
                ClearSelection()
                m_IsValidKey = True
                m_SuppressSeparator = False
                DefaultKey = True
            ElseIf IsBackspaceInput Then
                ClearBackspace()
                m_IsValidKey = True
                m_SuppressSeparator = False
                DefaultKey = True
            ElseIf IsArrowVerticalInput Then
                ' Keys.Up is 38 and Keys.Down is 40, so this passes +1 for Up and -1 for Down.
                OneStep(39 - SenderKeys)
                m_IsValidKey = True
                m_SuppressSeparator = False
                DefaultKey = True
            ElseIf SelectionStart >= (m_MaskLength + m_MaskStartIndex) Then
                DefaultKey = True
            Else
                If IsSpaceInput Then
                    ' Space steps over an empty position or a separator without changing the
                    ' value, landing one place further if it lands on a separator.
                    If SelectionStart = m_SeparatorIndex_1 OrElse SelectionStart = m_SeparatorIndex_2 OrElse Text.Chars(SelectionStart) = m_PromptChar OrElse Text.Chars(SelectionStart) = " "c Then
                        SelectionStart += 1
                        If SelectionStart = m_SeparatorIndex_1 OrElse SelectionStart = m_SeparatorIndex_2 Then
                            SelectionStart += 1
                        End If
                        Me.SelectionLength = 0
                        m_SuppressSeparator = False
                    End If
                End If

                If IsSeparatorInput AndAlso SelectionStart <= m_SeparatorIndex_2 Then
                    ' The flag is set when typing has already moved the caret past a separator
                    ' automatically, so the separator key the user types out of habit is consumed
                    ' once without effect.
                    If m_SuppressSeparator Then
                        m_SuppressSeparator = False
                    Else
                        If m_Time IsNot Nothing Then
                            ClearSelection()
                            ' Closing a field early with the separator turns a lone tens digit
                            ' into a units digit. Minutes are shifted only when the caret is
                            ' already past the first separator.
                            RightShift(True, SelectionStart >= m_SeparatorIndex_1, False)
                            m_IsValidKey = True
                        End If

                        If SelectionStart <= m_SeparatorIndex_1 Then
                            SelectionStart = m_SeparatorIndex_1
                        Else
                            SelectionStart = m_SeparatorIndex_2
                        End If

                        Me.SelectionLength = 0
                        ' SetText with step 1 moves the caret from the separator to the first
                        ' digit of the next field.
                        SetText(1, True)
                    End If
                End If

                If IsNumericInput Then
                    m_IsValidKey = ProcessKeyDown(SenderKeys)
                End If

                DefaultKey = True
            End If
        ElseIf msg.Msg = WM_KEYUP Then
            ' WM_KeyUp kommt zeitlich nach dem Event OnMouseWheel
            If m_IsValidKey Then
                DefaultKey = MyBase.PreProcessMessage(msg)
            Else
                DefaultKey = True
            End If
        Else
            DefaultKey = MyBase.PreProcessMessage(msg)
        End If

        Return DefaultKey
    End Function
#End Region

#Region "Subs"
    Private Function ProcessKeyDown(ByVal KeyDown As Keys) As Boolean
        ' Works on copies of the text and the prompt flags, so a rejected digit leaves both the
        ' control and m_PromptCharIndex untouched.
        Dim CharArray() As Char = Text.ToCharArray,
            MaskArray((m_MaskLength - 1)) As Boolean
        Array.Copy(m_PromptCharIndex, MaskArray, m_MaskLength)
        ' The selected digits are replaced by prompt characters before the new digit is placed, so
        ' typing over a selection starts from an empty field.
        If m_Time IsNot Nothing Then
            For i As Integer = SelectionStart To SelectionStart + SelectionLength - 1
                If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + m_MaskLength AndAlso CharArray(i) <> CultureManager.TimeSeparator Then
                    CharArray(i) = m_PromptChar
                    MaskArray(i - m_MaskStartIndex) = True
                End If
            Next i
        End If
        ' Blank positions, which appear when CreateText shows an empty value, are treated as
        ' prompts too.
        For i As Integer = m_MaskStartIndex To m_MaskStartIndex + m_MaskLength - 1
            If CharArray(i) = " "c Then
                CharArray(i) = m_PromptChar
                MaskArray(i - m_MaskStartIndex) = True
            End If
        Next i
        Dim sTime As String = New String(CharArray)

        m_SuppressSeparator = False
        ' A caret before the mask or on a separator is moved to the next digit position.
        If SelectionStart < m_MaskStartIndex OrElse SelectionStart = m_SeparatorIndex_1 OrElse SelectionStart = m_SeparatorIndex_2 Then
            SelectionStart += 1
        End If

        ' Die ersten PromptCharPositions mit Werten 0-2 füllen
        If SelectionStart = m_MaskStartIndex AndAlso sTime.Chars(m_MaskStartIndex) = m_PromptChar AndAlso sTime.Chars(m_MaskStartIndex + 1) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic.Item(KeyDown)) > 2 Then
            MaskArray(0) = False
            SelectionStart += 1
            m_SuppressSeparator = True
        End If
        ' Die nächsten PromptCharPositions  0-5 füllen, da Minuten und Sekunden vom Wert 0-5 sein können
        If SelectionStart = m_SeparatorIndex_1 + 1 AndAlso sTime.Chars(m_SeparatorIndex_1 + 1) = m_PromptChar AndAlso sTime.Chars(m_SeparatorIndex_1 + 2) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic.Item(KeyDown)) > 5 Then
            MaskArray(3) = False
            SelectionStart += 1
        End If
        If SelectionStart = m_SeparatorIndex_2 + 1 AndAlso sTime.Chars(m_SeparatorIndex_2 + 1) = m_PromptChar AndAlso sTime.Chars(m_SeparatorIndex_2 + 2) = m_PromptChar AndAlso Char.GetNumericValue(m_NumberDic.Item(KeyDown)) > 5 Then
            MaskArray(6) = False
            SelectionStart += 1
        End If
        ' erster Input
        MaskArray(SelectionStart - m_MaskStartIndex) = False

        ' Drops the alignment padding before the mask and inserts the digit. Hours are then always
        ' at 0–1, minutes at 3–4 and seconds at 6–7 of sTime, and trailing characters are ignored.
        sTime = sTime.Substring(m_MaskStartIndex, SelectionStart - m_MaskStartIndex) & m_NumberDic.Item(KeyDown) & sTime.Substring(SelectionStart + 1)
        ' Prompt characters count as 0. For example, "2_" in the hour field reads as 20.
        Dim NewHours As Integer = CInt(sTime.Substring(0, 2).Replace(m_PromptChar, "0"c)),
            NewMinutes As Integer = CInt(sTime.Substring(3, 2).Replace(m_PromptChar, "0"c)),
            NewSeconds As Integer = CInt(sTime.Substring(6, 2).Replace(m_PromptChar, "0"c))

        If NewHours > 23 OrElse NewMinutes > 59 OrElse NewSeconds > 59 Then
            ProcessKeyDown = False
            Exit Function
        End If

        Dim NewTime As New TimeSpan(NewHours, NewMinutes, NewSeconds)
        ' If the value with the digit as a tens digit is out of range, it is retried as a units
        ' digit by removing the prompt instead of zero-filling. For example, with MaxValue
        ' 12:00:00, "2_" fails as 20 and is accepted as 02. The caret then moves past the hour
        ' units position.
        If NewTime < m_MinValue OrElse NewTime > m_MaxValue Then
            ' erster Input verkehrt
            NewHours = CInt(sTime.Substring(0, 2).Replace(m_PromptChar, String.Empty).PadLeft(2, "0"c))
            NewTime = New TimeSpan(NewHours, NewMinutes, NewSeconds)
            If NewTime < m_MinValue OrElse NewTime > m_MaxValue Then
                ProcessKeyDown = False
                Exit Function
            End If

            MaskArray(1) = False
            SelectionStart += 1
            m_SuppressSeparator = True
        End If

        m_Time = NewTime
        RaiseEvent TimeChanged(Me, New EventArgs)

        ' The new prompt flags are committed only after the value has passed every check.
        Array.Copy(MaskArray, m_PromptCharIndex, m_MaskLength)

        SetText(1, True)

        ' Typing the second hour digit carries the caret past the first separator, so a following
        ' separator key is swallowed.
        If SelectionStart = m_SeparatorIndex_1 + 1 Then
            m_SuppressSeparator = True
        End If

        ProcessKeyDown = True
    End Function

    ''' <summary>
    ''' SelectionStep moves the caret after the text is replaced, because assigning Text resets the
    ''' caret position. The default of -1 with KeyDown True simply restores the old position.
    ''' </summary>
    Private Sub SetText(Optional ByVal SelectionStep As Integer = -1, Optional ByVal KeyDown As Boolean = True)
        Dim iCursorPos As Integer = SelectionStart
        Dim sText As String = CreateText()

        ' Positions still flagged as prompts are overlaid onto the formatted time, so partly typed
        ' fields show prompts where CreateText would show zeros.
        If KeyDown Then
            Dim CharArray() As Char = sText.ToCharArray
            For i As Integer = 0 To m_MaskLength - 1
                If m_PromptCharIndex(i) Then
                    CharArray(m_MaskStartIndex + i) = m_PromptChar
                End If
            Next i

            sText = New String(CharArray)
        End If

        Text = sText

        If KeyDown Then
            Dim NewCursorPos As Integer = iCursorPos + SelectionStep

            ' A forward step that lands on a separator skips it. For example, with left alignment
            ' the caret at 2 plus 1 is 3, the first separator, so it moves on to 4.
            If SelectionStep > 0 AndAlso NewCursorPos <= m_MaskLength + m_MaskStartIndex Then
                If NewCursorPos = m_SeparatorIndex_1 OrElse NewCursorPos = m_SeparatorIndex_2 Then
                    NewCursorPos += 1
                End If
                SelectionStart = NewCursorPos
            Else
                SelectionStart = iCursorPos
            End If
        Else
            If Focused Then Me.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub

    Private Function CreateText() As String
        Dim sText As String
        If m_Time IsNot Nothing Then
            ' Components are formatted with two digits each. An empty value becomes blanks between
            ' separators, which ProcessKeyDown later treats as prompts.
            sText = Math.Abs(m_Time.Value.Hours).ToString("00") & CultureManager.TimeSeparator & Math.Abs(m_Time.Value.Minutes).ToString("00") & CultureManager.TimeSeparator & Math.Abs(m_Time.Value.Seconds).ToString("00")
        Else
            sText = "  " & CultureManager.TimeSeparator & "  " & CultureManager.TimeSeparator & "  "
        End If
        Return AlignText(sText)
    End Function

    Private Sub ClearSelection()
        If Me.SelectionLength = 0 Then Exit Sub

        ' Works on copies so that an out-of-range result can be abandoned without touching the
        ' display or the flags.
        Dim CharArray() As Char = Text.ToCharArray, MaskArray(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, MaskArray, m_MaskLength)
        Dim CursorPosition As Integer = -1

        ' Separators inside the selection are left in place, and the caret later goes to the first
        ' position actually cleared.
        For i As Integer = SelectionStart To SelectionStart + SelectionLength - 1
            If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + m_MaskLength AndAlso CharArray(i) <> CultureManager.TimeSeparator Then
                CharArray(i) = m_PromptChar
                MaskArray(i - m_MaskStartIndex) = True
                If CursorPosition < 0 Then
                    CursorPosition = i
                End If
            End If
        Next i
        Dim sTime As String = New String(CharArray, m_MaskStartIndex, m_MaskLength)

        Dim NewHours As Integer = CInt(sTime.Substring(0, 2).Replace(m_PromptChar, "0"c)),
            NewMinutes As Integer = CInt(sTime.Substring(3, 2).Replace(m_PromptChar, "0"c)),
            NewSeconds As Integer = CInt(sTime.Substring(6, 2).Replace(m_PromptChar, "0"c))
        ' NEW_TIME to set Time property
        Dim NewTime As TimeSpan? = New TimeSpan(NewHours, NewMinutes, NewSeconds)

        ' When all six digit positions are prompts, the value becomes empty. Otherwise prompts
        ' count as 0, and a result outside MinValue..MaxValue cancels the whole deletion.
        If sTime.Count(Function(c As Char) c = m_PromptChar) = 6 Then
            NewTime = Nothing
        ElseIf NewTime < m_MinValue OrElse NewTime > m_MaxValue Then
            Exit Sub
        End If

        m_Time = NewTime
        RaiseEvent TimeChanged(Me, New EventArgs)

        Array.Copy(MaskArray, m_PromptCharIndex, m_MaskLength)

        Text = New String(CharArray)
        If CursorPosition < 0 Then
            CursorPosition = SelectionStart
        End If
        SelectionStart = CursorPosition

        Me.SelectionLength = 0
    End Sub

    Private Sub ClearBackspace()
        If Me.SelectionLength = 0 Then
            ' With no selection, the character before the caret is selected. Just after a
            ' separator, the caret jumps back by two so that the digit before the separator is
            ' cleared.
            If SelectionStart = 0 Then Exit Sub

            If SelectionStart = m_SeparatorIndex_1 + 1 OrElse SelectionStart = m_SeparatorIndex_2 + 1 Then
                SelectionStart -= 2
            Else
                SelectionStart -= 1
            End If
            Me.SelectionLength = 1
        End If
        ClearSelection()
    End Sub

    ''' <summary>
    ''' Sets the mask offsets as a side effect, so every caller that builds text also updates the
    ''' indices used by the key handling. Left alignment puts a space first, right alignment a space
    ''' last, and center adds none.
    ''' </summary>
    Private Function AlignText(ByVal [Text] As String) As String
        Dim sAlignText As String
        Select Case TextAlign
            Case HorizontalAlignment.Left
                m_MaskStartIndex = 1
                m_SeparatorIndex_1 = 3
                m_SeparatorIndex_2 = 6

                sAlignText = " " & Text
            Case HorizontalAlignment.Right
                m_MaskStartIndex = 0
                m_SeparatorIndex_1 = 2
                m_SeparatorIndex_2 = 5

                sAlignText = Text & " "
            Case Else
                m_MaskStartIndex = 0
                m_SeparatorIndex_1 = 2
                m_SeparatorIndex_2 = 5

                sAlignText = Text
        End Select
        Return sAlignText
    End Function


    Private Sub OneStep(ByVal Direction As Integer)
        If Direction > 0 Then
            ' Starting from an empty value, one second below MinValue is stored so that the
            ' increment below lands exactly on MinValue. Stepping down from an empty value does
            ' nothing.
            If m_Time Is Nothing Then m_Time = m_MinValue.Subtract(TimeSpan.FromSeconds(1))
            If m_Time.Value < m_MaxValue Then
                m_Time = m_Time.Value.Add(TimeSpan.FromSeconds(1))
                ' A stepped value is always complete, so all prompt flags are cleared before
                ' redisplaying.
                Array.Clear(m_PromptCharIndex, 0, m_MaskLength)

                RaiseEvent TimeChanged(Me, New EventArgs)

                SetText(, False)

                Me.Select(m_MaskStartIndex, m_MaskLength)
            End If
        ElseIf Direction < 0 Then
            If m_Time IsNot Nothing AndAlso m_Time.Value > m_MinValue Then
                m_Time = m_Time.Value.Subtract(TimeSpan.FromSeconds(1))
                Array.Clear(m_PromptCharIndex, 0, m_MaskLength)

                RaiseEvent TimeChanged(Me, New EventArgs)

                SetText(, False)

                Me.Select(m_MaskStartIndex, m_MaskLength)
            End If
        End If
    End Sub

    Private Sub RightShift(ByVal ShiftHours As Boolean, ByVal ShiftMinutes As Boolean, ByVal ShiftSeconds As Boolean)
        ' A zero time has nothing to shift, and a missing one has no fields.
        If m_Time Is Nothing Then Exit Sub
        If m_Time.Value = TimeSpan.Zero Then Exit Sub

        Dim NewTime As New TimeSpan(m_Time.Value.Hours, m_Time.Value.Minutes, m_Time.Value.Seconds)

        ' A prompt in a field's units position means only the tens digit was typed. Because that
        ' value is a multiple of ten, dividing by 10 is exact; for example, 20 becomes 2. The
        ' shift is kept only if it stays in range, while the field's prompt flags are cleared
        ' either way.
        If ShiftHours AndAlso Text(m_MaskStartIndex + 1) = m_PromptChar Then
            Dim tmpTime As New TimeSpan(CInt(NewTime.Hours / 10), NewTime.Minutes, NewTime.Seconds)
            If tmpTime >= m_MinValue AndAlso tmpTime <= m_MaxValue Then
                NewTime = tmpTime
            End If
            m_PromptCharIndex(0) = False
            m_PromptCharIndex(1) = False
        End If

        If ShiftMinutes AndAlso Text(m_MaskStartIndex + 4) = m_PromptChar Then
            Dim tmpTime As New TimeSpan(NewTime.Hours, CInt(NewTime.Minutes / 10), NewTime.Seconds)
            If tmpTime >= m_MinValue AndAlso tmpTime <= m_MaxValue Then
                NewTime = tmpTime
            End If
            m_PromptCharIndex(3) = False
            m_PromptCharIndex(4) = False
        End If

        If ShiftSeconds AndAlso Text(m_MaskStartIndex + 7) = m_PromptChar Then
            Dim tmpTime As New TimeSpan(NewTime.Hours, NewTime.Minutes, CInt(NewTime.Seconds / 10))
            If tmpTime >= m_MinValue AndAlso tmpTime <= m_MaxValue Then
                NewTime = tmpTime
            End If
            m_PromptCharIndex(6) = False
            m_PromptCharIndex(7) = False
        End If

        ' TimeChanged is raised only when shifting actually changed the value.
        If m_Time <> NewTime Then
            m_Time = NewTime
            RaiseEvent TimeChanged(Me, New EventArgs)
        End If
    End Sub
#End Region

End Class
