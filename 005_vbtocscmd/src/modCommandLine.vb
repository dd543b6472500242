' Runs the converter from the command line. Main opens the converter database, then reads the
' arguments in order and sends each one to a project, solution, project-group or web-group
' conversion. Every path ends in ConvertProject(Integer), which loads the project by its database
' id, checks it for critical problems and converts it. Module-level counters track converted and
' failed projects, and Main prints them at the end. Progress and trial-limit notices arrive
' through ConversionEvent of the project held in m_Project, and m_IsChecking tells the handler
' which phase is running.
Imports vbtocs
Imports vbtocs.ModMain
Imports vbtocs.ModDatabase
Imports vbtocs.ModCSharp
Imports vbtocs.ModConversionEventTypes
Imports System.IO
Imports System.Data
Imports System.Data.OleDb


Public Module ModCommandLine

    ''' <summary>
    ''' Declared WithEvents so ConversionEventHandler receives events from whichever project is
    ''' current; ConvertProject replaces it for each project.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile
    Public m_Args() As String
    ''' <summary>
    ''' True while FindVBCodeProblems runs and False during DoConversion, so the progress handler
    ''' can place each event in its own phase.
    ''' </summary>
    Private m_IsChecking As Boolean = True
    Private m_NotConverted As Integer
    Private m_Converted As Integer
    Private m_Connection As OleDbConnection
    ''' <summary>
    ''' Set by the trial-limit event and reset before each project, so ConvertProject skips counting
    ''' a project that hit the limit.
    ''' </summary>
    Private m_TrialLimitExceeded As Boolean
    Private Const ERROR_FILE As String = "c:\v\errors.csv"

    <STAThread()> _
    Sub Main(ByVal args() As String)

        Dim delta As TimeSpan

        Try
            CheckDotNetFrameworkVersion()

            DetermineIfTrialVersion()

            Dim t1 As Date = Now
            PrintAboutLine()

            ' Counters are reset here so the summary reflects only this run.
            m_Args = args
            m_Converted = 0
            m_NotConverted = 0

            If m_Args.Length = 0 Then
                PrintUsage()
                Return
            End If

            'Open Microsoft Access converter database.
            m_Connection = New OleDbConnection("Data Source=vbtocs2.mdb;Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin")
            Con = m_Connection

            Try
                ' If the database cannot be opened, the error is printed and nothing is converted.
                m_Connection.Open()
            Catch ex As Exception
                Console.WriteLine()
                Console.WriteLine("Error Opening Database: " & ex.ToString)
                Return
            End Try

            'Convert each project listed in the command line.
            For Each arg As String In args
                ' The tests run in order: project file, solution, flag, web groups, existing
                ' directory, and finally any other text is taken as a project group name.
                If arg.ToUpper Like "*.VBPROJ" Then
                    ConvertProject(arg)
                ElseIf arg.ToUpper Like "*.SLN" Then
                    ConvertSolution(arg)
                ElseIf arg.ToUpper = "/U123" Then
                    ' Arguments are handled left to right, so this only affects projects named
                    ' after it.
                    IsTrialVersion = False
                ElseIf arg.ToUpper = "/WEB" Then
                    ConvertWebProjectGroups()
                ElseIf Directory.Exists(arg) Then
                    ' An existing directory is converted as a project, through the same name
                    ' lookup as a project file.
                    ConvertProject(arg)
                Else
                    ConvertProjectGroup(arg)
                End If
            Next

            Dim t2 As Date = Now
            delta = t2.Subtract(t1)

            Console.WriteLine()

            ' The singular wording is used only when exactly one project was converted; the
            ' not-converted count always uses the plural.
            If m_NotConverted > 0 Then
                If m_Converted = 1 Then
                    Console.WriteLine("{0} project converted.  {1} projects not converted", m_Converted, m_NotConverted)
                Else
                    Console.WriteLine("{0} projects converted.  {1} projects not converted", m_Converted, m_NotConverted)
                End If
            Else
                If m_Converted = 1 Then
                    Console.WriteLine("{0} project converted.", m_Converted)
                Else
                    Console.WriteLine("{0} projects converted.", m_Converted)
                End If
            End If

            Console.WriteLine("Elapsed time was: {0}", delta)
        Catch ex As Exception
            Console.WriteLine()
            Console.WriteLine("Error - " & ex.ToString)
            Return
        End Try

    End Sub

    Private Sub PrintAboutLine()

        Console.WriteLine("LorneRex " & program & ", Version " & ProgramVersion)
        If IsDotNetFramework20 Then
            Console.WriteLine("For Converting Visual Basic 2005 Projects")
        Else
            Console.WriteLine("For Converting Visual Basic 2002/2003 Projects")
        End If
        Console.WriteLine()

    End Sub

    Private Sub PrintUsage()

        Console.WriteLine("Usage: vbtocscmd [project name] [solution name] [project group name]...")
        Console.WriteLine()
        Console.WriteLine("You may specify any combination of project, solution, or project group names to be converted on the command line.")
        Console.WriteLine()
        Console.WriteLine("Examples: vbtocscmd test.vbproj test2.vbproj")
        Console.WriteLine("          vbtocscmd test.sln")
        Console.WriteLine("          vbtocscmd ""project group 1""")
    End Sub

    Private Sub ConvertProject(ByVal projectId As Integer)

        Try
            m_Project = New VBProjectFile(projectId)
            ' The trailing spaces leave room for DisplayPctDone, which backspaces over earlier
            ' output before writing each percentage.
            Console.Write("Converting " & m_Project.FileNameWithoutDirectory & "     ")

            ' Forces a full collection before each project, so memory held by the previous
            ' project's objects can be reclaimed.
            System.GC.Collect()

            m_IsChecking = True
            m_TrialLimitExceeded = False

            ' Problem checking must run before DoConversion, because HasCriticalProblems decides
            ' from its results whether conversion may go ahead.
            m_Project.FindVBCodeProblems(ProblemType.CompilerError)
            m_IsChecking = False

            If m_Project.HasCriticalProblems() Then
                m_NotConverted += 1
                Console.WriteLine()
                Console.WriteLine("Project " & m_Project.FileName & " Has Critical Problems and Cannot be Converted")
                Return
            End If

            m_Project.DoConversion()

            ' When the trial limit was hit, the event handler has already counted the project as
            ' not converted, so it is neither counted again nor reported.
            If Not m_TrialLimitExceeded Then
                m_Converted += 1
                If m_Project.CompilerErrors.ContentsCount = 1 Then
                    Console.WriteLine(" - " & CStr(m_Project.CompilerErrors.ContentsCount) & " Compiler Error")
                Else
                    Console.WriteLine(" - " & CStr(m_Project.CompilerErrors.ContentsCount) & " Compiler Errors")
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub WriteProjectErrors()

        ' Opens the file for appending and writes a header row on each call, then one row per
        ' compiler error followed by that error's fix rows.
        Dim sw As New StreamWriter(ERROR_FILE, True)
        sw.WriteLine("Error Nbr,File Name,Line,Error Text,Column,Before Text,After Text,Nbr Used,Nbr Available,Fix Method")

        For Each ce As CompilerError In m_Project.CompilerErrors.Contents
            sw.WriteLine(ce.CompilerError.ErrorNumber & "," & ce.CompilerError.FileName & "," & _
                         ce.CompilerError.Line & "," & ce.CompilerError.ErrorText & "," & ce.CompilerError.Column)
            ' A failure while reading fixes is ignored, so the remaining errors are still written.
            Try
                For Each fix As CompilerErrorFix In ce.TargetLine.Fixes.Contents
                    sw.WriteLine(fix.ExportLine())
                Next
            Catch
            End Try

        Next

        sw.Close()

    End Sub

    Private Sub ConvertProject(ByVal projectName As String)

        Dim ProjectId As Integer
        Dim ProjectExists As Boolean

        ' The name is tried as given first; the lookup without the directory is tried only when
        ' that fails and the name is not a directory.
        ProjectId = FindProject(projectName)

        ProjectExists = False
        If Directory.Exists(projectName) Then
            ProjectExists = True
        End If

        If ProjectId = 0 AndAlso Not ProjectExists Then
            ProjectId = FindProjectWithoutDirectory(projectName)
        End If

        ' An id of 0 means no match. An existing file or directory is then inserted as a new
        ' project; otherwise the project counts as not converted.
        If ProjectId = 0 Then
            If (File.Exists(projectName) OrElse ProjectExists) Then
                ProjectId = InsertProject(projectName)
                If ProjectId = 0 Then
                    Console.WriteLine()
                    Console.WriteLine("There was a problem reading Project " & projectName)
                    m_NotConverted += 1

                    Return
                End If
            Else
                Console.WriteLine()
                Console.WriteLine("Error - Project " & projectName & " Not Found")
                m_NotConverted += 1

                Return
            End If
        End If

        ConvertProject(ProjectId)

    End Sub

    Private Sub ConvertSolution(ByVal solutionName As String)
        Console.WriteLine("Converting projects in solution " & solutionName)

        ' A missing solution is reported but not added to the not-converted count.
        If Not File.Exists(solutionName) Then
            Console.WriteLine()
            Console.WriteLine("Error - Solution " & solutionName & " Doesn't Exist")
            Return
        End If

        Dim sol As SolutionFile
        sol = New SolutionFile(solutionName)

        ' Each project in the solution is resolved by file name, just like a project named on the
        ' command line.
        For Each pd As ProjectDefinition In sol.ProjectDefinitions
            ConvertProject(pd.ProjectFileName)
        Next
    End Sub

    Private Sub ConvertWebProjectGroups()

        Dim DTab As DataTable

        DTab = ExecSqlReturnDataTable("select * from projectgroupweb")

        ' Converts every group listed in the projectgroupweb table, by its id.
        For Each row As DataRow In DTab.Rows
            Console.WriteLine("Converting project group " & CStr(row("Name")))

            ConvertProjectGroup(CInt(row("ProjectGroupId")))
        Next

    End Sub

    Private Sub ConvertProjectGroup(ByVal projectGroupName As String)

        Dim ProjectGroupId As Integer

        Console.WriteLine("Converting project group " & projectGroupName)

        ProjectGroupId = ProjectGroupTable.GetId(projectGroupName)

        ' GetId gives 0 for an unknown group name; that case is reported but not counted.
        If ProjectGroupId = 0 Then
            Console.WriteLine()
            Console.WriteLine("Error - Project Group " & projectGroupName & " Not Found")
            Return
        End If

        ConvertProjectGroup(ProjectGroupId)

    End Sub

    Private Sub ConvertProjectGroup(ByVal id As Integer)

        Dim obj As ProjectGroupTable

        obj = New ProjectGroupTable(id)

        For Each row As ProjectTable In obj.GetProjects
            ConvertProject(row.Id)
        Next

    End Sub

    Private Sub DisplayPctDone(ByVal pct As Integer)

        Dim p As String

        p = pct.ToString & "%"

        ' Writes one backspace per character of the new text before writing it. For example, "55%"
        ' backs up three characters.
        For i As Integer = 1 To p.Length
            Console.Write(Chr(8))
        Next

        Console.Write(p)

    End Sub

    Public Sub ConversionEventHandler(ByVal eventtype As ConversionEventType, _
                              ByVal obj1 As Object, _
                              ByVal obj2 As Object, _
                              ByVal msg As String) _
    Handles m_Project.ConversionEvent

        Dim tmp As Integer
        ' Exceptions here are swallowed so a problem with the progress display cannot stop a
        ' conversion.
        Try

            Select Case eventtype
                Case ConversionEventType.TrialVersionLimitExceeded
                    Console.WriteLine()
                    Console.WriteLine("Error - Trial Limit of " & TrialLines & " Lines Exceeded")
                    m_TrialLimitExceeded = True
                    m_NotConverted += 1
                Case ConversionEventType.InvalidWebProjectLocation
                Case ConversionEventType.ConversionCompleted
                    DisplayPctDone(100)
                Case ConversionEventType.PctProgress
                    'Compute Progress
                    tmp = CInt(CDbl(obj1) * 100)

                    Dim pct1 As Integer
                    Dim pct2 As Integer

                    ' Checking fills the first 10% of the display and conversion the remaining
                    ' 90%. For example, a fraction of 0.5 shows 0.5*100*0.1 = 5% while checking,
                    ' and 50*0.9 + 100*0.1 = 55% while converting.
                    If m_IsChecking Then
                        pct1 = tmp
                        pct2 = 0
                    Else
                        pct1 = 100
                        pct2 = tmp
                    End If

                    tmp = CInt(pct2 * 0.9 + pct1 * 0.1)
                    ' The display is held at 99 until ConversionCompleted writes 100.
                    If tmp > 99 Then tmp = 99
                    DisplayPctDone(tmp)
                Case Else
            End Select
        Catch ex As Exception

        End Try

    End Sub

End Module
