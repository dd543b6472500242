''' <summary>
''' Base for matching a built-in statement that starts at a position in a token collection. Every
''' helper reads the token at StartPos in AllTokens, so both must be set before FirstToken, the name
''' and argument checks, ParseExpression or ParseEndingPos are called. Expression then holds the
''' tokens inside the statement's parentheses, and EndingPos holds the position of the closing
''' parenthesis.
''' </summary>
Public MustInherit Class BuiltInStatement
    Inherits VBConverterObject

    ''' <summary>
    ''' Implemented by each statement type to test whether tc holds its statement starting at
    ''' startPos.
    ''' </summary>
    Public MustOverride Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean


    Private m_AllTokens As TokenCollection
    Protected Property AllTokens() As TokenCollection
        Get
            Return m_AllTokens
        End Get
        Set(ByVal Value As TokenCollection)
            m_AllTokens = Value
        End Set
    End Property

    Private m_StartPos As Integer
    Protected Property StartPos() As Integer
        Get
            Return m_StartPos
        End Get
        Set(ByVal Value As Integer)
            m_StartPos = Value
        End Set
    End Property

    Private m_Expression As StatementTokenCollection
    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Private m_EndingPos As Integer
    Public Property EndingPos() As Integer
        Get
            Return m_EndingPos
        End Get
        Set(ByVal Value As Integer)
            m_EndingPos = Value
        End Set
    End Property

    ''' <summary>
    ''' Expression covers the tokens between the parentheses after the first token, mapped by
    ''' distance in the logical line: for StartPos 4, the name at logical index 0 and its matching )
    ''' at index 3, it spans 6 to 6. Without a following ( or a matching ), Expression is an empty
    ''' collection.
    ''' </summary>
    Protected Sub ParseExpression()
        'Parse the expression for this function statement when possible

        Dim t As Token = FirstToken()
        If t.NextLogicalToken.IsLeftParenToken Then
            Dim lp As LeftParenToken = CType(t.NextLogicalToken, LeftParenToken)
            Dim rp As RightParenToken = lp.MatchingRightParenToken
            If Not rp Is Nothing Then
                Expression = New StatementTokenCollection(AllTokens, StartPos + 2, StartPos + rp.LogicalLineIndex - 1 - t.LogicalLineIndex)
            Else
                Expression = New StatementTokenCollection
            End If
        Else
            Expression = New StatementTokenCollection
        End If
    End Sub

    Protected Function FirstToken() As Token
        Return AllTokens.Token(StartPos)
    End Function

    Protected Function IsStatementNamed(ByVal name As String) As Boolean
        If FirstToken.Value.ToUpper = name.ToUpper Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function HasOneStringArgument() As Boolean
        Return FirstToken.HasOneStringArgument
    End Function

    Protected Function HasOneArgument() As Boolean
        Return FirstToken.HasOneArgument
    End Function

    ''' <summary>
    ''' EndingPos is the position of the matching ); with StartPos 4, the name at index 0 and ) at
    ''' index 3 this is 4 + 3 - 0 = 7. The cast requires a ( to follow the first token.
    ''' </summary>
    Protected Sub ParseEndingPos()
        Dim t As Token = FirstToken()
        EndingPos = StartPos + CType(t.NextLogicalToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex - t.LogicalLineIndex
    End Sub

    ''' <summary>
    ''' Returns 0 if the first token is not an identifier reference or the count cannot be read.
    ''' </summary>
    Protected Function NbrCallingArguments() As Integer
        Try
            Dim id As IdentifierReferenceToken = CType(FirstToken, IdentifierReferenceToken)
            Return id.CallingArgumentsCount
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the cast or the lookup at index i fails.
    ''' </summary>
    Protected Function CallingArgument(ByVal i As Integer) As CallingArgumentTokenCollection
        Try
            Dim id As IdentifierReferenceToken = CType(FirstToken, IdentifierReferenceToken)
            Return CType(id.CallingArguments(i), CallingArgumentTokenCollection)
        Catch
            Return Nothing
        End Try
    End Function



End Class
