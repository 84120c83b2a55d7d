' Edits a longitude in a TextBox as a fixed mask of three degree digits, minutes with one decimal
' and an east/west letter, stored internally as degrees in m_LonDeg. Keystrokes are intercepted in
' PreProcessMessage and never edit the text directly: digits and direction keys go through
' ProcessKeyDown, Delete and Backspace through ClearSelection, and arrow keys and the mouse wheel
' through OneStep. Each accepted change updates m_LonDeg, raises LonChanged and redraws via
' Deg2LonStr, AlignText and SetText. SetText overlays the prompt character on the cells flagged in
' m_PromptCharIndex. AlignText also sets the start offset and separator tables for the current
' alignment, so caret arithmetic depends on its having run.
Imports System.Windows.Forms

<System.ComponentModel.DesignerCategory("")>
Public Class ccLonBox
    Inherits TextBox

#Region "Fields"

    ''' <summary>
    ''' Windows key-down and key-up message ids, matched against msg.Msg in PreProcessMessage.
    ''' </summary>
    Private Const WM_KEYDOWN = &H100

    Private Const WM_KEYUP = &H101

    ''' <summary>
    ''' Fixed mask characters; editing code recognises separator cells by these characters, so
    ''' PromptChar may not take either value.
    ''' </summary>
    Private Const m_DegSymbol As Char = "°"c

    Private Const m_MinSymbol As Char = "´"c

    ''' <summary>
    ''' One tenth of an arc minute in degrees (0.1 / 60), the step used by OneStep.
    ''' </summary>
    Private Const m_TenthOfMinute As Double = 0.0016666666666666668

    ''' <summary>Dictionarys mit akzeptierten Ziffern</summary>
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
            {Keys.NumPad9, "9"c}
        }

    ''' <summary>Anzahl der Ziffern für die Grad-Angabe</summary>
    Private Const m_NumDegDigits As Integer = 3

    ''' <summary>Gesamtlänge der Eingabemaske</summary>
    Private Const m_MaskLength As Integer = 3 + 1 + 1 + 2 + 1 + 1 + 1 + 1 + 1

    ''' <summary>
    ''' Text index of the first mask cell: 1 when left-aligned because AlignText prepends a blank,
    ''' otherwise 0. Every caret calculation adds it.
    ''' </summary>
    Private m_MaskStartIndex As Integer = 1

    ''' <summary>
    ''' Text indexes of the one-character separators for the current alignment: the blank after °,
    ''' the decimal separator and the blank before the direction. AlignText points this at one of
    ''' the tables below.
    ''' </summary>
    Private m_SeparatorIndex_Single() As Integer = New Integer(2) {}

    ''' <summary>
    ''' Centre and right alignment: mask indexes used directly as text indexes.
    ''' </summary>
    Private m_SingleCenterAndRight() As Integer = {4, 7, 10}

    ''' <summary>
    ''' Left alignment: the same cells shifted one right by the leading blank.
    ''' </summary>
    Private m_SingleLeft() As Integer = {5, 8, 11}

    ''' <summary>
    ''' Text indexes of ° and ´. Each is followed by a blank, so the caret steps over two cells
    ''' there.
    ''' </summary>
    Private m_SeparatorIndex_Double() As Integer = New Integer(1) {}

    Private m_DoubleCenterAndRight() As Integer = {3, 9}

    Private m_DoubleLeft() As Integer = {4, 10}

    Private m_PromptChar As Char = "_"c

    ''' <summary>
    ''' One flag per mask cell, where index 0 is the first degree digit. A flag is true where the
    ''' display shows the prompt instead of the digit from m_LonDeg. Edits work on a copy and commit
    ''' it only when accepted.
    ''' </summary>
    Private m_PromptCharIndex(m_MaskLength - 1) As Boolean

    ''' <summary>
    ''' Longitude in degrees, negative for west; Nothing when empty. Partly typed input is stored
    ''' with its empty cells counted as zero.
    ''' </summary>
    Private m_LonDeg As Double?

    ''' <summary>
    ''' Limits are in degrees, while Lon is exchanged in radians.
    ''' </summary>
    Private m_MinValue As Double = -180.0

    Private m_MaxValue As Double = 180.0

    ''' <summary>Bezeichnungen Richtung</summary>
    Private ReadOnly m_ResourceManager As New System.Resources.ResourceManager(GetType(ccLonBox))

    ''' <summary>
    ''' Maps the east/west keys to their label characters. Enum.Parse throws unless each resource
    ''' string names a Keys member. The same strings are compared against the direction cell when
    ''' parsing.
    ''' </summary>
    Private ReadOnly m_OrientationDic As New Dictionary(Of Keys, Char) From {
            {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString(NameOf(User_Orientation.E))), m_ResourceManager.GetString(NameOf(User_Orientation.E))},
            {[Enum].Parse(GetType(Keys), m_ResourceManager.GetString(NameOf(User_Orientation.W))), m_ResourceManager.GetString(NameOf(User_Orientation.W))}
        }

    ''' <summary>
    ''' Set while handling key down and read on the matching key up.
    ''' </summary>
    Private m_IsValidKey As Boolean

#End Region

#Region "Delegaten und Ereignisse - Longitude"

    ''' <summary>Delegate für das Ereignis <see cref="LonChanged"/></summary>
    ''' <param name="sender">Das Objekt, das das Ereignis ausgelöst hat.</param>
    ''' <param name="e">Instanz von <see cref="EventArgs"/>.</param>
    Public Delegate Sub LonChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>Ereignis; wenn sich der Wert von <see cref="Lon"/> geändert hat</summary>
    Public Event LonChanged As LonChangedEventHandler

