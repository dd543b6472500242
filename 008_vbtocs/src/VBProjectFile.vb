' Reads one VB project file and converts the whole project to a target language. ReadFile parses
' the project XML into options, build configurations, imports, references and two file tables:
' VBFile objects for .vb sources and full paths for all other files. It handles both the older
' Settings-based layout and the newer ItemGroup and PropertyGroup layout, and IsVS2005 picks
' between them. DoConversion runs the fixed pipeline: parse every VBFile, resolve names, rewrite
' handles clauses, overrides, case blocks and labels, write the target files, copy the other
' files, then compile and fix the result. The project's database row and its file relations are
' kept in step through Id, and progress goes through PctDoneComputer and the ConversionEvent
' event. FindVBCodeProblems is a separate checking path that parses the project and records
' problems without converting it.
Imports System.Xml

Public Class VBProjectFile
    Inherits VBFileObject

    'Events
    ' Raised to deliver status
    Public Event ConversionEvent( _
            ByVal eventType As ModConversionEventTypes.ConversionEventType, _
            ByVal obj1 As Object, _
            ByVal obj2 As Object, _
            ByVal msg As String)

    'Instance variables
    ' Table of .vb files in project, indexed by file name as given in the project file (uppercase version). Values are VBFiles
    Private m_VbFiles As Hashtable
    ' Table of non-.vb files in project. The key is the file id for C# targets and the full path name otherwise. The value is the full path name.
    Private m_NonVbFiles As Hashtable
    ' All namespaces in project
    Private m_Namespaces As NamespaceIndexedCollection
    ' Root namespace for project
    Private m_RootNamespace As String
    ' Imported namespaces in VB code, keyed by namespace
    Private m_ImportDefinitions As Hashtable
    ' Collection of assemblies referenced by project
    Private m_References As AssemblyReferenceCollection
    ' Collection of all imported namespaces in project.
    Private m_AllImportedNamespaces As ImportedNamespaceIndexedCollection
    ' Collection of all identifiers used in project
    Private m_Identifiers As FullyQualifiedIdentifierIndexedCollection
    ' Name of object to start when running from command line
    Private m_StartupObject As String
    ' Collection of conversion notes and problems
    Private m_ConversionProblems As ConversionProblemCollection
    ' Project output type
    Private m_OutputType As String
    ' Collection of all identifier reference tokens
    Private m_IdentifierReferenceTokens As IdentifierReferenceTokenCollection
    ' Collection of all type name tokens
    Private m_TypeNameTokens As TypeNameTokenCollection
    ' Computes the pct done for converting this project
    Private m_PctDoneComputer As ProjectPctDoneComputer
    ' Collection of compiler errors
    Private m_CompilerErrors As CompilerErrorCollection
    ' The solution file for this project
    Private m_SolutionFile As SolutionFile
    ' The name of the project assembly
    Private m_AssemblyName As String
    ' Array of ProjectConfig objects . One for each VS configuration
    Private m_ProjectConfigs As ArrayList
    ' Option Strict
    Private m_OptionStrict As Boolean
    ' Option Explicit
    Private m_OptionExplicit As Boolean
    ' All identifiers
    Private m_AllIdentifiers As IdentifierIndexedCollection
    ' GUID of the project
    Private m_ProjectGuid As String
    ' The class that compiles the generated target language code to determine areas of low fidelity in the conversion tool
    Private m_Compiler As TargetLanguageCompiler
    ' Id on the database
    Private m_Id As Integer
    ' True if projects has completed parsing
    Private m_IsParsed As Boolean = False
    ' Time it took to parse
    Private m_ParseTime As TimeSpan
    ' True if project config file is valid
    Private m_IsProjectFileValid As Boolean
    ' The value of the productversion atribute. Start with 8 for VS 2005
    Private m_ProductVersion As String
    ' Collection of class names. Key is the fully qualified name. hashtable of collections of name tokens
    Private _classNameTokens As New Hashtable
    ' Elapsed conversion time in seconds
    Private _elapsedTime As Double

    ''' <summary>
    ''' Unlike the other constructors, this one does not touch the database, so Id stays 0 until
    ''' something sets it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal fileName As String)
        ' The path goes to the base class first, so SyncDatabase below can register or find the
        ' project and set Id before any other database call.
        MyBase.New(fileName)
        SyncDatabase()
    End Sub

    Public Sub New(ByVal projectId As Integer)
        ' The Name column of the stored project row is used as the project file path, and the
        ' chained constructor's sync runs before SyncFiles reconciles the file relations again.
        Me.New(CStr(ModDatabase.GetProject(projectId)("Name")))
        SyncFiles()
    End Sub

    ''' <summary>
    ''' Groups class name tokens by the fully qualified name of the logical line each token sits on,
    ''' creating the group on first use. A token whose line cannot be read ends up in
    ''' HandleException and is not added.
    ''' </summary>
    Public Sub AddClassNameToken(ByVal t As ClassNameToken)
        Try
            Dim key As String = t.LogicalLine.FullyQualifiedName
            ' The ContainsKey test keeps Hashtable.Add from throwing when a second token arrives
            ' for the same name.
            If Not _classNameTokens.ContainsKey(key) Then
                _classNameTokens.Add(t.LogicalLine.FullyQualifiedName, New TokenCollection)
            End If
            CType(_classNameTokens(key), TokenCollection).Add(t)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored group itself, so adding to the result also adds to the index. An unknown
    ''' name, or any exception, gives a new empty collection that is not stored.
    ''' </summary>
    Public Function ClassNameTokensMatching(ByVal t As ClassNameToken) As TokenCollection
        Try
            Dim key As String = t.LogicalLine.FullyQualifiedName
            If Not _classNameTokens.ContainsKey(key) Then
                Return New TokenCollection
            Else
                Return CType(_classNameTokens(key), TokenCollection)
            End If
        Catch ex As Exception
            HandleException(ex)
            Return New TokenCollection
        End Try
    End Function

#Region "Database interactions"

    Public Function Row() As ProjectTable
        ' A fresh ProjectTable is made for the current Id on every call; UpdateStats fills one and
        ' calls Update on it.
        Return New ProjectTable(Id)
    End Function

#End Region

#Region "Property access"

    Public Function DebugDefineConstants() As Hashtable
        ' Returns the defines of the first configuration named DEBUG, compared in upper case.
        ' Returns Nothing when there is no such configuration, or when its DefineConstants text
        ' was empty, because the extract routines create the table only for non-empty text.
        For Each projectConfig As ProjectConfig In ProjectConfigs
            If projectConfig.Name.ToUpper = "DEBUG" Then
                Return projectConfig.DefineConstants
            End If
        Next
        Return Nothing
    End Function

    Public Property ElapsedTime() As Double
        Get
            Return _elapsedTime
        End Get
        Set(ByVal Value As Double)
            _elapsedTime = Value
        End Set
    End Property

#End Region

