' Wraps one shared OLE DB connection and gives the rest of the converter its data layer for
' problems, files, projects, project groups, compiler errors and conversion notes. Most work goes
' through ExecStoredProcedure, which takes alternating parameter names and values; GetInt reads a
' single integer back and ExecStoredProcedureReturnRows turns rows into Hashtables. A few routines
' build SQL text directly instead. Con must be assigned and OpenDatabase called before any query
' runs. Most public routines return early with an empty or zero result when TargetLanguage is
' JSharp, and three module-level Hashtables cache per-type lookups for the life of the process.
Imports JetOleDb
Imports VB = Microsoft.VisualBasic

Public Module ModDatabase
    ''' <summary>
    ''' The single connection every command in this module is built on; CloseDatabase and
    ''' OpenDatabase do nothing while it is Nothing.
    ''' </summary>
    Private m_Con As OleDbConnection

    ''' <summary>
    ''' Caches ProblemType long descriptions by problem type id. GetDefaultLongDescription fills it
    ''' lazily and nothing here clears it, so later edits to the table are not picked up by this
    ''' process.
    ''' </summary>
    Private m_LongDescriptions As New Hashtable
    ''' <summary>
    ''' Caches severities by problem type id; GetSeverity adds an entry on first request.
    ''' </summary>
    Private m_Severities As New Hashtable
    ''' <summary>
    ''' Maps trimmed, upper-cased compiler error codes to their type ids. GetCompilerErrorTypeId
    ''' loads it whole when empty, and replaces it with a new empty table after inserting a new code
    ''' so the following pass reloads it.
    ''' </summary>
    Private m_CompilerErrorTypes As New Hashtable

    ''' <summary>
    ''' Callers assign this before OpenDatabase; ExecSql, ExecSelect, GetRow and the
    ''' stored-procedure helpers all create their commands on it.
    ''' </summary>
    Public Property Con() As OleDbConnection
        Get
            Return m_Con
        End Get
        Set(ByVal value As OleDbConnection)
            m_Con = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the assigned connection. A failure appears only in a message box and is not raised,
    ''' so callers cannot detect it.
    ''' </summary>
    Public Sub CloseDatabase()
        Try
            If m_Con IsNot Nothing Then
                m_Con.Close()
            End If
        Catch ex As Exception
            MsgBox("Error Closing Database: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the assigned connection. A failure is reported only through a message box, so the
    ''' caller carries on and the error surfaces at the first command instead.
    ''' </summary>
    Public Sub OpenDatabase()
        Try
            If m_Con IsNot Nothing Then
                m_Con.Open()
            End If
        Catch ex As Exception
            MsgBox("Error Opening Database: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a statement that returns no rows; UpdateRow and InsertRow depend on it. Errors go to a
    ''' message box that includes the SQL text and are not rethrown, so those callers' own Catch
    ''' blocks never receive them.
    ''' </summary>
    Public Sub ExecSql(ByVal sql As String)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error Executing Sql: " & sql & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns an open reader over the query text; the caller must Read and Close it. There is no
    ''' JSharp check and no error handling here, so exceptions reach the caller.
    ''' </summary>
    Public Function ExecSelect(ByVal sql As String) As OleDbDataReader
        Dim com As New OleDbCommand(sql, Con)
        Return com.ExecuteReader
    End Function

