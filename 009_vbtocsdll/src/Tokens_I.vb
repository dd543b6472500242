' Supplies the keyword, literal, name and operator tokens, the Inherits and Interface logical
' lines, and several built-in statement rewriters that turn Visual Basic into C#, plus a
' checksummed key generator. Line classes are chosen by their shared Match over an UndefinedLine,
' and then Parse runs. InheritsLine.Parse writes its base names into the parent ClassLine or
' InterfaceLine, where InterfaceLine.ToTargetLanguage, ResolveSuperInterfaces and
' InterfaceNameToken.ResolveTerm read them later. Built-in statements such as IsNothingStatement
' and JoinFunction need Match to succeed first, because Match stores the expression, arguments and
' ending position that ToTargetLanguage reads. Keyword tokens take their Value from their Keyword.
Imports System.IO
Imports System.Security.Cryptography

Public NotInheritable Class ImportsToken
	Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Imports"
        End Get
    End Property

    Public Overrides Function IsImportsToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' C# output is "using"; every other target gets the lowercase "imports".
        If TargetLanguage = TargetLanguageType.CSharp Then
            Return "using"
        Else
            Return "imports"
        End If

    End Function

End Class 'ImportsToken

''' <summary>
''' Marks a type name that appears in an Imports line; all constructors pass straight through to
''' TypeNameToken.
''' </summary>
Public NotInheritable Class ImportTypeNameToken
    Inherits TypeNameToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsImportTypeNameToken() As Boolean
        Return True
    End Function

End Class 'ImportTypeNameToken

''' <summary>
''' Abstract base for keyword tokens that report themselves as information functions; subclasses
''' still supply Keyword.
''' </summary>
Public MustInherit Class InformationFunctionToken
    Inherits KeywordToken

    Public Overrides Function IsInformationFunctionToken() As Boolean
        Return True
    End Function

End Class 'InformationFunctionToken

''' <summary>
''' Represents an Inherits line inside a class or interface block; what it parses is stored on the
''' parent line rather than emitted here.
''' </summary>
Public NotInheritable Class InheritsLine
	Inherits NonAggregateLogicalLine

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' An empty line can't be an Inherits line; otherwise the first logical token alone
			' decides.
			If u.LogicalTokenCount < 1 Then
				Return False
			End If
			If u.FirstLogicalToken().IsInheritsToken Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsInheritsLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean

        ' The keyword and at least one base name are needed; "Inherits" alone makes Parse fail.
        If LogicalTokenCount < 2 Then
            Return False
        End If

        If Parent.IsClassLine Then
            Dim pcl As ClassLine
            Dim tmp As Token
            Dim lp As LeftParenToken

            pcl = CType(Parent, ClassLine)
            ' A class has a single base, so only the second token becomes the superclass
            ' reference.
            pcl.SuperclassToken = New SuperclassReferenceToken(SecondLogicalToken)
			' For a generic base such as "Inherits List(Of T)", the third token is "(" followed by
			' "Of", and the tokens from that "(" through its matching ")" are kept as
			' GenericDefinition.
			tmp = ThirdLogicalToken
			If Not tmp Is Nothing Then
				If tmp.IsLeftParenToken Then
					lp = CType(tmp, LeftParenToken)
					tmp = tmp.NextLogicalToken
					If Not tmp Is Nothing Then
						If tmp.IsOfToken Then
							pcl.GenericDefinition = New TokenCollection(Tokens, lp.LogicalLineIndex, lp.MatchingRightParenToken.LogicalLineIndex)
						End If
					End If
				End If
			End If
			' The superclass token's collection is pointed at the parent class line, so the token
			' reports that line rather than this Inherits line.
			pcl.SuperclassToken.LogicalLineTokenCollection.Line = Parent
			Return True
		End If

		' An interface may inherit several interfaces, so every token from the second through the
		' last goes into the collection, which drops the keyword and commas; for example "Inherits
		' IA, IB" yields IA and IB.
		If Parent.IsInterfaceLine Then
			Dim tmp As Token
			Dim pIl As InterfaceLine

			pIl = CType(Parent, InterfaceLine)
			tmp = LastLogicalToken()
			If IsNothing(tmp) Then
				Return False
			End If
			pIl.SuperInterfaces = New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, tmp.LogicalLineIndex)
			Return True
		End If
		' Under any other parent the line is accepted and nothing is recorded.
		Return True
    End Function

    ''' <summary>
    ''' Returns False so the line produces no output of its own; the parent line carries its data.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

End Class 'InheritsLine

