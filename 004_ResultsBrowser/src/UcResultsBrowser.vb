' A user control that runs stored procedures over an OLE DB connection and shows their results as
' one large and two small bar charts, a category list and a detail list. The caller sets Con, adds
' parameter pairs with AddParameter, sets procedure names and titles, then calls UpdateGraphs,
' which lays out the panels, draws each chart whose title is not blank and reloads the categories
' from the big chart's procedure. Selecting a category runs the detail procedure and fills the
' detail list, then raises events for the host. Clicking a small chart exchanges its settings with
' the big chart's and redraws. Every query sends the same index-aligned ParameterNames and
' ParameterValues lists.
Imports System.ComponentModel
Imports JetOleDb
Partial Public Class UcResultsBrowser

    ''' <summary>
    ''' InitializeComponent must run before any property setter is used, because several setters
    ''' write directly to designer controls such as lvDetails and lblBigChart.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Public Enums "

    ''' <summary>
    ''' List hides the charts and the category list and shows only the detail list. Graphs shows the
    ''' charts above the category and detail lists.
    ''' </summary>
    Public Enum View
        List
        Graphs
    End Enum

#End Region

#Region " Private variables "

    ''' <summary>
    ''' The control never opens this connection, so it must already be open when a query runs.
    ''' ExecuteReader fails on a closed connection, and the Try blocks below catch that failure.
    ''' </summary>
    Private m_Con As OleDbConnection
    ''' <summary>
    ''' Item i here pairs with item i in m_ParameterValues. AddParameter keeps the two lists the
    ''' same length.
    ''' </summary>
    Private m_ParameterNames As ArrayList           'contains a list of the sp parameter names to query
    Private m_ParameterValues As ArrayList          'contains a list of the sp parameter values

    ''' <summary>
    ''' Big chart settings. The SpName procedure feeds both the chart and the category list, the
    ''' DetailSpName procedure fills details for one category, and the AllSpName procedure fills
    ''' details for the "All" row.
    ''' </summary>
    Private m_BigXAxisName As String
    Private m_BigYAxisName As String
    Private m_BigTitle As String
    Private m_BigSpName As String
    Private m_BigDetailSpName As String
    Private m_BigAllSpName As String

    ''' <summary>
    ''' The first small chart's settings, exchanged with the big chart's settings when that chart is
    ''' clicked.
    ''' </summary>
    Private m_Small1XAxisName As String
    Private m_Small1YAxisName As String
    Private m_Small1Title As String
    Private m_Small1SpName As String
    Private m_Small1DetailSpName As String
    Private m_Small1AllSpName As String

    ''' <summary>
    ''' The second small chart's settings, exchanged with the big chart's settings when that chart
    ''' is clicked.
    ''' </summary>
    Private m_Small2XAxisName As String
    Private m_Small2YAxisName As String
    Private m_Small2Title As String
    Private m_Small2SpName As String
    Private m_Small2DetailSpName As String
    Private m_Small2AllSpName As String

    ''' <summary>
    ''' Back color of a small chart's panel while the mouse is over that chart.
    ''' </summary>
    Private m_PanelHighlightColor As Color = Color.Lavender

    Private m_ImageList As ImageList

    ''' <summary>
    ''' Image index of the "All" row that LoadCategories puts at the top of the category list.
    ''' </summary>
    Private m_AllImageIndex As Integer
    Private m_DetailContextMenu As ContextMenu

    Private m_ResultsView As View = View.Graphs
    ''' <summary>
    ''' An externally supplied label. ConfigureForView moves it above the detail list in List view
    ''' and hides it in Graphs view.
    ''' </summary>
    Private m_ListViewTitleLabel As Label
    Private m_ShowCategories As Boolean = True

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Only ConfigureForView reads this value, so a change takes effect at the next UpdateGraphs.
    ''' Like most setters here, Invalidate only repaints and does not re-query or redraw the charts.
    ''' </summary>
    Public Property ShowCategories() As Boolean
        Get
            Return m_ShowCategories
        End Get
        Set(ByVal Value As Boolean)
            m_ShowCategories = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property ListViewTitleLabel() As Label
        Get
            Return m_ListViewTitleLabel
        End Get
        Set(ByVal Value As Label)
            ' Hides the label being replaced, so it does not stay on screen after another label
            ' takes its place.
            If Not m_ListViewTitleLabel Is Nothing Then m_ListViewTitleLabel.Visible = False
            m_ListViewTitleLabel = Value
        End Set
    End Property

    Public Property ResultsView() As View
        Get
            Return m_ResultsView
        End Get
        Set(ByVal Value As View)
            m_ResultsView = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property DetailContextMenu() As ContextMenu
        Get
            Return m_DetailContextMenu
        End Get
        Set(ByVal Value As ContextMenu)
            m_DetailContextMenu = Value
            ' The menu is attached straight to the detail list, so it applies to detail rows only.
            lvDetails.ContextMenu = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property AllImageIndex() As Integer
        Get
            Return m_AllImageIndex
        End Get
        Set(ByVal Value As Integer)
            m_AllImageIndex = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BigAllSpName() As String
        Get
            Return m_BigAllSpName
        End Get
        Set(ByVal Value As String)
            m_BigAllSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1AllSpName() As String
        Get
            Return m_Small1AllSpName
        End Get
        Set(ByVal Value As String)
            m_Small1AllSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2AllSpName() As String
        Get
            Return m_Small2AllSpName
        End Get
        Set(ByVal Value As String)
            m_Small2AllSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1DetailSpName() As String
        Get
            Return m_Small1DetailSpName
        End Get
        Set(ByVal Value As String)
            m_Small1DetailSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2DetailSpName() As String
        Get
            Return m_Small2DetailSpName
        End Get
        Set(ByVal Value As String)
            m_Small2DetailSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property ImageList() As ImageList
        Get
            Return m_ImageList
        End Get
        Set(ByVal Value As ImageList)
            m_ImageList = Value
            ' Both list views share the image list. AdjustColumnWidth adds its image width to
            ' column 0 whenever it is set.
            lvDetails.SmallImageList = Value
            lvCategory.SmallImageList = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BigDetailSpName() As String
        Get
            Return m_BigDetailSpName
        End Get
        Set(ByVal Value As String)
            m_BigDetailSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property PanelHighlightColor() As Color
        Get
            Return m_PanelHighlightColor
        End Get
        Set(ByVal Value As Color)
            m_PanelHighlightColor = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Con() As OleDbConnection
        Get
            Return m_Con
        End Get
        Set(ByVal Value As OleDbConnection)
            ' Unlike the other setters, this one does not invalidate. A new connection is used at
            ' the next query.
            m_Con = Value
        End Set
    End Property

    Public Property ParameterNames() As ArrayList
        Get
            ' Created on first access, so AddParameter and the query loops never meet a Nothing
            ' list.
            If m_ParameterNames Is Nothing Then m_ParameterNames = New ArrayList
            Return m_ParameterNames
        End Get
        Set(ByVal Value As ArrayList)
            m_ParameterNames = Value
        End Set
    End Property

    Public Property ParameterValues() As ArrayList
        Get
            If m_ParameterValues Is Nothing Then m_ParameterValues = New ArrayList
            Return m_ParameterValues
        End Get
        Set(ByVal Value As ArrayList)
            m_ParameterValues = Value
        End Set
    End Property

    Public Property BigXAxisName() As String
        Get
            Return m_BigXAxisName
        End Get
        Set(ByVal Value As String)
            m_BigXAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BigYAxisName() As String
        Get
            Return m_BigYAxisName
        End Get
        Set(ByVal Value As String)
            m_BigYAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BigTitle() As String
        Get
            Return m_BigTitle
        End Get
        Set(ByVal Value As String)
            m_BigTitle = Value
            ' The title also controls drawing: UpdateGraphs draws the big chart only when this
            ' text is not blank.
            lblBigChart.Text = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property BigSpName() As String
        Get
            Return m_BigSpName
        End Get
        Set(ByVal Value As String)
            m_BigSpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1XAxisName() As String
        Get
            Return m_Small1XAxisName
        End Get
        Set(ByVal Value As String)
            m_Small1XAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1YAxisName() As String
        Get
            Return m_Small1YAxisName
        End Get
        Set(ByVal Value As String)
            m_Small1YAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1Title() As String
        Get
            Return m_Small1Title
        End Get
        Set(ByVal Value As String)
            m_Small1Title = Value
            ' A blank title makes ConfigureForView hide this chart's panel and makes UpdateGraphs
            ' skip drawing it.
            lblSmallChart1.Text = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small1SpName() As String
        Get
            Return m_Small1SpName
        End Get
        Set(ByVal Value As String)
            m_Small1SpName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2XAxisName() As String
        Get
            Return m_Small2XAxisName
        End Get
        Set(ByVal Value As String)
            m_Small2XAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2YAxisName() As String
        Get
            Return m_Small2YAxisName
        End Get
        Set(ByVal Value As String)
            m_Small2YAxisName = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2Title() As String
        Get
            Return m_Small2Title
        End Get
        Set(ByVal Value As String)
            m_Small2Title = Value
            ' A blank title makes ConfigureForView hide this chart's panel and makes UpdateGraphs
            ' skip drawing it.
            lblSmallChart2.Text = Value
            Me.Invalidate()
        End Set
    End Property

    Public Property Small2SpName() As String
        Get
            Return m_Small2SpName
        End Get
        Set(ByVal Value As String)
            m_Small2SpName = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Appends one name/value pair and never clears. Repeated calls accumulate, and a duplicate
    ''' name is sent as a separate parameter. To change the parameter set, replace the lists through
    ''' their setters.
    ''' </summary>
    Public Sub AddParameter(ByVal name As String, ByVal value As Object)
        ParameterNames.Add(name)
        ParameterValues.Add(value)
    End Sub

#End Region

#Region " DrawGraph "

    Public Sub DrawBigGraph()
        DrawGraph(zedBig, m_BigTitle, m_BigSpName, m_BigXAxisName, m_BigYAxisName)
    End Sub

    Public Sub DrawSmall1Graph()
        DrawGraph(zedSmall1, m_Small1Title, m_Small1SpName, m_Small1XAxisName, m_Small1YAxisName)
    End Sub

    Public Sub DrawSmall2Graph()
        DrawGraph(zedSmall2, m_Small2Title, m_Small2SpName, m_Small2XAxisName, m_Small2YAxisName)
    End Sub

    ''' <summary>
    ''' Runs spName with the shared parameters, then reads field 2 of each row as a category label
    ''' and field 3 as an integer count. The result becomes a red bar chart. Any failure is
    ''' swallowed and the pane keeps its previous curves.
    ''' </summary>
    Public Sub DrawGraph(ByVal zed As ZedGraph.ZedGraphControl, _
                            ByVal title As String, _
                            ByVal spName As String, _
                            ByVal xAxisTitle As String, _
                            ByVal yAxisTitle As String)

        If zed Is Nothing Then Exit Sub
        If zed.GraphPane Is Nothing Then Exit Sub
        ' In VB a Nothing string compares equal to "", so an unset procedure name also exits here.
        If spName = "" Then Exit Sub

        Try

            If Con Is Nothing Then Exit Sub

            Dim cmd As New OleDbCommand(spName, Con)
            cmd.CommandType = CommandType.StoredProcedure

            Dim index As Integer
            Dim parameter As OleDbParameter
            ' OLE DB passes stored procedure parameters by position, so the list order must match
            ' the procedure's parameter order.
            For index = 0 To ParameterNames.Count - 1
                parameter = New OleDbParameter(CStr(ParameterNames(index)), ParameterValues(index))
                cmd.Parameters.Add(parameter)
            Next

            Dim dr As OleDbDataReader
            dr = cmd.ExecuteReader()
            Dim listCategories As New ArrayList
            Dim listSeverityCounts As New ArrayList

            ' Field 3 must be an integer type. If GetInt32 fails, the draw is abandoned through
            ' the Catch block.
            Do While dr.Read = True
                listCategories.Add(dr.GetValue(2).ToString)
                listSeverityCounts.Add(dr.GetInt32(3))
            Loop

            dr.Close()

            ' Each upper bound is Count - 1. Three rows give arrays of length 3, and no rows give
            ' Dim x(-1), an empty array, which draws a chart with no bars.
            Dim severity(listSeverityCounts.Count - 1) As Double
            Dim categories(listCategories.Count - 1) As String
            For index = 0 To listSeverityCounts.Count - 1
                severity(index) = listSeverityCounts.Item(index)
                categories(index) = listCategories.Item(index)
            Next

            Dim pane As ZedGraph.GraphPane = zed.GraphPane
            ' The old curves are cleared so that redrawing replaces the bars instead of stacking a
            ' new bar series.
            pane.CurveList.Clear()
            ' With AxisType.Text and Nothing for the x values, bars sit at ordinal positions named
            ' by TextLabels. For example, categories {"A","B"} with counts {4,7} draw bar 1
            ' labelled A with height 4 and bar 2 labelled B with height 7.
            pane.XAxis.Scale.TextLabels = categories
            pane.AddBar("", Nothing, severity, Color.Red)
            pane.XAxis.Scale.FontSpec.Size = 16
            pane.YAxis.Scale.FontSpec.Size = 16
            pane.Title.Text = ""
            pane.XAxis.Title.Text = xAxisTitle
            pane.YAxis.Title.Text = yAxisTitle
            pane.XAxis.Type = ZedGraph.AxisType.Text
            ' The chart area gets a gradient from white to pale yellow at a 90-degree angle. The
            ' pane background outside the chart is a flat near-white.
            pane.Chart.Fill = New ZedGraph.Fill(System.Drawing.Color.White, System.Drawing.Color.FromArgb(255, 255, 166), 90.0F)
            pane.Fill = New ZedGraph.Fill(System.Drawing.Color.FromArgb(250, 250, 255))
            pane = Nothing

            ' AxisChange recomputes the axis ranges for the new data and must come before Refresh,
            ' or the old scale would clip or misplace the bars.
            zed.AxisChange()
            zed.Refresh()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The main refresh entry point. Layout comes first so panel visibility matches the titles
    ''' before drawing. LoadCategories always runs, using the big chart's procedure even when the
    ''' big title is blank.
    ''' </summary>
    Public Sub UpdateGraphs()
        ConfigureForView()
        If Not BigTitle Is Nothing AndAlso BigTitle.Trim <> "" Then DrawBigGraph()
        If Not Small1Title Is Nothing AndAlso Small1Title.Trim <> "" Then DrawSmall1Graph()
        If Not Small2Title Is Nothing AndAlso Small2Title.Trim <> "" Then DrawSmall2Graph()
        LoadCategories()
    End Sub


    ''' <summary>
    ''' Splits the small-chart container evenly, less the splitter. Height is an Integer, so the
    ''' Double from "/" is rounded to even. For example, 401 - 4 = 397, and 397 / 2 = 198.5, which
    ''' becomes 198.
    ''' </summary>
    Private Sub ResizeSmallChartHeight()
        If ResultsView = View.Graphs Then
            pnlSmallChart1.Height = (pnlSmallCharts.Height - splSmallCharts.Height) / 2
        End If
    End Sub

    ''' <summary>
    ''' The split is recomputed after the splitter moves, on resize and on load, so both small
    ''' charts keep equal heights.
    ''' </summary>
    Private Sub splMainHorizontal_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splMainHorizontal.SplitterMoved
        ResizeSmallChartHeight()
    End Sub

    Private Sub UcResultsBrowser_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeSmallChartHeight()
    End Sub

    ''' <summary>
    ''' The hover highlight marks the small chart as clickable. Clicking it promotes that chart to
    ''' the big position.
    ''' </summary>
    Private Sub zedSmall1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall1.MouseEnter
        pnlSmallChart1.BackColor = PanelHighlightColor
    End Sub

    Private Sub zedSmall1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall1.MouseLeave
        pnlSmallChart1.BackColor = Color.Transparent
    End Sub

    Private Sub zedSmall2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall2.MouseEnter
        pnlSmallChart2.BackColor = PanelHighlightColor
    End Sub

    Private Sub zedSmall2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall2.MouseLeave
        pnlSmallChart2.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Exchanges every procedure and axis setting between the first small chart and the big chart.
    ''' Because these are properties passed ByRef, VB writes them back through their setters after
    ''' Swap returns. Only the label texts are exchanged; BigTitle and Small1Title keep their
    ''' values. The category list is reloaded because it follows BigSpName.
    ''' </summary>
    Private Sub zedSmall1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall1.Click

        'reverse the allSpNames
        Swap(Small1AllSpName, BigAllSpName)

        'reverse the SpNames
        Swap(Small1SpName, BigSpName)

        'reverse the DetailSpNames
        Swap(Small1DetailSpName, BigDetailSpName)

        'reverse the XAxisName
        Swap(Small1XAxisName, BigXAxisName)

        'reverse the YAxisNames
        Swap(Small1YAxisName, BigYAxisName)

        'reverse the labelss
        Swap(lblSmallChart1, lblBigChart)

        'draw small graph
        DrawSmall1Graph()

        'draw big graph
        DrawBigGraph()

        'reload the categories
        LoadCategories()

    End Sub

    ''' <summary>
    ''' Same exchange as zedSmall1_Click, done between the second small chart and the big chart.
    ''' </summary>
    Private Sub zedSmall2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles zedSmall2.Click

        'reverse the allSpNames
        Swap(Small2AllSpName, BigAllSpName)

        'reverse the SpNames
        Swap(Small2SpName, BigSpName)

        'reverse the DetailSpNames
        Swap(Small2DetailSpName, BigDetailSpName)

        'reverse the XAxisName
        Swap(Small2XAxisName, BigXAxisName)

        'reverse the YAxisNames
        Swap(Small2YAxisName, BigYAxisName)

        'reverse the labels
        Swap(lblSmallChart2, lblBigChart)

        'draw small graph
        DrawSmall2Graph()

        'draw big graph
        DrawBigGraph()

        'reload the categories
        LoadCategories()

    End Sub

    Public Sub Swap(ByRef x As String, ByRef y As String)
        Dim strTemp As String
        strTemp = x
        x = y
        y = strTemp
    End Sub

    ''' <summary>
    ''' Exchanges only the displayed text, not the label controls. Refresh repaints both labels at
    ''' once instead of waiting for the next paint.
    ''' </summary>
    Public Sub Swap(ByRef x As Label, ByRef y As Label)
        Dim strTemp As String
        strTemp = x.Text
        x.Text = y.Text
        y.Text = strTemp
        x.Refresh()
        y.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the category list from BigSpName using the same fields as the chart. Field 0 is
    ''' stored in Tag, field 1 is the image index, field 2 is the label and field 3 is the count. An
    ''' "All" row at the top holds the total of the counts.
    ''' </summary>
    Private Sub LoadCategories()

        Dim dr As OleDbDataReader

        Try

            lvCategory.Items.Clear()
            lvCategory.Columns(0).Text = BigXAxisName
            lvCategory.Columns(1).Text = BigYAxisName
            ' AdjustColumnWidth only ever widens a column. Zeroing the widths first lets the list
            ' shrink when new headers or data are narrower. The trailing X's add padding to the
            ' header widths.
            lvCategory.Columns(0).Width = 0
            lvCategory.Columns(1).Width = 0

            AdjustColumnWidth(lvCategory, 0, BigXAxisName & "XXX")
            AdjustColumnWidth(lvCategory, 1, BigYAxisName & "XXXXX")

            ' The headers are set before this check, so without a connection the list shows its
            ' columns and no rows.
            If Con Is Nothing Then Exit Sub

            ' The "All" row is always index 0 and has no Tag. lvCategory_SelectedIndexChanged
            ' therefore sends category_id 0 for it.
            lvCategory.Items.Add("All", AllImageIndex)
            ' "0" seeds the running total that each data row adds to below.
            lvCategory.Items.Item(0).SubItems.Add("0")   'fill in space for misc details

            Dim cmd As New OleDbCommand(BigSpName, Con)
            cmd.CommandType = CommandType.StoredProcedure

            'configure the parameters for the sp
            Dim index As Integer
            Dim parameter As OleDbParameter
            For index = 0 To ParameterNames.Count - 1
                parameter = New OleDbParameter(CStr(ParameterNames(index)), ParameterValues(index))
                cmd.Parameters.Add(parameter)
            Next

            dr = cmd.ExecuteReader()
            Dim lvi As ListViewItem
            Do While dr.Read = True
                lvi = New ListViewItem(dr.GetValue(2).ToString)
                lvi.Tag = dr.GetInt32(0)
                lvi.ImageIndex = dr.GetInt32(1)
                lvi.SubItems.Add(dr.GetInt32(3))
                lvCategory.Items.Add(lvi)
                ' Keeps the All total as text by parsing, adding and writing back. Counts 3 and 5
                ' turn "0" into "3" and then "8".
                lvCategory.Items.Item(0).SubItems(1).Text = CType(lvCategory.Items.Item(0).SubItems(1).Text, Integer) + dr.GetInt32(3)
                AdjustColumnWidth(lvCategory, 0, dr.GetValue(2).ToString)
                AdjustColumnWidth(lvCategory, 1, dr.GetInt32(3).ToString)
            Loop
            dr.Close()

            lvCategory.SetColors()
            lvCategory.EnableColumnSorting()

            ' ListView.Clear removes columns as well as items. The next detail load therefore
            ' finds no columns and rebuilds them from whichever detail procedure now applies.
            lvDetails.Clear()

            'adjust the width of the category list view control
            lvCategory.Width = lvCategory.Columns(0).Width + lvCategory.Columns(1).Width
            splDetails.Left = lvCategory.Width + 1

            'select the first item
            lvCategory.SelectFirstItem()

        Catch ex As Exception
            ' The inner Try also covers a failure before ExecuteReader, when dr is still Nothing.
            Try
                dr.Close()
            Catch
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Chooses BigAllSpName when the selected row's text is "All" and BigDetailSpName otherwise. A
    ''' category whose label is literally "All" therefore also uses the All procedure. category_id
    ''' is added after the shared parameters, so it is the last positional parameter.
    ''' </summary>
    Private Sub lvCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCategory.SelectedIndexChanged

        Try
            Dim lvi As ListViewItem = lvCategory.SelectedItem
            If lvi Is Nothing Then Exit Sub
            If Con Is Nothing Then Exit Sub

            Cursor = Cursors.WaitCursor

            'fill in information for the detail list view associated with the selected category
            Dim strSp As String = BigDetailSpName
            ' The All row's Tag is Nothing, and CType(Nothing, Integer) gives 0 for category_id.
            If lvi.Text = "All" Then strSp = BigAllSpName
            Dim cmd As New OleDbCommand(strSp, Con)
            cmd.CommandType = CommandType.StoredProcedure

            'configure the parameters for the sp
            Dim index As Integer
            Dim parameter As OleDbParameter
            For index = 0 To ParameterNames.Count - 1
                parameter = New OleDbParameter(CStr(ParameterNames(index)), ParameterValues(index))
                cmd.Parameters.Add(parameter)
            Next

            'add the category id
            cmd.Parameters.Add(New OleDbParameter("category_id", CType(lvi.Tag, Integer)))
            ' BeginUpdate suspends repainting while the rows are rebuilt. The matching EndUpdate
            ' comes after all rows are added.
            lvDetails.BeginUpdate()
            lvDetails.Items.Clear()

            Dim dr As OleDbDataReader
            dr = cmd.ExecuteReader()
            Dim bAdjustColumnWidth As Boolean = False
            ' Columns are built only when the list has none, which happens after LoadCategories
            ' cleared it. Later category changes reuse the existing columns and widths. Fields 0
            ' and 1 are the id and icon, so the visible columns start at field 2.
            If lvDetails.Columns.Count = 0 Then
                bAdjustColumnWidth = True

                Dim datatype As String
                Dim align As HorizontalAlignment
                Dim textSize As SizeF

                For index = 2 To dr.FieldCount - 1
                    datatype = dr.GetDataTypeName(index).ToUpper
                    ' Text types are left-aligned and everything else is right-aligned. A type
                    ' name such as DBTYPE_WVARCHAR contains CHAR, so that column aligns left.
                    If datatype Like "*CHAR*" OrElse datatype Like "*STRING*" Then
                        align = HorizontalAlignment.Left
                    Else
                        align = HorizontalAlignment.Right
                    End If
                    ' The starting width is the header text's measured width plus 8 pixels. Row
                    ' values can only widen it afterwards.
                    Dim g As Graphics = Graphics.FromHwnd(lvDetails.Handle)
                    textSize = g.MeasureString(dr.GetName(index).Trim(), lvDetails.Font)
                    lvDetails.Columns.Add(dr.GetName(index).Trim, CType(textSize.Width + 8, Integer), align)
                Next
            End If

            Dim lvidetail As ListViewItem
            Do While dr.Read = True
                Dim j As Integer
                Dim col As String
                lvidetail = New ListViewItem
                ' This id in field 0 is what DetailSelected, DetailDoubleClicked and SelectedId
                ' report.
                lvidetail.Tag = dr.GetInt32(0)
                lvidetail.ImageIndex = dr.GetInt32(1)
                For j = 2 To dr.FieldCount - 1
                    col = dr.GetValue(j).ToString.Trim
                    ' The column name is upper-cased first, so "Pct x" also matches. FormatPercent
                    ' treats the value as a fraction and scales it by 100: 0.125 becomes 12.50%.
                    If dr.GetName(j).Trim.ToUpper Like "PCT *" AndAlso IsNumeric(col) Then
                        ' A name with no space after PCT, such as PctDone, is not matched, and
                        ' non-numeric values keep their text.
                        col = FormatPercent(CType(col, Double), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    End If
                    ' Field 2 becomes the item's own text and later fields become sub-items. List
                    ' column j - 2 therefore lines up with field j.
                    If j = 2 Then
                        lvidetail.Text = col
                    Else
                        lvidetail.SubItems.Add(col)
                    End If
                    ' Row values widen columns only on the load that created the columns.
                    If bAdjustColumnWidth = True Then
                        AdjustColumnWidth(lvDetails, j - 2, col)
                    End If
                Next
                lvDetails.Items.Add(lvidetail)
            Loop

            dr.Close()

            lvDetails.SelectFirstItem()
            lvDetails.SetColors()
            lvDetails.EnableColumnSorting()

            ' EndUpdate runs before DetailsLoaded is raised, so handlers see a finished, painted
            ' list.
            lvDetails.EndUpdate()

            'raise the DetailsLoaded event
            RaiseEvent DetailsLoaded(lvDetails)

            lvDetails.Visible = True
            Cursor = Cursors.Arrow

        Catch ex As Exception
            ' On failure only the cursor is restored. The detail list keeps whatever rows were
            ' added before the error.
            Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first category column's header, which LoadCategories sets to BigXAxisName, not
    ''' the text of the selected row. Returns "" when the column does not exist.
    ''' </summary>
    Public Function CurrentCategory() As String
        Try
            Return lvCategory.Columns(0).Text
        Catch
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Measures text the same way AdjustColumnWidth does, without its 5-pixel padding and without
    ''' changing any column. The Single width is rounded when it is assigned to an Integer.
    ''' </summary>
    Public Function ComputeColumnWidth(ByVal lv As ListView, ByVal columnNbr As Integer, ByVal text As String) As Integer
        Dim g As Graphics
        Dim textSize As SizeF
        Dim width As Integer
        g = Graphics.FromHwnd(lv.Handle)
        textSize = g.MeasureString(text, lv.Font)
        width = textSize.Width

        'id icon is included?
        If columnNbr = 0 And Not lv.SmallImageList Is Nothing Then
            width += lv.SmallImageList.ImageSize.Width
        End If

        Return width
    End Function

    ''' <summary>
    ''' Only ever widens. For example, text measuring 60.4 px plus 5 gives 65. In column 0 with a
    ''' 16-pixel image list that becomes 81, and a column already 90 wide is left unchanged.
    ''' </summary>
    Public Sub AdjustColumnWidth(ByVal lv As ListView, ByVal columnNbr As Integer, ByVal text As String)

        Dim g As Graphics
        Dim textSize As SizeF
        Dim width As Integer
        g = Graphics.FromHwnd(lv.Handle)
        textSize = g.MeasureString(text, lv.Font)
        width = textSize.Width + 5

        'id icon is included?
        If columnNbr = 0 And Not lv.SmallImageList Is Nothing Then
            width += lv.SmallImageList.ImageSize.Width
        End If

        If width > lv.Columns(columnNbr).Width Then
            lv.Columns(columnNbr).Width = width
        End If
    End Sub


    Private Sub lvDetails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDetails.DoubleClick
        Dim lvi As ListViewItem = lvDetails.SelectedItem
        If lvi Is Nothing Then Exit Sub
        ' Reports the id stored in the row's Tag from field 0 of the detail query.
        RaiseEvent DetailDoubleClicked(CType(lvi.Tag, Integer))
    End Sub

    Public Function SelectedId() As Integer
        Dim lvi As ListViewItem = lvDetails.SelectedItem
        ' 0 means no detail row is selected.
        If lvi Is Nothing Then Return 0
        Return CType(lvi.Tag, Integer)
    End Function


    ''' <summary>
    ''' DetailSelected follows selection changes in the detail list. DetailsLoaded fires after each
    ''' detail load, with the list passed so the host can adjust it.
    ''' </summary>
    Public Event DetailSelected(ByVal id As Integer)
    Public Event DetailDoubleClicked(ByVal id As Integer)
    Public Event DetailsLoaded(ByVal lv As ListView)

    Private Sub ConfigureForView()

        ' Nothing titles are normalized through the setters, which also blank the chart labels, so
        ' the Trim calls below cannot fail.
        If Small1Title Is Nothing Then Small1Title = ""
        If Small2Title Is Nothing Then Small2Title = ""


        'determine whether small charts should be shown
        If Small1Title.Trim = "" Then
            pnlSmallChart1.Visible = False
        Else
            pnlSmallChart1.Visible = True
        End If
        If Small2Title.Trim = "" Then
            pnlSmallChart2.Visible = False
        Else
            pnlSmallChart2.Visible = True
        End If

        'determine whether small charts should be shown
        If Small1Title.Trim = "" AndAlso Small2Title.Trim = "" Then
            splSmallBigCharts.MinExtra = 0
            pnlSmallCharts.Visible = False
            pnlSmallCharts.Width = 0
        Else
            pnlSmallCharts.Visible = True
            pnlSmallCharts.Width = 191
        End If

        'configure for list view
        If ResultsView = View.List Then

            'hide the charts
            pnlSmallCharts.Visible = False
            pnlBigChart.Visible = False

            'hide the category list view
            lvCategory.Visible = False

            'adjust the containing size of the top section 
            pnlTop.Height = 0
            pnlTop.Visible = False

            'make it a floating column
            lvCategory.Dock = DockStyle.None
            lvCategory.Width = 0

            'set the column details splitter back to it normal left position
            splDetails.Left = 0
            splDetails.Visible = False
            splMainHorizontal.Visible = False

            'set the left location of the details list view back to 0
            lvDetails.Left = 0
            lvDetails.Width = Me.Width

            If Not ListViewTitleLabel Is Nothing Then
                ListViewTitleLabel.Parent = pnlBottom
                ListViewTitleLabel.Width = Me.Width
                ListViewTitleLabel.Visible = True
                ListViewTitleLabel.Left = 0
                ListViewTitleLabel.Top = 0
                ListViewTitleLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ListViewTitleLabel.Visible = True

                lvDetails.Dock = DockStyle.None
                lvDetails.Top = ListViewTitleLabel.Height + 1
                lvDetails.Left = 0
                lvDetails.Height = Me.Height - ListViewTitleLabel.Height - 1
                lvDetails.Width = Me.Width
                lvDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Else
                If Not ListViewTitleLabel Is Nothing Then ListViewTitleLabel.Visible = False

                'fill the rest of the page
                lvDetails.Dock = DockStyle.Fill

            End If

            'configure for graphs
        Else

            'show the category view if it's necessary...if a user has clicked an expired license do not show
            If ShowCategories = False Then
                lvCategory.Dock = DockStyle.None
                lvCategory.Width = 0
                lvCategory.Visible = False
            Else
                lvCategory.Visible = True
                lvCategory.Dock = DockStyle.Left
                lvCategory.Width = 176
            End If

            If Not ListViewTitleLabel Is Nothing Then ListViewTitleLabel.Visible = False

            ' Graphs view restores docking and the fixed heights and widths the layout was
            ' designed with.
            lvDetails.Dock = DockStyle.Fill

            pnlSmallCharts.Visible = True
            pnlBigChart.Visible = True
            splDetails.Visible = True
            splMainHorizontal.Visible = True
            pnlTop.Height = 204
            pnlTop.Visible = True

        End If

        Me.Invalidate()
    End Sub

    Private Sub UcResultsBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ResizeSmallChartHeight()
    End Sub

    Private Sub lvDetails_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDetails.SelectedIndexChanged
        Dim lvi As ListViewItem = lvDetails.SelectedItem
        If lvi Is Nothing Then Exit Sub
        RaiseEvent DetailSelected(CType(lvi.Tag, Integer))
    End Sub

    ''' <summary>
    ''' Sorting reorders the rows, so the list colors are reapplied after each sort.
    ''' </summary>
    Private Sub lvCategory_ColumnSorted() Handles lvCategory.ColumnSorted
        lvCategory.SetColors()
    End Sub

    Private Sub lvDetails_ColumnSorted() Handles lvDetails.ColumnSorted
        lvDetails.SetColors()
    End Sub

End Class
