' Keeps a list of StarEvent items that can be re-ordered by one display column at a time, as a
' table header toggle would. Each column has its own remembered SortOrder. ListSort sorts on the
' first request for a column and reverses on later requests for the same column. It also clears
' the other columns' state, so at most one column is marked sorted at any time.
Imports System.ComponentModel.DataAnnotations

Public Class StarEventList
	Inherits List(Of StarEvent)
	''' <summary>
	''' One remembered order per SortBy column. None means the next ListSort on that column does a
	''' full sort instead of a reverse.
	''' </summary>
	Private m_SortOrderName As SortOrder = SortOrder.None
	Private m_SortOrderRise As SortOrder = SortOrder.None
	Private m_SortOrderTransit As SortOrder = SortOrder.None
	Private m_SortOrderDown As SortOrder = SortOrder.None
	Private m_SortOrderMag As SortOrder = SortOrder.None
	''' <summary>
	''' The Display attributes look up each member's description text in the project resources under
	''' the given key.
	''' </summary>
	Enum SortBy
		<Display(ResourceType:=GetType(My.Resources.Resources), Description:="CelBody")>
		CelBody
		<Display(ResourceType:=GetType(My.Resources.Resources), Description:="Rise")>
		Rise
		<Display(ResourceType:=GetType(My.Resources.Resources), Description:="Transit")>
		Transit
		<Display(ResourceType:=GetType(My.Resources.Resources), Description:="Down")>
		Down
		<Display(ResourceType:=GetType(My.Resources.Resources), Description:="Mag")>
		Mag
	End Enum
	Public Sub New()
	End Sub
	''' <summary>
	''' Fills the new list with the given items through the List(Of T) constructor.
	''' </summary>
	Public Sub New(StarEventsList As List(Of StarEvent))
		MyBase.New(StarEventsList)
	End Sub
	''' <summary>
	''' Returns the order now in effect for the chosen column. Example: three CelBody calls give
	''' Ascending, Descending, Ascending. A Rise call in between sets the name state back to None,
	''' so the next CelBody call sorts again. Reverse only gives the right order while the list
	''' still holds the order the previous call left, so call ResetAllSortOrders after changing the
	''' items.
	''' </summary>
	Public Function ListSort(ListSortBy As SortBy, TrueEvent As Boolean) As SortOrder
		Select Case ListSortBy
			Case SortBy.CelBody
				Select Case m_SortOrderName
					Case SortOrder.None
						' Compares the formatted strings that ToStringName produces for the
						' TrueEvent flag, so the order follows the text and not any underlying
						' number.
						Me.Sort(Function(Item1, Item2) String.Compare(Item1.ToStringName(TrueEvent), Item2.ToStringName(TrueEvent)))
						m_SortOrderName = SortOrder.Ascending
					Case SortOrder.Ascending
						Me.Reverse()
						m_SortOrderName = SortOrder.Descending
					Case SortOrder.Descending
						Me.Reverse()
						m_SortOrderName = SortOrder.Ascending
				End Select
				m_SortOrderRise = SortOrder.None
				m_SortOrderTransit = SortOrder.None
				m_SortOrderDown = SortOrder.None
				m_SortOrderMag = SortOrder.None
				Return m_SortOrderName

			Case SortBy.Rise
				Select Case m_SortOrderRise
					Case SortOrder.None
						Me.Sort(Function(Item1, Item2) String.Compare(Item1.ToStringRise(TrueEvent), Item2.ToStringRise(TrueEvent)))
						m_SortOrderRise = SortOrder.Ascending
					Case SortOrder.Ascending
						Me.Reverse()
						m_SortOrderRise = SortOrder.Descending
					Case SortOrder.Descending
						Me.Reverse()
						m_SortOrderRise = SortOrder.Ascending
				End Select
				m_SortOrderName = SortOrder.None
				m_SortOrderTransit = SortOrder.None
				m_SortOrderDown = SortOrder.None
				m_SortOrderMag = SortOrder.None
				Return m_SortOrderRise

			Case SortBy.Transit
				Select Case m_SortOrderTransit
					Case SortOrder.None
						' Transit and Mag formatting take no TrueEvent argument, so the flag does
						' not affect these two columns.
						Me.Sort(Function(Item1, Item2) String.Compare(Item1.ToStringTransit(), Item2.ToStringTransit()))
						m_SortOrderTransit = SortOrder.Ascending
					Case SortOrder.Ascending
						Me.Reverse()
						m_SortOrderTransit = SortOrder.Descending
					Case SortOrder.Descending
						Me.Reverse()
						m_SortOrderTransit = SortOrder.Ascending
				End Select
				m_SortOrderName = SortOrder.None
				m_SortOrderRise = SortOrder.None
				m_SortOrderDown = SortOrder.None
				m_SortOrderMag = SortOrder.None
				Return m_SortOrderTransit

			Case SortBy.Down
				Select Case m_SortOrderDown
					Case SortOrder.None
						Me.Sort(Function(Item1, Item2) String.Compare(Item1.ToStringDown(TrueEvent), Item2.ToStringDown(TrueEvent)))
						m_SortOrderDown = SortOrder.Ascending
					Case SortOrder.Ascending
						Me.Reverse()
						m_SortOrderDown = SortOrder.Descending
					Case SortOrder.Descending
						Me.Reverse()
						m_SortOrderDown = SortOrder.Ascending
				End Select
				m_SortOrderName = SortOrder.None
				m_SortOrderRise = SortOrder.None
				m_SortOrderTransit = SortOrder.None
				m_SortOrderMag = SortOrder.None
				Return m_SortOrderDown

			Case SortBy.Mag
				Select Case m_SortOrderMag
					Case SortOrder.None
						Me.Sort(Function(Item1, Item2) String.Compare(Item1.ToStringMag(), Item2.ToStringMag()))
						m_SortOrderMag = SortOrder.Ascending
					Case SortOrder.Ascending
						Me.Reverse()
						m_SortOrderMag = SortOrder.Descending
					Case SortOrder.Descending
						Me.Reverse()
						m_SortOrderMag = SortOrder.Ascending
				End Select
				m_SortOrderName = SortOrder.None
				m_SortOrderRise = SortOrder.None
				m_SortOrderTransit = SortOrder.None
				m_SortOrderDown = SortOrder.None
				Return m_SortOrderMag
			' An undefined SortBy value leaves the list and every stored order untouched.
			Case Else
				Return SortOrder.None

		End Select
	End Function
	''' <summary>
	''' After this call, the next ListSort for any column starts with a fresh ascending sort.
	''' </summary>
	Public Sub ResetAllSortOrders()
		m_SortOrderName = SortOrder.None
		m_SortOrderRise = SortOrder.None
		m_SortOrderTransit = SortOrder.None
		m_SortOrderDown = SortOrder.None
		m_SortOrderMag = SortOrder.None
	End Sub
End Class
