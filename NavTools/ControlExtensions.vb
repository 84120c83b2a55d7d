Imports System.Runtime.CompilerServices

Public Module ControlExtensions

    ''' <summary>
    ''' Appends the text at the end of the box in the given colour and font.
    ''' </summary>
    <Extension>
    Public Sub AppendSelection(Box As RichTextBox, Text As String, TextColor As Color, TextFont As Font)
        Box.SelectionStart = Box.TextLength
        Box.SelectionLength = 0
        Box.SelectionColor = TextColor
        Box.SelectionFont = TextFont
        Box.SelectedText = Text
    End Sub

    ''' <summary>
    ''' The IsInputError property of the program's own input boxes, read late-bound from a
    ''' TextBoxBase.
    ''' </summary>
    <Extension>
    Public Function IsInputError(Box As TextBoxBase) As Boolean
        Return CBool(CallByName(Box, "IsInputError", CallType.Get))
    End Function

End Module
