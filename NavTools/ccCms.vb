' Defines copy and paste context menus for the app's entry boxes. The index correction, position
' and variation menus offer Copy and Paste items, and the pointer menu offers only Copy. Each
' constructor adds the chosen items, fixes the menu width, sizes the items to it and loads their
' text from a resource manager keyed on the menu's own type. Clicking an item raises the menu's
' CopyClick or PasteClick event, leaving the copying to the owner's handlers. Each time a
' paste-capable menu opens, it enables Paste only when AppClipboard holds a value of its kind.
Imports System.ComponentModel
Imports System.Resources

''' <summary>
''' An empty designer category keeps Visual Studio from opening this class in the designer view.
''' </summary>
<DesignerCategory("")>
Public Class cmsIndexCorr
    Inherits ContextMenuStrip

    'Attributes
    Private ReadOnly m_TSMICopy As New ToolStripMenuItem With {.Name = "C"}
    ''' <summary>
    ''' The names C and P let the items be looked up by key in Items.
    ''' </summary>
    Private ReadOnly m_TSMIPaste As New ToolStripMenuItem With {.Name = "P"}

    'Events
    Public Event CopyClick(sender As Object, e As EventArgs)
    Public Event PasteClick(sender As Object, e As EventArgs)

    'Private Subs
    Public Sub New(Optional Copy As Boolean = True, Optional Paste As Boolean = True)
        If Copy = False And Paste = False Then Exit Sub 'The menu is being modified
        ' With only one flag True, only that item is added, but the other item field still exists
        ' and is still touched by OnVisibleChanged or Enabled without being shown.
        If Copy And Paste Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy, m_TSMIPaste})
        ElseIf Copy Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy})
        Else
            Items.AddRange(New ToolStripItem() {m_TSMIPaste})
        End If
        RenderMode = ToolStripRenderMode.Professional
        AutoSize = False
        ' Width must be set before the items are configured below, since each item takes Width -
        ' 1, here 99 pixels. AutoSize is off on both menu and items so these widths hold.
        Width = 100

        ' Text is looked up under the keys Copy and Paste in the resources named after this class,
        ' so each menu type carries its own localized strings.
        Dim resources As New ResourceManager(GetType(cmsIndexCorr))

        If Copy = True Then
            With m_TSMICopy
                .AutoSize = False
                .Image = My.Resources.Copy
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Copy")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf CopyClicked
            End With
        End If
        If Paste = True Then
            With m_TSMIPaste
                .AutoSize = False
                .Image = My.Resources.Paste
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Paste")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf PasteClicked
            End With
        End If
    End Sub
    ''' <summary>
    ''' Runs on both show and hide, but Paste is refreshed only on show, so it reflects the
    ''' clipboard at the moment the menu opens rather than when it was built.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then m_TSMIPaste.Enabled = AppClipboard.IsIndexCorrInClipboard
    End Sub
    ''' <summary>
    ''' Forwards the click with the menu item, not the menu, as sender.
    ''' </summary>
    Private Sub CopyClicked(sender As Object, e As EventArgs)
        RaiseEvent CopyClick(sender, e)
    End Sub
    Private Sub PasteClicked(sender As Object, e As EventArgs)
        RaiseEvent PasteClick(sender, e)
    End Sub

    'Public Subs
    Public Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            ' Overloads hides the base property, so this setter, which also switches both items,
            ' runs only when called through a cmsIndexCorr reference.
            m_TSMICopy.Enabled = value
            m_TSMIPaste.Enabled = value
            MyBase.Enabled = value
        End Set
    End Property

End Class

<DesignerCategory("")>
Public Class cmsPointer
    Inherits ContextMenuStrip

    'Attributes
    Private m_TSMICopy As New ToolStripMenuItem

    'Events
    Public Event CopyClick(sender As Object, e As EventArgs)

    'Private Subs
    Public Sub New()
        ' The single Copy item has no Paste partner, so this menu needs no clipboard check when it
        ' opens.
        Items.AddRange(New ToolStripItem() {m_TSMICopy})
        RenderMode = ToolStripRenderMode.Professional
        AutoSize = False
        ' At 185 pixels this is the widest of the four menus; its item again takes Width - 1.
        Width = 185

        Dim resources As New ResourceManager(GetType(cmsPointer))

        With m_TSMICopy
            .AutoSize = False
            .Image = My.Resources.Copy
            .ImageTransparentColor = Color.Fuchsia
            .Text = resources.GetString("Copy")
            .TextAlign = ContentAlignment.MiddleLeft
            .Width = Width - 1
            AddHandler .Click, AddressOf CopyClicked
        End With
    End Sub
    Private Sub CopyClicked(sender As Object, e As EventArgs)
        RaiseEvent CopyClick(sender, e)
    End Sub

