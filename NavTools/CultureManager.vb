' Builds one shared, adjusted copy of the application culture, installs it on the Windows Forms
' application and the current thread, and exposes its date, time and number settings.
' AssignThreadCulture runs the private helpers in a fixed order. The short-date helper records the
' day/month/year order in m_DatePatternType, which the day-month helper and TryParseShortDate read
' later. Most getters call AssignThreadCulture on first use, but the separator and key getters
' read m_Culture directly. TryParseShortDate cuts fixed-width masked text at the separator
' positions of the rebuilt short-date pattern.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Threading

Public NotInheritable Class CultureManager
    ''' <summary>
    ''' Starts as a plain copy of the application culture, and the separator properties read it
    ''' unchanged until AssignThreadCulture replaces it.
    ''' </summary>
    Private Shared m_Culture As CultureInfo = New CultureInfo(My.Application.Culture.ToString)
    Private Shared m_DayMonthPattern As String
    ''' <summary>
    ''' Zero-based positions of the date separators in the rebuilt short-date pattern. A separator
    ''' at the last character is stored negated, so "yyyy.MM.dd." gives {4, 7, -10}.
    ''' </summary>
    Private Shared m_ShortDateSeparatorIndex() As Integer
    Private Shared m_DatePatternType As DatePattern
    ''' <summary>
    ''' Maps each supported separator character to the key that types it; ":" is Shift plus
    ''' OemSemicolon. Looking up any other character through Item throws KeyNotFoundException.
    ''' </summary>
    Private Shared ReadOnly m_SeparatorDic As New Dictionary(Of Char, Windows.Forms.Keys) From {
        {"-"c, Windows.Forms.Keys.OemMinus},
        {"."c, Windows.Forms.Keys.OemPeriod},
        {"/"c, Windows.Forms.Keys.OemQuestion},
        {","c, Windows.Forms.Keys.Oemcomma},
        {":"c, Windows.Forms.Keys.OemSemicolon Or Windows.Forms.Keys.Shift}
    }
    ''' <summary>
    ''' Set only at the end of AssignThreadCulture, so the lazy getters build the culture on the
    ''' first read rather than on every read.
    ''' </summary>
    Private Shared m_IsCultureCreated As Boolean = False

    Public Shared ReadOnly Property ThreadCulture As CultureInfo
        Get
            Return m_Culture
        End Get
    End Property

    Public Shared ReadOnly Property DayMonthPattern As String
        Get
            ' On first read, this getter builds the culture from the application culture before
            ' returning the value.
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_DayMonthPattern
        End Get
    End Property

    Public Shared ReadOnly Property ShortDatePattern As String
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_Culture.DateTimeFormat.ShortDatePattern
        End Get
    End Property

    Public Shared ReadOnly Property LongDatePattern As String
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_Culture.DateTimeFormat.LongDatePattern
        End Get
    End Property

    Public Shared ReadOnly Property DateSeparator As Char
        Get
            Return m_Culture.DateTimeFormat.DateSeparator.First
        End Get
    End Property

    Public Shared ReadOnly Property DateSeparatorKey As Windows.Forms.Keys
        Get
            ' GetDateSeparator only returns characters that are in m_SeparatorDic, so once
            ' AssignThreadCulture has run, this lookup finds a key.
            Return m_SeparatorDic.Item(m_Culture.DateTimeFormat.DateSeparator.First)
        End Get
    End Property

    Public Shared ReadOnly Property ShortDateSeparatorIndex As Integer()
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_ShortDateSeparatorIndex
        End Get
    End Property

    Public Shared ReadOnly Property DatePatternType As DatePattern
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_DatePatternType
        End Get
    End Property

    Public Shared ReadOnly Property AbbreviatedDayNames As String()
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_Culture.DateTimeFormat.AbbreviatedDayNames
        End Get
    End Property

    Public Shared ReadOnly Property MonthNames As String()
        Get
            If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)
            Return m_Culture.DateTimeFormat.MonthNames
        End Get
    End Property

    Public Shared ReadOnly Property TimeSeparator As Char
        Get
            Return m_Culture.DateTimeFormat.TimeSeparator.First
        End Get
    End Property

    Public Shared ReadOnly Property TimeSeparatorKey As Windows.Forms.Keys
        Get
            ' AssignThreadCulture does not change the time separator, so the culture's own first
            ' character must already be a mapped one.
            Return m_SeparatorDic.Item(m_Culture.DateTimeFormat.TimeSeparator.First)
        End Get
    End Property

    Public Shared ReadOnly Property DecimalSeparator As Char
        Get
            Return m_Culture.NumberFormat.NumberDecimalSeparator.First
        End Get
    End Property

    Public Shared ReadOnly Property DecimalSeparatorKey As Windows.Forms.Keys
        Get
            ' AssignThreadCulture swaps an unmapped decimal separator for ",", so once it has run,
            ' this lookup finds a key.
            Return m_SeparatorDic.Item(m_Culture.NumberFormat.NumberDecimalSeparator.First)
        End Get
    End Property

    Public Enum DatePattern
        DMY
        MDY
        YMD
    End Enum