Public NotInheritable Class InheritsToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Inherits"
        End Get
    End Property

    Public Overrides Function IsInheritsToken() As Boolean
        Return True
    End Function

End Class 'InheritsToken

''' <summary>
''' A simple name and value pair; InspectorObjects builds these through its Add overload.
''' </summary>
Public NotInheritable Class InspectorObject
    Inherits VBConverterObject

    Private m_Name As String
    Private m_Value As Object

    Public Sub New()

    End Sub

    Public Sub New(ByVal name As String, ByVal value As Object)
        MyBase.New()
        Me.Name = name
        Me.Value = value
    End Sub

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return m_Value
        End Get
        Set(ByVal value As Object)
            m_Value = value
        End Set
    End Property

End Class 'InspectorObject

Public NotInheritable Class InspectorObjects
    Inherits VBConverterObjectCollection

    ''' <summary>
    ''' Wraps the pair in a new InspectorObject and adds it through the base collection's Add.
    ''' </summary>
    Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
        Add(New InspectorObject(name, value))
    End Sub

End Class 'InspectorObjects

Public NotInheritable Class IntegerToken
	Inherits IntegerTypeToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <summary>
    ''' Stores the number's decimal text as Value, so 42 becomes "42".
    ''' </summary>
    Public Sub New(ByVal i As Integer)
        Me.New()
        Me.Value = CStr(i)
    End Sub

    Public Overrides Function IsIntegerToken() As Boolean
        Return True
    End Function

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Default property that decides whether literal text is an integer. A leading sign, when
    ''' HasLeadingSign reports one, is stripped first, and a lone sign fails. The first remaining
    ''' character must be a digit, and any "E" or "." in the text marks a real number. So "-12"
    ''' matches, while "1.5", "1E3" and "&amp;H1F" do not.
    ''' </summary>
    Default ReadOnly Property Match(ByVal token As String) As Boolean
        Get
            Dim localToken As String
            If HasLeadingSign(token) Then
                If token.Length = 1 Then
                    Return False
                End If
                localToken = Right(token, token.Length - 1)
            Else
                localToken = token
            End If
            If IsDigit(Left(localToken, 1)) Then
                'it is a digit
                If token.IndexOfAny("E.".ToCharArray()) >= 0 Then
                    'it is a real number
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Removes spaces and the type-suffix characters S, I, L, R, %, !, # and &amp;, so "10L"
    ''' becomes "10" and "5%" becomes "5"; Replace here compares case-sensitively.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim parseValue As String
        parseValue = Replace(Value, " ", "")
		parseValue = Replace(parseValue, "S", "")
		parseValue = Replace(parseValue, "I", "")
		parseValue = Replace(parseValue, "L", "")
		parseValue = Replace(parseValue, "R", "")
		parseValue = Replace(parseValue, "%", "")
		parseValue = Replace(parseValue, "!", "")
		parseValue = Replace(parseValue, "#", "")
		parseValue = Replace(parseValue, "&", "")
		Return parseValue
	End Function

End Class 'IntegerToken

''' <summary>
''' Abstract base for integer literal tokens; its definition is the external type for Integer, which
''' lets identifier resolution treat these literals as that type.
''' </summary>
Public MustInherit Class IntegerTypeToken
	Inherits NumericToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsIntegerTypeToken() As Boolean
        Return True
    End Function

    Public Sub New( _
        ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
        ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(Integer))
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim str As String

        str = MyBase.ToTargetLanguage()
		Return str
	End Function

End Class 'IntegerTypeToken

Public NotInheritable Class IntegerVariableTypeToken
	Inherits VBVariableTypeToken

    Public Overrides Function IsIntegerVariableTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Integer"
        End Get
    End Property

    ''' <summary>
    ''' The Integer type keyword always becomes "int", whatever the target language.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "int"
    End Function

End Class 'IntegerVariableTypeToken

''' <summary>
''' Header line of an Interface block; SuperInterfaces stays Nothing until a child Inherits line
''' fills it in.
''' </summary>
Public Class InterfaceLine
    Inherits NamedAggregrateLogicalLine

    Private m_SuperInterfaces As InterfaceNameTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property SuperInterfaces() As InterfaceNameTokenCollection
        Get
            Return m_SuperInterfaces
        End Get
        Set(ByVal value As InterfaceNameTokenCollection)
            m_SuperInterfaces = value
        End Set
    End Property

    Public Overrides Function IsInterfaceLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Resolves each base interface reference in declaration order; it does nothing when no
    ''' Inherits line set SuperInterfaces, so it only has effect after those lines are parsed.
    ''' </summary>
    Public Sub ResolveSuperInterfaces()

        Dim int As InterfaceReferenceToken
        If IsNothing(SuperInterfaces) = False Then
            For Each int In SuperInterfaces.Contents
                int.ResolveIdentifier(True)
            Next 'int
        End If
    End Sub

    ''' <summary>
    ''' Tells the base aggregate-line class that InterfaceToken is the keyword identifying this kind
    ''' of line.
    ''' </summary>
    Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
		Get
			Return GetType(InterfaceToken)
		End Get
	End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New InterfaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New InterfaceNameToken(t)
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            ' The Interface keyword may be anywhere in the line, not only first, so leading
            ' modifiers such as Public still match.
            If u.Tokens.AnyTokenIs(GetType(InterfaceToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds "modifiers interface Name : Base1, Base2"; when the modifier text is empty it is left
    ''' out along with its space, and the colon part appears only when SuperInterfaces is set.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim strMods As String
        Dim str As String

        strMods = Modifiers.ToTargetLanguage
        str = ""
        If strMods.Length > 0 Then
            str = strMods & " "
        End If
        str = str & "interface " & Name.ToTargetLanguage
        If Not IsNothing(SuperInterfaces) Then
            str = str & " : " & SuperInterfaces.ToTargetLanguage
        End If
        Return str
    End Function

