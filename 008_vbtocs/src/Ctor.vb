' Resolves one reference entry of a converted project to a loaded assembly and writes that entry
' back out as project-file reference XML. The Assembly property is the single entry point for
' loading. It tries once, picks a strategy from the flags and guids it holds, and records in
' FileName the path it loaded. The token classes stand for the VB "Assembly:" attribute keyword
' and for array braces. ArrayDefinitionTokenCollection turns the dimension tokens of a VB array
' declaration into a C# rank specifier, or into a bracketed list of lengths for an initial value.
Option Strict Off
Option Explicit On
Imports System.Text

Public NotInheritable Class AssemblyReference
    Inherits VBConverterObject

    Private m_Name As String
    Private m_AssemblyName As String
    Private m_HintPath As String
    Private m_Project As VBProjectFile
    ''' <summary>
    ''' Cache filled by the Assembly getter; other members read it to reuse the loaded result rather
    ''' than load again.
    ''' </summary>
    Private m_ExternalAssembly As ExternalAssembly
    Private m_Guid As String
    Private m_VersionMajor As String
    Private m_VersionMinor As String
    Private m_Lcid As String
    Private m_WrapperTool As String
    Private m_ProjectGuid As String
    Private m_PackageGuid As String
    Private m_FileName As String
    ''' <summary>
    ''' Set before any load attempt, so a reference whose load fails or throws is not retried on
    ''' later reads of Assembly.
    ''' </summary>
    Private m_TriedToLoadAssembly As Boolean = False
    Private m_ManuallyAdded As Boolean = False
    Private _IsProjectReference As Boolean
    Private _Include As String
    Public Property Include() As String
        Get
            Return _Include
        End Get
        Set(ByVal Value As String)
            _Include = Value
        End Set
    End Property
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

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property
    Public Property ProjectGuid() As String
        Get
            Return m_ProjectGuid
        End Get
        Set(ByVal Value As String)
            m_ProjectGuid = Value
        End Set
    End Property
    Public Property PackageGuid() As String
        Get
            Return m_PackageGuid
        End Get
        Set(ByVal Value As String)
            m_PackageGuid = Value
        End Set
    End Property
    Public Property Guid() As String
        Get
            Return m_Guid
        End Get
        Set(ByVal Value As String)
            m_Guid = Value
        End Set
    End Property
    Public Property VersionMajor() As String
        Get
            Return m_VersionMajor
        End Get
        Set(ByVal Value As String)
            m_VersionMajor = Value
        End Set
    End Property
    Public Property VersionMinor() As String
        Get
            Return m_VersionMinor
        End Get
        Set(ByVal Value As String)
            m_VersionMinor = Value
        End Set
    End Property
    Public Property Lcid() As String
        Get
            Return m_Lcid
        End Get
        Set(ByVal Value As String)
            m_Lcid = Value
        End Set
    End Property
    Public Property WrapperTool() As String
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
    ''' Tries two lookups in turn and loads the first project output file that exists. The first
    ''' asks the owning solution for the project by package and project guid. The second searches
    ''' project files on disk. Any exception goes to HandleException and yields Nothing.
    ''' </summary>
    Private Function LoadAssemblyFromPackageAndProjectGuids() As System.Reflection.Assembly
        Try
            '
            ' Resolve ProjectId and PackageId into a file name
            '
            Dim sf As SolutionFile = Project.SolutionFile
            ' A project with no solution skips straight to the disk search below.
            If Not sf Is Nothing Then
                Dim vbpf As VBProjectFile = sf.FindProject(PackageGuid, ProjectGuid)
                If Not vbpf Is Nothing Then
                    Dim FileName As String = vbpf.OutputFileName
                    If System.IO.File.Exists(FileName) Then
                        Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(FileName)
                        Me.FileName = FileName
                        Return a
                    End If
                End If
            End If
            ' Fallback used when there is no solution, the solution has no matching project, or
            ' that project's output file is missing.
            Dim vbpf2 As VBProjectFile = FindProjectFileForGuid(ProjectGuid)
            If Not vbpf2 Is Nothing Then
                Dim FileName As String = vbpf2.OutputFileName
                If System.IO.File.Exists(FileName) Then
                    Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(FileName)
                    Me.FileName = FileName
                    Return a
                End If
            End If
            Return Nothing
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Climbs from the current directory toward the drive root and scans each level's whole subtree
    ''' for .vbproj files. The loop test runs before the body, so the root itself is never scanned,
    ''' and nothing is scanned when the current directory is already a root. Each level's scan
    ''' covers again the subtrees of the levels below it.
    ''' </summary>
    Private Function FindProjectFileForGuid(ByVal projectGuid As String) As VBProjectFile
        Dim StartingDir As String = System.IO.Directory.GetCurrentDirectory
        Dim SearchDir As String = StartingDir
        Do Until SearchDir = System.IO.Directory.GetDirectoryRoot(StartingDir)
            For Each FileName As String In GetProjectFilesUnderDir(SearchDir)
                Dim vbpf As New VBProjectFile(FileName)
                ' A project matches on either test: its assembly name equals this reference's
                ' Name, or its guid equals the one passed in. The first match in scan order wins.
                If Me.Name = vbpf.AssemblyName OrElse vbpf.ProjectGuid = projectGuid Then
                    Return vbpf
                End If
            Next
            SearchDir = System.IO.Directory.GetParent(SearchDir).FullName
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first recursive listing. A directory's own .vbproj files come before those of its
    ''' subdirectories. An unreadable directory throws, and the callers' handlers catch it.
    ''' </summary>
    Private Function GetProjectFilesUnderDir(ByVal dir As String) As ArrayList
        Dim filePaths As New ArrayList
        Dim projFiles() As String = System.IO.Directory.GetFiles(dir, "*.vbproj")
        For Each filePath As String In projFiles
            filePaths.Add(filePath)
        Next
        Dim dirs() As String = System.IO.Directory.GetDirectories(dir)
        For Each nextDir As String In dirs
            filePaths.AddRange(GetProjectFilesUnderDir(nextDir))
        Next
        Return filePaths
    End Function

    ''' <summary>
    ''' Loads a COM reference through a chain of candidate files, returning the first that loads.
    ''' The order is the ActiveX wrapper, then the interop DLL in the project's bin folder, then the
    ''' GAC, and last a DLL generated from the registered type library. Each hit records its path in
    ''' FileName. Any exception is handled and yields Nothing.
    ''' </summary>
    Private Function LoadAssemblyFromInteropDll() As System.Reflection.Assembly

        Try
            ' The ContainsKey check keeps a repeated call from adding the same key twice, which
            ' Dictionary-style Add would reject.
            If Me.WrapperTool = "aximp" AndAlso Not Project.ImportDefinitions.ContainsKey(Me.Name) Then
                Project.ImportDefinitions.Add(Me.Name, Me.Name)
            End If

            '
            '       Specially handle the case of ActiveX controls
            '
            If Me.WrapperTool = "aximp" AndAlso Microsoft.VisualBasic.Left(Me.Name, 2).ToUpper = "AX" Then
                ' The first two characters of Name are dropped to build the wrapper name. For
                ' example, Name "AxFoo" looks for bin\AxInterop.Foo.dll. If it exists, the
                ' matching bin\Interop.Foo.dll is copied once to the application startup path
                ' before the wrapper is loaded.
                Dim AxInteropDll As String = Project.Directory & "\bin\AxInterop." & Microsoft.VisualBasic.Right(Me.Name, Me.Name.Length - 2) & ".dll"
                If System.IO.File.Exists(AxInteropDll) Then
                    Dim InteropDll As String = Project.Directory & "\bin\" & "Interop." & Microsoft.VisualBasic.Right(Me.Name, Me.Name.Length - 2) & ".dll"
                    Dim NewInteropdll As String
                    If System.IO.File.Exists(InteropDll) Then
                        NewInteropdll = ModCSharp.ApplicationStartupPath & "Interop." & Microsoft.VisualBasic.Right(Me.Name, Me.Name.Length - 2) & ".dll"
                        If Not System.IO.File.Exists(NewInteropdll) Then
                            ModMain.CopyFile(InteropDll, NewInteropdll)
                        End If
                    End If
                    Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(AxInteropDll)
                    If Not a Is Nothing Then
                        Me.FileName = AxInteropDll
                        Return a
                    End If
                End If
            End If

            ' Plain interop case. Name "Foo" gives <project>\bin\Interop.Foo.dll.
            Dim FileName As String = Project.Directory & "\bin\" & "Interop." & Me.Name & ".dll"
            If System.IO.File.Exists(FileName) Then
                Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(FileName)
                If Not a Is Nothing Then
                    Me.FileName = FileName
                    Return a
                End If
            End If

            '
            ' Search the GAC
            '
            Dim BaseSearchPath As String = ModMain.GACPath & Me.Name & "\"
            Dim TargetFileName As String = Me.Name.ToUpper & ".DLL"
            ' When GACPath has no folder for Name, both the folder and the file name to match get
            ' a "Microsoft." prefix. For example, "Foo" becomes folder Microsoft.Foo\ and file
            ' MICROSOFT.FOO.DLL.
            If Not System.IO.Directory.Exists(BaseSearchPath) Then
                BaseSearchPath = ModMain.GACPath & "Microsoft." & Me.Name & "\"
                TargetFileName = "MICROSOFT." & TargetFileName
            End If
            If System.IO.Directory.Exists(BaseSearchPath) Then
                For Each TypeFileName As String In System.IO.Directory.GetDirectories(BaseSearchPath)
                    For Each BinaryFile As String In System.IO.Directory.GetFiles(TypeFileName)
                        FileName = BinaryFile
                        ' The last backslash-separated segment is the bare file name. Comparing it
                        ' in upper case makes the match case-insensitive.
                        Dim f() As String = Split(FileName, "\")
                        If f(UBound(f)).ToUpper = TargetFileName Then
                            Dim a As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(FileName)
                            If Not a Is Nothing Then
                                Me.FileName = FileName
                                Return a
                            End If
                        End If
                    Next
                Next
            End If

            '
            '       Convert the type library and use that
            '
            Dim DirName As String = ModCSharp.ApplicationDataPath & Me.Guid & "\"
            ' Generated assemblies are cached per type-library Guid under the application data
            ' path. A DLL that already exists there is reused rather than regenerated.
            If Not System.IO.Directory.Exists(DirName) Then
                System.IO.Directory.CreateDirectory(DirName)
            End If
            Dim DllName As String = DirName & Me.Name & ".dll"
            If Not System.IO.File.Exists(DllName) Then
                Dim TypeLibraryLocation As String = ModGuid.GetTypeLibNameForGuid(Me.Guid)
                ' An empty location means the Guid did not resolve to a type library, so there is
                ' nothing to convert.
                If TypeLibraryLocation = "" Then
                    Return Nothing
                End If
                Dim tlib As TypeLibImporter = New TypeLibImporter(TypeLibraryLocation)
                If tlib Is Nothing Then
                    Return Nothing
                End If
                tlib.ConvertToAssembly(Name & ".dll", DirName)
            End If
            ' If the conversion did not produce DllName, LoadFile throws and the handler below
            ' returns Nothing.
            Dim a2 As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(DllName)
            Me.FileName = DllName
            Return a2
        Catch ex As Exception
            HandleException(Project, ex)
            Return Nothing
        End Try

    End Function


    ''
    '' Find assemblies by name.  Looking first in its "published name".
    '' Then in a location relative to this project.  Then the default
    '' starting location for this application.
    ''
    'this is used on classic vb projects to load assemblies from their name only
    'this is also used in vb.net projects, when the item from the reference is stored
    'in binairy format.
    Private Function LoadAssemblyFromName(ByVal name As String) As System.Reflection.Assembly
        ' Each attempt swallows its own exception and falls through to the next; the first
        ' non-Nothing assembly is returned. The relative bin paths are resolved against the
        ' process's current directory, not against the project directory. When every attempt fails
        ' the result is Nothing.
        Dim a As System.Reflection.Assembly = Nothing
        If name Is Nothing Then Return Nothing

        '
        '    Search For the Specified Assembly
        '    using standard .net methods
        '
        Try
            ' Resolution by partial display name through the runtime's own probing, tried before
            ' any file path.
            a = System.Reflection.Assembly.LoadWithPartialName(name)
        Catch
        End Try
        If Not a Is Nothing Then Return a


        '    Look In 'Standard' Directories
        '    for a File with the appropreate name
        '
        'used in Vb.net to find output 
        Try
            a = System.Reflection.Assembly.LoadFrom("bin\" & name & ".dll")
        Catch ex As Exception
        End Try
        If Not a Is Nothing Then Return a


        'used in classic vb to find output
        Try
            a = System.Reflection.Assembly.LoadFrom("bin\Debug\" & name & ".dll")
        Catch ex As Exception
        End Try
        If Not a Is Nothing Then Return a

        Try
            a = System.Reflection.Assembly.LoadFrom("bin\Release\" & name & ".dll")
        Catch ex As Exception
        End Try

        Return a
    End Function

    ''' <summary>
    ''' Loads the output file of a referenced project found by ProjectReferenceAssemblyName. When
    ''' that returns "", LoadFrom throws and the error is handled here. On any failure it returns
    ''' the cached m_ExternalAssembly, which is still Nothing when called from the Assembly getter.
    ''' </summary>
    Private Function LoadProjectReference() As ExternalAssembly

        Try
            Dim AssemblyNameAndPath As String = Me.ProjectReferenceAssemblyName
            Dim Assembly As System.Reflection.Assembly = Nothing
            Try
                Assembly = System.Reflection.Assembly.LoadFrom(AssemblyNameAndPath)
            Catch ex As Exception
                ModMain.HandleException(ex)
            End Try
            If Not (Assembly Is Nothing) Then
                Return New ExternalAssembly(Assembly)
            End If
            Return m_ExternalAssembly
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return m_ExternalAssembly
        End Try

    End Function


    ''' <summary>
    ''' Finds the built output of the project whose file path is in Include and returns its full
    ''' path, or "" when none is found or anything throws. The .vbproj is read for OutputType,
    ''' AssemblyName and every OutputPath. Candidate output paths are tried first, then a search by
    ''' this reference's Name.
    ''' </summary>
    Public Function ProjectReferenceAssemblyName() As String
        Try
            Dim ProjectPath As String = Me.Name
            ' Without a readable project file there is nothing to search. Returning "" lets the
            ' callers fall back.
            If Not System.IO.File.Exists(Me.Include) Then
                Return ""
            End If
            Dim vbprojDoc As New Xml.XmlDocument
            Try
                vbprojDoc.Load(Me.Include)
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return ""
            End Try
            '
            ' Find the project type. We only handle Library as anything else shouldn't be a reference
            '
            Dim OutputType As String = ModMain.XmlNodeInnerText(vbprojDoc, "OutputType")
            Dim ProjectName As String = ModMain.XmlNodeInnerText(vbprojDoc, "AssemblyName")
            Dim NodeList As ArrayList = ModMain.XmlNodesNamed(vbprojDoc, "OutputPath")
            '
            '       If this is a .Net project then search for the first dll/exe in order specified
            '       by the OutputPath nodes.  If this is a classic VB project then find the dll in
            '       the sub-directories of the current directory
            '
            Dim i As Integer = ModMain.InStrLast(Me.Include, "\")
            ' ReferenceDirectory keeps the trailing backslash from Include. For example,
            ' "C:\src\Lib\Lib.vbproj" gives "C:\src\Lib\". If Include has no backslash, i is 0,
            ' both searches are skipped and "" is returned.
            Dim ReferenceDirectory As String = ""
            Dim AssemblyNameAndPath As String
            Dim AssemblyName As String
            If i <> 0 Then
                ReferenceDirectory = Microsoft.VisualBasic.Left(Me.Include, i)

                For Each n As System.Xml.XmlNode In NodeList
                    ' Each OutputPath is tried in document order. For example, OutputPath "bin\"
                    ' with AssemblyName "Lib" and OutputType "Library" gives
                    ' C:\src\Lib\bin\Lib.dll. Any other output type uses ".exe".
                    AssemblyNameAndPath = ReferenceDirectory & n.InnerText & ProjectName
                    If OutputType = "Library" Then
                        AssemblyNameAndPath &= ".dll"
                    Else
                        AssemblyNameAndPath &= ".exe"
                    End If
                    If System.IO.File.Exists(AssemblyNameAndPath) Then
                        Dim Assembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(AssemblyNameAndPath)
                        If Not (Assembly Is Nothing) Then
                            Return AssemblyNameAndPath
                        End If
                    End If
                Next
            End If
            ' Second search, used when no OutputPath candidate loaded. It looks for Name plus
            ' ".dll", not the AssemblyName read from the project file.
            AssemblyName = Me.Name & ".dll"

            If ReferenceDirectory <> "" Then
                Dim NewReferenceDirectory As String
                Do
                    ' Searches the subdirectories of ReferenceDirectory and then climbs one parent
                    ' at a time until a file is found. The climb stops when the parent equals the
                    ' current directory. Past a drive root, GetParent returns Nothing, and the
                    ' resulting exception is handled and returns "".
                    AssemblyNameAndPath = ModMain.SearchSubDirectoriesForFile(ReferenceDirectory, AssemblyName)
                    If AssemblyNameAndPath <> "" Then Exit Do
                    NewReferenceDirectory = System.IO.Directory.GetParent(ReferenceDirectory).FullName
                    If NewReferenceDirectory = ReferenceDirectory Then
                        Return ""
                    End If
                    ReferenceDirectory = NewReferenceDirectory
                Loop
                Dim Assembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(AssemblyNameAndPath)
                If Not (Assembly Is Nothing) Then
                    Return AssemblyNameAndPath
                End If
            End If

            Return ""
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Lazily loads the referenced assembly on first read and caches it; later reads return the
    ''' cache. Project references use LoadProjectReference and return at once. References with a
    ''' Guid go through the COM interop chain. All others try the package and project guids, or else
    ''' FileName, then HintPath, then Name. A LoadingAssembly event is raised before the attempt
    ''' when a project is set.
    ''' </summary>
    Public ReadOnly Property Assembly() As ExternalAssembly
        Get
            Try
                If m_ExternalAssembly Is Nothing AndAlso Not m_TriedToLoadAssembly Then
                    If Not Project Is Nothing Then
                        Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.LoadingAssembly, Me, Nothing, "Loading Assembly " & Me.Name)
                    End If
                    ' Set before loading, so an exception thrown part-way still counts as the
                    ' single attempt.
                    m_TriedToLoadAssembly = True

                    ' Load this baby
                    Dim a As System.Reflection.Assembly = Nothing

                    If Me.IsProjectReference Then
                        m_ExternalAssembly = LoadProjectReference()
                        Return m_ExternalAssembly
                    End If

                    If Me.Guid = "" Then
                        '
                        '       Is this a classic VB app, has the Guid not been defined, but the package
                        '       and project guid?
                        '
                        If Me.PackageGuid <> "" AndAlso Me.ProjectGuid <> "" Then
                            ' Only this branch consults the package and project guids. FileName
                            ' and HintPath are not tried here even if set.
                            a = LoadAssemblyFromPackageAndProjectGuids()
                        Else
                            '
                            '       Look for the file name
                            '
                            If Not (Me.FileName Is Nothing) Then
                                Try
                                    ' Load errors are swallowed so HintPath and Name can still be
                                    ' tried.
                                    a = System.Reflection.Assembly.LoadFile(Me.FileName)
                                Catch
                                End Try
                            End If
                            '
                            '       or look for the hint path
                            '
                            If a Is Nothing AndAlso Not Me.HintPath Is Nothing AndAlso Me.HintPath <> "" Then
                                '
                                '       Hack
                                '       I think that the Windows guys changed the standard
                                '       windows directory from \WINDOWS to \WINNT then changed
                                '       back.  I haven't tested this yet
                                '
                                If Not System.IO.File.Exists(Me.HintPath) Then
                                    ' InStr returns a position, and any non-zero value counts as
                                    ' True here. HintPath is rewritten only when the original file
                                    ' is missing and the "\WINNT\" variant exists; otherwise
                                    ' LoadFrom gets the original path.
                                    If InStr(Me.HintPath, "\WINDOWS\") Then
                                        Dim NewHintPath As String = Me.HintPath.Replace("\WINDOWS\", "\WINNT\")
                                        If System.IO.File.Exists(NewHintPath) Then
                                            Me.HintPath = NewHintPath
                                        End If
                                    End If
                                End If
                                Try
                                    a = System.Reflection.Assembly.LoadFrom(Me.HintPath)
                                Catch
                                End Try
                            End If

                            '
                            '   look for the name
                            '
                            If a Is Nothing Then
                                ' Last resort for references that carry only a name.
                                a = LoadAssemblyFromName(Me.Name)
                            End If
                        End If
                    Else
                        '
                        '       It has a Guid that the Guid can be resolved into a type library, and that
                        '       type library contains definitions imported from a COM Dll
                        '
                        a = LoadAssemblyFromInteropDll()
                    End If
                    ' The wrapper is built even when every strategy left a as Nothing, so after a
                    ' failed non-project load the property returns that wrapper and not Nothing.
                    m_ExternalAssembly = New ExternalAssembly(a)
                End If
                Return m_ExternalAssembly
            Catch ex As Exception
                HandleException(Project, ex)
                Return m_ExternalAssembly
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Produces one reference element in either of two layouts. For a VS2005 project it is a single
    ''' self-closing element with an Include of AssemblyName, or "" when AssemblyName is empty.
    ''' Otherwise each non-empty property goes on its own line as Name = "value" and the element
    ''' closes with "/&gt;".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As New StringBuilder

        s.Append("      <Reference")
        If Project.IsVS2005 Then
            If AssemblyName <> "" Then
                s.Append(" Include=" & Chr(34) & AssemblyName & Chr(34) & "/>")
            Else
                Return ""
            End If
        Else
            If Name <> "" Then
                s.Append(vbCrLf)
                s.Append("          Name = " & Chr(34) & Name & Chr(34))
            End If
            If AssemblyName <> "" Then
                s.Append(vbCrLf)
                s.Append("          AssemblyName = " & Chr(34) & AssemblyName & Chr(34))
            End If
            ' A path counts as absolute when it contains a colon or starts with a backslash;
            ' everything else gets the "..\" prefix. For example, "lib\x.dll" is written as
            ' "..\lib\x.dll".
            If HintPath <> "" Then
                s.Append(vbCrLf)
                ' A relative stored hint path is written one directory up.
                If InStr(HintPath, ":") > 0 OrElse HintPath.StartsWith("\") Then
                    s.Append("          HintPath = " & Chr(34) & HintPath & Chr(34))
                Else
                    s.Append("          HintPath = " & Chr(34) & "..\" & HintPath & Chr(34))
                End If
            End If
            If Guid <> "" Then
                s.Append(vbCrLf)
                s.Append("          Guid = " & Chr(34) & Guid & Chr(34))
            End If
            If VersionMajor <> "" Then
                s.Append(vbCrLf)
                s.Append("          VersionMajor = " & Chr(34) & VersionMajor & Chr(34))
            End If
            If VersionMinor <> "" Then
                s.Append(vbCrLf)
                s.Append("          VersionMinor = " & Chr(34) & VersionMinor & Chr(34))
            End If
            If Lcid <> "" Then
                s.Append(vbCrLf)
                s.Append("          Lcid = " & Chr(34) & Lcid & Chr(34))
            End If
            If WrapperTool <> "" Then
                s.Append(vbCrLf)
                s.Append("          WrapperTool = " & Chr(34) & WrapperTool & Chr(34))
            End If
            ' For references resolved by package and project guid, this appends AssemblyName taken
            ' from Name and HintPath taken from FileName. These come after any AssemblyName and
            ' HintPath lines already written. FileName holds a path only after the guid-based load
            ' has run.
            If ProjectGuid <> "" AndAlso PackageGuid <> "" Then
                s.Append(vbCrLf)
                s.Append("          AssemblyName = " & Chr(34) & Name & Chr(34))
                s.Append(vbCrLf)
                s.Append("          HintPath = " & Chr(34) & FileName & Chr(34))
            End If
            s.Append(vbCrLf)
            s.Append("      />")
        End If
        Return s.ToString
    End Function


    ''' <summary>
    ''' Any exception while reading the location, such as when nothing was loaded, falls back to the
    ''' project-reference output path. If that is also empty, the result is "".
    ''' </summary>
    Public Function AssemblyLocation() As String
        Try
            Return Me.Assembly.Assembly.Location
        Catch ex As Exception
            Dim v As String = Me.ProjectReferenceAssemblyName
            If v <> "" Then Return v
            Return ""
        End Try
    End Function
End Class

''' <summary>
''' Keyword token for the VB "Assembly:" attribute target, written out in the lower-case form C#
''' uses.
''' </summary>
Public NotInheritable Class AssemblyAttributeToken
    Inherits KeywordToken

    Public Overrides Function IsAssemblyAttributeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly:"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "assembly:"
    End Function
    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Shared base for the brace tokens of array literals. Its sealed ToTargetLanguage emits the base
''' conversion only when ShouldConvert is set and "" otherwise. m_ShouldConvert starts True.
''' </summary>
Public MustInherit Class ArrayToken
    Inherits SpecialCharacterToken
    Private m_ShouldConvert As Boolean = True
    Protected Sub New()
        MyBase.New()
    End Sub
    Public NotOverridable Overrides Function IsArrayToken() As Boolean
        Return True
    End Function
    Public ReadOnly Property ShouldConvert() As Boolean
        Get
            Return m_ShouldConvert
        End Get
    End Property
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.ShouldConvert Then
            Return MyBase.ToTargetLanguage
        Else
            Return ""
        End If
    End Function
End Class

Public NotInheritable Class ArrayStartToken
    Inherits ArrayToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsArrayStartToken() As Boolean
        Return True
    End Function
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "{"
        End Get
    End Property
    ''' <summary>
    ''' Walks forward through logical tokens with a nesting count that starts at 1 for this brace.
    ''' Each "{" adds one, each "}" subtracts one, and the "}" that brings the count to 0 is
    ''' returned. For example, in "{ {1} , 2 }" from the outer brace, the count goes 2 then 1 then 0
    ''' at the last brace. Running out of tokens first returns Nothing.
    ''' </summary>
    Public Function MatchingEndArrayToken() As ArrayEndToken
        Dim StartArrayCount As Integer = 1
        Dim Token As Token = Me.NextLogicalToken
        Do While Not Token Is Nothing
            If Token.IsArrayStartToken Then
                StartArrayCount += 1
            End If
            If Token.IsArrayEndToken Then
                StartArrayCount -= 1
                If StartArrayCount = 0 Then

                    Return DirectCast(Token, ArrayEndToken)
                End If
            End If
            Token = Token.NextLogicalToken
        Loop
        Return Nothing
    End Function

End Class
Public NotInheritable Class ArrayEndToken
    Inherits ArrayToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsArrayEndToken() As Boolean
        Return True
    End Function
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute)
    End Sub
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "}"
        End Get
    End Property
End Class
''' <summary>
''' Holds the tokens between and including the parentheses of a VB array dimension list. It renders
''' them in two ways: a C# rank specifier with the bounds dropped, or a list of lengths for an
''' initial value.
''' </summary>
Public NotInheritable Class ArrayDefinitionTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
    ''' <summary>
    ''' Only separators and brackets are kept. Parentheses become square brackets, and bound
    ''' expressions are dropped. A "0" followed by To is skipped together with the token after it,
    ''' because the extra i += 1 adds to the loop's own step. For example, "(0 To 5, 2)" gives "[,
    ''' ]", which the replacements turn into "[,]".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As New System.Text.StringBuilder
        Dim t As String
        For i As Integer = 0 To Me.ContentsCount - 1
            Dim tok As Token = Me.Token(i)
            Dim nextToken As Token = tok.NextLogicalToken
            If Not nextToken Is Nothing AndAlso nextToken.IsToToken AndAlso tok.Value.Trim() = "0" Then
                i += 1
            Else
                t = tok.ToTargetLanguage()
                Select Case t
                    Case ", "
                        s.Append(t)
                    Case "("
                        s.Append("[")
                    Case ")"
                        s.Append("]")
                    Case "["
                        s.Append(t)
                    Case "]"
                        s.Append(t)
                    Case " "
                        s.Append(" ")
                End Select
            End If
        Next
        ' These replacements run in order. Spaces inside brackets and after commas are removed
        ' first, so "[ , ]" becomes "[,]". Then a doubled opening "[[]" is collapsed.
        s.Replace("[ ]", "[]")
        s.Replace("[ ", "[")
        s.Replace(" ]", "]")
        s.Replace(", ", ",")
        s.Replace("[[]", "[")
        s.Replace("[[]", "[")
        Return s.ToString.TrimEnd
    End Function
    ''' <summary>
    ''' True when any token converts to something other than ", ", "(" or ")", meaning the dimension
    ''' list holds real bounds. An empty collection or one holding only separators gives False.
    ''' </summary>
    Public Function ShouldGenerateInitialValue() As Boolean
        For Each Token As Token In Me.Contents
            Dim s As String = Token.ToTargetLanguage()
            If s <> ", " AndAlso s <> "(" AndAlso s <> ")" Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Builds "[len, len]" from the VB upper bounds. Since VB bounds are inclusive, each bound gets
    ''' one added through AddOneToDef. The loop skips the first and last tokens, which are taken to
    ''' be the enclosing parentheses.
    ''' </summary>
    Public Function InitialValueArrayDefinition() As String
        Dim s As String = "["
        Dim dimstring As String = ""
        Dim DimStringLevel As Integer = 0

        For i As Integer = 1 To Me.Contents.Count - 2
            Dim tok As Token = Me.Contents(i)
            Dim nextToken As Token = tok.NextLogicalToken
            ' "0 To" is dropped the same way as in ToTargetLanguage, so "0 To 4" contributes only
            ' "4".
            If Not nextToken Is Nothing AndAlso nextToken.IsToToken AndAlso tok.Value.Trim() = "0" Then
                i += 1
            Else
                Dim t As String = tok.ToTargetLanguage()
                Select Case t
                    Case ", "
                        ' Only a comma at bracket depth 0 separates dimensions. Commas inside
                        ' nested brackets or parentheses stay part of the current bound expression.
                        If DimStringLevel = 0 Then
                            s &= AddOneToDef(dimstring)
                            s &= t
                            dimstring = ""
                        Else
                            dimstring &= t
                        End If
                    Case "("
                        DimStringLevel += 1
                        dimstring &= t
                    Case ")"
                        DimStringLevel -= 1
                        dimstring &= t
                    Case "["
                        DimStringLevel += 1
                        dimstring &= t
                    Case "]"
                        DimStringLevel -= 1
                        dimstring &= t
                    Case Else
                        dimstring &= t
                End Select
            End If
        Next
        ' Flushes the last dimension. For example, "(0 To 4, n)" builds "4", which becomes "5" at
        ' the comma, then "n", giving "[5, n + 1]".
        s &= AddOneToDef(dimstring)
        s &= "]"
        ' Strips one outer bracket pair at a time while the text both starts with "[[" and ends
        ' with "]]". For example, "[[5]]" becomes "[5]". Strings shorter than four characters are
        ' left alone.
        Do While s.Length >= 4 AndAlso Microsoft.VisualBasic.Left(s, 2) = "[[" AndAlso Microsoft.VisualBasic.Right(s, 2) = "]]"
            s = Mid(s, 2, s.Length - 2)
        Loop
        Return s
    End Function
    ''' <summary>
    ''' An empty dimension stays empty. Text ending in "[" is returned unchanged. A numeric bound is
    ''' converted to Integer and incremented, so "4" gives "5", and a value outside Integer range
    ''' throws OverflowException. Any other expression gets " + 1" appended.
    ''' </summary>
    Private Function AddOneToDef(ByVal def As String) As String
        If def = "" Then Return ""
        If Microsoft.VisualBasic.Right(def, 1) = "[" Then Return def
        If IsNumeric(def) Then Return CType(CType(def, Integer) + 1, String)
        Return def & " + 1"
    End Function

End Class
