Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices
Imports System.Text

Public Module StringExtensions

    ''' <summary>
    ''' True when the font holds a glyph for every character of the text: a character the font
    ''' lacks is drawn as the same box as a character that no font holds.
    ''' </summary>
    Public Function IsFontCompatible(TestFont As Font, Text As String) As Boolean
        Dim MissingGlyph As Byte() = GlyphImage(TestFont, ChrW(&HFFFF))
        For Each Character As Char In Text.Distinct()
            If Not Char.IsWhiteSpace(Character) AndAlso GlyphImage(TestFont, Character).SequenceEqual(MissingGlyph) Then Return False
        Next
        Return True
    End Function

    Private Function GlyphImage(TestFont As Font, Character As Char) As Byte()
        Dim Side As Integer = CInt(Math.Ceiling(TestFont.GetHeight())) * 2
        Using Picture As New Bitmap(Side, Side), g As Graphics = Graphics.FromImage(Picture), Stream As New IO.MemoryStream
            g.Clear(Color.White)
            g.DrawString(Character, TestFont, Brushes.Black, 0, 0)
            Picture.Save(Stream, ImageFormat.Bmp)
            Return Stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Similarity of two strings from 0 (nothing alike) to 1 (equal): one less the Levenshtein
    ''' distance divided by the longer length.
    ''' </summary>
    <Extension>
    Public Function Similarity(Text As String, Other As String, CaseSensitive As Boolean) As Double
        If Not CaseSensitive Then
            Text = Text.ToLower()
            Other = Other.ToLower()
        End If
        Dim MaxLength As Integer = Math.Max(Text.Length, Other.Length)
        If MaxLength = 0 Then Return 1.0
        Dim Previous(Other.Length) As Integer
        Dim Current(Other.Length) As Integer
        For j = 0 To Other.Length
            Previous(j) = j
        Next
        For i = 1 To Text.Length
            Current(0) = i
            For j = 1 To Other.Length
                Dim Cost As Integer = If(Text(i - 1) = Other(j - 1), 0, 1)
                Current(j) = Math.Min(Math.Min(Current(j - 1) + 1, Previous(j) + 1), Previous(j - 1) + Cost)
            Next
            Dim Swap = Previous
            Previous = Current
            Current = Swap
        Next
        Return 1.0 - Previous(Other.Length) / MaxLength
    End Function

    ''' <summary>
    ''' Wraps the text at spaces into lines of at most MaxLength characters; a longer word is cut.
    ''' </summary>
    <Extension>
    Public Function SplitToLines(Text As String, MaxLength As Integer) As String
        Dim Lines As New List(Of String)
        For Each Paragraph As String In Text.Replace(vbCrLf, vbLf).Split(ChrW(10))
            Dim Line As New StringBuilder
            For Each Word As String In Paragraph.Split(" "c)
                Do While Word.Length > MaxLength
                    If Line.Length > 0 Then Lines.Add(Line.ToString()) : Line.Clear()
                    Lines.Add(Word.Substring(0, MaxLength))
                    Word = Word.Substring(MaxLength)
                Loop
                If Line.Length > 0 AndAlso Line.Length + 1 + Word.Length > MaxLength Then
                    Lines.Add(Line.ToString())
                    Line.Clear()
                End If
                If Line.Length > 0 Then Line.Append(" "c)
                Line.Append(Word)
            Next
            Lines.Add(Line.ToString())
        Next
        Return String.Join(vbCrLf, Lines)
    End Function

End Module