End Class 'InterfaceLine

Public NotInheritable Class InterfaceMemberNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsInterfaceMemberNameToken() As Boolean
        Return True
    End Function

End Class 'InterfaceMemberNameToken

''' <summary>
''' The modifier collection that InterfaceLine.CreateModifierCollection creates for an interface
''' header.
''' </summary>
Public NotInheritable Class InterfaceModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class 'InterfaceModifierTokenCollection

''' <summary>
''' The defining name token of an interface; InterfaceLine.CreateNameToken creates it.
''' </summary>
Public NotInheritable Class InterfaceNameToken
	Inherits AggregateNameToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsInterfaceNameToken() As Boolean
        Return True
    End Function

    Public Sub New( _
		ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
		ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Looks for the term first among the interface line's own identifiers, then in each base
    ''' interface's definition in declaration order, and the first hit wins. Bases whose Definition
    ''' is Nothing are skipped, and bases are always searched with includeProtected False. Any
    ''' exception, such as the line not being an InterfaceLine, is passed to HandleException and
    ''' counts as not resolved.
    ''' </summary>
    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Try
                If CType(LogicalLine, AggregateLogicalLine).Identifiers.ResolveTerm(term, "") Then
                    Return True
                End If
                Dim int As InterfaceLine
                Dim sup As IdentifierReferenceToken

                int = CType(LogicalLine, InterfaceLine)
                If IsNothing(int.SuperInterfaces) Then
                    Return False
                End If

                For Each sup In int.SuperInterfaces.Contents
                    If IsNothing(sup.Definition) = False Then
                        If sup.Definition.ResolveTerm(term, identifier, False) Then
                            Return True
                        End If
                    End If
                Next 'sup
                Return False
            Catch ex As Exception
                HandleException(Project, ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function IsTypeDefinition() As Boolean
        Return True
    End Function

End Class 'InterfaceNameToken

Public NotInheritable Class InterfaceNameTokenCollection
	Inherits TokenCollection

	Public Sub New()
	End Sub

	''' <summary>
	''' Copies the inclusive range from startIndex to endIndex, wrapping each token in an
	''' InterfaceReferenceToken except the Inherits keyword and commas; for the tokens "Inherits IA
	''' , IB", indexes 0 to 3 give IA and IB.
	''' </summary>
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New()
		Dim i As Integer
		Dim t As Token

		For i = startIndex To endIndex
			t = CType(tokenCollection.Contents(i), Token)
			If Not t.IsInheritsToken AndAlso Not t.IsCommaToken Then
				Add(New InterfaceReferenceToken(t))
			End If
		Next 'i

    End Sub

    ''' <summary>
    ''' Joins the converted names with ", " and returns an empty string when the collection is
    ''' empty.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim i As Integer
        Dim str As String
        Dim t As Token
        str = ""
        For i = 0 To ContentsCount - 1
            t = CType(Contents(i), Token)
            If i = 0 Then
                str = t.ToTargetLanguage
            Else
                str = str + ", " & t.ToTargetLanguage
            End If
        Next 'i
        Return str
    End Function

End Class 'InterfaceNameTokenCollection

''' <summary>
''' A reference to an interface type, as used in base lists; it counts as a type reference during
''' resolution.
''' </summary>
Public NotInheritable Class InterfaceReferenceToken
    Inherits IdentifierReferenceToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsInterfaceReferenceToken() As Boolean
        Return True
    End Function

    Public Sub New( _
        ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
        ByVal logicalLineIndex As Integer, _
        ByVal value As String, _
        ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

End Class 'InterfaceReferenceToken

Public NotInheritable Class InterfaceToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Interface"
        End Get
    End Property

    Public Overrides Function IsInterfaceToken() As Boolean
        Return True
    End Function

End Class 'InterfaceToken

Public NotInheritable Class InToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "In"
        End Get
    End Property

    Public Overrides Function IsInToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Emits the lowercase keyword "in" for every target.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "in"
    End Function

End Class 'InToken

Public NotInheritable Class IsEqualToken
    Inherits RelationalOperatorToken

    ''' <summary>
    ''' Both the keyword text and the output are "==", so the token converts to itself.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "=="
        End Get
    End Property

    Public Overrides Function IsIsEqualToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "=="

    End Function

End Class 'IsEqualToken

Public NotInheritable Class IsNothingStatement
    Inherits BuiltInStatement

    ''' <summary>
    ''' Matches "IsNothing(" at startPos and gathers the tokens after the "(" up to the ")" that
    ''' takes the depth to -1, so nested parentheses stay in the expression. For "IsNothing(f(x))"
    ''' the depth runs 1, 0, -1 and the expression is f(x). EndingPos is the index of that closing
    ''' ")", and empty parentheses fail the match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        If Not CType(tc.Contents(startPos), Token).IsIsNothingToken Then
            Return False
        End If
        If tc.ContentsCount < startPos + 2 Then
            Return False
        End If
        If Not CType(tc.Contents(startPos + 1), Token).IsLeftParenToken Then
            Return False
        End If
        Dim v As Integer
        Dim t As Token
        Dim lpCount As Integer

        lpCount = 0
        Expression = New StatementTokenCollection
        For v = startPos + 2 To tc.ContentsCount - 1
            t = CType(tc.Contents(v), Token)
            If t.IsLeftParenToken Then
                lpCount = lpCount + 1
            End If
            If t.IsRightParenToken Then
                lpCount = lpCount - 1
            End If
            If t.IsRightParenToken AndAlso lpCount = -1 Then
                Exit For
            End If
            Expression.Add(t)
        Next 'v
        If Expression.ContentsCount = 0 Then
            Return False
        End If
        EndingPos = v
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The comparison is wrapped in parentheses so it stays a single operand inside a larger
        ' expression.
        Return "(" & Expression.ToTargetLanguage & " == null)"
    End Function

End Class 'IsNothingStatement

Public NotInheritable Class IsToken
	Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Is"
        End Get
    End Property

    Public Overrides Function IsIsToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Chooses the output from the surrounding tokens: TargetIs for "TypeOf x Is T" (TypeOf two
    ''' tokens back) or "TypeOf (x) Is T" (TypeOf four back, with the parentheses in between). In a
    ''' Case line, as in "Case Is &gt; 5", it emits nothing so the operator stands alone. Everywhere
    ''' else TargetEquals is used.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim t As Token
        Dim t2 As Token

        t = PrevSecondLogicalToken()
        If Not IsNothing(t) Then
            If t.IsTypeOfToken Then
                Return TargetIs
            End If
        End If

        t2 = PrevFourthLogicalToken()
        If Not IsNothing(t2) Then
			If PrevSecondLogicalToken().IsTypeOfToken OrElse (t2.IsTypeOfToken AndAlso PrevLogicalToken.IsRightParenToken AndAlso PrevThirdLogicalToken().IsLeftParenToken) Then
                Return TargetIs
            End If
        End If

        If LogicalLine.IsCaseLine Then
            Return ""
        End If
        Return TargetEquals

    End Function

End Class 'IsToken

Public Class JoinFunction
    Inherits BuiltInStatement

    ''' <summary>
    ''' Matches Join with one or two arguments; in the two-argument form the delimiter's first token
    ''' must be string-typed or vbCrLf. Any exception while inspecting the arguments counts as no
    ''' match.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Join") Then
                Return False
            End If
            If Not (NbrCallingArguments() = 2 OrElse NbrCallingArguments() = 1) Then
                Return False
            End If
            If NbrCallingArguments() = 2 AndAlso Not CallingArgument(1).FirstToken.IsStringType AndAlso Not CallingArgument(1).FirstToken.IsVbCrLfToken Then
                Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim joinString As String
        Dim ret As String

        ' With one argument the delimiter is a single space. The arguments are swapped for
        ' string.Join, so Join(parts, ",") becomes string.Join(",", parts).
        If NbrCallingArguments() = 1 Then
            joinString = """ """
        Else
            joinString = CallingArgument(1).ToTargetLanguage
        End If

        ret = "string.Join(" & joinString & ", " & CallingArgument(0).ToTargetLanguage & ")"
        Return ret

    End Function

End Class 'JoinFunction

''' <summary>
''' Builds random 25-character keys from a 35-symbol alphabet, keeps only those whose character-code
''' checksum equals code, and prints them in five dash-separated groups; CheckKey accepts keys with
''' or without the dashes.
''' </summary>
Public NotInheritable Class KeyGenerator

	''' <summary>
	''' The value the CheckKey checksum must equal for a key to be accepted.
	''' </summary>
	Public code As Integer = 888
	''' <summary>
	''' Thirty-five symbols: the ten digits and every capital letter except O, indexed 0 to 34 by
	''' GenerateChar.
	''' </summary>
	Public chars() As String = New String() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
		"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", _
		"P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

	''' <summary>
	''' Splits the 25 characters into five groups of five joined by dashes, such as
	''' "ABCDE-FGHJK-...".
	''' </summary>
	Private Function FormatKey(ByVal key As String) As String
		'chars is 5 grouping
		Return Mid(key, 1, 5) & "-" & Mid(key, 6, 5) & "-" & _
			Mid(key, 11, 5) & "-" & Mid(key, 16, 5) & "-" & _
			Mid(key, 21, 5)

	End Function

	''' <summary>
	''' Draws candidates until one passes CheckKey; the loop has no limit on attempts, so it depends
	''' on a passing candidate eventually appearing.
	''' </summary>
	Public Function GenerateKey() As String
		Dim key As String

		Do
			key = GenerateKeyCandidate()
		Loop Until CheckKey(key)
		Return FormatKey(key)

	End Function

	Private Function GenerateKeyCandidate() As String
		Dim key As String
		Dim i As Integer

		key = ""
		For i = 1 To 25
			key = key & GenerateChar()
		Next 'i
		Return key

	End Function

	''' <summary>
	''' Four cryptographic random bytes form an unsigned 32-bit value, and taking it modulo 35 gives
	''' an index from 0 to 34 into chars; a new generator is created and disposed for each
	''' character.
	''' </summary>
	Public Function GenerateChar() As String
		Dim i As Integer
		Dim randomBytes(3) As Byte

		Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
			rng.GetBytes(randomBytes)
		End Using
		i = CInt(BitConverter.ToUInt32(randomBytes, 0) Mod 35UI)
		Return chars(i)
	End Function

	''' <summary>
	''' Strips dashes and spaces, then adds each character code, subtracting 1000 whenever the
	''' running sum exceeds 1000. For example, 980 plus "9" (57) gives 1037, which drops to 37. With
	''' this alphabet's codes, all 90 or less, a single subtraction keeps the sum at or below 1000.
	''' </summary>
	Public Function CheckKey(ByVal key As String) As Boolean
		Dim i As Integer
		Dim [char] As Char
		Dim checksumSum As Long
		Dim strTmp As String

		checksumSum = 0
		strTmp = Replace(key, "-", "")
		strTmp = Replace(strTmp, " ", "")
		For i = 0 To strTmp.Length - 1
			[char] = strTmp.Chars(i)
			checksumSum = checksumSum + Asc([char])
			If checksumSum > 1000 Then
				checksumSum = checksumSum - 1000
			End If
		Next 'i

		If checksumSum = code Then
			Return True
		Else
			Return False
		End If
	End Function

End Class 'KeyGenerator

''' <summary>
''' Base for tokens with fixed text: Value and ToString both return Keyword, and assigning Value is
''' ignored.
''' </summary>
Public MustInherit Class KeywordToken
    Inherits Token

    Public MustOverride ReadOnly Property Keyword() As String

    Protected Sub New()
    End Sub

    Public Overrides Function IsKeywordToken() As Boolean
        Return True

    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Property Value() As String
        Get
            Return Keyword()
        End Get
        Set(ByVal Value As String)
            'ignore the value being set
        End Set

    End Property

    Public Overrides Function ToString() As String
        Return Keyword()
    End Function

End Class 'KeywordToken
