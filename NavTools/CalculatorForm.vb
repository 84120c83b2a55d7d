''' <summary>
''' A small calculator that works each operation as the next one is pressed, left to right. Each
''' key's Tag holds what it enters; typing that character on the keyboard presses the key.
''' </summary>
Public Class CalculatorForm

    ''' <summary>
    ''' The keys by their Tag, filled by TagChanged as InitializeComponent and New set the Tags.
    ''' </summary>
    Private ReadOnly m_Keys As New Dictionary(Of String, ccButtonTagEvent)
    Private ReadOnly m_ResourceManager As New System.Resources.ResourceManager(GetType(CalculatorForm))
    Private m_Accu As Double
    ''' <summary>
    ''' The pending operator, empty after "=" or Clear.
    ''' </summary>
    Private m_Operator As String = String.Empty
    ''' <summary>
    ''' The number shown, as typed or as the last result.
    ''' </summary>
    Private m_Entry As String = "0"
    ''' <summary>
    ''' True after an operator or a result, so the next digit begins a new number.
    ''' </summary>
    Private m_NewEntry As Boolean = True

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        btnKomma.Text = CultureManager.DecimalSeparator
        btnKomma.Tag = btnKomma.Text
        lblAnzeige.Text = m_Entry
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.Location = New Point(Me.Location.X + 12, Me.Location.Y + 12)
    End Sub

    ''' <summary>
    ''' Takes the keys before a menu's mnemonic can: under Mono a main-menu letter wins over
    ''' KeyPress.
    ''' </summary>
    Protected Overrides Function ProcessDialogChar(charCode As Char) As Boolean
        Dim Key As ccButtonTagEvent = Nothing

        If m_Keys.TryGetValue(charCode, Key) Then
            Key.PerformClick()
            Return True
        End If
        Return MyBase.ProcessDialogChar(charCode)
    End Function

    Private Sub Key_TagChanged(sender As Object, e As ccButtonTagEvent.TagEventArgs) Handles _
          btn0.TagChanged, btn1.TagChanged, btn2.TagChanged, btn3.TagChanged, btn4.TagChanged,
          btn5.TagChanged, btn6.TagChanged, btn7.TagChanged, btn8.TagChanged, btn9.TagChanged,
          btnKomma.TagChanged, btnPlus.TagChanged, btnMinus.TagChanged, btnMal.TagChanged,
          btnGeteilt.TagChanged, btnGleich.TagChanged, btnClear.TagChanged, btnVorzeichen.TagChanged
        m_Keys(CStr(e.Tag)) = CType(sender, ccButtonTagEvent)
    End Sub

    Private Sub Key_Click(sender As Object, e As EventArgs) Handles _
          btn0.Click, btn1.Click, btn2.Click, btn3.Click, btn4.Click,
          btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click,
          btnKomma.Click, btnPlus.Click, btnMinus.Click, btnMal.Click,
          btnGeteilt.Click, btnGleich.Click, btnClear.Click, btnVorzeichen.Click
        Dim Key As String = CStr(CType(sender, ccButtonTagEvent).Tag)

        Select Case Key
            Case "+", "-", "*", "/", "="
                Operate(Key)
                Exit Sub
            Case "C"
                ClearAll()
            Case "±"
                ' Zero gets no sign.
                If m_Entry.StartsWith("-") Then
                    m_Entry = m_Entry.Substring(1)
                ElseIf m_Entry <> "0" Then
                    m_Entry = "-" & m_Entry
                End If
            Case Else
                ' A digit or the decimal separator.
                If m_NewEntry Then
                    m_Entry = "0"
                    m_NewEntry = False
                End If
                If sender Is btnKomma Then
                    If Not m_Entry.Contains(Key) Then m_Entry &= Key
                ElseIf m_Entry = "0" Then
                    m_Entry = Key
                Else
                    m_Entry &= Key
                End If
        End Select
        lblAnzeige.Text = m_Entry
    End Sub

    ''' <summary>
    ''' Works the pending operation with the number shown and keeps NextOperator pending. An
    ''' operator pressed right after another only replaces it.
    ''' </summary>
    Private Sub Operate(NextOperator As String)
        Dim Value As Double = Double.Parse(m_Entry, CultureManager.ThreadCulture)

        If m_Operator = String.Empty Then
            m_Accu = Value
        ElseIf Not m_NewEntry Then
            Select Case m_Operator
                Case "+" : m_Accu += Value
                Case "-" : m_Accu -= Value
                Case "*" : m_Accu *= Value
                Case "/"
                    If Value = 0.0 Then
                        ClearAll()
                        lblAnzeige.Text = m_ResourceManager.GetString("DivisionByZero")
                        Exit Sub
                    End If
                    m_Accu /= Value
            End Select
        End If
        m_Operator = If(NextOperator = "=", String.Empty, NextOperator)
        ' 15 digits hide the binary rest, so 0.1 + 0.2 shows as 0.3.
        m_Entry = m_Accu.ToString("G15", CultureManager.ThreadCulture)
        m_NewEntry = True
        lblAnzeige.Text = m_Entry
    End Sub

    Private Sub ClearAll()
        m_Accu = 0.0
        m_Operator = String.Empty
        m_Entry = "0"
        m_NewEntry = True
    End Sub

    ' Window Procedure
    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.DefWndProc(m)
        WindowsUtils.BringMeToFront(m, Me)
    End Sub

End Class
