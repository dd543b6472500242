' Models one reference entry of a VB project, turning it into a loaded assembly and into reference
' markup for the converted project. The caller fills in the metadata properties. Reading Assembly
' then loads the target once, choosing among the project-output, GUID project search, file or hint
' path, partial-name and COM interop loaders according to IsProjectReference, Guid, PackageGuid
' and ProjectGuid. A loader that succeeds records the path it used in FileName, and
' ToTargetLanguage later writes that as the hint path of project-to-project references. The
' collection class answers name lookups and asks each reference's loaded assembly to resolve a
' term.
Imports System.ComponentModel
Imports System.Text
Imports System.Reflection
Imports vbtocsdll.External
Imports System.Xml

Public NotInheritable Class AssemblyReference
    Inherits VBConverterObject

    Private m_Name As String
    Private m_AssemblyName As String
    Private m_HintPath As String
    Private m_Project As VBProjectFile
    ''' <summary>
    ''' Cached result of the Assembly property; Nothing until the first read that gets past the load
    ''' attempt.
    ''' </summary>
    Private m_ExternalAssembly As External.ExternalAssembly
    Private m_Guid As String
    Private m_VersionMajor As String
    Private m_VersionMinor As String
    Private m_Lcid As String
    Private m_WrapperTool As String
    Private m_ProjectGuid As String
    Private m_PackageGuid As String
    ''' <summary>
    ''' Path of the file actually loaded, written by each successful loader; the Assembly getter
    ''' also tries it first when Guid is empty and PackageGuid and ProjectGuid are not both set.
    ''' </summary>
    Private m_FileName As String
    ''' <summary>
    ''' Set before any load attempt, so a failed or throwing load is not retried on later reads of
    ''' Assembly.
    ''' </summary>
    Private m_TriedToLoadAssembly As Boolean = False
    Private m_ManuallyAdded As Boolean = False

    ''' <summary>
    ''' Path to the referenced project file; ProjectReferenceAssemblyName reads it as XML and
    ''' derives output paths from its directory.
    ''' </summary>
    Public Property Include() As String
        Get
            Return _Include
        End Get
        Set(ByVal Value As String)
            _Include = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, the Assembly getter uses LoadProjectReference ahead of every GUID-based or
    ''' path-based loader.
    ''' </summary>
    Public Property IsProjectReference() As Boolean
        Get
            Return _IsProjectReference
        End Get
        Set(ByVal Value As Boolean)
            _IsProjectReference = Value
        End Set
    End Property

    Public Property ManuallyAdded() As Boolean
        Get
            Return m_ManuallyAdded
        End Get
        Set(ByVal Value As Boolean)
            m_ManuallyAdded = Value
        End Set
    End Property

    Public Property [FileName]() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

    Public Property [ProjectGuid]() As String
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As String)
            m_ProjectGuid = Value
        End Set
    End Property

    Public Property [PackageGuid]() As String
        Get
            Return m_PackageGuid
        End Get
        Set(ByVal Value As String)
            m_PackageGuid = Value
        End Set
    End Property

    Public Property [Guid]() As String
        Get
            Return m_Guid
        End Get
        Set(ByVal Value As String)
            m_Guid = Value
        End Set
    End Property

    Public Property [VersionMajor]() As String
        Get
            Return m_VersionMajor
        End Get
        Set(ByVal Value As String)
            m_VersionMajor = Value
        End Set
    End Property

    Public Property [VersionMinor]() As String
        Get
            Return m_VersionMinor
        End Get
        Set(ByVal Value As String)
            m_VersionMinor = Value
        End Set
    End Property

    Public Property [Lcid]() As String
        Get
            Return m_Lcid
        End Get
        Set(ByVal Value As String)
            m_Lcid = Value
        End Set
    End Property

    Public Property [WrapperTool]() As String
        Get
            Return m_WrapperTool
        End Get
        Set(ByVal Value As String)
            m_WrapperTool = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Public Property AssemblyName() As String
        Get
            Return m_AssemblyName
        End Get
        Set(ByVal Value As String)
            m_AssemblyName = Value
        End Set
    End Property

    Public Property HintPath() As String
        Get
            Return m_HintPath
        End Get
        Set(ByVal Value As String)
            m_HintPath = Value
        End Set
    End Property

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    ''' <summary>
    ''' Tries the owning solution's project matching both GUIDs first, then a directory search by
    ''' ProjectGuid; in each case the project's OutputFileName must exist on disk before it is
    ''' loaded and recorded in FileName. Returns Nothing when neither route finds a built output, or
    ''' when anything throws, after reporting the exception against Project.
    ''' </summary>
    Private Function LoadAssemblyFromPackageAndProjectGuids() As System.Reflection.Assembly
        Try
            Dim solution As SolutionFile = Project.SolutionFile
            Dim DLLPath As String
            Dim dll As Reflection.Assembly
            If Not solution Is Nothing Then
                Dim proj As VBProjectFile = solution.FindProject(PackageGuid, ProjectGuid)
                If Not proj Is Nothing Then
                    DLLPath = proj.OutputFileName()
                    If System.IO.File.Exists(DLLPath) Then
                        dll = Reflection.Assembly.LoadFile(DLLPath)
                        FileName = DLLPath
                        LoadAssemblyFromPackageAndProjectGuids = dll
                        Exit Function
                    End If
                End If
            End If
            ' Reached when there is no solution, no matching project in it, or that project's
            ' output has not been built.
            Dim proj2 As VBProjectFile = FindProjectFileForGuid(ProjectGuid)
            If Not proj2 Is Nothing Then
                DLLPath = proj2.OutputFileName()
                If System.IO.File.Exists(DLLPath) Then
                    dll = Reflection.Assembly.LoadFile(DLLPath)
                    FileName = DLLPath
                    LoadAssemblyFromPackageAndProjectGuids = dll
                    Exit Function
                End If
            End If
            LoadAssemblyFromPackageAndProjectGuids = Nothing
        Catch e As Exception
            HandleException(Project, e)
            LoadAssemblyFromPackageAndProjectGuids = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Walks from the current directory up toward the drive root, listing every .vbproj beneath
    ''' each level; the first project whose AssemblyName equals this reference's Name or whose
    ''' ProjectGuid equals targetGuid is returned, so an earlier name match wins over a later GUID
    ''' match.
    ''' </summary>
    Private Function FindProjectFileForGuid(ByVal targetGuid As String) As VBProjectFile
        FindProjectFileForGuid = Nothing
        Dim dir As String = System.IO.Directory.GetCurrentDirectory()
        Dim d As String
        d = dir
        ' The loop ends when d reaches the root, so the root itself is not scanned; e.g. starting
        ' in C:\a\b scans C:\a\b and then C:\a, each level including the subtrees of the one
        ' before.
        Do While d <> System.IO.Directory.GetDirectoryRoot(dir)
            Dim projectName As String
            For Each projectName In GetProjectFilesUnderDir(d)
                Dim proj As VBProjectFile = New VBProjectFile(projectName)
                If Name = proj.AssemblyName OrElse proj.ProjectGuid = targetGuid Then
                    Return proj
                End If
            Next projectName
            d = System.IO.Directory.GetParent(d).FullName
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first recursive listing: the .vbproj files directly in dir come before those of its
    ''' subdirectories; an unreadable directory throws up to the caller's handler.
    ''' </summary>
    Private Function GetProjectFilesUnderDir(ByVal dir As String) As ArrayList
        GetProjectFilesUnderDir = New ArrayList
        Dim projFiles As String()

        projFiles = System.IO.Directory.GetFiles(dir, "*.vbproj")
        Dim projFile As String
        For Each projFile In projFiles
            GetProjectFilesUnderDir.Add(projFile)
        Next projFile

        Dim d As String
        For Each d In System.IO.Directory.GetDirectories(dir)
            GetProjectFilesUnderDir.AddRange(GetProjectFilesUnderDir(d))
        Next d
    End Function

    ''' <summary>
    ''' Resolves a COM reference to a managed wrapper, trying in order the ActiveX wrapper in the
    ''' project's bin folder, the plain Interop wrapper there, a matching DLL under the GAC path,
    ''' and finally a per-GUID cache that is generated from the registered type library when absent.
    ''' The first hit is loaded with LoadFile and recorded in FileName; failures are reported
    ''' against Project and return Nothing.
    ''' </summary>
    Private Function LoadAssemblyFromInteropDll() As System.Reflection.Assembly
        Try
            Dim interopFilename As String

            ' aximp references get an import definition mapping Name to itself, added only once
            ' per name so Add never meets a duplicate key.
            If WrapperTool = "aximp" AndAlso Not Project.ImportDefinitions.ContainsKey(Name) Then
                Project.ImportDefinitions.Add(Name, Name)
            End If

            ' Example: Name "AxFoo" with aximp looks for bin\AxInterop.Foo.dll as the control
            ' wrapper and bin\Interop.Foo.dll as its companion; the two-character prefix is
            ' matched case-insensitively.
            If WrapperTool = "aximp" AndAlso Microsoft.VisualBasic.Left(Name, 2).ToUpper = "AX" Then
                'VS.NET is odd in that it leaves out the namespace when 
                'importing ActiveX objects which the .Net framework actually uses
                Dim axInterop As String = Project.Directory() + "\bin\" + "AxInterop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                If System.IO.File.Exists(axInterop) Then
                    'We didn't add a namespace to the import definition, but VS.NET has generated an
                    'assembly for ActiveX controls that includes a namespace which the 
                    'framework needs.  Copy that namespace file to the startup directory 
                    'but don't overwrite one if it's already there.
                    Dim namespaceFile As String = Project.Directory() + "\bin\" + "Interop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                    If System.IO.File.Exists(namespaceFile) Then
                        Dim targetNamespaceFile As String = ApplicationStartupPath() & "Interop." & Microsoft.VisualBasic.Right(Name, Name.Length - 2) & ".dll"
                        If Not System.IO.File.Exists(targetNamespaceFile) Then
                            CopyFile(namespaceFile, targetNamespaceFile)
                        End If
                    End If
                    ' The control wrapper is loaded whether or not the companion file existed or
                    ' was copied.
                    Dim dll As Reflection.Assembly = Reflection.Assembly.LoadFile(axInterop)
                    If Not dll Is Nothing Then
                        FileName = axInterop
                        LoadAssemblyFromInteropDll = dll
                        Exit Function
                    End If
                End If
            End If

            ' Wrapper name for non-ActiveX references, and the fallback when no Ax wrapper was
            ' found.
            interopFilename = Project.Directory() + "\bin\" + "Interop." & Name & ".dll"
            If System.IO.File.Exists(interopFilename) Then
                Dim dll As Reflection.Assembly = Reflection.Assembly.LoadFile(interopFilename)
                If Not dll Is Nothing Then
                    FileName = interopFilename
                    LoadAssemblyFromInteropDll = dll
                    Exit Function
                End If
            End If

            ' Looks for a folder named after the reference under the GAC path, else one with a
            ' "Microsoft." prefix; e.g. Name "Foo" checks Foo\ for FOO.DLL, else Microsoft.Foo\
            ' for MICROSOFT.FOO.DLL.
            Dim parentDir As String = GACPath() & Name & "\"
            Dim dllName As String = Name.ToUpper & ".DLL"
            If Not System.IO.Directory.Exists(parentDir) Then
                parentDir = GACPath() & "Microsoft." & Name & "\"
                dllName = "MICROSOFT." & dllName
            End If
            If System.IO.Directory.Exists(parentDir) Then
                Dim dir As String
                For Each dir In System.IO.Directory.GetDirectories(parentDir) 'May be more than one version
                    Dim file As String
                    For Each file In System.IO.Directory.GetFiles(dir)
                        interopFilename = file
                        ' The upper-cased last path segment is compared, and the first match in
                        ' the first version folder listed is used.
                        Dim parts As String() = Split(interopFilename, "\")
                        If parts(UBound(parts)).ToUpper = dllName Then
                            Dim dll As Reflection.Assembly = Reflection.Assembly.LoadFile(interopFilename)
                            If Not dll Is Nothing Then
                                FileName = interopFilename
                                LoadAssemblyFromInteropDll = dll
                                Exit Function
                            End If
                        End If
                    Next file
                Next dir
            End If

            ' Generated wrappers are cached per GUID under the application data path, so the type
            ' library is converted only when Name.dll is not yet in that folder.
            Dim assemblyDir As String = ApplicationDataPath() & Guid & "\"
            If Not System.IO.Directory.Exists(assemblyDir) Then System.IO.Directory.CreateDirectory(assemblyDir)
            interopFilename = assemblyDir & Name & ".dll"
            If Not System.IO.File.Exists(interopFilename) Then
                ' An empty name means no type library was found for the GUID; Nothing is returned
                ' and the directory created above is left in place.
                Dim typeLibName As String = ModGuid.GetTypeLibNameForGuid([Guid])
                If typeLibName = "" Then
                    LoadAssemblyFromInteropDll = Nothing
                    Exit Function
                End If
                Dim importer As New TypeLibImporter(typeLibName)
                If importer Is Nothing Then
                    LoadAssemblyFromInteropDll = Nothing
                    Exit Function
                End If
                ' Writes Name.dll into the cache folder, which is the file loaded just below.
                importer.ConvertToAssembly(Name & ".dll", assemblyDir)
            End If
            Dim d As Reflection.Assembly = Reflection.Assembly.LoadFile(interopFilename)
            FileName = interopFilename
            LoadAssemblyFromInteropDll = d

        Catch e As Exception
            HandleException(Project, e)
            LoadAssemblyFromInteropDll = Nothing
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' Tries a partial-name load first, then the relative paths bin\, bin\Debug\ and bin\Release\,
    ''' swallowing each attempt's exceptions; returns the first assembly obtained, or Nothing when
    ''' refName is Nothing or every attempt fails.
    ''' </summary>
    Private Function LoadAssemblyFromName(ByVal refName As String) As Reflection.Assembly
        Dim f As System.Reflection.Assembly = Nothing
        If refName Is Nothing Then
            Return Nothing
        End If
        Try
            f = Reflection.Assembly.LoadWithPartialName(refName)
        Catch
        End Try
        If Not f Is Nothing Then
            Return f
        End If
        Try
            f = Reflection.Assembly.LoadFrom("bin\" & refName & ".dll")
        Catch e As Exception
        End Try
        If Not f Is Nothing Then
            Return f
        End If
        Try
            f = Reflection.Assembly.LoadFrom("bin\Debug\" & refName & ".dll")
        Catch e As Exception
        End Try
        If Not f Is Nothing Then
            Return f
        End If
        Try
            f = Reflection.Assembly.LoadFrom("bin\Release\" & refName & ".dll")
        Catch e As Exception
        End Try
        Return f
    End Function

    ''' <summary>
    ''' Loads the file located by ProjectReferenceAssemblyName; when no assembly results, whatever
    ''' is already in m_ExternalAssembly is returned, which is Nothing when called from the Assembly
    ''' getter's first load.
    ''' </summary>
    Private Function LoadProjectReference() As External.ExternalAssembly
        Try
            Dim referenceFile As String = ProjectReferenceAssemblyName()
            Dim d As System.Reflection.Assembly = Nothing
            Try
                ' An empty path from ProjectReferenceAssemblyName throws here and is reported,
                ' leaving d Nothing.
                d = System.Reflection.Assembly.LoadFrom(referenceFile)
            Catch e As Exception
                HandleException(e)
            End Try
            If Not d Is Nothing Then
                LoadProjectReference = New External.ExternalAssembly(d)
            Else
                LoadProjectReference = m_ExternalAssembly
            End If
        Catch e As Exception
            HandleException(e)
            LoadProjectReference = m_ExternalAssembly
        End Try
        Exit Function
    End Function

    Dim _Include As String
    Dim _IsProjectReference As Boolean

    ''' <summary>
    ''' Finds the built output of the project file named by Include, returning its full path, or ""
    ''' when Include does not exist, cannot be parsed, yields nothing loadable, or anything throws.
    ''' </summary>
    Public Function ProjectReferenceAssemblyName() As String
        Try
            Dim refName As String = [Name]
            If System.IO.File.Exists([Include]) Then
                Dim dir As String
                Dim PRdoc As New XmlDocument
                Dim bin As String
                Dim outputAssemblyName As String
                Dim outputoptions As ArrayList
                Dim outputtype As String
                Dim i As Integer
                Try
                    PRdoc.Load([Include])
                Catch e As Exception
                    HandleException(e)
                    ProjectReferenceAssemblyName = ""
                    Exit Function
                End Try
                ' OutputType decides the extension below: "Library" gives .dll, any other value
                ' .exe.
                outputtype = XmlNodeInnerText(PRdoc, "OutputType") 'Is this a dll or an executable?
                outputAssemblyName = XmlNodeInnerText(PRdoc, "AssemblyName")
                ' Every OutputPath node found is tried in document order.
                outputoptions = XmlNodesNamed(PRdoc, "OutputPath")
                ' When Include has no backslash, i is 0, dir stays empty and both searches are
                ' skipped, so the result is "".
                i = InStrLast(Include, "\")
                dir = ""
                If i Then
                    dir = Microsoft.VisualBasic.Left(Include, i)
                    Dim o As XmlNode
                    For Each o In outputoptions
                        ' Example: dir C:\src\Lib\, OutputPath bin\ and AssemblyName Lib with
                        ' OutputType Library give C:\src\Lib\bin\Lib.dll.
                        bin = dir + o.InnerText + outputAssemblyName 'might be in 'bin' or anywhere else
                        If outputtype = "Library" Then
                            bin = bin + ".dll"
                        Else
                            bin = bin + ".exe"
                        End If
                        If System.IO.File.Exists(bin) Then
                            ' A candidate must load, not just exist, before it is accepted;
                            ' LoadProjectReference loads the returned path again.
                            Dim d As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(bin)
                            If Not d Is Nothing Then
                                ProjectReferenceAssemblyName = bin
                                Exit Function
                            End If
                        End If
                    Next
                End If
                ' Fallback: search for Name.dll below dir, then below each ancestor in turn, until
                ' a match is found or the root is reached.
                Dim n As String
                n = [Name] & ".dll"
                If dir <> "" Then
                    Do
                        bin = SearchSubDirectoriesForFile(dir, n)
                        If bin <> "" Then Exit Do
                        Dim parent As String
                        ' At the root GetParent returns Nothing, so parent equals dir and the
                        ' search ends with "".
                        If System.IO.Directory.GetParent(dir) Is Nothing Then parent = dir Else parent = System.IO.Directory.GetParent(dir).FullName
                        If parent = dir Then
                            ProjectReferenceAssemblyName = ""
                            Exit Function
                        End If
                        dir = parent
                    Loop
                    Dim d As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(bin)
                    If Not d Is Nothing Then
                        ProjectReferenceAssemblyName = bin
                        Exit Function
                    End If
                End If
            End If
            ProjectReferenceAssemblyName = ""
        Catch e As Exception
            HandleException(e)
            ProjectReferenceAssemblyName = ""
        End Try
    End Function

    ''' <summary>
    ''' Loads the referenced assembly on the first read and caches it; later reads return the cache
    ''' without retrying, even when the first attempt found nothing. Project references use
    ''' LoadProjectReference; an empty Guid with both PackageGuid and ProjectGuid uses the GUID
    ''' project search; an empty Guid otherwise tries FileName, then HintPath, then a name-based
    ''' load; a non-empty Guid goes to the COM interop loader.
    ''' </summary>
    Public ReadOnly Property [Assembly]() As External.ExternalAssembly
        Get
            Try
                If m_ExternalAssembly Is Nothing AndAlso Not m_TriedToLoadAssembly Then
                    If Not Project Is Nothing Then
                        ' Progress is announced before loading; skipped when the reference has no
                        ' owning Project.
                        Project.RaiseConversionEvent(ConversionEventType.LoadingAssembly, Me, Nothing, "Loading Assembly " & [Name])
                    End If
                    ' Set ahead of the load, so an exception below still counts as an attempt.
                    m_TriedToLoadAssembly = True
                    Dim d As System.Reflection.Assembly = Nothing

                    If IsProjectReference Then
                        m_ExternalAssembly = LoadProjectReference()
                        [Assembly] = m_ExternalAssembly
                        Exit Property
                    End If

                    ' Also true when Guid is Nothing, since VB string comparison treats Nothing as
                    ' "".
                    If [Guid] = "" Then
                        If [PackageGuid] <> "" AndAlso [ProjectGuid] <> "" Then
                            d = LoadAssemblyFromPackageAndProjectGuids()
                        Else
                            If Not [FileName] Is Nothing Then
                                Try
                                    d = System.Reflection.Assembly.LoadFile([FileName])
                                Catch
                                End Try
                            End If

                            If d Is Nothing AndAlso Not [HintPath] Is Nothing AndAlso [HintPath] <> "" Then
                                'Need to guess here since XP may have WINNT while Vista has Windows
                                'folder
                                If Not System.IO.File.Exists([HintPath]) AndAlso InStr([HintPath], "\WINDOWS\") Then
                                    ' Replace rewrites every occurrence; HintPath is overwritten
                                    ' only when the substituted file exists, so ToTargetLanguage
                                    ' later writes the path that was found.
                                    Dim newhintpath As String = [HintPath].Replace("\WINDOWS\", "\WINNT\")
                                    If System.IO.File.Exists(newhintpath) Then
                                        [HintPath] = newhintpath
                                    End If
                                End If
                                Try
                                    d = System.Reflection.Assembly.LoadFrom([HintPath])
                                Catch
                                End Try
                            End If
                            If d Is Nothing Then
                                d = LoadAssemblyFromName([Name])
                            End If
                        End If
                    Else
                        d = LoadAssemblyFromInteropDll()
                    End If
                    ' The wrapper is built even when d is Nothing, so m_ExternalAssembly is set
                    ' after any attempt that reaches this line.
                    m_ExternalAssembly = New External.ExternalAssembly(d)
                End If
                [Assembly] = m_ExternalAssembly
            Catch e As Exception
                ' After an exception the cached value, possibly Nothing, is returned, and the
                ' attempt flag prevents a retry.
                HandleException(Project, e)
                [Assembly] = m_ExternalAssembly
            End Try
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Builds the reference element for the target project file: a one-line Include form for VS2005
    ''' projects, otherwise the older multi-line attribute form; qualifier is not used.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As StringBuilder = New StringBuilder

        sb.Append("      <Reference")
        ' In the VS2005 form a reference without AssemblyName produces an empty string rather than
        ' a partial element.
        If Project.IsVS2005 Then
            'Create them like this for .Net 2.0:
            '<Reference Include="Microsoft.VisualBasic" />

            If AssemblyName <> "" Then
                sb.Append(" Include=""" + AssemblyName + """/>")
            Else
                ToTargetLanguage = ""
                Exit Function
            End If
        Else
            'VS.Net creates zero length strings for some of these attributes which sometimes leads to errors
            'So don't output them unless they have meaningful values.
            If Name <> "" Then
                ' Each attribute below is skipped when its value is empty or Nothing, because VB's
                ' <> treats Nothing as equal to "".
                sb.Append(ControlChars.NewLine)
                sb.Append("          Name = """ & Name & """")
            End If
            If AssemblyName <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          AssemblyName = """ & AssemblyName & """")
            End If
            If HintPath <> "" Then
                sb.Append(ControlChars.NewLine)
                ' A relative path is written relative to the parent directory by prefixing "..\".
                If InStr(HintPath, ":") > 0 OrElse HintPath.StartsWith("\") Then
                    ' A colon or a leading backslash marks the path as absolute; e.g. lib\Foo.dll
                    ' is written as ..\lib\Foo.dll while C:\lib\Foo.dll is written unchanged.
                    sb.Append("          HintPath = """ & HintPath & """")
                Else
                    sb.Append("          HintPath = ""..\" & HintPath & """")
                End If
            End If
            If [Guid] <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          Guid = """ & [Guid] & """")
            End If
            If VersionMajor <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          VersionMajor = """ & VersionMajor & """")
            End If
            If VersionMinor <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          VersionMinor = """ & VersionMinor & """")
            End If
            If Lcid <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          Lcid = """ & Lcid & """")
            End If
            If WrapperTool <> "" Then
                sb.Append(ControlChars.NewLine)
                sb.Append("          WrapperTool = """ & WrapperTool & """")
            End If
            ' Project-to-project references get a second AssemblyName taken from Name and a
            ' HintPath taken from FileName; FileName is set only by a successful load, so before
            ' one this HintPath is written empty.
            If ProjectGuid <> "" AndAlso PackageGuid <> "" Then
                'Reference is to another project
                sb.Append(ControlChars.NewLine)
                sb.Append("          AssemblyName = """ & Name & """")
                sb.Append(ControlChars.NewLine)
                sb.Append("          HintPath = """ & FileName & """")
            End If
            sb.Append(ControlChars.NewLine)
            sb.Append("      />")
        End If
        ToTargetLanguage = sb.ToString
    End Function

    Public Function AssemblyLocation() As String
        'Returns the path/filename of the DLL or EXE to which this reference points
        'The reference should be loaded.  If it's not for some reason, try to 
        'figure this out on our own.
        Try
            ' Reading [Assembly] triggers the one-time load if it has not happened yet; if the
            ' wrapper or its inner assembly is Nothing, this throws and the project-file search
            ' below is used instead.
            AssemblyLocation = [Assembly].Assembly.Location
        Catch e As Exception
            ' This search reads Include, so a reference whose Include is not an existing file gets
            ' "".
            Dim s As String = ProjectReferenceAssemblyName()
            If s <> "" Then
                AssemblyLocation = s
                Exit Function
            End If
            AssemblyLocation = ""
        End Try
    End Function

End Class

Public NotInheritable Class AssemblyReferenceCollection
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Matches Name case-insensitively, with surrounding spaces trimmed on both sides; an empty
    ''' collection gives False.
    ''' </summary>
    Public Function ContainsAssemblyNamed(ByVal name As String) As Boolean
        Dim asmRef As AssemblyReference
        For Each asmRef In Contents
            If Trim(asmRef.Name.ToUpper) = Trim(name.ToUpper) Then
                ContainsAssemblyNamed = True
                Exit Function
            End If
        Next asmRef
        ContainsAssemblyNamed = False
    End Function

    ''' <summary>
    ''' Default property that returns True at the first reference, in collection order, whose
    ''' assembly resolves searchTerm. Reading each Assembly triggers that reference's one-time load,
    ''' so references after the match stay unloaded; any exception is reported and yields False.
    ''' </summary>
    Default Public Overloads ReadOnly Property ResolveTerm(ByVal searchTerm As Term) As Boolean
        Get
            Try
                Dim asmRef As AssemblyReference
                For Each asmRef In Contents
                    If Not asmRef Is Nothing AndAlso Not asmRef.Assembly Is Nothing AndAlso asmRef.Assembly.ResolveTerm(searchTerm, "", False) Then
                        [ResolveTerm] = True
                        Exit Property
                    End If
                Next asmRef
                [ResolveTerm] = False
            Catch e As Exception
                HandleException(e)
                [ResolveTerm] = False
            End Try
        End Get
    End Property
End Class
