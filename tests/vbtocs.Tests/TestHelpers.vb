' Helpers shared by the test classes: a fresh temp path, a control of a form by name, and a small
' VS2002/2003 project written to disk as VS wrote it.
Imports System.IO

Public Module TestHelpers

	' A path under the temp folder not used before (nothing is created).
	Public Function TempFolder(ByVal prefix As String) As String
		Return Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
	End Function

	Public Function Find(ByVal frm As Form, ByVal name As String) As Control
		Return frm.Controls.Find(name, True)(0)
	End Function

	' A VS2002/2003 project file folder\name.vbproj (one attribute a line, as VS wrote them, which the
	' library's .csproj writer needs) with the given Option Strict ("On"/"Off") and the given .vb files,
	' as (file name, text) pairs, written beside it; with no files, the project has none. Returns the
	' project file's full path.
	Public Function MakeProject(ByVal folder As String, ByVal name As String, ByVal optionStrict As String, ByVal ParamArray files() As String) As String
		Directory.CreateDirectory(folder)
		Dim fileItems As String = ""
		For i As Integer = 0 To files.Length - 1 Step 2
			File.WriteAllText(Path.Combine(folder, files(i)), files(i + 1))
			fileItems &= "<File" & vbLf & "RelPath = """ & files(i) & """" & vbLf & "SubType = ""Code""" & vbLf & "BuildAction = ""Compile""" & vbLf & "/>" & vbLf
		Next
		Dim text As String = _
			"<VisualStudioProject>" & vbLf & "<VisualBasic" & vbLf & "ProjectType = ""Local""" & vbLf & "ProductVersion = ""7.10.3077""" & vbLf & _
			"SchemaVersion = ""2.0""" & vbLf & "ProjectGuid = ""{" & Guid.NewGuid().ToString().ToUpper() & "}""" & vbLf & ">" & vbLf & _
			"<Build>" & vbLf & "<Settings" & vbLf & "AssemblyName = """ & name & """" & vbLf & "OutputType = ""Exe""" & vbLf & _
			"OptionExplicit = ""On""" & vbLf & "OptionStrict = """ & optionStrict & """" & vbLf & "RootNamespace = """ & name & """" & vbLf & _
			"StartupObject = """ & name & ".Module1""" & vbLf & ">" & vbLf & "<Config" & vbLf & "Name = ""Debug""" & vbLf & _
			"DefineConstants = """"" & vbLf & "DefineDebug = ""true""" & vbLf & "DefineTrace = ""true""" & vbLf & "OutputPath = ""bin\""" & vbLf & "/>" & vbLf & _
			"</Settings>" & vbLf & "<References>" & vbLf & "<Reference" & vbLf & "Name = ""System""" & vbLf & "AssemblyName = ""System""" & vbLf & "/>" & vbLf & "</References>" & vbLf & _
			"<Imports>" & vbLf & "<Import Namespace = ""Microsoft.VisualBasic"" />" & vbLf & "<Import Namespace = ""System"" />" & vbLf & "</Imports>" & vbLf & _
			"</Build>" & vbLf & "<Files>" & vbLf & "<Include>" & vbLf & fileItems & "</Include>" & vbLf & "</Files>" & vbLf & _
			"</VisualBasic>" & vbLf & "</VisualStudioProject>" & vbLf
		Dim fileName As String = Path.Combine(folder, name & ".vbproj")
		File.WriteAllText(fileName, text)
		Return fileName
	End Function

	' The program reads eula.rtf from ApplicationStartupPath(), in the test host the SDK's test host
	' folder: puts the test output's copy there if none is there. Returns its path there, or Nothing
	' when one was there already; the caller deletes the copy.
	Public Function CopyLicenceBesideTestHost() As String
		Dim target As String = Path.Combine(Application.StartupPath, "eula.rtf")
		If File.Exists(target) Then Return Nothing
		File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eula.rtf"), target)
		Return target
	End Function
End Module