#Region "Methods"

    ''' <summary>
    ''' Rebuilds m_Culture from BaseCulture and installs it. Calling it again starts over from the
    ''' given culture, and earlier changes are dropped.
    ''' </summary>
    Public Shared Sub AssignThreadCulture(Optional BaseCulture As CultureInfo = Nothing)
        If BaseCulture Is Nothing OrElse BaseCulture.IsNeutralCulture Then
            BaseCulture = Thread.CurrentThread.CurrentUICulture 'take System culture
        End If
        ' A culture created from its name is writable, so its DateTimeFormat and NumberFormat can
        ' be replaced below.
        m_Culture = New CultureInfo(BaseCulture.ToString) 'kill old references
        '----------------------------------------------------------------------------

        'modify date time formats
        Dim DateTimeInfo As New DateTimeFormatInfo
        DateTimeInfo = CType(m_Culture.DateTimeFormat.Clone, DateTimeFormatInfo)
        With DateTimeInfo
            ' Forcing the Gregorian calendar means GetYear and parsed dates use Gregorian year
            ' numbers, whatever the culture's default calendar is.
            .Calendar = New GregorianCalendar
            .AbbreviatedDayNames = GetAbbreviatedDayNames(m_Culture)
            .DayNames = GetDayNames(m_Culture)
            ' The separator is set before the short pattern because FindSeparatorPositions below
            ' searches the finished pattern for it.
            .DateSeparator = GetDateSeparator(m_Culture)
            ' This must run before GetDayMonthPattern, which reads the m_DatePatternType that this
            ' call sets.
            .ShortDatePattern = GetShortDatePattern(m_Culture)
            .LongDatePattern = GetLongDatePattern(m_Culture)
            .MonthNames = GetMonthNames(m_Culture)
            ' Genitive names get the same list, so patterns with a day before the month name show
            ' the same names as MonthNames.
            .MonthGenitiveNames = GetMonthNames(m_Culture)
            m_ShortDateSeparatorIndex = FindSeparatorPositions(.ShortDatePattern, .DateSeparator)
            m_DayMonthPattern = GetDayMonthPattern(m_Culture)
        End With
        m_Culture.DateTimeFormat = DateTimeInfo

        ' Arabic cultures, and cultures whose decimal separator has no key, get "," for decimals,
        ' "." for grouping, negative numbers as "-n" (pattern 1) and ASCII signs.
        If m_Culture.TwoLetterISOLanguageName = "ar" OrElse
           Not m_SeparatorDic.ContainsKey(m_Culture.NumberFormat.NumberDecimalSeparator.First) Then

            'modify number formats
            Dim NumberInfo As New NumberFormatInfo
            NumberInfo = CType(m_Culture.NumberFormat.Clone, NumberFormatInfo)
            With NumberInfo
                .NumberDecimalSeparator = ","
                .NumberGroupSeparator = "."
                .NumberNegativePattern = 1
                .PositiveSign = "+"
                .NegativeSign = "-"
            End With
            m_Culture.NumberFormat = NumberInfo
        End If
        '----------------------------------------------------------------------------
        m_IsCultureCreated = True

        ' Windows Forms controls and default formatting and parsing on this thread now use the
        ' adjusted culture.
        Windows.Forms.Application.CurrentCulture = m_Culture
        Thread.CurrentThread.CurrentCulture = m_Culture
        Thread.CurrentThread.CurrentUICulture = m_Culture
    End Sub

    ''' <summary>
    ''' Text must follow the rebuilt short-date pattern, with PromptChar in unfilled places, and
    ''' reach past the last separator, or Substring throws before the Try. For example, with
    ''' "dd.MM.yyyy" and "_" the indices are {2, 5}, and "07.03.__24" splits into "07", "03" and
    ''' "__24", giving 7 March 2024. A part that fails to parse stays 0, the Date constructor
    ''' rejects it, and the result is False.
    ''' </summary>
    <DebuggerStepThrough>
    Public Shared Function TryParseShortDate(Text As String, PromptChar As Char, ByRef Result As Date) As Boolean
        If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)

        Dim FirstValue As String = Text.Substring(0, m_ShortDateSeparatorIndex(0))
        Dim SecondValue As String = Text.Substring(m_ShortDateSeparatorIndex(0) + 1, m_ShortDateSeparatorIndex(1) - m_ShortDateSeparatorIndex(0) - 1)
        Dim ThirdValue As String
        If m_ShortDateSeparatorIndex.Length > 2 Then
            ' The third index is the negated trailing separator, so negating it again gives the
            ' length. For "2024.03.07." with {4, 7, -10}, this takes Substring(8, 2), which is
            ' "07".
            ThirdValue = Text.Substring(m_ShortDateSeparatorIndex(1) + 1, -m_ShortDateSeparatorIndex(2) - m_ShortDateSeparatorIndex(1) - 1)
        Else
            ThirdValue = Text.Substring(m_ShortDateSeparatorIndex(1) + 1)
        End If
        Dim Days As Integer, Months As Integer, Year As Integer
        Select Case m_DatePatternType
            Case DatePattern.MDY
                ' Prompt characters become spaces, which Integer.TryParse accepts around the
                ' digits, so "_7" reads as 7.
                Integer.TryParse(SecondValue.Replace(PromptChar, " "c), Days)
                Integer.TryParse(FirstValue.Replace(PromptChar, " "c), Months)
                Year = ParseToYear(ThirdValue, PromptChar)

            Case DatePattern.YMD
                Integer.TryParse(ThirdValue.Replace(PromptChar, " "c), Days)
                Integer.TryParse(SecondValue.Replace(PromptChar, " "c), Months)
                Year = ParseToYear(FirstValue, PromptChar)

            Case Else 'DatePattern.DMY
                Integer.TryParse(FirstValue.Replace(PromptChar, " "c), Days)
                Integer.TryParse(SecondValue.Replace(PromptChar, " "c), Months)
                Year = ParseToYear(ThirdValue, PromptChar)
        End Select

        Try
            Dim parsedDate As New Date(Year, Months, Days)
            Result = parsedDate
            Return True
        Catch
            Result = Nothing
            Return False
        End Try
    End Function

    Public Shared Function GetYear(Datum As Date) As Integer
        If Not m_IsCultureCreated Then AssignThreadCulture(My.Application.Culture)

        Return m_Culture.DateTimeFormat.Calendar.GetYear(Datum)
    End Function

    ''' <summary>
    ''' A year part that starts or ends with two prompt characters counts as unfinished. Empty gives
    ''' the current year, a value above 50 gives 19xx and any other value gives 20xx. With "_",
    ''' "__99" gives 1999, "24__" gives 2024 and "____" gives the current year, while "2024" is used
    ''' as typed.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function ParseToYear(Text As String, PromptChar As Char) As Integer
        Dim Years As Integer

        Dim SingleChar As String = PromptChar & PromptChar
        Integer.TryParse(Text.Replace(PromptChar, " "c), Years)

        If Text.EndsWith(SingleChar) OrElse Text.StartsWith(SingleChar) Then
            If Years = 0 Then
                Years = Now.Year
            ElseIf Years > 50 Then
                Years += 1900
            Else
                Years += 2000
            End If
        End If
        Return Years
    End Function