#Region "Insert"

    ''' <summary>
    ''' Records a problem against a whole project and then raises a ConversionProblem event on that
    ''' project so its listeners hear of it. An empty longDescription is replaced by the type's
    ''' stored text.
    ''' </summary>
    Public Sub InsertProjectProblem(ByVal p As VBProjectFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Dim longDesc As String = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertProjectProblem", _
            "project_id", p.Id, _
            "problem_type_id", problemTypeId, _
            "long_description", longDesc)
        p.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub
    Public Sub InsertFileProblem(ByVal f As VBFile, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ' The file check runs before the description lookup, so problems for suppressed files cost
        ' no database read and raise no event.
        If Not f.ShouldGenerateProblemsForFile Then Exit Sub
        Dim longDesc As String = GetLongDescription(longDescription, problemTypeId)
        ExecStoredProcedure("InsertFileProblem", _
            "project_id", f.Project.Id, _
            "problem_type_id", problemTypeId, _
            "file_id", f.Id, _
            "long_description", longDesc)
        f.Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
    End Sub
    ''' <summary>
    ''' Line-level variant: it also stores the physical line number and its trimmed text, so a
    ''' report can show the source line the problem was found on.
    ''' </summary>
    Public Sub InsertLineProblem(ByVal l As LogicalLine, ByVal problemTypeId As ModProblemTypes.ProblemTypes, Optional ByVal longDescription As String = "")
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        If Not l.File.ShouldGenerateProblemsForFile Then Exit Sub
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
    ''' An explicit description takes priority; only an empty string falls back to the cached
    ''' default from the ProblemType table.
    ''' </summary>
    Private Function GetLongDescription(ByVal descPassed As String, ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        If descPassed.Length > 0 Then
            Return descPassed
        Else
            Return GetDefaultLongDescription(problemTypeId)
        End If
    End Function
#End Region

    ''' <summary>
    ''' Replaces every #NAME# placeholder in a problem type's default description. For example, a
    ''' stored text "Unknown #NAME#" with name "Foo" gives "Unknown Foo".
    ''' </summary>
    Public Function SubstituteLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes, _
                                              ByVal name As String) As String
        Dim s As String = GetDefaultLongDescription(problemTypeId)
        Return VB.Replace(s, "#NAME#", name)
    End Function
    ''' <summary>
    ''' Reads the LongDescription column once per type id and then serves it from
    ''' m_LongDescriptions. The enum's numeric value is concatenated into the query. Under JSharp it
    ''' returns an empty string and caches nothing.
    ''' </summary>
    Private Function GetDefaultLongDescription(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As String
        If TargetLanguage = TargetLanguageType.JSharp Then Return ""
        If Not m_LongDescriptions.ContainsKey(problemTypeId) Then
            Dim dr As OleDbDataReader
            dr = ExecSelect("select LongDescription from ProblemType " & _
                            "where Id = " & problemTypeId)
            dr.Read()
            Dim s As String = dr.GetString(0)
            dr.Close()
            m_LongDescriptions.Add(problemTypeId, s)
        End If
        Return m_LongDescriptions.Item(problemTypeId)
    End Function
    ''' <summary>
    ''' Memoised wrapper over GetProblemSeverity. Under JSharp the value cached is Low, because that
    ''' is what GetProblemSeverity returns there.
    ''' </summary>
    Public Function GetSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        If Not m_Severities.ContainsKey(problemTypeId) Then
            m_Severities.Add(problemTypeId, GetProblemSeverity(problemTypeId))
        End If
        Return m_Severities.Item(problemTypeId)
    End Function
#Region "Stored Procedure Functions"

    ''' <summary>
    ''' Returns one CompilerErrorTable for each fix row recorded against the compiler error. All the
    ''' ids are collected and this reader is closed before any CompilerErrorTable is built, so their
    ''' construction never overlaps the open reader.
    ''' </summary>
    Public Function GetLineFixHistory(ByVal compilerErrorId As Integer) As ArrayList
        Dim fixList As New ArrayList

        Dim dr As OleDbDataReader = Nothing
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return fixList
            ' With no fix rows the procedure returns Nothing, which yields the empty list.
            dr = ExecStoredProcedure("GetLineFixHistory", _
                "compiler_error_id", compilerErrorId)
            If dr Is Nothing Then Return fixList
            'GET ALL FIXES
            Dim fixIds As New ArrayList
            While dr.Read
                fixIds.Add(dr.GetInt32(0))
            End While
            dr.Close()
            'GET COMPILERERRORTABLE FOR EACH FIX
            Dim id As Integer
            For Each id In fixIds
                fixList.Add(New CompilerErrorTable(id))
            Next

            Return fixList
        Catch ex As Exception
            ' Errors go to HandleException, and any fixes already built are still returned. The
            ' inner Try absorbs a failed Close when dr is Nothing or already closed.
            HandleException(ex)
            Try
                dr.Close()
            Catch
            End Try
            Return fixList
        End Try
    End Function

    ''' <summary>
    ''' Reads the first column as an Integer; on return it is converted implicitly to the
    ''' ProblemSeverity enum.
    ''' </summary>
    Private Function GetProblemSeverity(ByVal problemTypeId As ModProblemTypes.ProblemTypes) As ModProblemSeverity.ProblemSeverity
        If TargetLanguage = TargetLanguageType.JSharp Then Return ProblemSeverity.Low
        Dim dr As OleDbDataReader

        dr = ExecStoredProcedure("GetProblemSeverity", _
            "problem_type_id", problemTypeId)
        dr.Read()
        Dim p As Integer = dr.GetInt32(0)
        dr.Close()
        Return p
    End Function

    ''' <summary>
    ''' Builds an SQL string literal: it trims the text, doubles each single quote and wraps the
    ''' result in quotes, so it's becomes 'it''s'.
    ''' </summary>
    Private Function SqlString(ByVal s As String) As String

        Return "'" & s.Trim.Replace("'", "''") & "'"

    End Function

#Region "Problem Report"

    ''' <summary>
    ''' Counts the problems in one problem set by severity description, joining Problem to
    ''' ProblemType to ProblemSeverity. The GROUP BY gives each description once, so Hashtable.Add
    ''' receives no duplicate keys.
    ''' </summary>
    Public Function ProblemsBySeverity(ByVal problemSetId As Integer) As Hashtable

        Dim h As New Hashtable
        Dim dr As OleDbDataReader
        dr = ExecSelect("SELECT ps.description, count(*) " & _
                        "FROM ProblemSeverity ps, Problem p , problemtype pt " & _
                        "where(pt.id = p.problemtypeid) and pt.problemseverityid=ps.id and p.problemsetid=" & problemSetId & " group by ps.description")
        While dr.Read
            h.Add(dr.GetString(0), dr.GetInt32(1))
        End While
        dr.Close()

        Return h

    End Function

    ''' <summary>
    ''' Counts problems per file for a problem set, largest first, skipping rows whose file column
    ''' is empty. The first five rows are kept under their file names and all later counts are
    ''' summed into "Other". For counts 9,7,5,4,3,2,1 the table holds five files plus Other = 3.
    ''' </summary>
    Public Function ProblemsByFile(ByVal problemSetId As Integer) As Hashtable

        Dim h As New Hashtable
        Dim dr As OleDbDataReader
        dr = ExecSelect("SELECT file,count(*) " & _
                        "from problem " & _
                        "where len(file) > 0 and problemsetid=" & problemSetId & " " & _
                        "group by file  order by count(*) desc")
        Dim sum As Integer = 0
        Dim otherProblems As Integer = 0
        While dr.Read
            sum += 1
            ' sum counts rows read, not problems; the sixth row onward goes to the Other total.
            If sum > 5 Then
                otherProblems += dr.GetInt32(1)
            Else
                h.Add(dr.GetString(0), dr.GetInt32(1))
            End If
        End While
        dr.Close()
        ' HANDLE 5 or more files
        If otherProblems > 0 Then
            h.Add("Other", otherProblems)
        End If
        Return h

    End Function

    ''' <summary>
    ''' Follows the same top-five-plus-Other layout as ProblemsByFile, keyed by each problem type's
    ''' short description and joined through ProblemType.
    ''' </summary>
    Public Function ProblemsByType(ByVal problemSetId As Integer) As Hashtable

        Dim h As New Hashtable
        Dim dr As OleDbDataReader
        dr = ExecSelect("SELECT pt.shortdescription,count(*) " & _
                        "from problem p, problemtype pt " & _
                        "where problemsetid=" & problemSetId & " and " & _
                        "p.problemtypeid = pt.id " & _
                        "group by pt.shortdescription order by count(*) desc")
        Dim sum As Integer = 0
        Dim otherProblems As Integer = 0
        While dr.Read
            sum += 1
            If sum > 5 Then
                otherProblems += dr.GetInt32(1)
            Else
                h.Add(dr.GetString(0), dr.GetInt32(1))
            End If
        End While
        dr.Close()
        ' HANDLE 5 or more problem types
        If otherProblems > 0 Then
            h.Add("Other", otherProblems)
        End If
        Return h

    End Function

