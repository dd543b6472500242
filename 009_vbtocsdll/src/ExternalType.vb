' Wraps a reflected System.Type so the converter can treat a library type like one of its own
' class definitions. InstanceFor keeps one shared wrapper per Type in a process-wide Hashtable
' until ClearCache replaces the table. The default indexers look names up in this order: a string
' name is tried as a constructor (for New), then as a loadable type, then as a member of this
' type, then through each implemented interface. Overloads are narrowed by scoring them against
' the calling arguments. ResolveTerm uses this lookup to bind a parsed term to its definition, and
' most lookups turn exceptions into Nothing.
Option Strict Off
Option Explicit On
Public Class ExternalType
	Inherits ExternalObject
	Implements IClassDefinition
	
	#Region "Class Variables"
	''' <summary>
	''' The wrapped type, which every query reads; the parameterless constructor leaves it Nothing.
	''' </summary>
	Public m_Type As System.Type
	Private _memberCache As System.Collections.Hashtable = New System.Collections.Hashtable
	#End Region
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As System.Type)
		m_Type = t
	End Sub
	#End Region
	
	'could be a problem here in parallel?
	Public Shared Function InstanceFor(ByVal t As System.Type) As ExternalType
		' The first request for a type stores a new wrapper, and later requests return that same
		' object. If the table access throws, the error goes to HandleException and an uncached
		' wrapper is returned instead.
		Try
			If Not _externalTypeCache.ContainsKey(t) Then
				_externalTypeCache.Add(t, New ExternalType(t))
			End If
			
			InstanceFor = _externalTypeCache(t)
		Catch ex As System.Exception
			HandleException(ex)
			InstanceFor = New ExternalType(t)
		End Try
		
	End Function
	
	''' <summary>
	''' Shared cache keyed by System.Type. ClearCache swaps in a new table rather than emptying this
	''' one, so wrappers handed out earlier stay usable but new calls build fresh ones.
	''' </summary>
	Private Shared _externalTypeCache As System.Collections.Hashtable = New System.Collections.Hashtable
	
	Public Shared Function InstanceFor(ByVal e As ExternalType) As ExternalType
		' Routes through the underlying Type, so a wrapper made directly with New is exchanged for
		' the cached one.
		Return InstanceFor(e.m_Type)
	End Function
	
	Public Shared Sub ClearCache()
		_externalTypeCache = New System.Collections.Hashtable
	End Sub
	
	Public Overrides Function IsExternalType() As Boolean
		Return True
	End Function
	
	Public ReadOnly Property Name() As String Implements IClassDefinition.Name
		Get
			Return m_Type.Name
		End Get
	End Property
	
	Public Overrides Function FullName() As String Implements IClassDefinition.FullName
		Return m_Type.FullName
	End Function
	
	Public ReadOnly Property Superclass() As IClassDefinition Implements IClassDefinition.Superclass
		Get
			' Interfaces and Object have no BaseType, so the chain ends here with Nothing;
			' IsTypeWithDefaultProperty relies on that to stop.
			If IsNothing(m_Type.BaseType) Then Return Nothing
			Return ExternalType.InstanceFor(m_Type.BaseType)
		End Get
	End Property
	
	Default Public ReadOnly Property GetExternalObject(ByVal t As IdentifierToken, Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1, Optional ByVal includeProtected As Boolean = False, Optional ByVal callingArguments As ArgumentCollection = Nothing) As ExternalObject
		Get
			Try
				' An endingTerm of -1 means up to the last term. The joined terms are tried first
				' as a type name, case-insensitively and without throwing, and only then as a
				' member of this type through ModMain.GetMember. callingArguments is not used in
				' this overload.
				If endingTerm = -1 Then endingTerm = t.Terms.Ubound
				Dim termString As String = t.Name(startingTerm, endingTerm)
				If termString.Length = 0 Then Return Nothing
				Dim typeObject As System.Type = System.Type.GetType(termString, False, True)
				If Not IsNothing(typeObject) Then Return ExternalType.InstanceFor(typeObject)
				Dim memberInfo As System.Reflection.MemberInfo = ModMain.GetMember(m_Type, termString, includeProtected)
				If Not IsNothing(memberInfo) Then Return ExternalMemberInfo.InstanceFor(memberInfo)
				Return Nothing
			Catch ex As System.Exception
				Return Nothing
			End Try
		End Get
	End Property
	
	Default Public ReadOnly Property GetExternalObject(ByVal name As String, Optional ByVal includeProtected As Boolean = False, Optional ByVal callingArguments As ArgumentCollection = Nothing) As ExternalObject
		Get
			Try
				' Lookup order matters. A name of New, in any case, first tries a constructor
				' picked by the arguments. Otherwise, or if none fits, the name is tried as a
				' type, then as a member here, then in each interface, and the first hit wins. Any
				' exception yields Nothing.
				If name.Length = 0 Then Return Nothing
				If name.ToUpper = "NEW" Then
					Dim constructor As ExternalMemberInfo = GetConstructor(callingArguments)
					If Not IsNothing(constructor) Then Return constructor
				End If
				Dim e As ExternalType = GetExternalType(name)
				If Not IsNothing(e) Then Return e
				Dim m As ExternalMemberInfo = GetMember(name, includeProtected, callingArguments)
				If Not IsNothing(m) Then Return m
				Dim interfaces() As System.Type = m_Type.GetInterfaces
				For Each i As System.Type In interfaces
					e = ExternalType.InstanceFor(i)
					' Indexing the interface's wrapper reruns this same lookup, so the interfaces
					' of that interface are searched as well.
					m = e(name, includeProtected, callingArguments)
					If Not IsNothing(m) Then Return m
				Next
				Return Nothing
			Catch ex As System.Exception
				Return Nothing
			End Try
		End Get
	End Property
	
	Public Function GetMember(ByVal name As String, ByVal includeProtected As Boolean, ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
		' Searches public members, instance and static, case-insensitively, and adds non-public
		' ones when includeProtected is set. When several overloads share the name,
		' BestMemberMatchForArguments chooses among them.
		Try
			Dim bindingFlags As System.Reflection.BindingFlags
			
			If includeProtected Then
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic
			Else
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public
			End If
			
			Dim mi As ExternalMemberInfo
			
			Dim miArray() As System.Reflection.MemberInfo
			Try
				miArray = m_Type.GetMember(name, bindingFlags)
			Catch ex As System.Exception
				' A reflection error here does not fail the lookup; it moves on to the interface
				' fallback.
				GoTo CheckForInterface
			End Try
			
			If miArray.Length > 0 Then
				mi = BestMemberMatchForArguments(miArray, callingArguments)
				GoTo DoneOK
			End If
			
CheckForInterface:
			' For an interface with no direct match, an inherited interface named with a leading
			' underscore is searched in its place. For example, a search on an interface Foo moves
			' to _Foo.
			If m_Type.IsInterface Then
				Dim possibleImplementation As System.Type = m_Type.GetInterface("_" & m_Type.Name, True)
				If Not IsNothing(possibleImplementation) Then
					Dim c As ExternalType = ExternalType.InstanceFor(possibleImplementation)
					mi = c.GetMember(name, includeProtected, callingArguments)
					GoTo DoneOK
				End If
			End If
			
			mi = Nothing
			
DoneOK: 
			Dim k As Integer = 0
			If Not IsNothing(callingArguments) Then k = callingArguments.ContentsCount
			
			Return mi
		Catch ex As System.Exception
			Return Nothing
		End Try
	End Function
	
	''' <summary>
	''' Wraps each candidate and keeps the first one with the strictly highest ScoreDefinition
	''' result. Because the best score starts at 0, a list where every candidate scores 0 or less
	''' gives Nothing. For example, scores 0, 2, 2 pick the second candidate.
	''' </summary>
	Public Function BestMemberMatchForArguments(ByVal miArray() As System.Reflection.MemberInfo, ByVal a As ArgumentCollection) As IIdentifierDefinition
		Dim highestSoFar As IIdentifierDefinition = Nothing
		Dim highestScoreSoFar As Integer = 0
		Dim thisScore As Integer = -1
		Dim thisIIdentifierDefinition As IIdentifierDefinition
		For Each mi As System.Reflection.MemberInfo In miArray
			thisIIdentifierDefinition = ExternalMemberInfo.InstanceFor(mi)
			thisScore = ScoreDefinition(thisIIdentifierDefinition, a)
			If thisScore > highestScoreSoFar Then
				highestScoreSoFar = thisScore
				highestSoFar = thisIIdentifierDefinition
			End If
		Next 
		Return highestSoFar
	End Function
	
	Public Function GetMethod(ByVal name As String, ByVal includeProtected As Boolean, ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
		' Unlike GetMember, this leaves static methods out and uses reflection's single-method
		' lookup. That lookup throws when overloads are ambiguous, and the exception becomes
		' Nothing here.
		Try
			Dim bindingFlags As System.Reflection.BindingFlags
			
			If includeProtected Then
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic
			Else
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public
			End If
			
			Dim mi As System.Reflection.MethodInfo = m_Type.GetMethod(name, bindingFlags)
			
			If mi Is Nothing Then Return Nothing
			
			Return ExternalMemberInfo.InstanceFor(mi)
		Catch ex As System.Exception
			Return Nothing
		End Try
	End Function
	
	Public Function GetProperty(ByVal name As String, ByVal includeProtected As Boolean, ByVal types() As System.Type) As ExternalMemberInfo
		' types selects an indexed property by its parameter types. Only instance properties are
		' searched, and any reflection error yields Nothing.
		Try
			Dim bindingFlags As System.Reflection.BindingFlags
			
			If includeProtected Then
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic
			Else
				bindingFlags = System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public
			End If
			
			Dim pi As System.Reflection.PropertyInfo = m_Type.GetProperty(name, bindingFlags, Nothing, Nothing, types, Nothing)
			
			If pi Is Nothing Then Return Nothing
			
			Return ExternalMemberInfo.InstanceFor(pi)
		Catch ex As System.Exception
			Return Nothing
		End Try
	End Function
	
	Public Function GetExternalType(ByVal name As String) As ExternalType
		Dim t As System.Type
		Try
			' Case-insensitive, and a miss returns Nothing instead of throwing. A name without an
			' assembly qualifier is only found in the executing assembly or the core library.
			t = System.Type.GetType(name, False, True)
		Catch ex As System.Exception
			t = Nothing
		End Try
		If Not IsNothing(t) Then Return InstanceFor(t)
		Return Nothing
	End Function
	
	Public Function GetConstructor(ByVal callingArguments As ArgumentCollection) As ExternalMemberInfo
		Try
			' Only public constructors are considered, and a type without any yields Nothing;
			' argument scoring picks among the overloads.
			Dim a() As System.Reflection.ConstructorInfo = m_Type.GetConstructors
			If a Is Nothing OrElse a.Length = 0 Then Return Nothing
			Return BestMemberMatchForArguments(a, callingArguments)
		Catch ex As System.Exception
			Return Nothing
		End Try
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String Implements ConvertsToTargetLanguage.ToTargetLanguage
		' Emits the namespace-qualified reflected name, so the generated code does not depend on
		' imported namespaces.
		Return m_Type.FullName
	End Function
	
	Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
		Get
			Try
				' Only the last term carries calling arguments, taken from its identifier
				' reference token, so overloads can be chosen there. Earlier terms are looked up
				' by name alone.
				If IsNothing(term) Then Return False
				Dim a As ArgumentCollection = Nothing
				If term.IsLastTerm Then
					Dim irt As IdentifierReferenceToken = CType(term.Token, IdentifierReferenceToken)
					a = irt.CallingArguments
				End If
				Dim theEO As ExternalObject
				If identifier = "" Then
					theEO = Me(term.Text, includeProtected, a)
				Else
					' An explicit identifier is tried first, and term.Text is the fallback.
					Dim savedId As String = identifier
					theEO = Me(identifier, includeProtected, a)
					If IsNothing(theEO) Then theEO = Me(term.Text, includeProtected, a)
				End If
				' The found object is stored only if the term accepts it; otherwise control falls
				' out of the Try and the property returns its default, False.
				If IsNothing(theEO) Then Return False
				If term.CanAssignDefinition(theEO) Then
					term.Definition = theEO
					term.ResolutionType = ModResolutionTypes.ResolutionType.EXTERNAL_TYPE
					Return True
				End If
			Catch ex As System.Exception
				Return False
			End Try
		End Get
	End Property
	
	Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
		Return MyBase.IsClassNameToken
	End Function
	
	Public Overrides Property Terms() As TermCollection
		Get
			' Builds a new collection from the full name on every read; the setter discards
			' whatever is assigned.
			Return New TermCollection(m_Type.FullName, Nothing)
		End Get
		Set(ByVal Value As TermCollection)
			
		End Set
	End Property
	
	Public Overrides Property Type() As IIdentifierDefinition
		Get
			' An external type is its own type, so this returns the wrapper itself and ignores
			' assignments.
			Return Me
		End Get
		Set(ByVal Value As IIdentifierDefinition)
			
		End Set
	End Property
	
	Public Overrides ReadOnly Property Self() As VBConverterObject Implements IClassDefinition.Self
		Get
			Return Me
		End Get
	End Property
	
	Public Overrides ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
		Get
			Return m_Type.IsArray
		End Get
	End Property
	
	Public Overrides Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
		' String is excluded by name before the reflection check, which also makes IsIndexable
		' false for it.
		If FullName = "System.String" Then Return False
		
		Dim defMembers() As System.Reflection.MemberInfo = m_Type.GetDefaultMembers()
		If Not IsNothing(defMembers) AndAlso defMembers.Length > 0 Then Return True
		
		Dim c As IClassDefinition = Superclass
		' Walks the base classes until Superclass returns Nothing at the root.
		Do Until IsNothing(c)
			If c.IsTypeWithDefaultProperty Then Return True
			c = c.Superclass
		Loop 
		
		Return False
	End Function
	
	Public Overrides Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
		Return True
	End Function
	
	Public Overrides Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
		Try
			' Collects the public constructors into a set named New. On any error an empty,
			' unnamed set is returned instead.
			Constructors = New SameNamedMethods("New")
			Dim mis() As System.Reflection.MemberInfo = m_Type.GetMembers()
			For Each mi As System.Reflection.MemberInfo In mis
				If mi.MemberType = System.Reflection.MemberTypes.Constructor Then
					Dim t As ExternalMemberInfo = ExternalMemberInfo.InstanceFor(mi)
					Constructors.Add(t)
				End If
			Next 
		Catch ex As System.Exception
			Return New SameNamedMethods
		End Try
	End Function
	
	Public Overrides Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
		Dim i() As System.Type = Me.m_Type.GetInterfaces
		For Each cl As System.Type In i
			' Only the simple interface name is compared, so the non-generic
			' System.Collections.ICollection matches while the generic ICollection`1 does not.
			If cl.Name = "ICollection" Then Return True
		Next 
		Return False
	End Function
	
	Public Overrides Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
		Return False
	End Function
	
	Public Overrides Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
		Try
			' The first default member is assumed to be a property; if it is not, the failed cast
			' makes the result Nothing.
			Dim m() As System.Reflection.MemberInfo = m_Type.GetDefaultMembers()
			If m.Length = 0 Then Return Nothing
			Dim p As System.Reflection.PropertyInfo = CType(m(0), System.Reflection.PropertyInfo)
			Return ExternalType.InstanceFor(p.PropertyType)
		Catch ex As System.Exception
			Return Nothing
		End Try
	End Function
	
	Public Overrides Function SystemType() As System.Type
		Return m_Type
	End Function
	
	Public Overrides Function IsIndexable() As Boolean
		' Arrays, and types with a default member in the class or one of its bases, can be
		' indexed.
		If IsArray Then Return True
		If IsTypeWithDefaultProperty Then Return True
		Return False
	End Function
	
	Public Overrides Function DefaultPropertyName() As String
		Try
			' Returns the first default member's name, such as Item for many collection types, or
			' an empty string when there is none. Errors are passed to HandleException.
			Dim m() As System.Reflection.MemberInfo = m_Type.GetDefaultMembers()
			If m.Length > 0 Then Return m(0).Name
			Return ""
		Catch ex As System.Exception
			HandleException(ex)
			Return ""
		End Try
	End Function
	
End Class
