' A Details-view ListView subclass that fills rows from a list of Hashtables, shades them in
' alternating colours and sorts them when a column header is clicked. Load reads its settings from
' the control's own Tag string, builds the items, then shades them, selects one and enables
' sorting, in that order. EnableColumnSorting picks a comparer type for each column from the
' sampled cell values. After a header-click sort, the click handler reshades the rows and raises
' ColumnSorted. The selection helpers find items by their text or by their Tag.
Option Explicit On

Imports ListViewSortManager
Imports System.Collections

Public Class ReportListView
	Inherits ListView

#Region " Members "

	Public Event ColumnSorted()
	Private clrOdd As Color
	Private clrEven As Color
	Private m_ListMgr As ListViewSortManager.ListViewSortManager

#End Region

#Region " Init "

	Public Sub New()
		MyBase.New()

		OddColor = Color.White
		EvenColor = Color.LemonChiffon

		Me.FullRowSelect = True
		Me.GridLines = True
		Me.HideSelection = False
		Me.View = View.Details
	End Sub

	''' <summary>
	''' The match is trimmed and case-insensitive, so " abc" finds an item tagged "ABC". It returns
	''' the first match, or Nothing when no item matches.
	''' </summary>
	Public Function ItemTagged(ByVal tag As String) As ListViewItem
		For Each lvi As ListViewItem In Items
			If Trim(UCase(CStr(lvi.Tag))) = Trim(UCase(tag)) Then
				Return lvi
			End If
		Next
		Return Nothing
	End Function

	Private Sub ReportListView_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles MyBase.ColumnClick
		Cursor.Current = Cursors.WaitCursor
		BeginUpdate()
		SetColors()
		EndUpdate()
		RaiseEvent ColumnSorted()
		Cursor.Current = Cursors.Default
	End Sub

	Public Property OddColor() As Color
		Get
			Return clrOdd
		End Get
		Set(ByVal Value As Color)
			clrOdd = Value
		End Set
	End Property

	Public Property EvenColor() As Color
		Get
			Return clrEven
		End Get
		Set(ByVal Value As Color)
			clrEven = Value
		End Set
	End Property

#End Region

