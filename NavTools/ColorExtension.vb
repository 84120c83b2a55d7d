' Turns a color gray by averaging red, green and blue and keeping alpha; for example (30, 60, 90)
' gives 60.
Imports System.Drawing

Module ColorExtension

    <Runtime.CompilerServices.Extension>
    Public Function ToBlackAndWhite(Color As Color) As Color
        Dim intBnWColor As Integer = (CInt(Color.R) + CInt(Color.G) + CInt(Color.B)) \ 3
        Return Color.FromArgb(Color.A, intBnWColor, intBnWColor, intBnWColor)
    End Function

End Module
