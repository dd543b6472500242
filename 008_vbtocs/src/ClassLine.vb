''' <summary>
''' Models a VB Class declaration line and the class it opens, and serves as the definition that
''' name resolution works against. Construction registers a top-level class with its namespace and
''' with the project's class-name index. Same-named partial parts find one another through that
''' index, so Superclass, Constructors, IsWindowsForm and NeedsDefaultInstance combine all matching
''' parts. ToTargetLanguage writes the class header and opening brace, plus a generated constructor
''' when a Windows form needs InitializeComponent. A MyApplication class in Application.Designer.vb
''' is replaced by a fixed application class.
''' </summary>
Public Class ClassLine
	Inherits TypeLine
	Implements IClassDefinition

#Region "Variables"

	''' <summary>
	''' Set from outside after parsing; Nothing when this part has no Inherits clause, in which case
	''' Superclass falls back to the other partial parts.
	''' </summary>
	Private m_SuperclassToken As SuperclassReferenceToken
	Private m_Interfaces As InterfaceNameTokenCollection
	Private m_References As TermCollection
	''' <summary>
	''' Kept consistent across all partial parts by the NeedsDefaultInstance setter, which writes
	''' this field on each part directly.
	''' </summary>
	Private _needsDefaultInstance As Boolean
	Private _defaultInstanceRegionAdded As Boolean
	Private _genericDefinition As TokenCollection

#End Region

#Region "Constructors"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(UL)

		' A class nested in another class returns here, so it is neither added to the namespace's
		' class list nor registered by name with the project.
		For Each l As LogicalLine In ContainingLines
			If l.IsClassLine Then
				'this is an inner class, which could be public and access collection information from its parent
				Exit Sub
			End If
		Next

		If NamespaceDefinition IsNot Nothing Then
			NamespaceDefinition.Classes.Add(Me)
		End If

		' Registering the name lets AllMatchingClassLines, Superclass and Constructors later find
		' every partial part of this class.
		Project.AddClassNameToken(Name)

	End Sub
#End Region

#Region "Public Properties and Methods"

	Public Shadows ReadOnly Property Arguments() As ArgumentDefinitionCollection
		Get
			Return MyBase.Arguments
		End Get
	End Property

	Public Property GenericDefinition As TokenCollection
		Get
			Return _genericDefinition
		End Get
		Set(value As TokenCollection)
			_genericDefinition = Value
		End Set
	End Property

	Public Property DefaultInstanceRegionAdded As Boolean
		Get
			Return _defaultInstanceRegionAdded
		End Get
		Set(value As Boolean)
			_defaultInstanceRegionAdded = Value
		End Set
	End Property

	Public Property References() As TermCollection
		Get
			' Created lazily, so the getter returns an empty collection rather than Nothing unless
			' the property was explicitly set to Nothing.
			If m_References Is Nothing Then
				m_References = New TermCollection
			End If
			Return m_References
		End Get
		Set(ByVal value As TermCollection)
			m_References = Value
		End Set
	End Property


	''' <summary>
	''' Always returns an empty string, so ToTargetLanguage never has field initialization to emit
	''' and only InitializeComponent can trigger a generated constructor.
	''' </summary>
	Public Function ClassVariableInitializationToTargetLanguage() As String
		Return ""
	End Function

	Public Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
		Return True
	End Function

	Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
		Return False
	End Function


	Public Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
		' True when this class or any class up its superclass chain declares a default property;
		' the walk ends when Superclass yields Nothing, as it does for an unresolved Inherits
		' target.
		If DefaultProperty IsNot Nothing Then
			Return True
		End If

		Dim Cd As IClassDefinition = Superclass
		While Cd IsNot Nothing
			If Cd.IsTypeWithDefaultProperty Then
				Return True
			End If
			Cd = Cd.Superclass
		End While
		Return False
	End Function

	Public Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
		' Uses the nearest default property, checking this class first and then the superclass
		' recursively; returns Nothing when no class on the chain has one.
		If DefaultProperty IsNot Nothing Then
			Return DefaultProperty.Type
		End If

		Dim Cd As IClassDefinition = Superclass
		If Cd IsNot Nothing Then
			Return Cd.DefaultPropertyType
		End If
		Return Nothing
	End Function

	Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
		Get
			' Example: for partial class Form1 whose Inherits clause appears only in
			' Form1.Designer.vb, the part in Form1.vb has no token, so the loop borrows the first
			' set token among the matching parts.
			Dim st As SuperclassReferenceToken = SuperclassToken
			If st Is Nothing Then
				For Each cnt As ClassNameToken In Project.ClassNameTokensMatching(Me.Name).Contents
					If cnt IsNot Me Then
						Dim cl As ClassLine = CType(cnt.LogicalLine, ClassLine)
						If cl.SuperclassToken IsNot Nothing Then
							st = cl.SuperclassToken
							Exit For
						End If
					End If
				Next
				' No part declares Inherits, so the implicit base Object is returned.
				If st Is Nothing Then
					Return ExternalType.InstanceFor(GetType(Object))
				End If
			End If

			' An Inherits target whose Definition is Nothing yields Nothing, which ends every
			' superclass walk in this class.
			If st.Definition Is Nothing Then
				Return Nothing
			End If
			' A class defined in this project is found through its name token, so the caller gets
			' that token's ClassLine; any other definition is returned as an IClassDefinition.
			If st.Definition.IsClassNameToken Then
				Dim definitionToken As ClassNameToken = CType(st.Definition, ClassNameToken)
				Return CType(definitionToken.LogicalLine, ClassLine)
			End If
			Return CType(st.Definition, IClassDefinition)
		End Get
	End Property

	Public Property SuperclassToken() As SuperclassReferenceToken
		Get
			Return m_SuperclassToken
		End Get
		Set(ByVal value As SuperclassReferenceToken)
			m_SuperclassToken = Value
		End Set
	End Property

	Public Property Interfaces As InterfaceNameTokenCollection
		Get
			Return m_Interfaces
		End Get
		Set(ByVal value As InterfaceNameTokenCollection)
			m_Interfaces = Value
		End Set
	End Property

	Public NotOverridable Overrides Function IsClassLine() As Boolean
		Return True
	End Function

	Protected NotOverridable Overrides ReadOnly Property IdentifyingTokenType() As Type
		Get
			Return GetType(ClassToken)
		End Get
	End Property


	Protected NotOverridable Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
		Return New ClassModifierTokenCollection(tokens, startIndex, endIndex)
	End Function


	Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
		Return New ClassNameToken(t)
	End Function

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Accepts an undefined line when it has at least one logical token and a Class keyword
			' token appears anywhere among its tokens.
			If u.LogicalTokenCount = 0 Then
				Return False
			ElseIf u.Tokens.AnyTokenIs(GetType(ClassToken)) Then
				Return True
			End If

			Return False
		End Get
	End Property

	Public Sub ResolveSuperclass()
		' Superclass reads this token's Definition. This call resolves the token when the class
		' has an Inherits clause and does nothing otherwise.
		If SuperclassToken IsNot Nothing Then
			SuperclassToken.ResolveIdentifier(True)
		End If
	End Sub

	Public Overrides Function ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
		Try
			' Name lookup is delegated to the class name token; any exception is reported through
			' HandleException and counted as no match.
			Return Name.ResolveTerm(term, identifier, includeProtected)
		Catch ex As Exception
			HandleException(Project, ex)
			Return False
		End Try
	End Function


	Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' A MyApplication class in Application.Designer.vb is replaced by fixed application code
		' rather than converted line by line.
		If Name.ToTargetLanguage() = "MyApplication" AndAlso File.FileNameWithoutDirectory() = "Application.Designer.vb" Then
			Return ApplicationEventToTargetLanguage()
		End If
		Dim result As New Text.StringBuilder
		result.Append(MyBase.ToTargetLanguage())
		Dim modifiers As String = MyBase.Modifiers.ToTargetLanguage()
		If modifiers.Length > 0 Then
			result.Append(modifiers & " ")
		End If
		result.Append("class " & Name.ToTargetLanguage())
		If Me.GenericTypeDefinitions IsNot Nothing Then
			result.Append(Me.GenericTypeDefinitions.ToTargetLanguage())
		End If
		' The superclass is added to both lists. C# writes the base class and interfaces as one
		' list, while the other target splits them into extends and implements.
		Dim classTokens As New ArrayList
		Dim extensions As New ArrayList

		' A superclass rendered as Object is left out, so the header then lists only interfaces.
		If SuperclassToken IsNot Nothing AndAlso SuperclassToken.ToTargetLanguage() <> "Object" Then
			classTokens.Add(SuperclassToken)
			extensions.Add(SuperclassToken)
		End If

		Dim implementations As New ArrayList

		If Interfaces IsNot Nothing Then
			For Each i As InterfaceReferenceToken In Interfaces.Contents
				implementations.Add(i)
				extensions.Add(i)
			Next
		End If

		Dim first As Boolean = True

		' Example: class Foo inheriting Bar and implementing IA and IB gives "class Foo : Bar, IA,
		' IB" for C#, and "class Foo extends Bar implements IA, IB" otherwise.
		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			For Each t As Token In extensions
				If first Then
					result.Append(" : ")
					result.Append(t.ToTargetLanguage())
					first = False
				Else
					result.Append(", " & t.ToTargetLanguage())
				End If
			Next
		Else
			For Each t As Token In classTokens
				If first Then
					result.Append(" extends ")
					result.Append(t.ToTargetLanguage())
					first = False
				Else
					result.Append(", " & t.ToTargetLanguage())
				End If
			Next
			first = True
			For Each t As Token In implementations
				If first Then
					result.Append(" implements ")
					result.Append(t.ToTargetLanguage())
					first = False
				Else
					result.Append(", " & t.ToTargetLanguage())
				End If
			Next
		End If

		result.Append(vbCrLf)
		result.Append("{")

		Dim variableInitialization As String = ClassVariableInitializationToTargetLanguage()

		Dim initializeComponent As String = ""
		Dim addInstanceRegion As Boolean = False
		' InitializeComponent is emitted only for forms in projects flagged IsVS2005. A default
		' instance is added only when this class has been marked as needing one.
		If Project.IsVS2005 Then
			If IsWindowsForm() Then
				initializeComponent = "InitializeComponent();"
				If NeedsDefaultInstance Then
					initializeComponent &= DefaultInstanceInitialization()
					addInstanceRegion = True
				End If
			End If
		End If

		' With nothing to put in a constructor, the output ends after the opening brace and a line
		' break. For a class that is not such a form, this path is always taken, because variable
		' initialization is always empty.
		If variableInitialization.Length = 0 AndAlso initializeComponent = "" Then
			result.Append(vbCrLf)
			Return result.ToString
		End If

		'add constructor if necessary
		If Constructors().ContentsCount = 0 Then
			' Reached only when no partial part declares Sub New. A designer file gets no
			' constructor and returns the header without a trailing line break, so a form's
			' generated constructor lands in its non-designer part.
			If File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then
				Return result.ToString
			End If
			result.Append(vbCrLf)
			result.Append("public " & Name.ToTargetLanguage() & "()")
			result.Append(vbCrLf)
			result.Append("{")
			result.Append(vbCrLf)
			If variableInitialization.Length > 0 Then
				result.Append(variableInitialization)
				result.Append(vbCrLf)
			End If
			If initializeComponent.Length > 0 Then
				result.Append(initializeComponent)
				result.Append(vbCrLf)
			End If
			result.Append("}")

			' The default instance region text has each FORM_NAME replaced by the class name, for
			' example Form1.
			If addInstanceRegion Then
				result.Append(Replace(DefaultInstanceRegion(), "FORM_NAME", Name.ToTargetLanguage))
			End If
		End If
		Return result.ToString
	End Function

	''' <summary>
	''' Builds a fixed MyApplication class with two parts: an entry point that runs a new
	''' MyApplication, and a constructor using Windows authentication that subscribes base
	''' application events to handlers declared in My Project\ApplicationEvents.vb.
	''' </summary>
	Private Function ApplicationEventToTargetLanguage() As String

		Dim result As New Text.StringBuilder
		result.Append("public partial class MyApplication : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase")
		result.Append(vbCrLf)
		result.Append("{")
		result.Append(vbcrLf)

		If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
			result.Append("[STAThread]")
			result.Append(vbCrLf)
			result.Append("static void Main()")
		Else
			result.Append("/** @attribute System.STAThread() */")
			result.Append(vbCrLf)
			result.Append("public static void main(String[] args)")
		End If

		result.Append(vbCrLf)
		result.Append("{")
		result.Append(vbCrLf)
		result.Append("(new MyApplication()).Run(new string[] {});")
		result.Append(vbCrLf)
		result.Append("}")
		result.Append(vbCrLf)
		result.Append(vbCrLf)

		result.Append("[global::System.Diagnostics.DebuggerStepThrough()]public MyApplication() : base(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)")
		result.Append(vbCrLf)
		result.Append("{")
		result.Append(vbCrLf)

		' The lookup key is the upper-case relative path; when the file is absent, no events are
		' wired.
		Dim applicationEvents As VBFile = Project.VbFiles("MY PROJECT\APPLICATIONEVENTS.VB")

		If applicationEvents IsNot Nothing Then
			For Each c As ClassLine In applicationEvents.ClassLines.Contents
				If c.Name.Value = "MyApplication" Then
					' Each event is subscribed only if a routine with exactly the handler name
					' below exists in that MyApplication class; handlers with other names are not
					' wired.
					If c.ChildRoutineExists("MyApplication_NetworkAvailabilityChanged") Then
						result.Append("base.NetworkAvailabilityChanged += new Microsoft.VisualBasic.Devices.NetworkAvailableEventHandler(this.MyApplication_NetworkAvailabilityChanged);")
						result.Append(vbCrLf)
					End If
					If c.ChildRoutineExists("MyApplication_Shutdown") Then
						result.Append("base.Shutdown += new Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(this.MyApplication_Shutdown);")
						result.Append(vbCrLf)
					End If
					If c.ChildRoutineExists("MyApplication_Startup") Then
						result.Append("base.Startup += new Microsoft.VisualBasic.ApplicationServices.StartupEventHandler(this.MyApplication_Startup);")
						result.Append(vbCrLf)
					End If
					If c.ChildRoutineExists("MyApplication_StartupNextInstance") Then
						result.Append("base.StartupNextInstance += new Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventHandler(this.MyApplication_StartupNextInstance);")
						result.Append(vbCrLf)
					End If
					If c.ChildRoutineExists("MyApplication_UnhandledException") Then
						result.Append("base.UnhandledException += new Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventHandler(this.MyApplication_UnhandledException);")
						result.Append(vbcrLf)
					End If
					' Every ShutDownStyle term in this designer class's own lines is renamed to
					' ShutdownStyle.
					For Each l As LogicalLine In AllLogicalLines.Contents
						For Each t As Term In l.TermsNamed("ShutDownStyle")
							t.Value = "ShutdownStyle"
						Next
					Next
					Exit For
				End If
			Next

		End If

		Try
			' Marks this line and the next three logical lines as ignored. If fewer lines follow,
			' the exception is swallowed and the marks already set remain.
			ShouldIgnore = True
			NextLogicalLine.ShouldIgnore = True
			NextLogicalLine.NextLogicalLine.ShouldIgnore = True
			NextLogicalLine.NextLogicalLine.NextLogicalLine.ShouldIgnore = True
		Catch
		End Try
		Return result.ToString
	End Function

	Public ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
		Get
			Return Me
		End Get
	End Property

	Public Overrides Property Type() As IIdentifierDefinition
		Get
			Return MyBase.Type
		End Get
		Set(ByVal Value As IIdentifierDefinition)
			MyBase.Type = Value
		End Set
	End Property

	Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
		Get
			Return Nothing
		End Get
		Set(ByVal Value As TermCollection)
			'do nothing
		End Set
	End Property


	Public ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
		Get
			Return False
		End Get
	End Property

	Public NotOverridable Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
		Return MyBase.IsClassNameToken
	End Function

	Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
		Return False
	End Function

	Public NotOverridable Overrides Function IsRoutineNameToken() As Boolean
		Return MyBase.IsRoutineNameToken()
	End Function

	Public NotOverridable Overrides Function IsVariableNameToken() As Boolean
		Return MyBase.IsVariableNameToken()
	End Function

	Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
		Get
			Return ""
		End Get
	End Property

	Public NotOverridable Overrides Function Description() As String
		Return MyBase.Description()
	End Function

	Public Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler
		Return ""
	End Function

	Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
		' Gathers constructor lines from every partial part, so a Sub New in any part makes
		' ContentsCount nonzero.
		Constructors = New SameNamedMethods("New")
		For Each l As LogicalLine In LogicalLinesInAllMatchingClassLines().Contents
			If l.IsConstructorLine Then
				Constructors.Add(CType(l, ConstructorLine).Name)
			End If
		Next l
	End Function

	''' <summary>
	''' tests if this class implements the ICollection interface
	''' </summary>
	''' <returns>true if it does; false if it does not</returns>
	''' <remarks>it uses a hokey string comparison because I know this is the only implementation of ICollection we are going to have</remarks>
	Public Function ImplementsCollectionInterface() As Boolean
		' Compares the text of each Implements token with ICollection, ignoring case; the first
		' match returns True.
		For Each t As Token In [Implements].Contents
			If t.Value.ToUpper = "ICOLLECTION" Then
				Return True
			End If
		Next

		Return False
	End Function


	Public NotOverridable Overrides Function IsArgumentNameToken() As Boolean
		Return False
	End Function
#End Region

	Public NotOverridable Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Function IsStruct() As Boolean
		Return False
	End Function

	''' <summary>
	''' this is here so that callers do not have to call CType if possible
	''' </summary>
	Public Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
		Return Me
	End Function

	Public Function FullName() As String Implements IIdentifierDefinition.FullName
		Return FullyQualifiedNameWithoutModule
	End Function

	Public Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
		' IsArray is always False here, so indexability depends only on a default property
		' somewhere on the superclass chain.
		If IsTypeWithDefaultProperty Then
			Return True
		End If
		If IsArray Then
			Return True
		End If
		Return False
	End Function

	Public Function IsSubClassOf(ClassBeingDefined As ClassLine) As Boolean
		' Returns False for Nothing and for the class itself; otherwise climbs Superclass until it
		' meets the given class or reaches Nothing. Example: with C inheriting B and B inheriting
		' A, C.IsSubClassOf(A) is True and A.IsSubClassOf(C) is False.
		If ClassBeingDefined Is Nothing Then Return False
		If ClassBeingDefined Is Me Then Return False

		Dim parentClass As IClassDefinition = Superclass
		While parentClass IsNot Nothing
			If parentClass Is ClassBeingDefined Then
				Return True
			End If
			parentClass = parentClass.Superclass
		End While
		Return False
	End Function

	''' <summary>
	''' returns false since it is not an object declared outside of this project
	''' </summary>
	Public Overrides Function IsExternalObject() As Boolean
		Return False
	End Function


	Public Overrides Function IsTypeNameToken() As Boolean
		Return MyBase.IsTypeNameToken()
	End Function


	Public Overrides Function IsSubNameToken() As Boolean
		Return MyBase.IsSubNameToken
	End Function

	''' <summary>
	''' looks for a superclass with name System.Windows.Forms.Form
	''' </summary>
	Public Function IsWindowsForm() As Boolean
		Try
			' Checks every partial part's chain, so an Inherits System.Windows.Forms.Form in the
			' designer part alone is enough; an exception is reported and treated as not a form.
			For Each cl As ClassLine In AllMatchingClassLines.Contents
				Dim classDefinition As IClassDefinition = cl.Superclass
				While classDefinition IsNot Nothing
					If classDefinition.FullName() = "System.Windows.Forms.Form" Then
						Return True
					End If
					classDefinition = classDefinition.Superclass
				End While
			Next
			Return False
		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try
	End Function

	Public Function IsGeneratedByWindowsFormsDesigner() As Boolean
		' Requires both a form ancestor and a file name ending in .Designer.vb, in any letter
		' case.
		If Not IsWindowsForm() Then Return False
		If File.FileNameWithoutDirectory.ToUpper Like "*.DESIGNER.VB" Then Return True

		Return False
	End Function

	''' <summary>
	''' returns the set of class lines including this one that match the name of this class
	''' </summary>
	Public Function AllMatchingClassLines() As LogicalLineCollection
		Dim result As New LogicalLineCollection
		Try
			' Includes this class itself; if an exception occurs, the parts collected so far are
			' returned.
			For Each cnt As ClassNameToken In Project.ClassNameTokensMatching(Me.Name).Contents
				result.Add(cnt.LogicalLine)
			Next
			Return result
		Catch ex As Exception
			HandleException(ex)
			Return result
		End Try
	End Function

	''' <summary>
	''' returns all the logical lines from classes other than this with the same name
	''' as this class
	''' </summary>
	Public Function LogicalLinesInAllMatchingClassLines() As LogicalLineCollection
		Dim result As New LogicalLineCollection
		' Unlike the summary says, this class's own lines are included, because
		' AllMatchingClassLines contains this part too.
		For Each cl As ClassLine In AllMatchingClassLines.Contents
			result.Add(cl.AllLogicalLines)
		Next
		Return result
	End Function

	''' <summary>
	''' returns all the class lines other than this with the same name as this one
	''' </summary>
	Public Function OtherMatchingClassLines() As LogicalLineCollection
		Dim result As New LogicalLineCollection
		Try

			For Each cnt As ClassNameToken In Project.ClassNameTokensMatching(Me.Name).Contents
				' Skips only the part that is this line.
				If cnt.LogicalLine Is Me Then Continue For
				result.Add(cnt.LogicalLine)
			Next

			Return result
		Catch ex As Exception
			HandleException(ex)
			Return result
		End Try
	End Function

	Public Property NeedsDefaultInstance As Boolean
		Get
			Return _needsDefaultInstance
		End Get
		Set(value As Boolean)
			'true from any one is true for all
			If Not value Then
				For Each c As ClassLine In AllMatchingClassLines.Contents
					c._needsDefaultInstance = False
				Next
				Exit Property
			End If

			For Each cl As ClassLine In AllMatchingClassLines.Contents
				If cl._needsDefaultInstance Then Exit Property
			Next

			For Each cl As ClassLine In AllMatchingClassLines.Contents
				If cl.IsGeneratedByWindowsFormsDesigner Then Continue For
				cl._needsDefaultInstance = True
			Next
		End Set
	End Property

	Public Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
		Return False
	End Function

	Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
		Return False
	End Function

	Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
		Return False
	End Function

	Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
		Return False
	End Function

	Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField
		Return False
	End Function

	Public Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
		Try
			' Searches only this part's own lines, not other partial parts. The first property
			' marked Default wins; if none is found or an exception occurs, the result is an empty
			' string.
			For Each l As LogicalLine In AllLogicalLines.Contents
				If l.IsPropertyLine Then
					Dim p As PropertyLine = CType(l, PropertyLine)
					If p.IsDefault Then
						Return p.Name.ToTargetLanguage

					End If
				End If
			Next
		Catch ex As Exception
			HandleException(ex)
		End Try

		Return ""
	End Function

End Class
