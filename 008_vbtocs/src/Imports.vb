' Turns Visual Basic Imports lines into import definitions and emits them as C# using directives
' or Java-style imports. ImportsLine.Parse splits the names after the keyword at commas into an
' ImportDefinitionCollection and adds it to the file's list. Each ImportDefinition reads either a
' plain name or a three-token alias form, and records the imported name in the project's namespace
' set. ResolveAlias later rewrites identifiers that begin with an alias into the full imported
' name, then resolves them again.
Option Strict Off
Option Explicit On 
Imports System

Public NotInheritable Class ImportsLine
	Inherits NonAggregateLogicalLine
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	
	Private m_ImportDefinitions As ImportDefinitionCollection
	Public Property ImportDefinitions() As ImportDefinitionCollection
		Get
			Return m_ImportDefinitions
		End Get
		Set(ByVal Value As ImportDefinitionCollection)
			m_ImportDefinitions = Value
		End Set
	End Property
	
	Public Overrides Function IsImportsLine() As Boolean
		Return True
	End Function
	
	''' <summary>
	''' Matches any line whose first logical token is the Imports keyword; an empty line fails the
	''' count check first.
	''' </summary>
	Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then
				Match = False
			ElseIf u.FirstLogicalToken.IsImportsToken() Then 
				Match = True
			Else
				Match = False
			End If
		End Get
	End Property
	
	''' <summary>
	''' Needs the keyword plus at least one name, so a bare "Imports" fails.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		If LogicalTokenCount() < 2 Then
			Parse = False
			Exit Function
		End If
		
		Dim lastToken As Token = LastLogicalToken()
		
		If lastToken Is Nothing Then
			Parse = False
			Exit Function
		End If
		
		' The collection spans the second through the last token, which skips the keyword; the
		' same object is kept here and added to the file's ImportDefinitions.
		ImportDefinitions = New ImportDefinitionCollection(Me, SecondLogicalToken().LogicalLineIndex, lastToken.LogicalLineIndex)
		File.ImportDefinitions.Add(ImportDefinitions)
		Parse = True
	End Function
	
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			ShouldConvertToTargetLanguage = False
		End Get
	End Property
	
	''' <summary>
	''' Relies on Parse having set ImportDefinitions; each definition adds its own problems after
	''' the line's.
	''' </summary>
	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		
		Dim i As ImportDefinition
		For Each i In ImportDefinitions.Contents
			i.InsertVBCodeProblems()
		Next 
	End Sub
End Class
Public NotInheritable Class ImportedNamespaceIndexedCollection
	Inherits VBConverterIndexedObjectCollection
	
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub Add(ByVal nameSpaceName As String)
		' Keyed by the namespace name itself and added only when Contains reports it absent, so each
		' name is held once.
		If Not Contains(nameSpaceName) Then
			Add(nameSpaceName, nameSpaceName)
		End If
	End Sub
	
End Class
Public NotInheritable Class ImportDefinitionCollection
	Inherits VBConverterObjectCollection
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Each pass takes the tokens from i up to the next comma as one definition. For "Imports A,
	''' B", with A at 1, the comma at 2 and B at 3, it builds definitions for 1..1 and 3..3.
	''' </summary>
	Public Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Me.New()
		Dim i As Integer
		Dim nextIndex As Integer
		For i = startIndex To endIndex
			Dim t As Token = CType(line.Tokens.Contents(i), Token)
			
			Dim s As Integer = i
			nextIndex = line.IndexOf(GetType(CommaToken), s)
			If nextIndex = -1 Then nextIndex = endIndex + 1
			Add(New ImportDefinition(line, s, nextIndex - 1))
			' Setting i to the comma's index lets Next step past the comma; with no comma, i moves
			' beyond endIndex and the loop ends.
			i = nextIndex
		Next 
	End Sub
	
	''' <summary>
	''' Only a first term on a type name token is tried. The definitions are checked in order, and
	''' the first alias whose rewritten name resolves to a definition wins.
	''' </summary>
	Public Function ResolveAlias(ByVal firstTerm As Term) As Boolean
		Try
			' an identifier may reference an imported name using an alias
			
			If Not firstTerm.Token.IsTypeNameToken() Then
				ResolveAlias = False
				Exit Function
			End If
			
			Dim i As ImportDefinition
			For Each i In Contents
				Dim aliasName As ImportAliasNameToken = i.AliasName
				If Not aliasName Is Nothing Then
					If aliasName.Value.ToUpper() = firstTerm.g.ToUpper() Then
						' The alias prefix is swapped for the imported name. With alias "WF" for
						' "System.Windows.Forms", "WF.Form" becomes "System.Windows.Forms.Form".
						' The rewritten value stays on the token even when it then fails to
						' resolve.
						Dim newText As String = i.TypeName.Value & Mid(firstTerm.Token.Value, aliasName.Value.Length + 1)
						firstTerm.Token.Value = newText
						CType(firstTerm.Token, IdentifierReferenceToken).ResolveIdentifier(False)
						If Not CType(firstTerm.Token, IdentifierReferenceToken).Definition Is Nothing Then
							ResolveAlias = True
							Exit Function
						End If
					End If
				End If
			Next 
			
			ResolveAlias = False
		Catch y As Exception
			HandleException(y)
			ResolveAlias = False
		End Try
	End Function
