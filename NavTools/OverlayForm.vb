''' <summary>
''' Covers the working area of whichever screen shows AppMainForm with a topmost window sized and
''' placed in OnLoad. OnShown then adds the layered and transparent extended styles, so mouse input
''' passes through to windows below. Setting Dimmness stores the byte and applies it as the window's
''' alpha.
''' </summary>
Public Class OverlayForm

    Private m_Dimness As Byte

    Public Property Dimmness As Byte
        Get
            Return m_Dimness
        End Get
        Set(value As Byte)
            m_Dimness = value
            ' The alpha runs from 0 (invisible) to 255 (opaque). It only takes visible effect once
            ' OnShown has added the layered style.
            NativeMethods.SetLayeredWindowAttributes(Me.Handle, 0, m_Dimness, LWA_Alpha)
        End Set
    End Property

    ' Use the next two lines if you want to dim the screen with an OverlayForm partially translucent
    Const LWA_Alpha As Integer = &H2
    Const WS_EX_Transparent As Integer = &H20
    Const WS_EX_Layered As Integer = &H80000


    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        Dim currentScreen = Screen.FromControl(AppMainForm)

        Me.Size = currentScreen.WorkingArea.Size
        Me.Location = currentScreen.WorkingArea.Location
        Me.TopMost = True ' without AppMainForm's Handle (Parent = nothing)
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)

        Dim windowLong = NativeMethods.GetWindowLong(Me.Handle, NativeMethods.WindowLongFlags.GWL_EXSTYLE)
        windowLong = windowLong Or WS_EX_Layered Or WS_EX_Transparent
        NativeMethods.SetWindowLong(Me.Handle, NativeMethods.WindowLongFlags.GWL_EXSTYLE, windowLong)
    End Sub

End Class
