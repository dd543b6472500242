' Stand-in for the outside ListViewSortManager component (column-click sorting of a ListView).
' It sorts the list when a column header is clicked, by that column's sorter: ascending first,
' then descending on a second click of the same column.

''' <summary>Sorts a ListView on column clicks, one sorter type per column.</summary>
Public Class ListViewSortManager
	' One manager per list: a newer manager for the same list takes over from the older one.
	Private Shared ReadOnly Managers As New System.Runtime.CompilerServices.ConditionalWeakTable(Of ListView, ListViewSortManager)

	Private ReadOnly m_List As ListView
	Private ReadOnly m_Sorters() As Type
	Private m_Column As Integer = -1
	Private m_Order As SortOrder = SortOrder.None

	Public Sub New(ByVal list As ListView, ByVal sorters() As Type)
		m_List = list
		m_Sorters = sorters
		Dim previous As ListViewSortManager = Nothing
		If Managers.TryGetValue(list, previous) Then
			RemoveHandler list.ColumnClick, AddressOf previous.List_ColumnClick
			Managers.Remove(list)
		End If
		Managers.Add(list, Me)
		AddHandler list.ColumnClick, AddressOf List_ColumnClick
	End Sub

	Private Sub List_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)
		If e.Column = m_Column AndAlso m_Order = SortOrder.Ascending Then
			m_Order = SortOrder.Descending
		Else
			m_Order = SortOrder.Ascending
		End If
		m_Column = e.Column
		Dim sorterType As Type = Nothing
		If m_Sorters IsNot Nothing AndAlso e.Column < m_Sorters.Length Then sorterType = m_Sorters(e.Column)
		If sorterType Is Nothing Then sorterType = GetType(ListViewTextCaseInsensitiveSort)
		Dim sorter As ListViewSort = CType(Activator.CreateInstance(sorterType), ListViewSort)
		sorter.Column = e.Column
		sorter.Descending = (m_Order = SortOrder.Descending)
		m_List.ListViewItemSorter = sorter
		m_List.Sort()
	End Sub
End Class

''' <summary>Compares two ListViewItems by the text of one subitem.</summary>
Public MustInherit Class ListViewSort
	Implements IComparer

	Public Column As Integer
	Public Descending As Boolean

	Protected MustOverride Function CompareText(ByVal x As String, ByVal y As String) As Integer

	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		Dim result As Integer = CompareText(SubItemText(x), SubItemText(y))
		If Descending Then Return -result
		Return result
	End Function

	Private Function SubItemText(ByVal item As Object) As String
		Dim lvi As ListViewItem = CType(item, ListViewItem)
		If Column < lvi.SubItems.Count Then Return lvi.SubItems(Column).Text
		Return ""
	End Function
End Class

''' <summary>Case-insensitive text order.</summary>
Public Class ListViewTextCaseInsensitiveSort
	Inherits ListViewSort

	Protected Overrides Function CompareText(ByVal x As String, ByVal y As String) As Integer
		Return String.Compare(x, y, StringComparison.CurrentCultureIgnoreCase)
	End Function
End Class

''' <summary>Date order; text that is not a date sorts first.</summary>
Public Class ListViewDateSort
	Inherits ListViewSort

	Protected Overrides Function CompareText(ByVal x As String, ByVal y As String) As Integer
		Dim okX As Boolean = IsDate(x)
		Dim okY As Boolean = IsDate(y)
		If okX AndAlso okY Then Return Date.Compare(CDate(x), CDate(y))
		Return okX.CompareTo(okY)
	End Function
End Class

''' <summary>Numeric order; text that is not a number sorts first.</summary>
Public Class ListViewDoubleSort
	Inherits ListViewSort

	Protected Overrides Function CompareText(ByVal x As String, ByVal y As String) As Integer
		Dim okX As Boolean = IsNumeric(x)
		Dim okY As Boolean = IsNumeric(y)
		If okX AndAlso okY Then Return CDbl(x).CompareTo(CDbl(y))
		Return okX.CompareTo(okY)
	End Function
End Class