#End Region

    Public Sub New()

        MyBase.New()

        ' An empty menu strip and disabled shortcuts mean the built-in cut/copy/paste are not
        ' offered. Copy and paste are routed in PreProcessMessage only when the strip is a
        ' cmsPosition.
        MyBase.ContextMenuStrip = New ContextMenuStrip
        MyBase.ContextMenu = Nothing
        MyBase.Multiline = False
        MyBase.ShortcutsEnabled = False

        ' Starts with the left-alignment tables to match m_MaskStartIndex = 1 until AlignText
        ' runs.
        m_SeparatorIndex_Single = m_SingleLeft
        m_SeparatorIndex_Double = m_DoubleLeft

    End Sub

#Region "Properties"

    <System.ComponentModel.Browsable(False), System.ComponentModel.Category("Daten")>
    Public Property Lon() As Double?
        Get
            ' Converts degrees to radians after rounding to a tenth of a minute; a stored 90
            ' returns π/2.
            If (m_LonDeg.HasValue) Then
                Return RoundToTenthOfMinute(m_LonDeg.Value) / 180 * Math.PI
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            ' Clearing first means a Nothing or out-of-range value leaves the box empty instead of
            ' keeping the old value.
            m_LonDeg = Nothing
            Dim VarResult As Double

            If (value.HasValue) Then
                VarResult = RoundToTenthOfMinute(value.Value * 180 / Math.PI)
                If (VarResult >= m_MinValue) AndAlso (VarResult <= m_MaxValue) Then m_LonDeg = VarResult
            End If
            ' The text is redrawn and LonChanged is raised even when the value did not change.
            Me.Text = AlignText(Deg2LonStr(m_LonDeg))
            RaiseEvent LonChanged(Me, New EventArgs())
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Darstellung"),
        System.ComponentModel.Description("Zeichen zur Eingabeaufforderung"), System.ComponentModel.DefaultValue("_")>
    Public Property PromptChar() As Char
        Get
            Return Me.m_PromptChar
        End Get
        Set(value As Char)
            ' An invalid character is silently ignored and the previous prompt stays.
            If (System.ComponentModel.MaskedTextProvider.IsValidPasswordChar(value) AndAlso (value <> PasswordChar) AndAlso (value <> m_DegSymbol) AndAlso (value <> m_MinSymbol)) Then Me.m_PromptChar = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Verhalten"),
        System.ComponentModel.Description("Minimalwert der Eingabe"), System.ComponentModel.DefaultValue(-180.0)>
    Public Property MinValue() As Double
        Get
            Return m_MinValue
        End Get
        Set(Value As Double)
            ' MinValue is accepted in [-180, 180). The current value is not re-checked against the
            ' new limit.
            If (Value >= -180) AndAlso (Value < 180) Then
                If Not m_LonDeg.HasValue OrElse m_MinValue <> Value Then m_MinValue = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Verhalten"),
        System.ComponentModel.Description("Maximalwert der Eingabe"), System.ComponentModel.DefaultValue(180.0)>
    Public Property MaxValue() As Double
        Get
            Return m_MaxValue
        End Get
        Set(Value As Double)
            ' MaxValue is accepted in (-180, 180].
            If (Value > -180) AndAlso (Value <= 180) Then
                If Not m_LonDeg.HasValue OrElse m_MaxValue <> Value Then m_MaxValue = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property IsInputError() As Boolean
        Get
            ' A disabled box never reports an error; an enabled empty box does.
            Return Me.Enabled And Not m_LonDeg.HasValue
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            ' Empty text clears the value without raising LonChanged.
            If (String.IsNullOrEmpty(value)) Then m_LonDeg = Nothing
            MyBase.Text = value
        End Set
    End Property

#End Region

