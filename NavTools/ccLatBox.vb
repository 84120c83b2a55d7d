' Provides a TextBox for entering a latitude as degrees, minutes and tenths of a minute plus a
' hemisphere letter, laid out in a fixed 11-character mask. Keystrokes are intercepted in
' PreProcessMessage and routed to ProcessKeyDown, ClearSelection, ClearBackspace or OneStep. These
' update the stored degree value and then redraw the text through Deg2LatStr and AlignText. A
' per-position flag array records which mask positions still show the prompt character, so partly
' typed fields survive a redraw. AlignText also chooses the mask start offset and the separator
' index tables, so it must run before caret positions are compared against those tables. On
' validation RightShift turns single typed digits into units, and the value is exposed in radians
' through Lat.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Resources

<DesignerCategory("")>
Public Class ccLatBox
    Inherits TextBox

    ''' <summary>
    ''' Raised by the Lat setter even when the value is unchanged, and by the edit paths after they
    ''' store a new value; RightShift raises it only when the shift changed the value.
    ''' </summary>
    Public Event LatChanged(sender As Object, e As EventArgs)

#Region " Private members "

    Private Const WM_KEYDOWN As Integer = 256
    Private Const WM_KEYUP As Integer = 257
    Private Const m_DegSymbol As Char = "°"
    Private Const m_MinSymbol As Char = "´"
    ''' <summary>
    ''' One tenth of an arc minute expressed in degrees (1/600 °), used as the step size by OneStep.
    ''' </summary>
    Private Const m_TenthOfMinute As Double = 1 / 60 / 10
    ''' <summary>
    ''' Maps both top-row and numeric-keypad digit keys to the same character, so either row can
    ''' type into the mask.
    ''' </summary>
    Private ReadOnly m_NumberDic As New Dictionary(Of Keys, Char) From {
        {Keys.D0, "0"}, {Keys.D1, "1"}, {Keys.D2, "2"}, {Keys.D3, "3"}, {Keys.D4, "4"},
        {Keys.D5, "5"}, {Keys.D6, "6"}, {Keys.D7, "7"}, {Keys.D8, "8"}, {Keys.D9, "9"},
        {Keys.NumPad0, "0"}, {Keys.NumPad1, "1"}, {Keys.NumPad2, "2"}, {Keys.NumPad3, "3"}, {Keys.NumPad4, "4"},
        {Keys.NumPad5, "5"}, {Keys.NumPad6, "6"}, {Keys.NumPad7, "7"}, {Keys.NumPad8, "8"}, {Keys.NumPad9, "9"}
    }
    Private Const m_NumDegDigits As Integer = 2
    ''' <summary>
    ''' The mask is "DD° MM.M´ H": degree digits at 0–1, degree symbol at 2, space at 3, minute
    ''' digits at 4–5, decimal separator at 6, tenth at 7, minute symbol at 8, space at 9,
    ''' hemisphere at 10.
    ''' </summary>
    Private Const m_MaskLength As Integer = 11
    ''' <summary>
    ''' Offset of mask position 0 within Text: 1 for left alignment, where AlignText prepends a
    ''' space, and 0 otherwise.
    ''' </summary>
    Private m_MaskStartIndex As Integer
    ''' <summary>
    ''' Text positions of the one-character gaps the caret jumps over (mask positions 3, 6 and 9),
    ''' taken from m_SingleLeft or m_SingleCenterAndRight depending on alignment.
    ''' </summary>
    Private m_SeparatorIndex_Single(2) As Integer
    Private m_SingleCenterAndRight() As Integer = {3, 6, 9}
    Private m_SingleLeft() As Integer = {4, 7, 10}
    ''' <summary>
    ''' Text positions of the degree and minute symbols, each followed by a space, so the caret
    ''' skips two characters there; mask positions 2 and 8 shifted by the mask start.
    ''' </summary>
    Private m_SeparatorIndex_Double(1) As Integer
    Private m_DoubleCenterAndRight() As Integer = {2, 8}
    Private m_DoubleLeft() As Integer = {3, 9}
    Private m_PromptChar As Char
    ''' <summary>
    ''' Indexed by mask position, not by text position; True where the displayed text must show the
    ''' prompt character instead of the formatted digit.
    ''' </summary>
    Private m_PromptCharIndex(m_MaskLength - 1) As Boolean
    ''' <summary>
    ''' Current value in signed degrees (north positive). Nothing means the box holds no valid
    ''' latitude.
    ''' </summary>
    Private m_LatDeg? As Double
    Private m_MinValue As Double
    Private m_MaxValue As Double
    ''' <summary>
    ''' Set during WM_KEYDOWN handling so that the matching WM_KEYUP is passed on only for keys that
    ''' were accepted.
    ''' </summary>
    Private m_IsValidKey As Boolean
    Private ReadOnly m_ResourceManager As New ResourceManager(GetType(ccLatBox))
    ''' <summary>
    ''' Keys are parsed by name from the localized "N" and "S" resource strings, so each hemisphere
    ''' letter is both the key to press and the character shown.
    ''' </summary>
    Private ReadOnly m_OrientationDic As New Dictionary(Of Keys, Char) From {
        {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString("N")), CChar(m_ResourceManager.GetString("N"))},
        {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString("S")), CChar(m_ResourceManager.GetString("S"))}
    }