#Region "Conversion properties and methods"

    Public Property IsProjectFileValid() As Boolean
        Get
            Return m_IsProjectFileValid
        End Get
        Set(ByVal value As Boolean)
            m_IsProjectFileValid = value
        End Set
    End Property

    Public Property IsParsed() As Boolean
        Get
            Return m_IsParsed
        End Get
        Set(ByVal Value As Boolean)
            m_IsParsed = Value
        End Set
    End Property

    Public Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(ByVal Value As Integer)
            m_Id = Value
        End Set
    End Property

    Public Property Compiler() As TargetLanguageCompiler
        Get
            Return m_Compiler
        End Get
        Set(ByVal Value As TargetLanguageCompiler)
            m_Compiler = Value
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

    Public Property AllIdentifiers() As IdentifierIndexedCollection
        Get
            ' The collection is created on first read, so the getter never returns Nothing, even
            ' after the setter stores Nothing; the other collection properties below follow the
            ' same lazy pattern.
            If IsNothing(m_AllIdentifiers) Then
                m_AllIdentifiers = New IdentifierIndexedCollection
            End If
            Return m_AllIdentifiers
        End Get
        Set(ByVal Value As IdentifierIndexedCollection)
            m_AllIdentifiers = Value
        End Set
    End Property

    ' Raises a conversion status event for listeners
    Public Sub RaiseConversionEvent( _
            ByVal eventType As ModConversionEventTypes.ConversionEventType, _
            Optional ByVal obj1 As Object = Nothing, _
            Optional ByVal obj2 As Object = Nothing, _
            Optional ByVal msg As String = "")
        ' ConversionEvent is raised only here. obj1 and obj2 carry whatever the event type needs,
        ' such as the VBFile and its line count after parsing.
        RaiseEvent ConversionEvent(eventType, obj1, obj2, msg)
    End Sub

    Public Property OptionStrict() As Boolean
        Get
            Return m_OptionStrict
        End Get
        Set(ByVal Value As Boolean)
            m_OptionStrict = Value
        End Set
    End Property

    Public Property OptionExplicit() As Boolean
        Get
            Return m_OptionExplicit
        End Get
        Set(ByVal Value As Boolean)
            m_OptionExplicit = Value
        End Set
    End Property

    Public Property ProjectConfigs() As ArrayList
        Get
            If IsNothing(m_ProjectConfigs) Then
                m_ProjectConfigs = New ArrayList
            End If
            Return m_ProjectConfigs
        End Get
        Set(ByVal Value As ArrayList)
            m_ProjectConfigs = Value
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

    Public Property SolutionFile() As SolutionFile
        Get
            ' The solution file is found lazily by searching for a .sln file upward from the
            ' project directory. When none is found the field stays Nothing, and the search runs
            ' again on the next read.
            If IsNothing(m_SolutionFile) Then
                Dim solutionFileName As String = FindSolutionFileName()
                If solutionFileName <> "" Then
                    m_SolutionFile = New SolutionFile(solutionFileName)
                End If
            End If
            Return m_SolutionFile
        End Get
        Set(ByVal Value As SolutionFile)
            m_SolutionFile = Value
        End Set
    End Property

    Public Property CompilerErrors() As CompilerErrorCollection
        Get
            If IsNothing(m_CompilerErrors) Then
                m_CompilerErrors = New CompilerErrorCollection
            End If
            Return m_CompilerErrors
        End Get
        Set(ByVal Value As CompilerErrorCollection)
            m_CompilerErrors = Value
        End Set
    End Property

    Public Property PctDoneComputer() As ProjectPctDoneComputer
        Get
            Return m_PctDoneComputer
        End Get
        Set(ByVal Value As ProjectPctDoneComputer)
            m_PctDoneComputer = Value
        End Set
    End Property

    Public Property ConversionProblems() As ConversionProblemCollection
        Get
            If m_ConversionProblems Is Nothing Then
                m_ConversionProblems = New ConversionProblemCollection
            End If
            Return m_ConversionProblems
        End Get
        Set(ByVal Value As ConversionProblemCollection)
            m_ConversionProblems = Value
        End Set
    End Property

    Public ReadOnly Property NbrPhysicalLines() As Integer
        Get
            Dim file As VBFile
            Dim total As Integer = 0

            ' This sums PhysicalLines over every file; DoConversion adds the result to the
            ' cumulative line counter. Unlike TotalLines, there is no exception handling here.
            For Each file In VbFiles.Values
                total += file.PhysicalLines.ContentsCount
            Next

            Return total
        End Get
    End Property

    Public Property OutputType() As String
        Get
            Return m_OutputType
        End Get
        Set(ByVal Value As String)
            m_OutputType = Value
        End Set
    End Property

    Public Property StartupObject() As String
        Get
            Return m_StartupObject
        End Get
        Set(ByVal Value As String)
            m_StartupObject = Value
        End Set
    End Property

    Public Property AllImportedNamespaces() As ImportedNamespaceIndexedCollection
        Get
            If IsNothing(m_AllImportedNamespaces) Then
                m_AllImportedNamespaces = New ImportedNamespaceIndexedCollection
            End If
            Return m_AllImportedNamespaces
        End Get
        Set(ByVal Value As ImportedNamespaceIndexedCollection)
            m_AllImportedNamespaces = Value
        End Set
    End Property

    Public Property Identifiers() As FullyQualifiedIdentifierIndexedCollection
        Get
            If IsNothing(m_Identifiers) Then
                m_Identifiers = New FullyQualifiedIdentifierIndexedCollection
            End If
            Return m_Identifiers
        End Get
        Set(ByVal Value As FullyQualifiedIdentifierIndexedCollection)
            m_Identifiers = Value
        End Set
    End Property

    Public Property References() As AssemblyReferenceCollection
        Get
            If IsNothing(m_References) Then
                m_References = New AssemblyReferenceCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As AssemblyReferenceCollection)
            m_References = Value
        End Set
    End Property

    Public Property VbFiles() As Hashtable
        Get
            If IsNothing(m_VbFiles) Then
                m_VbFiles = New Hashtable
            End If
            Return m_VbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_VbFiles = Value
        End Set
    End Property

    Public Property NonVbFiles() As Hashtable
        Get
            If IsNothing(m_NonVbFiles) Then
                m_NonVbFiles = New Hashtable
            End If
            Return m_NonVbFiles
        End Get
        Set(ByVal Value As Hashtable)
            m_NonVbFiles = Value
        End Set
    End Property

    Public Property ImportDefinitions() As Hashtable
        Get
            If IsNothing(m_ImportDefinitions) Then
                m_ImportDefinitions = New Hashtable
            End If
            Return m_ImportDefinitions
        End Get
        Set(ByVal Value As Hashtable)
            m_ImportDefinitions = Value
        End Set
    End Property

    Public Property Namespaces() As NamespaceIndexedCollection
        Get
            If IsNothing(m_Namespaces) Then
                m_Namespaces = New NamespaceIndexedCollection
            End If
            Return m_Namespaces
        End Get
        Set(ByVal Value As NamespaceIndexedCollection)
            m_Namespaces = Value
        End Set
    End Property

    Public Property RootNamespace() As String
        Get
            Return m_RootNamespace
        End Get
        Set(ByVal Value As String)
            m_RootNamespace = Value
        End Set
    End Property

    Public ReadOnly Property TotalLines() As Integer
        Get
            Dim totalLinesFound As Integer = 0

            Try
                Dim file As VBFile
                ' This counts the Lines of every VBFile; DoConversion compares the total with the
                ' trial limit right after parsing. On an exception, the partial sum reached so far
                ' is returned.
                For Each file In VbFiles.Values
                    totalLinesFound += file.Lines.Count
                Next

                Return totalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return totalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property SubLines() As LogicalLineCollection
        Get
            ' A new collection is built on every read by adding each file's sub lines. The line
            ' properties below share this pattern, and on an exception each returns whatever it
            ' had gathered so far.
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.SubLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property ClassLines() As LogicalLineCollection
        Get
            ' ResolveSuperclasses and ResolveImplements read this. Since every read rebuilds the
            ' collection, both take it once into a local.
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.ClassLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property InterfaceLines() As LogicalLineCollection
        Get
            ' ResolveSuperinterfaces reads this once per resolve run.
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.InterfaceLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property FunctionLines() As LogicalLineCollection
        Get
            ' ChangeFunctionNameVariables reads this to find functions that return through a
            ' generated variable.
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.FunctionLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property PropertyGetLines() As LogicalLineCollection
        Get
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.PropertyGetLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public ReadOnly Property ConditionalConstantLines() As LogicalLineCollection
        Get
            Dim logicalLinesFound As New LogicalLineCollection

            Try
                Dim file As VBFile
                For Each file In VbFiles.Values
                    logicalLinesFound.Add(file.ConditionalConstantLines)
                Next

                Return logicalLinesFound
            Catch ex As Exception
                HandleException(Me, ex)
                Return logicalLinesFound
            End Try
        End Get
    End Property

    Public Overrides Sub ReadFile()
        Try
            Dim fileName As String
            Dim filesFound As ArrayList
            Dim settingsFound As XmlNode
            Dim referencesFound As XmlNode
            Dim node As XmlNode
            Dim projectFileRoot As XmlNode

            ' The base read fills Lines with the raw text. An empty file ends the read here,
            ' leaving IsProjectFileValid at its previous value and extracting nothing else.
            MyBase.ReadFile()
            If Lines.Count = 0 Then Exit Sub

            Dim doc As New XmlDocument()
            ' With no resolver, the XML parser does not fetch external DTDs or entities named in
            ' the project file.
            doc.XmlResolver = Nothing
            Try
                ' A file that is not well-formed XML is marked invalid and the rest of the read is
                ' skipped; InsertVBCodeProblems later reports it as an invalid project file.
                doc.Load(Me.FileName)
                IsProjectFileValid = True
            Catch
                IsProjectFileValid = False
                Exit Sub
            End Try

            ' See if a VS2005 project file
            projectFileRoot = XmlNodeNamed(doc, "VisualBasic")
            ' When a VisualBasic element exists, the GUID and product version come from its
            ' attributes; otherwise they come from ProjectGuid and ProductVersion elements.
            ' m_ProductVersion is set here, before anything below calls IsVS2005, because that
            ' check reads it.
            If Not projectFileRoot Is Nothing _
            Then
                Try
                    ' A missing attribute throws on .Value, and the empty Catch leaves the field
                    ' unchanged; each value below is read the same way.
                    ProjectGuid = projectFileRoot.Attributes("ProjectGuid").Value
                Catch
                End Try
                Try
                    m_ProductVersion = projectFileRoot.Attributes("ProductVersion").Value
                Catch
                End Try
            Else
                ' Not a VS2005 project file
                Try
                    ProjectGuid = XmlNodeNamed(doc, "ProjectGuid").InnerText
                Catch
                End Try
                Try
                    m_ProductVersion = XmlNodeNamed(doc, "ProductVersion").InnerText
                Catch
                End Try
            End If

            ' Get VS.NET 2002 and VS.NET 2003 project settings, if present
            settingsFound = XmlNodeNamed(doc, "Settings")
            ' A Settings element selects the attribute-based extraction. Without one, the
            ' element-based extraction runs instead, which also builds ProjectConfigs from each
            ' conditioned PropertyGroup.
            If Not IsNothing(settingsFound) Then
                ExtractVS2003Settings(settingsFound)
            Else
                ' Not a VS.NET 2002 or VS.NET 2003 project file, try to read project settings
                ' as though a Visual Studio 2005 project file
                ExtractVS2005Settings(doc)
            End If

            ' RootNamespace may be empty here, for example when the newer layout has no
            ' RootNamespace element.
            Namespaces.Add(RootNamespace)

            ' Obtain all Imports
            Dim allImports As ArrayList
            ' The newer layout names each import in an Include attribute, and the older layout
            ' uses a Namespace attribute.
            If IsVS2005() Then
                allImports = XmlAttributesNamed(doc, "Import", "Include")
            Else
                allImports = XmlAttributesNamed(doc, "Import", "Namespace")
            End If
            ' System is always present as an import. A project import of System, or any repeated
            ' import, is skipped by the ContainsKey test, which keeps Add from throwing, while
            ' AllImportedNamespaces still receives every entry as listed.
            ImportDefinitions.Add("System", "System")
            For Each fileName In allImports
                If Not ImportDefinitions.ContainsKey(fileName) Then
                    ImportDefinitions.Add(fileName, fileName)
                End If
                AllImportedNamespaces.Add(fileName)
            Next

            'Add References
            AddBuiltInReferences()
            ' This runs after the built-in references are added, so References already holds
            ' Microsoft.VisualBasic and mscorlib, flagged ManuallyAdded, before the project's own
            ' entries are appended.
            referencesFound = XmlNodeNamed(doc, "References")
            ' In Visual Studio 2005, all the different kinds of references are children
            ' of the Item Group tag
            If IsVS2005() Then
                ' Add the assembly references to the reference list
                filesFound = XmlNodesNamed(doc, "Reference")
                ' Add the COM references to the same list as the references. They will be 
                ' be easy to tell, since they will be project file lines with Guids and Lcids
                For Each node In XmlNodesNamed(doc, "COMReference")
                    ' COM references and project references go into the same list as assembly
                    ' references; the node name, checked below, tells them apart.
                    filesFound.Add(node)
                Next
                ' Add the project references to the reference list
                For Each node In XmlNodesNamed(doc, "ProjectReference")
                    filesFound.Add(node)
                Next
            Else
                ' Not Visual Studio 2005
                filesFound = XmlNodesNamed(referencesFound, "Reference")
            End If
            Dim ref As AssemblyReference
            ' The older layout stores each reference property as an attribute and the newer layout
            ' as a child element, so the same ten fields are read in two ways.
            For Each node In filesFound
                ref = New AssemblyReference
                If Not IsVS2005() Then
                    With ref
                        .Name = XmlNodeAttributeValue(node, "Name")
                        .AssemblyName = XmlNodeAttributeValue(node, "AssemblyName")
                        .Guid = XmlNodeAttributeValue(node, "Guid")
                        .VersionMinor = XmlNodeAttributeValue(node, "VersionMinor")
                        .VersionMajor = XmlNodeAttributeValue(node, "VersionMajor")
                        .Lcid = XmlNodeAttributeValue(node, "Lcid")
                        .WrapperTool = XmlNodeAttributeValue(node, "WrapperTool")
                        .HintPath = XmlNodeAttributeValue(node, "HintPath")
                        .ProjectGuid = XmlNodeAttributeValue(node, "Project")
                        .PackageGuid = XmlNodeAttributeValue(node, "Package")
                    End With
                Else
                    With ref
                        .Name = XmlNodeInnerText(node, "Name")
                        .AssemblyName = XmlNodeInnerText(node, "AssemblyName")
                        .Guid = XmlNodeInnerText(node, "Guid")
                        .VersionMinor = XmlNodeInnerText(node, "VersionMinor")
                        .VersionMajor = XmlNodeInnerText(node, "VersionMajor")
                        .Lcid = XmlNodeInnerText(node, "Lcid")
                        .WrapperTool = XmlNodeInnerText(node, "WrapperTool")
                        .HintPath = XmlNodeInnerText(node, "HintPath")
                        .ProjectGuid = XmlNodeInnerText(node, "Project")
                        .PackageGuid = XmlNodeInnerText(node, "Package")
                        ' Handle include attribute
                        Dim includeAttribute As String
                        Dim pieces() As String
                        includeAttribute = XmlNodeAttributeValue(node, "Include")
                        ' The first comma-separated part of the Include text is the simple name:
                        ' "System.Data, Culture=neutral" gives System.Data. It becomes Name when
                        ' no Name child exists, and Include otherwise.
                        pieces = Split(includeAttribute, ",")
                        If pieces.Length > 0 Then
                            If .Name = "" Then
                                .Name = pieces(0)
                            Else
                                .Include = pieces(0)
                            End If
                        End If
                        ' Only ProjectReference nodes set IsProjectReference; COMReference and
                        ' Reference nodes are left unflagged.
                        If node.Name = "ProjectReference" Then
                            .IsProjectReference = True
                        End If
                    End With
                End If
                ' Each reference keeps a link back to this project before it joins the collection.
                ref.Project = Me
                References.Add(ref)
            Next

            ' Find the files in the project
            ExtractFiles(doc)
        Catch ex As Exception
            ' Any exception, such as a duplicate key in VbFiles, ends the read here and goes to
            ' HandleException, leaving the tables holding whatever was added so far.
            HandleException(Me, ex)
        End Try
    End Sub

    ' Extract the files from the project file
    Private Sub ExtractFiles(ByVal doc As XmlDocument)
        Dim fileName As String
        Dim file As VBFile
        Dim filesFound As New ArrayList
        Dim compileNode, embeddedResourceNode, contentNode, noneNode As XmlNode
        Dim attr As XmlAttribute
        Dim node As XmlNode
        Dim linkedNodes As ArrayList
        Dim fileNode As XmlNode
        Dim fileAttr As XmlAttribute

        ' The newer layout lists files as Include attributes on Compile, EmbeddedResource, Content
        ' and None items. The older layout uses File elements that carry either a Link or a
        ' RelPath attribute.
        If IsVS2005() Then
            ' VS2005 lists files in several kinds of items
            ' Add compile nodes
            For Each compileNode In XmlNodesNamed(doc, "Compile")
                filesFound.Add(compileNode)
            Next
            ' Add embedded resource nodes
            For Each embeddedResourceNode In XmlNodesNamed(doc, "EmbeddedResource")
                filesFound.Add(embeddedResourceNode)
            Next
            ' Add content resource nodes
            For Each contentNode In XmlNodesNamed(doc, "Content")
                filesFound.Add(contentNode)
            Next
            ' Add none nodes
            For Each noneNode In XmlNodesNamed(doc, "None")
                filesFound.Add(noneNode)
            Next

            For Each node In filesFound
                attr = node.Attributes("Include")
                If Not attr Is Nothing Then
                    fileName = attr.Value
                    ' The extension test ignores case because the name is upper-cased first. A
                    ' file with a Link child keeps its Include path as given, while any other file
                    ' is made absolute against the project directory.
                    If fileName.ToUpper Like "*.VB" Then
                        linkedNodes = XmlNodesNamed(node, "Link")
                        If linkedNodes.Count > 0 Then
                            file = New VBFile(fileName)
                            file.IsLinkedFile = True
                        Else
                            file = New VBFile(Directory & "\" & fileName)
                            file.IsLinkedFile = False
                        End If
                        file.Project = Me
                        ' VbFiles is keyed by the upper-cased name as the project lists it, so
                        ' Forms\Main.vb becomes FORMS\MAIN.VB. A name listed twice makes Add
                        ' throw, which ends the extraction through ReadFile's Catch.
                        VbFiles.Add(fileName.ToUpper, file)
                    Else
                        AddToNonVbFiles(fileName)
                    End If
                End If
            Next
        Else
            For Each fileNode In XmlNodesNamed(doc, "File")
                fileAttr = fileNode.Attributes("Link")
                ' Without a Link attribute, the RelPath attribute names the file, and a File
                ' element with neither attribute is ignored.
                If fileAttr Is Nothing Then
                    fileAttr = fileNode.Attributes("RelPath")
                    If Not fileAttr Is Nothing Then
                        fileName = fileAttr.Value
                        If fileName.ToUpper Like "*.VB" Then
                            file = New VBFile(Directory & "\" & fileName)
                            file.IsLinkedFile = False
                            file.Project = Me
                            VbFiles.Add(fileName.ToUpper, file)
                        Else
                            AddToNonVbFiles(fileName)
                        End If
                    End If
                Else
                    ' For a linked file, the Link attribute value is used unchanged as the path,
                    ' with no project directory in front.
                    fileName = fileAttr.Value
                    If fileName.ToUpper Like "*.VB" Then
                        file = New VBFile(fileName)
                        file.IsLinkedFile = True
                        file.Project = Me
                        VbFiles.Add(fileName.ToUpper, file)
                    Else
                        AddToNonVbFiles(fileName)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub AddToNonVbFiles(ByVal fileName As String)
        ' The value is always the project directory, a backslash and the listed name, and
        ' CopyNonVBFiles reads only the values. For C# targets the key is whatever
        ' InsertOrFindFile returns for that file. A key seen twice makes Add throw.
        If TargetLanguage = TargetLanguageType.CSharp Then
            NonVbFiles.Add(InsertOrFindFile(Directory, fileName), Directory & "\" & fileName)
        Else
            Dim entireFileName As String = Directory & "\" & fileName
            NonVbFiles.Add(entireFileName, entireFileName)
        End If
    End Sub

    ' Extract VS.NET 2005 project settings
    Private Sub ExtractVS2005Settings(ByVal doc As XmlNode)
        Try
            ' When reading RootNamespace throws, the failure is reported through HandleException
            ' before the empty fallback. The other settings below fall back silently.
            RootNamespace = XmlNodeNamed(doc, "RootNamespace").InnerText
        Catch ex As Exception
            HandleException(Me, ex)
            ' Unlike Visual Studio.NET 2002 and 2003, there is no default
            ' root namespace
            RootNamespace = ""
        End Try
        Try
            AssemblyName = XmlNodeNamed(doc, "AssemblyName").InnerText
        Catch ex As Exception
            AssemblyName = ""
        End Try
        Try
            StartupObject = XmlNodeNamed(doc, "StartupObject").InnerText
        Catch ex As Exception
            StartupObject = ""
        End Try
        Try
            OutputType = XmlNodeNamed(doc, "OutputType").InnerText
        Catch ex As Exception
            OutputType = ""
        End Try
        Try
            ' OptionExplicit defaults to on, and only the text Off, in any letter case, turns it
            ' off. A missing element keeps the default because the exception comes after the
            ' assignment and is swallowed.
            OptionExplicit = True
            Dim optVal As String = XmlNodeNamed(doc, "OptionExplicit").InnerText
            If optVal.ToUpper = "OFF" Then
                OptionExplicit = False
            End If
        Catch ex As Exception

        End Try
        Try
            ' OptionStrict defaults to off, and only On, in any letter case, turns it on.
            OptionStrict = False
            Dim optVal As String = XmlNodeNamed(doc, "OptionStrict").InnerText
            If optVal.ToUpper = "ON" Then
                OptionStrict = True
            End If
        Catch ex As Exception

        End Try

        ' Get configuration-specific properties
        For Each propertyGroupTag As XmlNode In XmlNodesNamed(doc, "PropertyGroup")
            ' A ProjectConfig is built for every PropertyGroup, but only groups with a Condition
            ' attribute reach ProjectConfigs.
            Dim projectConfig As New ProjectConfig
            Try
                ' Determine which configuration these settings are for
                Dim conditionAttr As XmlNode = propertyGroupTag.Attributes("Condition")
                If Not conditionAttr Is Nothing Then
                    ' Splitting on the pipe and the apostrophe puts the configuration name at
                    ' index 4. For '$(Configuration)|$(Platform)' == 'Debug|AnyCPU' the pieces
                    ' are: empty, $(Configuration), $(Platform), the == part, Debug, AnyCPU and
                    ' empty, so Name is Debug.
                    Dim bits() As String = conditionAttr.InnerText.Split(New Char() {"|", "'"})
                    projectConfig.Name = bits(4)
                Else
                    ' Only property groups for a configuration are of interest
                    Continue For
                End If
            Catch ex As Exception
                ' A condition with fewer than five pieces throws on bits(4) and lands here, which
                ' gives the configuration an empty name but still keeps it.
                projectConfig.Name = ""
            End Try
            Try
                projectConfig.OutputPath = XmlNodeNamed(propertyGroupTag, "OutputPath").InnerText
            Catch ex As Exception
                projectConfig.OutputPath = ""
            End Try
            Try
                ' Determine the Debug and Trace constants
                Dim definesNode As XmlNode = XmlNodeNamed(propertyGroupTag, "DefineConstants")
                If Not definesNode Is Nothing Then
                    Dim definesValue As String = definesNode.InnerText
                    ' DefineConstants holds a comma-separated list of name=value pairs.
                    ' DEBUG=-1,TRACE=-1 yields keys DEBUG and TRACE with value -1, while an entry
                    ' without exactly one equals sign, such as a bare MYFLAG, is dropped.
                    If definesValue.Length > 0 Then
                        projectConfig.DefineConstants = New Hashtable
                        For Each define As String In Split(definesValue, ",")
                            Dim defineValue() As String = Split(define, "=")
                            If UBound(defineValue) = 1 Then
                                ' Keys and values are trimmed. A repeated key makes Add throw,
                                ' which skips the remaining pairs of this group but still stores
                                ' the configuration below.
                                projectConfig.DefineConstants.Add(defineValue(0).Trim(), defineValue(1).Trim())
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                HandleException(Me, ex)
            End Try
            ProjectConfigs.Add(projectConfig)
        Next
    End Sub

    ' Extract VS.NET 2002 and 2003 project file settings
    Private Sub ExtractVS2003Settings(ByVal settings As XmlNode)
        Try
            ' Every value here is an attribute of the Settings element. A missing attribute throws
            ' on .Value, and the Catch supplies the empty default.
            RootNamespace = settings.Attributes("RootNamespace").Value
        Catch ex As Exception
            ' Set it to the default
            RootNamespace = ""
        End Try
        Try
            AssemblyName = settings.Attributes("AssemblyName").Value
        Catch
            AssemblyName = ""
        End Try
        Try
            StartupObject = settings.Attributes("StartupObject").Value
        Catch
            StartupObject = ""
        End Try
        Try
            OutputType = settings.Attributes("OutputType").Value
        Catch
            OutputType = ""
        End Try
        Try
            Dim optVal As String
            ' In this layout both options default to off when absent, and only On, in any letter
            ' case, turns them on. In the newer layout, by contrast, a missing OptionExplicit
            ' means on.
            optVal = settings.Attributes("OptionExplicit").Value
            If optVal.ToUpper = "ON" Then
                OptionExplicit = True
            Else
                OptionExplicit = False
            End If
        Catch
            OptionExplicit = False
        End Try
        Try
            Dim optVal As String
            optVal = settings.Attributes("OptionStrict").Value
            If optVal.ToUpper = "ON" Then
                OptionStrict = True
            Else
                OptionStrict = False
            End If
        Catch
            OptionStrict = False
        End Try
        ' Every Config child becomes a ProjectConfig whatever attributes it has; a missing Name
        ' gives an empty name.
        For Each configTag As XmlNode In XmlNodesNamed(settings, "Config")
            Dim projectConfig As New ProjectConfig
            Try
                projectConfig.Name = configTag.Attributes("Name").Value
            Catch
                projectConfig.Name = ""
            End Try
            Try
                projectConfig.OutputPath = configTag.Attributes("OutputPath").Value
            Catch
                projectConfig.OutputPath = ""
            End Try
            ' Determine the Debug and Trace constants
            Try
                ' The value is trimmed before parsing, and pairs are split as in the newer layout.
                ' A repeated key ends this configuration's constants without any report.
                Dim definesValue As String = configTag.Attributes("DefineConstants").Value.Trim()
                If definesValue.Length > 0 Then
                    projectConfig.DefineConstants = New Hashtable
                    For Each define As String In Split(definesValue, ",")
                        Dim defineValue() As String = Split(define, "=")
                        If UBound(defineValue) = 1 Then
                            projectConfig.DefineConstants.Add(defineValue(0).Trim(), defineValue(1).Trim())
                        End If
                    Next
                End If
            Catch
            End Try
            ProjectConfigs.Add(projectConfig)
        Next
    End Sub

#End Region

#Region "Populate database"

    Private Sub SyncDatabase()
        ' No database if JSharp
        If TargetLanguage = TargetLanguageType.JSharp Then Exit Sub
        Try
            ' Id takes the value from InsertOrFindProject. It must be set before SyncFiles, which
            ' keys every relation on it; for JSharp targets the method has already returned and Id
            ' stays 0.
            Id = InsertOrFindProject(Me)
            SyncFiles()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub SyncFiles()
        Try
            ' Stored relations are reconciled with the current tables: ids found in both are
            ' struck from the list, ids found only in memory are inserted, and whatever remains is
            ' deleted. With stored ids 3, 5 and 8 and files with ids 3 and 9, relation 9 is
            ' inserted and 5 and 8 are deleted.
            Dim projectFileRelationIds As ArrayList = GetProjectFileRelations(Id)
            Dim file As vbtocs.VBFile
            For Each file In VbFiles.Values
                If projectFileRelationIds.Contains(file.Id) Then
                    projectFileRelationIds.Remove(file.Id)
                Else
                    InsertProjectFile(Id, file.Id)
                End If
            Next
            Dim key As Integer
            ' Keys are read as Integer, which matches the file-id keys that AddToNonVbFiles uses
            ' for C# targets.
            For Each key In NonVbFiles.Keys
                If projectFileRelationIds.Contains(key) Then
                    projectFileRelationIds.Remove(key)
                Else
                    InsertProjectFile(Id, key)
                End If
            Next
            For Each key In projectFileRelationIds
                Call DeleteProjectFile(Id, key)
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Built-in references"

    Protected Sub AddBuiltInReferences()

        Try
            Dim ref As AssemblyReference

            ' Microsoft.VisualBasic and mscorlib are added only if the project does not already
            ' reference them. They are flagged ManuallyAdded so WriteManuallyAddedReferences
            ' writes them into the target project file.
            If Not References.ContainsAssemblyNamed("Microsoft.VisualBasic") Then
                ref = New AssemblyReference
                ref.Name = "Microsoft.VisualBasic"
                ref.AssemblyName = "Microsoft.VisualBasic"
                ref.Project = Me
                ref.ManuallyAdded = True
                References.Add(ref)
            End If

            If Not References.ContainsAssemblyNamed("mscorlib") Then
                ref = New AssemblyReference
                ref.Name = "mscorlib"
                ref.AssemblyName = "mscorlib"
                ref.ManuallyAdded = True
                ref.Project = Me
                References.Add(ref)
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

#End Region

#Region "Parse overrides"

    Public Sub Parse()
        Dim parseCount, nbrFiles As Integer
        Dim file As vbtocs.VBFile
        Dim numLines As Integer

        Try

            ' DoConversion and FindVBCodeProblems both call this, and later calls return at once.
            ' If an exception stops the loop, IsParsed stays False, and the next call parses every
            ' file again.
            If IsParsed Then
                Exit Sub
            End If

            Dim startTime As DateTime = Now()

            ' This determines statistics for this project
            PctDoneComputer.StartNextTask()

            parseCount = 0
            nbrFiles = VbFiles.Count
            numLines = 0
            For Each file In VbFiles.Values
                file.Parse()
                parseCount += 1
                ' Progress is parseCount out of nbrFiles, so the third of eight files reports 3 of
                ' 8.
                PctDoneComputer.SetCurrentTaskPctDone(parseCount, nbrFiles)
                ' The FileParsed event carries the file as obj1 and its line count as obj2, which
                ' is 0 when Lines is Nothing.
                If IsNothing(file.Lines) Then
                    numLines = 0
                Else
                    numLines = file.Lines.Count
                End If
                RaiseConversionEvent(ConversionEventType.FileParsed, file, numLines, file.FileName & " Parsed")
            Next

            IsParsed = True
            PctDoneComputer.EndTask()
            ' The parse time is kept because DoConversion restarts its clock after Parse and adds
            ' this span back into the total.
            Me.m_ParseTime = New TimeSpan(Now.Ticks - startTime.Ticks)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Resolve overrides"

    ' Fill in information about interfaces in implements clauses
    Public Sub ResolveImplements()
        Dim i As Integer
        Dim classLines As LogicalLineCollection
        Dim itemCount As Integer
        Dim classLine As ClassLine
        Dim interfaceRef As InterfaceReferenceToken


        Try
            PctDoneComputer.StartNextTask()
            classLines = Me.ClassLines
            itemCount = classLines.ContentsCount
            i = 0
            ' Classes without an Implements list still count toward progress, so the task ends at
            ' itemCount of itemCount.
            For Each classLine In classLines.Contents
                If Not (classLine.Interfaces Is Nothing) Then
                    For Each interfaceRef In classLine.Interfaces.Contents
                        StatusMessage("Resolving interface: " & interfaceRef.Value)
                        interfaceRef.ResolveIdentifier(True)
                    Next
                End If
                i = i + 1
                PctDoneComputer.SetCurrentTaskPctDone(i, itemCount)
            Next
            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub ResolveIdentifiers()
        Dim startTime As System.DateTime
        Dim chunkCount As Integer
        Dim nbrTokens As Integer


        Try

            ' Each of these must be done in order!
            ResolveSuperclasses()
            ' Each of these four passes opens and closes its own progress task before the
            ' identifier pass below opens another.
            ResolveSuperinterfaces()
            ResolveTypeNames()
            ResolveImplements()

            Dim token As IdentifierReferenceToken
            Dim i As Integer
            PctDoneComputer.StartNextTask()
            i = 0
            chunkCount = 0
            nbrTokens = IdentifierReferenceTokens.ContentsCount
            For Each token In IdentifierReferenceTokens.Contents.Values
                startTime = Now()

                token.ResolveIdentifier(True)

                startTime = Now()
                i += 1
                chunkCount += 1
                ' Progress and a status message go out once every ten tokens. With 25 tokens,
                ' updates follow tokens 10 and 20, and the last 5 are covered only by EndTask.
                If chunkCount Mod 10 = 0 Then
                    chunkCount = 0
                    PctDoneComputer.SetCurrentTaskPctDone(i, nbrTokens)
                    StatusMessage("Analyzing " & token.Value & " in " & token.LogicalLine.Text.Trim)
                End If
            Next
            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub StatusMessage(ByVal msg As String)
        Try
            ' Exceptions thrown by event listeners are caught here, so they do not break the
            ' resolving loops that send status text.
            RaiseConversionEvent(ConversionEventType.StatusMessage, Nothing, Nothing, msg)
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Public ReadOnly Property IdentifierReferenceTokens() As IdentifierReferenceTokenCollection
        Get
            If IsNothing(m_IdentifierReferenceTokens) Then
                m_IdentifierReferenceTokens = New IdentifierReferenceTokenCollection
            End If
            Return m_IdentifierReferenceTokens
        End Get
    End Property

    Public Property TypeNameTokens() As TypeNameTokenCollection
        Get
            If IsNothing(m_TypeNameTokens) Then
                m_TypeNameTokens = New TypeNameTokenCollection
            End If
            Return m_TypeNameTokens
        End Get
        Set(ByVal Value As TypeNameTokenCollection)
            m_TypeNameTokens = Value
        End Set
    End Property

    Public Sub ProcessMethodOverrides()
        Dim file As VBFile
        Dim line As LogicalLine

        Try
            PctDoneComputer.StartNextTask()

            ' This makes two full passes over every logical line of every file. All routines fill
            ' in their override data first, so the second pass can rely on that data for routines
            ' in any file, whatever order VbFiles yields.
            For Each file In VbFiles.Values
                For Each line In file.AllLogicalLines.Contents
                    If line.IsRoutineLineAbstract Then
                        CType(line, RoutineLineAbstract).PopulateMethodOverrides()
                    End If
                Next
            Next

            For Each file In VbFiles.Values
                For Each line In file.AllLogicalLines.Contents
                    If line.IsRoutineLineAbstract Then
                        CType(line, RoutineLineAbstract).ProcessMethodOverrides()
                    End If
                Next
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ResolveTypeNames()

        Dim nbrIdsDone As Integer
        Dim token As TypeNameToken
        Dim nbrIds As Integer
        Dim j As Integer

        Try
            ' Second resolve the references to types (not identifiers) in the code.  throughout the code
            nbrIdsDone = 0
            nbrIds = TypeNameTokens.ContentsCount
            j = 0
            PctDoneComputer.StartNextTask()

            For Each token In TypeNameTokens.Contents.Values
                token.ResolveIdentifier(True)
                nbrIdsDone += 1
                j += 1
                ' Progress goes out after every fifth type name; with 12 tokens, that is after
                ' tokens 5 and 10.
                If j = 5 Then
                    j = 0
                    PctDoneComputer.SetCurrentTaskPctDone(nbrIdsDone, nbrIds)
                    StatusMessage("Analyzing type " & token.Value & " in " & token.LogicalLine.Text.Trim)
                End If
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ResolveSuperclasses()
        Dim index As Integer
        Dim classLine As ClassLine
        Dim allClassLines As LogicalLineCollection
        Dim total As Integer

        Try
            PctDoneComputer.StartNextTask()

            allClassLines = ClassLines
            total = allClassLines.ContentsCount

            index = 0
            ' Every class resolves its own superclass, with one status message each. Progress runs
            ' as index of total.
            For Each classLine In allClassLines.Contents
                StatusMessage("Resolving superclass: " & classLine.Text)
                classLine.ResolveSuperclass()
                index += 1
                PctDoneComputer.SetCurrentTaskPctDone(index, total)
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ResolveSuperinterfaces()
        Dim index As Integer
        Dim interfaceLine As InterfaceLine
        Dim allInterfaceLines As LogicalLineCollection
        Dim total As Integer

        Try
            PctDoneComputer.StartNextTask()

            allInterfaceLines = InterfaceLines
            total = allInterfaceLines.ContentsCount

            index = 0
            For Each interfaceLine In allInterfaceLines.Contents
                StatusMessage("Resolving super interface: " & interfaceLine.Text)
                interfaceLine.ResolveSuperInterfaces()
                index += 1
                PctDoneComputer.SetCurrentTaskPctDone(index, total)
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#Region "Additional analysis"

    Public Sub AddExitSelectLinesToCaseBlocks()
        Dim caseLine As CaseLine
        Dim endSelectLine As EndSelectLine
        Dim selectLine As SelectLine
        Dim likelyEndSelectLine As LogicalLine
        Dim file As VBFile

        ' There is no outer Try here. Each line has its own Try, so a failing line is reported and
        ' the scan goes on with the next one.
        PctDoneComputer.StartNextTask()

        For Each file In VbFiles.Values
            For Each logicalLine As LogicalLine In file.AllLogicalLines.Contents
                Try
                    ' The line before a Case or End Select is the last line of the preceding case
                    ' block, so each line is judged by the significant line that follows it.
                    likelyEndSelectLine = logicalLine.NextSigificantLine
                    If Not IsNothing(likelyEndSelectLine) Then
                        If likelyEndSelectLine.IsCaseLine Then
                            ' Figure out what case block logical line corresponds to 
                            caseLine = CType(likelyEndSelectLine, CaseLine)
                            selectLine = caseLine.SelectLine
                            ' A Case that already has a valid ending is left alone, and so is any
                            ' select that is to be rewritten as if statements.
                            If Not caseLine.HasValidTermination AndAlso _
                             Not selectLine.ShouldChangeToIfStatements Then
                                ' An exit line is added only when this line does not already end
                                ' the block and has the same parent as the Case line, meaning both
                                ' sit at the same nesting level.
                                If Not logicalLine.IsValidCaseBlockTerminationLine _
                                AndAlso logicalLine.Parent Is caseLine.Parent Then
                                    logicalLine.AddSubsequentExitSelectLine()
                                End If
                                ' The Case is marked even when no exit line was needed, so it is
                                ' not examined again.
                                caseLine.HasValidTermination = True
                            End If

                        ElseIf likelyEndSelectLine.IsEndSelectLine Then
                            ' Figure out what end select logical line corresponds to 
                            endSelectLine = CType(likelyEndSelectLine, EndSelectLine)
                            selectLine = CType(endSelectLine.StartingLine, SelectLine)
                            If Not endSelectLine.HasValidTermination Then
                                If Not selectLine.ShouldChangeToIfStatements Then
                                    ' Before End Select, the closing line sits inside the last
                                    ' case block, so its grandparent, not its parent, is compared
                                    ' with the End Select's parent.
                                    If Not logicalLine Is Nothing _
                                           AndAlso Not logicalLine.Parent Is Nothing _
                                           AndAlso Not logicalLine.Parent.Parent Is Nothing _
                                           AndAlso Not logicalLine.IsValidCaseBlockTerminationLine _
                                           AndAlso logicalLine.Parent.Parent Is endSelectLine.Parent Then
                                        logicalLine.AddSubsequentExitSelectLine()
                                    End If
                                    endSelectLine.HasValidTermination = True
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                    HandleException(ex)
                End Try
            Next
        Next

        PctDoneComputer.EndTask()
    End Sub

    Public Sub AddLabelsForExitAndContinueLines()
        Dim logicalLine As LogicalLine
        Dim file As VBFile

        Try
            PctDoneComputer.StartNextTask()

            For Each file In VbFiles.Values
                For Each logicalLine In file.AllLogicalLines.Contents
                    ' Every exit or continue line decides for itself whether its target needs a
                    ' label; this pass only finds those lines across all files.
                    If logicalLine.IsExitAggregateLine Then
                        CType(logicalLine, ExitAggregrateLine).GenerateLabelIfNecessary()
                    End If
                    If logicalLine.IsContinueLine Then
                        CType(logicalLine, ContinueLine).GenerateLabelIfNecessary()
                    End If
                Next
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ' Change references to a function name within a function to the word returnValue
    Public Sub ChangeFunctionNameVariables()
        Try
            PctDoneComputer.StartNextTask()

            Dim functionLine As FunctionLine
            Dim allFunctionLines As LogicalLineCollection = FunctionLines

            For Each functionLine In allFunctionLines.Contents
                ' For functions marked GenerateReturnVariable, every reference recorded for the
                ' function's name has its token value replaced with returnValue.
                If functionLine.GenerateReturnVariable Then
                    With functionLine
                        Dim term As Term
                        For Each term In .Name.References.Contents
                            term.Token.Value = "returnValue"
                        Next
                    End With

                End If
            Next

            PctDoneComputer.EndTask()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' As the default property, project(GetType(X)) gathers each file's default-indexed tokens of
    ''' that type into one new collection, in VbFiles order.
    ''' </summary>
    Default Public ReadOnly Property AllLogicalTokensOfType(ByVal type As Type) As TokenCollection
        Get
            Dim file As VBFile
            Dim token As Token
            Dim foundTokens As New TokenCollection

            For Each file In VbFiles.Values
                For Each token In file(type).Contents
                    foundTokens.Add(token)
                Next
            Next

            Return foundTokens
        End Get
    End Property

    ' Runs the whole conversion of the project
    Public Sub DoConversion()
        Dim totalTime As TimeSpan
        Dim previousCumulativeLines As Integer
        Dim startTime As DateTime
        Dim setupTime As TimeSpan

        Try
            ' Old conversion notes and compiler errors for this Id are removed first, so the
            ' counts written at the end cover only this run.
            DeleteExistingConversionNotes(Id)
            DeleteExistingCompilerErrors(Id)

            startTime = Now
            ' Shared tables and caches are reset so that nothing from a project converted earlier
            ' in the same process carries into this one.
            TermCollection.TermArray = New Hashtable
            TargetLine.FirstWords = New Hashtable
            ExternalType.ClearCache()
            ExternalMemberInfo.ClearCache()
            If LogExternalAssemblyResolutions Then
                ExternalAssembly.OpenLog()
            End If
            If Not IsVBScriptProject() Then
                ' The current directory becomes the project directory, so relative paths used
                ' later resolve against it; VBScript projects skip this step.
                System.IO.Directory.SetCurrentDirectory(Directory)
            End If
            ' Each run gets a new PctDoneComputer built with the prjweights.txt weights. Every
            ' phase below opens and closes tasks on it, and SaveNewTaskWeights is called near the
            ' end.
            PctDoneComputer = New ProjectPctDoneComputer(Me, "prjweights.txt")
            setupTime = Now.Subtract(startTime)

            Parse()

            ' The clock restarts after Parse, and the parse span comes from m_ParseTime instead.
            startTime = Now
            ' A trial run over the line limit stops before any output is created and records the
            ' Trial_Limit_Exceeded status.
            If TotalLines > TrialLines AndAlso IsTrialVersion Then
                RaiseConversionEvent(ConversionEventType.TrialLimitExceeded, Nothing, Nothing, "Trial Limit Exceeded")
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Trial_Limit_Exceeded)
                Exit Sub
            End If

            ' The order matters. The target folders exist before files are copied or written.
            ' Identifiers are resolved before handles clauses are processed, because
            ' ProcessHandlesClause reads each term's Definition. Dead code and default instances
            ' are marked before the files are converted.
            CreateTargetDirectory()
            CreatePropertiesDirectory()
            CopyNonVBFiles()
            GenerateReturnVariables()
            ResolveIdentifiers()
            ProcessHandlesClauses()
            ProcessMethodOverrides()
            AddExitSelectLinesToCaseBlocks()
            AddLabelsForExitAndContinueLines()
            MarkDeadCode()
            ProcessFormsDefaultInstance()
            ConvertToTargetLanguage()

            ' Success depends only on the compiler error count stored in the database for this Id.
            If NbrCompilerErrors() = 0 Then
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_Successfully)
            Else
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_With_Errors)
            End If

            PctDoneComputer.SaveNewTaskWeights()
            ModNamespaceCache.PrintNamespaceCacheStatistics()
            ModCachedResolutions.PrintCachedResolutionStatistics()
            If LogExternalAssemblyResolutions Then
                ExternalAssembly.CloseLog()
            End If

            ' Total time is the post-parse span plus the setup span plus the parse time. For
            ' example, 2 s of setup, 10 s of parsing and 30 s after parsing give 42 s, which is
            ' stored both in the database and in ElapsedTime.
            totalTime = New TimeSpan(Now.Ticks - startTime.Ticks)
            totalTime = totalTime.Add(setupTime)
            totalTime = totalTime.Add(m_ParseTime)
            UpdateProjectConversionStats(totalTime.TotalSeconds)
            ElapsedTime = totalTime.TotalSeconds

            previousCumulativeLines = ApplicationSettings.CumulativeVBLines
            ApplicationSettings.CumulativeVBLines += NbrPhysicalLines
            ' The usage call fires only on the run that carries the cumulative count across 3000
            ' lines. Going from 2500 to 3400 fires it; going from 3400 to 4000 does not; JSharp
            ' targets never fire it.
            If previousCumulativeLines < 3000 _
            AndAlso ApplicationSettings.CumulativeVBLines >= 3000 _
            AndAlso TargetLanguage <> TargetLanguageType.JSharp Then
                Tracker.Track(TrackerMode.Usage)
            End If
            If TargetLanguage <> TargetLanguageType.JSharp Then
                Tracker.Converted(Me)
            End If

        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Private Sub ProcessFormsDefaultInstance()
        Dim idRefToken As IdentifierReferenceToken
        Dim terms As TermCollection
        Dim i As Integer
        Dim currentTerm As Term
        Dim nextTerm As Term

        Try
            ' Default form instances are handled only for projects in the newer layout.
            If Not IsVS2005() Then
                Exit Sub
            End If

            For Each idRefToken In IdentifierReferenceTokens.Contents.Values
                terms = idRefToken.Terms
                ' Each term is paired with the next one, so the last term is never currentTerm and
                ' a single-term reference has no pairs at all. In Form1.Show, Form1 is marked
                ' unless the next term is Shared.
                For i = 0 To idRefToken.Terms.ContentsCount - 2
                    currentTerm = idRefToken.Terms.Term(i)
                    nextTerm = idRefToken.Terms.Term(i + 1)
                    ' Special processing if form name not followed by Shared
                    If currentTerm.IsFormName AndAlso Not nextTerm.IsShared Then
                        MarkFormAsNeedingDefaultInstance(currentTerm.Name)
                        currentTerm.NeedsDefaultInstanceAfter = True
                    End If
                Next
                ' For My.Forms.Form1.Show the terms are My, Forms, Form1 and Show, so index 2 is
                ' the form name. The pattern ignores case and needs at least one character after
                ' My.Forms.
                If idRefToken.Value.ToUpper Like "MY.FORMS.*" Then
                    Dim formName As String = idRefToken.Terms.Term(2).Name
                    ' Will be of the form Form1.     Need Form1.Shared to get default instance
                    idRefToken.Terms.Term(2).NeedsDefaultInstanceAfter = True
                    MarkFormAsNeedingDefaultInstance(formName)
                End If
            Next


        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Private Sub GenerateReturnVariables()
    End Sub

    Private Sub ProcessHandlesClauses()
        Dim i As Integer
        Dim subLines As LogicalLineCollection
        Dim subLine As SubLine
        Dim itemCount As Integer
        Dim handlesClause As HandlesClauseToken

        Try
            PctDoneComputer.StartNextTask()
            subLines = Me.SubLines
            itemCount = subLines.ContentsCount
            i = 0
            ' Every handles clause of every sub is processed, with one status message each;
            ' progress counts subs, not clauses.
            For Each subLine In subLines.Contents
                For Each handlesClause In subLine.HandlesClauses.Contents
                    StatusMessage("Processing handles clause: " & subLine.Text)
                    ProcessHandlesClause(handlesClause)
                Next
                i = i + 1
                PctDoneComputer.SetCurrentTaskPctDone(i, itemCount)
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Protected Overridable Sub ProcessHandlesClause(ByVal h As HandlesClauseToken)
        ' The first term of the clause names the event source; if that term has no resolved
        ' definition, the clause is left unchanged.
        Dim idDef As IIdentifierDefinition = CType(h.Terms(0), Term).Definition
        Dim hid As LogicalLine
        If Not IsNothing(idDef) Then
            hid = CType(h.Terms(0), Term).Token.LogicalLine()
            ' For MyBase, the handler is attached to the first assignment inside an
            ' InitializeComponent sub found among the lines of all matching class lines, and the
            ' method returns after that single attachment. The name comparison is case-sensitive.
            If CType(h.Terms(0), Term).Name.ToUpper = "MYBASE" Then
                Dim classLine As ClassLine = hid.ContainingClassLine()
                ' Find initializecomponent
                Dim materializeCandidate As LogicalLine
                Dim superMaterializeCandidate As LogicalLine
                For Each superMaterializeCandidate In classLine.LogicalLinesInAllMatchingClassLines.Contents
                    If superMaterializeCandidate.IsSubLine() Then
                        Dim superSubLine As SubLine = CType(superMaterializeCandidate, SubLine)
                        If CType(superSubLine.Name, IdentifierToken).Value = "InitializeComponent" Then
                            ' Find First Assignment Line
                            For Each materializeCandidate In CType(superSubLine, SubLine).LogicalLines.Contents
                                If materializeCandidate.IsAssignmentLine Then
                                    Dim assignmentLine As AssignmentLine = CType(materializeCandidate, AssignmentLine)
                                    assignmentLine.EventHandlerLines.Add(h.AddEventHandlerLine(assignmentLine))
                                    Exit Sub
                                End If
                            Next
                        End If
                    End If
                Next
            Else
                ' Find assignment statements to the same variable
                Dim term As vbtocs.Term
                ' For a variable, a handler line is added at every reference that is the whole
                ' single-token left side of an assignment, provided the handling class is known
                ' and is not a subclass of the assigning class. A field assigned in three places
                ' therefore gets three handler lines.
                For Each term In idDef.References.Contents
                    If term.Token.LogicalLine.IsAssignmentLine _
                    AndAlso term.IsLastTerm Then
                        Dim assignLine As AssignmentLine = CType(term.Token.LogicalLine, AssignmentLine)
                        Dim containingClassLine As ClassLine = hid.ContainingClassLine
                        If Not IsNothing(containingClassLine) _
                        AndAlso Not containingClassLine.IsSubClassOf(assignLine.ContainingClassLine) _
                            AndAlso assignLine.LeftSideTokens.ContentsCount = 1 _
                            AndAlso assignLine.LeftSideTokens.Contents(0) Is term.Token Then
                            ' Name of the handler routine in the target language
                            Dim varTarget As String = "this." & CType(CType(h.LogicalLine, SubLine).Name, IdentifierToken).ToTargetLanguage("")
                            ' Add handle line to the assignment statement
                            assignLine.EventHandlerLines.Add(h.AddEventHandlerLine(assignLine))
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub MarkDeadCode()
        Dim file As VBFile

        Try
            ' Nothing happens unless the CommentOutDeadCode setting is on; each file marks its own
            ' dead code.
            If Not ApplicationSettings.CommentOutDeadCode Then
                Exit Sub
            End If
            For Each file In VbFiles.Values
                file.MarkDeadCode()
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function TargetDirectory() As String
        ' The result always ends with a backslash, so callers append names directly, as
        ' CreatePropertiesDirectory does with Properties.
        Return Directory() & "\" & TargetLanguageDirectory & "\"
    End Function

    Public Function TargetDirectoryExists() As Boolean
        Return System.IO.Directory.Exists(TargetDirectory())
    End Function

