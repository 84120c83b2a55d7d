Imports System.Text

''' <summary>
''' Window helpers shared by the child windows and the main window.
''' </summary>
Public Module WindowsUtils

    Private Const WM_PARENTNOTIFY As Integer = &H210
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_GETTEXT As Integer = &HD
    Private Const WM_SETTEXT As Integer = &HC
    Private Const IDOK As Integer = 1

    ''' <summary>
    ''' Called from DefWndProc: a mouse click on one of the form's controls brings the child window
    ''' in front of the others, also where the control (as the map) does not activate it itself.
    ''' </summary>
    Public Sub BringMeToFront(m As Message, f As Form)
        If m.Msg = WM_PARENTNOTIFY Then
            Dim Msg As Integer = m.WParam.ToInt32() And &HFFFF
            If (Msg = WM_LBUTTONDOWN OrElse Msg = WM_RBUTTONDOWN) AndAlso f.MdiParent IsNot Nothing AndAlso f.MdiParent.ActiveMdiChild IsNot f Then
                f.BringToFront()
                f.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Position of a child window in the stacking order of its parent, 0 being the front.
    ''' </summary>
    Public Function GetZOrder(f As Form) As Integer
        If f.Parent Is Nothing Then Return 0
        Return f.Parent.Controls.GetChildIndex(f)
    End Function

    ''' <summary>
    ''' The EnumWindows callback while the waypoint file delete dialog is open: the dialog is found
    ''' by its title and its OK button gets the same text. False ends the enumeration.
    ''' </summary>
    Public Function ChangeDialogButtonText(hWnd As IntPtr, lParam As IntPtr) As Boolean
        Dim Title As New StringBuilder(256)
        NativeMethods.SendMessage(hWnd, WM_GETTEXT, New IntPtr(Title.Capacity), Title)
        If Title.ToString() <> My.Resources.WaypointDelete Then Return True
        Dim Button As IntPtr = NativeMethods.GetDlgItem(hWnd, IDOK)
        If Button <> IntPtr.Zero Then NativeMethods.SendMessage(Button, WM_SETTEXT, IntPtr.Zero, My.Resources.WaypointDelete)
        Return False
    End Function

End Module