#End Region ' Private members

#Region " Public properties "

    ''' <summary>
    ''' Exposes the value in radians. Example: m_LatDeg 45 gives 45/180·π ≈ 0.7854, and the degree
    ''' value is rounded to a tenth of a minute first.
    ''' </summary>
    <Browsable(False), Category("Daten")>
    Public Property Lat As Double?
        Get
            If m_LatDeg.HasValue Then
                Return RoundToTenthOfMinute(m_LatDeg.Value) / 180 * Math.PI
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            ' Clearing first means that a Nothing or out-of-range radian value leaves the box
            ' empty instead of keeping the old value.
            m_LatDeg = Nothing
            Dim d As Double
            If value.HasValue Then
                d = RoundToTenthOfMinute(value.Value * 180 / Math.PI)
                ' Limits are compared in degrees after rounding, so a value that lies within the
                ' limits only before rounding is rejected.
                If d >= m_MinValue AndAlso d <= m_MaxValue Then
                    m_LatDeg = d
                End If
            End If
            ' Text is rebuilt from the stored value on every set, including the empty pattern when
            ' the value was rejected.
            Text = AlignText(Deg2LatStr(m_LatDeg))
            RaiseEvent LatChanged(Me, New EventArgs)
        End Set
    End Property

    <Browsable(True), Category("Darstellung"), Description("Zeichen zur Eingabeaufforderung"), DefaultValue("_")>
    Public Property PromptChar As Char
        Get
            Return m_PromptChar
        End Get
        Set(value As Char)
            ' Rejected characters are ignored silently; the degree and minute symbols are excluded
            ' so that prompt positions can be told apart from fixed symbols.
            If MaskedTextProvider.IsValidPasswordChar(value) AndAlso Not value = Me.PasswordChar AndAlso Not value = m_DegSymbol AndAlso Not value = m_MinSymbol Then
                m_PromptChar = value
            End If
        End Set
    End Property

    <Browsable(True), Category("Verhalten"), Description("Minimalwert der Eingabe"), DefaultValue(-90.0)>
    Public Property MinValue As Double
        Get
            Return m_MinValue
        End Get
        Set(value As Double)
            ' Accepts only values from -90 up to but excluding 90; anything else is ignored.
            ' MaxValue below mirrors this with (-90, 90].
            If value >= -90 AndAlso value < 90 Then
                If m_LatDeg.HasValue AndAlso m_MinValue = value Then
                    Exit Property
                End If
                m_MinValue = value
            End If
        End Set
    End Property

    <Browsable(True), Category("Verhalten"), Description("Maximalwert der Eingabe"), DefaultValue(90.0)>
    Public Property MaxValue As Double
        Get
            Return m_MaxValue
        End Get
        Set(value As Double)
            If value > -90 AndAlso value <= 90 Then
                If m_LatDeg.HasValue AndAlso m_MaxValue = value Then
                    Exit Property
                End If
                m_MaxValue = value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsInputError As Boolean
        Get
            ' Reports an error only for an enabled box that holds no value; a disabled empty box
            ' is not an error.
            Return Me.Enabled And (Not m_LatDeg.HasValue)
        End Get
    End Property

    <Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text()
        End Get
        Set(value As String)
            ' Setting an empty text also drops the stored value, so the text and m_LatDeg cannot
            ' disagree about being empty.
            If String.IsNullOrEmpty(value) Then
                m_LatDeg = Nothing
            End If
            MyBase.Text() = value
        End Set
    End Property

#End Region ' Public properties

#Region " Constructor "

    Public Sub New()
        ' Initial index tables match left alignment; AlignText replaces them on the first redraw
        ' if TextAlign differs.
        m_MaskStartIndex = 1
        m_SeparatorIndex_Single = m_SingleLeft
        m_SeparatorIndex_Double = m_DoubleLeft
        m_MinValue = -90
        m_MaxValue = 90
        m_PromptChar = "_"c
        m_LatDeg = Nothing
        ' Replaces the default edit menu with an empty strip; copy and paste keys act only when a
        ' cmsPosition is assigned as ContextMenuStrip.
        Me.ContextMenuStrip = New ContextMenuStrip
        Me.ContextMenu = Nothing
        Me.Multiline = False
        ' Turns off the built-in TextBox shortcuts, so that Ctrl+C and Ctrl+V reach
        ' PreProcessMessage unhandled.
        Me.ShortcutsEnabled = False
    End Sub