#End Region

#Region "Convert overrides"

    Protected Overridable Sub ConvertToTargetLanguage()
        Dim file As VBFile
        Dim fileName As String
        Dim compilerResultsHashtable As Hashtable
        Dim sw As System.IO.StreamWriter
        Dim totalChunks As Integer

        Try

            StatusMessage("Converting to " & TargetLanguageName)

            ' Figure Out how many major things we are doing here
            PctDoneComputer.StartNextTask()
            totalChunks = NonVbFiles.Count + VbFiles.Keys.Count + 1

            ' The target project file is written, and its path recorded in the database, before
            ' any source file, all within its own progress task.
            ConvertProjectFile()
            UpdateProjectTargetProjectName()

            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()

            For Each file In VbFiles.Values
                StatusMessage("Converting File: " & file.FileNameWithoutDirectory)
                fileName = file.CompleteTargetFileName
                ModMain.CreateDirectoryIfNeeded(fileName)
                ' Each output file is opened before conversion and closed in Finally, so a failed
                ' conversion still releases the file. The exception then ends the whole method
                ' through the outer Catch, and later files are not written.
                sw = New System.IO.StreamWriter(fileName)
                Try
                    file.ConvertToTargetLanguage()
                    file.WriteTargetLinesTo(sw)
                Finally
                    sw.Close()
                End Try
            Next

            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()

            ' Fix the source files so they compile
            StatusMessage("Making Final Corrections")
            compilerResultsHashtable = New Hashtable
            Me.Compiler = New TargetLanguageCompiler(Me)
            ' The project is compiled once before the fix loop, and the loop then compiles again
            ' after each successful fix.
            Me.Compiler.CompileProject()
            compilerResultsHashtable.Add(Me.Compiler.CompilerResults.Signature(), 1)

            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()

            ' The loop repeats while FixProject returns True. nbrTries starts at 1 and is checked
            ' before recompiling, so at most 97 compiles follow the first, 98 in all. When
            ' nbrTries reaches 99, MaxCompilesReached is raised and the loop ends without
            ' compiling.
            Dim maxTries As Integer = 99
            Dim nbrTries As Integer = 1
            While Me.Compiler.FixProject()
                nbrTries += 1
                If nbrTries >= maxTries Then
                    ' Try not to loop forever
                    RaiseConversionEvent(ConversionEventType.MaxCompilesReached, Me, maxTries, "Max Compiles of " & maxTries & " Reached")
                    Exit While
                End If
                StatusMessage("Making Final Corrections " & nbrTries)
                Me.Compiler.CompileProject()
            End While

            StatusMessage("Run Custom Tool")
            ' Compile resource files
            Me.Compiler.RunCustomTool()

            PctDoneComputer.EndTask()
            PctDoneComputer.StartNextTask()

            ' UpdateStats runs only after the fix loop and the custom tool step have finished.
            UpdateStats()

            PctDoneComputer.EndTask()

            RaiseConversionEvent(ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")

        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Private Sub CreatePropertiesDirectory()
        Try
            ' The Properties folder is made only for the newer layout, where
            ' WriteTargetProjectFile maps My Project paths to Properties. Any failure is ignored.
            If IsVS2005() Then
                System.IO.Directory.CreateDirectory(TargetDirectory() & "Properties")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CreateTargetDirectory()
        Try
            ' Directory.CreateDirectory does nothing if the folder already exists, and any failure
            ' is ignored here.
            System.IO.Directory.CreateDirectory(TargetDirectory())
        Catch ex As Exception

        End Try
    End Sub


    Private Sub UpdateStats()
        Dim vbFile As vbtocs.VBFile
        Dim nbrLines As Integer
        Dim nbrTargetLines As Integer
        Dim nbrProjectLines As Integer, nbrProjectTargetLines As Integer, nbrProjectTargetLinesInError As Integer
        Dim nbrTargetLinesInError As Integer

        Try
            nbrProjectLines = 0
            nbrProjectTargetLines = 0
            nbrProjectTargetLinesInError = 0

            For Each vbFile In VbFiles.Values
                nbrLines = vbFile.PhysicalLines.ContentsCount
                nbrTargetLines = vbFile.NbrTargetLines()
                nbrTargetLinesInError = vbFile.NbrTargetLinesInError()

                nbrProjectLines += nbrLines
                nbrProjectTargetLines += nbrTargetLines
                nbrProjectTargetLinesInError += nbrTargetLinesInError

                ' Each file's counts and accuracy go to its own database row, while the project
                ' totals are summed alongside.
                ModDatabase.UpdateFile(vbFile.Id, _
                    nbrLines, nbrTargetLines, nbrTargetLinesInError, vbFile.PctAccurate(), vbFile.NbrNotes(), vbFile.NbrProblems(), vbFile.NbrCompilerErrors())

                ' Update line number references
                vbFile.UpdateLineCrossRef()
            Next

            Dim project As ProjectTable = Row()
            project.VBLinesOfCode = nbrProjectLines
            project.CSLinesOfCode = nbrProjectTargetLines
            project.CSLinesInError = nbrProjectTargetLinesInError
            ' PctAccurate is a fraction, not a percent: 200 target lines with 10 in error give
            ' 0.95. With no target lines the value is 0 rather than a division by zero.
            If nbrProjectTargetLines = 0 Then
                project.PctAccurate = 0
            Else
                project.PctAccurate = (nbrProjectTargetLines - nbrProjectTargetLinesInError) / nbrProjectTargetLines
            End If
            project.Notes = NbrNotes()
            project.Problems = NbrProblems()
            project.Errors = NbrCompilerErrors()
            project.Update()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ' Pct of target lines of code that are correct
    Public Function PctAccurate() As Double
        ' This is the same fraction as in UpdateStats, but it uses the in-memory errors counted by
        ' NbrTargetLinesInError. Each call walks all files several times.
        If NbrTargetLines() = 0 Then
            Return 0
        Else
            Return (NbrTargetLines() - NbrTargetLinesInError()) / NbrTargetLines()
        End If
    End Function

    Private Sub CopyNonVBFiles()
        Dim nonVBFileName As String
        Dim webInfoFileName As String
        Dim webInfoLastLines() As String
        Dim lr As System.IO.StreamReader
        Dim targetWebInfoName As String
        Dim sw As System.IO.StreamWriter

        ' Any exception ends the remaining copy steps without a report, since the Catch at the end
        ' is empty.
        Try
            For Each nonVBFileName In NonVbFiles.Values
                ' Files that already lie under the target folder are skipped, so output from
                ' earlier conversions is not copied into itself.
                If Not nonVBFileName Like TargetDirectory() & "*" Then
                    Dim dirs As String() = Split(nonVBFileName, "\")
                    Dim fileName As String = dirs(UBound(dirs))

                    StatusMessage("Copying File: " & nonVBFileName)

                    ' The relative part starts after the project directory and its backslash. With
                    ' Directory C:\p (length 4), C:\p\img\a.gif gives img\a.gif, which is placed
                    ' under the target folder.
                    Dim targetFileName As String = TargetDirectory() & Mid(nonVBFileName, Directory.Length + 2)
                    CopyFile(nonVBFileName, targetFileName)
                    StatusMessage("Changing Language References in " & nonVBFileName)
                    ' Only Web.config and .asax, .aspx and .ascx files have their language
                    ' references rewritten, and only in the copy.
                    If nonVBFileName Like "*\Web.config" _
                    OrElse nonVBFileName Like "*.asax" _
                    OrElse nonVBFileName Like "*.aspx" _
                    OrElse nonVBFileName Like "*.ascx" _
                    Then
                        ChangeLanguageReferencesToTargetLanguage(targetFileName)
                    End If

                End If
            Next

            ' Now do "special" My Project folder
            If System.IO.Directory.Exists(Directory() & "\My Project") Then
                ' Non-.vb files in My Project are copied into the target's Properties folder. The
                ' 12 is the length of \My Project\: for C:\p\My Project\a.resx, InStr gives 5,
                ' Left keeps C:\p\, and Mid from 17 gives a.resx.
                For Each fileName As String In System.IO.Directory.GetFiles(Directory() & "\My Project")
                    If Not fileName.ToUpper Like "*.VB" Then
                        Dim index As Integer = InStr(fileName, "\My Project\")
                        Dim targetFileName As String = Left(fileName, index) & TargetLanguageDirectory & "\Properties\" & Mid(fileName, index + 12)
                        CopyFile(fileName, targetFileName)
                    End If
                Next
            End If

            ' Now do other folders
            Dim subDir As String
            ' Every top-level subfolder except the target folder and My Project is copied one
            ' level deep. Each subfolder of bin is copied too, named bin\sub, so that
            ' CopyDirectory finds \bin\sub\ in the path.
            For Each subDir In System.IO.Directory.GetDirectories(Directory())
                Dim bits() As String = subDir.Split(New Char() {"\"})
                Dim justDirName As String
                justDirName = bits(UBound(bits))
                If justDirName <> TargetLanguageDirectory _
                AndAlso justDirName <> "My Project" Then
                    CopyDirectory(justDirName)
                    If String.Compare(justDirName, "bin", True) = 0 Then
                        ' Copy langauge specific sub-directories
                        For Each langDir As String In System.IO.Directory.GetDirectories(subDir)
                            bits = langDir.Split(New Char() {"\"})
                            justDirName = bits(UBound(bits) - 1) & "\" & bits(UBound(bits))
                            CopyDirectory(justDirName)
                        Next
                    End If
                End If
            Next

            ' Change references to the VB project in the .webinfo file
            ' to the new project file name
            webInfoFileName = FileName & ".webinfo"
            ' The .webinfo file beside the project file is rewritten line by line into the target
            ' folder under the target project name; lines without .vbproj are copied unchanged.
            If System.IO.File.Exists(webInfoFileName) Then
                ' Find references to .vbproj
                lr = New System.IO.StreamReader(webInfoFileName)
                webInfoLastLines = Split(lr.ReadToEnd, vbCrLf)
                lr.Close()
                targetWebInfoName = TargetDirectory() & TargetFileName & ".webinfo"
                sw = New System.IO.StreamWriter(targetWebInfoName)
                For Each line As String In webInfoLastLines
                    If line Like "*.vbproj*" Then
                        ' A line mentioning .vbproj is split on slashes and rebuilt. The piece
                        ' holding .vbproj gets the target folder inserted before it, and vbproj
                        ' becomes csproj throughout the line built so far, so a/b/App.vbproj
                        ' becomes a/b/, then the target folder, then /App.csproj.
                        Dim projectBits() As String = Split(line, "/")
                        Dim targetLine As String
                        For Each bit As String In projectBits
                            If bit Like "*.vbproj*" Then
                                targetLine &= "/" & TargetLanguageDirectory & "/" & bit
                                targetLine = Replace(targetLine, "vbproj", "csproj")
                            Else
                                If targetLine = "" Then
                                    targetLine = bit
                                Else
                                    targetLine &= "/" & bit
                                End If

                            End If
                        Next
                        sw.WriteLine(targetLine)
                    Else
                        sw.WriteLine(line)
                    End If
                Next
                sw.Close()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CopyDirectory(ByVal dirName As String)
        Try
            For Each nonVBFileName As String In System.IO.Directory.GetFiles(Directory() & "\" & dirName)
                If Not nonVBFileName.ToUpper Like "*.VB" Then
                    ' The path is rebuilt around the first \dirName\ match. For C:\p\img\a.gif
                    ' with dirName img, InStr gives 5, Left keeps C:\p\, and Mid from 5+3+2=10
                    ' gives a.gif, which goes under the target folder's img.
                    Dim index As Integer = InStr(nonVBFileName, "\" & dirName & "\")
                    Dim targetFileName As String = Left(nonVBFileName, index) & TargetLanguageDirectory & "\" & dirName & "\" & Mid(nonVBFileName, index + dirName.Length + 2)
                    CopyFile(nonVBFileName, targetFileName)
                End If
            Next
        Catch
        End Try
    End Sub

#End Region

    Public Sub StoreCompilerErrorsInFiles()
        Dim vbFile As VBFile
        Dim compilerError As CompilerError

        Try
            ' Each file's error list is cleared first, then every project-level error is handed to
            ' the VBFile it names. Errors with no file, or whose file has no list, are skipped.
            For Each vbFile In VbFiles.Values
                vbFile.CompilerErrors = Nothing
            Next
            If Not IsNothing(CompilerErrors) Then
                For Each compilerError In CompilerErrors.Contents
                    If Not IsNothing(compilerError.VBFile) _
                    AndAlso Not IsNothing(compilerError.VBFile.CompilerErrors) Then
                        compilerError.VBFile.CompilerErrors.Add(compilerError)
                    End If
                Next
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub ConvertProjectFile()
        Try
            ' VBScript projects get no target project file; otherwise the rewritten file is
            ' written into the target folder under TargetFileName.
            If Not IsVBScriptProject() Then
                StatusMessage("Converting Project File: " & TargetFileName())
                Dim targetName As String = TargetDirectory() & TargetFileName()
                Dim sw As New System.IO.StreamWriter(targetName)
                WriteTargetProjectFile(sw)
                sw.Close()
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function TargetFileNames() As String()
        Dim list() As String
        Dim index As Integer
        Dim file As VBFile

        Try
            index = 0
            ' The array is sized to VbFiles.Count, so an empty project gives an empty array; the
            ' order follows VbFiles.Values.
            ReDim list(VbFiles.Count - 1)
            For Each file In VbFiles.Values
                list(index) = file.CompleteTargetFileName
                index += 1
            Next
            Return list

        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ' Get target language project file name
    Public ReadOnly Property TargetFileName() As String
        Get
            Dim name As String
            ' The last seven characters, the length of .vbproj, are dropped, the target suffix and
            ' extension are added, and only the last path segment is kept. So C:\a\App.vbproj
            ' becomes App followed by the suffix and extension.
            name = Left(FileName, FileName.Length - 7) & TargetLanguageProjectSuffix & "." & TargetLanguageProjectExtension
            Dim bits() As String = Split(name, "\")
            Return bits(UBound(bits))
        End Get
    End Property

    Private Sub WriteTargetProjectFile(ByVal sw As System.IO.StreamWriter)
        Dim line As String
        Dim definesValue As String
        Dim outputPath As String
        Dim lineNumber As Integer
        Dim nextLine As String

        Try
            definesValue = ""
            outputPath = ""
            nextLine = ""
            ' The source project file is copied line by line, dropping the lines
            ' ShouldIncludeProjectFileLineInTarget rejects and rewriting the rest. nextLine holds
            ' the following raw line, or empty text at the end.
            For lineNumber = 0 To Lines.Count - 1
                line = CType(Lines(lineNumber), String)
                If lineNumber < Lines.Count - 1 Then
                    nextLine = CType(Lines(lineNumber + 1), String)
                Else
                    nextLine = ""
                End If
                If ShouldIncludeProjectFileLineInTarget(line) Then
                    ' Change file extensions
                    line = Replace(line, "<VisualBasic", "<" & TargetLanguageNameInProjectFile)
                    line = Replace(line, "</VisualBasic", "</" & TargetLanguageNameInProjectFile)
                    line = Replace(line, "HintPath = """, "HintPath = ""..\")
                    line = Replace(line, ".vb""", "." & TargetLanguageFileExtension & """")
                    line = Replace(line, ".VB""", "." & TargetLanguageFileExtension & """")
                    line = Replace(line, ".Vb""", "." & TargetLanguageFileExtension & """")
                    line = Replace(line, ".vB""", "." & TargetLanguageFileExtension & """")
                    line = Replace(line, ".vb<", "." & TargetLanguageFileExtension & "<")
                    line = Replace(line, ".VB<", "." & TargetLanguageFileExtension & "<")
                    line = Replace(line, ".Vb<", "." & TargetLanguageFileExtension & "<")
                    line = Replace(line, ".vB<", "." & TargetLanguageFileExtension & "<")
                    line = Replace(line, "VbMyResourcesResXFileCodeGenerator", "ResXFileCodeGenerator")
                    line = Replace(line, "TreatWarningsAsErrors = ""true""", "TreatWarningsAsErrors = ""false""")

                    line = FixProjectReferenceLine(line)

                    If Not line Is Nothing Then
                        ' A Compile item followed by a Link line refers to a file outside the
                        ' project, so its quoted path is replaced with FixLinkedFileName's
                        ' version. The older layout carries the link in a Link = attribute line
                        ' instead.
                        If IsVS2005() Then
                            If line.Trim() Like "<Compile Include=*" _
                            AndAlso nextLine.Trim() Like "<Link>*" Then
                                ' quotePos is the opening quote. Mid keeps the quoted path plus
                                ' the closing >, cutting the last character leaves the quoted
                                ' path, and the > is restored after the fix.
                                Dim quotePos As Integer = InStr(line, """")
                                Dim linkedFileName As String = Mid(line.TrimEnd(), quotePos)
                                linkedFileName = Left(linkedFileName, linkedFileName.Length - 1)
                                line = Left(line, quotePos - 1) & FixLinkedFileName(linkedFileName) & ">"
                            End If
                        ElseIf line.Trim() Like "Link = *" Then
                            Dim quotePos As Integer = InStr(line, """")
                            Dim linkedFileName As String = Mid(line, quotePos)
                            line = Left(line, quotePos - 1) & FixLinkedFileName(linkedFileName)
                        End If
                    End If

                    If IsVS2005() Then
                        line = Replace(line, "My Project\", "Properties\")
                        ' WarningsAsErrors lines are dropped, and the targets import is written
                        ' just before </Project>.
                        If line.Trim() Like "<WarningsAsErrors>*" Then
                            ' We will supply that
                            Continue For
                        End If
                        If line.Trim() = "</Project>" Then
                            sw.WriteLine("<Import Project=""$(MSBuildBinPath)/Microsoft." & TargetLanguageNameInProjectFileMixedCase & ".targets"" />")
                        End If
                    End If

                    ' Generate define constants
                    If ProjectFileLineName(line) = "DefineConstants" Then
                        ' Constants in Debug configurations
                        definesValue = ProjectFileLineValue(line)
                        ' DefineDebug and DefineTrace are expected on the next two lines, and
                        ' their values are folded into the constants because those lines are
                        ' themselves dropped. DefineConstants = "X=1" followed by true debug and
                        ' trace flags becomes "X=1;DEBUG;TRACE".
                        If ProjectFileLineName(CType(Lines(lineNumber + 1), String)) = "DefineDebug" _
                        AndAlso ProjectFileLineValue(CType(Lines(lineNumber + 1), String)) = "true" Then
                            ' Debugging is enabled
                            If definesValue = "" Then
                                definesValue = "DEBUG"
                            Else
                                definesValue &= ";DEBUG"
                            End If
                        End If
                        If ProjectFileLineName(CType(Lines(lineNumber + 2), String)) = "DefineTrace" _
                        AndAlso ProjectFileLineValue(CType(Lines(lineNumber + 2), String)) = "true" Then
                            ' Trace is enabled
                            If definesValue = "" Then
                                definesValue = "TRACE"
                            Else
                                definesValue &= ";TRACE"
                            End If
                        End If
                        line = "                 DefineConstants = """ & definesValue & """"
                    End If

                    ' Warning level 1 is raised to 4; other levels pass through unchanged.
                    If ProjectFileLineName(line) = "WarningLevel" AndAlso ProjectFileLineValue(line) = "1" Then
                        line = "                 WarningLevel = ""4"""
                    End If

                    ' The Name value right after a <Config line is remembered, and the following
                    ' OutputPath gets it appended: OutputPath bin\ in config Debug becomes
                    ' bin\Debug\.
                    If ProjectFileLineName(line) = "Name" AndAlso ProjectFileLineName(CType(Lines(lineNumber - 1), String)) = "<Config" Then
                        outputPath = ProjectFileLineValue(line)
                    End If

                    If ProjectFileLineName(line) = "OutputPath" Then
                        line = "                   OutputPath = """ & ProjectFileLineValue(line) & outputPath & "\"""
                    End If

                    ' Extra settings are written before certain anchor lines: AllowUnsafeBlocks
                    ' before BaseAddress, CheckForOverFlowUnderFlow before
                    ' ConfigurationOverrideFile, DocumentationFile before DebugSymbols,
                    ' FileAlignment before IncrementalBuild, and NoStdLib and NoWarn before
                    ' Optimize.
                    If ProjectFileLineName(line) = "BaseAddress" Then
                        sw.WriteLine("                  AllowUnsafeBlocks = ""false""")
                    End If

                    If ProjectFileLineName(line) = "ConfigurationOverrideFile" Then
                        sw.WriteLine("                  CheckForOverFlowUnderFlow = ""false""")
                    End If

                    If ProjectFileLineName(line) = "DebugSymbols" Then
                        sw.WriteLine("                  DocumentationFile = """"")
                    End If

                    If ProjectFileLineName(line) = "IncrementalBuild" Then
                        sw.WriteLine("                  FileAlignment = ""4096""")
                    End If

                    If ProjectFileLineName(line) = "Optimize" Then
                        sw.WriteLine("                  NoStdLib = ""false""")
                        sw.WriteLine("                  NoWarn = """"")
                    End If

                    ' At the start of a references block, the opening line is written, then the
                    ' ManuallyAdded references, then every line up to and including the closing
                    ' tag. Only FixProjectReferenceLine is applied to those lines. lineNumber
                    ' advances inside, so the For resumes after the block.
                    If StartOfReferences(Lines, lineNumber) Then
                        sw.WriteLine(line)
                        WriteManuallyAddedReferences(sw)
                        Do Until EndOfReferences(line)
                            lineNumber = lineNumber + 1
                            line = CType(Lines(lineNumber), String)
                            line = FixProjectReferenceLine(line)
                            sw.WriteLine(line)
                            If lineNumber = Lines.Count - 1 Then
                                Exit Do
                            End If
                        Loop
                    Else
                        sw.WriteLine(line)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the write, leaving only the lines already sent to the writer.
            HandleException(Me, ex)
        End Try
    End Sub

    Private Function FixProjectReferenceLine(ByVal l As String) As String
        Try
            ' A relative ProjectReference, one with no colon, gains ..\ before its path. Mid from
            ' 28 skips <ProjectReference Include=" (27 characters), so Include="Lib\Lib.vbproj"
            ' becomes Include="..\Lib\Lib.vbproj"; Trim drops the indentation.
            If l.Trim() Like "<ProjectReference Include=""*" _
            AndAlso InStr(l, ":") = 0 Then
                Return "<ProjectReference Include=""..\" & Mid(l.Trim(), 28)
            ElseIf l.Trim() Like "HintPath = ""..\*" _
            AndAlso TargetLanguage = TargetLanguageType.JSharp Then
                ' For JSharp targets, a HintPath already starting with ..\ gets one more level.
                ' Mid from 16 skips HintPath = "..\, which is 15 characters.
                Return "HintPath = ""..\..\" & Mid(l.Trim(), 16)
            Else
                Return l
            End If
        Catch
            Return l
        End Try
    End Function

    Private Function FixLinkedFileName(ByVal fileName As String) As String
        Dim modFileName As String
        Dim lastBackSlash As Integer

        ' For "..\Shared\Util", the quotes are removed and another ..\ is added because the path
        ' starts with ..\. The target folder is then inserted before the file name at
        ' lastBackSlash, giving ..\..\Shared\, then the target folder, then \Util, quoted again.
        modFileName = Replace(fileName, """", "")
        If modFileName Like "..\*" Then
            modFileName = "..\" & modFileName
        End If
        lastBackSlash = InStrLast(modFileName, "\")
        fileName = """" & Left(modFileName, lastBackSlash) & TargetLanguageDirectory & "\" & Mid(modFileName, lastBackSlash + 1) & """"

        Return fileName
    End Function

    Private Function StartOfReferences(ByVal lines As ArrayList, ByVal i As Integer) As Boolean
        Try
            Dim l As String = lines(i)
            ' In the newer layout, a references block is an <ItemGroup> whose next line starts
            ' with <Reference; in the older layout, it is a <References> line. Reading past the
            ' last line throws, and the result is False.
            If IsVS2005() Then
                If StripWhitespace(l) = "<ItemGroup>" _
                AndAlso StripWhitespace(lines(i + 1)) Like "<Reference *" Then
                    Return True
                End If
            Else
                If StripWhitespace(l) = "<References>" Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Function EndOfReferences(ByVal l As String) As Boolean
        Try
            If IsVS2005() Then
                ' Any </ItemGroup> ends the block in the newer layout, so a group that mixes
                ' references with other items is copied whole.
                If StripWhitespace(l) = "</ItemGroup>" Then
                    Return True
                End If
            Else
                If StripWhitespace(l) = "</References>" Then
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Private Sub WriteManuallyAddedReferences(ByVal sw As System.IO.StreamWriter)
        Dim ref As AssemblyReference

        Try
            For Each ref In References.Contents
                ' Only references flagged ManuallyAdded, such as the two built-ins, are written;
                ' each one renders itself through ToTargetLanguage.
                If ref.ManuallyAdded Then
                    sw.WriteLine(ref.ToTargetLanguage(""))
                End If
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Private Function ProjectFileLineName(ByVal line As String) As String
        Dim nameValuePair() As String
        Try
            ' Returns the first space-separated word of the trimmed line: DefineConstants = "X"
            ' gives DefineConstants, <Config gives <Config, and a blank line gives empty text.
            If Trim(line).Length = 0 Then Return ""
            nameValuePair = Split(Trim(line), " ")
            Return nameValuePair(0)
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    Private Function ProjectFileLineValue(ByVal line As String) As String
        Dim nameValuePair() As String
        Try
            ' Returns the last space-separated word with its quotes removed, so OutputPath =
            ' "bin\" gives bin\. A value that contains spaces keeps only its final word.
            If Trim(line).Length = 0 Then Return ""
            nameValuePair = Split(Trim(line), " ")
            Return Replace(nameValuePair(UBound(nameValuePair)), """", "")
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    Private Function ShouldIncludeProjectFileLineInTarget(ByVal line As String) As Boolean
        Dim bits() As String
        Try
            ' Lines are matched on their upper-cased first word; a blank line has an empty first
            ' word and is kept.
            bits = Split(Trim(line.ToUpper), " ")
            If UBound(bits) < 0 Then Return True
            Select Case bits(0)
                Case "ASSEMBLYORIGINATORKEYFILE"
                    Return False            ' This is just a path and won't match on the target
                Case "ASSEMBLYORIGINATORKEYMODE"
                    Return False            ' This is true for a strong named assembly and false otherwise for a strong named assembly.
                Case "DEFINEDEBUG"
                    Return False            ' Will be incooperated into constant being defined
                Case "DEFINETRACE"
                    Return False            ' Will be incooperated into constant being defined
                Case "OPTIONCOMPARE"
                    Return False            ' No equivalant 
                Case "OPTIONEXPLICIT"
                    Return False            ' No equivalant 
                Case "OPTIONSTRICT"
                    Return False            ' No equivalant 
                Case "<IMPORTS>"
                    Return False
                Case "<IMPORT"
                    Return False
                Case "</IMPORTS>"
                    Return False
                Case "</NOWARN>"
                    Return False
                Case Else

                    ' A one-line <NoWarn> element, with its content and closing tag on the same
                    ' line, is dropped as well.
                    If bits(0).Trim() Like "<NOWARN>*" Then
                        ' Will be incorporated into NoWarn property
                        Return False
                    End If

            End Select

            Return True
        Catch ex As Exception
            HandleException(Me, ex)
            Return True
        End Try
    End Function

    Public Overrides Function ToString() As String
        Return FileName
    End Function

    Public Function NbrTargetLines() As Integer
        Dim total As Integer = 0
        Dim vbFile As VBFile

        Try
            ' This sums the TargetLines counts of every file; on an exception the partial total is
            ' returned.
            For Each vbFile In VbFiles.Values
                total = total + vbFile.TargetLines.ContentsCount
            Next

            Return total
        Catch ex As Exception
            HandleException(ex)
            Return total
        End Try
    End Function

    Public Function NbrTargetLinesInError(Optional ByVal ignoreWarnings As Boolean = False) As Integer
        Dim vbFile As VBFile
        Dim compilerError As CompilerError
        Dim nbrLinesInError As Integer
        Dim errorCount As Integer = 0

        Try
            For Each vbFile In VbFiles.Values
                ' Messages for multiple terms on a single line should only be counted once
                nbrLinesInError = -1
                For Each compilerError In vbFile.CompilerErrors.Contents
                    If compilerError.ErrorInfo.Line <> nbrLinesInError AndAlso Not (ignoreWarnings And compilerError.ErrorInfo.IsWarning) Then
                        errorCount = errorCount + 1
                        nbrLinesInError = compilerError.ErrorInfo.Line
                    End If
                Next
            Next

            Return errorCount
        Catch ex As Exception
            HandleException(Me, ex)
            ' Any exception returns 0, not the partial count.
            Return 0
        End Try
    End Function

#Region "Find VB Code Errors"

    ' Find out name of solution file for project by looking at the name of the directory
    ' where the project is stored. It must be in either this directory or one of its ancestors.
    Private Function FindSolutionFileName() As String

        Try
            ' The search starts in the project directory and moves to each parent by cutting at
            ' the last backslash: C:\a\b, then C:\a, then C:. The first .sln that GetFiles returns
            ' wins, and the search stops when no backslash remains.
            Dim currentDirectory As String = Directory()

            Dim i As Integer
            While True
                Dim fileName As String
                For Each fileName In System.IO.Directory.GetFiles(currentDirectory, "*.sln")
                    Return fileName
                Next
                i = currentDirectory.LastIndexOf("\")
                If i = -1 Then
                    Exit While
                End If
                currentDirectory = currentDirectory.Substring(0, i)
            End While
            Return ""
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ' Try to find the corresponding target assembly
    Public Function OutputFileName() As String
        Dim cfg As ProjectConfig
        Dim outputFile As String

        Try
            ' Each configuration is tried in order, and the first existing path made of Directory,
            ' OutputPath, AssemblyName and .dll is returned. OutputPath needs a trailing backslash
            ' for the path to form, and only .dll outputs are looked for.
            For Each cfg In ProjectConfigs
                outputFile = Directory() & "\" & cfg.OutputPath & AssemblyName() & ".dll"
                If System.IO.File.Exists(outputFile) Then
                    Return outputFile
                End If
            Next

            Return ""
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        Dim compiler As TargetLanguageCompiler
        Dim reference As AssemblyReference
        Dim index As Integer
        Dim file As VBFile

        Try
            PctDoneComputer.StartNextTask()

            MyBase.InsertVBCodeProblems()

            RaiseConversionEvent(ConversionEventType.CheckingProject, Me, Nothing, "Checking Project")
            ' Only the first matching blocking condition is recorded: a missing file, a project
            ' layout that does not match the framework setting, or an invalid project file. Any of
            ' these skips the option, file and assembly checks.
            If Not System.IO.File.Exists(FileName) Then
                InsertProjectProblem(Me, ProblemTypes.Project_File_Not_Found, "")
            ElseIf IsVS2005() AndAlso Not IsDotNetFramework20 Then
                InsertProjectProblem(Me, ProblemTypes.VB_2005_Project, "")
            ElseIf Not IsVS2005() AndAlso IsDotNetFramework20 Then
                InsertProjectProblem(Me, ProblemTypes.VB_2002_2003_Project, "")
            ElseIf Not IsProjectFileValid Then
                InsertProjectProblem(Me, ProblemTypes.Invalid_Project_File, "")
            Else
                ' Option Explicit off and Option Strict off are each recorded with a description
                ' that names the project file.
                If Not OptionExplicit Then
                    InsertProjectProblem(Me, ProblemTypes.Project_Option_Explicit_Off, ModDatabase.SubstituteLongDescription(ProblemTypes.Project_Option_Explicit_Off, FileNameWithoutDirectory))
                End If
                If Not OptionStrict Then
                    InsertProjectProblem(Me, ProblemTypes.Project_Option_Strict_Off, ModDatabase.SubstituteLongDescription(ProblemTypes.Project_Option_Strict_Off, FileNameWithoutDirectory))
                End If
                If VbFiles.Count = 0 Then
                    InsertProjectProblem(Me, ProblemTypes.No_VB_Files_in_Project, "")
                End If

                ' Make sure can find external assemblies
                RaiseConversionEvent(ConversionEventType.CheckingAssemblies, Me, Nothing, "Checking Assemblies")
                ' A local compiler builds its parameters only to list the references it cannot
                ' locate, and each of those becomes a Missing_Assembly problem.
                compiler = New TargetLanguageCompiler(Me)
                compiler.GenerateCompilerParameters()
                For Each reference In compiler.UnfoundAssemblies
                    InsertProjectProblem(Me, ProblemTypes.Missing_Assembly, ModDatabase.SubstituteLongDescription(ProblemTypes.Missing_Assembly, reference.Name))
                Next

                PctDoneComputer.EndTask()

                PctDoneComputer.StartNextTask()

                ' Try to figure out all the conversion points
                index = 0
                For Each file In VbFiles.Values
                    RaiseConversionEvent(ConversionEventType.CheckingFile, file, Nothing, "Checking " & file.FileNameWithoutDirectory)

                    ' Progress is reported before each file, so it runs from 0 of n up to n-1 of
                    ' n.
                    PctDoneComputer.SetCurrentTaskPctDone(index, VbFiles.Count)
                    file.InsertVBCodeProblems()
                    index = index + 1
                Next
            End If

            PctDoneComputer.EndTask()
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Public Sub FindVBCodeProblems(ByVal problemType As ProblemType)
        Try

            ' The checking path uses its own codeprob.txt weights. It parses once, clears old
            ' problems, notes and errors for this Id, records new problems, then marks the project
            ' Cant_Convert if any problem is critical.
            PctDoneComputer = New ProjectPctDoneComputer(Me, "codeprob.txt")

            Parse()

            RaiseConversionEvent(ConversionEventType.StartChecking)

            ' Clean out all the old errors
            DeleteExistingVBCodeProblems(Id)
            DeleteExistingConversionNotes(Id)
            DeleteExistingCompilerErrors(Id)

            ' Find Conversion notes and insert them in the database
            InsertVBCodeProblems()

            PctDoneComputer.SaveNewTaskWeights()

            ' The status changes here only to Cant_Convert; a project without critical problems
            ' keeps its previous status.
            If HasCriticalProblems() Then
                UpdateProjectStatus(ModProjectStatus.ProjectStatus.Cant_Convert)
            End If

            RaiseConversionEvent(ConversionEventType.DoneChecking)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Function HasCriticalProblems() As Boolean
        ' Any nonzero count of critical problems stored for this Id gives True.
        If ModDatabase.GetNbrCriticalProblems(Id) = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ResolutionErrors() As ArrayList
        Dim vbFile As VBFile
        Dim foundNotes As New ArrayList

        For Each vbFile In VbFiles.Values
            ' Each file's ResolutionErrors are concatenated in VbFiles order.
            foundNotes.AddRange(vbFile.ResolutionErrors)
        Next

        Return foundNotes
    End Function

    Public Function NbrCompilerErrors() As Integer
        ' These counts come from the database for this Id, not from memory; DoConversion and
        ' UpdateStats rely on them.
        Return ModDatabase.GetNbrCompilerErrors(Id)
    End Function

    Public Function NbrNotes() As Integer
        Return ModDatabase.GetNbrNotes(Id)
    End Function

    Public Function NbrProblems() As Integer
        Return ModDatabase.GetNbrProblems(Id)
    End Function

    Public Function FileForId(ByVal fileId As Integer) As VBFile
        Dim vbFile As VBFile

        ' This is a linear search that returns Nothing when no file has the id.
        For Each vbFile In VbFiles.Values
            If vbFile.Id = fileId Then
                Return vbFile
            End If
        Next
        Return Nothing
    End Function

    Public Sub UpdateProjectTargetProjectName()
        ' The stored path is the same one ConvertProjectFile writes the target project file to.
        ModDatabase.UpdateProjectTargetProjectName(Id, TargetDirectory() & TargetFileName)
    End Sub

    Public Sub UpdateProjectConversionStats(ByVal elapsedTime As Double)
        ModDatabase.UpdateProjectConversionStats(Id, elapsedTime)
    End Sub

    Public Sub UpdateProjectStatus(ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        ModDatabase.UpdateProjectStatus(Id, projectStatusId)
    End Sub

    Public Function ProjectStatus() As ModProjectStatus.ProjectStatus
        ' The status is read fresh from the project's database row on every call.
        Return DirectCast(ModDatabase.GetProject(Id)("ProjectStatusId"), ModProjectStatus.ProjectStatus)
    End Function

    Public Overridable Function IsVS2005() As Boolean
        ' ProductVersion is compared as a string, and a major version of 10 or more also counts. "8.0.50727" sorts after "8" and
        ' counts as the MSBuild layout, while "7.10.3077" and exactly "8" do not. An unset version
        ' compares as empty and gives False.
        If m_ProductVersion > "8" OrElse Val(m_ProductVersion) >= 10 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub MarkFormAsNeedingDefaultInstance(ByVal formName As String)
        Dim vbFile As VBFile

        For Each vbFile In VbFiles.Values
            Dim classline As ClassLine
            For Each classline In vbFile.ClassLines().Contents
                ' Names are compared ignoring case, and only the first matching class across all
                ' files is marked before the method returns.
                If classline.Name.Value.ToUpper() = formName.ToUpper() Then
                    classline.NeedsDefaultInstance = True
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ' Find all files that might be web references
    Public Function WebReferenceVBFiles() As ArrayList
        Dim foundFiles As ArrayList = New ArrayList
        Dim vbFile As VBFile

        For Each vbFile In VbFiles.Values
            ' Selects files whose full path contains a Web References folder, in any letter case.
            If vbFile.FileName.ToUpper Like "*\WEB REFERENCES\*" Then
                foundFiles.Add(vbFile)
            End If
        Next

        Return foundFiles
    End Function

#End Region

End Class