#Region "Methods"

    Protected Overrides Sub OnGotFocus(e As EventArgs)

        MyBase.OnGotFocus(e)
        ' With a value, every cell shows a digit, so no cell is flagged.
        If (m_LonDeg.HasValue) Then
            For VarPos As Integer = 0 To m_MaskLength - 1 Step 1
                m_PromptCharIndex(VarPos) = False
            Next
        Else
            ' When empty, the 12-character prompt template is shown and the flags are taken from
            ' it: prompts in the 7 editable cells, separators elsewhere.
            With $"{New String(m_PromptChar, m_NumDegDigits)}{m_DegSymbol} {New String(m_PromptChar, 2)}{CultureManager.DecimalSeparator}{m_PromptChar}{m_MinSymbol} {m_PromptChar}"

                For VarPos As Integer = 0 To m_MaskLength - 1 Step 1
                    m_PromptCharIndex(VarPos) = (.Chars(VarPos) = m_PromptChar)
                Next
                Me.Text = AlignText(.ToString)
            End With
        End If
        ' Focusing selects the whole mask so the first keystroke overwrites it.
        MyBase.Select(m_MaskStartIndex, m_MaskLength)

    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)

        MyBase.OnDoubleClick(e)
        MyBase.Select(m_MaskStartIndex, m_MaskLength)

    End Sub

    Protected Overrides Sub OnTextAlignChanged(e As EventArgs)

        MyBase.OnTextAlignChanged(e)
        ' Redrawing after an alignment change makes AlignText reset the padding and index tables
        ' to the new layout.
        Me.Text = AlignText(Deg2LonStr(m_LonDeg))

    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)

        MyBase.OnMouseWheel(e)
        ' Only the sign of Delta matters: one tenth of a minute per wheel notch event.
        If (Me.Focused) Then Me.OneStep(e.Delta)

    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)

        MyBase.OnValidated(e)
        ' RightShift must run before the redraw, because it reads the prompt positions from the
        ' current Text.
        Me.RightShift(True, True)
        Me.Text = AlignText(Deg2LonStr(m_LonDeg))

    End Sub

    ''' <summary>
    ''' Handles all editing keys itself. Returning True consumes the message, so the base TextBox
    ''' never inserts characters.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean

        Dim IsNumberKey As Boolean
        Dim VarKey As Keys
        Dim VarE, VarS, VarF, VarHome, VarEnd, VarEnter, VarRemove, VarBack, VarTab, VarSpace, VarLeftRight, VarUpDown, VarCopy, VarPaste As Boolean
        If (msg.Msg = WM_KEYDOWN) Then
            VarKey = CType(msg.WParam.ToInt32(), Keys)
            ' Shifted digit keys are not digits, since on many layouts they produce symbols.
            IsNumberKey = m_NumberDic.ContainsKey(VarKey) AndAlso (Control.ModifierKeys <> Keys.Shift)
            ' The decimal-separator key, with or without Shift, the numeric-pad decimal key or the
            ' comma key jumps to the tenths cell.
            VarE = (VarKey = CultureManager.DecimalSeparatorKey) OrElse ((VarKey Or Keys.Shift) = CultureManager.DecimalSeparatorKey) OrElse (VarKey = Keys.Decimal) OrElse (VarKey = Keys.Oemcomma)
            ' The pipe key jumps from degrees to minutes.
            VarS = (VarKey = Keys.OemPipe) OrElse ((VarKey Or Keys.Shift) = Keys.OemPipe)
            VarF = m_OrientationDic.ContainsKey(VarKey)
            VarHome = (VarKey = Keys.Home)
            VarEnd = (VarKey = Keys.End)
            VarEnter = (VarKey = Keys.Enter)
            VarRemove = (VarKey = Keys.Delete)
            VarBack = (VarKey = Keys.Back)
            VarTab = (VarKey = Keys.Tab)
            VarSpace = VarKey = Keys.Space
            VarLeftRight = (VarKey = Keys.Left) OrElse (VarKey = Keys.Right)
            VarUpDown = (VarKey = Keys.Up) OrElse (VarKey = Keys.Down)
            VarCopy = (VarKey = Keys.C) AndAlso (Control.ModifierKeys = Keys.Control)
            VarPaste = (VarKey = Keys.V) AndAlso (Control.ModifierKeys = Keys.Control)
            ' Cleared on each key down; only branches that accepted the key set it again.
            Me.m_IsValidKey = False
            ' Tab and the left/right arrows go to the base, so the caret moves normally and focus
            ' can leave.
            If (VarTab OrElse VarLeftRight) Then
                Return MyBase.PreProcessMessage(msg)
            End If
            If (VarCopy OrElse VarPaste) Then
                ' Copy and paste click menu items "C" and "P"; paste only when AppClipboard
                ' reports a position. The key is consumed either way.
                If (TypeOf Me.ContextMenuStrip Is cmsPosition) Then
                    With CType(Me.ContextMenuStrip, cmsPosition)
                        Dim VarItem As ToolStripItem = Nothing

                        If (VarCopy) Then
                            VarItem = .Items("C")
                        ElseIf (VarPaste AndAlso AppClipboard.IsPositionInClipboard) Then
                            VarItem = .Items("P")
                        End If
                        If (VarItem IsNot Nothing) Then VarItem.PerformClick()
                        Return True
                    End With
                End If
            End If
            If (VarHome) Then
                MyBase.SelectionStart = Me.m_MaskStartIndex
                Me.SelectionLength = 0
                Return True
            ElseIf (VarEnd) Then
                ' End puts the caret just past the last mask cell.
                MyBase.SelectionStart = Me.m_MaskStartIndex + Me.m_MaskLength
                Me.SelectionLength = 0
                Return True
            ElseIf (VarEnter) Then
                ' 9 is the Tab key code, so Enter behaves like Tab and moves focus on.
                msg.WParam = New IntPtr(9)
                Return MyBase.PreProcessMessage(msg)
            ElseIf (VarRemove) Then
                ' Delete with nothing selected removes the cell at the caret.
                If (Me.SelectionLength = 0) Then Me.SelectionLength = 1
                ClearSelection()
                Me.m_IsValidKey = True
                Return True
            ElseIf (VarBack) Then
                ClearBackspace()
                Me.m_IsValidKey = True
                Return True
            ElseIf (VarUpDown) Then
                ' Keys.Up is 38 and Keys.Down is 40, so this passes +1 for Up and -1 for Down.
                Me.OneStep(39 - CInt(VarKey))
                Me.m_IsValidKey = True
                Return True
            ElseIf (MyBase.SelectionStart >= (Me.m_MaskLength + Me.m_MaskStartIndex)) Then
                Return True
            ElseIf (VarSpace) Then
                ' Space moves past one cell only when it is a separator, a prompt or a blank. A
                ' digit under the caret keeps the caret in place.
                If Me.m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) OrElse
                       Me.m_SeparatorIndex_Double.Contains(MyBase.SelectionStart) OrElse
                       (Me.Text.Chars(MyBase.SelectionStart) = Me.m_PromptChar) OrElse
                       (Me.Text.Chars(MyBase.SelectionStart) = " "c) Then
                    MyBase.SelectionStart += 1

                    If Me.m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) Then
                        MyBase.SelectionStart += 1
                    ElseIf (Me.m_SeparatorIndex_Double.Contains(MyBase.SelectionStart)) Then
                        MyBase.SelectionStart += 2
                    End If
                    Me.SelectionLength = 0
                End If
                Return True
            ElseIf (VarS AndAlso (MyBase.SelectionStart <= Me.m_SeparatorIndex_Single(0))) OrElse
                    (VarE AndAlso (MyBase.SelectionStart >= Me.m_SeparatorIndex_Double(0)) AndAlso (MyBase.SelectionStart <= Me.m_SeparatorIndex_Single(1))) Then
                ' With a value, the digits typed so far are right-aligned first, so "12_" followed
                ' by the pipe key becomes 12°.
                If (Me.m_LonDeg.HasValue) Then ' Eingabe aufklaren

                    Me.ClearSelection()
                    Me.RightShift(VarS, VarE)
                    Me.m_IsValidKey = True
                End If
                ' SetText(1) then steps one cell on. Left-aligned, 5 + 1 lands on the first minute
                ' digit and 8 + 1 on the tenth.
                If (VarS) Then MyBase.SelectionStart = Me.m_SeparatorIndex_Single(0) Else MyBase.SelectionStart = Me.m_SeparatorIndex_Single(1)
                Me.SetText(1)
                Return True
            ElseIf (IsNumberKey AndAlso (MyBase.SelectionStart < Me.m_SeparatorIndex_Double(1))) Then
                ' Digits are only taken left of ´, because the direction cell is not numeric.
                Me.m_IsValidKey = Me.ProcessKeyDown(VarKey)
                Return True
            ElseIf (VarF) Then
                Me.m_IsValidKey = Me.ProcessKeyDown(VarKey)
                Return True
            Else
                Return True
            End If
        ElseIf (msg.Msg = WM_KEYUP) Then
            ' A key up passes through only if its key down was accepted.
            If (Me.m_IsValidKey) Then
                Return MyBase.PreProcessMessage(msg)
            Else
                Return True
            End If
        Else
            Return MyBase.PreProcessMessage(msg)
        End If

    End Function

    ''' <summary>
    ''' Applies one digit or direction key. It works on copies of the text and flags and returns
    ''' False to reject the key, leaving value, text and flags untouched.
    ''' </summary>
    Private Function ProcessKeyDown(KeyDown As Keys) As Boolean

        Const RealSeparatorIndex As Integer = 1
        Dim VarNewIndex As Integer
        Dim VarChars() As Char = Me.Text.ToCharArray
        Dim VarTempPromptCharIndex(m_MaskLength - 1) As Boolean
        Array.Copy(Me.m_PromptCharIndex, VarTempPromptCharIndex, m_MaskLength)
        ' A typed key replaces the selection: selected editable cells become prompts first.
        If (Me.m_LonDeg.HasValue) Then
            For VarSelPos As Integer = MyBase.SelectionStart To MyBase.SelectionStart + Me.SelectionLength - 1 Step 1
                If (VarSelPos >= Me.m_MaskStartIndex) AndAlso (VarSelPos < (Me.m_MaskStartIndex + Me.m_MaskLength)) AndAlso
                          (VarChars(VarSelPos) <> CultureManager.DecimalSeparator) AndAlso (VarChars(VarSelPos) <> m_DegSymbol) AndAlso (VarChars(VarSelPos) <> m_MinSymbol) AndAlso
                          (CStr(VarChars(VarSelPos)) <> " ") _
                    Then
                    VarChars(VarSelPos) = Me.m_PromptChar
                    VarTempPromptCharIndex(VarSelPos - m_MaskStartIndex) = True
                End If
            Next
        End If

        ' Mask index of the first minute digit: the blank after ° plus one, minus the offset. This
        ' is 5 in every layout.
        Dim VarRealSeparatorIndex As Integer = Me.m_SeparatorIndex_Single(0) + RealSeparatorIndex - Me.m_MaskStartIndex
        Dim VarDirection As Char = Nothing
        Dim VarDegrees As Integer
        Dim VarMinutes As Double
        Dim VarNewText As String
        If (m_OrientationDic.TryGetValue(KeyDown, VarDirection)) Then ' E/W
            ' A direction key completes the entry: every empty digit cell before ´ becomes 0, so
            ' "12_" is taken as 120°.
            For VarSelPos As Integer = Me.m_MaskStartIndex To Me.m_SeparatorIndex_Double(1) - 1 _
                Step 1
                If (VarTempPromptCharIndex(VarSelPos - Me.m_MaskStartIndex)) Then
                    VarChars(VarSelPos) = "0"c
                    VarTempPromptCharIndex(VarSelPos - Me.m_MaskStartIndex) = False
                End If
            Next
            VarNewText = New String(VarChars)
            ' The caret goes to the direction cell, and the text is cut to the 12 mask cells with
            ' the direction label last.
            MyBase.SelectionStart = Me.m_SeparatorIndex_Single(2) + 1
            VarNewText = $"{VarNewText.Substring(Me.m_MaskStartIndex, MyBase.SelectionStart - Me.m_MaskStartIndex)}{VarDirection}"
            ' Mask index 11 is the direction cell.
            VarTempPromptCharIndex(11) = False
        Else ' Ziffern
            VarNewText = New String(VarChars)
            ' A caret on a separator moves onto the next digit cell.
            If (MyBase.SelectionStart < Me.m_MaskStartIndex) OrElse Me.m_SeparatorIndex_Single.Contains(MyBase.SelectionStart) Then
                MyBase.SelectionStart += 1
            ElseIf Me.m_SeparatorIndex_Double.Contains(MyBase.SelectionStart) Then
                MyBase.SelectionStart += 2
            End If
            ' Set Selection first digit degrees / minutes
            If (MyBase.SelectionStart = Me.m_MaskStartIndex) AndAlso (VarNewText(Me.m_MaskStartIndex) = Me.m_PromptChar) AndAlso (VarNewText(Me.m_MaskStartIndex + 1) = Me.m_PromptChar) AndAlso
                (Char.GetNumericValue(Me.m_NumberDic.Item(KeyDown)) > 1) Then ' first digit degrees
                ' A longitude's hundreds digit can only be 0 or 1. Typing 2 to 9 into an empty
                ' degree field fills the tens cell and shows 0 in hundreds, so "5" gives 05_.
                VarTempPromptCharIndex(0) = False
                MyBase.SelectionStart += 1
            End If
            If (MyBase.SelectionStart = (Me.m_MaskStartIndex + VarRealSeparatorIndex)) AndAlso (VarNewText(Me.m_MaskStartIndex + VarRealSeparatorIndex) = Me.m_PromptChar) AndAlso (VarNewText(Me.m_MaskStartIndex + VarRealSeparatorIndex + 1) = Me.m_PromptChar) AndAlso
                (Char.GetNumericValue(Me.m_NumberDic.Item(KeyDown)) > 5) Then ' first digit minutes 
                ' Tens of minutes run only 0 to 5. Typing 6 to 9 into empty minutes lands in the
                ' units cell with 0 before it.
                VarTempPromptCharIndex(VarRealSeparatorIndex) = False
                MyBase.SelectionStart += 1
            End If
            ' Insert first Digit
            VarTempPromptCharIndex(MyBase.SelectionStart - Me.m_MaskStartIndex) = False
            ' Rebuilt as the 12 mask cells with the digit in the caret cell, so the fixed indexes
            ' below apply (degrees 0–2, minutes 5–8, direction 11).
            VarNewText = VarNewText.Substring(Me.m_MaskStartIndex, MyBase.SelectionStart - Me.m_MaskStartIndex) &
                        CStr(Me.m_NumberDic.Item(KeyDown)) &
                        VarNewText.Substring(MyBase.SelectionStart + 1)
        End If
        ' Prompts count as zero, so partial input has a value: "1__" reads as 100.
        VarDegrees = CInt(VarNewText.Substring(0, m_NumDegDigits).Replace(CStr(Me.m_PromptChar), "0"))
        ' CDbl reads the culture's decimal separator at mask index 7.
        VarMinutes = CDbl(VarNewText.Substring(VarRealSeparatorIndex, 4).Replace(CStr(Me.m_PromptChar), "0"))
        ' 59.9 is the largest minutes value with one decimal.
        If VarDegrees > 180 OrElse VarMinutes > 59.9 Then Return False

        Dim VarNewDeg As Double
        VarNewDeg = VarDegrees + (VarMinutes / 60)
        ' Only the west label in the direction cell makes the value negative; a prompt there
        ' counts as east.
        If (VarNewText.Substring(11, 1) = Me.m_ResourceManager.GetString(NameOf(User_Orientation.W))) Then VarNewDeg = -VarNewDeg
        ' Out of range: retries as if the typed degree digits were shifted right.
        If (VarNewDeg < Me.m_MinValue) OrElse (VarNewDeg > Me.m_MaxValue) Then
            ' Counts the empty degree cells after the typed ones: "1__" gives 2. A full field
            ' gives 0 and the key is rejected.
            Dim VarCount As Integer = m_NumDegDigits - VarNewText.Substring(0, m_NumDegDigits).TrimEnd(Me.m_PromptChar).Length ' max. number of digits
            If (VarCount < 1) Then Return False

            For VarCountStep As Integer = 1 To VarCount Step 1
                ' With MaxValue 50, "1__" is 100 and out of range. Step 1 tries 10, which fits, so
                ' the next cell is filled and the field shows 01_.
                Dim VarNewValue As Double = (Math.Truncate(VarDegrees / (10 ^ VarCountStep)) + VarMinutes / 60) * Math.Sign(VarNewDeg)
                If (VarNewValue >= Me.m_MinValue) AndAlso (VarNewValue <= Me.m_MaxValue) Then
                    VarNewDeg = VarNewValue
                    VarNewIndex = VarCountStep
                    For VarFillPos As Integer = 1 To VarNewIndex Step 1
                        VarTempPromptCharIndex(MyBase.SelectionStart - Me.m_MaskStartIndex + VarFillPos) = False
                    Next
                    Exit For
                End If
            Next
            If (VarNewIndex < 1) Then Return False
            MyBase.SelectionStart += VarNewIndex
        End If
        ' Every accepted keystroke stores the partial value and raises LonChanged.
        Me.m_LonDeg = VarNewDeg
        RaiseEvent LonChanged(Me, New EventArgs())
        Array.Copy(VarTempPromptCharIndex, Me.m_PromptCharIndex, m_MaskLength)
        ' Redraws with the prompts overlaid and steps the caret one cell, skipping separators.
        Me.SetText(1)
        Return True

    End Function

    ''' <summary>
    ''' KeyDown = True keeps the prompt flags and moves the caret by SelectionStep. KeyDown = False
    ''' rebuilds the flags from the redrawn text and selects the whole mask.
    ''' </summary>
    Private Sub SetText(Optional ByVal SelectionStep As Integer = -1, Optional ByVal KeyDown As Boolean = True)

        Dim VarSelCaret As Integer = MyBase.SelectionStart
        Dim VarNewText As String = Me.AlignText(Deg2LonStr(Me.m_LonDeg))
        If (KeyDown) Then
            Dim VarChars() As Char = VarNewText.ToCharArray
            For VarPos As Integer = 0 To m_MaskLength - 1 Step 1
                ' The flags are mask-relative, hence the offset.
                If (Me.m_PromptCharIndex(VarPos)) Then VarChars(Me.m_MaskStartIndex + VarPos) = Me.m_PromptChar
            Next
            VarNewText = New String(VarChars)
        Else
            For VarPos As Integer = 0 To m_MaskLength - 1 Step 1
                m_PromptCharIndex(VarPos) = (VarNewText.Chars(VarPos) = Me.m_PromptChar)
            Next
        End If

        Me.Text = VarNewText
        If (KeyDown) Then
            Dim VarNewCaret As Integer = VarSelCaret + SelectionStep

            ' Only a forward step that stays inside the mask moves the caret, jumping one cell
            ' over single separators and two over ° and ´.
            If (SelectionStep > 0) AndAlso (VarNewCaret <= m_MaskLength + Me.m_MaskStartIndex) Then
                If Me.m_SeparatorIndex_Single.Contains(VarNewCaret) Then
                    VarNewCaret += 1
                ElseIf Me.m_SeparatorIndex_Double.Contains(VarNewCaret) Then
                    VarNewCaret += 2
                End If
                MyBase.SelectionStart = VarNewCaret
            Else
                MyBase.SelectionStart = VarSelCaret
            End If
            Me.SelectionLength = 0
        Else
            ' After a step from OneStep, the whole value is highlighted while focused.
            If (Me.Focused) Then
                MyBase.Select(Me.m_MaskStartIndex, Me.m_MaskLength)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the selected digit cells into prompts and re-reads the value from what is left.
    ''' Nothing changes if that value falls outside the limits.
    ''' </summary>
    Private Sub ClearSelection()

        ' Delete and Backspace give a zero-length selection a length of 1 before calling this.
        If (Me.SelectionLength = 0) Then Exit Sub

        Dim VarChars() As Char = Me.Text.ToCharArray
        Dim VarTempPromptCharIndex(m_MaskLength - 1) As Boolean
        Array.Copy(Me.m_PromptCharIndex, VarTempPromptCharIndex, m_MaskLength)
        Dim VarNewCaret As Integer = -1
        ' Separators and blanks are skipped. VarNewCaret keeps the first cleared cell so the caret
        ' lands where the deletion began.
        For VarSelPos As Integer = MyBase.SelectionStart To MyBase.SelectionStart + Me.SelectionLength - 1 Step 1
            If (VarSelPos >= Me.m_MaskStartIndex) AndAlso (VarSelPos < (Me.m_MaskStartIndex + Me.m_MaskLength)) AndAlso
                    (VarChars(VarSelPos) <> CultureManager.DecimalSeparator) AndAlso (VarChars(VarSelPos) <> m_DegSymbol) AndAlso (VarChars(VarSelPos) <> m_MinSymbol) AndAlso
                    (CStr(VarChars(VarSelPos)) <> " ") _
                Then
                VarChars(VarSelPos) = Me.m_PromptChar
                VarTempPromptCharIndex(VarSelPos - Me.m_MaskStartIndex) = True
                If (VarNewCaret < 0) Then VarNewCaret = VarSelPos
            End If
        Next

        Dim VarNewStr As String = New String(VarChars, Me.m_MaskStartIndex, m_MaskLength)
        Dim VarNewLon As Double? = Nothing
        ' 7 is the number of editable cells (3 degrees, 2 minutes, 1 tenth, direction). All
        ' prompts means the box is empty and the value becomes Nothing.
        If (VarNewStr.Count(Function(c As Char) c = Me.m_PromptChar) <> 7) Then
            VarNewLon = Me.LonStr2Deg(VarNewStr)

            ' With MinValue 10, clearing the tens digit of 015 leaves 0_5, read as 5, so the
            ' deletion is ignored.
            If (VarNewLon < Me.MinValue) OrElse (VarNewLon > Me.m_MaxValue) Then
                Exit Sub
            End If
        End If

        Me.m_LonDeg = VarNewLon
        RaiseEvent LonChanged(Me, New EventArgs())
        Array.Copy(VarTempPromptCharIndex, Me.m_PromptCharIndex, m_MaskLength)
        Me.Text = New String(VarChars)
        If (VarNewCaret < 0) Then VarNewCaret = MyBase.SelectionStart
        MyBase.SelectionStart = VarNewCaret
        Me.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Turns Backspace into a one-cell selection left of the caret and reuses ClearSelection. An
    ''' existing selection is cleared as it is.
    ''' </summary>
    Private Sub ClearBackspace()

        If (Me.SelectionLength = 0) Then
            If (MyBase.SelectionStart = 0) Then Exit Sub
            ' Left-aligned with the caret on the first minute digit (6), the ° sits at 4, so the
            ' caret goes back to 3, the last degree digit.
            If Me.m_SeparatorIndex_Double.Contains(MyBase.SelectionStart - 2) Then
                MyBase.SelectionStart -= 3
            ElseIf (Me.m_SeparatorIndex_Single.Contains(MyBase.SelectionStart - 1) OrElse Me.m_SeparatorIndex_Double.Contains(MyBase.SelectionStart - 1)) Then
                MyBase.SelectionStart -= 2
            Else
                MyBase.SelectionStart -= 1
            End If
            Me.SelectionLength = 1
        End If
        Me.ClearSelection()

    End Sub

    ''' <summary>
    ''' Besides padding the text, this resets m_MaskStartIndex and both separator tables for the
    ''' current alignment.
    ''' </summary>
    Private Function AlignText(Text As String) As String

        Select Case MyBase.TextAlign
            Case HorizontalAlignment.Left
                Me.m_MaskStartIndex = 1
                Me.m_SeparatorIndex_Single = Me.m_SingleLeft
                Me.m_SeparatorIndex_Double = Me.m_DoubleLeft
                ' The leading blank shifts every mask cell one to the right.
                Return $" {Text}"
            Case HorizontalAlignment.Right
                Me.m_MaskStartIndex = 0
                Me.m_SeparatorIndex_Single = Me.m_SingleCenterAndRight
                Me.m_SeparatorIndex_Double = Me.m_DoubleCenterAndRight
                Return $"{Text} "
            Case Else
                Me.m_MaskStartIndex = 0
                Me.m_SeparatorIndex_Single = Me.m_SingleCenterAndRight
                Me.m_SeparatorIndex_Double = Me.m_DoubleCenterAndRight
                Return Text
        End Select

    End Function

    ''' <summary>
    ''' Only the sign of Direction is used.
    ''' </summary>
    Private Sub OneStep(Direction As Integer)

        Dim WasEmpty As Boolean = Not Me.m_LonDeg.HasValue
        If Not Me.m_LonDeg.HasValue Then
            ' An empty box starts at 0 when the limits differ in sign (the default -180 to 180),
            ' otherwise at MinValue; with 10 to 50 it starts at 10.
            If (Math.Sign(m_MinValue) <> Math.Sign(m_MaxValue)) Then
                Me.m_LonDeg = 0
            Else
                Me.m_LonDeg = Me.m_MinValue
            End If
        End If
        If (Direction > 0) AndAlso (Me.m_LonDeg.Value < Me.m_MaxValue) Then
            ' Rounding keeps repeated additions on the tenth-of-minute grid.
            Me.m_LonDeg = RoundToTenthOfMinute(Me.m_LonDeg.Value + m_TenthOfMinute)
            RaiseEvent LonChanged(Me, New EventArgs())
            Me.SetText(KeyDown:=False)
            MyBase.Select(Me.m_MaskStartIndex, Me.m_MaskLength)
        ElseIf (Direction < 0) AndAlso (Me.m_LonDeg.Value > Me.m_MinValue) Then
            Me.m_LonDeg = RoundToTenthOfMinute(Me.m_LonDeg.Value - m_TenthOfMinute)
            RaiseEvent LonChanged(Me, New EventArgs())
            Me.SetText(KeyDown:=False)
            MyBase.Select(Me.m_MaskStartIndex, Me.m_MaskLength)
        ElseIf WasEmpty Then
            RaiseEvent LonChanged(Me, New EventArgs())
            Me.SetText(KeyDown:=False)
            MyBase.Select(Me.m_MaskStartIndex, Me.m_MaskLength)
        End If

    End Sub

    ''' <summary>Degree auf 1/10 Minuten runden</summary>
    Private Function RoundToTenthOfMinute(Degree As Double) As Double

        ' Works on the magnitude and reapplies the sign at the end. 10.50833° gives 30.4998′,
        ' which rounds to 30.5′ and returns 10.508333°.
        Dim VarUnsigned As Double = Math.Abs(Degree)
        Dim VarDeg As Double = Math.Truncate(VarUnsigned)
        Dim VarMin As Double = MathUtils.RoundApprox((VarUnsigned - VarDeg) * 60, 1, MidpointRounding.AwayFromZero)
        ' Rounding can give 60.0'. For example 12.99999° gives 59.9994', which rounds to 60.0 and
        ' becomes 13° 00.0´. Degrees do not carry past the limit on the side of the sign.
        If (VarMin = 60.0) Then
            If (VarDeg < If(Degree < 0, -Me.m_MinValue, Me.m_MaxValue)) Then VarDeg += 1
            VarMin = 0
        End If
        Return (VarDeg + VarMin / 60) * Math.Sign(Degree)

    End Function

    ''' <summary>Textstrom in <see cref="System.Nullable{Double}"/> umwandeln</summary>
    ''' <param name="TextToConvert">String im Format "000° 00.0´ R", R = Richtung, Länge = <see cref="m_MaskLength"/></param>
    ''' <returns>Longitude in [°]</returns>
    Private Function LonStr2Deg(TextToConvert As String) As Double?

        ' Expects the 12 mask cells without padding: degrees 0–2, minutes 5–8, direction 11.
        If (TextToConvert.Length < m_MaskLength) OrElse (TextToConvert.Count(Function(c As Char) c = Me.m_PromptChar) = 7) Then Return Nothing

        Dim VarDegree As Integer
        ' Prompts count as zero, and parsing uses CultureManager.ThreadCulture.
        If Not Integer.TryParse(TextToConvert.Substring(0, m_NumDegDigits).Replace(Me.m_PromptChar, "0"), Globalization.NumberStyles.Integer, CultureManager.ThreadCulture, VarDegree) Then
            Return Nothing
        End If

        Dim VarMinutes As Double
        If Not Double.TryParse(TextToConvert.Substring(5, 4).Replace(Me.m_PromptChar, "0"), Globalization.NumberStyles.Float, CultureManager.ThreadCulture, VarMinutes) Then
            Return Nothing
        End If

        Dim VarLon As Double? = VarDegree + (VarMinutes / 60)
        ' Only the west label negates the value; anything else is east.
        If (String.Compare(TextToConvert.Substring(m_MaskLength - 1, 1), Me.m_ResourceManager.GetString(NameOf(User_Orientation.W))) = 0) Then VarLon = -VarLon
        Return VarLon

    End Function

    ''' <summary>Anzeigetext erstellen.<br/>Länge = <see cref="m_MaskLength"/></summary>
    Private Function Deg2LonStr(Degree As Double?) As String

        ' -7.5 gives 007° 30.0´ followed by the west label.
        If (Degree.HasValue) Then
            Dim VarUnsigned As Double = Math.Abs(Degree.Value)
            Dim VarDeg As Double = Math.Truncate(VarUnsigned)
            Dim VarMin As Double = MathUtils.RoundApprox((VarUnsigned - VarDeg) * 60, 1, MidpointRounding.AwayFromZero)
            ' Carries as in RoundToTenthOfMinute, but checks against MaxValue for both signs.
            If (VarMin = 60.0) Then
                If (VarDeg < Me.m_MaxValue) Then VarDeg += 1
                VarMin = 0
            End If
            ' Zero is shown as east.
            If Degree.Value >= 0.0 Then
                Return $"{VarDeg.ToString("000")}{m_DegSymbol} {VarMin.ToString("00.0")}{m_MinSymbol} {Me.m_ResourceManager.GetString(NameOf(User_Orientation.E))}"
            Else
                Return $"{VarDeg.ToString("000")}{m_DegSymbol} {VarMin.ToString("00.0")}{m_MinSymbol} {Me.m_ResourceManager.GetString(NameOf(User_Orientation.W))}"
            End If
        Else
            ' An empty value gives blanks in the same 12-cell layout, so the index tables still
            ' apply.
            Return $"{New String(" "c, m_NumDegDigits)}{m_DegSymbol}{New String(" "c, 3)}{(CultureManager.DecimalSeparator)} {m_MinSymbol}{New String(" "c, 2)}"
        End If

    End Function

    ''' <summary>
    ''' Treats partly typed digits as right-aligned. It is called on validation and when the pipe or
    ''' decimal key jumps fields.
    ''' </summary>
    Private Sub RightShift(ShiftDegrees As Boolean, ShiftMinutes As Boolean)

        If (Me.m_LonDeg IsNot Nothing) Then
            Dim VarUnsignedDeg As Double = Math.Abs(Me.m_LonDeg.Value)
            Dim VarDeg As Double = Math.Truncate(VarUnsignedDeg)
            Dim VarMin As Double = MathUtils.RoundApprox((VarUnsignedDeg - VarDeg) * 60, 1, MidpointRounding.AwayFromZero)
            If (VarMin = 60.0) Then
                If (VarDeg < Me.m_MaxValue) Then VarDeg += 1
                VarMin = 0
            End If
            Dim VarDegOriginal As Double = VarDeg
            Dim VarMinOriginal As Double = VarMin

            If (ShiftDegrees) Then
                ' Counts the trailing prompts in the degree field of the current Text.
                Dim VarPos As Integer = m_NumDegDigits - Me.Text.Substring(Me.m_MaskStartIndex, m_NumDegDigits).TrimEnd(Me.m_PromptChar).Length ' max. number of digits
                ' Tries the largest shift first: "12_" is stored as 120, VarPos 1 gives 12. If
                ' that is out of range, a smaller shift is tried.
                While VarPos >= 1
                    Dim VarTestValue As Double = Math.Truncate(VarDeg / (10 ^ VarPos))
                    Dim VarTemp As Double = (VarTestValue + VarMin / 60) * Math.Sign(Me.m_LonDeg.Value)
                    If (VarTemp >= Me.m_MinValue) AndAlso (VarTemp <= Me.m_MaxValue) Then
                        VarDeg = VarTestValue
                        Exit While
                    Else
                        VarPos -= 1
                    End If
                End While
                For VarArrayPos As Integer = 0 To m_NumDegDigits - 1 Step 1
                    Me.m_PromptCharIndex(VarArrayPos) = False
                Next
            End If
            If (ShiftMinutes) Then
                ' Exactly one minute digit typed: "3_" is stored as 30.x minutes and becomes 3.x
                ' if in range.
                If (Me.Text.Substring(Me.m_SeparatorIndex_Single(0) + 1, 2).TrimEnd(Me.m_PromptChar).Length = 1) Then
                    Dim VarBufferDegree As Double = Math.Truncate(VarMin)
                    ' The tens digit of the whole minutes plus the original fraction.
                    Dim VarFirstDigit As Double = Math.Truncate(VarBufferDegree / 10) + (VarMin - VarBufferDegree)
                    Dim VarBufferMinutes As Double = (VarDeg + VarFirstDigit / 60) * Math.Sign(Me.m_LonDeg.Value)
                    If (VarBufferMinutes >= Me.m_MinValue) AndAlso (VarBufferMinutes <= Me.m_MaxValue) Then
                        VarMin = Math.Truncate(VarBufferDegree / 10) + (VarMin - VarBufferDegree)
                    End If
                End If
                ' Mask indexes 5 and 6 are the minute cells.
                Me.m_PromptCharIndex(5) = False
                Me.m_PromptCharIndex(6) = False
            End If
            ' LonChanged is raised only if the shift changed the value.
            If (VarDeg <> VarDegOriginal) OrElse (VarMin <> VarMinOriginal) Then
                Me.m_LonDeg = (VarDeg + VarMin / 60) * Math.Sign(Me.m_LonDeg.Value)
                RaiseEvent LonChanged(Me, New EventArgs())
            End If
        End If

    End Sub

#End Region

End Class