#End Region ' Constructor

#Region " Protected overridden methods "

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        If m_LatDeg IsNot Nothing Then
            For i As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = False
            Next
        Else
            ' Builds the blank mask "__° __._´ _" with six prompt positions (0, 1, 4, 5, 7, 10)
            ' and marks exactly those positions in the flag array.
            Dim s As String = New String(m_PromptChar, 2) & m_DegSymbol & " " & New String(m_PromptChar, 2) & CultureManager.DecimalSeparator & m_PromptChar & m_MinSymbol & " " & m_PromptChar
            For i As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = s.Chars(i) = m_PromptChar
            Next
            Me.Text = AlignText(s)
        End If
        ' Selects the whole mask so that the first keystroke overwrites it.
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        MyBase.Select(m_MaskStartIndex, m_MaskLength)
    End Sub

    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
        MyBase.OnTextAlignChanged(e)
        ' Redrawing through AlignText moves the padding space and switches the separator tables to
        ' the new alignment.
        Me.Text = AlignText(Deg2LatStr(m_LatDeg))
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If Me.Focused Then
            ' Only the sign of Delta matters: a forward wheel notch (positive) steps north by a
            ' tenth of a minute.
            OneStep(e.Delta)
        End If
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        MyBase.OnValidated(e)
        ' Converts a half-typed field into units before the final redraw, e.g. degrees typed as
        ' "5_" (stored as 50) become 05.
        RightShift(True, True)
        Me.Text = AlignText(Deg2LatStr(m_LatDeg))
    End Sub

    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean

        ' Every key is handled here instead of in the TextBox, so the fixed mask characters cannot
        ' be overwritten or deleted directly.
        If msg.Msg = WM_KEYDOWN Then

            Dim KeyDown As Keys = DirectCast(msg.WParam.ToInt32(), Keys)

            ' Shift+digit is excluded because on many layouts it produces a symbol rather than a
            ' digit.
            Dim IsDigitValid As Boolean = m_NumberDic.ContainsKey(KeyDown) AndAlso Control.ModifierKeys <> Keys.Shift
            ' The culture's decimal separator key (with or without Shift), the keypad decimal and
            ' the comma key all jump to the tenth digit; the Oem5 key below jumps to the minutes.
            Dim IsSingleSeparatorValid = KeyDown = CultureManager.DecimalSeparatorKey OrElse (KeyDown Or Keys.Shift) = CultureManager.DecimalSeparatorKey OrElse KeyDown = Keys.Decimal OrElse KeyDown = Keys.Oemcomma
            Dim IsDoubleSeparatorValid = KeyDown = Keys.Oem5 OrElse (KeyDown Or Keys.Shift) = Keys.Oem5
            Dim IsOrientationValid As Boolean = m_OrientationDic.ContainsKey(KeyDown)
            Dim IsHomeKeyValid As Boolean = KeyDown = Keys.Home
            Dim IsEndKeyValid As Boolean = KeyDown = Keys.End
            Dim IsReturnKeyValid As Boolean = KeyDown = Keys.Return
            Dim IsDeleteKeyValid As Boolean = KeyDown = Keys.Delete
            Dim IsBackspaceKeyValid As Boolean = KeyDown = Keys.Back
            Dim IsTabKeyValid As Boolean = KeyDown = Keys.Tab
            Dim IsSpaceKeyValid As Boolean = KeyDown = Keys.Space
            Dim IsArrowLeftRightValid As Boolean = KeyDown = Keys.Left OrElse KeyDown = Keys.Right
            Dim IsArrowUpDownValid As Boolean = KeyDown = Keys.Up OrElse KeyDown = Keys.Down
            Dim IsCopyValid As Boolean = KeyDown = Keys.C AndAlso Control.ModifierKeys = Keys.Control
            Dim IsPasteValid As Boolean = KeyDown = Keys.V AndAlso Control.ModifierKeys = Keys.Control
            ' Reset for every key; only branches that accept the key set it back to True.
            m_IsValidKey = False

            ' Tab and left/right arrows keep their normal focus and caret behavior.
            If IsTabKeyValid OrElse IsArrowLeftRightValid Then
                Return MyBase.PreProcessMessage(msg)
            ElseIf (IsCopyValid OrElse IsPasteValid) AndAlso TypeOf Me.ContextMenuStrip Is cmsPosition Then
                Dim cms As cmsPosition = DirectCast(Me.ContextMenuStrip, cmsPosition)
                Dim item As ToolStripItem = Nothing
                If IsCopyValid Then
                    item = cms.Items("C")
                ElseIf IsPasteValid AndAlso AppClipboard.IsPositionInClipboard Then
                    item = cms.Items("P")
                End If
                If item IsNot Nothing Then
                    item.PerformClick()
                End If
                Return True
            ElseIf IsHomeKeyValid Then
                MyBase.SelectionStart = m_MaskStartIndex
                MyBase.SelectionLength = 0
                Return True
            ElseIf IsEndKeyValid Then
                MyBase.SelectionStart = m_MaskStartIndex + m_MaskLength
                MyBase.SelectionLength = 0
                Return True
            ElseIf IsReturnKeyValid Then
                ' Enter is rewritten as Tab so that it moves focus to the next control.
                msg.WParam = Keys.Tab
                Return MyBase.PreProcessMessage(msg)
            ElseIf IsDeleteKeyValid Then
                ' With no selection, Delete clears the single character at the caret, as
                ' ClearSelection works only on a selection.
                If MyBase.SelectionLength = 0 Then
                    MyBase.SelectionLength = 1
                End If
                ClearSelection()
                m_IsValidKey = True
                Return True
            ElseIf IsBackspaceKeyValid Then
                ClearBackspace()
                m_IsValidKey = True
                Return True
            ElseIf IsArrowUpDownValid Then
                ' Maps the arrow key codes to a direction: Up (38) gives 39−38 = 1 and Down (40)
                ' gives −1.
                OneStep(39 - CInt(KeyDown))
                m_IsValidKey = True
                Return True
            ElseIf MyBase.SelectionStart >= m_MaskLength + m_MaskStartIndex Then
                Return True
            ElseIf IsSpaceKeyValid Then
                If m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) OrElse m_SeparatorIndex_Double.Contains(MyBase.SelectionStart) OrElse
                   Me.Text.Chars(MyBase.SelectionStart) = m_PromptChar OrElse Me.Text.Chars(MyBase.SelectionStart) = " " Then
                    MyBase.SelectionStart += 1
                    If m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) Then
                        MyBase.SelectionStart += 1
                    ElseIf m_SeparatorIndex_Double.Contains(MyBase.SelectionStart) Then
                        MyBase.SelectionStart += 2
                    End If
                    MyBase.SelectionLength = 0
                End If
                Return True
            ElseIf IsDoubleSeparatorValid AndAlso MyBase.SelectionStart <= m_SeparatorIndex_Single(0) OrElse
                   IsSingleSeparatorValid AndAlso MyBase.SelectionStart >= m_SeparatorIndex_Double(0) AndAlso MyBase.SelectionStart <= m_SeparatorIndex_Single(1) Then
                ' Reached for the degree-separator key while the caret is in the degree field, or
                ' for the decimal key while it is in the minute field. An existing value is first
                ' right-shifted so that one typed digit counts as units.
                If m_LatDeg.HasValue Then
                    ClearSelection()
                    RightShift(IsDoubleSeparatorValid, IsSingleSeparatorValid)
                    m_IsValidKey = True
                End If
                If IsDoubleSeparatorValid Then
                    ' Placing the caret on the gap just before the target field lets SetText(1, …)
                    ' step one position into it.
                    MyBase.SelectionStart = m_SeparatorIndex_Single(0)
                Else
                    MyBase.SelectionStart = m_SeparatorIndex_Single(1)
                End If
                SetText(1, True)
                Return True
            ElseIf IsDigitValid AndAlso MyBase.SelectionStart < m_SeparatorIndex_Double(1) Then
                m_IsValidKey = ProcessKeyDown(KeyDown)
                Return True
            ElseIf IsOrientationValid Then
                m_IsValidKey = ProcessKeyDown(KeyDown)
                Return True
            Else
                ' Every other key is consumed so that no unsupported character reaches the text.
                Return True
            End If

        ElseIf msg.Msg = WM_KEYUP Then

            ' Passes the key-up on only when the matching key-down was accepted.
            If m_IsValidKey Then
                Return MyBase.PreProcessMessage(msg)
            Else
                Return True
            End If

        Else
            Return MyBase.PreProcessMessage(msg)
        End If

    End Function

