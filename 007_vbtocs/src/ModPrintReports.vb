' Prints conversion reports for a project group, a single project or file, or a single record by
' building a parameter table, usually a DataTable as well, and passing them to PrintReport. The
' group and project list methods pick a title and sort column and run a SQL query or stored
' procedure through ModDatabase. They name the result printTable, and some append a TOTAL row or
' reshape columns before printing. The record methods load one problem, note or compiler error and
' send only named parameters. PrintSideBySideCode reads a VB source file and its generated target
' file, interleaves their lines using the file's cross-reference pairs, and prints them in
' adjacent columns.
Imports System.IO

Imports vbtocsdll
Imports daReport

Public Module ModPrintReports
    ''' <summary>
    ''' Chooses the title and ORDER BY column used by PrintProjectsInGroup; each value maps to one
    ''' branch of its Select Case.
    ''' </summary>
    Public Enum ProjectReportType
        ByProjectName
        ByProjectStatus
        ByConversionTime
        ByLinesOfCode
        ByNbrErrors
        ByNbrProblems
        ByNbrNotes
    End Enum

#Region "Group Reports"
#Region "Projects In Group"
    Public Sub PrintProjectsInGroup(projectGroupId As Integer, reportType As ProjectReportType)
        Dim parms As Hashtable
        Dim projectGroup As ProjectGroupTable
        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim title As String
        Dim orderBy As String
        Dim totVbLines As Integer
        Dim totCsLines As Integer
        Dim errors As Integer
        Dim notes As Integer
        Dim problems As Integer
        Dim minutes As Double

        title = ""
        orderBy = ""

        ' Each branch sets the report heading and the vprojects column to sort by; bracketed names
        ' are columns whose names contain spaces or symbols.
        Select Case reportType
            Case ProjectReportType.ByConversionTime
                title = "Projects by Conversion Time"
                orderBy = "ElapsedTime desc"
            Case ProjectReportType.ByLinesOfCode
                title = "Projects by Lines of Code"
                orderBy = "[VB Lines] desc"
            Case ProjectReportType.ByNbrErrors
                title = "Projects by Nbr of " & ModCSharp.TargetLanguageName & " Compiler Errors"
                orderBy = "[C# Compiler Errors] desc"
            Case ProjectReportType.ByNbrNotes
                title = "Projects by Nbr of Conversion Notes"
                orderBy = "Notes desc"
            Case ProjectReportType.ByNbrProblems
                title = "Projects by Nbr of Potential Problems"
                orderBy = "Problems desc"
            Case ProjectReportType.ByProjectName
                title = "Projects by Project Name"
                orderBy = "ProjectName"
            Case ProjectReportType.ByProjectStatus
                title = "Projects by Project Status"
                orderBy = "ProjectStatus"
        End Select

        ' Loaded only to pass the group's name to the report header.
        projectGroup = New ProjectGroupTable(projectGroupId)

        parms = New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", title)

        ' Joins the group, its membership table and the projects view, so one row comes back per
        ' project in the group; orderBy comes only from the fixed strings above.
        sql = "SELECT p.* " &
              " FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp" &
              " WHERE pg.id = " & projectGroupId & " And pg.id = pgp.projectgroupid And pgp.projectid = p.id" &
              " order by " & orderBy

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        totVbLines = 0
        totCsLines = 0
        problems = 0
        notes = 0
        errors = 0
        minutes = 0.0

        ' Each value is added inside its own Try, so a DBNull or unconvertible value in one column
        ' is skipped without losing that row's other totals; a project with no elapsed time still
        ' counts its VB lines.
        For Each dr In dt.Rows
            Try
                totVbLines += CInt(dr("VB Lines"))
            Catch : End Try
            Try
                totCsLines += CInt(dr("C# Lines"))
            Catch : End Try
            Try
                ' The problem and note sums are read from the p.Problems and p.Notes columns but
                ' written to the Problems and Notes columns added below.
                problems += CInt(dr("p.Problems"))
            Catch : End Try
            Try
                notes += CInt(dr("p.Notes"))
            Catch : End Try
            Try
                errors += CInt(dr("C# Compiler Errors"))
            Catch : End Try
            Try
                minutes += CDbl(dr("ElapsedTime"))
            Catch : End Try
        Next

        ' These two columns exist only in the DataTable, not in the query; the TOTAL row stores
        ' its problem and note sums in them, and project rows leave them empty.
        dt.Columns.Add("Problems")
        dt.Columns.Add("Notes")

        ' The summary row is appended after the SQL sort, so it prints last; ProjectStatus carries
        ' the TOTAL label and the name columns are blanked.
        dr = dt.NewRow
        dr("ProjectStatus") = "TOTAL"
        dr("ProjectNameWithoutDirectory") = ""
        dr("ProjectName") = ""
        dr("VB Lines") = totVbLines
        dr("C# Lines") = totCsLines
        dr("Notes") = notes
        dr("Problems") = problems
        dr("C# Compiler Errors") = errors
        dr("ElapsedTime") = minutes
        dt.Rows.Add(dr)

        PrintReport("rptProjects", parms, dt)
    End Sub
