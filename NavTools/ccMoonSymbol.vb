' A square moon-phase indicator control that, when painted, fills its background and then draws a
' centred glyph from AppConstants.MoonSymbols. The glyph is chosen by the value last set through
' LunarPhaseType. Setting that property stores the value and repaints the control at once. Phases
' 1 to 3 also get a light yellow disc behind the glyph.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccMoonSymbol
    Inherits Control

    Private m_LunarPhaseType As Integer

    Public Sub New()
        MyBase.New
        SetStyle(ControlStyles.ResizeRedraw, True)
        Me.Size = New Size(22, 22)
        ' -1 means no phase, so OnPaint only fills the background.
        m_LunarPhaseType = -1
    End Sub

    <Category("Darstellung")>
    <Description("Typ der Mondphase")>
    <DefaultValue(0)>
    <Browsable(True)>
    Public WriteOnly Property LunarPhaseType() As Integer
        Set(value As Integer)
            ' Only 0 to 3 are kept and anything else becomes -1, so the MoonSymbols index in
            ' OnPaint stays within 0 to 3.
            If value >= 0 AndAlso value <= 3 Then
                m_LunarPhaseType = value
            Else
                m_LunarPhaseType = -1
            End If
            Me.Refresh()
        End Set
    End Property

    Protected Overloads Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using bb As SolidBrush = New SolidBrush(Me.BackColor)
            g.FillRectangle(bb, Me.ClientRectangle)
        End Using
        If m_LunarPhaseType >= 0 Then
            Using f As New Font("Segoe UI Symbol", Me.Font.Size)
                Dim w As Integer = f.Height
                ' Square with the glyph height as its side, centred; a 22-wide control with w = 16
                ' gives left (22 - 16) / 2 = 3.
                Dim rc As RectangleF = New RectangleF((Me.Width - w) / 2.0F, (Me.Height - w) / 2.0F, w, w)
                ' Phase 0 gets no disc behind its glyph.
                If m_LunarPhaseType > 0 Then
                    Using mb As SolidBrush = New SolidBrush(Color.LightYellow)
                        Dim rs As RectangleF = rc
                        ' Negative inflation trims 3 from every side, so a 16 by 16 square becomes
                        ' a 10 by 10 disc with the same centre.
                        rs.Inflate(New SizeF(-3.0F, -3.0F))
                        g.FillEllipse(mb, rs)
                    End Using
                End If
                Using fm As New StringFormat(StringFormat.GenericTypographic)
                    fm.Alignment = StringAlignment.Center
                    fm.Trimming = StringTrimming.None
                    ' Without LineLimit, as libgdiplus draws no glyph whose line it finds too tall.
                    fm.FormatFlags = fm.FormatFlags And Not StringFormatFlags.LineLimit
                    fm.LineAlignment = StringAlignment.Center
                    Dim lc As Color
                    ' A disabled control draws its glyph in the system grey text colour.
                    If Me.Enabled Then
                        lc = Me.ForeColor
                    Else
                        lc = SystemColors.GrayText
                    End If
                    Using mb As SolidBrush = New SolidBrush(lc)
                        g.DrawString(AppConstants.MoonSymbols(m_LunarPhaseType), f, mb, rc, fm)
                    End Using
                End Using
            End Using
        End If
        g.Flush()
    End Sub

End Class
