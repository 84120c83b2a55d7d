' A Button that raises TagChanged when Tag is assigned through this type, passing the new value to
' handlers in TagEventArgs.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccButtonTagEvent
    Inherits Button
    Public Event TagChanged(sender As Object, e As TagEventArgs)

    Public Class TagEventArgs
        Inherits EventArgs

        Private m_Tag As Object

        Sub New(value As Object)
            MyBase.New()
            m_Tag = value
        End Sub

        Public ReadOnly Property Tag() As Object
            Get
                Return m_Tag
            End Get
        End Property
    End Class

    Public Overloads Property Tag() As Object
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            ' TagChanged fires before the base Tag is stored, so handlers that read the sender's
            ' Tag still see the old value.
            Dim e As New TagEventArgs(value)
            RaiseEvent TagChanged(Me, e)
            MyBase.Tag = value
        End Set
    End Property
End Class
