' Turns a form into an MDI container whose client area is painted with a color-scheme gradient and
' a large centered caption, and which reports scrolling and file drops as its own events. Each
' constructor looks up the MdiClient the framework adds, switches it to user painting, and applies
' a scheme. Setting ClientColorScheme rebuilds the shared m_ColorSet, which the Paint handler
' reads. Once the handle exists, OnHandleCreated clears a window style bit and attaches an
' MdiClientWrapper to the MdiClient window; its scroll messages come back through
' WrapperScrollHandler as MdiClientScroll. Drags carrying files are accepted and forwarded as
' MdiClientDragDrop.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports NavToolsLib.MdiBaseForm

Partial Public Class MdiBaseForm
    Inherits Form

#Region "VarsAndFields&Props"
    ''' <summary>
    ''' Sources: https://www.codeproject.com/Articles/21683/MdiClient-Scrolling -> https://www.codeproject.com/KB/cpp/1354313/MDI_Client_Scrolling.zip
    ''' https://www.codeproject.com/Tips/228240/Different-Scrollbar-in-MDI-Parent-Form
    ''' </summary>

    ' Notes to Change behavior and appearance of the MDIClient background:
    ' https://www.vbforums.com/showthread.php?281816-Change-behavior-and-appearance-of-the-background
    Private WithEvents m_MdiClient As MdiClient
    ''' <summary>
    ''' Subclasses the MdiClient window so its scroll messages can be seen; a new one is made each
    ''' time the form's handle is created.
    ''' </summary>
    Private m_MdiClientWrapper As MdiClientWrapper
    Private m_ClientText As String
    Private m_ClientColorScheme As ColorScheme
    ''' <summary>
    ''' Item1 and Item2 are the gradient end colors and Item3 is the caption brush; this form owns
    ''' that brush and disposes it when the scheme changes.
    ''' </summary>
    Private m_ColorSet As Tuple(Of Color, Color, SolidBrush)

    ''' <summary>
    ''' Event, das bei Scrolln der Picturebox aufgerufen wird, 
    ''' um Wrapper den Scroll nachführen zu lassen.
    ''' </summary>
    Public Event MdiClientScroll(sender As Object, e As MdiScrollEventArgs)
    ''' <summary>
    ''' Raised from OnDragDrop with the form as sender, only for drops that OnDragEnter accepted.
    ''' </summary>
    Public Event MdiClientDragDrop(sender As Object, e As DragEventArgs)

    ''' <summary>
    ''' Represents the window area within the MDI Parent form.
    ''' </summary>
    <Browsable(True)>
    <DefaultValue("")>
    <Category("MDI-Client")>
    Public ReadOnly Property MDIClient As MdiClient
        Get
            Return m_MdiClient
        End Get
    End Property

    <Browsable(True)>
    <DefaultValue("")>
    <Category("MDI-Client")>
    Public Property ClientText As String
        Get
            Return m_ClientText
        End Get
        Set
            m_ClientText = Value
            ' Repaints the client area so the new caption shows; this needs m_MdiClient to exist,
            ' which both constructors ensure before assigning the property.
            m_MdiClient.Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(ColorScheme), "Silver")>
    <Category("MDI-Client")>
    Public Property ClientColorScheme As ColorScheme
        Get
            Return m_ClientColorScheme
        End Get
        Set
            ' The field is stored first because GetColorset reads it. The new set is built before
            ' the old brush is disposed, so m_ColorSet never holds a disposed brush when Paint
            ' runs; on the first assignment oldColorSet is Nothing.
            m_ClientColorScheme = Value
            Dim oldColorSet As Tuple(Of Color, Color, SolidBrush) = m_ColorSet
            m_ColorSet = GetColorset()
            If oldColorSet IsNot Nothing Then oldColorSet.Item3.Dispose()
            m_MdiClient.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Availability of colorscheme realized with the following considerations
    ''' https://social.msdn.microsoft.com/Forums/vstudio/en-US/3fd371fd-4f7b-481c-bb54-ca954baf63fa/property-not-showing-in-properties-window
    ''' 
    ''' https://stackoverflow.com/questions/483091/an-easy-way-to-get-c-sharp-enum-description-and-value
    ''' </summary>
    Enum ColorScheme
        ''' <summary>
        ''' Each Description names an entry in the project resources, looked up through the given
        ''' ResourceType.
        ''' </summary>
        <Display(Description:="Standard", ResourceType:=GetType(My.Resources.Resources))>
        Standard
        <Display(Description:="Blue", ResourceType:=GetType(My.Resources.Resources))>
        Blue
        <Display(Description:="DarkGrey", ResourceType:=GetType(My.Resources.Resources))>
        DarkGrey
        <Display(Description:="Gold", ResourceType:=GetType(My.Resources.Resources))>
        Gold
        <Display(Description:="Green", ResourceType:=GetType(My.Resources.Resources))>
        Green
        <Display(Description:="LightGrey", ResourceType:=GetType(My.Resources.Resources))>
        LightGrey
        <Display(Description:="Red", ResourceType:=GetType(My.Resources.Resources))>
        Red
        <Display(Description:="Silver", ResourceType:=GetType(My.Resources.Resources))>
        Silver
    End Enum

    ''' <summary>
    ''' Carried by MdiScrollEventArgs to tell which scroll bar produced a scroll message.
    ''' </summary>
    Enum ScrollDirection
        Horizontal
        Vertical
    End Enum
#End Region

#Region "Constructors/Init"
    Sub New()
        DoubleBuffered = True
        AllowDrop = True
        ' The form creates its own MdiClient as an MDI container (Mono does not make a form one
        ' when an MdiClient is added to it).
        IsMdiContainer = True
        ' Setting IsMdiContainer adds the MdiClient to Controls, so First finds it; First throws
        ' if no MdiClient is present.
        m_MdiClient = Controls.OfType(Of MdiClient)().First()

        ' >> Remove the border of the MdiClient control.
        Dim MethodInfoSetStyle As MethodInfo
        ' SetStyle is protected on Control, so it is invoked through reflection on the MdiClient
        ' instance. UserPaint and AllPaintingInWmPaint let the Paint handler draw the whole
        ' background, ResizeRedraw repaints the gradient on every resize, and DoubleBuffer reduces
        ' flicker.
        MethodInfoSetStyle = GetType(MdiClient).GetMethod("SetStyle", BindingFlags.Instance Or BindingFlags.NonPublic)
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.AllPaintingInWmPaint, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.ResizeRedraw, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.UserPaint, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.DoubleBuffer, True})
        MethodInfoSetStyle = Nothing

        AutoScaleMode = AutoScaleMode.Font
        ' Goes through the property setter so m_ColorSet is built before the first paint.
        ClientColorScheme = ColorScheme.Standard
    End Sub
    ''' <summary>
    ''' Init ScrollFunctionality and UnfocusedLocation.
    ''' </summary>
    Sub New(ClientText As String, Optional ColorScheme As ColorScheme = ColorScheme.Standard)
        DoubleBuffered = True
        AllowDrop = True

        IsMdiContainer = True
        m_MdiClient = Controls.OfType(Of MdiClient)().First()

        ' >> Remove the border of the MdiClient control.
        Dim MethodInfoSetStyle As MethodInfo
        MethodInfoSetStyle = GetType(MdiClient).GetMethod("SetStyle", BindingFlags.Instance Or BindingFlags.NonPublic)
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.AllPaintingInWmPaint, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.ResizeRedraw, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.UserPaint, True})
        MethodInfoSetStyle.Invoke(m_MdiClient, {ControlStyles.DoubleBuffer, True})
        MethodInfoSetStyle = Nothing

        AutoScaleMode = AutoScaleMode.Font

        ' Assigns the parameter named ColorScheme, not the enum type, through the setter so
        ' m_ColorSet is built.
        ClientColorScheme = ColorScheme
        Me.ClientText = ClientText
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)

        ' A handle can be created more than once; unhooking the previous wrapper stops it from
        ' raising MdiClientScroll a second time for the same scroll.
        If m_MdiClientWrapper IsNot Nothing Then
            RemoveHandler m_MdiClientWrapper.WrapperScroll, AddressOf WrapperScrollHandler
        End If
        ' The MdiClient window is created here, after the form's own, as Mono needs it.
        RemoveAllBorders(m_MdiClient)
        ' AssignHandle routes the MdiClient's window messages through the wrapper's WndProc before
        ' the control's own processing.
        m_MdiClientWrapper = New MdiClientWrapper
        m_MdiClientWrapper.AssignHandle(m_MdiClient.Handle)
        AddHandler m_MdiClientWrapper.WrapperScroll, AddressOf WrapperScrollHandler
    End Sub

    Private Sub WrapperScrollHandler(sender As Object, e As MdiScrollEventArgs)
        ' Passes on the wrapper's sender, which is the MdiClientWrapper, not the form.
        RaiseEvent MdiClientScroll(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' With the Standard scheme no gradient is drawn and the default background shows; the caption
    ''' is always drawn with the scheme's Item3 brush.
    ''' </summary>
    Private Sub MdiClient_Paint(sender As Object, e As PaintEventArgs) Handles m_MdiClient.Paint
        If Not m_MdiClient Is Nothing Then
            Dim g As Graphics = e.Graphics

            If m_ClientColorScheme <> ColorScheme.Standard Then
                ' The gradient runs at 45 degrees across the whole client rectangle from Item1 to
                ' Item2; for Blue, from (215,228,242) to (153,180,209).
                Using gradientBrush As New LinearGradientBrush(m_MdiClient.ClientRectangle, m_ColorSet.Item1, m_ColorSet.Item2, 45.0F, True)
                    g.SmoothingMode = SmoothingMode.HighQuality
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality
                    g.FillRectangle(gradientBrush, m_MdiClient.ClientRectangle)
                End Using
            End If

            If Not String.IsNullOrEmpty(m_ClientText) Then
                Using txtFormat As New StringFormat() With {
                .FormatFlags = StringFormatFlags.NoWrap,
                .Alignment = StringAlignment.Center,
                .LineAlignment = StringAlignment.Center
            }
                    ' The caption uses the form's font family at a fixed 40 points, centered both
                    ' ways with no wrapping, so a long text is clipped to the client rectangle
                    ' instead of being broken into lines.
                    Using txtFont As New Font(Font.FontFamily, 40.0F)
                        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        g.DrawString(m_ClientText, txtFont, m_ColorSet.Item3, m_MdiClient.ClientRectangle, txtFormat)
                    End Using
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only file-list drags get the Link effect; any other data gets None, so no drop follows. The
    ''' base method is not called, so the form's own DragEnter event is not raised.
    ''' </summary>
    Protected Overrides Sub OnDragEnter(e As DragEventArgs)
        ' Viasoft ECM2 Bookmarks are processued as text. Doesn't matter on finished scan projects because there this code gets never executed
        ' Viren-Scanner can be used on unfocussed area because Mdiclient with paint event also catched (nothing changes).
        ' Directly after open a file with an MdiBaseForm, Viren-Scanner can be used.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Protected Overrides Sub OnDragDrop(e As DragEventArgs)
        ' The base OnDragDrop is not called, so DragDrop subscribers on the form get nothing; only
        ' MdiClientDragDrop is raised.
        RaiseEvent MdiClientDragDrop(Me, e)
    End Sub

    ''' <summary>
    ''' Remove the border of the MdiClient control. Necessary to avoid code execution, 
    ''' when the MdiClient Scrollbars should become visible.
    ''' Sources: https://stackoverflow.com/questions/10576895/remove-the-border-of-a-mdiclient-control-only
    ''' https://www.codeproject.com/Articles/9912/Rid-yourself-of-PictureBox-and-MdiClient-borders
    ''' </summary>
    Private Shared Sub RemoveAllBorders(ActualControl As Control)
        ' Reads the extended window style, clears only bit &H200 and writes the value back,
        ' leaving every other bit as it was. It needs the control's window handle, which is why it
        ' runs from OnHandleCreated.
        Dim lExStyle As Integer = NativeMethods.GetWindowLong(ActualControl.Handle, NativeMethods.WindowLongFlags.GWL_EXSTYLE)
        lExStyle = lExStyle And Not &H200
        NativeMethods.SetWindowLong(ActualControl.Handle, NativeMethods.WindowLongFlags.GWL_EXSTYLE, lExStyle)
    End Sub

#Region "GetColorScheme"
    ''' <returns>
    ''' Item1: Gradient background of MDI Client
    ''' Item2: Gradient background of MDI Client
    ''' Item3: Color of the Clienttest of the MDI Client
    ''' </returns>
    Public Function GetColorset() As Tuple(Of Drawing.Color, Drawing.Color, Drawing.SolidBrush)
        ' Standard has no Case and falls to Case Else: both gradient stops are
        ' SystemColors.Control and the caption brush uses HighlightText. Every named scheme uses
        ' the same grey caption brush (128,128,128). Each call creates a new brush that the caller
        ' must dispose.
        Select Case m_ClientColorScheme
            Case ColorScheme.Blue
                Return Tuple.Create(Drawing.Color.FromArgb(215, 228, 242),
                    Drawing.Color.FromArgb(153, 180, 209),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.DarkGrey
                Return Tuple.Create(Drawing.Color.FromArgb(235, 233, 237),
                    Drawing.Color.FromArgb(160, 160, 160),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.Gold
                Return Tuple.Create(Drawing.Color.FromArgb(255, 251, 229),
                    Drawing.Color.FromArgb(255, 241, 153),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.Green
                Return Tuple.Create(Drawing.Color.FromArgb(245, 255, 229),
                    Drawing.Color.FromArgb(216, 255, 153),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.LightGrey
                Return Tuple.Create(Drawing.Color.FromArgb(252, 252, 252),
                    Drawing.Color.FromArgb(235, 233, 237),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.Red
                Return Tuple.Create(Drawing.Color.FromArgb(255, 236, 229),
                    Drawing.Color.FromArgb(255, 198, 178),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case ColorScheme.Silver
                Return Tuple.Create(Drawing.Color.FromArgb(245, 244, 242),
                    Drawing.Color.FromArgb(212, 208, 200),
                    New Drawing.SolidBrush(Drawing.Color.FromArgb(128, 128, 128)))
            Case Else
                Return Tuple.Create(Drawing.SystemColors.Control,
                    Drawing.SystemColors.Control,
                    New Drawing.SolidBrush(Drawing.SystemColors.HighlightText))
        End Select
    End Function

#End Region

    ''' <summary>
    ''' http://stackoverflow.com/questions/9229778/c-sharp-subclassing-a-windows-form-and-the-mdiclient-control
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Class MdiClientWrapper
        Inherits NativeWindow

        Private Const WM_HSCROLL As Integer = &H114
        Private Const WM_VSCROLL As Integer = &H115

        Public Event WrapperScroll(ByVal sender As Object, ByVal e As MdiScrollEventArgs)

        ''' <summary>
        ''' Raises WrapperScroll before passing the message on, so subscribers run before the
        ''' MdiClient handles the scroll; every message, scroll or not, still reaches the base
        ''' WndProc.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case (m.Msg)
                Case WM_HSCROLL
                    RaiseEvent WrapperScroll(Me, New MdiScrollEventArgs(ScrollDirection.Horizontal))
                Case WM_VSCROLL
                    RaiseEvent WrapperScroll(Me, New MdiScrollEventArgs(ScrollDirection.Vertical))
            End Select
            MyBase.WndProc(m)
        End Sub

    End Class

End Class
