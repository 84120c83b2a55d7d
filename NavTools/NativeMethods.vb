Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The Windows functions the program calls. Under Mono they resolve to the stand-in in stubs/win32
''' through the dllmaps of NavTools.exe.config.
''' </summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' Negative indexes passed to GetWindowLong and SetWindowLong; they select the window's style
    ''' words rather than bytes of extra window memory.
    ''' </summary>
    Friend Enum WindowLongFlags As Integer
        GWL_EXSTYLE = -20
        GWL_STYLE = -16
    End Enum

    Friend Enum DWMWINDOWATTRIBUTE As Integer
        ''' <summary>
        ''' Asks the Desktop Window Manager for the visible frame in screen coordinates, which
        ''' leaves out the invisible resize border that the ordinary window rectangle includes.
        ''' </summary>
        DWMWA_EXTENDED_FRAME_BOUNDS = 9
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the four Integers in the order Win32 expects. Right and Bottom are
    ''' edges, not a width and a height.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Friend Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Called by EnumWindows for every top-level window; False stops the enumeration.
    ''' </summary>
    Friend Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' The ByRef flag and the result are both marshalled as a 4-byte Win32 BOOL.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, ExactSpelling:=True)>
    Friend Shared Function CheckRemoteDebuggerPresent(ByVal hProcess As IntPtr, <MarshalAs(UnmanagedType.Bool)> ByRef isDebuggerPresent As Boolean) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' The function writes into the StringBuilder, so cchData must not exceed its capacity in
    ''' characters. A return of 0 means failure.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, EntryPoint:="GetGeoInfoW")>
    Friend Shared Function GetGeoInfo(ByVal Location As Integer, ByVal GeoType As Integer, ByVal lpGeoData As StringBuilder, ByVal cchData As Integer, ByVal LangId As Integer) As Integer
    End Function

    ''' <summary>
    ''' cbAttribute must be the size of RECT, 16 bytes. The result is an HRESULT that is 0 on
    ''' success.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Friend Shared Function DwmGetWindowAttribute(ByVal hwnd As IntPtr, ByVal dwAttribute As DWMWINDOWATTRIBUTE, ByRef pvAttribute As RECT, ByVal cbAttribute As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function GetDlgItem(ByVal hDlg As IntPtr, ByVal nIDDlgItem As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' A style can legitimately be 0, so only the last error, kept because of SetLastError, tells
    ''' that case apart from a failure.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowLong", SetLastError:=True)>
    Friend Shared Function GetWindowLong(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags) As Int32
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowLong")>
    Friend Shared Function SetWindowLong(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags, ByVal dwNewLong As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes effect only after WS_EX_LAYERED has been set in the GWL_EXSTYLE word. bAlpha runs from
    ''' 0 (transparent) to 255 (opaque).
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Shared Function SetLayeredWindowAttributes(ByVal hwnd As IntPtr, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function HideCaret(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Shared Function ReleaseCapture() As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' The three overloads differ only in how lParam is passed: as a raw pointer, as a writable
    ''' Unicode buffer that the window fills, or as a read-only string.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As StringBuilder) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function

End Class
