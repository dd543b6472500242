' Keeps the conversion problems found in a project and prints them as a paged report. A print
' handler calls PrintPage once per page. m_CurrentIndex and m_PageNumber carry the resume point
' and the page count from one call to the next, and both are reset after the last page so a later
' print starts again from the top. Each page gets a header, the problems grouped under their file
' name, and a page-number footer drawn by DrawFooter. ActiveCount counts the entries that are
' marked active.
Imports System.Drawing
Public NotInheritable Class VBCodeProblems
    Inherits VBConverterObjectCollection


    Private m_Project As VBProjectFile
    ''' <summary>
    ''' Index of the first problem not yet printed; the next PrintPage call resumes its loop from
    ''' here.
    ''' </summary>
    Private m_CurrentIndex As Integer = 0
    ''' <summary>
    ''' Page counter shown in the footer; it is raised at the start of every PrintPage call, so the
    ''' first page reads "Page 1".
    ''' </summary>
    Private m_PageNumber As Integer = 0
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal p As VBProjectFile)
        Me.New()
        Me.Project = p
    End Sub


    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws one page. It sets e.HasMorePages to True when problems are left, so the print system
    ''' calls it again, and to False after the last problem.
    ''' </summary>
    Public Sub PrintPage(ByVal e As Drawing.Printing.PrintPageEventArgs)
        Dim myBrush As Drawing.SolidBrush
        Dim myFont As Drawing.Font
        Dim g As Graphics = e.Graphics

        myFont = New Drawing.Font("Arial", 12)
        myBrush = New SolidBrush(Color.Black)
        Dim linespacing As Single = myFont.GetHeight(g)
        Dim left_margin As Single = 30
        Dim yPos As Single = 10
        Dim right_column As Single = 200
        Dim I As Integer
        Dim problem As IConversionProblem
        Dim pen As Pen = New Pen(System.Drawing.Color.Black)

        m_PageNumber += 1

        g.DrawImageUnscaled(New Bitmap(ApplicationStartupPath() & "wrench.ico"), New Point(10, 10))
        g.DrawString("LorneRex VB.Net to C# Converter - Code Problems Report", myFont, myBrush, left_margin, yPos)
        yPos += linespacing

        g.DrawLine(pen, 0, yPos, e.PageBounds.Width, yPos)
        yPos += linespacing
        ' The title uses 12 point text and the rest of the page uses 8 point, so the line spacing
        ' is measured again here and every later step uses the smaller value.
        myFont = New Drawing.Font("Arial", 8)
        linespacing = myFont.GetHeight(g)
        g.DrawImageUnscaled(New Bitmap(ApplicationStartupPath() & "folder01.ico"), New Point(10, CInt(yPos)))
        g.DrawString("Project: " & Project.FileName, myFont, myBrush, left_margin, yPos)

        yPos += linespacing
        g.DrawLine(pen, left_margin, yPos, e.PageBounds.Width - 10, yPos)
        yPos += linespacing
        yPos += linespacing
        ' Starts empty on every page, so a file heading is repeated at the top of a continuation
        ' page; a problem whose FileName is itself empty gets no heading.
        Dim fn As String = ""

        For I = m_CurrentIndex To Me.ContentsCount - 1
            problem = CType(Contents.Item(I), IConversionProblem)
            ' Reserves 11 lines: a file heading takes 3 lines, and line number, line text,
            ' problem, action and the blank line take 5 more, making 8. The footer starts 3 lines
            ' above the bottom, which gives 11. With a line spacing of 12 and a page height of
            ' 1100, the page breaks once yPos is above 968.
            If yPos + (linespacing * 11) > e.PageBounds.Height Then
                m_CurrentIndex = I
                e.HasMorePages = True
                DrawFooter(e)
                Exit Sub
            End If
            If problem.FileName <> fn Then
                fn = problem.FileName
                yPos += linespacing
                g.DrawImageUnscaled(New Bitmap(ApplicationStartupPath() & "disk06.ico"), New Point(10, CInt(yPos)))
                g.DrawString("File: " & problem.FileName, myFont, myBrush, left_margin, yPos)
                yPos += linespacing
                g.DrawLine(pen, left_margin, yPos, e.PageBounds.Width - 10, yPos)
                yPos += linespacing
            End If
            ' Zero or negative line numbers are treated as unknown and get no row.
            If problem.LineNbr > 0 Then
                g.DrawString("Line Nbr:", myFont, myBrush, left_margin, yPos)
                g.DrawString(problem.LineNbr.ToString, myFont, myBrush, right_column, yPos)
                yPos += linespacing
            End If
            If problem.LineText() <> "" Then
                g.DrawString("Line:", myFont, myBrush, left_margin, yPos)
                g.DrawString(problem.LineText, myFont, myBrush, right_column, yPos)
                yPos += linespacing
            End If
            g.DrawString("Problem:", myFont, myBrush, left_margin, yPos)
            g.DrawString(problem.ErrorText, myFont, myBrush, right_column, yPos)
            yPos += linespacing
            g.DrawString("Suggested Action:", myFont, myBrush, left_margin, yPos)
            g.DrawString(problem.SuggestedAction, myFont, myBrush, right_column, yPos)
            yPos += linespacing
            yPos += linespacing
        Next
        e.HasMorePages = False
        DrawFooter(e)
        ' Reset so the next print of this collection starts at page 1 with the first problem.
        m_PageNumber = 0
        m_CurrentIndex = 0
    End Sub

    ''' <summary>
    ''' Draws a full-width rule three line heights above the page bottom and, one line below it,
    ''' "Page n" right-aligned 10 units from the right edge, using the text width measured with the
    ''' 8 point font.
    ''' </summary>
    Private Sub DrawFooter(ByVal e As Drawing.Printing.PrintPageEventArgs)
        Dim myBrush As Drawing.SolidBrush
        Dim myFont As Drawing.Font
        Dim g As Graphics

        Dim pageNumText As String = "Page " & m_PageNumber
        g = e.Graphics
        myFont = New Drawing.Font("Arial", 8)
        Dim PageNumberLength As Integer = CInt(g.MeasureString(pageNumText, myFont).Width)
        myBrush = New SolidBrush(Color.Black)
        Dim linespacing As Single = myFont.GetHeight(g)

        Dim left_margin As Single = e.PageBounds.Width - 10 - PageNumberLength
        Dim yPos As Single = e.PageBounds.Height - (linespacing * 3)
        Dim pen As Pen = New Pen(System.Drawing.Color.Black)
        g.DrawLine(pen, 0, yPos, e.PageBounds.Width, yPos)
        yPos += linespacing
        g.DrawString(pageNumText, myFont, myBrush, left_margin, yPos)
    End Sub

    ''' <summary>
    ''' Each element is cast to VBCodeProblem by the For Each, so an element of any other type
    ''' throws InvalidCastException.
    ''' </summary>
    Public Function ActiveCount() As Integer
        Dim c As Integer = 0
        Dim vbcp As VBCodeProblem

        For Each vbcp In Contents
            If vbcp.IsActive Then c += 1
        Next
        Return c
    End Function


End Class
