' Emulates a modal dialog inside an MDI parent: the form is shown as an MDI child, and while it is
' loaded the parent's other controls, its other MDI children and its close button are disabled.
' The result is not returned from ShowDialog but reported through DialogResultValueChanged when a
' derived form sets DialogResultValue. OnFormClosing blocks user closes until a result is set and
' re-enables the parent when the form actually closes. Without an MDI container parent, Show does
' nothing and OnLoad only reports DialogResult.None.
Imports System.ComponentModel

Public Class ModalBaseForm
    Inherits Form

#Region "VarsAndFields&Props"
    Private ReadOnly m_MdiParent As Form
    Private m_StartPoint As Point
    ''' <summary>
    ''' Stays None until DialogResultValue is set; OnFormClosing reads it to decide whether a user
    ''' close is allowed.
    ''' </summary>
    Private m_DialogResult As DialogResult
    Public Event DialogResultValueChanged(sender As Object, e As DialogEventArgs)
#End Region

    Sub New()

    End Sub
    ''' <summary>
    ''' MdiParent: Ensures that necessary Modalflag system event gets canceled by this method, when Form1.IsMdiContainer = True.
    ''' </summary>
    Sub New(MdiParent As Form, Optional StartPoint As Point = Nothing)
        DoubleBuffered = True
        If MdiParent IsNot Nothing AndAlso MdiParent.IsMdiContainer Then
            m_MdiParent = MdiParent
            m_StartPoint = StartPoint
            Me.MdiParent = m_MdiParent

            AutoScaleMode = AutoScaleMode.Dpi
            ControlBox = False
            KeyPreview = True
            ShowInTaskbar = False

            ' An omitted StartPoint is (0,0), so the form is only centered when a point other than
            ' the origin is given.
            If Not m_StartPoint = Nothing Then
                Dim l_frmSize As Drawing.Size
                ' The base constructor runs before a derived form's InitializeComponent, so
                ' Me.Size is not yet final. Instead, a throwaway instance of the exact runtime
                ' type, found in the calling assembly, is created with its parameterless
                ' constructor to read its designed Size. If the type is not found there, the size
                ' stays 0 by 0 and the top-left corner lands on StartPoint.
                Dim types = Reflection.Assembly.GetCallingAssembly().GetTypes().Where(Function(t) t.IsSubclassOf(GetType(ModalBaseForm))).ToList()
                For Each t As Type In types
                    If t Is Me.GetType Then
                        Dim sizeProp As Reflection.PropertyInfo
                        sizeProp = t.GetMember("Size")(0)
                        Dim frmSizeProbe = Activator.CreateInstance(t)

                        l_frmSize = sizeProp.GetValue(frmSizeProbe)
                        frmSizeProbe.Dispose()
                    End If
                Next

                StartPosition = FormStartPosition.Manual
                ' Centers the form on StartPoint, then clamps it to the top-left: StartPoint
                ' (500,300) with size 400x200 gives (300,200), while (100,50) gives (-100,-50),
                ' which is clamped to (0,0).
                Location = New Drawing.Point(m_StartPoint.X - l_frmSize.Width \ 2, m_StartPoint.Y - l_frmSize.Height \ 2)
                If Location.X < 0 Then
                    Location = New Drawing.Point(0, Location.Y)
                End If
                If Location.Y < 0 Then
                    Location = New Drawing.Point(Location.X, 0)
                End If
            End If
        End If
    End Sub

    <Browsable(False)>
    Public WriteOnly Property DialogResultValue As DialogResult
        Set(value As DialogResult)
            m_DialogResult = value
            RaiseEvent DialogResultValueChanged(Me, New DialogEventArgs(value))
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Forms built without an MDI container parent report None and skip the base OnLoad, so
        ' their Load handlers do not run.
        If m_MdiParent Is Nothing Then
            DialogResultValue = DialogResult.None
            Return
        End If
        MyBase.OnLoad(e)
        ChangeStateOfControlsAndChilds(False)
        NativeMethods.DisableCloseButton(m_MdiParent)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Closing by the user is cancelled until DialogResultValue holds something other than
        ' None. Every other close that is not cancelled re-enables the parent, except when the
        ' parent itself is closing, as the parent may still cancel that.
        If e.CloseReason = CloseReason.UserClosing AndAlso m_DialogResult = DialogResult.None Then
            e.Cancel = True
        ElseIf Not e.Cancel AndAlso e.CloseReason <> CloseReason.MdiFormClosing Then
            ChangeStateOfControlsAndChilds(True)
            NativeMethods.EnableCloseButton(m_MdiParent)
        End If
    End Sub

    ''' <summary>
    '''  Ensures that Alt + F4 will not work (close only with Exit Button or close button implemented in retry message on main form)
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.F4 And e.Alt Then
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

#Region "ShowModal"
    Public Shadows Function ShowDialog() As DialogResult
        ' Return Nothing yields DialogResult.None; the real result arrives later through
        ' DialogResultValueChanged.
        Show()
        Return Nothing
    End Function

    Public Shadows Function ShowDialog(OwnerWindow As IWin32Window) As DialogResult
        Show()
        Return Nothing
    End Function

    Public Shadows Sub Show()
        If Not m_MdiParent Is Nothing Then
            MyBase.Show()
        End If
    End Sub

    Public Function IsOtherModalChildOpen() As Boolean
        If m_MdiParent IsNot Nothing Then
            For Each mdic As Form In m_MdiParent.MdiChildren
                ' TypeOf also matches any form derived from ModalBaseForm.
                If mdic IsNot Me AndAlso TypeOf mdic Is ModalBaseForm Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
#End Region

    Private Sub ChangeStateOfControlsAndChilds(Enabled As Boolean)
        For Each c As Control In m_MdiParent.Controls
            ' The MdiClient is skipped because the MDI children, this form included, live inside
            ' it; this form is likewise skipped among MdiChildren so it stays usable.
            If Not TypeOf c Is MdiClient Then
                c.Enabled = Enabled
            End If
        Next
        For Each c As Form In m_MdiParent.MdiChildren
            If Not c Is Me Then
                c.Enabled = Enabled
            End If
        Next
    End Sub
End Class
