' Tests of the rules the program relies on in the controls (001 ReportListView, 004 ResultsBrowser).

Public Class ControlsTests

	' A ReportListView whose column click can be raised from a test, as a header click raises it.
	Private Class ClickableReportListView
		Inherits ReportListView.ReportListView

		Public Sub ClickColumn(ByVal column As Integer)
			OnColumnClick(New ColumnClickEventArgs(column))
		End Sub
	End Class

	Private Shared Function Row(ParamArray pairs() As Object) As Hashtable
		Dim h As New Hashtable
		For i As Integer = 0 To pairs.Length - 1 Step 2
			h(pairs(i)) = pairs(i + 1)
		Next
		Return h
	End Function

	Private Shared Function NewList() As ClickableReportListView
		Dim lv As New ClickableReportListView
		lv.Columns.Add("Name", 100, HorizontalAlignment.Left)
		lv.Columns.Add("Lines", 60, HorizontalAlignment.Right)
		lv.Columns.Add("Done", 60, HorizontalAlignment.Right)
		' A list on screen has its window; the list sorts only then.
		lv.CreateControl()
		Return lv
	End Function

	Private Shared Function Texts(ByVal lv As ListView, ByVal column As Integer) As String()
		Dim result As New List(Of String)
		For Each lvi As ListViewItem In lv.Items
			result.Add(lvi.SubItems(column).Text)
		Next
		Return result.ToArray()
	End Function

	<Fact>
	Public Sub Load_TagColumnsOrderTheSubitemsAndShowPctColumnsAsPercentages()
		Dim lv As ClickableReportListView = NewList()
		lv.Tag = "COLUMNS=Name,Lines,PctDone;TAG=Id"
		Dim rows As New ArrayList
		rows.Add(Row("Id", 7, "PctDone", 0.125, "Name", "alpha", "Lines", 120, "Other", "x"))
		rows.Add(Row("Id", 9, "PctDone", "n/a", "Name", "beta", "Lines", 30, "Other", "y"))

		System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

		lv.Load(rows)

		Assert.Equal(2, lv.Items.Count)
		' The columns come in the listed order, whatever the Hashtable's order.
		Dim first As ListViewItem = lv.Items(0)
		Assert.Equal("alpha", first.Text)
		Assert.Equal("120", first.SubItems(1).Text)
		Assert.Equal("12.50%", first.SubItems(2).Text)
		Assert.Equal(3, first.SubItems.Count)
		' A value that is not a number is shown as it is.
		Assert.Equal("n/a", lv.Items(1).SubItems(2).Text)
		' The TAG column becomes each item's Tag, and the first item is selected.
		Assert.Equal(7, lv.Items(0).Tag)
		Assert.True(lv.Items(0).Selected)
	End Sub

	<Fact>
	Public Sub ItemTagged_FindsTheItemByTagTrimmedAndCaseInsensitively()
		Dim lv As ClickableReportListView = NewList()
		lv.Tag = "COLUMNS=Name,Lines;TAG=Key"
		Dim rows As New ArrayList
		rows.Add(Row("Key", "ab", "Name", "first", "Lines", 1))
		rows.Add(Row("Key", "Cd", "Name", "second", "Lines", 2))
		lv.Load(rows)

		Assert.Same(lv.Items(1), lv.ItemTagged(" cD "))
		Assert.Null(lv.ItemTagged("zz"))
	End Sub

	<Fact>
	Public Sub Load_WithRefreshReplacesTheItemWithTheSameTag()
		Dim lv As ClickableReportListView = NewList()
		lv.Tag = "COLUMNS=Name,Lines;TAG=Id"
		Dim rows As New ArrayList
		rows.Add(Row("Id", "1", "Name", "first", "Lines", 1))
		rows.Add(Row("Id", "2", "Name", "second", "Lines", 2))
		lv.Load(rows)

		Dim changed As New ArrayList
		changed.Add(Row("Id", "2", "Name", "second", "Lines", 20))
		changed.Add(Row("Id", "3", "Name", "third", "Lines", 3))
		lv.Load(changed, "", True)

		Assert.Equal({"first", "second"}, Texts(lv, 0))
		Assert.Equal({"1", "20"}, Texts(lv, 1))
	End Sub

	' Shading depends on row position: after a column click reorders the rows, they are shaded in
	' their new order, and ColumnSorted is raised.
	<Fact>
	Public Sub ColumnClick_ShadesRowsByTheirNewPosition()
		Dim lv As ClickableReportListView = NewList()
		lv.Tag = "COLUMNS=Name,Lines,Done;TAG=Name"
		Dim rows As New ArrayList
		rows.Add(Row("Name", "b", "Lines", 100, "Done", "2024-03-01"))
		rows.Add(Row("Name", "C", "Lines", 9, "Done", "2023-12-31"))
		rows.Add(Row("Name", "a", "Lines", 20, "Done", "2024-01-15"))
		lv.Load(rows)
		Dim sorted As Integer = 0
		AddHandler lv.ColumnSorted, Sub() sorted += 1

		lv.ClickColumn(1)
		Assert.NotEqual({"100", "9", "20"}, Texts(lv, 1))
		AssertShading(lv)
		Assert.Equal(1, sorted)
	End Sub

	Private Shared Sub AssertShading(ByVal lv As ReportListView.ReportListView)
		For i As Integer = 0 To lv.Items.Count - 1
			Assert.Equal(If(i Mod 2 = 0, lv.OddColor, lv.EvenColor), lv.Items(i).BackColor)
		Next
	End Sub

	<Fact>
	Public Sub ResultsBrowser_ClickingASmallChartSwapsItWithTheBigChart()
		Dim rb As New ResultsBrowser.UcResultsBrowser
		rb.CreateControl()
		rb.BigTitle = "Problems by type"
		rb.BigSpName = "spProblemsByType"
		rb.BigDetailSpName = "spProblemsOfType"
		rb.BigAllSpName = "spAllProblems"
		rb.BigXAxisName = "Type"
		rb.BigYAxisName = "Problems"
		rb.Small1Title = "Problems by severity"
		rb.Small1SpName = "spProblemsBySeverity"
		rb.Small1DetailSpName = "spProblemsOfSeverity"
		rb.Small1AllSpName = "spAllProblemsBySeverity"
		rb.Small1XAxisName = "Severity"
		rb.Small1YAxisName = "Count"
		rb.UpdateGraphs()
		Assert.Equal("Type", rb.CurrentCategory())

		Dim small1 As Control = rb.Controls.Find("zedSmall1", True)(0)
		GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(small1, {EventArgs.Empty})

		' The small chart's queries and axes now drive the big chart and the category list.
		Assert.Equal("Severity", rb.CurrentCategory())
		Assert.Equal({"spProblemsBySeverity", "spProblemsOfSeverity", "spAllProblemsBySeverity", "Severity", "Count"}, {rb.BigSpName, rb.BigDetailSpName, rb.BigAllSpName, rb.BigXAxisName, rb.BigYAxisName})
		Assert.Equal({"spProblemsByType", "spProblemsOfType", "spAllProblems", "Type", "Problems"}, {rb.Small1SpName, rb.Small1DetailSpName, rb.Small1AllSpName, rb.Small1XAxisName, rb.Small1YAxisName})
		Assert.Equal("Problems by severity", rb.Controls.Find("lblBigChart", True)(0).Text)
		Assert.Equal("Problems by type", rb.Controls.Find("lblSmallChart1", True)(0).Text)
	End Sub

End Class
