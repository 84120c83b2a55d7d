' Combo box listing the localized descriptions of every Waypoint.TypeOfWaypoint value, sorted
' alphabetically, with the first sorted entry preselected; Enter moves focus on, like Tab.
Imports System.Windows.Forms

<System.ComponentModel.DesignerCategory("")>
Public Class ccWptType
    Inherits ccComboBox

#Region "Konstruktor"

    Public Sub New()
        MyBase.New(StringAlignment.Near)

        Me.BeginUpdate()
        Me.Items.Clear()
        Me.Sorted = True
        For Each item As Waypoint.TypeOfWaypoint In [Enum].GetValues(GetType(Waypoint.TypeOfWaypoint))
            Me.Items.Add(item.GetLocalizedDescription)
        Next
        Me.EndUpdate()
        ' Items are strings, so the index follows the sorted descriptions, not the enum order.
        Me.SelectedIndex = 0
    End Sub

#End Region

#Region "Events"

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The base handler is not called, so KeyDown subscribers receive no events.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

#End Region
End Class
