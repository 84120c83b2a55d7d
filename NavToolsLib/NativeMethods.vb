Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' The negative values are the predefined index values for GetWindowLong and SetWindowLong.
    ''' </summary>
    Friend Enum WindowLongFlags As Integer
        GWL_EXSTYLE = -20
        GWLP_HINSTANCE = -6
        GWLP_HWNDPARENT = -8
        GWL_ID = -12
        GWL_STYLE = -16
        GWL_USERDATA = -21
        GWL_WNDPROC = -4
        ''' <summary>
        ''' The DWLP values are positive byte offsets into a dialog's extra window memory, not
        ''' predefined indices.
        ''' </summary>
        DWLP_USER = &H8
        DWLP_MSGRESULT = &H0
        DWLP_DLGPROC = &H4
    End Enum

    Friend Enum WindowStyles As Integer
        WS_VSCROLL = &H200000
        WS_HSCROLL = &H100000
    End Enum

    ''' <summary>
    ''' WinForms sends a control its own notifications as WM_REFLECT added to the message, so a
    ''' reflected notify arrives as &amp;H2000 + &amp;H4E = &amp;H204E.
    ''' </summary>
    Friend Const WM_REFLECT = &H2000 'Reflection
    Friend Const WM_NOFITY = &H4E  'Notify-Message
    ''' <summary>
    ''' These constants evaluate to LVN_FIRST = -100, LVN_BEGINSCROLL = -180 and LVN_ENDSCROLL =
    ''' -181. They are compared against NMHDR.Code.
    ''' </summary>
    Friend Const LVN_FIRST = (0 - 100)
    Friend Const LVN_BEGINSCROLL = (LVN_FIRST - 80)
    Friend Const LVN_ENDSCROLL = (LVN_FIRST - 81)

    ''' <summary>
    ''' The field order and sizes must match the native NMHDR so that a pointer taken from lParam
    ''' can be marshaled into this structure. IdFrom is pointer-sized, so it is IntPtr. Code is
    ''' signed so that the negative LVN codes compare directly.
    ''' </summary>
    Friend Structure NMHDR
        ''' <summary>
        ''' Window handle to the control sending the message.
        ''' </summary>
        ''' <remarks></remarks>
        Friend HwndFrom As IntPtr
        ''' <summary>
        ''' Identifier of the control sending the message.
        ''' </summary>
        ''' <remarks></remarks>
        Friend IdFrom As IntPtr
        ''' <summary>
        ''' Notification code. 
        ''' </summary>
        ''' <remarks></remarks>
        Friend Code As Integer
    End Structure

    ''' <summary>
    ''' To disable closing-button
    ''' </summary>
    ''' <param name="m_Form"></param>
    ''' <remarks></remarks>
    Friend Shared Sub DisableCloseButton(ByVal m_Form As Form)
        ' With False, GetSystemMenu returns this window's own copy of the system menu, so the
        ' deletion affects only this form.
        DeleteMenu(GetSystemMenu(m_Form.Handle, False), 6, 1024)
    End Sub

    ''' <summary>
    ''' To enable closing-button
    ''' </summary>
    ''' <param name="m_Form"></param>
    ''' <remarks></remarks>
    Friend Shared Sub EnableCloseButton(ByVal m_Form As Form)
        ' With True, Windows resets the form's system menu to the default, which brings back the
        ' removed item. Any other changes made to this form's system menu are lost as well.
        DeleteMenu(GetSystemMenu(m_Form.Handle, True), 6, 1024)
    End Sub

    <DllImport("user32", EntryPoint:="DeleteMenu")>
    Private Shared Function DeleteMenu(ByVal hMenu As Integer, ByVal uPosition As Integer, ByVal uFlags As Integer) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="GetSystemMenu")>
    Private Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindow", SetLastError:=True, CharSet:=CharSet.Auto)>
    Friend Shared Function GetWindow(ByVal hWnd As IntPtr, ByVal uCmd As UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' SetLastError lets callers read Marshal.GetLastWin32Error to tell a stored value of 0 from a
    ''' failed call.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowLong", SetLastError:=True)>
    Friend Shared Function GetWindowLong(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags) As Int32
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowLong")>
    Friend Shared Function SetWindowLong(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags, ByVal dwNewLong As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage", SetLastError:=True, CharSet:=CharSet.Auto)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Integer division truncates toward zero, so the byte split matches the bit pattern only for
    ''' values from 0 upward. For example, &amp;H1234 gives &amp;H12 here and &amp;H34 from
    ''' GetLowByte.
    ''' </summary>
    Friend Shared Function GetHighByte(ByVal WParam As Integer) As Integer
        Return (WParam \ 256) And &HFFS
    End Function

    Friend Shared Function GetLowByte(ByVal WParam As Integer) As Integer
        Return WParam And &HFF
    End Function

    ''' <summary>
    ''' For example, &amp;H120034 gives &amp;H12 here and &amp;H34 from GetLowWord. As with the byte
    ''' helpers, this holds for values from 0 upward.
    ''' </summary>
    Friend Shared Function GetHighWord(ByVal LParam As Long) As Long
        Return LParam \ 65536 And &HFFFFL
    End Function

    Friend Shared Function GetLowWord(ByVal LParam As Long) As Long
        Return LParam And &HFFFFL
    End Function

    ''' <summary>
    ''' HighWord * 65536 is evaluated as Integer, so a HighWord above 32767 or below -32768 raises
    ''' OverflowException under the default checked arithmetic. For example, MakeLParam(3, 2) = 2 *
    ''' 65536 + 3 = 131075.
    ''' </summary>
    Friend Shared Function MakeLParam(ByVal LowWord As Integer, ByVal HighWord As Integer) As Long
        Return HighWord * 65536 + (LowWord And &HFFFF)
    End Function

#Region "Environment API-Calls and Imports"

    ''' <summary>
    ''' This structure contains operating system version information. The information includes major
    ''' and minor version numbers, a build number, a platform identifier, and information about
    ''' product suites and the latest Service Pack installed on the system.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Structure OsVersionInfoEx

        ''' <summary>
        ''' The size, in bytes, of this data structure.
        ''' </summary>
        ''' <remarks></remarks>
        Friend OSVersionInfoSize As UInteger
        ''' <summary>
        ''' The major version number of the operating system.
        ''' </summary>
        ''' <remarks></remarks>
        Friend MajorVersion As UInteger
        ''' <summary>
        ''' The minor version number of the operating system.
        ''' </summary>
        ''' <remarks></remarks>
        Friend MinorVersion As UInteger
        ''' <summary>
        ''' The build number of the operating system.
        ''' </summary>
        ''' <remarks></remarks>
        Friend BuildNumber As UInteger
        ''' <summary>
        ''' Identifies the operating system platform. This member can be the following value
        ''' </summary>
        ''' <remarks></remarks>
        Friend PlatformId As UInteger
        ''' <summary>
        ''' Pointer to a null-terminated string, such as "Service Pack 3", that indicates the latest Service Pack installed on the system. 
        ''' If no Service Pack has been installed, the string is empty.
        ''' </summary>
        ''' <remarks></remarks>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Friend CSDVersion As String
        ''' <summary>
        ''' The major version number of the service pack installed on the system. 
        ''' </summary>
        ''' <remarks></remarks>
        Friend ServicePackMajor As UShort
        ''' <summary>
        ''' The minor version number of the service pack installed on the system.
        ''' </summary>
        ''' <remarks></remarks>
        Friend ServicePackMinor As UShort
        ''' <summary>
        ''' A bit mask that identifies the product suites available on the system. 
        ''' </summary>
        ''' <remarks></remarks>
        Friend SuiteMask As UShort
        ''' <summary>
        ''' Any additional information about the system.
        ''' </summary>
        ''' <remarks></remarks>
        Friend ProductType As Byte
        ''' <summary>
        ''' Reserved for future use; must be zero.
        ''' </summary>
        ''' <remarks></remarks>
        Friend Reserved As Byte

    End Structure

    ''' <summary>
    ''' The VerifyVersionInfo function compares a set of operating system version requirements to 
    ''' the corresponding values for the currently running version of the operating system.
    ''' </summary>
    ''' <param name="lpVersionInfo">Pointer to an OSVERSIONINFOEX structure.</param>
    ''' <param name="dwTypeMask">Mask of version properties.</param>
    ''' <param name="dwlConditionMask"></param>
    ''' <returns>If version information matched, the function returns TRUE. Otherwise, it returns FALSE.
    ''' </returns>
    ''' <remarks></remarks>
    <DllImport("kernel32.dll",
                EntryPoint:="VerifyVersionInfo")>
    Friend Shared Function VerifyVersionInfo(<[In]()> ByRef lpVersionInfo As OsVersionInfoEx,
                                       ByVal dwTypeMask As UInteger,
                                       ByVal dwlConditionMask As ULong) As Boolean
    End Function

    ''' <summary>
    ''' Use the VerSetConditionMask macro or to set and accumulate conditions for VerifyVersionInfo.
    ''' </summary>
    ''' <param name="dwlConditionMask">Variable to store condition mask. 
    ''' This value is used as an input to VerifyVersionInfo. The condition mask describes how to
    ''' compare each operating system version property specified in the dwTypeBitMask parameter to the 
    ''' corresponding operating system version property in the system</param>
    ''' <param name="dwTypeBitMask">Property to be tested. This member can be one of the following values</param>
    ''' <param name="dwConditionMask">Mask of comparison type. One of the following values,defined in WinNT.h, 
    ''' must be assigned to this parameter to indicate how to compare the corresponding operating system version 
    ''' property specified in dwTypeBitMask</param>
    ''' <returns>The updated condition mask.</returns>
    ''' <remarks>The VerSetConditionMask macro formats a condition mask by combining the existing condition mask 
    ''' supplied by the dwlConditionMask parameter with bits that specify how to compare the operating system version 
    ''' properties of the currently running operating system's version with a set of operating system version 
    ''' requirements. 
    ''' </remarks>
    <DllImport("kernel32.dll",
                EntryPoint:="VerSetConditionMask")>
    Friend Shared Function VerSetConditionMask(ByVal dwlConditionMask As ULong,
                                        ByVal dwTypeBitMask As UInteger,
                                        ByVal dwConditionMask As Byte) As ULong
    End Function

#End Region

End Class
