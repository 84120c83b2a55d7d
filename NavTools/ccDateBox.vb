' Turns a TextBox into an editor for a nullable date laid out as a fixed-width mask from
' CultureManager.ShortDatePattern. PreProcessMessage takes over keyboard input: digits overwrite
' single mask positions, Delete and Backspace blank them through ClearSelection, and every edit is
' re-parsed into m_Date by TryParseDate. CreateText and AlignText build the displayed text and set
' m_MaskStartIndex, which every caret calculation uses as its offset. The mouse wheel and the Up
' and Down keys step the date one day through OneStep. The range check and the ErrorProvider
' message are updated only in the Date setter and in OnValidated, which raise DateChanged together
' with OneStep, but typing digits does not.
Imports System.ComponentModel
Imports System.Resources

<DesignerCategory("")>
Public Class ccDateBox
   Inherits TextBox

#Region "Declarations"

   Public Event DateChanged(sender As Object, e As EventArgs)

   Private Const WM_KEYDOWN As Integer = &H100 '(256)
   Private Const WM_KEYUP As Integer = &H101 '(257)

   ''' <summary>
   ''' Maps top-row and numpad digit keys to the character written into the mask; ContainsKey on
   ''' this map also decides what counts as a digit key.
   ''' </summary>
   Private ReadOnly m_NumberDic As New Dictionary(Of System.Windows.Forms.Keys, Char) From {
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

   ''' <summary>
   ''' Text index where the date pattern begins: 1 when a padding space leads the text (left
   ''' alignment), otherwise 0. AlignText sets it, and positions are turned into pattern positions
   ''' by subtracting it.
   ''' </summary>
   Private m_MaskStartIndex As Integer
   ''' <summary>
   ''' Set when a typed digit moved the caret over a separator, so that an immediately following
   ''' separator key is ignored instead of jumping a second field.
   ''' </summary>
   Private m_SeparatorSkipped As Boolean

   Private m_Date As Date?
   ''' <summary>
   ''' True only while a date is present and lies within MinValue..MaxValue; IsInputError is derived
   ''' from it.
   ''' </summary>
   Private m_IsValidDateValue As Boolean
   Private m_MinValue As Date
   Private m_MaxValue As Date
   Private m_PromptChar As Char
   ''' <summary>
   ''' Records whether the last keydown was handled, so its matching keyup is passed on and all
   ''' other keyups are swallowed.
   ''' </summary>
   Private m_IsValidKey As Boolean

   Private ReadOnly m_ErrorProv As New ErrorProvider With {
      .BlinkStyle = ErrorBlinkStyle.NeverBlink
   }
   Private m_ErrorProviderAlignLeft As Boolean
   Private ReadOnly m_ResourceManager As New ResourceManager(GetType(ccDateBox))

#End Region

   Public Sub New()
      m_Date = Nothing
      ' Starts at 1 to match the default left text alignment, where AlignText puts a padding space
      ' in front.
      m_MaskStartIndex = 1
      m_MinValue = Date.MinValue
      m_MaxValue = Date.MaxValue
      m_PromptChar = "_"c
      ' An empty strip replaces the default edit menu, and with shortcuts disabled, pasting and
      ' cutting cannot change the text outside the key handling below.
      ContextMenuStrip = New ContextMenuStrip
      ContextMenu = Nothing
      Multiline = False
      ShortcutsEnabled = False
      m_ErrorProv.SetIconAlignment(Me, ErrorIconAlignment.MiddleRight)
      m_ErrorProv.SetIconPadding(Me, 3)
   End Sub

#Region "Properties"

   <Browsable(False)>
   <Category("Daten")>
   <Description("Datumswert")>
   Public Property [Date] As Date?
      Get
         ' The time part is stripped, because a date set from outside may carry a time of day.
         If m_Date IsNot Nothing Then
            Return m_Date.Value.Date
         Else
            Return m_Date
         End If
      End Get
      Set(value As Date?)
         ' The value is stored and DateChanged raised before the range check and before Text is
         ' rebuilt, so handlers see the new date but the old text.
         m_Date = value
         RaiseEvent DateChanged(Me, Nothing)
         m_ErrorProv.SetError(Me, String.Empty)
         m_IsValidDateValue = False
         If m_Date IsNot Nothing Then
            ' An out-of-range date is still kept in m_Date; it is only flagged by the
            ' ErrorProvider and leaves m_IsValidDateValue False.
            If value >= m_MinValue AndAlso value <= m_MaxValue Then
               m_IsValidDateValue = True
            Else
               m_ErrorProv.SetError(Me, String.Concat(
                  m_ResourceManager.GetString("ErrProvDatePeriod_1"),
                  vbCrLf,
                  m_MinValue.ToString("d"), " ",
                  m_ResourceManager.GetString("ErrProvDatePeriod_2"), " ",
                  m_MaxValue.ToString("d"), " ",
                  m_ResourceManager.GetString("ErrProvDatePeriod_3")))
            End If
         End If
         ' Passing False shows blanks rather than prompt characters when the date is Nothing.
         Text = CreateText(False)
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
      Set(value As Char)
         ' Other values are silently ignored; the prompt must differ from the separator because
         ' ClearSelection and the blank-text checks tell the two apart.
         If MaskedTextProvider.IsValidPasswordChar(value) AndAlso value <> PasswordChar AndAlso value <> CultureManager.DateSeparator Then
            m_PromptChar = value
         End If
      End Set
   End Property

   <Browsable(True)>
   <Category("Verhalten")>
   <DefaultValue(GetType(Date), "01.01.0001")>
   <Description("Minimalwert der Eingabe")>
   Public Property MinValue As Date
      Get
         Return m_MinValue
      End Get
      Set(value As Date)
         ' Date.MaxValue itself is rejected, and while a date is set, assigning the current value
         ' again does nothing. The stored date is not rechecked here; the new limit applies at the
         ' next Date assignment or validation.
         If value >= Date.MinValue AndAlso value < Date.MaxValue AndAlso
            (m_Date Is Nothing OrElse Not m_MinValue = value) Then
            m_MinValue = value
         End If
      End Set
   End Property

   <Browsable(True)>
   <Category("Verhalten")>
   <DefaultValue(GetType(Date), "31.12.9999")>
   <Description("Maximalwert der Eingabe")>
   Public Property MaxValue As Date
      Get
         Return m_MaxValue
      End Get
      Set(value As Date)
         ' Mirrors MinValue: Date.MinValue is rejected and the stored date is not rechecked until
         ' the next Date assignment or validation.
         If value > Date.MinValue AndAlso value <= Date.MaxValue AndAlso
            (m_Date Is Nothing OrElse Not m_MaxValue = value) Then
            m_MaxValue = value
         End If
      End Set
   End Property

   <Browsable(True)>
   <Category("Layout")>
   <Description("ErrorProviderIcon links der TextBox anordnen")>
   <DefaultValue(False)>
   Public Property ErrorProviderAlignLeft As Boolean
      Get
         Return m_ErrorProviderAlignLeft
      End Get
      Set(value As Boolean)
         m_ErrorProviderAlignLeft = value
         ' The left icon gets 6 pixels of padding, the right one 3, the same right-side layout the
         ' constructor sets up.
         If m_ErrorProviderAlignLeft Then
            m_ErrorProv.SetIconAlignment(Me, ErrorIconAlignment.MiddleLeft)
            m_ErrorProv.SetIconPadding(Me, 6)
         Else
            m_ErrorProv.SetIconAlignment(Me, ErrorIconAlignment.MiddleRight)
            m_ErrorProv.SetIconPadding(Me, 3)
         End If
      End Set
   End Property

   <Browsable(False)>
   Public ReadOnly Property IsInputError As Boolean
      Get
         ' An enabled box with no date also counts as an input error, since m_IsValidDateValue is
         ' False whenever m_Date is Nothing.
         Return Enabled And Not m_IsValidDateValue
      End Get
   End Property

   <Browsable(False)>
   Public Overrides Property Text As String
      Get
         Return MyBase.Text
      End Get
      Set(value As String)
         ' Only empty text clears the date; a non-empty string is not parsed, so assigning date
         ' text here leaves m_Date unchanged.
         If String.IsNullOrEmpty(value) Then m_Date = Nothing
         MyBase.Text = value
      End Set
   End Property

#End Region

#Region "Handled Events"

   Protected Overrides Sub OnGotFocus(e As EventArgs)
      MyBase.OnGotFocus(e)
      ' A box with no date whose text holds nothing but prompts, separators and blanks gets a
      ' fresh prompt mask; for "dd.MM.yyyy" with "_" and left alignment this is " __.__.____".
      If m_Date Is Nothing AndAlso String.IsNullOrWhiteSpace(Text.Replace(m_PromptChar, String.Empty).Replace(CultureManager.DateSeparator, String.Empty)) Then
         Text = AlignText(CultureManager.ShortDatePattern.Replace("d", m_PromptChar).Replace("M", m_PromptChar).Replace("y", m_PromptChar))
      End If
      ' Selects the whole pattern so that the first digit typed overwrites it, since the digit
      ' branch clears the selection first.
      [Select](m_MaskStartIndex, CultureManager.ShortDatePattern.Length)
   End Sub

   Protected Overrides Sub OnDoubleClick(e As EventArgs)
      MyBase.OnDoubleClick(e)
      [Select](m_MaskStartIndex, CultureManager.ShortDatePattern.Length)
   End Sub

   Protected Overrides Sub OnTextAlignChanged(e As EventArgs)
      MyBase.OnTextAlignChanged(e)
      ' Rebuilding moves the padding space to the other side and updates m_MaskStartIndex; without
      ' it every caret offset would be off by one.
      Text = CreateText(True)
   End Sub

   Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
      MyBase.OnMouseWheel(e)
      ' A positive Delta (wheel turned away from the user) adds a day and a negative one subtracts
      ' a day.
      If Focused Then OneStep(e.Delta)
   End Sub

   Protected Overrides Sub OnValidated(e As EventArgs)
      MyBase.OnValidated(e)
      m_ErrorProv.SetError(Me, String.Empty)
      m_IsValidDateValue = False

      ' Three outcomes: a parsed date is reformatted and range-checked; text that still holds
      ' digits but did not parse gets the general date error; a blank mask is turned back into
      ' spaces.
      If m_Date IsNot Nothing Then
         Text = CreateText(False)
         If m_Date >= m_MinValue AndAlso m_Date <= m_MaxValue Then
            m_IsValidDateValue = True
         Else
            m_ErrorProv.SetError(Me, String.Concat(
               m_ResourceManager.GetString("ErrProvDatePeriod_1"),
               vbCrLf,
               m_MinValue.ToString("d"), " ",
               m_ResourceManager.GetString("ErrProvDatePeriod_2"), " ",
               m_MaxValue.ToString("d"), " ",
               m_ResourceManager.GetString("ErrProvDatePeriod_3")))
         End If
      ElseIf Not String.IsNullOrWhiteSpace(Text.Replace(m_PromptChar, String.Empty).Replace(CultureManager.DateSeparator, String.Empty)) Then
         m_ErrorProv.SetError(Me, m_ResourceManager.GetString("ErrProvDate"))
      Else
         Text = AlignText(CultureManager.ShortDatePattern.Replace("d", " ").Replace("M", " ").Replace("y", " "))
      End If

      ' Raised on every validation, whether the date changed or not.
      RaiseEvent DateChanged(Me, Nothing)
   End Sub

   Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
      If msg.Msg = WM_KEYDOWN Then
         ' WParam carries the virtual key code, so digits are told apart by key here rather than
         ' by the character they produce.
         Dim eKey As Keys = CType(msg.WParam.ToInt32, Keys)
         Dim IsNumberKey As Boolean =
            m_NumberDic.ContainsKey(eKey) AndAlso ModifierKeys <> Keys.Control
         Dim IsSeparatorKey As Boolean =
            (eKey = CultureManager.DateSeparatorKey OrElse eKey = (CultureManager.DateSeparatorKey Or Keys.Shift) OrElse eKey = Keys.Decimal)
         Dim IsDeleteKey As Boolean = eKey = Keys.Delete
         Dim IsBackSpaceKey As Boolean = eKey = Keys.Back
         Dim IsTabKey As Boolean = eKey = Keys.Tab
         Dim IsSpaceKey As Boolean = eKey = Keys.Space
         Dim IsDirectionKey As Boolean = eKey = Keys.Left OrElse eKey = Keys.Right
         Dim IsTopBottomKey As Boolean = eKey = Keys.Up OrElse eKey = Keys.Down
         m_IsValidKey = False
         Dim SeparatorSkipped As Boolean = m_SeparatorSkipped
         ' Any key but Shift ends the skipped-separator state; Shift is left out because it may be
         ' pressed before a shifted separator key.
         If eKey <> Keys.ShiftKey Then m_SeparatorSkipped = False

         ' Tab and Left/Right go to the base for normal focus and caret handling.
         If IsTabKey OrElse IsDirectionKey Then
            Return MyBase.PreProcessMessage(msg)
         ElseIf eKey = Keys.Home Then
            ' Home and End move the caret to the ends of the pattern rather than of the text,
            ' stepping over the padding space.
            SelectionStart = m_MaskStartIndex
            SelectionLength = 0
            Return True
         ElseIf eKey = Keys.End Then
            SelectionStart = m_MaskStartIndex + CultureManager.ShortDatePattern.Length
            SelectionLength = 0
            Return True
         ElseIf eKey = Keys.Enter Then
            ' Enter is rewritten as Tab, so the base moves focus to the next control as it does
            ' for Tab.
            msg.WParam = CType(Keys.Tab, IntPtr)
            Return MyBase.PreProcessMessage(msg)
         ElseIf IsDeleteKey Then
            ' With no selection one character after the caret is selected, so Delete blanks that
            ' position; ClearSelection leaves separators unchanged.
            If SelectionLength = 0 Then SelectionLength = 1
            ClearSelection()
            m_IsValidKey = True
            Return True
         ElseIf IsBackSpaceKey Then
            ClearBackspace()
            m_IsValidKey = True
            Return True
         ElseIf IsTopBottomKey Then
            ' Keys.Up is 38 and Keys.Down is 40, so 39 - eKey gives +1 for Up and -1 for Down.
            OneStep(39 - eKey)
            m_IsValidKey = True
            Return True
         Else
            Dim MaskEndIndex As Integer = m_MaskStartIndex + CultureManager.ShortDatePattern.Length
            If CultureManager.ShortDateSeparatorIndex.Last < 0 Then MaskEndIndex -= 1
            ' With the caret at or beyond the end of the pattern the key is swallowed and nothing
            ' changes.
            If SelectionStart >= MaskEndIndex Then Return True

            If IsSpaceKey Then
               ' Space only moves the caret past a separator, prompt or blank, and once more if it
               ' then lands on a separator; it is never written into the text.
               If CultureManager.ShortDateSeparatorIndex.Contains(SelectionStart - m_MaskStartIndex) OrElse Text(SelectionStart) = m_PromptChar OrElse Text(SelectionStart) = " "c Then
                  SelectionStart += 1
                  If CultureManager.ShortDateSeparatorIndex.Contains(SelectionStart - m_MaskStartIndex) Then SelectionStart += 1
                  SelectionLength = 0
               End If
            End If

            If IsSeparatorKey AndAlso Not SeparatorSkipped Then
               ' FirstOrDefault gives 0 when no separator lies at or after the caret, and the > 0
               ' test then skips the jump, so the key is just swallowed.
               Dim nextSeparatorIndex As Integer = CultureManager.ShortDateSeparatorIndex.FirstOrDefault(Function(i) i >= (SelectionStart - m_MaskStartIndex))

               If nextSeparatorIndex > 0 Then
                  ' Example for "dd.MM.yyyy" (separators at 2 and 5) with start index 1: caret at
                  ' 2 finds separator 2, so the caret jumps to 1 + 2 + 1 = 4, the first month
                  ' digit.
                  nextSeparatorIndex = m_MaskStartIndex + nextSeparatorIndex + 1
                  ' Only the part of a selection that lies past the separator is blanked: start 2
                  ' with length 5 gives 5 + 2 - 4 = 3, clearing indexes 4 to 6. No selection gives
                  ' a negative length, so nothing is cleared.
                  Dim SelLength As Integer = SelectionLength + SelectionStart - nextSeparatorIndex
                  If nextSeparatorIndex + SelLength > MaskEndIndex Then
                     SelLength = MaskEndIndex - nextSeparatorIndex
                  End If
                  SelectionStart = nextSeparatorIndex
                  If SelLength > 0 Then
                     SelectionLength = SelLength
                     ClearSelection()
                  Else
                     SelectionLength = 0
                  End If

                  m_IsValidKey = True
               End If
            End If

            If IsNumberKey Then
               ' Typing over a selection first blanks it and moves the caret to the first blanked
               ' position.
               ClearSelection()
               If SelectionStart < m_MaskStartIndex Then
                  SelectionStart = m_MaskStartIndex
               ElseIf CultureManager.ShortDateSeparatorIndex.Contains(SelectionStart - m_MaskStartIndex) Then
                  SelectionStart += 1
               End If

               ' The target position is taken before Text is assigned, because assigning Text
               ' resets the caret.
               Dim pos As Integer = SelectionStart + 1
               ' Overtype: the character at the caret is replaced, so the text length and the
               ' separator positions stay fixed.
               Text = String.Concat(
                  Text.Substring(0, SelectionStart),
                  m_NumberDic(eKey),
                  Text.Substring(SelectionStart + 1))
               ' Re-parses after each digit, so m_Date is set as soon as the mask holds a full
               ' valid date and is Nothing otherwise.
               TryParseDate()
               m_IsValidKey = True

               If pos <= MaskEndIndex Then
                  ' Example with start index 1: a digit typed at 2 gives pos 3, which is pattern
                  ' position 2, a separator, so the caret goes to 4 and the flag makes a following
                  ' "." do nothing.
                  If CultureManager.ShortDateSeparatorIndex.Contains(pos - m_MaskStartIndex) Then
                     pos += 1
                     m_SeparatorSkipped = True
                  Else
                     m_SeparatorSkipped = False
                  End If
                  SelectionStart = pos
               End If
            End If

            ' Every key not handled above, letters included, is consumed here, so it never reaches
            ' the TextBox.
            Return True
         End If
      ElseIf msg.Msg = WM_KEYUP AndAlso m_IsValidKey Then
         ' Keyups are passed to the base only after a keydown that this method handled.
         Return MyBase.PreProcessMessage(msg)
      Else
         ' All other messages reaching here, character messages included, are reported as handled,
         ' so the TextBox never inserts typed characters itself.
         Return True
      End If
   End Function

#End Region

#Region "Helper Functions"

   Private Sub TryParseDate()
      ' Cleared first so that any failed parse leaves no date; only the pattern slice is parsed,
      ' without the padding space.
      m_Date = Nothing
      Dim d As Date

      If CultureManager.TryParseShortDate(Text.Substring(m_MaskStartIndex, CultureManager.ShortDatePattern.Length), m_PromptChar, d) Then
         m_Date = d
      End If
   End Sub

   Private Function CreateText(Optional ShowPromptChar As Boolean = True) As String
      Dim DateString As String
      If m_Date IsNot Nothing Then
         ' Formatting with the same pattern keeps the text aligned with the mask positions used by
         ' the key handling.
         DateString = m_Date.Value.ToString(CultureManager.ShortDatePattern)
      Else
         If ShowPromptChar Then
            DateString = CultureManager.ShortDatePattern.Replace("d", m_PromptChar).Replace("M", m_PromptChar).Replace("y", m_PromptChar)
         Else
            DateString = CultureManager.ShortDatePattern.Replace("d", " ").Replace("M", " ").Replace("y", " ")
         End If
      End If

      Return AlignText(DateString)
   End Function

   ''' <summary>
   ''' Pads the text with one space on the side it is aligned to (leading for left, trailing for
   ''' right, none for centre) and sets m_MaskStartIndex to match, so it must run before any caret
   ''' position is computed on the new text.
   ''' </summary>
   Private Function AlignText(Text As String) As String
      Select Case TextAlign
         Case HorizontalAlignment.Right
            m_MaskStartIndex = 0
            Return Text & " "c
         Case HorizontalAlignment.Left
            m_MaskStartIndex = 1
            Return " "c & Text
         Case Else
            m_MaskStartIndex = 0
            Return Text
      End Select
   End Function

   Private Sub OneStep(Direction As Integer)
      ' Stepping is blocked while the ErrorProvider shows a message.
      If String.IsNullOrEmpty(m_ErrorProv.GetError(Me)) Then
         Dim WasEmpty As Boolean = m_Date Is Nothing
         If WasEmpty Then
            If Date.Today >= m_MinValue AndAlso Date.Today <= m_MaxValue Then
               m_Date = Date.Today
            Else
               Dim Span As TimeSpan = m_MaxValue - m_MinValue
               ' With today out of range an empty box starts at the middle of the range: MinValue
               ' of 1 January and MaxValue of 11 January span 10 days, giving 6 January.
               m_Date = m_MinValue.AddDays(Math.Floor(Span.TotalDays / 2))
            End If
         End If

         ' The step is taken only inside the limits, so an empty box with today in range moves
         ' straight to today plus or minus one day.
         If Direction > 0 AndAlso m_Date < m_MaxValue Then
            m_Date = m_Date.Value.AddDays(1)

            RaiseEvent DateChanged(Me, Nothing)
            m_IsValidDateValue = True
            Text = CreateText()
            [Select](m_MaskStartIndex, CultureManager.ShortDatePattern.Length)

         ElseIf Direction < 0 AndAlso m_Date > m_MinValue Then
            m_Date = m_Date.Value.AddDays(-1)

            RaiseEvent DateChanged(Me, Nothing)
            m_IsValidDateValue = True
            Text = CreateText()
            [Select](m_MaskStartIndex, CultureManager.ShortDatePattern.Length)

         ElseIf WasEmpty Then
            RaiseEvent DateChanged(Me, Nothing)
            m_IsValidDateValue = True
            Text = CreateText()
            [Select](m_MaskStartIndex, CultureManager.ShortDatePattern.Length)
         End If
      End If
   End Sub

   Private Sub ClearSelection()
      If SelectionLength <> 0 Then
         Dim Chars() As Char = Text.ToCharArray
         Dim firstEmpty As Integer = -1

         For i = SelectionStart To SelectionStart + SelectionLength - 1
            ' Only pattern positions that are not separators are blanked; padding spaces and
            ' separators inside the selection keep their characters.
            If i >= m_MaskStartIndex AndAlso i < m_MaskStartIndex + CultureManager.ShortDatePattern.Length AndAlso Chars(i) <> CultureManager.DateSeparator Then
               Chars(i) = m_PromptChar
               If firstEmpty < 0 Then firstEmpty = i
            End If
         Next
         ' When nothing could be blanked, the caret goes back to where the selection started.
         If firstEmpty < 0 Then firstEmpty = SelectionStart

         Text = New String(Chars)
         TryParseDate()
         ' Caret and selection are set after Text, because assigning Text resets them.
         SelectionStart = firstEmpty
         SelectionLength = 0
      End If
   End Sub

   Private Sub ClearBackspace()
      ' Without a selection the character before the caret is selected; with a selection,
      ' Backspace just blanks it.
      If SelectionLength = 0 AndAlso SelectionStart <> 0 Then
         If CultureManager.ShortDateSeparatorIndex.Contains(SelectionStart - m_MaskStartIndex - 1) OrElse
            CultureManager.ShortDateSeparatorIndex.Contains(m_MaskStartIndex - SelectionStart + 1) Then
            ' When the character before the caret is a separator the caret steps back two, so the
            ' digit before the separator is blanked instead: caret 4 with start index 1 selects
            ' index 2, the second day digit.
            SelectionStart -= 2
         Else
            SelectionStart -= 1
         End If
         SelectionLength = 1
      End If
      ClearSelection()
   End Sub

#End Region

End Class