#Region " Public Methods "

	Public Sub Load(ByVal rows As ArrayList, Optional ByVal tag As String = "", Optional ByVal refresh As Boolean = False)
		Dim key As String
		Dim columns() As String
		Dim strarray As String()
		Dim bColumnOverride As Boolean
		Dim i As Integer
		Dim lvi As ListViewItem
		Dim row As Hashtable
		Dim value As String
		Dim TagColumn As String = ""

		BeginUpdate()
		bColumnOverride = False
		' The Tag holds "key=value" pairs separated by ";". For example,
		' "COLUMNS=Name,PctDone;TAG=Id" gives columns {"Name","PctDone"} and TagColumn "Id".
		For Each prop As String In Split(CStr(Me.Tag), ";")
			strarray = prop.Split(CChar("="))
			If UCase(strarray(0)) = "COLUMNS" Then
				columns = strarray(1).Split(CChar(","))
				If UBound(columns) > -1 Then bColumnOverride = True
			End If
			If strarray(0).ToUpper() = "TAG" Then
				TagColumn = strarray(1)
			End If
		Next
		' In refresh mode the existing items stay. Each new row only replaces the item that has
		' the same Tag.
		If Not refresh Then Items.Clear()
		For Each row In rows
			lvi = New ListViewItem
			If Not TagColumn = "" And row.Contains(TagColumn) Then lvi.Tag = row(TagColumn)
			If bColumnOverride Then
				' The first listed column becomes the item text and the rest become subitems. A
				' value that fails string conversion becomes an empty cell.
				lvi.Text = CStr(row(columns(0)))
				For i = 1 To UBound(columns)
					Try
						value = CStr(row(columns(i)))
					Catch
						value = ""
					End Try
					' Columns whose names start with "PCT" (any case) show numeric values as
					' percentages with two decimals, so 0.1234 shows as about 12.34%.
					If columns(i).ToUpper() Like "PCT*" AndAlso IsNumeric(value) Then
						value = FormatPercent(value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
					End If
					lvi.SubItems.Add(value)
				Next
			Else
				' Without a COLUMNS list, the cells follow the Hashtable's key enumeration order,
				' which need not match the order the keys were added.
				i = 0
				For Each key In row.Keys
					If i = 0 Then
						lvi.Text = CStr(row(key))
					Else
						lvi.SubItems.Add(row(key))
					End If
					i += 1
				Next
			End If
			' check for image index column
			If row.Contains("Image_Index") Then
				If IsNumeric(row("Image_Index")) Then
					lvi.ImageIndex = CInt(row("Image_Index"))
				End If
			End If

			If Not refresh Then
				Items.Add(lvi)
			Else
				' A refreshed row with no item carrying the same Tag is dropped.
				Dim target As ListViewItem = Me.ItemTagged(CStr(lvi.Tag))
				If Not target Is Nothing Then Items(target.Index) = lvi
			End If

		Next
		SetColors()
		If tag = "" Then
			SelectFirstItem()
		Else
			SelectTag(tag)
		End If
		EnableColumnSorting()
		EndUpdate()
	End Sub

	Public Sub EnableColumnSorting()
		Try
			' Sorting is set up only when there are items, and any failure leaves the list
			' unsorted instead of raising an error.
			If Items.Count > 0 Then
				m_ListMgr = New ListViewSortManager.ListViewSortManager(Me, Comparers)
				' The shading handler moves behind the sort manager's, so rows are shaded in
				' their sorted order.
				RemoveHandler ColumnClick, AddressOf ReportListView_ColumnClick
				AddHandler ColumnClick, AddressOf ReportListView_ColumnClick
			End If
		Catch
		End Try
	End Sub

	''' <summary>
	''' Only the first nine items are sampled, because the loop exits as soon as count reaches 10. A
	''' column whose sampled values are all dates gets date sorting, and one whose values are all
	''' numeric gets double sorting. Any text, empty cell or mix of kinds switches the column to
	''' case-insensitive text sorting for good. A value that is both a date and numeric counts as a
	''' date.
	''' </summary>
	Private Function Comparers() As Type()
		Dim count As Integer
		Dim types(Me.Columns.Count - 1) As Type
		Dim value As String
		Dim i As Integer

		count = 0
		For Each item As ListViewItem In Me.Items
			count += 1
			If count = 10 Then Exit For
			For i = 0 To Me.Columns.Count - 1
				Try
					value = item.SubItems(i).Text
				Catch
					value = ""
				End Try
				If IsDate(value) Then
					If types(i) Is Nothing Then
						types(i) = GetType(ListViewDateSort)
					ElseIf Not types(i) Is GetType(ListViewDateSort) Then
						types(i) = GetType(ListViewTextCaseInsensitiveSort)
					End If
				ElseIf IsNumeric(value) Then
					If types(i) Is Nothing Then
						types(i) = GetType(ListViewDoubleSort)
					ElseIf Not types(i) Is GetType(ListViewDoubleSort) Then
						types(i) = GetType(ListViewTextCaseInsensitiveSort)
					End If
				Else
					types(i) = GetType(ListViewTextCaseInsensitiveSort)
				End If
			Next
		Next

		Return types
	End Function

	''' <summary>
	''' Loads plain text items without tags and does not rebuild the column sorting.
	''' </summary>
	Public Sub LoadFirstColumn(ByVal values As ArrayList)
		BeginUpdate()
		Me.Items.Clear()
		Dim value As String
		For Each value In values
			Dim lvi As New ListViewItem
			lvi.Text = value
			Items.Add(lvi)
		Next
		SetColors()
		SelectFirstItem()
		EndUpdate()
	End Sub

	''' <summary>
	''' i flips between -1 and 1, so items 0, 2, 4… get OddColor and items 1, 3, 5… get EvenColor.
	''' </summary>
	Public Sub SetColors()
		Dim lvi As ListViewItem
		Dim i As Integer = 1

		For Each lvi In Items
			i *= -1
			If i = -1 Then
				lvi.BackColor = clrOdd
			Else
				lvi.BackColor = clrEven
			End If
		Next
	End Sub

	''' <summary>
	''' Returns the first selected item, or Nothing when nothing is selected.
	''' </summary>
	Public Function SelectedItem() As ListViewItem
		Try
			If Me.Items.Count = 0 Then Return Nothing
			If Me.SelectedItems.Count = 0 Then Return Nothing
			Return (Me.SelectedItems(0))
		Catch ex As Exception
		End Try
	End Function

	Public Function SelectedTag() As String
		Dim lvi As ListViewItem = SelectedItem()
		If IsNothing(lvi) Then Return ""
		Return CStr(lvi.Tag)
	End Function

	Public Sub SelectItem(ByVal Item As String)
		Try
			' Items before the first exact text match are deselected. Items after it keep whatever
			' selection they had.
			For i As Integer = 0 To Me.Items.Count - 1
				If Me.Items(i).Text = Item Then
					Me.Items(i).Selected = True
					Return
				Else
					Me.Items(i).Selected = False
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub

	Public Sub SelectTag(ByVal tag As String)
		Try
			For i As Integer = 0 To Me.Items.Count - 1
				' Unlike ItemTagged, this comparison is exact and case-sensitive.
				If Me.Items(i).Tag = tag Then
					Me.Items(i).Selected = True
					Return
				Else
					Me.Items(i).Selected = False
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub

	Public Sub EnsureSelectedItemVisible()
		Dim lvi As ListViewItem = SelectedItem()
		If IsNothing(lvi) Then Exit Sub
		lvi.EnsureVisible()
	End Sub

	Public Sub SelectItemAndEnsureVisible(ByVal Item As String)
		SelectItem(Item)
		EnsureSelectedItemVisible()
	End Sub

	Public Sub SelectFirstItem()
		Try
			If Me.Items.Count > 0 Then
				Me.UnselectAll()
				Me.Items(0).Selected = True
			End If
		Catch ex As Exception
		End Try
	End Sub

	Public Sub UnselectAll()
		For i As Integer = 0 To Me.Items.Count - 1
			Me.Items(i).Selected = False
		Next
	End Sub

	Public Function SelectedItemText() As String
		Dim lvi As ListViewItem
		lvi = SelectedItem()
		If IsNothing(lvi) Then Return ""
		Return lvi.Text
	End Function

	''' <summary>
	''' Copies the other list's width and then its column widths by position. lv needs at least as
	''' many columns as this list.
	''' </summary>
	Public Sub SizeColumnsLike(ByVal lv As ListView)

		Dim i As Integer = 0
		Me.Width = lv.Width
		For Each ch As ColumnHeader In Me.Columns
			ch.Width = lv.Columns(i).Width
			i += 1
		Next
	End Sub

#End Region

End Class