#End Region ' Protected overridden methods

#Region " Private methods "

    ''' <summary>
    ''' Applies one digit or hemisphere key to a working copy of the text and of the prompt flags.
    ''' It returns False, leaving the box untouched, when the result is not a valid latitude within
    ''' MinValue/MaxValue; it commits and redraws only on success.
    ''' </summary>
    Private Function ProcessKeyDown(KeyDown As Keys) As Boolean

        Dim MinuteShiftLeft As Integer

        Dim c() As Char = Me.Text.ToCharArray
        Dim IsPromptChar(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, IsPromptChar, m_MaskLength)

        ' With a value present, typing over a selection first blanks its digits in the working
        ' copy, leaving separators and symbols in place.
        If m_LatDeg.HasValue Then
            For i As Integer = MyBase.SelectionStart To MyBase.SelectionStart + MyBase.SelectionLength - 1
                If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + m_MaskLength AndAlso
                   Not c(i) = CultureManager.DecimalSeparator AndAlso Not c(i) = m_DegSymbol AndAlso Not c(i) = m_MinSymbol AndAlso " " <> c(i) Then
                    c(i) = m_PromptChar
                    IsPromptChar(i - m_MaskStartIndex) = True
                End If
            Next
        End If

        ' Evaluates to mask position 4, the first minute digit, for every alignment: left gives
        ' 4+1−1 and center/right gives 3+1−0.
        Dim MinuteShift As Integer = m_SeparatorIndex_Single(0) + 1 - m_MaskStartIndex
        Dim OrientationChar As Char = Nothing
        Dim s As String

        ' For a hemisphere key, every still-blank digit becomes 0, the caret moves to the
        ' hemisphere position, and the string is cut there and ended with the new letter.
        If m_OrientationDic.TryGetValue(KeyDown, OrientationChar) Then
            For i As Integer = m_MaskStartIndex To m_SeparatorIndex_Double(1) - 1
                If IsPromptChar(i - m_MaskStartIndex) Then
                    c(i) = "0"
                    IsPromptChar(i - m_MaskStartIndex) = False
                End If
            Next
            s = New String(c)
            MyBase.SelectionStart = m_SeparatorIndex_Single(2) + 1
            s = s.Substring(m_MaskStartIndex, MyBase.SelectionStart - m_MaskStartIndex) & OrientationChar
            IsPromptChar(10) = False
        Else
            s = New String(c)
            ' A caret sitting on padding or a separator is moved onto the next digit position
            ' before the digit is placed.
            If MyBase.SelectionStart < m_MaskStartIndex OrElse m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) Then
                MyBase.SelectionStart += 1
            ElseIf m_SeparatorIndex_Double.Contains(MyBase.SelectionStart) Then
                MyBase.SelectionStart += 2
            End If
            ' A first minute digit above 5 cannot be a tens digit, so it becomes the units with a
            ' zero tens. Typing 7 into a blank minute field gives 07 minutes.
            If MyBase.SelectionStart = m_MaskStartIndex + MinuteShift AndAlso
               s.Chars(m_MaskStartIndex + MinuteShift) = m_PromptChar AndAlso s.Chars(m_MaskStartIndex + MinuteShift + 1) = m_PromptChar AndAlso
               Char.GetNumericValue(m_NumberDic.Item(KeyDown)) > 5 Then
                IsPromptChar(MinuteShift) = False
                MyBase.SelectionStart += 1
            End If
            IsPromptChar(MyBase.SelectionStart - m_MaskStartIndex) = False
            ' Here s becomes mask-relative: the text before the caret (minus any padding), then
            ' the new digit, then the rest of the text after the caret.
            s = s.Substring(m_MaskStartIndex, MyBase.SelectionStart - m_MaskStartIndex) & m_NumberDic.Item(KeyDown) & s.Substring(MyBase.SelectionStart + 1)
        End If

        ' Blank positions count as zero; the implicit string conversions use the current culture,
        ' so the decimal separator must match it.
        Dim Degrees As Integer = s.Substring(0, 2).Replace(m_PromptChar, "0")
        Dim Minutes As Double = s.Substring(MinuteShift, 4).Replace(m_PromptChar, "0")
        If Degrees > 90 OrElse Minutes > 59.9 Then
            Return False
        End If

        Dim LatDeg As Double = Degrees + Minutes / 60

        ' Mask position 10 holds the hemisphere letter; the south letter makes the value negative.
        If s.Substring(10, 1) = m_ResourceManager.GetString("S") Then
            LatDeg = -LatDeg
        End If

        ' An out-of-range value with one blank degree position is retried with the typed digit as
        ' units. Example: with MaxValue 60, typing 7 into "__" reads 70, retries as 7, marks the
        ' second degree position filled and moves the caret one further.
        If LatDeg < m_MinValue OrElse LatDeg > m_MaxValue Then
            Dim NumberOfLeftShifts As Integer = 2 - s.Substring(0, 2).TrimEnd(m_PromptChar).Length
            If NumberOfLeftShifts < 1 Then
                Return False
            End If
            For i As Integer = 1 To NumberOfLeftShifts
                Dim ShiftedDegrees As Double = (Math.Truncate(Degrees / 10) + Minutes / 60) * Math.Sign(LatDeg)
                If ShiftedDegrees >= m_MinValue AndAlso ShiftedDegrees <= m_MaxValue Then
                    LatDeg = ShiftedDegrees
                    MinuteShiftLeft = i
                    IsPromptChar(MyBase.SelectionStart - m_MaskStartIndex + MinuteShiftLeft) = False
                    Exit For
                End If
            Next
            If MinuteShiftLeft < 1 Then
                Return False
            End If
            MyBase.SelectionStart += MinuteShiftLeft
        End If

        ' Commit happens only here, after all checks passed, so a rejected key leaves both the
        ' value and the flags unchanged.
        m_LatDeg = LatDeg
        RaiseEvent LatChanged(Me, New EventArgs)
        Array.Copy(IsPromptChar, m_PromptCharIndex, m_MaskLength)
        SetText(1, True)
        Return True

    End Function

    ''' <summary>
    ''' Redraws the text from m_LatDeg. KeyDown True overlays the remembered prompt positions and
    ''' moves the caret by SelectionStep past separators. KeyDown False rebuilds the flags from the
    ''' new text and reselects the mask.
    ''' </summary>
    Private Sub SetText(Optional ByVal SelectionStep As Integer = -1, Optional ByVal KeyDown As Boolean = True)

        Dim StartPosition As Integer = MyBase.SelectionStart

        Dim AlignedText As String = AlignText(Deg2LatStr(m_LatDeg))

        If KeyDown Then
            Dim c() As Char = AlignedText.ToCharArray
            For i As Integer = 0 To m_MaskLength - 1
                If m_PromptCharIndex(i) Then
                    c(m_MaskStartIndex + i) = m_PromptChar
                End If
            Next
            AlignedText = New String(c)
        Else
            ' The flags are rebuilt from the freshly formatted text instead of the remembered
            ' positions.
            For i As Integer = 0 To m_MaskLength - 1
                m_PromptCharIndex(i) = AlignedText.Chars(i) = m_PromptChar
            Next
        End If

        Me.Text = AlignedText

        If KeyDown Then
            Dim stCurrentPosition As Integer = StartPosition + SelectionStep
            ' A forward step that lands on a separator skips it, so after a degree digit the caret
            ' goes straight to the first minute digit.
            If SelectionStep > 0 AndAlso stCurrentPosition <= m_MaskLength + m_MaskStartIndex Then
                If m_SeparatorIndex_Single.Contains(stCurrentPosition) Then
                    stCurrentPosition += 1
                ElseIf m_SeparatorIndex_Double.Contains(stCurrentPosition) Then
                    stCurrentPosition += 2
                End If
                MyBase.SelectionStart = stCurrentPosition
            Else
                MyBase.SelectionStart = StartPosition
            End If
            MyBase.SelectionLength = 0
        Else
            ' Selecting the whole mask after a wheel or arrow step lets the next keystroke replace
            ' the value.
            If Me.Focused Then MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If

    End Sub
    ''' <summary>
    ''' Blanks the selected digit positions and the hemisphere letter, then re-parses what remains.
    ''' If the resulting value falls outside the limits nothing is changed; otherwise the value and
    ''' flags are committed and the caret goes to the first blanked position.
    ''' </summary>
    Private Sub ClearSelection()
        If MyBase.SelectionLength = 0 Then Exit Sub

        Dim c() As Char = Me.Text.ToCharArray
        Dim IsPromptChar(m_MaskLength - 1) As Boolean
        Array.Copy(m_PromptCharIndex, IsPromptChar, m_MaskLength)
        Dim FirstNewPromptCharIndex As Integer = -1
        Dim LatDeg As Double?

        For i As Integer = MyBase.SelectionStart To MyBase.SelectionStart + MyBase.SelectionLength - 1
            If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + m_MaskLength AndAlso
               Not c(i) = CultureManager.DecimalSeparator AndAlso Not c(i) = m_DegSymbol AndAlso Not c(i) = m_MinSymbol AndAlso " " <> c(i) Then
                c(i) = m_PromptChar
                IsPromptChar(i - m_MaskStartIndex) = True
                If FirstNewPromptCharIndex < 0 Then
                    FirstNewPromptCharIndex = i
                End If
            End If
        Next

        Dim s As String = New String(c, m_MaskStartIndex, m_MaskLength)
        ' LatStr2Deg yields Nothing for a fully blank mask. A Nothing compares as neither below
        ' nor above the limits, so it is stored and the box becomes empty.
        If s.Count(Function(l) l = m_PromptChar) <> 7 Then
            LatDeg = LatStr2Deg(s)
            If LatDeg < MinValue OrElse LatDeg > m_MaxValue Then
                Exit Sub
            End If
        Else
            LatDeg = Nothing
        End If

        m_LatDeg = LatDeg
        RaiseEvent LatChanged(Me, New EventArgs)
        Array.Copy(IsPromptChar, m_PromptCharIndex, m_MaskLength)
        ' The edited characters are shown directly rather than reformatted, so the new prompt
        ' characters stay visible.
        Me.Text = New String(c)
        If FirstNewPromptCharIndex < 0 Then
            FirstNewPromptCharIndex = MyBase.SelectionStart
        End If
        MyBase.SelectionStart = FirstNewPromptCharIndex
        MyBase.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Moves the caret back past any separators onto the previous digit, selects that one character
    ''' and clears it. Example (left alignment): a caret at 5 has 3 in the double-separator table
    ''' and moves to 2, the second degree digit; a caret at 8 moves back two to 6.
    ''' </summary>
    Private Sub ClearBackspace()
        If MyBase.SelectionLength = 0 Then
            If MyBase.SelectionStart = 0 Then
                Exit Sub
            ElseIf m_SeparatorIndex_Double.Contains(MyBase.SelectionStart - 2) Then
                MyBase.SelectionStart -= 3
            ElseIf m_SeparatorIndex_Single.Contains(MyBase.SelectionStart - 1) OrElse m_SeparatorIndex_Double.Contains(MyBase.SelectionStart - 1) Then
                MyBase.SelectionStart -= 2
            Else
                MyBase.SelectionStart -= 1
            End If
            MyBase.SelectionLength = 1
        End If
        ClearSelection()
    End Sub

    ''' <summary>
    ''' Besides padding the text, this sets the mask start and separator tables for the current
    ''' alignment, so callers must use those tables only after a call.
    ''' </summary>
    Private Function AlignText(Text As String) As String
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
    ''' An empty box starts at 0 when the limits lie on opposite sides of the equator (or one is 0),
    ''' otherwise at MinValue; e.g. limits 30..60 start at 30.
    ''' </summary>
    Private Sub OneStep(Direction As Integer)
        Dim WasEmpty As Boolean = Not m_LatDeg.HasValue
        If Not m_LatDeg.HasValue Then
            If Math.Sign(m_MinValue) <> Math.Sign(m_MaxValue) Then
                m_LatDeg = 0
            Else
                m_LatDeg = m_MinValue
            End If
        End If

        ' Steps by one tenth of a minute only while strictly inside the limits; without a step a
        ' start value taken from an empty box is still shown.
        If Direction > 0 AndAlso m_LatDeg.Value < m_MaxValue Then
            m_LatDeg = RoundToTenthOfMinute(m_LatDeg.Value + m_TenthOfMinute)
            RaiseEvent LatChanged(Me, New EventArgs)
            SetText(-1, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf Direction < 0 AndAlso m_LatDeg.Value > m_MinValue Then
            m_LatDeg = RoundToTenthOfMinute(m_LatDeg.Value - m_TenthOfMinute)
            RaiseEvent LatChanged(Me, New EventArgs)
            SetText(-1, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        ElseIf WasEmpty Then
            RaiseEvent LatChanged(Me, New EventArgs)
            SetText(-1, False)
            MyBase.Select(m_MaskStartIndex, m_MaskLength)
        End If
    End Sub

    ''' <summary>
    ''' Works on the absolute value and reapplies the sign, so south values round symmetrically;
    ''' Math.Sign(0) makes an input of 0 return 0.
    ''' </summary>
    Private Function RoundToTenthOfMinute(ByVal Degree As Double) As Double
        Dim d As Double = Math.Abs(Degree)
        Dim dDeg As Double = Math.Truncate(d)
        Dim dMin As Double = MathUtils.RoundApprox((d - dDeg) * 60, 1, MidpointRounding.AwayFromZero)
        ' A rounded 60.0 minutes carries into the degrees: 10.99995° gives 59.997, which rounds to
        ' 60.0 and becomes 11° 00.0. Degrees are not carried past the limit of their hemisphere.
        If dMin = 60 Then
            If dDeg < If(Degree < 0, -m_MinValue, m_MaxValue) Then dDeg += 1
            dMin = 0
        End If
        Return (dDeg + dMin / 60) * Math.Sign(Degree)
    End Function

    ''' <summary>
    ''' Expects the mask-relative 11-character string and reads the degrees from positions 0–1 and
    ''' the minutes from 4–7. Example: "4_° 1_._´ N" reads 40 and 10.0, giving 40.1667. Too short a
    ''' string or six blank positions give Nothing.
    ''' </summary>
    Private Function LatStr2Deg(TextToConvert As String) As Double?

        If TextToConvert.Length < m_MaskLength OrElse TextToConvert.Count(Function(c) c = m_PromptChar) = 6 Then Return Nothing

        Dim dDeg As Integer, dMin As Double
        If Not Integer.TryParse(TextToConvert.Substring(0, 2).Replace(m_PromptChar, "0"), NumberStyles.Integer, CultureManager.ThreadCulture, dDeg) OrElse
                    Not Double.TryParse(TextToConvert.Substring(4, 4).Replace(m_PromptChar, "0"), NumberStyles.Float, CultureManager.ThreadCulture, dMin) Then
            Return Nothing
        End If

        Dim l As Double? = dDeg + dMin / 60

        If TextToConvert.Substring(m_MaskLength - 1, 1) = m_ResourceManager.GetString("S") Then
            l = -l
        End If

        Return l
    End Function

    ''' <summary>
    ''' Formats to the 11-character mask, or to a blank pattern with only the symbols and separator
    ''' for Nothing. Example: 12.345 gives 12 degrees and 0.345·60 = 20.7 minutes, so "12° 20.7´ N";
    ''' zero counts as north.
    ''' </summary>
    Private Function Deg2LatStr(ByVal Degree As Double?) As String

        If Degree Is Nothing Then
            Return New String(" ", 2) & m_DegSymbol & New String(" ", 3) & CultureManager.DecimalSeparator & " " & m_MinSymbol & New String(" ", 2)
        End If

        Dim d As Double = Math.Abs(Degree.Value)
        Dim dDeg As Double = Math.Truncate(d)
        Dim dMin As Double = MathUtils.RoundApprox((d - dDeg) * 60, 1, MidpointRounding.AwayFromZero)
        If dMin = 60 Then
            If dDeg < m_MaxValue Then dDeg += 1
            dMin = 0
        End If
        If Degree.Value >= 0 Then
            Return $"{dDeg:00}{m_DegSymbol} {dMin:00.0}{m_MinSymbol} {m_ResourceManager.GetString("N")}"
        Else
            Return $"{dDeg:00}{m_DegSymbol} {dMin:00.0}{m_MinSymbol} {m_ResourceManager.GetString("S")}"
        End If

    End Function

    ''' <summary>
    ''' Reinterprets a field where only the first of two digits was typed as units. Each field is
    ''' shifted only if the result stays within the limits, and the flags for the shifted field are
    ''' cleared either way.
    ''' </summary>
    Private Sub RightShift(ShiftDegrees As Boolean, ShiftMinutes As Boolean)

        If Not m_LatDeg.HasValue Then Exit Sub

        Dim d As Double = Math.Abs(m_LatDeg.Value)
        Dim DegOrig As Double = Math.Truncate(d)
        Dim MinOrig As Double = MathUtils.RoundApprox((d - DegOrig) * 60, 1, MidpointRounding.AwayFromZero)
        If MinOrig = 60 Then
            If DegOrig < m_MaxValue Then DegOrig += 1
            MinOrig = 0
        End If
        Dim Deg As Double = DegOrig
        Dim Min As Double = MinOrig

        If ShiftDegrees Then
            ' Example: "5_" stored as 50 gives one shift and 50/10 truncated = 5.
            Dim NumberOfShifts As Integer = 2 - Me.Text.Substring(m_MaskStartIndex, 2).TrimEnd(m_PromptChar).Length
            For i As Integer = NumberOfShifts To 1 Step -1
                Dim NewDegree As Double = Math.Truncate(DegOrig / (10 ^ i))
                Dim LatDeg As Double = (NewDegree + MinOrig / 60) * Math.Sign(m_LatDeg.Value)
                If LatDeg >= m_MinValue AndAlso LatDeg <= m_MaxValue Then
                    DegOrig = NewDegree
                    Exit For
                End If
            Next
            For j As Integer = 0 To 1
                m_PromptCharIndex(j) = False
            Next
        End If

        If ShiftMinutes Then
            ' Example: minutes "3_.5" stored as 30.5 give dTemp 30 and 3 + 0.5 = 3.5 minutes.
            If Me.Text.Substring(m_SeparatorIndex_Single(0) + 1, 2).TrimEnd(m_PromptChar).Length = 1 Then
                Dim dTemp As Double = Math.Truncate(MinOrig)
                Dim NewMinute As Double = Math.Truncate(dTemp / 10) + (MinOrig - dTemp)
                Dim NewDegree As Double = (DegOrig + NewMinute / 60) * Math.Sign(m_LatDeg.Value)
                If NewDegree >= m_MinValue AndAlso NewDegree <= m_MaxValue Then
                    MinOrig = Math.Truncate(dTemp / 10) + (MinOrig - dTemp)
                End If
            End If
            m_PromptCharIndex(4) = False
            m_PromptCharIndex(5) = False
        End If

        ' The event is raised only when a shift actually changed the value.
        If DegOrig <> Deg OrElse MinOrig <> Min Then
            m_LatDeg = (DegOrig + MinOrig / 60) * Math.Sign(m_LatDeg.Value)
            RaiseEvent LatChanged(Me, New EventArgs)
        End If

    End Sub

#End Region ' Private methods

End Class
