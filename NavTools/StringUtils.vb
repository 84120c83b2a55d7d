Public Module StringUtils

    ''' <summary>
    ''' 1 gives A, 2 gives B, and so on.
    ''' </summary>
    Public Function DigitToCapitalLetter(Digit As Integer) As Char
        Return ChrW(AscW("A"c) + Digit - 1)
    End Function

    ''' <summary>
    ''' A gives 1, B gives 2, and so on: the reverse of DigitToCapitalLetter.
    ''' </summary>
    Public Function CapitalLetterToDigit(Letter As Char) As Integer
        Return AscW(Char.ToUpperInvariant(Letter)) - AscW("A"c) + 1
    End Function

    ''' <summary>
    ''' Shortens a path to at most MaxChars characters by putting "..." in place of its middle
    ''' folders; the root and the file or last folder name stay.
    ''' </summary>
    Public Function GetCompactPath(Path As String, MaxChars As Integer) As String
        If String.IsNullOrEmpty(Path) OrElse Path.Length <= MaxChars Then Return Path
        Const Ellipsis As String = "..."
        Dim Separator As Char = IO.Path.DirectorySeparatorChar
        Dim LastName As String = IO.Path.GetFileName(Path.TrimEnd(Separator))
        Dim Root As String = IO.Path.GetPathRoot(Path)
        Dim Head As Integer = MaxChars - Ellipsis.Length - LastName.Length - 1
        If Head < Root.Length Then
            Return Ellipsis & Path.Substring(Path.Length - Math.Max(0, MaxChars - Ellipsis.Length))
        End If
        Return Path.Substring(0, Head) & Ellipsis & Separator & LastName
    End Function

End Module