#End Region

#Region "Helper"

    ''' <summary>
    ''' Rebuilds the pattern with two-digit day and month and a four-digit year, keeping the
    ''' culture's order as judged by its first letter, and stores that order in m_DatePatternType.
    ''' The fixed widths let TryParseShortDate cut text at fixed places. For example, "M/d/yyyy"
    ''' becomes "MM/dd/yyyy" (MDY), and any pattern not starting with "M" or "y" counts as DMY.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetShortDatePattern(Optional MyCulture As CultureInfo = Nothing) As String
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        Dim Pattern As String
        Dim ShortPattern As String = MyCulture.DateTimeFormat.ShortDatePattern
        Dim Separator As String = GetDateSeparator(MyCulture)

        '-----------------------------
        If ShortPattern.StartsWith("M"c) Then
            Pattern = "MM" & Separator & "dd" & Separator & "yyyy"
            m_DatePatternType = DatePattern.MDY
        ElseIf ShortPattern.StartsWith("y"c) Then
            Pattern = "yyyy" & Separator & "MM" & Separator & "dd"
            m_DatePatternType = DatePattern.YMD
        Else
            Pattern = "dd" & Separator & "MM" & Separator & "yyyy"
            m_DatePatternType = DatePattern.DMY
        End If
        '-----------------------------

        If ShortPattern.EndsWith(Separator) Then Pattern &= Separator
        Return Pattern
    End Function

    ''' <summary>
    ''' Returns the culture's first separator character if it has a key, otherwise "/" for Arabic
    ''' and "." for any other culture.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetDateSeparator(Optional MyCulture As CultureInfo = Nothing) As Char
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        '-----------------------------
        If m_SeparatorDic.ContainsKey(MyCulture.DateTimeFormat.DateSeparator.First) Then
            Return MyCulture.DateTimeFormat.DateSeparator.First
        ElseIf MyCulture.TwoLetterISOLanguageName = "ar" Then
            Return "/"c
        Else
            Return "."c
        End If
        '-----------------------------
    End Function

    ''' <summary>
    ''' Returns Nothing when the separator never occurs. Each match grows the array by one, and a
    ''' match at the last character is negated to mark it as trailing.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function FindSeparatorPositions(ShortDatePattern As String, DateSeparator As String) As Integer()
        Dim indices() As Integer = Nothing
        Dim tmpIndex As Integer

        For i As Integer = 0 To ShortDatePattern.Length - 1
            If ShortDatePattern.Substring(i, 1) = DateSeparator Then
                ReDim Preserve indices(tmpIndex)
                If i < ShortDatePattern.Length - 1 Then
                    indices(tmpIndex) = i
                Else
                    indices(tmpIndex) = -i
                End If
                tmpIndex += 1
            End If
        Next
        Return indices
    End Function

    ''' <summary>
    ''' Picks the first long-date pattern that contains the full weekday name "dddd". If none does,
    ''' it prepends "dddd, ", so "d MMMM yyyy" becomes "dddd, d MMMM yyyy".
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetLongDatePattern(Optional MyCulture As CultureInfo = Nothing) As String
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        Dim longDatePattern As String = Nothing
        '-----------------------------
        Dim allDateTimePatterns = MyCulture.DateTimeFormat.GetAllDateTimePatterns("D"c)

        For Each dateTimePattern In allDateTimePatterns
            If dateTimePattern.Contains("dddd") Then
                longDatePattern = dateTimePattern
                Exit For
            End If
        Next

        If String.IsNullOrEmpty(longDatePattern) Then
            longDatePattern = "dddd, " & MyCulture.DateTimeFormat.LongDatePattern
        End If
        Return longDatePattern
        '-----------------------------
    End Function

    ''' <summary>
    ''' Depends on m_DatePatternType already being set, and YMD falls into the month-first branch.
    ''' "/" stands for the culture's date separator, so with "." the pattern "dd/MM/" shows
    ''' "07.03.".
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetDayMonthPattern(Optional MyCulture As CultureInfo = Nothing) As String
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        '-----------------------------
        Select Case m_DatePatternType
            Case DatePattern.DMY
                If GetDateSeparator(MyCulture) = "." Then
                    Return "dd/MM/"
                Else
                    Return "dd/MM"
                End If

            Case Else
                If GetDateSeparator(MyCulture) = "." Then
                    Return "MM/dd/"
                Else
                    Return "MM/dd"
                End If
        End Select
        '-----------------------------
    End Function

    ''' <summary>
    ''' If any name is longer than 6 characters or fails StringExtensions.IsFontCompatible with this
    ''' font, all names become the invariant English set, so one list never mixes languages.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetAbbreviatedDayNames(Optional MyCulture As CultureInfo = Nothing) As String()
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        '-----------------------------
        Dim hasUnpoppedGlyph As Boolean

        Dim MyLabel As New Font("Segoe UI Symbol", 8.25F)
        For Each name As String In MyCulture.DateTimeFormat.AbbreviatedDayNames
            If name.Length > 6 OrElse Not StringExtensions.IsFontCompatible(MyLabel, name) Then
                hasUnpoppedGlyph = True
                Exit For
            End If
        Next
        MyLabel.Dispose()

        If hasUnpoppedGlyph Then
            Return DateTimeFormatInfo.InvariantInfo.AbbreviatedDayNames
        Else
            Return MyCulture.DateTimeFormat.AbbreviatedDayNames
        End If
        '-----------------------------
    End Function

    ''' <summary>
    ''' Uses the same swap as the abbreviated names, but with a 14-point Arial font and no length
    ''' limit.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetDayNames(Optional MyCulture As CultureInfo = Nothing) As String()
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        '-----------------------------
        Dim hasUnpoppedGlyph As Boolean

        Dim MyLabel As New Font("Arial", 14)
        For Each name As String In MyCulture.DateTimeFormat.DayNames
            If Not StringExtensions.IsFontCompatible(MyLabel, name) Then
                hasUnpoppedGlyph = True
                Exit For
            End If
        Next
        MyLabel.Dispose()

        If hasUnpoppedGlyph Then
            Return DateTimeFormatInfo.InvariantInfo.DayNames
        Else
            Return MyCulture.DateTimeFormat.DayNames
        End If
        '-----------------------------
    End Function

    ''' <summary>
    ''' Uses the same swap with a 9-point Segoe UI font and a 15-character limit, and the result
    ''' also fills MonthGenitiveNames.
    ''' </summary>
    <DebuggerStepThrough>
    Private Shared Function GetMonthNames(Optional MyCulture As CultureInfo = Nothing) As String()
        If MyCulture Is Nothing Then MyCulture = Thread.CurrentThread.CurrentCulture
        '-----------------------------
        Dim hasUnpoppedGlyph As Boolean

        Using MyLabel As New Font("Segoe UI", 9)
            For Each name As String In MyCulture.DateTimeFormat.MonthNames
                If name.Length > 15 OrElse Not StringExtensions.IsFontCompatible(MyLabel, name) Then
                    hasUnpoppedGlyph = True
                    Exit For
                End If
            Next
        End Using

        If hasUnpoppedGlyph Then
            Return DateTimeFormatInfo.InvariantInfo.MonthNames
        Else
            Return MyCulture.DateTimeFormat.MonthNames
        End If
        '-----------------------------
    End Function

#End Region

End Class
