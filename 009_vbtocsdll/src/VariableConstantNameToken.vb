''' <summary>
''' Name token of a declared variable or constant, linked back to its VariableConstantDefinition. It
''' answers whether the name is an array, resolves member terms through System.Array or through its
''' declared type, and reports whether it is declared with type "Type" or as Shared. Each answer is
''' read from the linked definition or from the containing declaration line, and each gives False
''' when that information is missing.
''' </summary>
Public MustInherit Class VariableConstantNameToken : Inherits DefiningIdentifierToken

	Private m_Definition As VariableConstantDefinition

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub

	Protected Sub New(ByVal s As String)
		MyBase.new(s)
	End Sub

	Public Property Definition() As VariableConstantDefinition
		Get
			Return m_Definition
		End Get
		Set(ByVal value As VariableConstantDefinition)
			m_Definition = value
		End Set
	End Property

	Public Overrides Function IsVariableConstantNameToken() As Boolean
		Return True
	End Function

	''' <summary>
	''' True only when the definition has an array part with at least one token; the paren pairs
	''' that the reflection constructor adds for array parameters count.
	''' </summary>
	Public Overrides ReadOnly Property IsArray() As Boolean
		Get
			If IsNothing(Definition) Then Return False
			If IsNothing(Definition.ArrayDefinition) Then Return False
			If Definition.ArrayDefinition.ContentsCount > 0 Then
				Return True
			End If
			Return False
		End Get
	End Property


	''' <summary>
	''' For array names, members of System.Array such as Length are tried first. Otherwise the
	''' lookup goes to the declared type. It returns False when there is no definition or type, or
	''' when the type is a TypeNameToken whose Definition is this same name, which stops a lookup
	''' that would lead back to itself.
	''' </summary>
	Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
		Get
			Dim testType As IIdentifierDefinition

			If Definition Is Nothing Then
				Return False
			End If

			' arrays are implemented using Systen.Array, regardless of their underlying type
			' if we resolve to this item as an array and still are able to resolve to system.array
			' must be # an array
			If IsArray Then
				If ExternalType.InstanceFor(GetType(System.Array)).ResolveTerm(term, "", False) Then Return True
			End If

			' otherwise we keep going with our type
			testType = Definition.Type
			If testType Is Nothing Then
				Return False
			End If

			If testType.IsTypeNameToken Then
				If CType(testType, TypeNameToken).Definition Is Me Then
					Return False
				End If
			End If

			' includeProtected is always passed as False here, whatever the caller asked for.
			Return Definition.Type(term, identifier, False)
		End Get
	End Property

	''' <summary>
	''' True only when the declared type is a TypeNameToken whose text is exactly "Type". A missing
	''' definition or any other type kind fails the cast and gives False.
	''' </summary>
	Public Overrides Function IsTypeDefinition() As Boolean
		Try
			Return DirectCast(Definition.Type, TypeNameToken).Value = "Type"
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Reads the Shared modifier from the containing declaration line; names on other kinds of line
	''' give False. Exceptions are reported through HandleException and also give False.
	''' </summary>
	Public Overrides Function IsShared() As Boolean
		Try
			Dim t As LogicalLine = LogicalLine
			If t.IsVariableConstantDeclarationLine Then
				Return DirectCast(t, VariableConstantDeclarationLine).Modifiers.IsShared
			Else
				Return False
			End If
		Catch e As Exception
			HandleException(Project, e)
			Return False
		End Try
	End Function

End Class
