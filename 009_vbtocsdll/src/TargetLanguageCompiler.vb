' Compiles a converted project's target-language output in memory through a CodeDom provider, then
' walks the compiler errors and asks each one to fix itself, rewriting the target files when any
' fix succeeds. CompileAndFix runs CompileProject and then FixProject, and FixProject reads the
' CompilerResults that CompileProject fills, so a compile must come first. Compiler parameters are
' built lazily on first access. Building them resolves each project reference to a path, checks it
' with a small test compile, and switches the process working directory to the project directory.
' CompileProjectWithFramework restores the directory saved during that step.
Imports system.CodeDom.Compiler
Imports System.Reflection
Imports system.IO
Public NotInheritable Class TargetLanguageCompiler
    Inherits VBProjectHelper

    Private m_CompilerResults As CompilerResults
    Private m_UnfoundAssemblies As ArrayList
    ''' <summary>
    ''' Working directory saved before switching to the project directory, so it can be restored
    ''' once compiling ends.
    ''' </summary>
    Dim m_CurrentDir As String
    Private m_CompilerParameters As CompilerParameters
    Private m_PassNbr As Integer = 0
    ''' <summary>
    ''' The setter also records the value against the project's Id through
    ''' UpdateProjectFinalPassNbr, so each increment in CompileProject is persisted.
    ''' </summary>
    Public Property PassNbr As Integer
        Get
            Return m_PassNbr
        End Get
        Set(ByVal value As Integer)
            m_PassNbr = value
            UpdateProjectFinalPassNbr(Project.Id, value)
        End Set
    End Property
    ''' <summary>
    ''' References that could not be located by hint path; rebuilt on each call to
    ''' GetProjectAssemblyNames and reported as CannotFindAssembly events before compiling.
    ''' </summary>
    Public Property UnfoundAssemblies As ArrayList
        Get
            Return m_UnfoundAssemblies
        End Get
        Set(ByVal value As ArrayList)
            m_UnfoundAssemblies = value
        End Set
    End Property
    Public Property CompilerResults As CompilerResults
        Get
            Return m_CompilerResults
        End Get
        Set(ByVal Value As CompilerResults)
            m_CompilerResults = Value
        End Set
    End Property
    ''' <summary>
    ''' Generated on first read and reused afterwards, so references are resolved only once unless
    ''' the property is reset to Nothing.
    ''' </summary>
    Public Property CompilerParameters As CompilerParameters
        Get
            If IsNothing(m_CompilerParameters) Then
                m_CompilerParameters = GenerateCompilerParameters()
            End If
            Return m_CompilerParameters
        End Get
        Set(ByVal value As CompilerParameters)
            m_CompilerParameters = value
        End Set
    End Property

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(project As VBProjectFile)
        MyBase.New(project)
    End Sub

    Public Sub CompileAndFix()
        CompileProject()
        FixProject()
    End Sub

    ''' <summary>
    ''' DEBUG and TRACE are always defined. For VS2005 projects each define constant is emitted as a
    ''' bare symbol unless its value is "false" in any case: X="True", Y="false" gives " -D:X" only.
    ''' Other projects emit key=value, such as " -D:X=1".
    ''' </summary>
    Public Function GenerateCompilerParameters() As CompilerParameters
        Dim cp As New CompilerParameters()
        cp.GenerateInMemory = True
        cp.GenerateExecutable = False
        cp.CompilerOptions = "-D:DEBUG -D:TRACE"
        Dim hash As Hashtable = Project.DebugDefineConstants()
        If hash IsNot Nothing Then
            For Each key As String In hash.Keys
                Dim value As String = hash(key)
                If Project.IsVS2005() Then
                    If value.ToUpper <> "FALSE" Then
                        cp.CompilerOptions &= " -D:" & key
                    End If
                Else
                    cp.CompilerOptions &= " -D:" & key & "=" & value
                End If
            Next
        End If

        If Project.IsVS2005() Then
            cp.TreatWarningsAsErrors = TargetTreatWarningsAsErrors2005
        Else
            cp.TreatWarningsAsErrors = TargetTreatWarningsAsErrors
        End If
        ' Resolving the names here also changes the working directory for non-VBScript projects.
        For Each s As String In GetProjectAssemblyNames()
            cp.ReferencedAssemblies.Add(s)
        Next

        Return cp
    End Function

    ''' <summary>
    ''' Each reference is resolved in order: AssemblyLocation; if that throws and both GUIDs are
    ''' set, the project reference's FileName; otherwise AssemblyName &amp; ".dll" when there is no
    ''' hint path, or a probed hint path when there is one.
    ''' </summary>
    Private Function GetProjectAssemblyNames() As ArrayList
        Dim L As New ArrayList
        UnfoundAssemblies = New ArrayList

        If Not Project.IsVBScriptProject() Then
            ' Relative hint paths are checked against the project directory. The previous
            ' directory is kept so CompileProjectWithFramework can switch back.
            m_CurrentDir = Directory.GetCurrentDirectory()
            Directory.SetCurrentDirectory(Project.Directory)
        End If
        For Each assemblyRef As AssemblyReference In Project.References.Contents
            Dim s As String
            ' A property that throws falls through to the next strategy, while success jumps
            ' straight to ProcessIt.
            Try
                s = assemblyRef.AssemblyLocation
                GoTo ProcessIt
            Catch ex As Exception
            End Try
            If assemblyRef.ProjectGuid <> "" AndAlso assemblyRef.PackageGuid <> "" Then
                'We reference a Visual Studio 2003 project in this project, and need to load it into memory to compile
                Try
                    s = assemblyRef.FileName 'attempt to use project reference
                    GoTo ProcessIt
                Catch ex As Exception
                End Try
            End If
            If IsNothing(assemblyRef.HintPath) Then
                s = assemblyRef.AssemblyName & ".dll"
            Else
                Dim p1 As String = assemblyRef.HintPath
                ' The hint path is checked as given and then with one more "..\" prefix each time,
                ' for ten checks in all: "lib\a.dll", "..\lib\a.dll", "..\..\lib\a.dll" and so on.
                For i As Integer = 1 To 10
                    'try current directory and its parent directories for the file.
                    If System.IO.File.Exists(p1) Then
                        s = p1
                        GoTo ProcessIt
                    End If
                    p1 = "..\" & p1
                Next
                p1 = assemblyRef.HintPath
                ' The second and third probe rounds retry with the Windows folder name swapped in
                ' each direction.
                p1 = Replace(p1, "\WINDOWS\", "\WINNT\")
                For i As Integer = 1 To 10
                    'try current directory and its parent directories for the file.
                    If System.IO.File.Exists(p1) Then
                        s = p1
                        GoTo ProcessIt
                    End If
                    p1 = "..\" & p1
                Next
                p1 = assemblyRef.HintPath
                p1 = Replace(p1, "\WINNT\", "\WINDOWS\")
                For i As Integer = 1 To 10
                    'try current directory and its parent directories for the file.
                    If System.IO.File.Exists(p1) Then
                        s = p1
                        GoTo ProcessIt
                    End If
                    p1 = "..\" & p1
                Next
                ' The reference is recorded as unfound only after all thirty checks fail, and the
                ' empty path is then skipped below.
                s = ""
                UnfoundAssemblies.Add(assemblyRef)
            End If
ProcessIt:
            s = Trim(s)
            If s.Length > 0 Then
                ' A bare ".dll", which comes from an empty AssemblyName, is dropped. Any other
                ' path is kept only if a sample compile that references it succeeds.
                If s.ToUpper <> ".DLL" AndAlso AssemblyTest(s) Then
                    L.Add(s)
                End If
            End If
        Next
        Return L
    End Function

    ''' <summary>
    ''' Compiles TargetSampleCode with only n referenced and returns True only if the compile
    ''' reports zero errors. An exception from the compiler counts as failure, and any errors are
    ''' printed to the console.
    ''' </summary>
    Private Function AssemblyTest(n As String) As Boolean
        Dim cp As CompilerParameters
        Dim cr As System.CodeDom.Compiler.CompilerResults

        Dim cscp As CodeDomProvider = NewTargetCodeProvider()
        Dim cc As ICodeCompiler = cscp.CreateCompiler
        cp = New CompilerParameters()
        cp.GenerateInMemory = True
        cp.GenerateExecutable = True
        cp.CompilerOptions = "-D:DEBUG -D:TRACE"
        cp.TreatWarningsAsErrors = TargetTreatWarningsAsErrorsAssemblyTest
        cp.ReferencedAssemblies.Add(n)
        Try
            cr = cc.CompileAssemblyFromSource(cp, TargetSampleCode)
        Catch ex As Exception
            Return False
        End Try
        For Each ce As System.CodeDom.Compiler.CompilerError In cr.Errors
            Console.WriteLine(ce.ErrorNumber + " - " + ce.ErrorText)
        Next
        If cr.Errors.Count = 0 Then Return True
        Return False
    End Function

    Public Sub RunCustomTool()
    End Sub

    Public Sub CompileProjectWithVSCompiler()
        Try
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reading CompilerParameters first triggers reference resolution, which fills
    ''' UnfoundAssemblies before the loop reports it. VBScript projects compile their converted text
    ''' from memory, while other projects compile their target files as one batch.
    ''' </summary>
    Public Sub CompileProjectWithFramework()
        Dim cscp As CodeDomProvider = NewTargetCodeProvider()
        Dim cc As ICodeCompiler = cscp.CreateCompiler
        Dim cp As CompilerParameters = CompilerParameters

        For Each a As AssemblyReference In UnfoundAssemblies
            Project.RaiseConversionEvent( _
                    ConversionEventType.CannotFindAssembly, a, Nothing, _
                    "Cannot find referenced assembly " & a.HintPath)
        Next
        If Project.IsVBScriptProject Then
            CompilerResults = New CompilerResults( _
                cc.CompileAssemblyFromSource( _
                    cp, DirectCast(Project, VBScriptProject).ConvertedText), Project)
        Else
            CompilerResults = New CompilerResults( _
                cc.CompileAssemblyFromFileBatch(cp, Project.TargetFileNames), Project)
        End If
        ' Undoes the directory switch made while generating parameters.
        If Not Project.IsVBScriptProject() Then Directory.SetCurrentDirectory(m_CurrentDir)
    End Sub

    ''' <summary>
    ''' Raises start and end events around the compile, increments PassNbr, and copies the errors
    ''' into the project and its files. The end event carries the warning and error counts.
    ''' </summary>
    Public Sub CompileProject()
        Project.RaiseConversionEvent(ConversionEventType.CompileStarted, Me, Nothing, "Compile Started")
        If ModCSharp.TargetUseVSCompiler Then
            CompileProjectWithVSCompiler()
        Else
            CompileProjectWithFramework()
        End If
        PassNbr = PassNbr + 1
        Project.CompilerErrors = CompilerResults.CompilerErrors
        Project.StoreCompilerErrorsInFiles()
        Project.RaiseConversionEvent(ConversionEventType.CompileEnded, CompilerResults, Nothing, "Warnings: " & CompilerResults.NumberWarnings & ", Errors: " & CompilerResults.NumberErrors)
    End Sub

    ''' <summary>
    ''' Cleared at the start of FixProject. A fix that sets it stops the error loop, leaving the
    ''' remaining errors for the next compile.
    ''' </summary>
    Public Shared ForceRecompile As Boolean

    ''' <summary>
    ''' Resets the shared tables used by the CS0246 and CS0122 handlers, sorts the errors, and tries
    ''' Fix once per line. Returns True when something was fixed or any error reported available
    ''' lines.
    ''' </summary>
    Public Function FixProject() As Boolean
        CompilerErrorCS0246.ErrorTextTable = New Hashtable
        CompilerErrorCS0122.MembersFixed = New Hashtable

        Dim ErrorsFixed As Boolean = False
        Dim linenumber As Integer = -1
        CompilerResults.CompilerErrors.SortErrors()
        Dim AvailableLines As Integer = 0

        ForceRecompile = False

        For Each compileError As CompilerError In CompilerResults.CompilerErrors.Contents
            compileError.Insert()
            If compileError.cError.Line <> linenumber Then
                Dim fixedError As Boolean = compileError.Fix()
                If fixedError Then
                    ErrorsFixed = True
                    If ForceRecompile Then GoTo DoneWithErrors
                End If
                ' The tracked line advances only after a fix or an error with available lines, so
                ' a failed attempt lets the next error on that line try.
                If fixedError OrElse compileError.AvailableLineCount > 0 Then
                    linenumber = compileError.cError.Line
                End If
                AvailableLines += compileError.AvailableLineCount()
            End If
            Project.RaiseConversionEvent( _
                ConversionEventType.CompilerError, compileError, Nothing, compileError.cError.ErrorText)
        Next
DoneWithErrors:
        ' All files are rewritten, not only the changed ones. VBScript files write back into their
        ' converted text instead of to disk.
        If ErrorsFixed Then
            For Each f As VBFile In Project.VbFiles.Values
                If Project.IsVBScriptProject Then
                    DirectCast(f, VBScriptFile).WriteTargetLinesToConvertedText()
                    Continue For
                End If
                Dim w As System.IO.StreamWriter = Nothing
                Try
                    w = New System.IO.StreamWriter(f.CompleteTargetFileName)
                    f.WriteTargetLinesTo(w)
                    w.Close()
                Catch ex As Exception
                    HandleException(ex)
                    ' The writer is closed in the handler too, so a failed write does not leave
                    ' the file open.
                    If Not w Is Nothing Then
                        Try
                            w.Close()
                        Catch
                        End Try
                    End If
                End Try
            Next
        End If
        Return ErrorsFixed Or AvailableLines > 0
    End Function

    Public Sub WriteErrors()

    End Sub

End Class