End Class

<DesignerCategory("")>
Public Class cmsPosition
    Inherits ContextMenuStrip

    'Attributes
    Private m_TSMICopy As New ToolStripMenuItem With {.Name = "C"}
    Private ReadOnly m_TSMIPaste As New ToolStripMenuItem With {.Name = "P"}


    'Events
    Public Event CopyClick(sender As Object, e As EventArgs)
    Public Event PasteClick(sender As Object, e As EventArgs)

    'Private Subs
    Public Sub New(Optional Copy As Boolean = True, Optional Paste As Boolean = True)
        If Copy = False And Paste = False Then Exit Sub 'The menu is being modified
        If Copy And Paste Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy, m_TSMIPaste})
        ElseIf Copy Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy})
        Else
            Items.AddRange(New ToolStripItem() {m_TSMIPaste})
        End If
        RenderMode = ToolStripRenderMode.Professional
        AutoSize = False
        ' Width 145 gives items of 144 pixels; as above, it is set before the item blocks read it.
        Width = 145

        Dim resources As New ResourceManager(GetType(cmsPosition))

        If Copy = True Then
            With m_TSMICopy
                .AutoSize = False
                .Image = My.Resources.Copy
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Copy")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf CopyClicked
            End With
        End If
        If Paste = True Then
            With m_TSMIPaste
                .AutoSize = False
                .Image = My.Resources.Paste
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Paste")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf PasteClicked
            End With
        End If
    End Sub
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Paste is enabled only while a position is stored, which matches the precondition of the
        ' AppClipboard.Position getter.
        If Visible Then m_TSMIPaste.Enabled = AppClipboard.IsPositionInClipboard
    End Sub
    Private Sub CopyClicked(sender As Object, e As EventArgs)
        RaiseEvent CopyClick(sender, e)
    End Sub
    Private Sub PasteClicked(sender As Object, e As EventArgs)
        RaiseEvent PasteClick(sender, e)
    End Sub

End Class

<DesignerCategory("")>
Public Class cmsVariation
    Inherits ContextMenuStrip

    'Attributes
    Private m_TSMICopy As New ToolStripMenuItem With {.Name = "C"}
    Private ReadOnly m_TSMIPaste As New ToolStripMenuItem With {.Name = "P"}

    'Events
    Public Event CopyClick(sender As Object, e As EventArgs)
    Public Event PasteClick(sender As Object, e As EventArgs)

    'Private Subs
    Public Sub New(Optional Copy As Boolean = True, Optional Paste As Boolean = True)
        If Copy = False And Paste = False Then Exit Sub 'The menu is being modified
        If Copy And Paste Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy, m_TSMIPaste})
        ElseIf Copy Then
            Items.AddRange(New ToolStripItem() {m_TSMICopy})
        Else
            Items.AddRange(New ToolStripItem() {m_TSMIPaste})
        End If
        RenderMode = ToolStripRenderMode.Professional
        AutoSize = False
        ' Width 120, so the items are 119 pixels wide.
        Width = 120

        Dim resources As New ResourceManager(GetType(cmsVariation))

        If Copy = True Then
            With m_TSMICopy
                .AutoSize = False
                .Image = My.Resources.Copy
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Copy")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf CopyClicked
            End With
        End If
        If Paste = True Then
            With m_TSMIPaste
                .AutoSize = False
                .Image = My.Resources.Paste
                .ImageTransparentColor = Color.Fuchsia
                .Text = resources.GetString("Paste")
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = Width - 1
                AddHandler .Click, AddressOf PasteClicked
            End With
        End If
    End Sub
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' The Variation getter would return Nothing on an empty slot, but Paste is offered here
        ' only while a variation is stored.
        If Visible Then m_TSMIPaste.Enabled = AppClipboard.IsVariationInClipboard
    End Sub
    ''' <summary>
    ''' Same forwarding as in the other menus: the sender is the clicked item.
    ''' </summary>
    Private Sub CopyClicked(sender As Object, e As EventArgs)
        RaiseEvent CopyClick(sender, e)
    End Sub
    Private Sub PasteClicked(sender As Object, e As EventArgs)
        RaiseEvent PasteClick(sender, e)
    End Sub

End Class
