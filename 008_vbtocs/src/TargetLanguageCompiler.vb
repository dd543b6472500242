' Compiles a project's converted target-language output through CodeDom and feeds the resulting
' errors into automatic fixes. CompileAndFix runs CompileProject and then FixProject. Compilation
' uses CompilerParameters, which are built lazily from the project's debug constants and from the
' referenced assemblies that could be located and test-compiled. Each compile raises start and end
' events and increments a pass number that is stored in the database. FixProject walks the sorted
' errors, lets each one attempt a fix, and rewrites every target file when anything changed.
Imports System.CodeDom.Compiler
Public NotInheritable Class TargetLanguageCompiler

	Inherits VBProjectHelper
	Private m_CompilerResults As CompilerResults
	Private m_UnfoundAssemblies As ArrayList
	''' <summary>
	''' Working directory saved by GetProjectAssemblyNames before it switches to the project
	''' directory. CompileProjectWithFramework restores it afterwards for non-VBScript projects.
	''' </summary>
	Private m_CurrentDir As String
	Private m_compilerParameters As CompilerParameters
	Private m_passNbr As Integer = 0
	''' <summary>
	''' FixProject clears this before walking the errors and checks it after each successful fix to
	''' stop the walk early.
	''' </summary>
	Public Shared ForceRecompile As Boolean
	
	Public Sub New()
		
	End Sub

	Public Sub New(ByVal project As VBProjectFile)
		MyBase.New(project)
		
	End Sub
	''' <summary>
	''' Setting the pass number also persists it for the project, so each increment in
	''' CompileProject is recorded.
	''' </summary>
	Public Property PassNbr() As Integer
		Get
			Return m_passNbr
		End Get
		Set(ByVal Value As Integer)
			m_passNbr = Value
			ModDatabase.UpdateProjectFinalPassNbr(Project.Id, Value)
		End Set
	End Property
	
	Public Property UnfoundAssemblies() As ArrayList
		Get
			Return m_UnfoundAssemblies
		End Get
		Set(ByVal Value As ArrayList)
			m_UnfoundAssemblies = Value
		End Set
	End Property
	
	Public Property CompilerResults() As CompilerResults
		Get
			Return m_CompilerResults
		End Get
		Set(ByVal Value As CompilerResults)
			m_CompilerResults = Value
		End Set
	End Property
	
	''' <summary>
	''' Built on first read. Building also resolves references, fills UnfoundAssemblies and changes
	''' the current directory, which is why CompileProjectWithFramework reads this property before
	''' it reads UnfoundAssemblies.
	''' </summary>
	Public Property CompilerParameters() As CompilerParameters
		Get
			If IsNothing(m_compilerParameters) Then m_compilerParameters = GenerateCompilerParameters() 
			Return m_compilerParameters
		End Get
		Set(ByVal Value As CompilerParameters)
			m_compilerParameters = Value
		End Set
	End Property
	
	Public Sub CompileAndFix()
		CompileProject()
		FixProject()
	End Sub
	
	Public Function GenerateCompilerParameters() As CompilerParameters
		Dim parameters As New CompilerParameters()
		Dim name, value, reference As String
		Dim currentProject = Me.Project
		parameters.GenerateInMemory = True
		parameters.GenerateExecutable = False
		parameters.CompilerOptions = "-D:DEBUG -D:TRACE"
		Dim constants As Hashtable = currentProject.DebugDefineConstants()
		
		If Not constants Is Nothing Then
			For Each name In constants.Keys
				value = CType(constants(name), String)
				' In VS2005 projects, a constant is defined by name only and skipped when its
				' value is False in any case; for example, MYFLAG set to True gives -D:MYFLAG.
				' Other projects pass name=value, such as -D:VERSION=2.
				If currentProject.IsVS2005() Then
					If value.ToUpper() <> "FALSE" Then
						parameters.CompilerOptions &= " -D:" & name
					End If
				Else
					parameters.CompilerOptions &= " -D:" & name & "=" & value
				End If
			Next
		End If
		
		If currentProject.IsVS2005() Then
			parameters.TreatWarningsAsErrors = TargetTreatWarningsAsErrors2005
		Else
			parameters.TreatWarningsAsErrors = TargetTreatWarningsAsErrors
		End If
		
		For Each reference In GetProjectAssemblyNames()
			parameters.ReferencedAssemblies.Add(reference)
		Next
		
		Return parameters
	End Function
	
	''' <summary>
	''' Resolves each project reference to a file path and keeps only the paths that pass
	''' AssemblyTest. Lookups run in order: the assembly location, then the file name when the
	''' reference has both project and package GUIDs, then the hint path. A reference with no hint
	''' path falls back to its assembly name plus .dll.
	''' </summary>
	Private Function GetProjectAssemblyNames() As ArrayList
		Dim assemblyReference As AssemblyReference
		Dim fileName As String
		Dim attempt As Integer
		Dim assemblyNames As New ArrayList
		UnfoundAssemblies = New ArrayList()
		
		If Not Project.IsVBScriptProject() Then
			m_CurrentDir = System.IO.Directory.GetCurrentDirectory()
			' Relative hint paths are then checked against the project directory.
			System.IO.Directory.SetCurrentDirectory(Project.Directory())
		End If
		For Each assemblyReference In Project.References.Contents()
			Dim found As Boolean = False
			Try
				fileName = assemblyReference.AssemblyLocation()
				found = True
			Catch ex As Exception
			End Try
			If Not found AndAlso assemblyReference.ProjectGuid <> "" AndAlso assemblyReference.PackageGuid <> "" Then
				Try
					fileName = assemblyReference.FileName()
					found = True
				Catch ex As Exception
				End Try
			End If
			If Not found Then
				If IsNothing(assemblyReference.HintPath) Then
					fileName = assemblyReference.AssemblyName() & ".dll"
				Else
					Dim retryFileName As String
					retryFileName = assemblyReference.HintPath()
					' Tries up to ten locations: the hint path itself, then the same path with
					' one, two and up to nine ..\ prefixes.
					For attempt = 1 To 10
						If System.IO.File.Exists(retryFileName) Then
							fileName = retryFileName
							found = True
							Exit For
						End If
						retryFileName = "..\" & retryFileName
					Next
					If Not found Then
						retryFileName = assemblyReference.HintPath()
						' Retries the same walk with the system folder name swapped from WINDOWS
						' to WINNT, and below from WINNT to WINDOWS.
						retryFileName = Replace(retryFileName, "\WINDOWS\", "\WINNT\")
						For attempt = 1 To 10
							If System.IO.File.Exists(retryFileName) Then
								fileName = retryFileName
								found = True
								Exit For
							End If
							retryFileName = "..\" & retryFileName
						Next
					End If
					If Not found Then
						retryFileName = assemblyReference.HintPath()
						retryFileName = Replace(retryFileName, "\WINNT\", "\WINDOWS\")
						For attempt = 1 To 10
							If System.IO.File.Exists(retryFileName) Then
								fileName = retryFileName
								found = True
								Exit For
							End If
							retryFileName = "..\" & retryFileName
						Next
					End If
					' Still-unresolved references are recorded so CompileProjectWithFramework can
					' report them. Clearing fileName keeps them out of the result.
					If Not found Then
						fileName = ""
						UnfoundAssemblies.Add(assemblyReference)
					End If
				End If
			End If
			fileName = Trim(fileName)
			If fileName.Length > 0 Then
				' A name that is only .dll, in any case, is skipped rather than test-compiled.
				If fileName.ToUpper = ".DLL" Then
					
				ElseIf AssemblyTest(fileName) Then
					assemblyNames.Add(fileName)
				End If
			End If
		Next
		
		Return assemblyNames
	End Function
	
	''' <summary>
	''' Accepts a reference only if TargetSampleCode compiles as an in-memory executable with that
	''' single assembly referenced. Any exception or compile error rejects it, and each error is
	''' also written to the console.
	''' </summary>
	Private Function AssemblyTest(ByVal n As String) As Boolean
		Dim provider As CodeDomProvider = NewTargetCodeProvider()
		Dim icc As ICodeCompiler = provider.CreateCompiler()
		Dim compilerParams As New CompilerParameters()
		Dim results As System.CodeDom.Compiler.CompilerResults
		compilerParams.GenerateInMemory = True
		compilerParams.GenerateExecutable = True
		compilerParams.CompilerOptions = "-D:DEBUG -D:TRACE"
		compilerParams.TreatWarningsAsErrors = TargetTreatWarningsAsErrorsAssemblyTest
		
		compilerParams.ReferencedAssemblies.Add(n)
		Try
			results = icc.CompileAssemblyFromSource(compilerParams, TargetSampleCode)
		Catch ex As Exception
			Return False
		End Try
		Dim e As System.CodeDom.Compiler.CompilerError
		For Each e In results.Errors
			System.Console.WriteLine(e.ErrorNumber & " - " & e.ErrorText)
		Next
		If results.Errors.Count = 0 Then
			Return True
		Else
			Return False
		End If
	End Function
	
	Public Sub RunCustomTool()
		
	End Sub
	
	Public Sub CompileProjectWithVSCompiler()
		Try
			
		Catch ex As Exception
			HandleException(ex)
		End Try
	End Sub
	
	Public Sub CompileProjectWithFramework()
		
		Dim provider As CodeDomProvider = NewTargetCodeProvider()
		Dim icc As ICodeCompiler = provider.CreateCompiler()
		Dim parameters As CompilerParameters = Me.CompilerParameters()
		Dim assemblyReference As AssemblyReference
		
		' Reading UnfoundAssemblies after the CompilerParameters line above means it reflects the
		' reference resolution that just ran.
		For Each assemblyReference In UnfoundAssemblies()
			Project.RaiseConversionEvent(ConversionEventType.CannotFindAssembly, assemblyReference, Nothing, "Cannot find referenced assembly " & assemblyReference.HintPath)
		Next
		' VBScript projects compile their converted text from memory, and other projects compile
		' the batch of target files from disk. Either result is wrapped together with the project.
		If Project.IsVBScriptProject() Then
			CompilerResults = New CompilerResults(icc.CompileAssemblyFromSource(parameters, CType(Project, VBScriptProject).ConvertedText()), Project)
		Else
			CompilerResults = New CompilerResults(icc.CompileAssemblyFromFileBatch(parameters, Project.TargetFileNames()), Project)
		End If
		
		If Not Project.IsVBScriptProject() Then
			System.IO.Directory.SetCurrentDirectory(m_CurrentDir)
		End If
		
	End Sub
	
	Public Sub CompileProject()
		Project.RaiseConversionEvent(ConversionEventType.CompileStarted, Me, Nothing, "Compile Started")
		If TargetUseVSCompiler Then
			CompileProjectWithVSCompiler()
		Else
			CompileProjectWithFramework()
		End If
		
		' The pass is incremented and the errors are handed to the project and its files before
		' the end event reports the warning and error counts.
		PassNbr += 1
		Project.CompilerErrors = CompilerResults.CompilerErrors
		Project.StoreCompilerErrorsInFiles()
		Project.RaiseConversionEvent(ConversionEventType.CompileEnded, CompilerResults, Nothing, "Warnings: " & CStr(CompilerResults.NumberWarnings()) & ", Errors: " & CStr(CompilerResults.NumberErrors()))
		
	End Sub
	
	Public Function FixProject() As Boolean
		Dim [error] As CompilerError
		Dim projectChanged As Boolean = False
		Dim currentErrorLine As Integer = -1
		Dim targetFile As VBFile
		Dim textWriter As IO.StreamWriter
		Dim errorCount As Integer
		' The fixers' shared tables are replaced with empty ones at the start of each pass.
		CompilerErrorCS0246.ErrorTextTable = New Hashtable()
		CompilerErrorCS0122.MembersFixed = New Hashtable()
		
		CompilerResults.CompilerErrors.SortErrors()
		errorCount = 0
		ForceRecompile = False
		For Each [error] In CompilerResults.CompilerErrors.Contents()
			[error].Insert()
			' Once an error on a line has been fixed or has available lines, later errors with the
			' same line number are only inserted and reported. If the first error fails and has no
			' available lines, the next error on that line still gets a try.
			If [error].k.Line <> currentErrorLine Then
				Dim result As Boolean = [error].Fix()
				If result Then
					projectChanged = True
					' Remaining errors are then neither fixed nor reported in this pass.
					If ForceRecompile Then
						Exit For
					End If
				End If
				If result OrElse [error].AvailableLineCount() > 0 Then
					currentErrorLine = [error].k.Line
				End If
				errorCount += [error].AvailableLineCount()
			End If
			Project.RaiseConversionEvent(ConversionEventType.CompilerError, [error], Nothing, [error].k.ErrorText)
		Next
		' Files are rewritten only if something changed: VBScript files back into their converted
		' text, and other files to their target paths. A write failure is handled, the writer is
		' closed, and the loop continues with the next file.
		If projectChanged Then
			For Each targetFile In Project.VbFiles.Values
				If Project.IsVBScriptProject Then
					CType(targetFile, VBScriptFile).WriteTargetLinesToConvertedText()
				Else
					Try
						textWriter = Nothing
						textWriter = New IO.StreamWriter(targetFile.CompleteTargetFileName())
						targetFile.WriteTargetLinesTo(textWriter)
						textWriter.Close()
					Catch ex As Exception
						HandleException(ex)
						If Not textWriter Is Nothing Then
							Try
								textWriter.Close()
							Catch
							End Try
						End If
					End Try
				End If
			Next
		End If
		' True when any fix changed the project or any error still had available lines.
		Return projectChanged Or errorCount > 0
	End Function
	
	Public Sub WriteErrors()
		
	End Sub
End Class
