''' <summary>
''' The calculator worked through its keys.
''' </summary>
Public Class CalculatorTests

    ''' <summary>
    ''' Clicks each named button in order, searching nested controls, and returns the display
    ''' label's text after the last click. An unknown name throws, because the first match is
    ''' indexed.
    ''' </summary>
    Private Shared Function Press(Form As CalculatorForm, ParamArray Keys() As String) As String
        For Each Key As String In Keys
            CType(Form.Controls.Find(Key, True)(0), Button).PerformClick()
        Next
        Return Form.Controls.Find("lblAnzeige", True)(0).Text
    End Function

    <Fact>
    Public Sub KeysWorkEachOperationInTurn()
        ' 12.5 × 3 − 4 = 33.5
        Using Form As New CalculatorForm()
            Form.Show()
            ' The expected value is formatted in CultureManager's thread culture, so its decimal
            ' separator matches the display's.
            Assert.Equal((33.5).ToString(CultureManager.ThreadCulture),
                         Press(Form, "btn1", "btn2", "btnKomma", "btn5", "btnMal", "btn3", "btnMinus", "btn4", "btnGleich"))
        End Using
    End Sub

    <Fact>
    Public Sub DivisionByZeroSaysSoAndStartsAfresh()
        Using Form As New CalculatorForm()
            Form.Show()
            Assert.Equal("Cannot divide by zero", Press(Form, "btn7", "btnGeteilt", "btn0", "btnGleich"))
            ' A fresh sum after the error gives 5, so nothing of 7 ÷ 0 carries over.
            Assert.Equal("5", Press(Form, "btn2", "btnPlus", "btn3", "btnGleich"))
        End Using
    End Sub

End Class
