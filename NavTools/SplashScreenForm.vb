#Disable Warning CA1416
Public Class SplashScreenForm
    Private m_OpacityStep As Double
    Private WithEvents m_Timer As New Timer() With {.Interval = 5}
    Private m_CloseFlag As Boolean

    Private ReadOnly m_StringFormat As New StringFormat() With {.Alignment = StringAlignment.Center,
                                                                .FormatFlags = StringFormatFlags.MeasureTrailingSpaces,
                                                                .LineAlignment = StringAlignment.Center,
                                                                .Trimming = StringTrimming.EllipsisCharacter}

    Private Const m_ImageFactor As Single = 0.8F

    Public ReadOnly Property IsFormClosed As Boolean
        Get
            Return m_CloseFlag
        End Get
    End Property

    Public Sub New()
        InitializeComponent()

        DoubleBuffered = True
        StartPosition = FormStartPosition.CenterScreen

        Opacity = 0.0
        ' The step is 5 / 1000 = 0.005 opacity per tick, so a full fade takes about 200 ticks.
        m_OpacityStep = m_Timer.Interval / 1000
        m_Timer.Start()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Every close request, including one from the user, is cancelled until the timer has set
        ' the flag after fading out.
        If Not m_CloseFlag Then
            e.Cancel = True
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        With e.Graphics
            Using brush As New SolidBrush(Color.FromArgb(77, 78, 79))
                .FillRectangle(brush, ClientRectangle)
            End Using

            Using Logo As Bitmap = My.Resources.NavTools
                ' The logo is scaled to 80% and centred across the width, starting 15% down. For a
                ' 400-wide form and a 200-wide logo, x = (400 - 160) / 2 = 120.
                .DrawImage(Logo, (Width - Logo.Width * m_ImageFactor) / 2, Height * 0.15F, Logo.Width * m_ImageFactor, Logo.Height * m_ImageFactor)
            End Using

            ' Three 20-pixel text bands are stacked from two-thirds of the height, each inset 3
            ' pixels on both sides.
            Dim r As New Rectangle
            r.X = 3
            r.Y = CInt(Height * 0.66)
            r.Height = 20
            r.Width = Width - 6
            Using titleFont As New Font(Font.FontFamily, 14, FontStyle.Bold)
                .DrawString(My.Application.Info.ProductName, titleFont, SystemBrushes.Control, r, m_StringFormat)
            End Using

            r = New Rectangle With {.X = r.X, .Y = r.Y + r.Height, .Height = 20, .Width = r.Width}
            Using versionFont As New Font(Font.FontFamily, 10, FontStyle.Bold)
                ' Minor and Build are padded to two digits and Revision is left out, so version
                ' 1.2.7 shows as 1.02.07.
                .DrawString(String.Format("{0}.{1:00}.{2:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build), versionFont, SystemBrushes.Control, r, m_StringFormat)
            End Using

            r = New Rectangle With {.X = r.X, .Y = r.Y + r.Height, .Height = 20, .Width = r.Width}
            Using copyrightFont As New Font(Font.FontFamily, 7.5F, FontStyle.Bold)
                .DrawString(My.Application.Info.Copyright, copyrightFont, SystemBrushes.Control, r, m_StringFormat)
            End Using

            ' The width and height are reduced by one so the right and bottom edges of the 1-pixel
            ' border stay inside the client area.
            Dim p As Rectangle = New Rectangle(ClientRectangle.X, ClientRectangle.Y, ClientRectangle.Width - 1, ClientRectangle.Height - 1)
            Using borderPen As New Pen(Color.Black, 1.0F)
                .DrawRectangle(borderPen, p)
            End Using
        End With
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        ' The sign of the step picks the phase. While it is positive, the timer keeps ticking even
        ' at full opacity and simply waits for the sign to flip.
        If m_OpacityStep > 0 Then
            If Opacity < 1.0 Then
                Opacity += m_OpacityStep
                Refresh()
            End If
        Else
            If Opacity > 0.0 Then
                Opacity += m_OpacityStep
                Refresh()
            Else
                m_Timer.Stop()
                m_CloseFlag = True
                Close()
            End If
        End If
    End Sub

    Private Delegate Sub InvokeDelegate()

    Public Sub ShowSplashScreenForm()
        If InvokeRequired Then
            ' A call from another thread is re-posted to the form's own thread.
            BeginInvoke(New InvokeDelegate(AddressOf ShowSplashScreenForm))
        Else
            Show()
            ' This blocks the calling thread in the form's message loop until the form closes.
            Application.Run(Me)
        End If
    End Sub

    Public Sub CloseSplashScreenForm()
        If InvokeRequired Then
            BeginInvoke(New InvokeDelegate(AddressOf CloseSplashScreenForm))
        Else
            m_OpacityStep = -m_OpacityStep
        End If
    End Sub
End Class
#Enable Warning CA1416
