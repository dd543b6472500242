''' <summary>
''' VB array creation "New T(bounds) {initializer}", emitted as C# "new T[...]". Match must succeed
''' before ToTargetLanguage, which relies on the three properties it fills.
''' </summary>
Public NotInheritable Class ArrayCreationStatement
    Inherits BuiltInStatement

    Private m_Dimensions As ArgumentCollection
    Private m_Initializer As TokenCollection
    Private m_TypeNameToken As Token

    ''' <summary>
    ''' Creates a new ArrayCreation object with a value of Nothing
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub

    Public Property TypeNameToken() As Token
        Get
            Return m_TypeNameToken
        End Get
        Set(ByVal Value As Token)
            m_TypeNameToken = Value
        End Set
    End Property


    Public Property Dimensions() As ArgumentCollection
        Get
            Return m_Dimensions
        End Get
        Set(ByVal value As ArgumentCollection)
            m_Dimensions = value
        End Set
    End Property


    Public Property Initializer() As TokenCollection
        Get
            Return m_Initializer
        End Get
        Set(ByVal value As TokenCollection)
            m_Initializer = value
        End Set
    End Property


    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        ' Since 'new' is not a reserved token and can be used as a variable name, any token that starts with 'new',
        ' but is not an ArrayCreationStatement should be considered an uninitialized token.
        ' We specify a token as an ArrayCreationStatement token if the following are all true:
        ' (1) The next token after the new token is a type name token (according to VB rules, this must be an 
        '     identifier name, because the DerivedTypeName may be an interface, class, or structure member variable),
        ' (2) It is immediately followed by a left paren token,
        ' (3) The matching right paren token is immediately followed by a TokenColleciton that contains a sequence  
        '     of Array Dimension tokens, and
        ' (4) There are no syntax errors.

        Try
            ' If the first token is not a new token, don't bother going any further.
            If Not tc.Token(startPos).IsNewToken Then Return False

            ' If there are fewer than 5 tokens left, it can't possibly be a new array.
            If tc.ContentsCount < startPos + 5 Then Return False

            ' Check that the second token after the new token is a left paren token.
            TypeNameToken = tc.Token(startPos + 1)
            ' Expected layout at startPos: New, type name, "(".
            If Not tc.Token(startPos + 2).IsLeftParenToken Then Return False

            Dim leftParen As LeftParenToken = DirectCast(tc.Token(startPos + 2), LeftParenToken)
            Dim rightParen As RightParenToken = leftParen.MatchingRightParenToken
            If rightParen Is Nothing Then Return False

            ' Converts the right paren's logical-line position to an index in tc by adding its
            ' offset from the left paren, which sits at startPos + 2. Example: startPos 0, parens
            ' at logical 10 and 13 gives 5, and the bounds span 3 to 4.
            Dim parenTokenIndex As Integer = rightParen.LogicalLineIndex - leftParen.LogicalLineIndex + startPos + 2
            Dimensions = New ArgumentCollection(tc, startPos + 3, parenTokenIndex - 1)

            ' Check that the token immediately after the matching right paren is an ArrayStartToken
            If rightParen.NextLogicalToken Is Nothing Then Return False
            If Not rightParen.NextLogicalToken.IsArrayStartToken Then Return False

            ' Find the matching right bracket
            Dim rightBracket As ArrayEndToken = DirectCast(rightParen.NextLogicalToken, ArrayStartToken).MatchingEndArrayToken
            If rightBracket Is Nothing Then Return False

            ' Same conversion for the closing brace. The initializer runs from "{" to "}"
            ' inclusive.
            Dim arrayInitializerTokenIndex As Integer = rightBracket.LogicalLineIndex - rightParen.LogicalLineIndex + parenTokenIndex
            Initializer = New TokenCollection(tc, parenTokenIndex + 1, arrayInitializerTokenIndex)
            EndingPos = arrayInitializerTokenIndex
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim operandStr As String

        operandStr = "new " & TypeNameToken.ToTargetLanguage & "["

        ' Dim assume it is a single dimensional array (Dimensions.ContentsCount = 0)
        If Dimensions.ContentsCount = 0 Then
            ' Two tokens means an empty "{}", so the array is created with zero length.
            If Initializer.ContentsCount = 2 Then
                operandStr &= "0]"
            Else

                operandStr &= "] " & Initializer.ToTargetLanguage
            End If
        Else
            ' VB gives each dimension's upper bound, C# its length, so one is added: New T(4) {}
            ' becomes new T[5].
            Dimensions.AddOneToAllArguments()
            operandStr &= Dimensions.ToTargetLanguage & "]"
            If Initializer.ContentsCount <> 2 Then
                operandStr &= " " & Initializer.ToTargetLanguage
            End If
        End If
        Return operandStr
    End Function

End Class