#End Region

#Region "Group Potential Problems"
    ''' <summary>
    ''' Selects the title and sort column for PrintGroupProblems.
    ''' </summary>
    Public Enum GroupProblemsReportType
        ByProjectName
        ByType
        BySeverity
    End Enum

    Public Sub PrintGroupProblems(projectGroupId As Integer, reportType As GroupProblemsReportType)
        Dim parms As Hashtable
        Dim projectGroup As ProjectGroupTable
        Dim sql As String
        Dim title As String
        Dim orderBy As String
        Dim dt As DataTable

        title = ""
        orderBy = ""

        Select Case reportType
            Case GroupProblemsReportType.ByProjectName
                title = "Potential Problems by Project Name"
                orderBy = "ProjectNameWithoutDirectory"
            Case GroupProblemsReportType.BySeverity
                title = "Potential Problems by Severity"
                orderBy = "Severity"
            Case GroupProblemsReportType.ByType
                title = "Potential Problems by Type"
                orderBy = "Problem"
        End Select

        projectGroup = New ProjectGroupTable(projectGroupId)

        parms = New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", title)

        ' Adds the problems view joined on project id, giving one row per potential problem across
        ' every project in the group; only pb columns are returned, and the sort key is prefixed
        ' with pb.
        sql = "SELECT pb.* " &
              " FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vproblems as pb" &
              " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" &
              " and pb.projectid = p.id order by pb." & orderBy

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"
        PrintReport("rptGroupProblems", parms, dt)
    End Sub
#End Region

#Region "Group Conversion Notes"
    Public Enum GroupNotesReportType
        ByProjectName
        ByType
        BySeverity
    End Enum

    Public Sub PrintGroupNotes(projectGroupId As Integer, reportType As GroupNotesReportType)
        Dim parms As Hashtable
        Dim projectGroup As ProjectGroupTable
        Dim sql As String
        Dim dt As DataTable
        Dim title As String
        Dim orderBy As String

        title = ""
        orderBy = ""

        Select Case reportType
            Case GroupNotesReportType.ByProjectName
                title = "Conversion Notes by Project Name"
                orderBy = "ProjectNameWithoutDirectory"
            Case GroupNotesReportType.BySeverity
                title = "Conversion Notes by Severity"
                orderBy = "Severity"
            Case GroupNotesReportType.ByType
                title = "Conversion Notes by Type"
                orderBy = "NoteType"
        End Select

        projectGroup = New ProjectGroupTable(projectGroupId)

        parms = New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", title)

        ' Same join shape as the problems report but over vnotes, returning one row per conversion
        ' note with the sort key prefixed by n.
        sql = "SELECT n.* " &
              " FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vnotes as n" &
              " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" &
              " and n.projectid = p.id order by n." & orderBy

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"
        PrintReport("rptGroupNotes", parms, dt)
    End Sub
#End Region

#Region "Group CSharp Compiler Errors"
    Public Enum GroupErrorsReportType
        ByProjectName
        BySeverity
        ByErrorCode
    End Enum

    Public Sub PrintGroupErrors(projectGroupId As Integer, reportType As GroupErrorsReportType)
        Dim parms As Hashtable
        Dim projectGroup As ProjectGroupTable
        Dim sql As String
        Dim dt As DataTable
        Dim title As String
        Dim orderBy As String

        title = ""
        orderBy = ""

        Select Case reportType
            Case GroupErrorsReportType.ByProjectName
                title = ModCSharp.TargetLanguageName & " Compiler Errors by Project Name"
                ' These sort keys carry their own table prefix because the query below appends
                ' orderBy bare and selects both e and p columns.
                orderBy = "p.ProjectNameWithoutDirectory"
            Case GroupErrorsReportType.BySeverity
                title = ModCSharp.TargetLanguageName & " Compiler Errors by Severity"
                orderBy = "e.Severity"
            Case GroupErrorsReportType.ByErrorCode
                title = ModCSharp.TargetLanguageName & " Compiler Errors by Error Code"
                orderBy = "[e.error nbr]"
        End Select

        projectGroup = New ProjectGroupTable(projectGroupId)

        parms = New Hashtable
        parms.Add("projectListName", projectGroup.Name)
        parms.Add("title", title)

        sql = "SELECT e.*, p.* " &
              " FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp,  vcompilererrors as e" &
              " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" &
              " and e.projectid = p.id order by " & orderBy

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"
        ' Shortens file names and strips whitespace from both code-line columns before the table
        ' reaches the layout.
        FixProjectErrorsDataTable(dt)
        PrintReport("rptGroupErrors", parms, dt)
    End Sub
#End Region
#End Region

#Region "Records"
    ''' <summary>
    ''' Prints one compiler error from report parameters alone; no DataTable is passed, so the
    ''' parameter-only PrintReport overload is used.
    ''' </summary>
    Public Sub PrintCompilerError(compilerErrorId As Integer)
        Dim parms As Hashtable
        Dim compilerError As CompilerErrorTable

        compilerError = New CompilerErrorTable(compilerErrorId)

        parms = New Hashtable
        parms.Add("severity", compilerError.CompilerErrorSeverity.Description)
        parms.Add("errorNbr", compilerError.ErrorNumber)
        parms.Add("projectName", compilerError.Project.Name)
        parms.Add("fileName", compilerError.File.Name)
        parms.Add("errorMsg", compilerError.ErrorText)
        parms.Add("vbLineNbr", compilerError.VBLineNbr)
        ' Both code lines are trimmed so leading and trailing spaces do not print.
        parms.Add("vbLine", compilerError.VBLineText.Trim)
        parms.Add("csLineNbr", compilerError.LineNbr)
        parms.Add("csLine", compilerError.AfterLineText.Trim)
        PrintReport("rptCompilerError", parms)
    End Sub

    Public Sub PrintProblem(problemId As Integer)
        Dim parms As Hashtable
        Dim problem As ProblemTable

        problem = New ProblemTable(problemId)

        parms = New Hashtable
        parms.Add("severity", problem.ProblemSeverity.Description)
        parms.Add("problem", problem.ProblemType.ShortDescription)
        parms.Add("projectName", problem.Project.Name)
        parms.Add("fileName", problem.File.Name)
        parms.Add("description", problem.LongDescription)
        ' A line number of 0 is printed as a blank field rather than as 0.
        If problem.LineNumber = 0 Then
            parms.Add("vbLineNbr", "")
        Else
            parms.Add("vbLineNbr", problem.LineNumber)
        End If
        parms.Add("vbLine", problem.Line.Trim)
        PrintReport("rptProblem", parms)
    End Sub

    Public Sub PrintConversionNote(conversionNoteId As Integer)
        Dim parms As Hashtable
        Dim note As ConversionNoteTable

        note = New ConversionNoteTable(conversionNoteId)

        parms = New Hashtable
        parms.Add("severity", note.ConversionNoteSeverity.Description)
        parms.Add("type", note.ConversionNoteType.ShortDescription)
        parms.Add("projectName", note.Project.Name)
        parms.Add("fileName", note.File.Name)
        ' The description comes from the note's type, whereas PrintProblem uses the problem's own
        ' long description.
        parms.Add("description", note.ConversionNoteType.LongDescription)
        parms.Add("vbLineNbr", note.VBLineNbr)
        parms.Add("vbLine", note.VBLineText.Trim)
        parms.Add("csLineNbr", note.LineNbr)
        parms.Add("csLine", note.AfterLineText.Trim)
        PrintReport("rptConversionNote", parms)
    End Sub

    ''' <summary>
    ''' Lists each file in the project with its line, problem, note and error counts, plus an Action
    ''' column saying whether the file is converted or copied, followed by a TOTAL row.
    ''' </summary>
    Public Sub PrintFilesInProject(project As VBProjectFile)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim totalVbLines As Integer
        Dim totalCsLines As Integer
        Dim totalProblems As Integer
        Dim totalNotes As Integer
        Dim totalErrors As Integer

        parms = New Hashtable
        parms.Add("projectName", project.FileName)

        sql = "GetFilesInProject"
        ' The stored procedure receives the project id as its proj_id parameter.
        dt = ModDatabase.ExecStoredProcedureReturnDataTable(sql, "proj_id", project.Id)
        dt.TableName = "printTable"

        dt.Columns.Add("Action")

        totalVbLines = 0
        totalCsLines = 0
        totalProblems = 0
        totalNotes = 0
        totalErrors = 0
        For Each dr In dt.Rows
            ' These casts are not wrapped in Try, so a DBNull in any count column raises an
            ' exception out of this method, unlike the guarded sums in PrintProjectsInGroup.
            totalVbLines += CInt(dr("VBLinesOfCode"))
            totalCsLines += CInt(dr("CSLinesOfCode"))
            totalProblems += CInt(dr("Problems"))
            totalNotes += CInt(dr("Notes"))
            totalErrors += CInt(dr("Errors"))
            ' The name is upper-cased so the extension test ignores case: Form1.vb and MODULE.VB
            ' become Convert, while App.config becomes Copy.
            If dr("FileName").ToString.ToUpper Like "*.VB" Then
                dr("Action") = "Convert"
            Else
                dr("Action") = "Copy"
            End If
        Next
        ' Values fill columns by position, so this relies on the procedure returning a name column
        ' followed by the five counts in this order; with six returned columns, TOTAL lands in the
        ' Action column added above.
        dt.Rows.Add("", totalVbLines, totalCsLines, totalProblems, totalNotes, totalErrors, "TOTAL")

        PrintReport("rptFilesInProject", parms, dt)
    End Sub
#End Region

#Region "Potential Problems"
    ''' <summary>
    ''' A fileId of 0, the default, reports the whole project; any other value adds a fileid filter
    ''' so only that file's problems print.
    ''' </summary>
    Public Sub PrintProblemsBySeverity(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "projectid = " & project.Id
        If fileId <> 0 Then
            where += " and fileid = " & fileId
        End If

        sql = "select * from vproblems where " & where & " order by severity"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by Severity")

        PrintReport("rptProjectProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Same query and layout as PrintProblemsBySeverity; only the sort column and title differ.
    ''' </summary>
    Public Sub PrintProblemsByType(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "projectid = " & project.Id
        If fileId <> 0 Then
            where += " and fileid = " & fileId
        End If

        sql = "select * from vproblems where " & where & " order by problem"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by Type")
        PrintReport("rptProjectProblems", parms, dt)
    End Sub

    ''' <summary>
    ''' Always covers the whole project and sorts by the view's file column.
    ''' </summary>
    Public Sub PrintProblemsByFile(project As VBProjectFile)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable

        sql = "select * from vproblems where projectid=" & project.Id & " order by file"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Potential Problems by File")
        PrintReport("rptProjectProblems", parms, dt)
    End Sub
#End Region

#Region "Conversion Notes"
    ''' <summary>
    ''' fileId works as in the problems reports: 0 means the whole project, and anything else
    ''' narrows the rows to one file.
    ''' </summary>
    Public Sub PrintNotesBySeverity(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "projectid = " & project.Id
        If fileId <> 0 Then
            where += " and fileid = " & fileId
        End If


        sql = "select * from vnotes where " & where & " order by severity"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by Severity")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub

    Public Sub PrintNotesByType(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "projectid = " & project.Id
        If fileId <> 0 Then
            where += " and fileid = " & fileId
        End If

        sql = "select * from vnotes where " & where & " order by notetype"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by Type")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub

    ''' <summary>
    ''' vnotes is sorted by its filename column, where the problems view is sorted by file.
    ''' </summary>
    Public Sub PrintNotesByFile(project As VBProjectFile)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable

        sql = "select * from vnotes where projectid=" & project.Id & " order by filename"
        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", "Conversion Notes by File")
        PrintReport("rptProjectNotes", parms, dt)
    End Sub
#End Region

#Region "CSharp Compiler Errors"
    'Fix file name (strip dir to make it shorter), and strip white space in lines so they'll fit on report
    Private Sub FixProjectErrorsDataTable(dt As DataTable)
        Dim dr As DataRow

        ' Rewrites rows in place and needs File, C# Line Text and VB Line Text columns; a table
        ' without one of them throws.
        For Each dr In dt.Rows
            ' Mid is 1-based, so starting at 4 drops the first three characters; for example,
            ' C:\src\a.vb becomes src\a.vb.
            dr("File") = Mid(dr("File").ToString, 4)
            dr("C# Line Text") = ModMain.StripWhitespace(dr("C# Line Text").ToString)
            dr("VB Line Text") = ModMain.StripWhitespace(dr("VB Line Text").ToString)
        Next
    End Sub

    ''' <summary>
    ''' Filters on c.projectid, plus c.fileid when fileId is nonzero, against the vcompilererrors
    ''' view.
    ''' </summary>
    Public Sub PrintCompilerErrorsBySeverity(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "c.projectid = " & project.Id
        If fileId <> 0 Then
            where += " and c.fileid = " & fileId
        End If

        sql = "select * from vcompilererrors where " & where & " order by severity"

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        ' Called here before TableName is set and in PrintGroupErrors after it; the order does not
        ' matter because the fix only touches row values.
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", ModCSharp.TargetLanguageName & " Compiler Errors by Severity")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub

    Public Sub PrintCompilerErrorsByErrorCode(project As VBProjectFile, Optional fileId As Integer = 0)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "c.projectid = " & project.Id
        If fileId <> 0 Then
            where += " and c.fileid = " & fileId
        End If

        sql = "select * from vcompilererrors where " & where & " order by [error nbr]"

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", ModCSharp.TargetLanguageName & " Compiler Errors by Error Code")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub

    ''' <summary>
    ''' Whole-project variant sorted by file; it takes no fileId, so the where clause is the project
    ''' filter alone.
    ''' </summary>
    Public Sub PrintCompilerErrorsByFile(project As VBProjectFile)
        Dim parms As Hashtable
        Dim sql As String
        Dim dt As DataTable
        Dim where As String

        where = "c.projectid = " & project.Id

        sql = "select * from vcompilererrors where " & where & " order by file"

        dt = ModDatabase.ExecSqlReturnDataTable(sql)
        FixProjectErrorsDataTable(dt)
        dt.TableName = "printTable"

        parms = New Hashtable
        parms.Add("projectName", project.FileName)
        parms.Add("title", ModCSharp.TargetLanguageName & " Compiler Errors by File")
        PrintReport("rptProjectErrors", parms, dt)
    End Sub
#End Region

#Region "Side by Side Code"
    Public Sub PrintSideBySideCode(file As VBFile)
        ' Treat CS and VB as two files.  As we read through the VB file, it's lines will be inserted
        ' before the corresponding line in the CS output file.  So temporarily referred to in the
        ' code as files VB and CS.
        ' vbLine and csLine identify the next line to be printed.
        '
        ' The crossRef array contains pairs of line numbers.  Each pair identifies a specific VB line
        ' number and it's corresponding CS line number.  There may be more than one CS line following
        ' the corresponding VB line.
        Dim csLines() As String
        Dim vbLines() As String
        Dim crossRef() As String            'pairs of vb line/csLine crossreferences
        Dim vbLine As Integer               'next line to print from VB file
        Dim csLine As Integer               'next line to print from CS file
        Dim ndxCrossRef As Integer          'index into crossRef array
        Dim parms As Hashtable
        Dim dt As DataTable
        Dim lineFirst As Integer            'Starting line
        Dim vbStmt As String
        Dim csSide As String                'the cs line nbr printed beside the vb line
        Dim extraVbLines As Integer         'nbr of extra vb lines because a statement is more than one line
        Dim vbIndex As Integer
        Dim lastCsLineNbr As Integer
        Dim ftr As StreamReader
        Dim vbStr As String
        Dim csNbr As Integer
        Dim csStr As String

        Try
            ' Returns before MouseBusy, so this path needs no cursor reset.
            If file Is Nothing Then Return

            ' Every later exit, whether the no-cross-reference return, the normal path or the
            ' Catch, calls MouseNormal.
            MouseBusy()

            'get cross reference info for this file
            crossRef = file.LineCrossRef
            ' Without cross-reference pairs there is nothing to align, so no report is shown.
            If crossRef Is Nothing Then
                MouseNormal()
                Return
            End If

            'load array of lines from vb file
            ReDim vbLines(-1)
            ' Both arrays start empty, so a failed read below leaves a zero-length array and the
            ' report still prints the other side.
            ReDim csLines(-1)
            Try
                'build array of lines
                ftr = New StreamReader(file.FileName)
                ' Lines are split on CR LF only; a file with bare LF line endings comes back as a
                ' single element.
                vbLines = Split(ftr.ReadToEnd(), vbCrLf)
                ftr.Close()
                ftr = Nothing
            Catch ex As Exception
                ModMain.HandleException(ex)
            End Try

            'load array of lines from CS file
            Try
                ' The target path is the project's target directory concatenated directly with the
                ' target file name.
                ftr = New StreamReader(file.Project.TargetDirectory & file.TargetFileName)
                csLines = Split(ftr.ReadToEnd(), vbCrLf)
                ftr.Close()
                ftr = Nothing
            Catch ex As Exception
                ModMain.HandleException(ex)
            End Try

            'build data table for report
            dt = New DataTable("printTable")
            ' Columns are untyped, so numbers and blanks mix freely; every dt.Rows.Add below
            ' follows this VB number, VB text, C# number, C# text order.
            dt.Columns.Add("VBLineNbr")
            dt.Columns.Add("VBLineText")
            dt.Columns.Add("CSLineNbr")
            dt.Columns.Add("CSLineText")

            'Print initial lines until we find a VB line
            lastCsLineNbr = 0
            extraVbLines = 0
            vbLine = 0
            ' Header lines pair VB line i with C# line i at the same index. On exit, lastCsLineNbr
            ' and vbLine hold the number of header rows printed. For example, 3 Imports lines and
            ' 1 blank line give 4.
            For lineFirst = 0 To vbLines.Length - 1
                vbStr = vbLines(lineFirst)
                ' Stops early when the C# file has fewer lines than the header block.
                If lineFirst > csLines.Length - 1 Then Exit For
                csStr = csLines(lineFirst)

                ' An Imports/using pair, or a line blank on both sides, counts as header; the
                ' empty Then branch falls through so the row is still added.
                If vbStr.Trim.ToUpper Like "IMPORTS *" AndAlso _
                   csStr.Trim.ToUpper Like "USING *" Then
                ElseIf vbStr.Trim <> "" OrElse csStr.Trim <> "" Then
                    'reached the end of initial lines
                    Exit For
                End If

                dt.Rows.Add(lineFirst + 1, vbStr, lineFirst + 1, csStr)
                lastCsLineNbr = lineFirst + 1
                vbLine = lineFirst + 1
            Next

            'Loop through each VB line which has an assoc csLines
            For ndxCrossRef = 0 To crossRef.Length - 1 Step 2
                ' Each pair is a VB line number followed by a C# line number, both 1-based; a C#
                ' number of 0 prints the VB line with an empty C# side.
                vbIndex = CInt(crossRef(ndxCrossRef))
                csNbr = CInt(crossRef(ndxCrossRef + 1))

                ' vbLine is set only by the header loop, so this skips pairs for VB lines already
                ' printed as header rows.
                If vbIndex > vbLine Then
                    'print any cs lines up to the next reference from a VB line
                    'cs line nbr(est)
                    For csLine = lastCsLineNbr + 1 To csNbr - 1
                        If csLine <= csLines.Length - 1 Then
                            dt.Rows.Add("", "", csLine, csLines(csLine - 1))
                        End If
                        ' The gap fill below and the final loop both resume from lastCsLineNbr.
                        lastCsLineNbr = csLine
                    Next

                    If vbIndex - 1 <= vbLines.Length - 1 Then
                        'now print next vb line
                        vbStmt = vbLines(vbIndex - 1 + extraVbLines)
                        csSide = ""
                        csStr = ""
                        ' The C# number and text are shown only for a nonzero csNbr inside the C#
                        ' array; otherwise both C# cells stay blank.
                        If csNbr - 1 <= csLines.Length - 1 AndAlso csNbr <> 0 Then
                            csSide = csNbr.ToString
                            csStr = csLines(csNbr - 1)
                        End If
                        dt.Rows.Add(vbIndex + extraVbLines, vbStmt, csSide, csStr)

                        'if this was a mulit-line statement, t's other lines will not be in cs code
                        'add blank lines for these lines
                        Do While vbStmt Like "* _"
                            extraVbLines += 1
                            vbStmt = vbLines(vbIndex - 1 + extraVbLines)
                            dt.Rows.Add(vbIndex + extraVbLines, vbStmt, "", "")
                        Loop
                    End If

                    ' A csNbr of 0 leaves lastCsLineNbr alone, so the next gap fill continues from
                    ' the last real C# line.
                    If csNbr <> 0 Then lastCsLineNbr = csNbr
                End If
            Next

            'print remaining cs lines
            For csLine = lastCsLineNbr + 1 To csLines.Length
                dt.Rows.Add("", "", csLine, csLines(csLine - 1))
            Next

            parms = New Hashtable
            parms.Add("fileName", file.FileName)

            ' The cursor is restored before PrintReport because the preview dialog is modal and
            ' stays open until the user closes it.
            MouseNormal()

            PrintReport("rptSideBySide", parms, dt)

        Catch ex As Exception
            MouseNormal()
            ModMain.HandleException(ex)
            ' Any failure while reading, building or previewing lands here, and the user sees this
            ' message after the exception handler runs.
            MsgBox("Error - Can't Print Side by Side Code Report", MsgBoxStyle.Exclamation, "Can't Print Side by Side Report")
        End Try
    End Sub
#End Region

#Region "Generic Methods"
    ''' <summary>
    ''' Builds the layout path by appending reports\, the report name and .xml to the startup path;
    ''' for example, rptProblem becomes reports\rptProblem.xml under it.
    ''' </summary>
    Private Function MakeReportFileName(reportFile As String) As String
        MakeReportFileName = ModCSharp.ApplicationStartupPath() & "reports\" & reportFile & ".xml"
    End Function

    ''' <summary>
    ''' Parameters are set before the layout XML is loaded, then the document is shown in a modal
    ''' 650 by 600 preview; the dialog and document are disposed once it closes.
    ''' </summary>
    Public Sub PrintReport(reportXmlFile As String, parms As Hashtable)
        Dim dadoc As daReport.DaPrintDocument

        dadoc = New daReport.DaPrintDocument
        dadoc.SetParameters(parms)
        dadoc.setXML(MakeReportFileName(reportXmlFile))
        Dim pp As New PrintPreviewDialog
        pp.Document = dadoc
        pp.Size = New System.Drawing.Size(650, 600)
        pp.ShowDialog()
        pp.Dispose()
        dadoc.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the parameter-only overload but also attaches the DataTable after the layout is
    ''' loaded; every caller in this module names that table printTable first.
    ''' </summary>
    Public Sub PrintReport(reportXmlFile As String, parms As Hashtable, dt As DataTable)
        Dim dadoc As daReport.DaPrintDocument

        dadoc = New daReport.DaPrintDocument
        dadoc.SetParameters(parms)
        dadoc.setXML(MakeReportFileName(reportXmlFile))
        dadoc.AddData(dt)
        Dim pp As New PrintPreviewDialog
        pp.Document = dadoc
        pp.Size = New System.Drawing.Size(650, 600)
        pp.ShowDialog()
        pp.Dispose()
        dadoc.Dispose()
    End Sub

#End Region
End Module
