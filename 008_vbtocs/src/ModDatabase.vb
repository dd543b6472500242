' Gives the converter one shared OLE DB connection and a set of helpers that store and read
' conversion data: projects, files, project groups, problems, compiler errors, conversion notes
' and per-file statistics. Most routines call stored procedures through ExecStoredProcedure,
' passing alternating parameter names and values, while a few build SQL text and run it through
' ExecSelect, ExecSql or their own OleDbCommand. Con must be assigned and opened with OpenDatabase
' before any query, and every reader handed back holds that connection until the caller closes it.
' Problem descriptions, severities and compiler error type ids are cached in module-level
' Hashtables after their first lookup. When the target language is J#, most routines return at
' once with an empty or zero result and do not touch the database.
Imports System.Data.OleDb

Public Module ModDatabase

    ''' <summary>
    ''' The single connection used by every command in this module; it is assigned from outside
    ''' through Con and is never created here.
    ''' </summary>
    Private m_Con As OleDbConnection
    ''' <summary>
    ''' Assigning a connection does not open it; OpenDatabase has to be called afterwards.
    ''' </summary>
    Public Property Con() As OleDbConnection
        Get
            Return m_Con
        End Get
        Set(ByVal Value As OleDbConnection)
            m_Con = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes the shared connection if one was assigned. Failures are shown in a message box and
    ''' not raised, so the caller always carries on.
    ''' </summary>
    Sub CloseDatabase()
        Try
            If Not (m_Con Is Nothing) Then
                m_Con.Close()
            End If
        Catch ex As Exception
            MsgBox("Error Closing Database: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the assigned connection and must run before any other routine here queries. An
    ''' unassigned connection is skipped silently, and errors are only shown, so a failed open
    ''' surfaces later as failing queries.
    ''' </summary>
    Sub OpenDatabase()
        Try
            If Not (m_Con Is Nothing) Then
                m_Con.Open()
            End If
        Catch ex As Exception
            MsgBox("Error Opening Database: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a statement that returns no rows. Errors are shown in a message box together with the
    ''' SQL text and are not rethrown, so callers such as UpdateRow and InsertRow never receive
    ''' them.
    ''' </summary>
    Sub ExecSql(ByVal sql As String)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error Executing Sql: " & sql & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a text query and returns the open reader with no error handling, so exceptions reach
    ''' the caller, who must close the reader to free the shared connection.
    ''' </summary>
    Function ExecSelect(ByVal sql As String) As OleDbDataReader
        Dim com As New OleDbCommand(sql, Con)
        Return com.ExecuteReader()
    End Function

    ''' <summary>
    ''' Records a project-wide problem, then raises a ConversionProblem event on the project.
    ''' Leaving out longDescription passes an empty string, so the stored text becomes the problem
    ''' type's default description.
    ''' </summary>
    Sub InsertProjectProblem(ByVal p As VBProjectFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        Dim longDesc As String = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertProjectProblem", _
                            "project_id", p.Id, _
                            "problem_type_id", problemTypeId, _
                            "long_description", longDesc)
        ' ExecStoredProcedure catches its own errors, so this event is raised whether or not the
        ' row was written.
        p.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    Sub InsertFileProblem(ByVal f As VBFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ' Files that are excluded from problem reporting get neither a row nor an event.
        If Not f.ShouldGenerateProblemsForFile Then Return
        Dim longDesc As String = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertFileProblem", _
                            "project_id", f.Project.Id, _
                            "problem_type_id", problemTypeId, _
                            "file_id", f.Id, _
                            "long_description", longDesc)
        f.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    ''' <summary>
    ''' Records a problem tied to one source line, storing the physical line number and its trimmed
    ''' text together with the project and file ids, then raises the same event as the file-level
    ''' version.
    ''' </summary>
    Sub InsertLineProblem(ByVal l As LogicalLine, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        If Not l.File.ShouldGenerateProblemsForFile Then Return
        Dim longDesc As String = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertLineProblem", _
                            "project_id", l.Project.Id, _
                            "problem_type_id", problemTypeId, _
                            "file_id", l.File.Id, _
                            "line_number", l.PhysicalLine.LineNumber, _
                            "line", l.PhysicalLine.Text.Trim, _
                            "long_description", longDesc)
        l.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub

    ''' <summary>
    ''' A non-empty caller text wins. An empty one, including the Optional default of the Insert
    ''' routines, falls back to the problem type's stored description.
    ''' </summary>
    Private Function GetLongDescription(ByVal descPassed As String, ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        If descPassed.Length > 0 Then Return descPassed
        Return GetDefaultLongDescription(problemTypeId)
    End Function

    ''' <summary>
    ''' Fills every #NAME# placeholder in the default description. For example, a description
    ''' "#NAME# is unused" with name "x" becomes "x is unused". A description without the
    ''' placeholder comes back unchanged.
    ''' </summary>
    Function SubstituteLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes, ByVal name As String) As String
        Dim s As String = GetDefaultLongDescription(problemTypeId)
        Return Replace(s, "#NAME#", name)
    End Function

    ''' <summary>
    ''' Cache of default descriptions keyed by problem type. It is filled on first use and never
    ''' cleared, so later edits to the ProblemType table are not seen by this process.
    ''' </summary>
    Private m_LongDescriptions As New Hashtable
    Private Function GetDefaultLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        ' Under J# an empty string is returned without reading or filling the cache.
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return ""
        If Not m_LongDescriptions.ContainsKey(problemTypeId) Then
            Dim s As String
            ' The enum value is concatenated into the query as its number, and only the first row
            ' is read.
            Dim r As OleDbDataReader = ModDatabase.ExecSelect("select LongDescription from ProblemType where Id = " & problemTypeId)
            r.Read()
            s = r.GetString(0)
            r.Close()
            m_LongDescriptions.Add(problemTypeId, s)
        End If
        Return m_LongDescriptions(problemTypeId)

    End Function

    ''' <summary>
    ''' Cache of severities keyed by problem type, filled through GetProblemSeverity on first
    ''' request and never cleared.
    ''' </summary>
    Private m_Severities As New Hashtable
    Function GetSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        If Not m_Severities.ContainsKey(problemTypeId) Then
            m_Severities.Add(problemTypeId, GetProblemSeverity(problemTypeId))
        End If
        Return m_Severities(problemTypeId)
    End Function

    ''' <summary>
    ''' Returns one CompilerErrorTable for each id that the GetLineFixHistory procedure lists for
    ''' the given compiler error, in reader order. An empty list comes back under J#, when the
    ''' procedure yields no rows, or after an error has gone to HandleException.
    ''' </summary>
    Function GetLineFixHistory(ByVal compilerErrorId As Integer) As ArrayList
        Dim rval As New ArrayList
        Dim r As OleDbDataReader = Nothing
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return rval
            r = ExecStoredProcedure("GetLineFixHistory", "compiler_error_id", compilerErrorId)
            If r Is Nothing Then Return rval
            Dim compilerErrorIds As New ArrayList
            While r.Read
                compilerErrorIds.Add(r.GetInt32(0))
            End While
            ' All ids are collected and the reader is closed before any CompilerErrorTable is
            ' built, so no reader is still open on the shared connection while those objects are
            ' created.
            r.Close()
            For Each i As Integer In compilerErrorIds
                rval.Add(New CompilerErrorTable(i))
            Next
            Return rval
        Catch ex As Exception
            ModMain.HandleException(ex)
            ' Here r may be Nothing or already closed, so the close is wrapped to keep the handler
            ' itself from throwing.
            Try
                r.Close()
            Catch
            End Try
            Return rval
        End Try
    End Function

    ''' <summary>
    ''' Reads the first column of the procedure's first row as the severity number and returns it as
    ''' the severity enum. Under J# every type is reported as Low, and GetSeverity then caches that
    ''' value.
    ''' </summary>
    Private Function GetProblemSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return ModProblemSeverity.ProblemSeverity.Low
        Dim r As OleDbDataReader
        Dim severity As Integer

        r = ExecStoredProcedure("GetProblemSeverity", _
                                "problem_type_id", problemTypeId)
        r.Read()
        severity = r.GetInt32(0)
        r.Close()
        Return severity
    End Function

    ''' <summary>
    ''' Trims the text, doubles each single quote and wraps the result in quotes; O'Neil becomes
    ''' 'O''Neil'.
    ''' </summary>
    Private Function SqlString(ByVal s As String) As String
        Return "'" & s.Trim.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Counts the problems in one problem set per severity description by joining Problem to
    ''' ProblemType to ProblemSeverity. The group by makes each description unique, so Hashtable.Add
    ''' never meets a duplicate key. A set with no problems gives an empty table.
    ''' </summary>
    Function ProblemsBySeverity(ByVal problemSetId As Integer) As Hashtable
        Dim severity As String
        Dim count As Integer
        Dim h As New Hashtable
        Dim r As OleDbDataReader

        r = ExecSelect("SELECT ps.description, count(*) FROM ProblemSeverity ps, Problem p , problemtype pt where(pt.id = p.problemtypeid) and pt.problemseverityid=ps.id and p.problemsetid=" & problemSetId & " group by ps.description")

        While r.Read
            severity = r.GetString(0)
            count = r.GetInt32(1)
            h.Add(severity, count)
        End While
        r.Close()

        Return h
    End Function

    ''' <summary>
    ''' Keeps the five files with the most problems and folds all others into one "Other" entry.
    ''' With counts 10, 8, 6, 5, 4, 3 and 2, the first five become entries and Other gets 3 + 2 = 5.
    ''' With five files or fewer, no Other entry is added. Rows with an empty file name are left out
    ''' by the query.
    ''' </summary>
    Function ProblemsByFile(ByVal problemSetId As Integer) As Hashtable
        Dim file As String
        Dim count As Integer
        Dim h As New Hashtable
        Dim r As OleDbDataReader
        Dim remainder As Integer

        r = ModDatabase.ExecSelect("SELECT file,count(*) from problem where len(file) > 0 and problemsetid=" & problemSetId & " group by file  order by count(*) desc")
        Dim i As Integer = 0
        remainder = 0
        While r.Read
            i += 1
            ' i counts the rows read, so rows six onward only add to remainder; the descending
            ' sort makes those the smallest counts.
            If i > 5 Then
                remainder += r.GetInt32(1)
            Else
                file = r.GetString(0)
                count = r.GetInt32(1)
                h.Add(file, count)
            End If
        End While
        r.Close()

        If remainder > 0 Then
            h.Add("Other", remainder)
        End If

        Return h
    End Function

    ''' <summary>
    ''' Same top-five-plus-Other shape as ProblemsByFile, keyed by each problem type's short
    ''' description.
    ''' </summary>
    Function ProblemsByType(ByVal problemSetId As Integer) As Hashtable
        Dim type As String
        Dim count As Integer
        Dim h As New Hashtable
        Dim r As OleDbDataReader
        Dim remainder As Integer

        r = ModDatabase.ExecSelect("SELECT pt.shortdescription,count(*) from problem p, problemtype pt where problemsetid=" & problemSetId & " and p.problemtypeid = pt.id group by pt.shortdescription order by count(*) desc")
        Dim i As Integer = 0
        remainder = 0
        While r.Read
            i += 1
            If i > 5 Then
                remainder += r.GetInt32(1)
            Else
                type = r.GetString(0)
                count = r.GetInt32(1)
                h.Add(type, count)
            End If
        End While
        r.Close()

        If remainder > 0 Then
            h.Add("Other", remainder)
        End If

        Return h
    End Function


    ''' <summary>
    ''' Runs a stored procedure and copies its whole result into a DataTable, so no reader stays
    ''' open afterwards. parms alternates name and value; ("project_id", 7) adds one parameter named
    ''' project_id with value 7. Any failure, including an odd number of items, returns Nothing.
    ''' </summary>
    Function ExecStoredProcedureReturnDataTable(ByVal procName As String, ByVal ParamArray parms() As Object) As DataTable
        Dim com As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim i As Integer
        Dim keyIndex As Integer
        Try
            com = New OleDbCommand(procName, Con)
            ' The StoredProcedure command type makes procName the name of a procedure rather than
            ' SQL text.
            com.CommandType = CommandType.StoredProcedure
            ' With no parameters UBound is -1, so the loop body never runs.
            For i = 0 To UBound(parms) Step 2
                ' The name is the ToString of the even item, and the following item is passed on
                ' as the value unchanged.
                com.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            da = New OleDbDataAdapter(com)
            dt = New DataTable
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            For Each s As String In parms
                keyIndex += 1
            Next
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Text-query counterpart of the routine above. Failures return Nothing without any message.
    ''' </summary>
    Function ExecSqlReturnDataTable(ByVal sql As String) As DataTable
        Try
            Dim com As OleDbCommand
            com = New OleDbCommand(sql, Con)
            com.CommandType = CommandType.Text
            Dim da As New OleDbDataAdapter(com)
            Dim dt As New DataTable
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Central call used by most routines here; the pairs in parms become named parameters in
    ''' order. A result with no rows is closed and reported as Nothing, which is what insert, update
    ''' and delete procedures produce. A non-Nothing result therefore always has at least one row
    ''' and must be closed by the caller. Errors are swallowed and also give Nothing.
    ''' </summary>
    Function ExecStoredProcedure(ByVal procName As String, ByVal ParamArray parms() As Object) As OleDbDataReader
        Dim com As OleDbCommand
        Dim r As OleDbDataReader
        Dim i As Integer
        Dim keyIndex As Integer
        Try
            com = New OleDbCommand(procName, Con)
            com.CommandType = CommandType.StoredProcedure
            For i = 0 To UBound(parms) Step 2
                com.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            r = com.ExecuteReader()
            If Not r.HasRows Then
                r.Close()
                Return Nothing
            End If
            Return r
        Catch ex As Exception
            For Each s As String In parms
                keyIndex += 1
            Next
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the id of the file row for directory plus name, inserting the row first when
    ''' FindFile reports 0. Under J# 0 is returned, and callers cannot tell that apart from not
    ''' found.
    ''' </summary>
    Function InsertOrFindFile(ByVal directory As String, ByVal fileName As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim fileId As Integer
        fileId = FindFile(directory, fileName)
        If fileId = 0 Then
            fileId = InsertFile(directory, fileName)
        End If
        Return fileId
    End Function

    ''' <summary>
    ''' Looks the file up by the full path built by MakeFullFileName, so a directory given with or
    ''' without a trailing backslash finds the same row. Returns 0 when nothing matches. On an error
    ''' a message box is shown and the function ends without a Return, which yields the Integer
    ''' default of 0.
    ''' </summary>
    Function FindFile(ByVal directory As String, ByVal fileName As String) As Integer
        Try
            Dim id As Integer
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim fullFileName As String = MakeFullFileName(directory, fileName)
            Dim r As OleDbDataReader = ExecStoredProcedure("FindFile", "fileName", fullFileName)
            If r Is Nothing Then Return 0
            ' ExecStoredProcedure already turns an empty result into Nothing, so this branch only
            ' guards the read below.
            If Not r.HasRows Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Trims the directory and adds a backslash only when one is missing: "C:\src" and "C:\src\"
    ''' with "a.vb" both give "C:\src\a.vb". The file name itself is neither trimmed nor checked.
    ''' </summary>
    Private Function MakeFullFileName(ByVal directory As String, ByVal fileName As String) As String
        Dim s As String = directory.Trim
        If Right(s, 1) <> "\" Then
            s = s + "\"
        End If
        s = s & fileName
        Return s
    End Function

    ''' <summary>
    ''' Stores both the full path and the bare name, then reads the new id back through FindFile,
    ''' because the insert procedure returns no rows.
    ''' </summary>
    Function InsertFile(ByVal directory As String, ByVal fileName As String) As Integer
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim fullFileName As String = MakeFullFileName(directory, fileName)
            ExecStoredProcedure("InsertFile", _
                                "fileName", fullFileName, _
                                "fileNameWithoutDirectory", fileName)
            Return FindFile(directory, fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Finds the project by its full file name and inserts it when FindProject returns 0.
    ''' </summary>
    Function InsertOrFindProject(ByVal p As VBProjectFile) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim projectId As Integer = FindProject(p.FileName)
        If projectId = 0 Then
            projectId = InsertProject(p)
        End If
        Return projectId
    End Function

    ''' <summary>
    ''' Same as the overload above, but it takes the path alone; InsertProject(String) derives the
    ''' bare name.
    ''' </summary>
    Function InsertOrFindProject(ByVal fileName As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim projectId As Integer = FindProject(fileName)
        If projectId = 0 Then
            projectId = InsertProject(fileName)
        End If
        Return projectId
    End Function

    ''' <summary>
    ''' Matches on the full project file name. A result of 0 means no match or, after a message box,
    ''' an error.
    ''' </summary>
    Function FindProject(ByVal fileName As String) As Integer
        Try
            Dim id As Integer
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim r As OleDbDataReader = ExecStoredProcedure("FindProject", "projectName", fileName)
            If r Is Nothing Then Return 0
            If Not r.HasRows Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup by the bare file name, so projects in different directories can match; the first
    ''' row's id is returned.
    ''' </summary>
    Function FindProjectWithoutDirectory(ByVal fileName As String) As Integer
        Try
            Dim id As Integer
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim r As OleDbDataReader = ExecStoredProcedure("FindProjectWithoutDirectory", "projectName", fileName)
            If r Is Nothing Then Return 0
            If Not r.HasRows Then
                r.Close()
                Return 0
            End If
            r.Read()
            id = r.GetInt32(0)
            r.Close()
            Return id
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Inserts the project with the two names the project object supplies, then reads the id back
    ''' by full name.
    ''' </summary>
    Function InsertProject(ByVal p As VBProjectFile) As Integer
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            ExecStoredProcedure("InsertProject", _
                                "projectName", p.FileName, _
                                "projectNameWithoutDirectory", p.FileNameWithoutDirectory)
            Return FindProject(p.FileName)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    Function InsertProject(ByVal fileName As String) As Integer
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            ' The bare name is the text after the last backslash: "C:\p\App.vbproj" gives
            ' "App.vbproj", and a name with no backslash is kept whole.
            Dim a As String() = Split(fileName, "\")
            Dim s As String = a(UBound(a))
            ExecStoredProcedure("InsertProject", _
                                "projectName", fileName, _
                                "projectNameWithoutDirectory", s)
            Return FindProject(fileName)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Collects the integer first column of each row. An empty list means no rows or J#.
    ''' </summary>
    Function GetProjectFileRelations(ByVal projectId As Integer) As ArrayList
        Dim rval As New ArrayList
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return rval
        Dim r As OleDbDataReader = ExecStoredProcedure("GetProjectFileRelations", "project_id", projectId)
        If r Is Nothing Then Return rval
        While r.Read
            rval.Add(r.GetInt32(0))
        End While
        r.Close()
        Return rval
    End Function

    ''' <summary>
    ''' Links a file to a project; errors are shown in a message box.
    ''' </summary>
    Sub InsertProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("InsertProjectFile", _
                                "project_id", projectId, _
                                "file_id", fileId)

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    Sub DeleteProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("DeleteProjectFile", _
                                "projectId", projectId, _
                                "fileId", fileId)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only delegates to ProgramOptions.Load.
    ''' </summary>
    Sub LoadData()
        ProgramOptions.Load()
    End Sub

    ''' <summary>
    ''' Removes every problem row the procedure associates with the project.
    ''' </summary>
    Sub DeleteExistingVBCodeProblems(ByVal projectId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectProblems", _
                            "project_id", projectId)
    End Sub

    Sub DeleteExistingConversionNotes(ByVal projectId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectConversionNotes", _
                            "project_id", projectId)
    End Sub

    Sub DeleteExistingCompilerErrors(ByVal projectId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectCompilerErrors", _
                            "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Turns each result row into a Hashtable keyed by column name and closes the reader before
    ''' returning, so callers get plain data. An empty list comes back under J#, for no rows, or
    ''' after an error that has gone to HandleException.
    ''' </summary>
    Function ExecStoredProcedureReturnRows(ByVal procName As String, ByVal ParamArray parms() As Object) As ArrayList
        Dim rows As New ArrayList
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return rows
        Dim r As OleDbDataReader
        Dim h As Hashtable
        Dim i As Integer
        Try
            ' parms is handed on as the array itself, so ExecStoredProcedure receives the same
            ' name/value pairs rather than one nested argument.
            r = ExecStoredProcedure(procName, parms)
            If r Is Nothing Then Return rows
            If Not r.HasRows Then
                r.Close()
                Return rows
            End If
            While r.Read
                h = New Hashtable
                For i = 0 To r.FieldCount - 1
                    h.Add(r.GetName(i), r.GetValue(i))
                Next
                rows.Add(h)
            End While
            r.Close()
            Return rows
        Catch ex As Exception
            HandleException(ex)
            Return rows
        End Try

    End Function

    Function GetProblem(ByVal problemId As Integer) As Hashtable
        ' The first row is returned as a column-name Hashtable.
        Dim rows As ArrayList = ExecStoredProcedureReturnRows("GetProblem", "problem_id", problemId)
        Return rows(0)
    End Function

    Function GetCompilerError(ByVal compilerErrorId As Integer) As Hashtable
        Dim rows As ArrayList = ExecStoredProcedureReturnRows("GetCompilerError", "compiler_error_id", compilerErrorId)
        Return rows(0)
    End Function


    ''' <summary>
    ''' Reads the ConversionNote row directly from its table through GetRow rather than through a
    ''' procedure.
    ''' </summary>
    Function GetNote(ByVal noteId As Integer) As Hashtable
        Return ModDatabase.GetRow("ConversionNote", noteId)
    End Function

    ''' <summary>
    ''' Fills a DataSet with one table per result set of the query. Errors go to HandleException and
    ''' return Nothing.
    ''' </summary>
    Function ExecSqlReturnDataset(ByVal sql As String) As DataSet
        Try
            Dim com As OleDbCommand
            Dim da As OleDbDataAdapter
            Dim ds As DataSet
            com = New OleDbCommand(sql, Con)
            da = New OleDbDataAdapter
            ds = New DataSet
            da.SelectCommand = com
            da.Fill(ds)
            Return ds
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps trimmed upper-case error codes to compiler error type ids. An empty table is the signal
    ''' to load it, or reload it, from the database.
    ''' </summary>
    Private m_CompilerErrorTypes As New Hashtable
    ''' <summary>
    ''' Finds the type id for an error code and inserts a new type when the code is unknown. It
    ''' loads the cache if empty and looks the code up. On a miss it inserts the code, empties the
    ''' cache and jumps back once to reload. A second miss returns 0, as does any error.
    ''' </summary>
    Function GetCompilerErrorTypeId(ByVal errorCode As String, ByVal isWarning As Boolean) As Integer
        Dim inserted As Boolean = False
        Try
TryAgain:
            ' If the procedure yields no usable rows, the table stays empty and the query runs
            ' again on the next call.
            If m_CompilerErrorTypes.Count = 0 Then
                Dim r As OleDbDataReader
                Dim id As Integer
                Dim s As String
                r = ModDatabase.ExecStoredProcedure("GetCompilerErrorTypes")
                If r IsNot Nothing Then
                While r.Read
                    id = r.GetValue(0)
                    ' Rows with id 0 are skipped, so 0 never appears in the cache and stays free
                    ' to mean no type.
                    If id <> 0 Then
                        s = r.GetValue(1)
                        m_CompilerErrorTypes(s.Trim.ToUpper) = id
                    End If
                End While
                r.Close()
                End If
            End If
            ' Cache keys are the codes in trimmed upper-case form, the same form the lookups use.
            If m_CompilerErrorTypes.ContainsKey(errorCode.Trim.ToUpper) Then
                Return m_CompilerErrorTypes(errorCode.Trim.ToUpper)
            Else
                ' inserted limits the retry to one insert, so a code that the reload still lacks
                ' cannot loop forever.
                If inserted Then Return 0
                ExecStoredProcedure("InsertCompilerErrorType", _
                                    "error_code", errorCode, _
                                    "is_warning", isWarning)
                ' Replacing the table with an empty one makes the TryAgain pass reload every type,
                ' including the row just inserted.
                m_CompilerErrorTypes = New Hashtable
                inserted = True
                GoTo TryAgain
            End If
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the integer in the first row of GetIdentity. Errors, including an empty result that
    ''' makes r Nothing, go to HandleException and give 0.
    ''' </summary>
    Function GetIdentity() As Integer
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim r As OleDbDataReader
            Dim k As Integer
            r = ExecStoredProcedure("GetIdentity")
            r.Read()
            k = r.GetInt32(0)
            r.Close()
            Return k
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Stores one compiler error with its type, file and pass number, the original VB line when it
    ''' can be traced, and the line text. It then returns the id that GetMaxCompilerError reports
    ''' afterwards. Returns 0 under J#, for a Nothing argument, or on error.
    ''' </summary>
    Function InsertCompilerError(ByVal ce As CompilerError) As Integer
        Dim vbLineNbr As Integer
        Dim vbLineText As String
        Dim r As OleDbDataReader
        Dim k As Integer
        Dim fileId As Integer
        Dim typeId As Integer

        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        If ce Is Nothing Then
            Debugger.Break()
            Return 0
        End If
        ' This runs before the insert, so a new error code gets its type row first.
        typeId = GetCompilerErrorTypeId(ce.k.ErrorNumber, ce.k.IsWarning)

        ' A file id of 0 is stored when the error is not tied to a VB file.
        fileId = 0
        If ce.VBFile IsNot Nothing Then
            fileId = ce.VBFile.Id
        End If

        Try
            vbLineNbr = 0
            vbLineText = ""
            If ce.TargetLine IsNot Nothing AndAlso ce.TargetLine.LogicalLine IsNot Nothing Then
                vbLineNbr = ce.TargetLine.LogicalLine.OriginalLineNumber
                vbLineText = ce.TargetLine.LogicalLine.PhysicalLine.Text.Trim
            End If
        Catch
            vbLineNbr = 0
            vbLineText = ""
        End Try

        Try
            ' A Nothing LineText is stored as an empty string, and other text is trimmed.
            ExecStoredProcedure("InsertCompilerError", _
                                "project_id", ce.Project.Id, _
                                "file_id", fileId, _
                                "compiler_error_type_id", typeId, _
                                "pass_nbr", ce.Project.Compiler.PassNbr, _
                                "col", ce.k.Column, _
                                "error_number", ce.k.ErrorNumber, _
                                "error_text", ce.k.ErrorText, _
                                "file_name", ce.k.FileName, _
                                "is_warning", ce.k.IsWarning, _
                                "line_nbr", ce.k.Line, _
                                "vb_line_nbr", vbLineNbr, _
                                "vb_line_text", vbLineText, _
                                "line_text", IIf(ce.LineText Is Nothing, "", Trim(ce.LineText)))
            r = ExecStoredProcedure("GetMaxCompilerError")
            k = GetInt(r)
            Return k
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Records how a compiler error was fixed: the fix method, the before and after text passed
    ''' through StripWhitespace, and the used and available line counts.
    ''' </summary>
    Sub UpdateCompilerErrorForFix(ByVal c As CompilerErrorFix)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("UpdateCompilerErrorForFix", _
                                "compiler_error_id", c.CompilerError.Id, _
                                "fix_method", c.CompilerError.FixMethod, _
                                "before_line_text", StripWhitespace(c.TextBefore), _
                                "after_line_text", StripWhitespace(c.TextAfter), _
                                "nbr_used_lines", c.NbrUsedLines, _
                                "nbr_available_lines", c.NbrAvailableLines)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Copies file, project, line numbers and before/after text from the stored compiler error. It
    ''' flags the note to take its line data from that error, which
    ''' UpdateConversionNotesFromCompilerError relies on.
    ''' </summary>
    Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            If ce Is Nothing Then Debugger.Break()
            InsertConversionNote(conversionNoteTypeId, compilerErrorId, ce.FileId, ce.ProjectId, ce.LineNbr, ce.BeforeLineText, ce.AfterLineText, ce.VBLineNbr, ce.VBLineText, True)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same, except the caller's after text replaces the error's. The note is still flagged, so a
    ''' later refresh from the compiler error overwrites that text with the error's own.
    ''' </summary>
    Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer, ByVal afterLineText As String)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            If ce Is Nothing Then Debugger.Break()
            InsertConversionNote(conversionNoteTypeId, compilerErrorId, ce.FileId, ce.ProjectId, ce.LineNbr, ce.BeforeLineText, afterLineText, ce.VBLineNbr, ce.VBLineText, True)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing texts are stored as empty strings. getLinesFromCompilerError is stored with the note
    ''' so later refreshes know which notes to update.
    ''' </summary>
    Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, ByVal compilerErrorId As Integer, _
                                 ByVal fileId As Integer, _
                                 ByVal projectId As Integer, _
                                 ByVal lineNbr As Integer, _
                                 ByVal beforeLineText As String, _
                                 ByVal afterLineText As String, _
                                 ByVal vbLineNbr As Integer, _
                                 ByVal vbLineText As String, _
                                 ByVal getLinesFromCompilerError As Boolean)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            If beforeLineText Is Nothing Then beforeLineText = ""
            If afterLineText Is Nothing Then afterLineText = ""
            If vbLineText Is Nothing Then vbLineText = ""
            ExecStoredProcedure("InsertConversionNote", _
                                "conversion_note_type_id", conversionNoteTypeId, _
                                "compiler_error_id", compilerErrorId, _
                                "file_id", fileId, _
                                "project_id", projectId, _
                                "line_nbr", lineNbr, _
                                "before_line_text", beforeLineText, _
                                "after_line_text", afterLineText, _
                                "vb_line_nbr", vbLineNbr, _
                                "vb_line_text", vbLineText, _
                                "get_lines_from_compiler_error", getLinesFromCompilerError)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the compiler error once and pushes its current line number and texts into each linked
    ''' note whose GetLinesFromCompilerError column is True. Other notes keep their own values.
    ''' </summary>
    Sub UpdateConversionNotesFromCompilerError(ByVal compilerErrorId As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            For Each row As Hashtable In ExecStoredProcedureReturnRows("GetConversionNotesForCompilerError", "compiler_error_id", compilerErrorId)
                If row("GetLinesFromCompilerError") = True Then
                    UpdateConversionNoteLineData(row("Id"), ce.LineNbr, ce.BeforeLineText, ce.AfterLineText, ce.VBLineNbr, ce.VBLineText)
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing texts become empty strings before the update, as in InsertConversionNote.
    ''' </summary>
    Sub UpdateConversionNoteLineData(ByVal conversionNoteId As Integer, _
                             ByVal lineNbr As Integer, _
                             ByVal beforeLineText As String, _
                             ByVal afterLineText As String, _
                             ByVal vbLineNbr As Integer, _
                             ByVal vbLineText As String)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            If beforeLineText Is Nothing Then beforeLineText = ""
            If afterLineText Is Nothing Then afterLineText = ""
            If vbLineText Is Nothing Then vbLineText = ""
            ExecStoredProcedure("UpdateConversionNoteLineData", _
                                "conversion_note_id", conversionNoteId, _
                                "line_nbr", lineNbr, _
                                "before_line_text", beforeLineText, _
                                "after_line_text", afterLineText, _
                                "vb_line_nbr", vbLineNbr, _
                                "vb_line_text", vbLineText)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the pass number that finished the project's conversion; errors go to HandleException.
    ''' </summary>
    Sub UpdateProjectFinalPassNbr(ByVal projectId As Integer, ByVal finalPassNbr As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("UpdateProjectFinalPassNbr", _
                                "project_id", projectId, _
                                "final_pass_nbr", finalPassNbr)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row as an integer and closes the reader. Nothing, no
    ''' rows, J# or an error all give 0, so 0 stands both for a real zero and for not found.
    ''' </summary>
    Function GetInt(ByVal r As OleDbDataReader) As Integer
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
            Dim rval As Integer
            If r Is Nothing Then Return 0
            If Not r.HasRows Then
                r.Close()
                Return 0
            End If
            r.Read()
            rval = r.GetInt32(0)
            r.Close()
            Return rval
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' This and the count routines below run their procedure and read the single number through
    ''' GetInt, so an empty result counts as 0.
    ''' </summary>
    Function GetNbrCompilerErrors(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrCompilerErrors", "project_id", projectId)
        Return GetInt(r)
    End Function

    Function GetNbrCompilerErrorsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrCompilerErrorsForFile", _
                                "project_id", projectId, _
                                "file_id", fileId)
        Return GetInt(r)
    End Function

    Function GetNbrProblemsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrProblemsForFile", _
                                "project_id", projectId, _
                                "file_id", fileId)
        Return GetInt(r)
    End Function

    Function GetNbrNotesForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrNotesForFile", _
                                "project_id", projectId, _
                                "file_id", fileId)
        Return GetInt(r)
    End Function

    Function GetNbrNotes(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrNotes", _
                                "project_id", projectId)
        Return GetInt(r)
    End Function

    Function GetNbrProblems(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrProblems", _
                                "project_id", projectId)
        Return GetInt(r)
    End Function

    Function GetNbrCriticalProblems(ByVal projectId As Integer) As Integer
        Dim r As OleDbDataReader
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        r = ExecStoredProcedure("GetNbrCriticalProblems", _
                                "project_id", projectId)
        Return GetInt(r)
    End Function

    ''' <summary>
    ''' Stores a file's conversion metrics in one call. There is no handler here, and
    ''' ExecStoredProcedure swallows failures itself.
    ''' </summary>
    Sub UpdateFile(ByVal fileId As Integer, ByVal vbLinesOfCode As Integer, ByVal csLinesOfCode As Integer, ByVal csLinesInError As Integer, ByVal pctAccurate As Double, ByVal notes As Integer, ByVal problems As Integer, ByVal errors As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateFile", _
                            "file_id", fileId, _
                            "vb_lines_of_code", vbLinesOfCode, _
                            "cs_lines_of_code", csLinesOfCode, _
                            "cs_lines_in_error", csLinesInError, _
                            "pct_accurate", pctAccurate, _
                            "nbr_notes", notes, _
                            "nbr_problems", problems, _
                            "nbr_errors", errors)
    End Sub

    ''' <summary>
    ''' Adds two display keys to each row. Files whose bare name ends in .vb in any letter case,
    ''' since UCase runs before Like, get Action "Convert" and Image_Index 0. All others get "Copy"
    ''' and 9. Form1.vb gives Convert, and app.ico gives Copy.
    ''' </summary>
    Function GetFileSummary(ByVal projectId As Integer) As ArrayList
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return New ArrayList
        Dim r As ArrayList = ExecStoredProcedureReturnRows("GetFileSummary", "project_id", projectId)
        For Each h As Hashtable In r
            If UCase(h("NameWithoutDirectory")) Like "*.VB" Then
                h("Action") = "Convert"
                h("Image_Index") = 0
            Else
                h("Action") = "Copy"
                h("Image_Index") = 9
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Adds one pair of source and converted lines with their line numbers; errors go to
    ''' HandleException.
    ''' </summary>
    Sub InsertSideBySideCode(ByVal vbLineNbr As Integer, ByVal vbLineText As String, ByVal csLineNbr As Integer, ByVal csLineText As String)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        Try
            ExecStoredProcedure("InsertSideBySideCode", _
                                "vb_line_nbr", vbLineNbr, _
                                "vb_line_text", vbLineText, _
                                "cs_line_nbr", csLineNbr, _
                                "cs_line_text", csLineText)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears all side-by-side rows with a single procedure call.
    ''' </summary>
    Sub DeleteSideBySideCode()
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("DeleteSideBySideCode")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the group, then reads its id back by name, because the insert procedure returns no
    ''' rows.
    ''' </summary>
    Function InsertProjectGroup(ByVal name As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroup", _
                            "group_name", name)
        Return ModDatabase.GetProjectGroupNamed(name)
    End Function

    Function GetProjectGroups() As ArrayList
        Return ExecStoredProcedureReturnRows("GetProjectGroups")
    End Function

    ''' <summary>
    ''' Builds the delete text from the table name and the integer id; errors go to HandleException.
    ''' </summary>
    Sub DeleteRow(ByVal tableName As String, ByVal id As Integer)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String = "delete from " & tableName & " where id=" & id
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row of the named table; errors go to HandleException.
    ''' </summary>
    Sub DeleteAllRows(ByVal tableName As String)
        Try
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String = "delete from " & tableName
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one row by id into a Hashtable keyed by column name. Returns Nothing when no row
    ''' matches and an empty table under J#. The caller gets typed values for the common OLE DB
    ''' types.
    ''' </summary>
    Function GetRow(ByVal tableName As String, ByVal id As Integer) As Hashtable
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return New Hashtable
        Dim sql As String = "select * from " & tableName & " where id=" & id
        Dim com As New OleDbCommand(sql, Con)
        Dim r As OleDbDataReader = com.ExecuteReader()
        If Not r.HasRows Then
            r.Close()
            Return Nothing
        End If
        r.Read()
        Dim h As New Hashtable
        Dim i As Integer
        Dim colName As String
        Dim value As Object
        Dim valueTypeName As String
        For i = 0 To r.FieldCount - 1
            colName = r.GetName(i)
            Try
                ' Known OLE DB type names get typed getters. Other types, and a typed getter that
                ' throws, as on a null column, fall back to GetValue, which yields DBNull for
                ' nulls.
                valueTypeName = r.GetDataTypeName(i).ToUpper
                Select Case valueTypeName
                    Case "DBTYPE_I4" : value = r.GetInt32(i)
                    Case "DBTYPE_WVARCHAR" : value = r.GetString(i)
                    Case "DBTYPE_WLONGVARCHAR" : value = r.GetString(i)
                    Case "DBTYPE_BOOL" : value = r.GetBoolean(i)
                    Case Else : value = r.GetValue(i)
                End Select
            Catch
                value = r.GetValue(i)
            End Try
            h.Add(colName, value)
        Next
        r.Close()
        Return h
    End Function

    ''' <summary>
    ''' A lookup result of 0 means no group has that name, so a new group is inserted and its id
    ''' returned.
    ''' </summary>
    Function GetOrInsertProjectGroupNamed(ByVal name As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim id As Integer = ModDatabase.GetProjectGroupNamed(name)
        If id <> 0 Then Return id
        Return ModDatabase.InsertProjectGroup(name)
    End Function

    Function GetProjectGroupNamed(ByVal name As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader = ExecStoredProcedure("GetProjectGroupNamed", "group_name", name)
        Return GetInt(r)
    End Function

    Function GetProjectsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return New ArrayList
        Return ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", "project_group_id", projectGroupId)
    End Function

    ''' <summary>
    ''' Collects only the Id column of each project row in the group.
    ''' </summary>
    Function GetProjectIdsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        Dim r As New ArrayList
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return r
        Dim rows As ArrayList = ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", "project_group_id", projectGroupId)
        For Each h As Hashtable In rows
            r.Add(h("Id"))
        Next
        Return r
    End Function

    Function GetProject(ByVal projectId As Integer) As Hashtable
        Return GetRow("Project", projectId)
    End Function

    ''' <summary>
    ''' Resolves the file name to a project id, creating the project when needed, then links it to
    ''' the group and returns the project id.
    ''' </summary>
    Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        Return InsertProjectGroupProject(projectGroupId, projectId)
    End Function

    ''' <summary>
    ''' InsertOrFindProject runs first, so even this lookup can create a Project row.
    ''' </summary>
    Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Hashtable
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return New Hashtable
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        Return GetProjectGroupProject(projectGroupId, projectId)
    End Function

    Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Hashtable
        Dim rows As ArrayList = ExecStoredProcedureReturnRows("GetProjectGroupProject", _
                            "project_group_id", projectGroupId, _
                            "project_id", projectId)
        ' Nothing means the project is not linked to the group.
        If rows.Count = 0 Then Return Nothing
        Return rows(0)
    End Function

    ''' <summary>
    ''' Returns the project id that was passed in, not an id for the link row.
    ''' </summary>
    Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Integer
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroupProject", _
                            "project_group_id", projectGroupId, _
                            "project_id", projectId)
        Return projectId
    End Function

    ''' <summary>
    ''' Removes the group's project links before the group row itself, so no link is left pointing
    ''' at a deleted group.
    ''' </summary>
    Sub DeleteProjectGroup(ByVal projectGroupId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProjectsForProjectGroup", _
                                "project_group_id", projectGroupId)
        ExecStoredProcedure("DeleteProjectGroup", _
                            "project_group_id", projectGroupId)
    End Sub

    Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ' An unknown name gives project id 0 from FindProject, and the delete then runs with that
        ' 0.
        Dim projectId As Integer = FindProject(projectFileName)
        DeleteProjectGroupProject(projectGroupId, projectId)
    End Sub

    Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProject", _
                            "project_group_id", projectGroupId, _
                            "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Two calls: first the stats with the elapsed time, then the last-converted date.
    ''' </summary>
    Sub UpdateProjectConversionStats(ByVal projectId As Integer, ByVal elapsedTime As Double)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectConversionStats", _
                            "project_id", projectId, _
                            "elapsed_time", elapsedTime)
        ExecStoredProcedure("UpdateProjectLastConvertedDate", _
                            "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Sets the project's status to the given enum value, passed to the procedure as its number.
    ''' </summary>
    Sub UpdateProjectStatus(ByVal projectId As Integer, ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectStatus", _
                            "project_id", projectId, _
                            "project_status_id", projectStatusId)
    End Sub

    Sub UpdateProjectTargetProjectName(ByVal projectId As Integer, ByVal targetProjectName As String)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectTargetProjectName", _
                            "project_id", projectId, _
                            "target_project_name", targetProjectName)
    End Sub

    Sub SaveProjectGroupAs(ByVal origProjectGroupId As Integer, ByVal newProjectGroupId As Integer)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("SaveProjectGroupAs", _
                            "orig_project_group_id", origProjectGroupId, _
                            "new_project_group_id", newProjectGroupId)
    End Sub

    Sub UpdateProjectGroupName(ByVal projectGroupId As Integer, ByVal newName As String)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectGroupName", _
                            "project_group_id", projectGroupId, _
                            "new_name", newName)
    End Sub

    ''' <summary>
    ''' Builds one UPDATE for the table from newRow, skipping Id and CreateDate in any letter case.
    ''' When oldRow is given, only columns whose text differs are included. With newRow Id=5,
    ''' Name="O'Neil", Qty="3" and no oldRow, it yields update [T] set Name='O''Neil',Qty=3 where
    ''' Id=5, with column order following the Hashtable. Nothing runs when no column qualifies.
    ''' </summary>
    Sub UpdateRow(ByRef table As String, ByRef newRow As Hashtable, Optional ByRef oldRow As Hashtable = Nothing)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        Dim sql As String = ""
        Dim KeyCount As Integer = 0
        Try
            sql = "update [" & table & "] set "
            Dim key As String
            For Each key In newRow.Keys
                If key.ToUpper() <> "ID" AndAlso key.ToUpper() <> "CREATEDATE" Then
                    Dim value As String
                    Try
                        ' A value that CStr cannot convert, such as Nothing, is written as an
                        ' empty string, which IsStringValue then treats as text and quotes as ''.
                        value = CStr(newRow(key)).Trim
                    Catch
                        value = ""
                    End Try
                    If ShouldUpdateColumn(newRow, key, oldRow) Then
                        ' Numbers go in bare, "True" and "False" become 1 and 0, and all other
                        ' text is quoted with inner single quotes doubled.
                        If IsStringValue(value) Then
                            Select Case value
                                Case "True" : value = 1
                                Case "False" : value = 0
                                Case Else : value = "'" & Replace(Trim(value), "'", "''") & "'"
                            End Select
                        End If
                        sql = sql & key & "=" & value & ","
                        KeyCount += 1
                    End If
                End If
            Next
            ' Overwrites the trailing comma with a space before the where clause. When no column
            ' was added it overwrites the space after set instead, and the statement is not run
            ' anyway.
            Mid$(sql, Len(sql), 1) = " "
            sql += "where Id=" & newRow("Id")
            If KeyCount > 0 Then
                ModDatabase.ExecSql(sql)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds an INSERT from each key whose trimmed value is non-empty, quoting values the same way
    ''' as UpdateRow. A row with Name="A", Qty="2" and Note="" gives insert into [T] (Name,Qty)
    ''' values ('A',2), with Note left out.
    ''' </summary>
    Sub InsertRow(ByRef row As Hashtable, ByRef table As String)
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Exit Sub
        Dim sql As String
        sql = "insert into [" & table & "] ("
        Dim values As String
        Dim value As String
        values = " values ("
        Dim key As String
        For Each key In row.Keys
            value = Trim(row(key))
            If value <> "" Then
                sql = sql & key & ","
                If IsStringValue(value) Then
                    Select Case value
                        Case "True" : value = 1
                        Case "False" : value = 0
                        Case Else : value = "'" & Replace(Trim(value), "'", "''") & "'"
                    End Select
                End If
                values = values & value & ","
            End If
        Next
        ' Both lists end in a comma, and each comma is overwritten with the closing parenthesis.
        Mid(sql, Len(sql), 1) = ")"
        Mid(values, Len(values), 1) = ")"
        sql = sql & values

        Try
            ModDatabase.ExecSql(sql)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns False only for text that looks like a number: digits, at most one '.', and '-' only
    ''' in first place. "-12.5" counts as numeric, while "1-2", "1.2.3", "12a" and "" count as
    ''' strings and get quoted.
    ''' </summary>
    Private Function IsStringValue(ByVal value As String) As Boolean
        Dim ch() As Char = value.ToCharArray
        Dim i As Integer
        Dim DecimalCount As Integer = 0
        If value = "" Then Return True
        For i = 0 To UBound(ch)
            If Not IsDigit(ch(i)) And ch(i) <> "." And ch(i) <> "-" Then Return True
            If ch(i) = "." Then DecimalCount += 1
            If ch(i) = "-" And i <> 0 Then Return True
        Next
        If (DecimalCount >= 2) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True when there is no old row, when the old row lacks the key, or when the two values differ
    ''' as text. False when the value is unchanged or newRow lacks the key. A comparison that
    ''' throws, as on a Nothing value, counts as changed.
    ''' </summary>
    Private Function ShouldUpdateColumn(ByVal newrow As Hashtable, ByVal key As String, Optional ByVal oldrow As Hashtable = Nothing) As Boolean
        Try
            If IsNothing(oldrow) Then Return True
            If Not oldrow.Contains(key) Then Return True
            If Not newrow.Contains(key) Then Return False
            If oldrow(key).ToString = newrow(key).ToString Then Return False
            Return True

        Catch ex As Exception
            Return True
        End Try

    End Function

End Module
