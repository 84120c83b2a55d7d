''' <summary>
''' A plot window beside its master form. It opens square and as tall as the master, to the
''' master's right, keeps its aspect ratio when resized, and toggles full screen on a title
''' double-click. CurrentPlotForm and RadarPlotForm draw their plots in it.
''' </summary>
Public Class PlotForm
    Inherits Form

    ''' <summary>
    ''' Form beside which this window opens; SetInitialFormSize sets it and must run before OnLoad
    ''' reads its location.
    ''' </summary>
    Private m_Master As Form
    ''' <summary>
    ''' Client width divided by client height, taken in OnLoad; with the square client from
    ''' SetInitialFormSize it comes out as 1.
    ''' </summary>
    Private m_PlotRatio As Double
    ''' <summary>
    ''' The frames are outer size minus client size, so a client size plus a frame gives the outer
    ''' size to assign.
    ''' </summary>
    Private m_OldWidth, m_OldHeight, m_HorFrame, m_VerFrame As Integer

    Private m_IsMaximized As Boolean
    Private m_OldSize As Size
    Private m_OldLocation As Point

    Protected Overrides Sub OnLoad(e As System.EventArgs)

        MyBase.OnLoad(e)
        m_OldWidth = Me.ClientRectangle.Width
        m_OldHeight = Me.ClientRectangle.Height
        m_PlotRatio = m_OldWidth / m_OldHeight

        Dim FormLocation As Point = New Point
        ' When the window does not fit right of the master within the working-area width, it is
        ' placed 12 px down and right of the master, overlapping it.
        If m_Master.Location.X + m_Master.Width + 12 + Me.Width > Screen.FromControl(AppMainForm).WorkingArea.Width Then
            FormLocation.X = m_Master.Location.X + 12
            FormLocation.Y = m_Master.Location.Y + 12
        Else
            FormLocation.X = m_Master.Location.X + m_Master.Width + 12
            FormLocation.Y = m_Master.Location.Y
        End If
        Me.Location = FormLocation
    End Sub

    Protected Overrides Sub OnMove(e As EventArgs)
        MyBase.OnMove(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnResizeEnd(e As EventArgs)
        MyBase.OnResizeEnd(e)
        '|| Adapt Form size to ASpectRatio
        ' after resizing
        If m_PlotRatio Then
            Dim NewWidth As Integer = Me.ClientRectangle.Width
            Dim NewHeight As Integer = Me.ClientRectangle.Height
            Dim NewDiff As Double = NewWidth / NewHeight
            ' Example with ratio 1: client 400×400 dragged to 400×300 gives 1.33 > 1; the height
            ' shrank, so the width becomes 300 plus frame for a 300×300 client, but had the height
            ' grown the height would follow the width instead.
            If NewDiff > m_PlotRatio Then
                If NewHeight < m_OldHeight Then
                    Me.Width = m_PlotRatio * NewHeight + m_HorFrame
                Else
                    Me.Height = 1 / m_PlotRatio * NewWidth + m_VerFrame
                End If
            ElseIf NewDiff < m_PlotRatio Then
                If NewWidth < m_OldWidth Then
                    Me.Height = 1 / m_PlotRatio * NewWidth + m_VerFrame
                Else
                    Me.Width = m_PlotRatio * NewHeight + m_HorFrame
                End If
            End If
            ' Clamp each side to the display, then derive the other side again from the ratio.
            If Me.Width > AppMainForm.DisplaySize.Width Then
                Me.Width = AppMainForm.DisplaySize.Width
                Me.Height = 1 / m_PlotRatio * Me.ClientRectangle.Width + m_VerFrame
            End If
            If Me.Height > AppMainForm.DisplaySize.Height Then
                Me.Height = AppMainForm.DisplaySize.Height
                Me.Width = m_PlotRatio * Me.ClientRectangle.Height + m_HorFrame
            End If
            ' The next resize is compared with this size.
            m_OldWidth = Me.ClientRectangle.Width
            m_OldHeight = Me.ClientRectangle.Height
        End If
    End Sub

    ''' <summary>
    ''' The size grip the designer placed, hidden while full screen.
    ''' </summary>
    Private ReadOnly Property SizeGrip As ccSizeGrip
        Get
            ' Single throws unless exactly one ccSizeGrip is among the form's direct controls.
            Return Controls.OfType(Of ccSizeGrip)().Single()
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub DefWndProc(ByRef m As Message)
        '|| Fullscreen: Autosize/-fit + double left click
        '|| Fullscreen: Prevent jumping of form menu in autoSize Mode
        Const WM_NCLBUTTONDBLCLK As Integer = &HA3
        ' A double-click on the title bar toggles full screen here; leaving without calling the
        ' base keeps Windows from maximizing the window itself.
        If m.Msg = WM_NCLBUTTONDBLCLK Then
            If m_IsMaximized Then
                'restore back to original size and location
                Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
                SizeGrip.Show()
                Me.Size = m_OldSize
                Me.Location = m_OldLocation
                m_IsMaximized = False
            Else
                'Save original size and location
                m_OldSize = Me.Size
                m_OldLocation = Me.Location
                'Calculate max size of form
                Dim newSize As New Size(AppMainForm.DisplaySize.Width, AppMainForm.DisplaySize.Height)
                Dim Size As New Size
                ' Example with a 1920×1080 display, ratio 1 and a vertical frame of 39: the height
                ' stays 1080 and the width becomes 1041 plus the horizontal frame, which fits.
                If newSize.Width > newSize.Height Then
                    Size.Height = newSize.Height
                    Size.Width = CInt((newSize.Height - m_VerFrame) * m_PlotRatio) + m_HorFrame
                    If Size.Width > newSize.Width Then
                        Size.Width = AppMainForm.DisplaySize.Width
                        Size.Height = CInt((newSize.Width - m_HorFrame) / m_PlotRatio) + m_VerFrame
                    End If
                Else
                    Size.Width = AppMainForm.DisplaySize.Width
                    Size.Height = CInt((newSize.Width - m_HorFrame) / m_PlotRatio) + m_VerFrame
                    If Size.Height > newSize.Height Then
                        Size.Height = newSize.Height
                        Size.Width = CInt((newSize.Height - m_VerFrame) * m_PlotRatio) + m_HorFrame
                    End If
                End If
                Me.Size = Size
                ' Centered on the display, counting from its origin at 0,0.
                Me.Location = New Point((newSize.Width - Me.Width) \ 2, (newSize.Height - Me.Height) \ 2)
                m_OldWidth = Me.ClientRectangle.Width
                m_OldHeight = Me.ClientRectangle.Height
                ' A fixed border blocks resizing while full screen, so OnResizeEnd cannot change
                ' the size.
                Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
                SizeGrip.Hide()
                m_IsMaximized = True
            End If
            Exit Sub
        End If
        MyBase.DefWndProc(m)

    End Sub

    ''' <summary>
    ''' Sets the master, measures the frames and makes the client square at the master's height;
    ''' MinimumSize keeps the window from shrinking below that.
    ''' </summary>
    Protected Sub SetInitialFormSize(Master As Form)
        m_Master = Master
        m_HorFrame = Me.Width - Me.ClientRectangle.Width
        m_VerFrame = Me.Height - Me.ClientRectangle.Height
        Me.Height = m_Master.Height
        Me.Width = Me.Height - m_VerFrame + m_HorFrame
        Me.MinimumSize = Me.Size
    End Sub

End Class