End Class
Public NotInheritable Class ImportDefinition
	Inherits VBConverterObject
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' One token is a plain import. Three tokens are read as alias, separator, name, and the middle
	''' token is not examined. Any other count marks the line with ParseError and returns, leaving
	''' TypeName and TypeNameString as Nothing and registering nothing.
	''' </summary>
	Public Sub New(ByVal ownerLine As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Me.New()
		AliasName = Nothing
		TypeName = Nothing
		Me.Line = ownerLine
		If startIndex = endIndex Then
			TypeName = New ImportTypeNameToken(CType(ownerLine.Tokens.Contents(startIndex), Token))
		ElseIf startIndex + 2 = endIndex Then 
			AliasName = New ImportAliasNameToken(CType(ownerLine.Tokens.Contents(startIndex), Token))
			TypeName = New ImportTypeNameToken(CType(ownerLine.Tokens.Contents(endIndex), Token))
		Else
			ownerLine.ParseError = True
			Exit Sub
		End If
		TypeNameString = TypeName.Value
		' Records the name in the project-wide set, which holds each namespace only once.
		Line.File.Project.AllImportedNamespaces.Add(TypeName.Value)
	End Sub
	
	Private m_TypeNameString As String
	Public Property TypeNameString() As String
		Get
			Return m_TypeNameString
		End Get
		Set(ByVal Value As String)
			m_TypeNameString = Value
		End Set
	End Property
	
	Private m_Line As ImportsLine
	Public Property Line() As ImportsLine
		Get
			Return (m_Line)
		End Get
		Set(ByVal Value As ImportsLine)
			m_Line = Value
		End Set
	End Property
	
	Private m_AliasName As ImportAliasNameToken
	Public Property AliasName() As ImportAliasNameToken
		Get
			AliasName = m_AliasName
		End Get
		Set(ByVal Value As ImportAliasNameToken)
			m_AliasName = Value
		End Set
	End Property
	
	Private m_TypeName As ImportTypeNameToken
	Public Property TypeName() As ImportTypeNameToken
		Get
			Return (m_TypeName)
		End Get
		Set(ByVal Value As ImportTypeNameToken)
			m_TypeName = Value
		End Set
	End Property
	
	Public Function Project() As VBProjectFile
		Project = Line.Project
	End Function
	
	''' <summary>
	''' An aliased import is reported as an Import_Alias problem on its line, with the alias text in
	''' the description.
	''' </summary>
	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		
		If Not AliasName Is Nothing Then
			InsertLineProblem(Line, ProblemTypes.Import_Alias, SubstituteLongDescription(ProblemTypes.Import_Alias, AliasName.Value))
		End If
	End Sub
	
	''' <summary>
	''' Aliases are written only for C# when IsDotNetFramework20 is set, as "using WF = ...;".
	''' Otherwise the alias is dropped and only the type name is emitted.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		If TargetLanguage = TargetLanguageType.CSharp Then
			If IsDotNetFramework20 Then
				If AliasName Is Nothing Then
					ToTargetLanguage = "using " & TypeName.ToTargetLanguage("") & ";"
				Else
					ToTargetLanguage = "using " & AliasName.ToTargetLanguage("") & " = " & TypeName.ToTargetLanguage("") & ";"
				End If
			Else
				ToTargetLanguage = "using " & TypeName.ToTargetLanguage("") & ";"
			End If
		Else
			' Any target other than C# gets a wildcard "import name.*;" statement, with no alias.
			ToTargetLanguage = "import " & TypeName.ToTargetLanguage("") & ".*;"
		End If
	End Function
End Class
Public NotInheritable Class ImportAliasNameToken
	Inherits DefiningIdentifierToken
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	
	Public Sub New(ByVal lineTokens As LogicalLineTokenCollection, ByVal lineIndex As Integer, ByVal tokenValue As String, ByVal inAttribute As Boolean)
		MyBase.New(lineTokens, lineIndex, tokenValue, inAttribute)
	End Sub
	
	Public Overrides Function IsImportAliasNameToken() As Boolean
		IsImportAliasNameToken = True
	End Function
End Class
