' Builds printable reports about conversion projects and opens each one in an on-screen print
' preview. Each public Print method picks a title and a sort order, reads rows from the database
' with a SQL query or a stored procedure, names the table printTable, and sometimes adds a totals
' row or tidies columns. It then calls one of the two PrintReport overloads. PrintReport loads a
' report layout XML file from the application's reports folder, passes it the Hashtable parameters
' and any data table, and shows the result modally. The side by side report builds its table
' itself, by pairing lines read from a source file and its converted file.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Drawing
Imports daReport
Imports System.IO

Module ModPrintReports
    ''' <summary>
    ''' Lists the projects of one project group in the order chosen by reportType, then adds a TOTAL
    ''' row. A reportType that no Case matches leaves both the title and orderBy as empty strings.
    ''' </summary>
    Public Sub PrintProjectsInGroup(ByVal projectGroupId As Integer, ByVal reportType As ProjectReportType)
        Dim strTitle As String = ""
        Dim orderBy As String = ""
        ' Each case sets the report title and the ORDER BY text. The bracketed names are column
        ' names that hold spaces, '#' or a dot, such as the view's 'p.Notes' column, which the
        ' totals loop below also reads by that exact name.
        Select Case reportType
            Case ProjectReportType.ByConversionTime
                strTitle = "Projects by Conversion Time"
                orderBy = "ElapsedTime desc"
            Case ProjectReportType.ByLinesOfCode
                strTitle = "Projects by Lines of Code"
                orderBy = "[VB Lines] desc"
            Case ProjectReportType.ByNbrErrors
                ' The title shows TargetLanguageName, but the sort column keeps its fixed name
                ' "[C# Compiler Errors]".
                strTitle = "Projects by Nbr of " & TargetLanguageName & " Compiler Errors"
                orderBy = "[C# Compiler Errors] desc"
            Case ProjectReportType.ByNbrNotes
                strTitle = "Projects by Nbr of Conversion Notes"
                orderBy = "[p.Notes] desc"
            Case ProjectReportType.ByNbrProblems
                strTitle = "Projects by Nbr of Potential Problems"
                orderBy = "[p.Problems] desc"
            Case ProjectReportType.ByProjectName
                strTitle = "Projects by Project Name"
                orderBy = "ProjectName"
            Case ProjectReportType.ByProjectStatus
                strTitle = "Projects by Project Status"
                orderBy = "ProjectStatus"
        End Select

        ' The group row is loaded by id only to get its Name for the report header parameter.
        Dim projectGroup As New ProjectGroupTable(projectGroupId)
        Dim parms As New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", strTitle)

        ' Joins the group, the group-to-project link table and vprojects on their ids.
        ' projectGroupId is an Integer, so it goes in as digits: group 7 gives "WHERE pg.id = 7".
        ' The sort clause is appended last.
        Dim queryString As String = "SELECT p.* " & _
        "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp" & _
        " WHERE pg.id = " & projectGroupId & _
        " And pg.id = pgp.projectgroupid And pgp.projectid = p.id order by " & orderBy
        Dim dt As DataTable = ExecSqlReturnDataTable(queryString)
        ' Every data table in this module is named printTable before it reaches PrintReport.
        dt.TableName = "printTable"

        ' Running totals that fill the TOTAL row appended after the data rows.
        Dim LOC As Integer = 0
        Dim csLOC As Integer = 0
        Dim nProblems As Integer = 0
        Dim nNotes As Integer = 0
        Dim nErrors As Integer = 0
        Dim elapsedTime As Double = 0

        For Each row As DataRow In dt.Rows
            Try
                LOC += CType(row("VB Lines"), Integer)
            Catch
            End Try
            Try
                csLOC += CType(row("C# Lines"), Integer)
            Catch
            End Try
            Try
                nProblems += CType(row("p.Problems"), Integer)
            Catch
            End Try
            Try
                nNotes += CType(row("p.Notes"), Integer)
            Catch
            End Try
            Try
                nErrors += CType(row("C# Compiler Errors"), Integer)
            Catch
            End Try
            Try
                elapsedTime += CType(row("ElapsedTime"), Double)
            Catch
            End Try
        Next

        ' The problem and note totals go into new Problems and Notes columns, not into the
        ' p.Problems and p.Notes columns they were summed from. Data rows leave these new columns
        ' empty.
        dt.Columns.Add("Problems")
        dt.Columns.Add("Notes")
        ' NewRow gives a detached row with the table's schema. Adding it after all data rows puts
        ' it last, because DataTable keeps rows in insertion order.
        Dim totalRow As DataRow = dt.NewRow
        ' The label goes in the ProjectStatus column, and the project name columns are blanked so
        ' the row reads as a total.
        totalRow("ProjectStatus") = "TOTAL"
        totalRow("ProjectNameWithoutDirectory") = ""
        totalRow("ProjectName") = ""
        totalRow("VB Lines") = LOC
        totalRow("C# Lines") = csLOC
        totalRow("Notes") = nNotes
        totalRow("Problems") = nProblems
        totalRow("C# Compiler Errors") = nErrors
        totalRow("ElapsedTime") = elapsedTime
        dt.Rows.Add(totalRow)
        PrintReport("rptProjects", parms, dt)
    End Sub

    ''' <summary>
    ''' Lists the potential problems of every project in the group. orderBy holds bare vproblems
    ''' column names, because the query prefixes it with "pb.".
    ''' </summary>
    Public Sub PrintGroupProblems(ByVal projectGroupId As Integer, ByVal reportType As GroupProblemsReportType)
        Dim strTitle As String = ""
        Dim orderBy As String = ""
        Select Case reportType
            Case GroupProblemsReportType.ByProjectName
                strTitle = "Potential Problems by Project Name"
                orderBy = "ProjectNameWithoutDirectory"
            Case GroupProblemsReportType.BySeverity
                strTitle = "Potential Problems by Severity"
                orderBy = "Severity"
            Case GroupProblemsReportType.ByType
                strTitle = "Potential Problems by Type"
                orderBy = "Problem"
        End Select
        Dim projectGroup As New ProjectGroupTable(projectGroupId)
        Dim parms As New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", strTitle)

        ' Only pb.* is selected, so the table holds problem columns alone, even though the
        ' projects are joined in for the group filter.
        Dim queryString As String = "SELECT pb.* " & _
        "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vproblems as pb" & _
        " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id and pb.projectid = p.id" & _
        " order by pb." & orderBy
        Dim dt As DataTable = ExecSqlReturnDataTable(queryString)
        dt.TableName = "printTable"
        PrintReport("rptGroupProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Same shape as PrintGroupProblems, for conversion notes. The sort column is prefixed with
    ''' "n." in the query.
    ''' </summary>
    Public Sub PrintGroupNotes(ByVal projectGroupId As Integer, ByVal reportType As GroupNotesReportType)
        Dim strTitle As String = ""
        Dim orderBy As String = ""
        Select Case reportType
            Case GroupNotesReportType.ByProjectName
                strTitle = "Conversion Notes by Project Name"
                orderBy = "ProjectNameWithoutDirectory"
            Case GroupNotesReportType.BySeverity
                strTitle = "Conversion Notes by Severity"
                orderBy = "Severity"
            Case GroupNotesReportType.ByType
                strTitle = "Conversion Notes by Type"
                orderBy = "NoteType"
        End Select
        Dim projectGroup As New ProjectGroupTable(projectGroupId)
        Dim parms As New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", strTitle)

        Dim queryString As String = "SELECT n.* " & _
        "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vnotes as n" & _
        " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id and n.projectid = p.id" & _
        " order by n." & orderBy
        Dim dt As DataTable = ExecSqlReturnDataTable(queryString)
        dt.TableName = "printTable"
        PrintReport("rptGroupNotes", parms, dt)
    End Sub

    ''' <summary>
    ''' Unlike the problem and note versions, orderBy carries its own table prefix here, because the
    ''' query selects columns from both the errors and the projects.
    ''' </summary>
    Public Sub PrintGroupErrors(ByVal projectGroupId As Integer, ByVal reportType As GroupErrorsReportType)
        Dim strTitle As String = ""
        Dim orderBy As String = ""
        Select Case reportType
            Case GroupErrorsReportType.ByProjectName
                strTitle = TargetLanguageName & " Compiler Errors by Project Name"
                orderBy = "p.ProjectNameWithoutDirectory"
            Case GroupErrorsReportType.BySeverity
                strTitle = TargetLanguageName & " Compiler Errors by Severity"
                orderBy = "e.Severity"
            Case GroupErrorsReportType.ByErrorCode
                strTitle = TargetLanguageName & " Compiler Errors by Error Code"
                orderBy = "[e.error nbr]"
        End Select
        Dim projectGroup As New ProjectGroupTable(projectGroupId)
        Dim parms As New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", strTitle)

        ' Selecting e.* and p.* gives every row both error and project columns.
        ' FixProjectErrorsDataTable then needs the File, C# Line Text and VB Line Text columns to
        ' be present.
        Dim queryString As String = "SELECT e.*, p.* " & _
        "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, " & _
        " vcompilererrors as e" & _
        " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" & _
        " and e.projectid = p.id order by " & orderBy
        Dim dt As DataTable = ExecSqlReturnDataTable(queryString)
        dt.TableName = "printTable"
        ' Rewrites the fetched rows in place, so it has to run after the query and before the
        ' table is printed.
        FixProjectErrorsDataTable(dt)
        PrintReport("rptGroupErrors", parms, dt)
    End Sub

    ''' <summary>
    ''' Prints a single compiler error with no data table. Every detail goes in as a named
    ''' parameter, and the two-argument PrintReport is used.
    ''' </summary>
    Public Sub PrintCompilerError(ByVal compilerErrorId As Integer)
        Dim ce As New CompilerErrorTable(compilerErrorId)
        Dim parms As New Hashtable
        parms.Add("severity", ce.CompilerErrorSeverity.Description)
        parms.Add("errorNbr", ce.ErrorNumber)
        parms.Add("projectName", ce.Project.Name)
        parms.Add("fileName", ce.File.Name)
        parms.Add("errorMsg", ce.ErrorText)
        parms.Add("vbLineNbr", ce.VBLineNbr)
        ' Trim drops indentation so the line prints flush with its label. The converted line is
        ' trimmed the same way below.
        parms.Add("vbLine", ce.VBLineText.Trim)
        parms.Add("csLineNbr", ce.LineNbr)
        parms.Add("csLine", ce.AfterLineText.Trim)
        PrintReport("rptCompilerError", parms)
    End Sub

    ''' <summary>
    ''' Prints a single potential problem, using only parameters.
    ''' </summary>
    Public Sub PrintProblem(ByVal problemId As Integer)
        Dim pb As New ProblemTable(problemId)
        Dim parms As New Hashtable
        parms.Add("severity", pb.ProblemSeverity.Description)
        parms.Add("problem", pb.ProblemType.ShortDescription)
        parms.Add("projectName", pb.Project.Name)
        parms.Add("fileName", pb.File.Name)
        parms.Add("description", pb.LongDescription)
        ' A LineNumber of 0 prints as a blank instead of "0". The parameter then holds an empty
        ' string rather than a number.
        If pb.LineNumber = 0 Then
            parms.Add("vbLineNbr", "")
        Else
            parms.Add("vbLineNbr", pb.LineNumber)
        End If
        parms.Add("vbLine", pb.Line.Trim)
        PrintReport("rptProblem", parms)
    End Sub

    ''' <summary>
    ''' Prints a single conversion note. Its description comes from the note's type, while
    ''' PrintProblem takes its description from the problem row itself.
    ''' </summary>
    Public Sub PrintConversionNote(ByVal conversionNoteId As Integer)
        Dim cn As New ConversionNoteTable(conversionNoteId)
        Dim parms As New Hashtable
        parms.Add("severity", cn.ConversionNoteSeverity.Description)
        parms.Add("type", cn.ConversionNoteType.ShortDescription)
        parms.Add("projectName", cn.Project.Name)
        parms.Add("fileName", cn.File.Name)
        parms.Add("description", cn.ConversionNoteType.LongDescription)
        parms.Add("vbLineNbr", cn.VBLineNbr)
        parms.Add("vbLine", cn.VBLineText.Trim)
        parms.Add("csLineNbr", cn.LineNbr)
        parms.Add("csLine", cn.AfterLineText.Trim)
        PrintReport("rptConversionNote", parms)
    End Sub

    ''' <summary>
    ''' Lists the files of one project with their counts and an Action column, followed by a TOTAL
    ''' row.
    ''' </summary>
    Public Sub PrintFilesInProject(ByVal project As VBProjectFile)
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)

        ' The stored procedure gets the parameter name proj_id and the project's Id as its value.
        Dim dt As DataTable = ExecStoredProcedureReturnDataTable("GetFilesInProject", New Object() {"proj_id", project.Id})
        dt.TableName = "printTable"
        dt.Columns.Add("Action")
        Dim VB_LOC As Integer = 0
        Dim CS_LOC As Integer = 0
        Dim problems As Integer = 0
        Dim notes As Integer = 0
        Dim errors As Integer = 0
        ' CInt is applied with no Try here, so every row must hold numeric values in these five
        ' count columns. A DBNull raises an exception that ends the report.
        For Each row As DataRow In dt.Rows
            VB_LOC += CInt(row("VBLinesOfCode"))
            CS_LOC += CInt(row("CSLinesOfCode"))
            problems += CInt(row("Problems"))
            notes += CInt(row("Notes"))
            errors += CInt(row("Errors"))
            ' Upper-casing makes the extension test ignore case: "Form1.vb" becomes Convert, while
            ' "App.config" becomes Copy.
            If row("FileName").ToString.ToUpper Like "*.VB" Then
                row("Action") = "Convert"
            Else
                row("Action") = "Copy"
            End If
        Next
        ' The values are placed by column position. With six procedure columns, where the second
        ' through sixth hold the counts, "TOTAL" lands in the Action column that was added last.
        dt.Rows.Add(New Object() {"", VB_LOC, CS_LOC, problems, notes, errors, "TOTAL"})
        PrintReport("rptFilesInProject", parms, dt)
    End Sub

    ''' <summary>
    ''' A fileId of 0, the default, covers the whole project; any other value narrows to one file.
    ''' For example, project 12 and file 40 give "projectid = 12 and fileid = 40".
    ''' </summary>
    Public Sub PrintProblemsBySeverity(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vproblems" & _
         " where " & queryString & " order by severity")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by Severity")
        PrintReport("rptProjectProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Same filter as PrintProblemsBySeverity, but sorted by problem type, and using the same
    ''' rptProjectProblems layout.
    ''' </summary>
    Public Sub PrintProblemsByType(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vproblems" & _
         " where " & queryString & " order by problem")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by Type")
        PrintReport("rptProjectProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Whole project only, sorted by file, and with no file filter.
    ''' </summary>
    Public Sub PrintProblemsByFile(ByVal project As VBProjectFile)
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vproblems where projectid=" & project.Id & " order by file")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by File")
        PrintReport("rptProjectProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Note counterpart of PrintProblemsBySeverity. It uses the same fileId rule and the
    ''' rptProjectNotes layout.
    ''' </summary>
    Public Sub PrintNotesBySeverity(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vnotes where " & queryString & " order by severity")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by Severity")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub

    ''' <summary>
    ''' Same note filter, sorted by note type.
    ''' </summary>
    Public Sub PrintNotesByType(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vnotes where " & queryString & " order by notetype")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by Type")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub

    ''' <summary>
    ''' All notes of the project, sorted by file name.
    ''' </summary>
    Public Sub PrintNotesByFile(ByVal project As VBProjectFile)
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vnotes where projectid=" & project.Id & " order by filename")
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by File")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub

    ''' <summary>
    ''' Compiler errors for the project, or for one file when fileId is not 0, sorted by severity.
    ''' The File and line text columns are tidied before printing.
    ''' </summary>
    Public Sub PrintCompilerErrorsBySeverity(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "c.projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and c.fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vcompilererrors where " & queryString & " order by severity")
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", TargetLanguageName & " Compiler Errors by Severity")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub

    ''' <summary>
    ''' Same filter as the severity version, sorted by the error number column.
    ''' </summary>
    Public Sub PrintCompilerErrorsByErrorCode(ByVal project As VBProjectFile, Optional ByVal fileId As Integer = 0)
        Dim queryString As String = "c.projectid = " & project.Id
        If fileId <> 0 Then
            queryString &= " and c.fileid = " & fileId
        End If
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vcompilererrors where " & queryString & " order by [error nbr]")
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", TargetLanguageName & " Compiler Errors by Error Code")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub

    ''' <summary>
    ''' Whole project only, sorted by file.
    ''' </summary>
    Public Sub PrintCompilerErrorsByFile(ByVal project As VBProjectFile)
        Dim queryString As String = "c.projectid = " & project.Id
        Dim dt As DataTable = ExecSqlReturnDataTable("select * from vcompilererrors where " & queryString & " order by file")
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"
        Dim parms As New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", TargetLanguageName & " Compiler Errors by File")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub

    ''' <summary>
    ''' Rewrites three columns of every row in place and throws if any of them is missing. Mid from
    ''' position 4 drops the first three characters of File, so "abcForm1.vb" becomes "Form1.vb",
    ''' and a value shorter than four characters becomes "".
    ''' </summary>
    Private Sub FixProjectErrorsDataTable(ByVal dt As DataTable)
        For Each row As DataRow In dt.Rows
            row("File") = Mid(row("File").ToString, 4)
            row("C# Line Text") = StripWhitespace(row("C# Line Text").ToString)
            row("VB Line Text") = StripWhitespace(row("VB Line Text").ToString)
        Next
    End Sub

    ''' <summary>
    ''' Prints a source file beside its converted file, one table row per line. Rows are paired
    ''' through the file's LineCrossRef. A Nothing file or a Nothing cross reference returns without
    ''' printing, and the busy cursor is restored on every path.
    ''' </summary>
    Public Sub PrintSideBySideCode(ByVal file As VBFile)
        Try
            If file Is Nothing Then Exit Sub
            MouseBusy()
            Dim line_cross_ref() As String = file.LineCrossRef
            If line_cross_ref Is Nothing Then
                MouseNormal()
                Exit Sub
            End If
            ' Both arrays start empty rather than Nothing. If a read fails, HandleException
            ' reports it and the method goes on with zero lines for that side.
            Dim vb_file_lines(-1) As String
            Dim cs_file_lines(-1) As String
            Try
                Dim vbtr As New StreamReader(file.FileName)
                ' Converting CRLF to LF before splitting gives one entry per line for either line
                ' ending. A file ending in a newline leaves one final empty entry.
                vb_file_lines = Split(vbtr.ReadToEnd.Replace(vbCrLf, vbLf), vbLf)
                vbtr.Close()
                vbtr = Nothing
            Catch ex As Exception
                HandleException(ex)
            End Try
            Try
                ' The path is TargetDirectory and TargetFileName joined with no separator, so
                ' TargetDirectory must already end with one.
                Dim csfr As New System.IO.StreamReader(file.Project.TargetDirectory & file.TargetFileName)
                cs_file_lines = Split(csfr.ReadToEnd.Replace(vbCrLf, vbLf), vbLf)
                csfr.Close()
                csfr = Nothing
            Catch ex As Exception
                HandleException(ex)
            End Try

            ' The columns are untyped, so a line number column can hold "" for a side that has no
            ' line on that row.
            Dim dt As New DataTable("printTable")
            dt.Columns.Add("VBLineNbr")
            dt.Columns.Add("VBLineText")
            dt.Columns.Add("CSLineNbr")
            dt.Columns.Add("CSLineText")
            ' header_lines counts the paired leading lines. cs_done is the highest converted line
            ' number already printed. extra_lines counts the VB continuation lines printed beyond
            ' the cross reference numbers.
            Dim vb_idx As Integer
            Dim header_lines As Integer
            Dim cs_done As Integer
            Dim extra_lines As Integer
            ' Leading lines are paired one to one while the VB line is an Imports and the C# line
            ' a using, or both are blank; the first other line ends the loop. After three such
            ' lines, cs_done and header_lines are both 3.
            For vb_idx = 0 To Math.Min(vb_file_lines.Length, cs_file_lines.Length) - 1
                Dim vb_line As String = vb_file_lines(vb_idx)
                Dim cs_line As String = cs_file_lines(vb_idx)
                If (vb_line.Trim.ToUpper Like "IMPORTS *" AndAlso cs_line.Trim.ToUpper Like "USING *") OrElse (vb_line.Trim = "" AndAlso cs_line.Trim = "") Then
                    ' Header lines are paired by position, so both sides print the same 1-based
                    ' number.
                    dt.Rows.Add(New Object() {vb_idx + 1, vb_line, vb_idx + 1, cs_line})
                    cs_done = vb_idx + 1
                    header_lines = vb_idx + 1
                Else
                    Exit For
                End If
            Next

            ' LineCrossRef is read as a flat list of number pairs. The entry at idx goes to
            ' vb_line_nbr and the one after it to cs_line_nbr, so the list needs an even count and
            ' every entry must convert with CInt; otherwise the outer Catch shows the error box.
            For idx As Integer = 0 To line_cross_ref.Length - 1 Step 2
                Dim vb_line_nbr As Integer = CInt(line_cross_ref(idx))
                Dim cs_line_nbr As Integer = CInt(line_cross_ref(idx + 1))
                ' Pairs whose VB line is at or below header_lines were already printed by the
                ' header loop, so they are skipped entirely, cs_done update included.
                If vb_line_nbr > header_lines Then   ' some lines were deleted
                    ' Before the pair is printed, the C# lines after the last printed one and
                    ' before cs_line_nbr get rows with an empty VB side. cs_done moves forward
                    ' even where the bound check skips a row.
                    For i As Integer = cs_done + 1 To cs_line_nbr - 1
                        If i <= cs_file_lines.Length - 1 Then
                            dt.Rows.Add(New Object() {"", "", i, cs_file_lines(i - 1)})
                        End If
                        cs_done = i
                    Next

                    ' When the VB line number is past the end of the VB file, the pair prints no
                    ' row, but cs_done can still advance below.
                    If vb_line_nbr - 1 <= vb_file_lines.Length - 1 Then  ' note: the -1 compensates for the fact that vbline and csline
                        ' arrays are zero based and the line nbrs are one based
                        Dim vb_text As String = vb_file_lines(vb_line_nbr - 1 + extra_lines)
                        Dim csline_nbr As String = ""
                        Dim cs_text As String = ""
                        If cs_line_nbr - 1 <= cs_file_lines.Length - 1 Then
                            ' A cs_line_nbr of 0 means the pair has no C# line, so the C# columns
                            ' stay blank and cs_done below is left where it was.
                            If cs_line_nbr <> 0 Then
                                csline_nbr = CStr(cs_line_nbr)
                                cs_text = cs_file_lines(cs_line_nbr - 1)
                            End If
                        End If
                        dt.Rows.Add(New Object() {vb_line_nbr + extra_lines, vb_text, csline_nbr, cs_text})
                        While vb_text Like "* _"
                            extra_lines += 1
                            vb_text = vb_file_lines(vb_line_nbr - 1 + extra_lines)
                            dt.Rows.Add(New Object() {vb_line_nbr + extra_lines, vb_text, "", ""})
                        End While
                    End If
                    If cs_line_nbr <> 0 Then
                        cs_done = cs_line_nbr
                    End If
                End If
            Next
            For idx As Integer = cs_done + 1 To cs_file_lines.Length
                dt.Rows.Add(New Object() {"", "", idx, cs_file_lines(idx - 1)})
            Next
            Dim parms As New Hashtable
            parms.Add("fileName", file.FileName)
            ' The cursor is restored before PrintReport, because the preview dialog blocks until
            ' the user closes it.
            MouseNormal()
            PrintReport("rptSideBySide", parms, dt)
        Catch ex As Exception
            MouseNormal()
            HandleException(ex)
            MsgBox("Error - Can't Print Side by Side Code Report", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Can't Print Side by Side Report")
        End Try
    End Sub

    ''' <summary>
    ''' Joins the startup path directly with "reports\", so that path must end with a separator. For
    ''' example, "rptProblem" resolves to rptProblem.xml in the reports folder.
    ''' </summary>
    Private Function MakeReportFileName(ByVal reportFile As String) As String
        Return ApplicationStartupPath() & "reports\" & reportFile & ".xml"
    End Function

    ''' <summary>
    ''' Parameter-only overload with no data table. The document gets the parameters and layout, and
    ''' is shown modally at a fixed 650 by 600 size. ShowDialog returns only when the preview is
    ''' closed, and then the dialog and document are disposed.
    ''' </summary>
    Public Sub PrintReport(ByVal reportXmlFile As String, ByVal parms As Hashtable)
        Dim printer As New daReport.DaPrintDocument
        printer.SetParameters(parms)
        printer.setXML(MakeReportFileName(reportXmlFile))
        Dim previewDialog As New PrintPreviewDialog
        previewDialog.Document = printer
        previewDialog.Size = New Size(650, 600)
        previewDialog.ShowDialog()
        previewDialog.Dispose()
        printer.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the parameter-only overload, except that the data table is added to the document
    ''' before the preview opens.
    ''' </summary>
    Public Sub PrintReport(ByVal reportXmlFile As String, ByVal parms As Hashtable, ByVal dt As DataTable)
        Dim printer As New daReport.DaPrintDocument
        printer.SetParameters(parms)
        printer.setXML(MakeReportFileName(reportXmlFile))
        printer.AddData(dt)
        Dim previewDialog As New PrintPreviewDialog
        previewDialog.Document = printer
        previewDialog.Size = New Size(650, 600)
        previewDialog.ShowDialog()
        previewDialog.Dispose()
        printer.Dispose()
    End Sub

End Module