#End Region
    ''' <summary>
    ''' Runs a stored procedure and loads its whole result into a DataTable. parms alternates names
    ''' and values, so ("project_id", 5, "file_id", 9) adds two parameters. Any exception, including
    ''' the index error an odd-length list causes, returns Nothing and is not reported.
    ''' </summary>
    Public Function ExecStoredProcedureReturnDataTable(ByVal procName As String, ByVal ParamArray parms() As Object) As DataTable
        Dim nbrParms As Integer
        Try
            Dim com As New OleDbCommand(procName, Con)
            com.CommandType = CommandType.StoredProcedure
            ' i steps by two so that parms(i) is a name and parms(i + 1) its value. With no parms,
            ' UBound is -1 and the loop adds nothing.
            For i As Integer = 0 To VB.UBound(parms) Step 2
                com.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            Dim adapter As New OleDbDataAdapter(com)
            Dim table As New DataTable
            adapter.Fill(table)
            Return table

        Catch ex As Exception
            Dim s As String
            For Each s In parms
                nbrParms += 1
            Next
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Runs raw SQL into a DataTable. Failures return Nothing silently, so callers must test for
    ''' Nothing.
    ''' </summary>
    Public Function ExecSqlReturnDataTable(ByVal sql As String) As DataTable
        Try
            Dim com As New OleDbCommand(sql, Con)
            com.CommandType = CommandType.Text
            Dim adapter As New OleDbDataAdapter(com)
            Dim table As New DataTable
            adapter.Fill(table)
            Return table

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' The central stored-procedure runner, taking name/value pairs as in
    ''' ExecStoredProcedureReturnDataTable. A reader that has rows is returned open for the caller
    ''' to Read and Close. An empty result is closed here and returned as Nothing, and so is any
    ''' exception once HandleException has seen it. Inserts, updates and deletes call it and ignore
    ''' the result.
    ''' </summary>
    Public Function ExecStoredProcedure(ByVal procName As String, ByVal ParamArray parms() As Object) As OleDbDataReader
        Dim nbrParms As Integer
        Try
            Dim com As New OleDbCommand(procName, Con)
            com.CommandType = CommandType.StoredProcedure
            For i As Integer = 0 To VB.UBound(parms) Step 2
                com.Parameters.Add(parms(i).ToString, parms(i + 1))
            Next
            Dim r As OleDbDataReader = com.ExecuteReader
            ' Closing an empty reader here means callers only need to test for Nothing, and no
            ' reader with nothing to read is left open.
            If r.HasRows = False Then
                r.Close()
                Return Nothing
            Else
                Return r
            End If
        Catch ex As Exception
            HandleException(ex)
            Dim s As String
            For Each s In parms
                nbrParms += 1
            Next
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the id of the file row for this directory and name, inserting the row first when
    ''' FindFile gives 0, which this module uses for not found.
    ''' </summary>
    Public Function InsertOrFindFile(ByVal directory As String, ByVal fileName As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim i As Integer = FindFile(directory, fileName)
        If i = 0 Then
            i = InsertFile(directory, fileName)
        End If
        Return i
    End Function
    ''' <summary>
    ''' Looks a file up by the full path MakeFullFileName builds. It returns 0 for no match or under
    ''' JSharp. After an exception shown in a message box the function runs off its end, which in VB
    ''' returns the Integer default 0.
    ''' </summary>
    Public Function FindFile(ByVal directory As String, ByVal fileName As String) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            Dim dr As OleDbDataReader
            Dim fullName As String
            fullName = MakeFullFileName(directory, fileName)
            dr = ExecStoredProcedure("FindFile", "fileName", fullName)
            If dr Is Nothing Then Return 0
            If dr.HasRows = False Then
                dr.Close()
                Return 0
            End If
            dr.Read()
            Dim i As Integer = dr.GetInt32(0)
            dr.Close()
            Return i
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Joins directory and name, adding a backslash only when the directory lacks one. "C:\src" or
    ''' "C:\src\" with "a.vb" both give "C:\src\a.vb". The directory is trimmed; the name is not.
    ''' </summary>
    Private Function MakeFullFileName(ByVal directory As String, ByVal fileName As String) As String
        Dim s As String = directory.Trim()
        If VB.Right(s, 1) <> "\" Then s &= "\"
        s &= fileName
        Return s
    End Function
    ''' <summary>
    ''' Inserts the file with both its full path and its bare name, then looks the row up again to
    ''' get its id, because the insert's reader is discarded. A failure shows a message box and
    ''' returns 0.
    ''' </summary>
    Public Function InsertFile(ByVal directory As String, ByVal fileName As String) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            Dim fullName As String
            fullName = MakeFullFileName(directory, fileName)
            ExecStoredProcedure("InsertFile", _
                "fileName", fullName, _
                "fileNameWithoutDirectory", fileName)
            Return FindFile(directory, fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Find-or-create by the project's file name; an insert also stores the project's own name
    ''' without directory.
    ''' </summary>
    Public Function InsertOrFindProject(ByVal p As VBProjectFile) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim i As Integer = FindProject(p.FileName)
        If i = 0 Then
            i = InsertProject(p)
        End If
        Return i
    End Function
    ''' <summary>
    ''' Find-or-create when only a path string is known; InsertProject(String) derives the bare name
    ''' from that path.
    ''' </summary>
    Public Function InsertOrFindProject(ByVal fileName As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim i As Integer = FindProject(fileName)
        If i = 0 Then
            i = InsertProject(fileName)
        End If
        Return i
    End Function
    ''' <summary>
    ''' Matches on the full project name. It returns 0 when no project matches, under JSharp, or
    ''' after an error shown in a message box.
    ''' </summary>
    Public Function FindProject(ByVal fileName As String) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            Dim dr As OleDbDataReader
            dr = ExecStoredProcedure("FindProject", _
                "projectName", fileName)
            If dr Is Nothing Then Return 0
            If dr.HasRows = False Then
                dr.Close()
                Return 0
            End If
            dr.Read()
            Dim i As Integer = dr.GetInt32(0)
            dr.Close()
            Return i
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Like FindProject, but it calls the procedure that matches on the name without directory.
    ''' When several rows come back, the first row's id is returned.
    ''' </summary>
    Public Function FindProjectWithoutDirectory(ByVal fileName As String) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            Dim dr As OleDbDataReader
            dr = ExecStoredProcedure("FindProjectWithoutDirectory", _
                "projectName", fileName)
            If dr Is Nothing Then Return 0
            If dr.HasRows = False Then
                dr.Close()
                Return 0
            End If
            dr.Read()
            Dim i As Integer = dr.GetInt32(0)
            dr.Close()
            Return i
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Inserts the project, then reads its id back through FindProject because the insert returns
    ''' none.
    ''' </summary>
    Public Function InsertProject(ByVal p As VBProjectFile) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            ExecStoredProcedure("InsertProject", _
                "projectName", p.FileName, _
                "projectNameWithoutDirectory", p.FileNameWithoutDirectory)
            Return FindProject(p.FileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    Public Function InsertProject(ByVal fileName As String) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            ' The name after the last backslash or slash. "C:\a\b.vbp" gives "b.vbp", and a name with no
            ' separator is kept whole.
            Dim s() As String = fileName.Split("\"c, "/"c)
            Dim fileNameWithoutDirectory As String = s(UBound(s))

            ExecStoredProcedure("InsertProject", _
                "projectName", fileName, _
                "projectNameWithoutDirectory", fileNameWithoutDirectory)
            Return FindProject(fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Collects the integer in the first column of each returned row. The list is empty when the
    ''' procedure returns nothing or under JSharp.
    ''' </summary>
    Public Function GetProjectFileRelations(ByVal projectId As Integer) As ArrayList
        Dim al As New ArrayList

        If TargetLanguage = TargetLanguageType.JSharp Then Return al

        Dim dr As OleDbDataReader
        dr = ExecStoredProcedure("GetProjectFileRelations", _
            "project_id", projectId)
        If dr Is Nothing Then Return al
        While dr.Read
            al.Add(dr.GetInt32(0))
        End While
        dr.Close()

        Return al

    End Function

    ''' <summary>
    ''' Links a file to a project. Errors only reach a message box.
    ''' </summary>
    Public Sub InsertProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("InsertProjectFile", _
                "project_id", projectId, _
                "file_id", fileId)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter names here are projectId and fileId, not the underscored forms
    ''' InsertProjectFile passes.
    ''' </summary>
    Public Sub DeleteProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("DeleteProjectFile", _
                "projectId", projectId, _
                "fileId", fileId)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Loading data here consists only of ProgramOptions.Load.
    ''' </summary>
    Public Sub LoadData()
        ProgramOptions.Load()
    End Sub

    ''' <summary>
    ''' Each of these three Delete routines runs one project-scoped delete procedure and ignores its
    ''' result. They have no Try of their own, but ExecStoredProcedure already catches errors
    ''' internally.
    ''' </summary>
    Public Sub DeleteExistingVBCodeProblems(ByVal projectId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectProblems", _
            "project_id", projectId)
    End Sub
    Public Sub DeleteExistingConversionNotes(ByVal projectId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectConversionNotes", _
            "project_id", projectId)
    End Sub
    Public Sub DeleteExistingCompilerErrors(ByVal projectId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectCompilerErrors", _
            "project_id", projectId)
    End Sub

    ''' <summary>
    ''' Runs a procedure and turns each row into a Hashtable of column name to value, in row order.
    ''' An empty result, an error or JSharp gives an empty list, never Nothing. parms is passed on
    ''' as the ParamArray array itself, so the name/value pairs arrive unchanged.
    ''' </summary>
    Public Function ExecStoredProcedureReturnRows(ByVal procName As String, ByVal ParamArray parms() As Object) As ArrayList
        Dim al As New ArrayList
        If TargetLanguage = TargetLanguageType.JSharp Then Return al
        Try
            Dim dr As OleDbDataReader
            dr = ExecStoredProcedure(procName, parms)
            If dr Is Nothing Then Return al
            If dr.HasRows = False Then
                dr.Close()
                Return al
            End If
            While dr.Read
                Dim h As New Hashtable
                For i As Integer = 0 To dr.FieldCount - 1
                    ' A repeated column name makes Add throw; the Catch then returns the rows
                    ' collected so far.
                    h.Add(dr.GetName(i), dr.GetValue(i))
                Next
                al.Add(h)
            End While
            dr.Close()
            Return al
        Catch ex As Exception
            HandleException(ex)
            Return al
        End Try
    End Function

    ''' <summary>
    ''' Takes the first row. With no matching problem the list is empty, and indexing (0) throws to
    ''' the caller.
    ''' </summary>
    Public Function GetProblem(ByVal problemId As Integer) As Hashtable
        Return ExecStoredProcedureReturnRows("GetProblem", _
            "problem_id", problemId)(0)
    End Function
    Public Function GetCompilerError(ByVal compilerErrorId As Integer) As Hashtable
        Return ExecStoredProcedureReturnRows("GetCompilerError", _
            "compiler_error_id", compilerErrorId)(0)
    End Function
    ''' <summary>
    ''' Reads the note straight from the ConversionNote table through GetRow, which returns Nothing
    ''' when the id is absent.
    ''' </summary>
    Public Function GetNote(ByVal noteId As Integer) As Hashtable
        Return GetRow("ConversionNote", noteId)
    End Function

    ''' <summary>
    ''' DataSet variant of ExecSqlReturnDataTable; failures go to HandleException and return
    ''' Nothing.
    ''' </summary>
    Public Function ExecSqlReturnDataset(ByVal sql As String) As DataSet
        Try
            Dim com As New OleDbCommand(sql, Con)
            Dim adapter As New OleDbDataAdapter
            Dim ds As New DataSet
            adapter.SelectCommand = com
            adapter.Fill(ds)
            Return ds

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the type id for a compiler error code and adds unknown codes to the database. Pass 1
    ''' loads the cache if it is empty and looks the code up. On a miss it inserts the code and
    ''' discards the cache, so pass 2 reloads every type and looks again. A code still missing after
    ''' pass 2, or any error, gives 0.
    ''' </summary>
    Public Function GetCompilerErrorTypeId(ByVal errorCode As String, ByVal isWarning As Boolean) As Integer
        Try
            For pass As Integer = 1 To 2

                If m_CompilerErrorTypes.Count = 0 Then
                    Dim r As OleDbDataReader = ExecStoredProcedure("GetCompilerErrorTypes")
                    While r IsNot Nothing AndAlso r.Read
                        Dim id As Integer = CInt(r.GetValue(0))
                        ' Rows with id 0 are skipped, so a cached 0 can never be confused with the
                        ' not-found result.
                        If id <> 0 Then
                            Dim errCode As String = r.GetValue(1)
                            ' Indexer assignment, unlike Add, lets a later row with the same
                            ' normalised code overwrite the earlier one instead of throwing.
                            m_CompilerErrorTypes(errCode.Trim.ToUpper) = id
                        End If
                    End While
                    If r IsNot Nothing Then r.Close()
                End If

                ' Hashtable keys compare case-sensitively, so cached keys and the lookup key are
                ' both trimmed and upper-cased.
                If m_CompilerErrorTypes.ContainsKey(errorCode.Trim.ToUpper) Then
                    Return m_CompilerErrorTypes(errorCode.Trim.ToUpper)
                End If

                If pass > 1 Then Exit For
                ExecStoredProcedure("InsertCompilerErrorType", _
                    "error_code", errorCode, _
                    "is_warning", isWarning)
                ' A new empty table makes the Count = 0 branch reload at the start of pass 2,
                ' picking up the row just inserted.
                m_CompilerErrorTypes = New Hashtable
            Next
            Return 0
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the integer in the first row. If the procedure yields no rows, ExecStoredProcedure
    ''' gives Nothing and Read throws; the Catch turns that into 0.
    ''' </summary>
    Public Function GetIdentity() As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            Dim dr As OleDbDataReader
            dr = ExecStoredProcedure("GetIdentity")
            dr.Read()
            Dim n As Integer = dr.GetInt32(0)
            dr.Close()
            Return n
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Stores one compiler error and returns its new id. The error type id is resolved first,
    ''' creating the type if needed. The file id is 0 when the error has no VBFile. The original
    ''' line number and text come from the target line's logical line when that chain exists.
    ''' </summary>
    Public Function InsertCompilerError(ByVal ce As CompilerError) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        ' Breaks into an attached debugger on a null error; Return Nothing in an Integer function
        ' yields 0.
        If ce Is Nothing Then
            Debugger.Break()
            Return Nothing
        End If
        Dim compilerErrorTypeId As Integer = _
            GetCompilerErrorTypeId(ce.cError.ErrorNumber, ce.cError.IsWarning)
        Dim fileId As Integer = 0
        If ce.VBFile IsNot Nothing Then
            fileId = ce.VBFile.Id
        End If

        Dim i As Integer
        Dim vbLineNbr As Integer = 0
        Dim vbLineText As String = ""
        Try
            If ce.TargetLine IsNot Nothing AndAlso _
               ce.TargetLine.LogicalLine IsNot Nothing Then
                vbLineNbr = ce.TargetLine.LogicalLine.OriginalLineNumber
                vbLineText = ce.TargetLine.LogicalLine.PhysicalLine.Text.Trim
            End If
        Catch
            vbLineNbr = 0
            vbLineText = ""
        End Try
        Try
            ' IIf evaluates both branches, but VB's Trim returns an empty string for Nothing, so
            ' line_text is empty when LineText is Nothing.
            ExecStoredProcedure("InsertCompilerError", _
                "project_id", ce.Project.Id, _
                "file_id", fileId, _
                "compiler_error_type_id", compilerErrorTypeId, _
                "pass_nbr", ce.Project.Compiler.PassNbr, _
                "col", ce.cError.Column, _
                "error_number", ce.cError.ErrorNumber, _
                "error_text", ce.cError.ErrorText, _
                "file_name", ce.cError.FileName, _
                "is_warning", ce.cError.IsWarning, _
                "line_nbr", ce.cError.Line, _
                "vb_line_nbr", vbLineNbr, _
                "vb_line_text", vbLineText, _
                "line_text", IIf(ce.LineText Is Nothing, "", Trim(ce.LineText)))
            Dim r As OleDbDataReader
            ' The highest compiler error id is taken as this row's id. That holds only while no
            ' other compiler error is inserted between the two calls.
            r = ExecStoredProcedure("GetMaxCompilerError")
            i = GetInt(r)
        Catch ex As Exception
            HandleException(ex)
            i = 0
        End Try
        Return i
    End Function

    ''' <summary>
    ''' Stores the fix result on the compiler error row: the fix method, the before and after text
    ''' passed through StripWhitespace, and the used and available line counts.
    ''' </summary>
    Public Sub UpdateCompilerErrorForFix(ByVal c As CompilerErrorFix)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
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
    ''' Creates a note tied to a compiler error, copying file, project, line numbers and
    ''' before/after text from the error's stored row. It passes True as the last flag, so
    ''' UpdateConversionNotesFromCompilerError can refresh those lines later.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, _
                                    ByVal compilerErrorId As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            If ce Is Nothing Then Debugger.Break()
            InsertConversionNote(conversionNoteTypeId, _
                compilerErrorId, _
                ce.FileId, _
                ce.ProjectId, _
                ce.LineNbr, _
                ce.BeforeLineText, _
                ce.AfterLineText, _
                ce.VBLineNbr, _
                ce.VBLineText, _
                True)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the overload above, except the caller's afterLineText replaces the error's stored
    ''' after text.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, _
                                    ByVal compilerErrorId As Integer, _
                                    ByVal afterLineText As String)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            If ce Is Nothing Then Debugger.Break()
            InsertConversionNote(conversionNoteTypeId, _
                compilerErrorId, _
                ce.FileId, _
                ce.ProjectId, _
                ce.LineNbr, _
                ce.BeforeLineText, _
                afterLineText, _
                ce.VBLineNbr, _
                ce.VBLineText, _
                True)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The full form that both shorter overloads call. Nothing strings are turned into empty ones
    ''' first, so the procedure always receives text for the three string parameters.
    ''' </summary>
    Public Sub InsertConversionNote(ByVal conversionNoteTypeId As ModConversionNoteType.ConversionNoteType, _
                                    ByVal compilerErrorId As Integer, _
                                    ByVal fileId As Integer, _
                                    ByVal projectId As Integer, _
                                    ByVal lineNbr As Integer, _
                                    ByVal beforeLineText As String, _
                                    ByVal afterLineText As String, _
                                    ByVal vbLineNbr As Integer, _
                                    ByVal vbLineText As String, _
                                    ByVal getLinesFromCompilerError As Boolean)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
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
    ''' Copies line number, before/after text and original line data from the compiler error's
    ''' current row into each attached note whose GetLinesFromCompilerError column is True. Notes
    ''' stored with False keep their own lines.
    ''' </summary>
    Public Sub UpdateConversionNotesFromCompilerError(ByVal compilerErrorId As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim ce As New CompilerErrorTable(compilerErrorId)
            Dim conversionNotes As ArrayList
            conversionNotes = ExecStoredProcedureReturnRows("GetConversionNotesForCompilerError", _
                "compiler_error_id", compilerErrorId)
            For Each r As Hashtable In conversionNotes
                If r("GetLinesFromCompilerError") = True Then
                    UpdateConversionNoteLineData( _
                        r("Id"), _
                        ce.LineNbr, _
                        ce.BeforeLineText, _
                        ce.AfterLineText, _
                        ce.VBLineNbr, _
                        ce.VBLineText)
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the note insert, it changes Nothing strings to empty ones before the update so no text
    ''' parameter is null.
    ''' </summary>
    Public Sub UpdateConversionNoteLineData(ByVal conversionNoteId As Integer, _
                              ByVal lineNbr As Integer, _
                              ByVal beforeLineText As String, _
                              ByVal afterLineText As String, _
                              ByVal vbLineNbr As Integer, _
                              ByVal vbLineText As String)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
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
    ''' Stores the final pass number for the project; errors go to HandleException.
    ''' </summary>
    Public Sub UpdateProjectFinalPassNbr(ByVal projectId As Integer, ByVal finalPassNbr As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("UpdateProjectFinalPassNbr", _
                "project_id", projectId, _
                "final_pass_nbr", finalPassNbr)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row as an Integer and closes the reader. Nothing, an
    ''' empty reader, JSharp or an error all give 0, so callers cannot tell a missing row from a
    ''' stored zero.
    ''' </summary>
    Public Function GetInt(ByVal r As OleDbDataReader) As Integer
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Return 0
            If r Is Nothing Then
                Return 0
            End If
            If r.HasRows = False Then
                r.Close()
                Return 0
            End If
            r.Read()
            Dim i As Integer = r.GetInt32(0)
            r.Close()
            Return i
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each GetNbr routine from here runs one counting procedure and returns its single integer
    ''' through GetInt, or 0 when nothing comes back.
    ''' </summary>
    Public Function GetNbrCompilerErrors(ByVal projectId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrCompilerErrors", _
            "project_id", projectId)
        Return GetInt(r)
    End Function
    Public Function GetNbrCompilerErrorsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrCompilerErrorsForFile", _
            "project_id", projectId, _
            "file_id", fileId)
        Return GetInt(r)
    End Function

    Public Function GetNbrProblemsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrProblemsForFile", _
            "project_id", projectId, _
            "file_id", fileId)
        Return GetInt(r)
    End Function
    Public Function GetNbrNotesForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrNotesForFile", _
            "project_id", projectId, _
            "file_id", fileId)
        Return GetInt(r)
    End Function
    Public Function GetNbrNotes(ByVal projectId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrNotes", _
            "project_id", projectId)
        Return GetInt(r)
    End Function
    Public Function GetNbrProblems(ByVal projectId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrProblems", _
            "project_id", projectId)
        Return GetInt(r)
    End Function
    Public Function GetNbrCriticalProblems(ByVal projectId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetNbrCriticalProblems", _
            "project_id", projectId)
        Return GetInt(r)
    End Function
    ''' <summary>
    ''' Writes per-file conversion statistics in one call. pct_accurate is passed as a Double and
    ''' the counts as Integers. There is no Try here beyond the one inside ExecStoredProcedure.
    ''' </summary>
    Public Sub UpdateFile(ByVal fileId As Integer, _
                          ByVal vbLinesOfCode As Integer, _
                          ByVal csLinesOfCode As Integer, _
                          ByVal csLinesInError As Integer, _
                          ByVal pctAccurate As Double, _
                          ByVal notes As Integer, _
                          ByVal problems As Integer, _
                          ByVal errors As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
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
    ''' Adds two computed columns to each file row. A name ending in .vb, compared
    ''' case-insensitively through UCase and Like "*.VB", gets Action "Convert" and Image_Index 0;
    ''' every other file gets "Copy" and 9. So "Form1.Vb" is Convert and "Form1.frx" is Copy.
    ''' </summary>
    Public Function GetFileSummary(ByVal projectId As Integer) As ArrayList
        If TargetLanguage = TargetLanguageType.JSharp Then Return New ArrayList
        Dim al As ArrayList
        al = ExecStoredProcedureReturnRows("GetFileSummary", _
            "project_id", projectId)
        For Each h As Hashtable In al
            If UCase(h("NameWithoutDirectory")) Like "*.VB" Then
                h("Action") = "Convert"
                h("Image_Index") = 0
            Else
                h("Action") = "Copy"
                h("Image_Index") = 9
            End If
        Next
        Return al
    End Function
    ''' <summary>
    ''' Stores one pair of aligned source lines. Here the JSharp check sits outside the Try.
    ''' </summary>
    Public Sub InsertSideBySideCode(ByVal vbLineNbr As Integer, ByVal vbLineText As String, _
                ByVal csLineNbr As Integer, ByVal csLineText As String)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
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
    ''' Runs the procedure that clears the side-by-side lines; it takes no parameters.
    ''' </summary>
    Public Sub DeleteSideBySideCode()
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            ExecStoredProcedure("DeleteSideBySideCode")
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the group and then returns its id by looking the group up by name, because the
    ''' insert returns none.
    ''' </summary>
    Public Function InsertProjectGroup(ByVal name As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroup", _
            "group_name", name)
        Return GetProjectGroupNamed(name)
    End Function

    Public Function GetProjectGroups() As ArrayList
        Return ExecStoredProcedureReturnRows("GetProjectGroups")
    End Function
    ''' <summary>
    ''' tableName is concatenated unquoted into the statement, so it must be a plain table name; id
    ''' is an Integer.
    ''' </summary>
    Public Sub DeleteRow(ByVal tableName As String, ByVal id As Integer)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String = "delete from " & tableName & " where id=" & id
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every row of the named table, with no WHERE clause.
    ''' </summary>
    Public Sub DeleteAllRows(ByVal tableName As String)
        Try
            If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
            Dim sql As String = "delete from " & tableName
            Dim com As New OleDbCommand(sql, Con)
            com.ExecuteNonQuery()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one row by id into a Hashtable of column name to value. It returns Nothing when no row
    ''' matches, but an empty Hashtable under JSharp. Integer, text and boolean columns use the
    ''' typed getters. Other types, and typed reads that throw such as on a null value, fall back to
    ''' GetValue, which gives DBNull for nulls.
    ''' </summary>
    Public Function GetRow(ByVal tableName As String, ByVal id As Integer) As Hashtable
        If TargetLanguage = TargetLanguageType.JSharp Then Return New Hashtable
        Dim sql As String = "select * from " & tableName & " where id=" & id
        Dim com As New OleDbCommand(sql, Con)
        Dim r As OleDbDataReader = com.ExecuteReader
        If Not r.HasRows Then
            r.Close()
            Return Nothing
        End If
        r.Read()
        Dim h As New Hashtable
        For i As Integer = 0 To r.FieldCount - 1
            Dim fldName As String = r.GetName(i)
            Dim fldValue As Object
            Try
                ' The provider's type name is upper-cased first, so its casing does not affect the
                ' match.
                Select Case r.GetDataTypeName(i).ToUpper()
                    Case "DBTYPE_I4"
                        fldValue = r.GetInt32(i)
                    Case "DBTYPE_WVARCHAR"
                        fldValue = r.GetString(i)
                    Case "DBTYPE_WLONGVARCHAR"
                        fldValue = r.GetString(i)
                    Case "DBTYPE_BOOL"
                        fldValue = r.GetBoolean(i)
                    Case Else
                        fldValue = r.GetValue(i)
                End Select
            Catch
                ' GET VALUE IF THERE IS AN ERROR
                fldValue = r.GetValue(i)
            End Try
            h.Add(fldName, fldValue)
        Next
        r.Close()

        Return h
    End Function

    ''' <summary>
    ''' Returns the existing group's id, or inserts the group when the lookup gives 0.
    ''' </summary>
    Public Function GetOrInsertProjectGroupNamed(ByVal name As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim n As Integer = GetProjectGroupNamed(name)
        If n <> 0 Then
            Return n
        Else
            Return InsertProjectGroup(name)
        End If

    End Function
    ''' <summary>
    ''' Returns 0 when no group has this name.
    ''' </summary>
    Public Function GetProjectGroupNamed(ByVal name As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim r As OleDbDataReader
        r = ExecStoredProcedure("GetProjectGroupNamed", _
            "group_name", name)
        Return GetInt(r)
    End Function
    Public Function GetProjectsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        If TargetLanguage = TargetLanguageType.JSharp Then Return New ArrayList
        Return ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", _
            "project_group_id", projectGroupId)
    End Function
    ''' <summary>
    ''' Keeps only the Id column of each project row returned for the group.
    ''' </summary>
    Public Function GetProjectIdsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        Dim al As New ArrayList
        If TargetLanguage = TargetLanguageType.JSharp Then Return al
        Dim a As ArrayList
        a = ExecStoredProcedureReturnRows("GetProjectsInProjectGroup", _
            "project_group_id", projectGroupId)
        For Each h As Hashtable In a
            al.Add(h("Id"))
        Next
        Return al
    End Function

    Public Function GetProject(ByVal projectId As Integer) As Hashtable
        Return GetRow("Project", projectId)
    End Function
    ''' <summary>
    ''' Makes sure the project row exists, then links it to the group. The value returned is the
    ''' project id, not a link id.
    ''' </summary>
    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        Return InsertProjectGroupProject(projectGroupId, projectId)
    End Function

    ''' <summary>
    ''' Looking a link up by file name inserts the project row when it is missing.
    ''' </summary>
    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Hashtable
        If TargetLanguage = TargetLanguageType.JSharp Then Return New Hashtable
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        Return GetProjectGroupProject(projectGroupId, projectId)
    End Function

    ''' <summary>
    ''' Returns Nothing when the project is not in the group, otherwise the first matching row.
    ''' </summary>
    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Hashtable
        Dim a As ArrayList
        a = ExecStoredProcedureReturnRows("GetProjectGroupProject", _
            "project_group_id", projectGroupId, _
            "project_id", projectId)
        If a.Count = 0 Then Return Nothing
        Return a(0)
    End Function

    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Integer
        If TargetLanguage = TargetLanguageType.JSharp Then Return 0
        ExecStoredProcedure("InsertProjectGroupProject", _
            "project_group_id", projectGroupId, _
            "project_id", projectId)
        Return projectId
    End Function
    ''' <summary>
    ''' Removes the group's link rows before the group row, so no link is left pointing at a deleted
    ''' group.
    ''' </summary>
    Public Sub DeleteProjectGroup(ByVal projectGroupId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProjectsForProjectGroup", _
            "project_group_id", projectGroupId)
        ExecStoredProcedure("DeleteProjectGroup", _
            "project_group_id", projectGroupId)
    End Sub
    ''' <summary>
    ''' When the project is not found, FindProject gives 0 and the delete runs with project id 0.
    ''' </summary>
    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Dim projectId As Integer = FindProject(projectFileName)
        DeleteProjectGroupProject(projectGroupId, projectId)
    End Sub
    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("DeleteProjectGroupProject", _
            "project_group_id", projectGroupId, _
            "project_id", projectId)

    End Sub

    ''' <summary>
    ''' Two separate calls: the elapsed-time statistics first, then the last-converted date.
    ''' </summary>
    Public Sub UpdateProjectConversionStats(ByVal projectId As Integer, ByVal elapsedTime As Double)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectConversionStats", _
            "project_id", projectId, _
            "elapsed_time", elapsedTime)
        ExecStoredProcedure("UpdateProjectLastConvertedDate", _
            "project_id", projectId)
    End Sub

    Public Sub UpdateProjectStatus(ByVal projectId As Integer, ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectStatus", _
            "project_id", projectId, _
            "project_status_id", projectStatusId)
    End Sub

    Public Sub UpdateProjectTargetProjectName(ByVal projectId As Integer, ByVal targetProjectName As String)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectTargetProjectName", _
            "project_id", projectId, _
            "target_project_name", targetProjectName)
    End Sub

    Public Sub SaveProjectGroupAs(ByVal origProjectGroupId As Integer, ByVal newProjectGroupId As Integer)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("SaveProjectGroupAs", _
            "orig_project_group_id", origProjectGroupId, _
            "new_project_group_id", newProjectGroupId)
    End Sub

    Public Sub UpdateProjectGroupName(ByVal projectGroupId As Integer, ByVal newName As String)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        ExecStoredProcedure("UpdateProjectGroupName", _
            "project_group_id", projectGroupId, _
            "new_name", newName)
    End Sub

    ''' <summary>
    ''' Builds and runs an UPDATE for one row from a Hashtable of column name to value, keyed on
    ''' newRow("Id"). Id and CreateDate are never written. With oldRow given, only columns whose
    ''' string form changed are included, and if none qualify no SQL runs. Numeric-looking values go
    ''' in bare, True and False become 1 and 0, and other text is single-quoted with inner quotes
    ''' doubled: {Id=4, Name=O'x, Size=12} on T gives update [T] set Name='O''x',Size=12 where Id=4,
    ''' in Hashtable order.
    ''' </summary>
    Public Sub UpdateRow(ByRef table As String, ByRef newRow As Hashtable, Optional ByRef oldRow As Hashtable = Nothing)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Dim sql As String = ""
        Dim key As String, value As String
        Dim i As Integer = 0 ' NBR OF FIELDS WRITTEN TO SQL

        Try
            'generate the sql
            sql = "update [" & table & "] set "
            For Each key In newRow.Keys
                If key.ToUpper <> "ID" AndAlso key.ToUpper <> "CREATEDATE" _
                    Then
                    Try
                        ' A Nothing value, or one that cannot convert to String such as DBNull,
                        ' becomes empty text and is then written as ''.
                        value = CType(newRow(key), String).Trim()
                    Catch
                        value = ""
                    End Try
                    If ShouldUpdateColumn(newRow, key, oldRow) Then
                        'handle string values
                        If IsStringValue(value) Then
                            ' Booleans convert to the strings True and False, which are stored as
                            ' 1 and 0.
                            Select Case value
                                Case "True"
                                    value = 1
                                Case "False"
                                    value = 0
                                Case Else
                                    value = "'" & Replace(Trim(value), "'", "''") & "'"
                            End Select
                        End If
                        sql &= key & "=" & value & ","
                        i += 1
                    End If
                End If
            Next
            ' Overwrites the trailing comma after the last column with a space before the WHERE
            ' clause is appended.
            Mid(sql, Len(sql), 1) = " "
            ' newRow must contain Id; its value is appended without quotes.
            sql += "where Id=" & newRow("Id")
            'execute the sql
            If i > 0 Then
                ExecSql(sql)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds an INSERT from the non-empty values of row. Empty or whitespace-only values are left
    ''' out, so those columns take what the table gives an omitted column. Quoting follows
    ''' UpdateRow. For example, {Name=a, Size=3} on T gives insert into [T] (Name,Size) values
    ''' ('a',3), in Hashtable enumeration order.
    ''' </summary>
    Public Sub InsertRow(ByRef row As Hashtable, ByRef table As String)
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Dim sql As String = "insert into [" & table & "] ("
        Dim key As String
        Dim value As String
        Dim values As String = " values ("

        'generate the sql
        For Each key In row.Keys
            value = Trim(row(key))
            If value <> "" Then
                sql &= key & ","
                'handle string values
                If IsStringValue(value) Then
                    Select Case value
                        Case "True"
                            value = 1
                        Case "False"
                            value = 0
                        Case Else
                            value = "'" & Replace(Trim(value), "'", "''") & "'"
                    End Select
                End If
                values &= value & ","
            End If
        Next
        ' Each list ends in a comma, which is overwritten with the closing parenthesis.
        Mid(sql, Len(sql), 1) = ")"
        Mid(values, Len(values), 1) = ")"
        sql &= values
        Try
            'execute the sql
            ExecSql(sql)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Decides whether a value needs quotes. It is text when empty, when it has a character
    ''' ModMain.IsDigit rejects other than '.' or '-', a '-' after the first position, or two or
    ''' more points. So 12, -3.5 and .5 count as numbers, while 1.2.3, 3-4 and abc count as text. A
    ''' lone '-' or '.' counts as a number.
    ''' </summary>
    Private Function IsStringValue(ByVal value As String) As Boolean
        Dim c() As Char = value.ToCharArray
        Dim i As Integer
        Dim nbrPoints As Integer = 0
        If value = "" Then Return True

        For i = 0 To UBound(c)
            If Not ModMain.IsDigit(c(i)) And c(i) <> "." And c(i) <> "-" Then Return True
            If c(i) = "." Then nbrPoints += 1
            If c(i) = "-" And i <> 0 Then Return True ' NEGATIVE SIGN MUST BE FIRST CHAR
        Next
        If nbrPoints >= 2 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Decides whether UpdateRow writes a column. It says yes when there is no old row or the old
    ''' row lacks the column, no when the new row lacks it, and otherwise yes only when the ToString
    ''' forms differ. Any exception, such as ToString on a Nothing value, also means yes.
    ''' </summary>
    Private Function ShouldUpdateColumn(ByVal newrow As Hashtable, ByVal key As String, _
                                        Optional ByVal oldrow As Hashtable = Nothing) As Boolean
        Try
            If IsNothing(oldrow) Then
                Return True
            End If

            If Not oldrow.Contains(key) Then
                Return True
            End If
            'IF NEW ROW IS MISSING THIS COLUMN, THEN DO NOT DO AN UPDATE
            If Not newrow.Contains(key) Then
                Return False
            End If
            If oldrow(key).ToString = newrow(key).ToString Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function



#End Region

End Module
