' Loads a VB.NET project file in either the older format (a VisualBasic element with a Settings
' child) or the newer item-group format. From it, the class builds the project's source files,
' other items, imports, references and build configurations, then drives whole-project checking
' and conversion to the target language. ReadFile fills the collections, and SyncDatabase and
' SyncFiles mirror the resulting file list into the database. Parse, then FindVBCodeProblems or
' DoConversion, run the phases in a fixed order; each phase reports progress through
' PctDoneComputer and status text through ConversionEvent. Collection properties create themselves
' on first read, and many methods pass exceptions to HandleException instead of throwing.
Option Strict Off
Imports System.Drawing
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class VBProjectFile
	Inherits VBFileObject

	''' <summary>
	''' Keyed by each .vb file's project-relative path in upper case, with a VBFile as the value;
	''' every per-file loop in this class follows Hashtable order, which is not document order.
	''' </summary>
	Private m_VbFiles As Hashtable
	''' <summary>
	''' Holds every project item that is not a .vb file. AddToNonVbFiles chooses the key (an
	''' absolute path, or a database file id for a C# target), and the value is the absolute path.
	''' </summary>
	Private m_NonVbFiles As Hashtable
	Private m_Namespaces As NamespaceIndexedCollection
	Private m_RootNamespace As String
	''' <summary>
	''' Maps each imported namespace name to itself, so ContainsKey doubles as the duplicate check
	''' in ReadFile.
	''' </summary>
	Private m_ImportDefinitions As Hashtable
    Private m_References As vbtocsdll.AssemblyReferenceCollection
	Private m_AllImportedNamespaces As ImportedNamespaceIndexedCollection
	Private m_Identifiers As FullyQualifiedIdentifierIndexedCollection
	Private m_StartupObject As String
	Private m_ConversionProblems As ConversionProblemCollection
	Private m_OutputType As String
	Private m_IdentifierReferenceTokens As IdentifierReferenceTokenCollection
	Private m_TypeNameTokens As TypeNameTokenCollection
	''' <summary>
	''' Assigned fresh in DoConversion and FindVBCodeProblems; the phase methods use it without a
	''' null check, so they must run after one of those assignments.
	''' </summary>
	Private m_PctDoneComputer As ProjectPctDoneComputer
	Private m_CompilerErrors As CompilerErrorCollection
	Private m_SolutionFile As SolutionFile
	Private m_AssemblyName As String
	Private m_ProjectConfigs As ArrayList
	Private m_OptionStrict As Boolean
	Private m_OptionExplicit As Boolean
	Private m_AllIdentifiers As IdentifierIndexedCollection
	Private m_ProjectGuid As String
	Private m_Compiler As TargetLanguageCompiler
	Private m_Id As Integer
	Private m_IsParsed As Boolean = False
	Private m_ParseTime As TimeSpan	 'how much time we spent parsing
	Private m_IsProjectFileValid As Boolean ' is not a valid xml file
	''' <summary>
	''' Read from the project file in ReadFile and tested by IsVS2005, which selects the
	''' newer-format code paths throughout the class.
	''' </summary>
	Private m_ProductVersion As String
    ''' <summary>
    ''' Groups ClassNameToken objects by the fully qualified name of their logical line; each value
    ''' is a TokenCollection.
    ''' </summary>
    Private _classNameTokens As New Hashtable
	Private _elapsedTime As Double

	''' <summary>
	''' Raised for status text, parse progress, checking steps, limits and completion; the two
	''' object arguments carry whatever the raising call passes, such as a file and its line count.
	''' </summary>
	Public Event ConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, _
			ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String)

	''' <summary>
	''' Leaves every field at its default, so nothing is read and nothing is synced with the
	''' database.
	''' </summary>
	Public Sub New()
		'do nothing
	End Sub

	Public Sub New(ByVal fileName As String)
		MyBase.New(fileName)
		' Runs after the base constructor so that the database sync sees whatever VbFiles and
		' NonVbFiles hold once the base type has been set up with this file name.
		SyncDatabase()
	End Sub

	Public Sub New(ByVal projectId As Integer)
		' Looks up the stored project row by id and passes its Name column to the file-name
		' constructor.
		Me.New(CStr(ModDatabase.GetProject(projectId)("Name")))
		' Runs again after the chained constructor, including when SyncDatabase returned early for
		' a J# target; it uses whatever Me.Id holds at this point.
		SyncFiles()
	End Sub

    ''' <summary>
    ''' Builds the index that ClassNameTokensMatching reads; tokens whose logical lines share a
    ''' fully qualified name go into one collection, in the order they are added.
    ''' </summary>
    Public Sub AddClassNameToken(ByVal t As ClassNameToken)
        Try
            Dim key As String = t.LogicalLine.FullyQualifiedName
            ' The first token for a name creates its collection and later tokens reuse it, so
            ' adding the same token twice stores it twice.
            If Not _classNameTokens.ContainsKey(key) Then
                _classNameTokens.Add(t.LogicalLine.FullyQualifiedName, New TokenCollection)
            End If
            CType(_classNameTokens.Item(key), TokenCollection).Add(t)
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the collection stored for the token's line name. When nothing is stored or the
    ''' lookup fails, it returns a new empty collection, so callers never receive Nothing.
    ''' </summary>
    Public Function ClassNameTokensMatching(ByVal t As ClassNameToken) As TokenCollection
        Try
            Dim key As String = t.LogicalLine.FullyQualifiedName
            If Not _classNameTokens.ContainsKey(key) Then
                Return New TokenCollection
            End If
            Return _classNameTokens.Item(key)
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return New TokenCollection
        End Try
    End Function

	''' <summary>
	''' Builds a new ProjectTable for the current Id on each call; UpdateStats keeps one instance in
	''' a With block so all of its settings go through a single Update.
	''' </summary>
	Public Function Row() As ProjectTable
		Return New ProjectTable(Id)
	End Function

	''' <summary>
	''' Returns the DefineConstants table of the first configuration named Debug in any letter case,
	''' scanning ProjectConfigs in the order the extract methods added them; Nothing when no such
	''' configuration exists.
	''' </summary>
	Public Function DebugDefineConstants() As Hashtable
		For Each c As ProjectConfig In ProjectConfigs
			If c.Name.ToUpper() = "DEBUG" Then
				Return c.DefineConstants
			End If
		Next c
		Return Nothing
	End Function

	''' <summary>
	''' Set by DoConversion to the total conversion time in seconds, the same figure passed to
	''' UpdateProjectConversionStats.
	''' </summary>
	Public Property ElapsedTime() As Double
		Get
			Return _elapsedTime
		End Get
		Set(ByVal Value As Double)
			_elapsedTime = Value
		End Set
	End Property

	Public Property IsProjectFileValid() As Boolean
		'indicates whether the xml project file is valid
		Get
			Return m_IsProjectFileValid
		End Get
		Set(ByVal Value As Boolean)
			m_IsProjectFileValid = Value
		End Set
	End Property

	Public Property IsParsed() As Boolean
		'indicates whether a project has been parsed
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

	''' <summary>
	''' Like the other collection properties here, the getter creates an empty collection on first
	''' read, so reads never return Nothing unless the setter was given Nothing.
	''' </summary>
	Public Property AllIdentifiers() As IdentifierIndexedCollection
		Get
			If IsNothing(m_AllIdentifiers) Then
				m_AllIdentifiers = New IdentifierIndexedCollection
			End If
			Return m_AllIdentifiers
		End Get
		Set(ByVal Value As IdentifierIndexedCollection)
			m_AllIdentifiers = Value
		End Set
	End Property

	''' <summary>
	''' The objects default to Nothing and the message to an empty string, so callers pass only what
	''' the event type needs.
	''' </summary>
	Public Sub RaiseConversionEvent(ByVal eventType As ModConversionEventTypes.ConversionEventType, _
			Optional ByVal obj1 As Object = Nothing, Optional ByVal obj2 As Object = Nothing, _
			Optional ByVal msg As String = "")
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

	''' <summary>
	''' Filled in document order by ExtractVS2003Settings or ExtractVS2005Settings;
	''' DebugDefineConstants and OutputFileName both scan it in that order.
	''' </summary>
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

	''' <summary>
	''' On first read, searches the project directory and its parents for a solution file. When none
	''' is found, the field stays Nothing and every later read searches again.
	''' </summary>
	Public Property SolutionFile() As SolutionFile
		Get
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
		'ccompiler errors for this project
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
		'conversion problems related to this project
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

	''' <summary>
	''' Counts physical lines across all .vb files; DoConversion adds this total to the cumulative
	''' line counter in ApplicationSettings.
	''' </summary>
	Public ReadOnly Property NbrPhysicalLines() As Integer
		Get
			Dim nbrLines As Integer = 0
			Dim doc As VBFile
			For Each doc In VbFiles.Values
				nbrLines += doc.PhysicalLines.ContentsCount
			Next doc
			Return nbrLines
		End Get
	End Property

	Public Property OutputType() As String
		'assembly type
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
		'all namespaces imported in all the files of this project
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
		'all identifiers defined in all files in the project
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

    Public Property References() As vbtocsdll.AssemblyReferenceCollection
        Get
            If IsNothing(m_References) Then
                m_References = New vbtocsdll.AssemblyReferenceCollection
            End If
            Return m_References
        End Get
        Set(ByVal Value As vbtocsdll.AssemblyReferenceCollection)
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
		'a list of all imports that are defined in a project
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
		'a list of all namespaces that are defined within this project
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
		'root namespace
		Get
			Return m_RootNamespace
		End Get
		Set(ByVal Value As String)
			m_RootNamespace = Value
		End Set
	End Property

	''' <summary>
	''' Sums each file's Lines.Count. DoConversion compares this total with the trial limit, and an
	''' exception returns the partial sum collected so far.
	''' </summary>
	Public ReadOnly Property TotalLines() As Integer
		Get
			Dim sum As Integer = 0
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					sum += sourceFile.Lines.Count
				Next sourceFile
				Return sum
			Catch e As Exception
				HandleException(Me, e)
				Return sum
			End Try
		End Get
	End Property

	''' <summary>
	''' Each aggregate line property builds a new collection on every read by adding each file's own
	''' collection in VbFiles order; on failure it returns the partly filled result, not Nothing.
	''' </summary>
	Public ReadOnly Property SubLines() As LogicalLineCollection
		'a collection of all of the sublines in all of the files in this project
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.SubLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	''' <summary>
	''' Used by ResolveSuperclasses and ResolveImplements; because each read rebuilds the list, both
	''' copy it into a local once before looping.
	''' </summary>
	Public ReadOnly Property ClassLines() As LogicalLineCollection
		'a collection of all of the class lines in all of the files in this project
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.ClassLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	''' <summary>
	''' Used by ResolveSuperinterfaces, which takes one copy before iterating.
	''' </summary>
	Public ReadOnly Property InterfaceLines() As LogicalLineCollection
		'a collection of all of the interface lines in all of the files in this project
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.InterfaceLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	''' <summary>
	''' Used by ChangeFunctionNameVariables to reach every function declaration in the project.
	''' </summary>
	Public ReadOnly Property FunctionLines() As LogicalLineCollection
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.FunctionLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	Public ReadOnly Property PropertyGetLines() As LogicalLineCollection
		'a collection of all of the property get lines in all of the files in this project
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.PropertyGetLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	Public ReadOnly Property ConditionalConstantLines() As LogicalLineCollection
		'a collection of all of the conditional constant lines in all of the files in this project
		Get
			Dim result As New LogicalLineCollection
			Try
				Dim sourceFile As VBFile
				For Each sourceFile In VbFiles.Values
					result.Add(sourceFile.ConditionalConstantLines)
				Next sourceFile
				Return result
			Catch e As Exception
				HandleException(Me, e)
				Return result
			End Try
		End Get
	End Property

	''' <summary>
	''' Parses the project description, then fills settings, imports, references and the file lists,
	''' in that order; any failure after the XML loads goes to HandleException and ends the read at
	''' that point.
	''' </summary>
	Public Overrides Sub ReadFile()
		'reads the .vbproj file and determines a list of namespaces that are defined in the project
		Try
			' Loads the raw lines through the base class. An empty result means there is nothing
			' to read, and IsProjectFileValid keeps its False default.
			MyBase.ReadFile()
			If Me.Lines.Count = 0 Then Exit Sub
			Dim doc As New Xml.XmlDocument
			' With no resolver set, the XmlDocument does not fetch external DTDs or entities named
			' in the project file.
			doc.XmlResolver = Nothing
			Try
				' Parses the file from disk again as XML; the raw lines read above are kept for
				' WriteTargetProjectFile, which rewrites the project line by line.
				doc.Load(FileName)
				IsProjectFileValid = True
			Catch e As Exception
				' A file that does not parse as XML stops the read here; InsertVBCodeProblems can
				' later record it as an invalid project file.
				IsProjectFileValid = False
				Exit Sub
			End Try
			' The older format stores ProjectGuid and ProductVersion as attributes of a
			' VisualBasic element, and the newer one stores them as separate elements. A missing
			' value is ignored and leaves the field unchanged.
			Dim root As Xml.XmlNode = ModMain.XmlNodeNamed(doc, "VisualBasic")
			If root IsNot Nothing Then
				Try
					Me.ProjectGuid = root.Attributes("ProjectGuid").Value
				Catch
					'do nothing
				End Try
				Try
					m_ProductVersion = root.Attributes("ProductVersion").Value
				Catch
					'do nothing
				End Try
			Else
				Try
					Me.ProjectGuid = ModMain.XmlNodeNamed(doc, "ProjectGuid").InnerText
				Catch
					'do nothing
				End Try
				Try
					m_ProductVersion = ModMain.XmlNodeNamed(doc, "ProductVersion").InnerText
				Catch
					'do nothing
				End Try
			End If
			' A Settings element marks the older format, whose options are attributes; without it,
			' the newer element-based settings are read from the whole document.
			Dim settings As Xml.XmlNode = ModMain.XmlNodeNamed(doc, "Settings")
			If Not IsNothing(settings) Then
				Me.ExtractVS2003Settings(settings)
			Else
				Me.ExtractVS2005Settings(doc)
			End If
			' The root namespace found by either extract method is registered as a namespace
			' defined within the project.
			Me.Namespaces.Add(Me.RootNamespace)
			Dim importNodes As ArrayList
			' IsVS2005 reads m_ProductVersion, which is set above, so every format check from here
			' on depends on that order. The newer format names an import in the Include attribute
			' of Import elements; the older one uses a Namespace attribute.
			If IsVS2005() Then
				importNodes = ModMain.XmlAttributesNamed(doc, "Import", "Include")
			Else
				importNodes = ModMain.XmlAttributesNamed(doc, "Import", "Namespace")
			End If
			' System is always the first import definition, and later duplicates are not added
			' again; AllImportedNamespaces receives every import entry, repeats included.
			Me.ImportDefinitions.Add("System", "System")
			Dim importName As String
			For Each importName In importNodes
				If Not Me.ImportDefinitions.ContainsKey(importName) Then
					Me.ImportDefinitions.Add(importName, importName)
				End If
				Me.AllImportedNamespaces.Add(importName)
			Next importName
			' The two built-in references are added before the project's own. They are flagged
			' ManuallyAdded, so WriteManuallyAddedReferences later writes them into the target
			' project file.
			AddBuiltInReferences()
			Dim referencesNode As Xml.XmlNode = ModMain.XmlNodeNamed(doc, "References")
			Dim referenceNodes As ArrayList
			' Newer projects keep assembly, COM and project references as separate element types
			' anywhere in the document; all three are gathered into one list and read alike.
			If IsVS2005() Then
				referenceNodes = ModMain.XmlNodesNamed(doc, "Reference")
				For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "COMReference")
					referenceNodes.Add(node)
				Next node
				For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "ProjectReference")
					referenceNodes.Add(node)
				Next node
			Else
				' Older projects list references as Reference children of the References element,
				' with every property held in an attribute.
				referenceNodes = ModMain.XmlNodesNamed(referencesNode, "Reference")
			End If
			Dim referenceNode As Xml.XmlNode
			For Each referenceNode In referenceNodes
				Dim r As New AssemblyReference
				If Not IsVS2005() Then
					With r
						.Name = ModMain.XmlNodeAttributeValue(referenceNode, "Name")
						.AssemblyName = ModMain.XmlNodeAttributeValue(referenceNode, "AssemblyName")
						.Guid = ModMain.XmlNodeAttributeValue(referenceNode, "Guid")
						.VersionMinor = ModMain.XmlNodeAttributeValue(referenceNode, "VersionMinor")
						.VersionMajor = ModMain.XmlNodeAttributeValue(referenceNode, "VersionMajor")
						.Lcid = ModMain.XmlNodeAttributeValue(referenceNode, "Lcid")
						.WrapperTool = ModMain.XmlNodeAttributeValue(referenceNode, "WrapperTool")
						.HintPath = ModMain.XmlNodeAttributeValue(referenceNode, "HintPath")
						.ProjectGuid = ModMain.XmlNodeAttributeValue(referenceNode, "Project")
						.PackageGuid = ModMain.XmlNodeAttributeValue(referenceNode, "Package")
					End With
				Else
					With r
						.Name = ModMain.XmlNodeInnerText(referenceNode, "Name")
						.AssemblyName = ModMain.XmlNodeInnerText(referenceNode, "AssemblyName")
						.Guid = ModMain.XmlNodeInnerText(referenceNode, "Guid")
						.VersionMinor = ModMain.XmlNodeInnerText(referenceNode, "VersionMinor")
						.VersionMajor = ModMain.XmlNodeInnerText(referenceNode, "VersionMajor")
						.Lcid = ModMain.XmlNodeInnerText(referenceNode, "Lcid")
						.WrapperTool = ModMain.XmlNodeInnerText(referenceNode, "WrapperTool")
						.HintPath = ModMain.XmlNodeInnerText(referenceNode, "HintPath")
						.ProjectGuid = ModMain.XmlNodeInnerText(referenceNode, "Project")
						.PackageGuid = ModMain.XmlNodeInnerText(referenceNode, "Package")
						Dim includeString As String = ModMain.XmlNodeAttributeValue(referenceNode, "Include")
						Dim parts() As String = Split(includeString, ",", -1, CompareMethod.Binary)
						If parts.Length > 0 Then
							If .Name = "" Then
								.Name = parts(0)
							Else
								.Include = parts(0)
							End If
						End If
						' Only elements named ProjectReference get IsProjectReference set; COM and
						' assembly references keep the value they were created with.
						If referenceNode.Name = "ProjectReference" Then
							.IsProjectReference = True
						End If
					End With
				End If
				' Each reference keeps a back-pointer to this project.
				r.Project = Me
                Me.References.Add(r)
			Next referenceNode

			' Source files are read last, so an exception anywhere above skips file extraction and
			' leaves VbFiles empty.
			Me.ExtractFiles(doc)
		Catch e As Exception
			HandleException(Me, e)
			Exit Sub
		End Try
	End Sub

	Private Sub ExtractFiles(ByVal doc As Xml.XmlDocument)
		'extracts the names of the source files from the project file
		'compute the .vb files and the non .vb files
		Dim sourceFile As VBFile
		' In the newer format, Compile, EmbeddedResource, Content and None items are all scanned.
		' Only items whose Include ends in .vb, in any case, become VBFile objects; the rest go to
		' NonVbFiles.
		Dim compileNodes As ArrayList
		If IsVS2005() Then
			compileNodes = New ArrayList
			For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "Compile")
				compileNodes.Add(node)
			Next node
			For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "EmbeddedResource")
				compileNodes.Add(node)
			Next node
			For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "Content")
				compileNodes.Add(node)
			Next node
			For Each node As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "None")
				compileNodes.Add(node)
			Next node
			Dim compileNode As Xml.XmlNode
			Dim relativeName As String
			For Each compileNode In compileNodes
				Dim includeAttribute As Xml.XmlAttribute = compileNode.Attributes("Include")
				If Not includeAttribute Is Nothing Then
					relativeName = includeAttribute.Value
					If LikeOperator.LikeString(relativeName.ToUpper, "*.VB", CompareMethod.Binary) Then
						Dim links As ArrayList = ModMain.XmlNodesNamed(compileNode, "Link")
						' A Link child marks a file stored outside the project folder, and its
						' Include path is used as given; an ordinary file is resolved against the
						' project directory.
						If links.Count > 0 Then
							sourceFile = New VBFile(relativeName)
							sourceFile.IsLinkedFile = True
						Else
							sourceFile = New VBFile(Me.Directory & "\" & relativeName)
							sourceFile.IsLinkedFile = False
						End If
						sourceFile.Project = Me
						' Keys are upper-cased relative names, so two entries that differ only in
						' case collide. Hashtable.Add then throws, and ReadFile's handler catches
						' it, ending extraction.
						Me.VbFiles.Add(relativeName.ToUpper, sourceFile)
					Else
						Me.AddToNonVbFiles(relativeName)
					End If
				End If
			Next compileNode
		Else
			Dim linkAttribute As Xml.XmlAttribute
			Dim relativeName As String
			Dim relPathAttribute As Xml.XmlAttribute
			' Older-format items are File elements. A Link attribute wins over RelPath and names
			' the file directly, while RelPath is joined to the project directory; an element with
			' neither is skipped.
			For Each compileNode As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "File")
				linkAttribute = compileNode.Attributes("Link")
				If linkAttribute Is Nothing Then
					relPathAttribute = compileNode.Attributes("RelPath")
					If Not relPathAttribute Is Nothing Then
						relativeName = relPathAttribute.Value
						If LikeOperator.LikeString(relativeName.ToUpper, "*.VB", CompareMethod.Binary) Then
							sourceFile = New VBFile(Me.Directory & "\" & relativeName)
							sourceFile.IsLinkedFile = False
							sourceFile.Project = Me
							Me.VbFiles.Add(relativeName.ToUpper, sourceFile)
						Else
							Me.AddToNonVbFiles(relativeName)
						End If
					End If
				Else
					relativeName = linkAttribute.Value
					If LikeOperator.LikeString(relativeName.ToUpper, "*.VB", CompareMethod.Binary) Then
						sourceFile = New VBFile(relativeName)
						sourceFile.IsLinkedFile = True
						sourceFile.Project = Me
						Me.VbFiles.Add(relativeName.ToUpper, sourceFile)
					Else
						Me.AddToNonVbFiles(relativeName)
					End If
				End If
			Next compileNode
		End If
	End Sub

	''' <summary>
	''' For a C# target, the key is the database id from InsertOrFindFile, which SyncFiles later
	''' reads as a file id. For other targets, both key and value are the absolute path.
	''' </summary>
	Private Sub AddToNonVbFiles(ByVal fileName As String)
		If Not ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			Dim absPath As String = Directory & "\" & fileName
			Me.NonVbFiles.Add(absPath, absPath)
		Else
			Me.NonVbFiles.Add(ModDatabase.InsertOrFindFile(Me.Directory, fileName), Me.Directory & "\" & fileName)
		End If
	End Sub

	''' <summary>
	''' Reads the newer format's options from elements found anywhere in the document, then builds
	''' one ProjectConfig for each conditioned PropertyGroup.
	''' </summary>
	Private Sub ExtractVS2005Settings(ByVal doc As Xml.XmlNode)
		Try
			' A missing RootNamespace is reported through HandleException; the other missing
			' values below fall back to an empty string silently.
			Me.RootNamespace = ModMain.XmlNodeNamed(doc, "RootNamespace").InnerText
		Catch e As Exception
			HandleException(Me, e)
			Me.RootNamespace = ""
		End Try
		Try
			Me.AssemblyName = ModMain.XmlNodeNamed(doc, "AssemblyName").InnerText
		Catch e As Exception
			Me.AssemblyName = ""
		End Try
		Try
			Me.StartupObject = ModMain.XmlNodeNamed(doc, "StartupObject").InnerText
		Catch e As Exception
			Me.StartupObject = ""
		End Try
		Try
			Me.OutputType = ModMain.XmlNodeNamed(doc, "OutputType").InnerText
		Catch e As Exception
			Me.OutputType = ""
		End Try
		Try
			' OptionExplicit defaults to True and only an Off value turns it off, whereas
			' OptionStrict defaults to False and only On turns it on; a missing element keeps the
			' default.
			Me.OptionExplicit = True
			Dim onOff As String = ModMain.XmlNodeNamed(doc, "OptionExplicit").InnerText
			If onOff.ToUpper = "OFF" Then
				Me.OptionExplicit = False
			End If
		Catch e As Exception
		End Try
		Try
			Me.OptionStrict = False
			Dim onOff As String = ModMain.XmlNodeNamed(doc, "OptionStrict").InnerText
			If onOff.ToUpper = "ON" Then
				Me.OptionStrict = True
			End If
		Catch e As Exception
		End Try
		' Extract vs2005 config nodes
		For Each propertyGroupNode As Xml.XmlNode In ModMain.XmlNodesNamed(doc, "PropertyGroup")
			' One ProjectConfig is made per PropertyGroup, but groups without a Condition
			' attribute are skipped by Continue For and add nothing.
			Dim config As New ProjectConfig
			Try
				Dim attr As Xml.XmlNode = propertyGroupNode.Attributes("Condition")
				If Not attr Is Nothing Then
					' Splitting on both the pipe and the apostrophe isolates the configuration
					' name. " '$(Configuration)|$(Platform)' == 'Debug|AnyCPU' " splits into " ",
					' "$(Configuration)", "$(Platform)", " == ", "Debug", "AnyCPU", " ", so
					' parts(4) is Debug. A shorter condition throws, and the name becomes empty.
					Dim parts() As String = attr.InnerText.Split(New Char() {"|"c, "'"c})
					config.Name = parts(4)
				Else
					Continue For
				End If
			Catch e As Exception
				config.Name = ""
			End Try
			Try
				config.OutputPath = ModMain.XmlNodeNamed(propertyGroupNode, "OutputPath").InnerText
			Catch e As Exception
				config.OutputPath = ""
			End Try
			Try
				Dim node As Xml.XmlNode = ModMain.XmlNodeNamed(propertyGroupNode, "DefineConstants")
				If Not IsNothing(node) Then
					Dim defineConstantsString As String = node.InnerText
					If defineConstantsString.Length > 0 Then
						config.DefineConstants = New Hashtable
						' Constants are comma-separated name=value pairs: "DEBUG=-1,TRACE=-1" maps
						' DEBUG and TRACE each to -1. An entry without exactly one equals sign,
						' such as a bare DEBUG, is dropped, and a repeated name makes
						' Hashtable.Add throw, which stops filling this table.
						Dim constants() As String = Split(defineConstantsString, ",", -1, CompareMethod.Binary)
						For Each constant As String In constants
							Dim parts() As String = Split(constant, "=", -1, CompareMethod.Binary)
							If UBound(parts) = 1 Then
								config.DefineConstants.Add(parts(0).Trim, parts(1).Trim)
							End If
						Next constant
					End If
				End If
			Catch e As Exception
				HandleException(Me, e)
			End Try
			' The config is kept even when its output path or constants could not be read.
			Me.ProjectConfigs.Add(config)
		Next
	End Sub

	''' <summary>
	''' In the older format, every project option is an attribute of the Settings element, and each
	''' Config child describes one build configuration.
	''' </summary>
	Private Sub ExtractVS2003Settings(ByVal settings As Xml.XmlNode)
		Try
			Me.RootNamespace = settings.Attributes("RootNamespace").Value
		Catch e As Exception
			Me.RootNamespace = ""
		End Try
		Try
			Me.AssemblyName = settings.Attributes("AssemblyName").Value
		Catch e As Exception
			Me.AssemblyName = ""
		End Try
		Try
			Me.StartupObject = settings.Attributes("StartupObject").Value
		Catch e As Exception
			Me.StartupObject = ""
		End Try
		Try
			Me.OutputType = settings.Attributes("OutputType").Value
		Catch e As Exception
			Me.OutputType = ""
		End Try
		' Unlike the newer format, OptionExplicit here is False unless the attribute says On; a
		' missing attribute also gives False.
		Try
			Dim onOff As String = settings.Attributes("OptionExplicit").Value
			If onOff.ToUpper = "ON" Then
				Me.OptionExplicit = True
			Else
				Me.OptionExplicit = False
			End If
		Catch e As Exception
			Me.OptionExplicit = False
		End Try
		Try
			Dim onOff As String = settings.Attributes("OptionStrict").Value
			If onOff.ToUpper = "ON" Then
				Me.OptionStrict = True
			Else
				Me.OptionStrict = False
			End If
		Catch e As Exception
			Me.OptionStrict = False
		End Try
		' Each Config child becomes one ProjectConfig, added in document order.
		For Each configNode As Xml.XmlNode In ModMain.XmlNodesNamed(settings, "Config")
			Dim config As New ProjectConfig
			Try
				config.Name = configNode.Attributes("Name").Value
			Catch e As Exception
				config.Name = ""
			End Try
			Try
				config.OutputPath = configNode.Attributes("OutputPath").Value
			Catch e As Exception
				config.OutputPath = ""
			End Try
			Try
				' Uses the same name=value parsing as the newer format, but any failure is ignored
				' silently and leaves that config's constants unset.
				Dim defineConstantsString As String = configNode.Attributes("DefineConstants").Value.Trim
				If defineConstantsString.Length > 0 Then
					config.DefineConstants = New Hashtable
					Dim constants() As String = Split(defineConstantsString, ",", -1, CompareMethod.Binary)
					For Each constant As String In constants
						Dim parts() As String = Split(constant, "=", -1, CompareMethod.Binary)
						If UBound(parts) = 1 Then
							config.DefineConstants.Add(parts(0).Trim, parts(1).Trim)
						End If
					Next constant
				End If
			Catch e As Exception
			End Try
			Me.ProjectConfigs.Add(config)
		Next configNode
	End Sub

	Private Sub SyncDatabase()
		' J# targets skip the database entirely, leaving Id at its default; otherwise
		' InsertOrFindProject assigns Id before SyncFiles, which needs it.
		If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then Return
		Try
			Me.Id = ModDatabase.InsertOrFindProject(Me)
			Me.SyncFiles()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Reconciles the stored project-file relations with the current lists. Ids already stored are
	''' struck from the fetched list, missing ones are inserted, and whatever is left in the list
	''' afterwards is deleted. Example: stored {1,2,3} and current files {2,4} insert 4 and delete 1
	''' and 3.
	''' </summary>
	Private Sub SyncFiles()
		Try
			Dim files As ArrayList = ModDatabase.GetProjectFileRelations(Me.Id)
			Dim f As VBFile
			For Each f In Me.VbFiles.Values
				If files.Contains(f.Id) Then
					files.Remove(f.Id)
				Else
					ModDatabase.InsertProjectFile(Me.Id, f.Id)
				End If
			Next f
			Dim fileId As Integer
			' NonVbFiles keys are read as file ids here, matching the keys AddToNonVbFiles stores
			' for a C# target.
			For Each fileId In Me.NonVbFiles.Keys
				If files.Contains(fileId) Then
					files.Remove(fileId)
				Else
					ModDatabase.InsertProjectFile(Me.Id, fileId)
				End If
			Next fileId
			For Each fileId In files
				ModDatabase.DeleteProjectFile(Me.Id, fileId)
			Next fileId
		Catch e As Exception
			HandleException(e)
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Adds each built-in reference only if no reference with that assembly name is present yet;
	''' ReadFile calls this before it reads the project's own references.
	''' </summary>
	Protected Sub AddBuiltInReferences()
		Try
			If Not Me.References.ContainsAssemblyNamed("Microsoft.VisualBasic") Then
				Dim r As New AssemblyReference
				r.Name = "Microsoft.VisualBasic"
				r.AssemblyName = "Microsoft.VisualBasic"
				r.Project = Me
				r.ManuallyAdded = True
				Me.References.Add(r)
			End If
			If Not Me.References.ContainsAssemblyNamed("mscorlib") Then
				Dim r As New AssemblyReference
				r.Name = "mscorlib"
				r.AssemblyName = "mscorlib"
				r.ManuallyAdded = True
				r.Project = Me
				Me.References.Add(r)
			End If
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Resolves every interface in each class's implements list. Classes without a list still count
	''' toward progress, so the percentage reaches the total once every class has been visited.
	''' </summary>
	Public Sub ResolveImplements()
		Try
			Me.PctDoneComputer.StartNextTask()
			Dim allClassLines As LogicalLineCollection = Me.ClassLines
			Dim total As Integer = allClassLines.ContentsCount
			Dim statusCount As Integer = 0
			For Each currentClass As ClassLine In allClassLines.Contents
				If Not currentClass.Interfaces Is Nothing Then
					For Each r As InterfaceReferenceToken In currentClass.Interfaces.Contents
						Me.StatusMessage("Resolving interface: " & r.Value)
						r.ResolveIdentifier(True)
					Next r
				End If
				statusCount += 1
				Me.PctDoneComputer.SetCurrentTaskPctDone(statusCount, total)
			Next currentClass
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Runs the resolution stages in a fixed order: superclasses, superinterfaces, type names and
	''' implemented interfaces, and only then the general identifier references. Each stage opens
	''' and closes its own progress task.
	''' </summary>
	Public Sub ResolveIdentifiers()
		Try
			ResolveSuperclasses()
			ResolveSuperinterfaces()
            ResolveTypeNames()
			ResolveImplements()
			PctDoneComputer.StartNextTask()
			Dim currentCount As Integer = 0
			Dim statusCount As Integer = 0
			Dim totalCount As Integer = IdentifierReferenceTokens.ContentsCount
			Dim startTime As Date
			For Each r As IdentifierReferenceToken In IdentifierReferenceTokens.Contents.Values
				startTime = Now
				r.ResolveIdentifier(True)
				startTime = Now
				currentCount += 1
				statusCount += 1
				' Progress and status are raised only on every tenth reference; with 25
				' references, updates come at 10 and 20, and EndTask then closes the task.
				If statusCount Mod 10 = 0 Then
					statusCount = 0
					Me.PctDoneComputer.SetCurrentTaskPctDone(currentCount, totalCount)
					Me.StatusMessage("Analyzing " & r.Value & " in " & r.LogicalLine.Text.Trim)
				End If
			Next r
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Sends the text as a StatusMessage ConversionEvent with no objects attached; an exception
	''' thrown by a handler is caught here instead of reaching the caller.
	''' </summary>
	Public Sub StatusMessage(ByVal msg As String)
		Try
			Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.StatusMessage, Nothing, Nothing, msg)
		Catch e As Exception
			HandleException(Me, e)
		End Try
	End Sub

	''' <summary>
	''' Has no setter, so the one collection created here is the one every later read returns.
	''' </summary>
	Public ReadOnly Property IdentifierReferenceTokens() As IdentifierReferenceTokenCollection
		Get
			If Not IsNothing(m_IdentifierReferenceTokens) Then Return m_IdentifierReferenceTokens
			m_IdentifierReferenceTokens = New IdentifierReferenceTokenCollection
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

	''' <summary>
	''' Parses every file once per instance. IsParsed is set only after every file has parsed, so an
	''' exception leaves it False and the next call parses all files again.
	''' </summary>
	Public Sub Parse()
		Try
			If IsParsed Then Exit Sub
			Dim startTime As DateTime = Now()
			Me.PctDoneComputer.StartNextTask()
			Dim parseCount As Integer = 0
			Dim nbrFiles As Integer = Me.VbFiles.Count
			Dim numLines As Integer
			For Each f As VBFile In Me.VbFiles.Values
				f.Parse()
				parseCount += 1
				Me.PctDoneComputer.SetCurrentTaskPctDone(parseCount, nbrFiles)
				' A file whose Lines is Nothing reports zero lines in the FileParsed event instead
				' of failing.
				If IsNothing(f.Lines) Then numLines = 0 Else numLines = f.Lines.Count
				Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.FileParsed, f, numLines, f.FileName & " Parsed")
			Next f
			IsParsed = True
			Me.PctDoneComputer.EndTask()
			' DoConversion adds this to the conversion time.
			m_ParseTime = Now.Subtract(startTime)
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Works in two separate passes: every routine first gathers its overrides, and only after all
	''' files are done does any routine process them. Processing therefore sees overrides gathered
	''' from every file, whatever the Hashtable order.
	''' </summary>
	Public Sub ProcessMethodOverrides()
		Try
			Me.PctDoneComputer.StartNextTask()
			Dim l As LogicalLine
			For Each f As VBFile In Me.VbFiles.Values
				For Each l In f.AllLogicalLines.Contents
					If l.IsRoutineLineAbstract Then
						CType(l, RoutineLineAbstract).PopulateMethodOverrides()
					End If
				Next l
			Next f
			For Each f As VBFile In Me.VbFiles.Values
				For Each l In f.AllLogicalLines.Contents
					If l.IsRoutineLineAbstract Then
						CType(l, RoutineLineAbstract).ProcessMethodOverrides()
					End If
				Next l
			Next f
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Resolves every recorded type-name token inside its own progress task; it runs before
	''' implemented interfaces and general identifier references are resolved.
	''' </summary>
	Private Sub ResolveTypeNames()
		Try
			Dim currentCount As Integer = 0
			Dim totalCount As Integer = Me.TypeNameTokens.ContentsCount
			Dim statusCount As Integer = 0
			Me.PctDoneComputer.StartNextTask()
			For Each t As TypeNameToken In Me.TypeNameTokens.Contents.Values
				t.ResolveIdentifier(True)
				currentCount += 1
				statusCount += 1
				' The counter resets at 5, so with 12 type names progress is reported at 5 and 10
				' only.
				If statusCount = 5 Then
					statusCount = 0
					Me.PctDoneComputer.SetCurrentTaskPctDone(currentCount, totalCount)
					Me.StatusMessage("Analyzing type " & t.Value & " in " & t.LogicalLine.Text.Trim)
				End If
			Next t
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Resolves each class's superclass one class at a time, posting a status line and progress
	''' after each.
	''' </summary>
	Private Sub ResolveSuperclasses()
		Try
			Me.PctDoneComputer.StartNextTask()
			Dim allClassLines As LogicalLineCollection = Me.ClassLines
			Dim total As Integer = allClassLines.ContentsCount
			Dim current As Integer = 0
			For Each currentClass As ClassLine In allClassLines.Contents
				Me.StatusMessage("Resolving superclass: " & currentClass.Text)
				currentClass.ResolveSuperclass()
				current += 1
				Me.PctDoneComputer.SetCurrentTaskPctDone(current, total)
			Next currentClass
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Resolves each interface's inherited interfaces, posting a status line and progress after
	''' each one.
	''' </summary>
	Private Sub ResolveSuperinterfaces()
		Try
			Me.PctDoneComputer.StartNextTask()
			Dim allInterfaceLines As LogicalLineCollection = Me.InterfaceLines
			Dim total As Integer = allInterfaceLines.ContentsCount
			Dim current As Integer = 0
			For Each currentInterface As InterfaceLine In allInterfaceLines.Contents
				Me.StatusMessage("Resolving super interface: " & currentInterface.Text)
				currentInterface.ResolveSuperInterfaces()
				current += 1
				Me.PctDoneComputer.SetCurrentTaskPctDone(current, total)
			Next currentInterface
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Examines each line's next significant line. If that is a Case or End Select whose block is
	''' not yet marked terminated, and whose Select stays a Select rather than becoming If
	''' statements, the current line ends the preceding case block. It then gets an Exit Select
	''' after it unless it already ends the block validly.
	''' </summary>
	Public Sub AddExitSelectLinesToCaseBlocks()
		Me.PctDoneComputer.StartNextTask()
		For Each f As VBFile In Me.VbFiles.Values
			For Each l As LogicalLine In f.AllLogicalLines.Contents
				' Errors are caught per line, so one bad line does not stop the pass over the
				' rest; the method has no outer handler.
				Try
					Dim nextSignificantLine As LogicalLine = l.NextSigificantLine
					If Not IsNothing(nextSignificantLine) Then
						If nextSignificantLine.IsCaseLine Then
							Dim c As CaseLine = CType(nextSignificantLine, CaseLine)
							Dim selectStatement As SelectLine = c.SelectLine
							If Not c.HasValidTermination AndAlso Not selectStatement.ShouldChangeToIfStatements Then
								' For a Case, the preceding line must share the Case line's
								' parent; for End Select below, the line's grandparent must be the
								' End Select's parent.
								If Not l.IsValidCaseBlockTerminationLine AndAlso l.Parent Is c.Parent Then
									l.AddSubsequentExitSelectLine()
								End If
								' Marked even when no line was added, so each Case or End Select
								' is handled at most once.
								c.HasValidTermination = True
							End If
						ElseIf nextSignificantLine.IsEndSelectLine Then
							Dim endSelect As EndSelectLine = CType(nextSignificantLine, EndSelectLine)
							Dim selectStatement As SelectLine = CType(endSelect.StartingLine, SelectLine)
							If Not endSelect.HasValidTermination AndAlso Not selectStatement.ShouldChangeToIfStatements Then
								If Not l Is Nothing AndAlso Not l.Parent Is Nothing AndAlso _
									Not l.Parent.Parent Is Nothing AndAlso Not l.IsValidCaseBlockTerminationLine AndAlso _
								        l.Parent.Parent Is endSelect.Parent Then
									l.AddSubsequentExitSelectLine()
								End If
								endSelect.HasValidTermination = True
							End If
						End If
					End If
				Catch e As Exception
					HandleException(e)
				End Try
			Next l
		Next f
		Me.PctDoneComputer.EndTask()
	End Sub

	''' <summary>
	''' Asks each Exit and each Continue line to create a label if it needs one; the two checks are
	''' independent, so both run on every line.
	''' </summary>
	Public Sub AddLabelsForExitAndContinueLines()
		Try
			Me.PctDoneComputer.StartNextTask()
			For Each f As VBFile In Me.VbFiles.Values
				For Each l As LogicalLine In f.AllLogicalLines.Contents
					If l.IsExitAggregateLine Then
						CType(l, ExitAggregrateLine).GenerateLabelIfNecessary()
					End If
					If l.IsContinueLine Then
						CType(l, ContinueLine).GenerateLabelIfNecessary()
					End If
				Next l
			Next f
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' For functions flagged GenerateReturnVariable, every reference to the function's name is
	''' renamed to returnValue by changing the token text in place.
	''' </summary>
	Public Sub ChangeFunctionNameVariables()
		Try
			Me.PctDoneComputer.StartNextTask()
			With Me.FunctionLines
				For Each currentFunction As FunctionLine In .Contents
					If currentFunction.GenerateReturnVariable Then
						For Each t As Term In currentFunction.Name.References.Contents
							t.Token.Value = "returnValue"
						Next t
					End If
				Next currentFunction
			End With
			Me.PctDoneComputer.EndTask()
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' Default property: concatenates the tokens each file returns for the given type into a new
	''' collection, file by file in VbFiles order.
	''' </summary>
	Default Public ReadOnly Property AllLogicalTokensOfType(ByVal type As Type) As TokenCollection
		Get
			Dim result As New TokenCollection
			For Each doc As VBFile In Me.VbFiles.Values
				For Each t As Token In doc(type).Contents
					result.Add(t)
				Next t
			Next doc
			Return result
		End Get
	End Property

	Public Sub DoConversion()
		Try
			' Old notes and compiler errors for this project are deleted first, so the stored
			' results reflect only this run.
			ModDatabase.DeleteExistingConversionNotes(Me.Id)
			ModDatabase.DeleteExistingCompilerErrors(Me.Id)
			Dim connversionStartTime As Date = Now
			' Static caches are reset so that nothing from an earlier conversion carries over into
			' this one.
			TermCollection.TermArray = New Hashtable
			TargetLine.FirstWords = New Hashtable
			ExternalType.ClearCache()
			ExternalMemberInfo.ClearCache()
			If ModMain.LogExternalAssemblyResolutions Then
				ExternalAssembly.OpenLog()
			End If
			' The working directory is set to the project folder so relative paths resolve there;
			' VBScript projects skip this.
			If Not Me.IsVBScriptProject Then
				System.IO.Directory.SetCurrentDirectory(Me.Directory)
			End If
			' A new progress tracker loads task weights from prjweights.txt; updated weights are
			' saved once the run completes.
			Me.PctDoneComputer = New ProjectPctDoneComputer(Me, "prjweights.txt")
			' This measures the setup time before Parse. The clock restarts after Parse, and
			' Parse's own time is added back at the end: 1 s setup, 20 s parse and 50 s after give
			' 71 s.
			Dim parseStartTime As TimeSpan = Now.Subtract(connversionStartTime)
			Me.Parse()
			connversionStartTime = Now
			' In trial mode, a project over the line limit stops here with a Trial_Limit_Exceeded
			' status, before any directory or file is written.
			If Me.TotalLines > ModMain.TrialLines AndAlso ModMain.IsTrialVersion Then
				Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.TrialLimitExceeded, , , "Trial Limit Exceeded")
				Me.UpdateProjectStatus(ModProjectStatus.ProjectStatus.Trial_Limit_Exceeded)
				Exit Sub
			End If
			CreateTargetDirectory()
			CreatePropertiesDirectory()
			Me.CopyNonVBFiles()
			GenerateReturnVariables()
			Me.ResolveIdentifiers()
			Me.ProcessHandlesClauses()
			Me.ProcessMethodOverrides()
			Me.AddExitSelectLinesToCaseBlocks()
			Me.AddLabelsForExitAndContinueLines()
			Me.MarkDeadCode()
			Me.ProcessFormsDefaultInstance()
			Me.ConvertToTargetLanguage()
			' The compiler error count comes from the database, and it decides between the two
			' completion statuses.
			If NbrCompilerErrors() = 0 Then
				Me.UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_Successfully)
			Else
				Me.UpdateProjectStatus(ModProjectStatus.ProjectStatus.Converted_With_Errors)
			End If
			Me.PctDoneComputer.SaveNewTaskWeights()
            ModNamespaceCache.PrintNamespaceCacheStatistics()
            ModCachedResolutions.PrintCachedResolutionStatistics()
			If ModMain.LogExternalAssemblyResolutions Then
				ExternalAssembly.CloseLog()
			End If
			Dim conversionTime As TimeSpan = New TimeSpan(Now.Ticks - connversionStartTime.Ticks)
			conversionTime = conversionTime.Add(parseStartTime)
			conversionTime = conversionTime.Add(m_ParseTime)
			Me.UpdateProjectConversionStats(conversionTime.TotalSeconds)
			Me.ElapsedTime = conversionTime.TotalSeconds
			Dim oldLines As Integer = ApplicationSettings.CumulativeVBLines
			ApplicationSettings.CumulativeVBLines += Me.NbrPhysicalLines
			' Fires the usage tracker only on the run that crosses 3000 cumulative lines: 2500
			' plus 800 gives 3300 and triggers it, while a later run starting at 3300 does not. J#
			' targets skip both tracker calls.
			If oldLines < 3000 AndAlso ApplicationSettings.CumulativeVBLines >= 3000 AndAlso _
					Not ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
				Tracker.Track(TrackerMode.Usage)
			End If
			If Not ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
				Tracker.Converted(Me)
			End If
		Catch ex As Exception
			HandleException(Me, ex)
		End Try
	End Sub

	Private Sub ProcessFormsDefaultInstance()
		'find all instances of references to a form, that are not shared.
		'that need a default instance.
		'Also check for My.Forms.XXX, etc...
		Try
			'don't do for VS2003
			If Not IsVS2005() Then Exit Sub
			' Only consecutive term pairs are checked. A form name followed by a member that is
			' not shared marks both the form class and that term as needing a default instance.
			For Each u As IdentifierReferenceToken In Me.IdentifierReferenceTokens.Contents.Values
				Dim ts As TermCollection = u.Terms
				Dim i As Integer
				' The bound ContentsCount - 2 keeps i + 1 in range; a reference with a single term
				' runs no iterations.
				For i = 0 To u.Terms.ContentsCount - 2
					Dim currentTerm As Term = u.Terms.Term(i)
					Dim nextTerm As Term = u.Terms.Term(i + 1)
					If currentTerm.IsFormName Then
						If Not nextTerm.IsShared Then
							MarkFormAsNeedingDefaultInstance(currentTerm.Text)
							currentTerm.NeedsDefaultInstanceAfter = True
						End If
					End If
				Next i
				' For My.Forms references, the third term (index 2) is the form: My.Forms.MainForm
				' marks MainForm.
				If LikeOperator.LikeString(u.Value.ToUpper, "MY.FORMS.*", CompareMethod.Binary) Then
					'the third term is the name of the form, when it appears in the formsHashtable
					Dim formName As String = u.Terms.Term(2).Text
					'now make sure that this associates the default
					'instance with the form.
					Dim formTerm As Term = u.Terms.Term(2)
					formTerm.NeedsDefaultInstanceAfter = True
					MarkFormAsNeedingDefaultInstance(formName)
				End If
			Next u
		Catch e As Exception
			HandleException(Me, e)
		End Try
	End Sub

	Private Sub GenerateReturnVariables()
		'for all functions that are not recursive, change all references to the name of function to the
		'return variable of the function, and generate a return variable
		'16-MAY-2007 disable this feature.  It does not produce valid vb.net code
	End Sub

	Private Sub ProcessHandlesClauses()
		'some handles clauses reference variables and controls by name.  We need to look 
		'back into the defining code to find out the real type of the object and assign
		'that to the variable declaration
		Try
			Me.PctDoneComputer.StartNextTask()
			Dim allSubLines As LogicalLineCollection = Me.SubLines
			Dim total As Integer = allSubLines.ContentsCount
			Dim current As Integer = 0
			For Each s As SubLine In allSubLines.Contents
				' Every handles clause of every Sub goes through the overridable
				' ProcessHandlesClause; progress counts Subs, not clauses.
				For Each h As HandlesClauseToken In s.HandlesClauses.Contents
					Me.StatusMessage("Processing handles clause: " & s.Text)
					Me.ProcessHandlesClause(h)
				Next h
				current += 1
				Me.PctDoneComputer.SetCurrentTaskPctDone(current, total)
			Next s
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	Protected Overridable Sub ProcessHandlesClause(ByVal h As HandlesClauseToken)
		'templateMethod. This method handles individual handles clauses
		'if it is of form "mybase.xxx" then add appropriate code to initializeComponent method
		'else if of form controlName.eventName, make sure that the control is resolved.
		'then add code to formName constructor
		Dim targetDefinition As IIdentifierDefinition = DirectCast(h.Terms(0), Term).Definition
		' Clauses whose first term has no resolved definition are skipped.
		If Not IsNothing(targetDefinition) Then
			Dim handlerLine As LogicalLine = DirectCast(h.Terms(0), Term).Token.LogicalLine
			' For MyBase, the handler is attached to the first assignment line found in an
			' InitializeComponent Sub across the containing class's matching class lines, and the
			' method returns right after.
			If DirectCast(h.Terms(0), Term).Text.ToUpper = "MYBASE" Then
				Dim containingClass As ClassLine = handlerLine.ContainingClassLine
				For Each l As LogicalLine In containingClass.LogicalLinesInAllMatchingClassLines.Contents
					If l.IsSubLine Then
						Dim initializerLine As SubLine = DirectCast(l, SubLine)
						If initializerLine.Name.Value = "InitializeComponent" Then
							For Each bodyLine As LogicalLine In initializerLine.LogicalLines.Contents
								If bodyLine.IsAssignmentLine Then
									Dim assignment As AssignmentLine = DirectCast(bodyLine, AssignmentLine)
									assignment.EventHandlerLines.Add(h.AddEventHandlerLine(assignment))
									Return
								End If
							Next bodyLine
						End If
					End If
				Next l
			Else
				' Otherwise, each reference that is the last term of an assignment whose only
				' left-side token is that reference gets the handler attached, unless the
				' handler's class is a subclass of the class holding the assignment.
				For Each t As Term In targetDefinition.References.Contents
					If t.Token.LogicalLine.IsAssignmentLine AndAlso t.IsLastTerm Then
						Dim assignment As AssignmentLine = DirectCast(t.Token.LogicalLine, AssignmentLine)
						Dim containingClass As ClassLine = handlerLine.ContainingClassLine
						If Not IsNothing(containingClass) AndAlso Not containingClass.IsSubClassOf(assignment.ContainingClassLine) Then
							If assignment.LeftSideTokens.ContentsCount = 1 AndAlso assignment.LeftSideTokens.Contents(0) Is t.Token Then
								Dim objectReference As String = "this." & DirectCast(h.LogicalLine, SubLine).Name.ToTargetLanguage()

								assignment.EventHandlerLines.Add(h.AddEventHandlerLine(assignment))
							End If
						End If
					End If
				Next t
			End If
		End If
	End Sub

	Private Sub MarkDeadCode()
		'if the appropriate option is set, marks all dead procedures as dead. (to be ignored)
		Try
			' Does nothing unless the CommentOutDeadCode setting is on; each file then marks its
			' own dead code.
			If Not ApplicationSettings.CommentOutDeadCode Then Return
			For Each v As VBFile In Me.VbFiles.Values
				v.MarkDeadCode()
			Next v
		Catch e As Exception
			ModMain.HandleException(e)
		End Try
	End Sub

	''' <summary>
	''' The result ends with a backslash, so callers append file names directly; it is the project
	''' directory plus TargetLanguageDirectory.
	''' </summary>
	Public Function TargetDirectory() As String
		'directory where the target files are stored.
		Return Me.Directory & "\" & ModCSharp.TargetLanguageDirectory & "\"
	End Function

	Public Function TargetDirectoryExists() As Boolean
		Return System.IO.Directory.Exists(Me.TargetDirectory)
	End Function


	Protected Overridable Sub ConvertToTargetLanguage()
		Try
			Me.StatusMessage("Converting to " & ModCSharp.TargetLanguageName)
			Me.PctDoneComputer.StartNextTask()
			Dim fileCount As Integer = Me.NonVbFiles.Count + Me.VbFiles.Keys.Count + 1
			' The project file is written first, so its target path can be recorded in the
			' database before the source files are converted.
			Me.ConvertProjectFile()
			Me.UpdateProjectTargetProjectName()
			Me.PctDoneComputer.EndTask()
			Me.PctDoneComputer.StartNextTask()
			For Each doc As VBFile In Me.VbFiles.Values
				Me.StatusMessage("Converting File: " & doc.FileNameWithoutDirectory)
				Dim targetPath As String = doc.CompleteTargetFileName
                ModMain.CreateDirectoryIfNeeded(targetPath)
				' Each writer is closed in Finally. A conversion exception then reaches the outer
				' handler, and the remaining files are not converted.
				Dim outputStream As New StreamWriter(targetPath)
				Try
					doc.ConvertToTargetLanguage()
					doc.WriteTargetLinesTo(outputStream)
				Finally
					outputStream.Close()
				End Try
			Next doc
			Me.PctDoneComputer.EndTask()
            Me.PctDoneComputer.StartNextTask()
            Me.StatusMessage("Making Final Corrections")
            Dim resolutionSignatures As New Hashtable()
            Me.Compiler = New TargetLanguageCompiler(Me)
            ' The first compile counts as one; FixProject returning True means another compile is
            ' needed.
            Me.Compiler.CompileProject()
            resolutionSignatures.Add(Me.Compiler.CompilerResults.Signature, 1)
            Me.PctDoneComputer.EndTask()
			Me.PctDoneComputer.StartNextTask()
			Dim maxCompiles As Integer = 99
			Dim compileCount As Integer = 1
            While Me.Compiler.FixProject()
                compileCount += 1
                ' compileCount reaches 99 on the 98th fix attempt, which raises MaxCompilesReached
                ' and exits before compiling again, so at most 98 compiles run in total.
                If compileCount >= maxCompiles Then
                    Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.MaxCompilesReached, Me, maxCompiles, _
                            "Max Compiles of " & maxCompiles & " Reached")
                    Exit While
                End If
                Me.StatusMessage("Making Final Corrections " & compileCount)
                Me.Compiler.CompileProject()
            End While
			Me.StatusMessage("Run Custom Tool")
			Me.Compiler.RunCustomTool()
			Me.PctDoneComputer.EndTask()
			Me.PctDoneComputer.StartNextTask()
			' Statistics are stored after the last compile and the custom tool, in their own
			' progress task.
			Me.UpdateStats()
			Me.PctDoneComputer.EndTask()
			Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.ConversionDone, Nothing, Nothing, "Conversion Done")
		Catch ex As Exception
			HandleException(Me, ex)
		End Try
	End Sub

	Private Sub CreatePropertiesDirectory()
		Try
			' Only newer-format projects get a Properties folder under the target directory; any
			' failure is ignored.
			If Not IsVS2005() Then Exit Sub
			System.IO.Directory.CreateDirectory(Me.TargetDirectory & "Properties")
		Catch ex As Exception
		End Try
	End Sub

	Private Sub CreateTargetDirectory()
		Try
			' CreateDirectory also creates missing parent folders and does nothing if the folder
			' already exists; any other failure is ignored.
			System.IO.Directory.CreateDirectory(Me.TargetDirectory)
		Catch ex As Exception
		End Try
	End Sub

	Private Sub UpdateStats()
		Try
			Dim physicalLines As Integer = 0
			Dim targetLines As Integer = 0
			Dim targetLinesInError As Integer = 0
			For Each doc As VBFile In Me.VbFiles.Values
				Dim filePhysicalLines As Integer = doc.PhysicalLines.ContentsCount
				Dim fileTargetLines As Integer = doc.NbrTargetLines
				Dim fileTargetLinesInError As Integer = doc.NbrTargetLinesInError
				physicalLines += filePhysicalLines
				targetLines += fileTargetLines
				targetLinesInError += fileTargetLinesInError
				' Per-file figures go to the database as they are summed, and the project row then
				' receives the totals.
				ModDatabase.UpdateFile(doc.Id, filePhysicalLines, fileTargetLines, fileTargetLinesInError, doc.PctAccurate, doc.NbrNotes, doc.NbrProblems, doc.NbrCompilerErrors)
				doc.UpdateLineCrossRef()
			Next doc
			With Me.Row
				.VBLinesOfCode = physicalLines
				.CSLinesOfCode = targetLines
				.CSLinesInError = targetLinesInError
				' Accuracy is the share of target lines without errors: 200 lines with 10 in error
				' give 0.95. Zero lines give 0 instead of a division by zero.
				If targetLines = 0 Then
					.PctAccurate = 0
				Else
					.PctAccurate = CDbl(targetLines - targetLinesInError) / CDbl(targetLines)
				End If
				.Notes = Me.NbrNotes
				.Problems = Me.NbrProblems
				.Errors = Me.NbrCompilerErrors
				.Update()
			End With
		Catch ex As Exception
			HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Computes the same ratio from this project's files; passing False counts warnings as errors.
	''' </summary>
	Public Function PctAccurate() As Double
		If Me.NbrTargetLines = 0 Then Return 0
		Return CDbl(Me.NbrTargetLines - Me.NbrTargetLinesInError(False)) / _
				CDbl(Me.NbrTargetLines)
	End Function

	''' <summary>
	''' A single outer handler ignores all errors, so the first failure silently stops every copy
	''' that follows.
	''' </summary>
	Private Sub CopyNonVBFiles()
		Try
			For Each sourceName As String In Me.NonVbFiles.Values
				' Items already under the target directory are skipped, so converted output is not
				' copied into itself.
				If LikeOperator.LikeString(sourceName, Me.TargetDirectory & "*", CompareMethod.Binary) Then
					'make sure we don't copy .cs files
					Continue For
				End If
				Dim dirs() As String = Split(sourceName, "\", -1, CompareMethod.Binary)
				Dim nameOnly As String = dirs(UBound(dirs))
				Me.StatusMessage("Copying File: " & sourceName)
				' Keeps the path below the project directory: with Directory C:\p and source
				' C:\p\img\a.gif, Mid from position 6 gives img\a.gif, which is copied to the same
				' relative place under TargetDirectory.
				Dim copyName As String = Me.TargetDirectory & Mid(sourceName, Me.Directory.Length + 2)
				ModMain.CopyFile(sourceName, copyName)
				Me.StatusMessage("Changing Language References in " & sourceName)
				' Web files get their language references switched in the copy: an item path equal
				' to Web.config, or a name ending in .asax, .aspx or .ascx.
				If sourceName = "Web.config" OrElse LikeOperator.LikeString(sourceName, "*.asax", CompareMethod.Binary) OrElse _
						LikeOperator.LikeString(sourceName, "*.aspx", CompareMethod.Binary) OrElse _
						LikeOperator.LikeString(sourceName, "*.ascx", CompareMethod.Binary) Then
					ModMain.ChangeLanguageReferencesToTargetLanguage(copyName)
				End If
			Next sourceName
			'now copy all the files from the "My Project" directory, if any
			If System.IO.Directory.Exists(Me.Directory & "\My Project") Then
				For Each projectItemName As String In System.IO.Directory.GetFiles(Me.Directory & "\My Project")
					If Not LikeOperator.LikeString(projectItemName.ToUpper, "*.VB", CompareMethod.Binary) Then
						' For C:\p\My Project\a.resx, start is 5, so Left keeps C:\p\. Mid from 17
						' skips the twelve characters of \My Project\, giving C:\p\ plus the
						' target directory plus \Properties\a.resx.
						Dim start As Integer = InStr(projectItemName, "\My Project\", CompareMethod.Binary)
						Dim targetName As String = Left(projectItemName, start) & _
								ModCSharp.TargetLanguageDirectory & "\Properties\" & Mid(projectItemName, start + 12)
						ModMain.CopyFile(projectItemName, targetName)
					End If
				Next projectItemName
			End If
			'now copy all other directories
			For Each fullSubDirName As String In System.IO.Directory.GetDirectories(Me.Directory)
				Dim parts() As String = fullSubDirName.Split("\"c)
				Dim subDirName As String = parts(parts.Length - 1)
				' Each other subdirectory's top-level non-.vb files are copied, skipping the
				' target directory and My Project; under bin, each subfolder one level down is
				' copied too.
				If subDirName <> ModCSharp.TargetLanguageDirectory AndAlso subDirName <> "My Project" Then
					Me.CopyDirectory(subDirName)
					If String.Compare(subDirName, "bin", True) = 0 Then
						For Each fullSubSubDirName As String In System.IO.Directory.GetDirectories(fullSubDirName)
							Dim subSubParts() As String = fullSubSubDirName.Split("\"c)
							' The last two path pieces form the relative name passed to
							' CopyDirectory: C:\p\bin\Debug gives bin\Debug.
							Dim currentSubSubDirName As String = subSubParts(subSubParts.Length - 2) & "\" & subSubParts(subSubParts.Length - 1)
							Me.CopyDirectory(currentSubSubDirName)
						Next fullSubSubDirName
					End If
				End If
			Next fullSubDirName
			' A .webinfo file beside the project is rewritten line by line. Lines naming a .vbproj
			' are rebuilt from their slash-separated pieces, with the target directory inserted
			' before the project file and vbproj changed to csproj: App/App.vbproj becomes App/,
			' then the target directory, then /App.csproj.
			Dim webInfoFileName As String = Me.FileName & ".webinfo"
			If System.IO.File.Exists(webInfoFileName) Then
				Dim webReader As New System.IO.StreamReader(webInfoFileName)
				Dim webLines() As String = Split(webReader.ReadToEnd, vbCrLf, -1, CompareMethod.Binary)
				webReader.Close()
				Dim webInfoTargetName As String = Me.TargetDirectory & Me.TargetFileName & ".webinfo"
				Dim webWriter As New System.IO.StreamWriter(webInfoTargetName)
				Dim convertedLine As String = Nothing
				For Each s As String In webLines
					If s Like "*.vbproj*" Then
						Dim sParts() As String = Split(s, "/", -1, CompareMethod.Binary)
						For Each part As String In sParts
							If part Like "*.vbproj*" Then
								convertedLine &= "/" & ModCSharp.TargetLanguageDirectory & "/" & part
								convertedLine = Replace(convertedLine, "vbproj", "csproj", 1, -1, CompareMethod.Binary)
							ElseIf convertedLine = "" Then
								convertedLine = part
							Else
								convertedLine &= "/" & part
							End If
						Next part
						webWriter.WriteLine(convertedLine)
					Else
						webWriter.WriteLine(s)
					End If
				Next s
				webWriter.Close()
			End If
		Catch ex As Exception
			'do nothing
		End Try
	End Sub

    Private Sub CopyDirectory(ByVal dirName As String)
        Try
            Dim sourceName As String
            For Each sourceName In System.IO.Directory.GetFiles(Me.Directory & "\" & dirName)
                If Not LikeOperator.LikeString(sourceName.ToUpper, "*.VB", CompareMethod.Binary) Then
                    ' With dirName img and source C:\p\img\a.gif, start is 5. Left keeps C:\p\,
                    ' and Mid from 5 + 3 + 2 = 10 gives a.gif, so the copy lands at C:\p\ plus the
                    ' target directory plus \img\a.gif; .vb files are skipped.
                    Dim start As Integer = InStr(sourceName, "\" & dirName & "\", CompareMethod.Binary)
                    Dim targetName As String = Left(sourceName, start) & _
                            ModCSharp.TargetLanguageDirectory & "\" & dirName & "\" & _
                            Mid(sourceName, start + dirName.Length + 2)
                    ModMain.CopyFile(sourceName, targetName)
                End If
            Next sourceName
        Catch
            'do nothing
        End Try
    End Sub

	Public Sub StoreCompilerErrorsInFiles()
		Try
			'each compiler error knows which .cs file it is in, but the vb file does not point
			'to the compiler errors for that file
			'this function associates the compiler error with the vb file via the cs file
			For Each f As VBFile In Me.VbFiles.Values
				' Each file's list is reset first, so a second run does not attach the same errors
				' twice.
				f.CompilerErrors = Nothing
			Next f
			If Not IsNothing(Me.CompilerErrors) Then
				For Each e As CompilerError In Me.CompilerErrors.Contents
					' An error is attached only when it maps to a file and that file's
					' CompilerErrors property returns a collection after the reset.
					If Not IsNothing(e.VBFile) AndAlso Not IsNothing(e.VBFile.CompilerErrors) Then
						e.VBFile.CompilerErrors.Add(e)
					End If
				Next e
			End If
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	Public Sub ConvertProjectFile()
		Try
			' VBScript projects have no project file to convert, so nothing is written for them.
			If Not IsVBScriptProject() Then
                Me.StatusMessage("Converting Project File: " & Me.TargetFileName)
                Dim targetPath As String = Me.TargetDirectory() & Me.TargetFileName
                Dim outputStream As New StreamWriter(targetPath)
                Me.WriteTargetProjectFile(outputStream)
                outputStream.Close()
            End If
        Catch e As Exception
            HandleException(e)
        End Try
    End Sub
	''' <summary>
	''' Fills an array sized to the file count, in VbFiles order; on error it returns Nothing.
	''' </summary>
	Public Function TargetFileNames() As String()
		Try
			Dim result() As String
			Dim i As Integer = 0
			ReDim result(Me.VbFiles.Count - 1)
			For Each f As VBFile In Me.VbFiles.Values
				result(i) = f.CompleteTargetFileName
				i += 1
			Next f
            Return result
        Catch e As Exception
            HandleException(e)
            Return Nothing
        End Try
	End Function

	Public ReadOnly Property TargetFileName() As String
		Get
			' Drops the seven characters of .vbproj, appends the target suffix, a dot and the
			' target extension, and keeps only the last path piece: C:\p\App.vbproj becomes App
			' followed by those parts.
			Dim str As String = Left(Me.FileName, Me.FileName.Length - 7) & _
					ModCSharp.TargetLanguageProjectSuffix & "." & ModCSharp.TargetLanguageProjectExtension
			Dim dirs() As String = str.Split("\"c, "/"c)
			Return dirs(UBound(dirs))
		End Get
	End Property

	Private Sub WriteTargetProjectFile(ByVal sw As System.IO.StreamWriter)
		' Copies the original project lines to the target file. Lines that
		' ShouldIncludeProjectFileLineInTarget rejects are dropped, and the rest are rewritten
		' with plain text replacements on raw lines rather than on the XML tree.
		Dim configValue As String = ""
		Dim configName As String = ""
		Dim nextLine As String = ""
		Dim i As Integer
		Try
			For i = 0 To Lines.Count - 1
				Dim l As String = CStr(Lines(i))
				' nextLine is the following raw line, or empty at the end; it is used to spot a
				' Link child after a Compile line.
				If i < Lines.Count - 1 Then
					nextLine = CStr(Lines(i + 1))
				Else
					nextLine = ""
				End If
				If ShouldIncludeProjectFileLineInTarget(l) Then
					l = Replace(l, "<VisualBasic", "<" & ModCSharp.TargetLanguageNameInProjectFile, 1, -1, CompareMethod.Binary)
					l = Replace(l, "</VisualBasic", "</" & ModCSharp.TargetLanguageNameInProjectFile, 1, -1, CompareMethod.Binary)
                    ' HintPath gains a ..\ prefix because the target project sits one folder
                    ' deeper, inside TargetDirectory.
                    l = Replace(l, "HintPath = " & """", "HintPath = " & """" & "..\", 1, -1, CompareMethod.Binary)
                    ' All four casings of .vb are replaced before a closing quote and before a
                    ' less-than sign, covering attribute values and element text.
                    l = Replace(l, ".vb" & """", "." & ModCSharp.TargetLanguageFileExtension & """", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".VB" & """", "." & ModCSharp.TargetLanguageFileExtension & """", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".Vb" & """", "." & ModCSharp.TargetLanguageFileExtension & """", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".vB" & """", "." & ModCSharp.TargetLanguageFileExtension & """", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".vb<", _
							"." & ModCSharp.TargetLanguageFileExtension & "<", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".VB<", _
							"." & ModCSharp.TargetLanguageFileExtension & "<", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".Vb<", _
							"." & ModCSharp.TargetLanguageFileExtension & "<", 1, -1, CompareMethod.Binary)
					l = Replace(l, ".vB<", _
							"." & ModCSharp.TargetLanguageFileExtension & "<", 1, -1, CompareMethod.Binary)
					l = Replace(l, "VbMyResourcesResXFileCodeGenerator", "ResXFileCodeGenerator", 1, -1, CompareMethod.Binary)
					l = Replace(l, "TreatWarningsAsErrors = ""true""", "TreatWarningsAsErrors = ""false""", 1, -1, CompareMethod.Binary)
					l = FixProjectReferenceLine(l)
					If Not IsNothing(l) Then
						If IsVS2005() Then
							If LikeOperator.LikeString(l.Trim, "<Compile Include=*", CompareMethod.Binary) Then
								If LikeOperator.LikeString(nextLine.Trim, "<Link>*", CompareMethod.Binary) Then
									' For a Compile Include line followed by a Link line, i2 is
									' the first quote. linkedName runs from that quote to the end
									' minus the closing >, and FixLinkedFileName's quoted result
									' is put back followed by a new >.
									Dim i2 As Integer = InStr(l, """", CompareMethod.Binary)
									Dim linkedName As String = Mid(l.TrimEnd, i2)
									linkedName = Left(linkedName, linkedName.Length - 1)
									l = Left(l, i2 - 1) & Me.FixLinkedFileName(linkedName) & ">"
								End If
							End If
						Else
							' In the older format, a Link attribute line has everything from its
							' first quote onward replaced by FixLinkedFileName's result.
							If LikeOperator.LikeString(l.Trim, "Link = *", CompareMethod.Binary) Then
								Dim i2 As Integer = InStr(l, """", CompareMethod.Binary)
								Dim linkedName As String = Mid(l, i2)
								l = Left(l, i2 - 1) & Me.FixLinkedFileName(linkedName)
							End If
						End If
					End If
					If IsVS2005() Then
						l = Replace(l, "My Project\", "Properties\", 1, -1, CompareMethod.Binary)
                        ' WarningsAsErrors elements are left out of newer-format targets entirely.
                        If LikeOperator.LikeString(l.Trim, "<WarningsAsErrors>*", CompareMethod.Binary) Then
                            Continue For
                        ElseIf l.Trim = "</Project>" Then
                            ' The import of the target language's MSBuild targets file is written
                            ' just before the closing Project line, which follows it.
                            sw.WriteLine("<Import Project=" & """" & "$(MSBuildBinPath)/" & "Microsoft." & ModCSharp.TargetLanguageNameInProjectFileMixedCase & ".targets" & """" & " />")
                        End If
					End If
					' DefineDebug and DefineTrace lines are dropped by
					' ShouldIncludeProjectFileLineInTarget, so their true values are folded in
					' here from the next two raw lines: DefineConstants = "" with both true
					' becomes "DEBUG;TRACE".
					If ProjectFileLineName(l) = "DefineConstants" Then
						configValue = ProjectFileLineValue(l)
						If ProjectFileLineName(CStr(Lines(i + 1))) = "DefineDebug" Then
							If ProjectFileLineValue(CStr(Lines(i + 1))) = "true" Then
								If configValue = "" Then
									configValue = "DEBUG"
								Else
									configValue &= ";DEBUG"
								End If
							End If
						End If
						If ProjectFileLineName(CStr(Lines(i + 2))) = "DefineTrace" Then
							If ProjectFileLineValue(CStr(Lines(i + 2))) = "true" Then
								If configValue = "" Then
									configValue = "TRACE"
								Else
									configValue &= ";TRACE"
								End If
							End If
						End If
						l = "                 DefineConstants = " & """" & configValue & """"
					End If
					' A WarningLevel of 1 is raised to 4 in the target file.
					If ProjectFileLineName(l) = "WarningLevel" AndAlso ProjectFileLineValue(l) = "1" Then
						l = "                 WarningLevel = ""4"""
					End If
					' A Name line directly after a Config line supplies the configuration name,
					' which is appended to the following OutputPath: bin\ in configuration Debug
					' becomes bin\Debug\.
					If ProjectFileLineName(l) = "Name" AndAlso ProjectFileLineName(CStr(Lines(i - 1))) = "<Config" Then
						configName = ProjectFileLineValue(l)
					End If
					If ProjectFileLineName(l) = "OutputPath" Then
						l = "                   OutputPath = """ & ProjectFileLineValue(l) & configName & "\"""
					End If
					' These insert target-only settings just before the matched line, which is
					' still written afterwards.
					If ProjectFileLineName(l) = "BaseAddress" Then
						sw.WriteLine("                  AllowUnsafeBlocks = ""false""")
					End If
					If ProjectFileLineName(l) = "ConfigurationOverrideFile" Then
						sw.WriteLine("                  CheckForOverFlowUnderFlow = ""false""")
					End If
					If ProjectFileLineName(l) = "DebugSymbols" Then
						sw.WriteLine("                  DocumentationFile = """"")
					End If
					If ProjectFileLineName(l) = "IncrementalBuild" Then
						sw.WriteLine("                  FileAlignment = ""4096""")
					End If
					If ProjectFileLineName(l) = "Optimize" Then
						sw.WriteLine("                  NoStdLib = ""false""")
						sw.WriteLine("                  NoWarn = """"")
					End If
					' At the start of a references group, the opening line, then the manually
					' added references, then the lines up to the group's end are written. Those
					' inner lines get only FixProjectReferenceLine, not the other replacements.
					If StartOfReferences(Lines, i) Then
						sw.WriteLine(l)
						Me.WriteManuallyAddedReferences(sw)
						While Not EndOfReferences(l)
							i += 1
							l = CStr(Lines(i))
							l = FixProjectReferenceLine(l)
							sw.WriteLine(l)
							If i = Lines.Count - 1 Then
								'stop at the last line if the references section
								'has no closing element
								Exit While
							End If
						End While
					Else
						sw.WriteLine(l)
					End If
				End If
			Next i
		Catch e As Exception
			HandleException(Me, e)
		End Try
	End Sub

	Private Function FixProjectReferenceLine(ByVal l As String) As String
		Try
			If LikeOperator.LikeString(l.Trim, "<ProjectReference Include=""*", CompareMethod.Binary) Then
				' A path without a colon is taken as relative and gains ..\. Mid from 28 skips the
				' 27 characters of <ProjectReference Include=" so the rest of the line follows the
				' new prefix; leading indentation is dropped.
				If InStr(l, ":", CompareMethod.Binary) = 0 Then
					'relative path
					Return "<ProjectReference Include=" & """" & "..\" & Mid(l.Trim, 28)
				End If
			End If
            ' For J# targets, a HintPath that already starts with ..\ gets a second one; Mid from
            ' 16 skips the 15 characters of HintPath = "..\ before the rest is appended.
            If LikeOperator.LikeString(l.Trim, "HintPath = " & """" & "..\*", CompareMethod.Binary) AndAlso _
                ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
                Return "HintPath = " & """" & "..\..\" & Mid(l.Trim, 16)
            End If
            Return l
        Catch
            Return l
        End Try
    End Function

    Private Function FixLinkedFileName(ByVal fileName As String) As String
        'converts subdirectory of "[source]" to "csSource"
        Dim i As Integer
		' Removes quotes and adds another ..\ when the path already starts with one. It then
		' inserts the target directory and a backslash at the position InStrLast returns for a
		' backslash, and requotes the result.
		Dim result As String = Replace(fileName, """", "")
		If LikeOperator.LikeString(result, "..\*", CompareMethod.Binary) Then
			result = "..\" & result
		End If
		i = ModMain.InStrLast(result, "\")
        Return """" & Left(result, i) & ModCSharp.TargetLanguageDirectory & "\" & Mid(result, i + 1) & """"
    End Function

    Private Function StartOfReferences(ByVal projectLines As ArrayList, ByVal i As Integer) As Boolean
        'returns true if an element is the start of a references group
        Try
            Dim line As String = CStr(projectLines(i))
            ' Newer format: an ItemGroup line whose next line starts a Reference element. Older
            ' format: a References line. Whitespace is stripped before comparing, and reading past
            ' the last line is caught and returns False.
            If IsVS2005() Then
                If ModMain.StripWhitespace(line) = "<ItemGroup>" AndAlso _
                        LikeOperator.LikeString(ModMain.StripWhitespace(CStr(projectLines(i + 1))), "<Reference *", CompareMethod.Binary) Then
                    Return True
                End If
            Else
                If ModMain.StripWhitespace(line) = "<References>" Then
                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    Private Function EndOfReferences(ByVal l As String) As Boolean
        'returns true if an element is the end of the references group
        Try
            ' Matches the closing tag that pairs with StartOfReferences for the same format, after
            ' stripping whitespace.
            If IsVS2005() Then
                If ModMain.StripWhitespace(l) = "</ItemGroup>" Then
                    Return True
                End If
            Else
                If ModMain.StripWhitespace(l) = "</References>" Then
                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes each reference flagged ManuallyAdded, such as those from AddBuiltInReferences, in its
    ''' target-language form.
    ''' </summary>
    Private Sub WriteManuallyAddedReferences(ByVal sw As StreamWriter)
        'writes any manually added assembly references to the .csproj file
        Try
            Dim r As AssemblyReference
            For Each r In Me.References.Contents
                If r.ManuallyAdded Then
                    sw.WriteLine(r.ToTargetLanguage())
                End If
            Next r
        Catch e As Exception
            HandleException(Me, e)
        End Try
    End Sub

    Private Function ProjectFileLineName(ByVal line As String) As String
        'returns the first word of the line
        'for a line of form: xxx = "value" this returns xxx
        Try
            ' For a line like DefineConstants = "DEBUG" the result is DefineConstants; a blank
            ' line gives an empty result.
            If Trim(line).Length = 0 Then Return ""
            Dim v() As String = Split(Trim(line), " ", -1, CompareMethod.Binary)
            Return v(0)
        Catch e As Exception
            HandleException(Me, e)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the last space-separated word with quotes removed: Name = "Debug" gives Debug, and a
    ''' value containing spaces yields only its last word.
    ''' </summary>
    Private Function ProjectFileLineValue(ByVal line As String) As String
        Try
            If Trim(line).Length = 0 Then Return ""
            Dim v() As String = Split(Trim(line), " ", -1, CompareMethod.Binary)
            Return Replace(v(UBound(v)), """", "", 1, -1, CompareMethod.Binary)
        Catch e As Exception
            HandleException(Me, e)
            Return ""
        End Try
    End Function

	Private Function ShouldIncludeProjectFileLineInTarget(ByVal line As String) As Boolean
		Try
			' Upper-cases the line and tests its first word; the listed options, import elements
			' and NoWarn elements are left out of the target, and every other line, including
			' blank ones, is kept.
			Dim v() As String = Split(Trim(line.ToUpper), " ", -1, CompareMethod.Binary)
			If UBound(v) < 0 Then Return True
			Select Case v(0)
				Case "ASSEMBLYORIGINATORKEYFILE"
					Return False
				Case "ASSEMBLYORIGINATORKEYMODE"
					Return False
				Case "DEFINEDEBUG"
					Return False
				Case "DEFINETRACE"
					Return False
				Case "OPTIONCOMPARE"
					Return False
				Case "OPTIONEXPLICIT"
					Return False
				Case "OPTIONSTRICT"
					Return False
				Case "<IMPORTS>"
					Return False
				Case "<IMPORT"
					Return False
				Case "</IMPORTS>"
					Return False
				Case "</NOWARN>"
					Return False
			End Select
			If LikeOperator.LikeString(v(0).Trim, "<NOWARN>*", CompareMethod.Binary) Then Return False
			Return True
		Catch e As Exception
			HandleException(Me, e)
			Return True
		End Try
	End Function

	Public Overrides Function ToString() As String
		Return Me.FileName
	End Function

	''' <summary>
	''' Sums each file's TargetLines count; on error it returns the partial sum.
	''' </summary>
	Public Function NbrTargetLines() As Integer
		'returns the number of lines in the target language for all
		'the files in this project
		Dim result As Integer = 0
		Try
			For Each doc As VBFile In Me.VbFiles.Values
				result += doc.TargetLines.ContentsCount
			Next doc
			Return result
		Catch e As Exception
			HandleException(e)
			Return result
		End Try
	End Function

	Public Function NbrTargetLinesInError(Optional ByVal ignoreWarnings As Boolean = False) As Integer
		'returns the total number of lines in all the files in the project that are in error
		'(in acompiler sense)
		Try
			Dim result As Integer = 0
			For Each doc As VBFile In Me.VbFiles.Values
				Dim lastErrorLineNumberFound As Integer = -1
				For Each e As CompilerError In doc.CompilerErrors.Contents
					If e.cError.Line <> lastErrorLineNumberFound Then
						If ignoreWarnings And e.cError.IsWarning Then Continue For
						result += 1
						lastErrorLineNumberFound = e.cError.Line
					End If
				Next e
			Next doc
			Return result
		Catch e As Exception
			HandleException(Me, e)
			Return 0
		End Try
	End Function

    ''' <summary>
    ''' Walks up from the project directory, cutting at the last backslash each time, and returns
    ''' the first .sln GetFiles lists at the nearest level: C:\a\b checks C:\a\b, C:\a and C:, then
    ''' returns an empty result.
    ''' </summary>
    Private Function FindSolutionFileName() As String
        Try
            Dim projectDir As String = Me.Directory
            While True
                For Each f As String In System.IO.Directory.GetFiles(projectDir, "*.sln")
                    Return f
                Next f
                Dim n As Integer = projectDir.LastIndexOf("\")
                If n = -1 Then
                    Return ""
                End If
                projectDir = projectDir.Substring(0, n)
            End While
            Return ""
        Catch e As Exception
            HandleException(Me, e)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the first configuration's output whose file exists. OutputPath is joined without
    ''' adding a separator, so bin\ and App give C:\p\bin\App.dll; only a .dll is looked for.
    ''' </summary>
    Public Function OutputFileName() As String
        'returns the name of the output assembly file
        Try
            Dim f As ProjectConfig
            For Each f In Me.ProjectConfigs
                Dim result As String = Me.Directory & "\" & f.OutputPath & Me.AssemblyName & ".dll"
                If System.IO.File.Exists(result) Then
                    Return result
                End If
            Next f
            Return ""
        Catch e As Exception
            HandleException(Me, e)
            Return ""
        End Try
    End Function
	''' <summary>
	''' The first four checks are exclusive: a missing file, a format and framework mismatch in
	''' either direction, or an invalid XML file records one problem and skips the rest. Otherwise,
	''' the Option settings, an empty project, unfound assemblies and each file's own problems are
	''' recorded.
	''' </summary>
	Public Overrides Sub InsertVBCodeProblems()
		Try
			Me.PctDoneComputer.StartNextTask()
			MyBase.InsertVBCodeProblems()
			Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingProject, Me, Nothing, "Checking Project")
			If Not System.IO.File.Exists(Me.FileName) Then
				ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Project_File_Not_Found)
			ElseIf Me.IsVS2005 AndAlso Not ModMain.IsDotNetFramework20 Then
				ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.VB_2005_Project)
			ElseIf Not Me.IsVS2005 AndAlso ModMain.IsDotNetFramework20 Then
				ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.VB_2002_2003_Project)
			ElseIf Not Me.IsProjectFileValid Then
				ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Invalid_Project_File)
			Else
				If Not Me.OptionExplicit Then
					ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Project_Option_Explicit_Off, _
							ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Project_Option_Explicit_Off, Me.FileNameWithoutDirectory))
				End If
				If Not Me.OptionStrict Then
					ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Project_Option_Strict_Off, _
							ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Project_Option_Strict_Off, Me.FileNameWithoutDirectory))
				End If
				If Me.VbFiles.Count = 0 Then
					'this is not valid.
					ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.No_VB_Files_in_Project)
				End If
                Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingAssemblies, Me, Nothing, "Checking Assemblies")
                Dim checkCompiler As New TargetLanguageCompiler(Me)
                ' Only the compiler's UnfoundAssemblies list is used here, one Missing_Assembly
                ' problem per entry.
                checkCompiler.GenerateCompilerParameters()
                For Each a As AssemblyReference In checkCompiler.UnfoundAssemblies
                    ModDatabase.InsertProjectProblem(Me, ModProblemTypes.ProblemTypes.Missing_Assembly, _
                            ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Missing_Assembly, _
                            a.Name))
                Next a
                ' The first progress task covers project checks and the second covers files; the
                ' final EndTask closes the second, or the first when an early problem skipped the
                ' file checks.
                Me.PctDoneComputer.EndTask()
                Me.PctDoneComputer.StartNextTask()
                Dim i As Integer = 0
                For Each f As VBFile In Me.VbFiles.Values
                    Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.CheckingFile, f, Nothing, "Checking " & f.FileNameWithoutDirectory)
                    ' Progress is set before each file is checked, so it shows how many files are
                    ' already done.
                    Me.PctDoneComputer.SetCurrentTaskPctDone(i, Me.VbFiles.Count)
                    f.InsertVBCodeProblems()
                    i += 1
                Next f
            End If
            Me.PctDoneComputer.EndTask()
        Catch e As Exception
            HandleException(Me, e)
        End Try
    End Sub

	''' <summary>
	''' Parses if needed, clears earlier problems, notes and compiler errors, records new problems
	''' with weights from codeprob.txt, and marks the project Cant_Convert when any critical problem
	''' is stored.
	''' </summary>
	Public Sub FindVBCodeProblems(ByVal problemType As ModMain.ProblemType)
		Try
			Me.PctDoneComputer = New ProjectPctDoneComputer(Me, "codeprob.txt")
			Me.Parse()
			Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.StartChecking, Nothing, Nothing, "")
			ModDatabase.DeleteExistingVBCodeProblems(Me.Id)
			ModDatabase.DeleteExistingConversionNotes(Me.Id)
			ModDatabase.DeleteExistingCompilerErrors(Me.Id)
			Me.InsertVBCodeProblems()
			Me.PctDoneComputer.SaveNewTaskWeights()
			If Me.HasCriticalProblems Then
				Me.UpdateProjectStatus(ModProjectStatus.ProjectStatus.Cant_Convert)
			End If
			Me.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.DoneChecking, Nothing, Nothing, "")
		Catch e As Exception
			HandleException(e)
		End Try
	End Sub

	Public Function HasCriticalProblems() As Boolean
		' Any non-zero count of critical problems stored in the database makes the project
		' critical.
		If ModDatabase.GetNbrCriticalProblems(Me.Id) = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Function ResolutionErrors() As ArrayList
		'returns a list of identifier resultion errors
		Dim result As New ArrayList
		Dim f As VBFile
		' Walks the Hashtable's entries directly and appends each file's resolution errors in
		' enumeration order.
		Dim e As IDictionaryEnumerator = Me.VbFiles.GetEnumerator
		Do While e.MoveNext
			f = CType(e.Value, VBFile)
			result.AddRange(f.ResolutionErrors)
		Loop
		Return result
	End Function

	Public Function NbrCompilerErrors() As Integer
		Return ModDatabase.GetNbrCompilerErrors(Me.Id)
	End Function

	Public Function NbrNotes() As Integer
		Return ModDatabase.GetNbrNotes(Me.Id)
	End Function

	Public Function NbrProblems() As Integer
		Return ModDatabase.GetNbrProblems(Me.Id)
	End Function

	Public Function FileForId(ByVal fileId As Integer) As VBFile
		'returns the file for the specified File ID, or null if the file is not found
		For Each f As VBFile In Me.VbFiles.Values
			If f.Id = fileId Then
				Return f
			End If
		Next f
		Return Nothing
	End Function

	Public Sub UpdateProjectTargetProjectName()
		' Stores the full target project path, TargetDirectory followed by TargetFileName.
		ModDatabase.UpdateProjectTargetProjectName(Me.Id, Me.TargetDirectory & Me.TargetFileName)
	End Sub


	Public Sub UpdateProjectConversionStats(ByVal elapsedTime As Double)
		ModDatabase.UpdateProjectConversionStats(Me.Id, elapsedTime)
	End Sub

    Public Sub UpdateProjectStatus(ByVal projectStatusId As ModProjectStatus.ProjectStatus)
        ModDatabase.UpdateProjectStatus(Me.Id, projectStatusId)
    End Sub

    Public Function ProjectStatus() As ModProjectStatus.ProjectStatus
        ' Reads ProjectStatusId from the stored project row and casts it to the status enum.
        Return DirectCast(ModDatabase.GetProject(Me.Id)("ProjectStatusId"), ModProjectStatus.ProjectStatus)
    End Function

	Public Overridable Function IsVS2005() As Boolean
		'only VS2005 projects have a productVersion > 7.x.x
		If Me.m_ProductVersion > "8" OrElse Val(Me.m_ProductVersion) >= 10 Then Return True
		Return False
	End Function

	Public Sub MarkFormAsNeedingDefaultInstance(ByVal formName As String)
		' Marks the first class in any file whose name matches case-insensitively, then stops
		' searching.
		For Each f As VBFile In Me.VbFiles.Values
			For Each c As ClassLine In f.ClassLines.Contents
				If c.Name.Value.ToUpper = formName.ToUpper Then
					c.NeedsDefaultInstance = True
					Exit Sub
				End If
			Next c
		Next f
	End Sub

	Public Function WebReferenceVBFiles() As ArrayList
		'returns a list of the vb files that are in web referencess
		Dim result As New ArrayList
		Dim f As VBFile
		For Each f In Me.VbFiles.Values
			' Selects files whose path contains a Web References folder, in any letter case.
			If LikeOperator.LikeString(f.FileName.ToUpper, "*\WEB REFERENCES\*", CompareMethod.Binary) Then
				result.Add(f)
			End If
		Next f
		Return result
	End Function

End Class
