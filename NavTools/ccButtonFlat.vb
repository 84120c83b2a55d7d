' A Button whose focus rectangle can be turned off: the ShowFocusCues override returns the
' DisplayFocusCues setting, which starts as True.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccButtonFlat
    Inherits Button

    Private m_DisplayFocusCues As Boolean = True

    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return m_DisplayFocusCues
        End Get
    End Property

    Public Property DisplayFocusCues() As Boolean
        Get
            Return m_DisplayFocusCues
        End Get
        Set
            m_DisplayFocusCues = value
        End Set
    End Property
End Class
