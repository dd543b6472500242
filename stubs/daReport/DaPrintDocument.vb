' Stands in for daReport.DaPrintDocument, the PrintDocument of the daReport report engine (outside
' code, not in the first commit) that vbtocs's ModPrintReports hands its reports to.
' It reads the report's layout file (reports\<name>.xml) and prints, page after page, the title, the
' parameters and the rows of the tables handed to it. Layout:
'   <report title="{title}">
'     <parameter name="projectName" label="Project"/>
'     <table name="printTable" font="fixed">
'       <column field="VB Lines" header="VB Lines" width="60" align="right" format="0.00"/>
'     </table>
'   </report>
' {name} in a title or label is replaced by that parameter's value. A column's width is its share of
' the page width; field may name several columns separated by |, and the first one that has a value
' in the row is printed.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class DaPrintDocument
    Inherits PrintDocument

    Private m_Parameters As New Hashtable
    Private m_Layout As XmlElement
    Private m_Tables As New Hashtable
    Private m_TableIndex As Integer
    Private m_RowIndex As Integer
    Private m_PageNbr As Integer

    Public Sub SetParameters(ByVal parms As Hashtable)
        m_Parameters = parms
    End Sub

    Public Sub setXML(ByVal fileName As String)
        Dim doc As New XmlDocument
        Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            doc.Load(fs)
        End Using
        m_Layout = doc.DocumentElement
    End Sub

    Public Sub AddData(ByVal dt As DataTable)
        m_Tables(dt.TableName) = dt
    End Sub

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        m_TableIndex = 0
        m_RowIndex = 0
        m_PageNbr = 0
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        m_PageNbr += 1
        Dim g As Graphics = e.Graphics
        Dim area As Rectangle = e.MarginBounds
        Dim y As Single = area.Top
        Using titleFont As New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold), _
              boldFont As New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold), _
              textFont As New Font(FontFamily.GenericSansSerif, 9)
            y = DrawText(g, Substitute(m_Layout.GetAttribute("title")), titleFont, area.Left, y, area.Width) + 8
            For Each parm As XmlElement In m_Layout.SelectNodes("parameter")
                Dim label As String = Substitute(parm.GetAttribute("label"))
                Dim labelWidth As Single = g.MeasureString(label & ":", boldFont).Width + 6
                DrawText(g, label & ":", boldFont, area.Left, y, labelWidth)
                y = DrawText(g, ParameterValue(parm.GetAttribute("name")), textFont, area.Left + labelWidth, y, area.Width - labelWidth) + 2
            Next
            y += 10

            Dim tableNodes As XmlNodeList = m_Layout.SelectNodes("table")
            While m_TableIndex < tableNodes.Count
                Dim tableNode As XmlElement = tableNodes(m_TableIndex)
                Dim dt As DataTable = m_Tables(tableNode.GetAttribute("name"))
                Dim columns As XmlNodeList = tableNode.SelectNodes("column")
                Dim widths(columns.Count - 1) As Single
                Dim totalWidth As Single = 0
                For i As Integer = 0 To columns.Count - 1
                    widths(i) = CSng(Val(CType(columns(i), XmlElement).GetAttribute("width")))
                    totalWidth += widths(i)
                Next
                For i As Integer = 0 To columns.Count - 1
                    widths(i) = widths(i) * area.Width / totalWidth
                Next
                Using cellFont As Font = If(tableNode.GetAttribute("font") = "fixed", New Font(FontFamily.GenericMonospace, 8), New Font(FontFamily.GenericSansSerif, 8))
                    Dim headers(columns.Count - 1) As String
                    For i As Integer = 0 To columns.Count - 1
                        headers(i) = Substitute(CType(columns(i), XmlElement).GetAttribute("header"))
                    Next
                    Using headerFont As New Font(cellFont, FontStyle.Bold)
                        y = DrawRow(g, headers, columns, widths, headerFont, area.Left, y) + 2
                    End Using
                    g.DrawLine(Pens.Black, area.Left, y, area.Right, y)
                    y += 3
                    Dim rowsOnPage As Integer = 0
                    If dt IsNot Nothing Then
                        While m_RowIndex < dt.Rows.Count
                            Dim cells(columns.Count - 1) As String
                            For i As Integer = 0 To columns.Count - 1
                                cells(i) = CellText(dt.Rows(m_RowIndex), CType(columns(i), XmlElement))
                            Next
                            If rowsOnPage > 0 AndAlso y + RowHeight(g, cells, widths, cellFont) > area.Bottom Then
                                DrawFooter(g, e, textFont)
                                e.HasMorePages = True
                                Return
                            End If
                            y = DrawRow(g, cells, columns, widths, cellFont, area.Left, y) + 2
                            rowsOnPage += 1
                            m_RowIndex += 1
                        End While
                    End If
                End Using
                m_TableIndex += 1
                m_RowIndex = 0
                y += 15
            End While
            DrawFooter(g, e, textFont)
        End Using
        e.HasMorePages = False
    End Sub

    ' {name} becomes the value of parameter name.
    Private Function Substitute(ByVal text As String) As String
        Return Regex.Replace(text, "\{(\w+)\}", Function(m As Match) ParameterValue(m.Groups(1).Value))
    End Function

    Private Function ParameterValue(ByVal name As String) As String
        If m_Parameters Is Nothing OrElse m_Parameters(name) Is Nothing Then Return ""
        Return m_Parameters(name).ToString
    End Function

    Private Function CellText(ByVal row As DataRow, ByVal column As XmlElement) As String
        For Each field As String In column.GetAttribute("field").Split("|"c)
            If row.Table.Columns.Contains(field) AndAlso Not IsDBNull(row(field)) AndAlso row(field).ToString <> "" Then
                Dim value As Object = row(field)
                Dim format As String = column.GetAttribute("format")
                If format <> "" AndAlso IsNumeric(value) Then Return CDbl(value).ToString(format)
                Return value.ToString
            End If
        Next
        Return ""
    End Function

    ' Draws text wrapped within width and returns the y below it.
    Private Function DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal x As Single, ByVal y As Single, ByVal width As Single) As Single
        Dim size As SizeF = g.MeasureString(text, font, CInt(width))
        g.DrawString(text, font, Brushes.Black, New RectangleF(x, y, width, size.Height))
        Return y + Math.Max(size.Height, font.GetHeight(g))
    End Function

    Private Function RowHeight(ByVal g As Graphics, ByVal cells() As String, ByVal widths() As Single, ByVal font As Font) As Single
        Dim height As Single = font.GetHeight(g)
        For i As Integer = 0 To cells.Length - 1
            height = Math.Max(height, g.MeasureString(cells(i), font, CInt(widths(i)) - 4).Height)
        Next
        Return height
    End Function

    Private Function DrawRow(ByVal g As Graphics, ByVal cells() As String, ByVal columns As XmlNodeList, ByVal widths() As Single, ByVal font As Font, ByVal x As Single, ByVal y As Single) As Single
        Dim height As Single = RowHeight(g, cells, widths, font)
        For i As Integer = 0 To cells.Length - 1
            Using sf As New StringFormat
                If CType(columns(i), XmlElement).GetAttribute("align") = "right" Then sf.Alignment = StringAlignment.Far
                g.DrawString(cells(i), font, Brushes.Black, New RectangleF(x, y, widths(i) - 4, height), sf)
            End Using
            x += widths(i)
        Next
        Return y + height
    End Function

    Private Sub DrawFooter(ByVal g As Graphics, ByVal e As PrintPageEventArgs, ByVal font As Font)
        Dim text As String = "Page " & m_PageNbr & "    " & Now.ToString("d")
        Dim size As SizeF = g.MeasureString(text, font)
        g.DrawString(text, font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - size.Width) / 2, e.MarginBounds.Bottom + 10)
    End Sub

End Class
