' Abstract base for a built-in statement that begins at index StartPos inside the token collection
' AllTokens. Every helper reads AllTokens at StartPos, so both must be set before any helper is
' called. ParseExpression captures the tokens between the parentheses that follow the first token,
' and ParseEndingPos records where the closing parenthesis sits. The argument helpers read calling
' arguments from the first token when it is an identifier reference.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic

Public MustInherit Class BuiltInStatement
    Inherits VBConverterObject
    Private m_Expression As StatementTokenCollection
    Private m_EndingPos As Integer
    Private m_AllTokens As TokenCollection
    Private m_StartPos As Integer

    Protected Property AllTokens() As TokenCollection
        Get
            Return m_AllTokens
        End Get
        Set(ByVal value As TokenCollection)
            m_AllTokens = value
        End Set
    End Property
    Protected Property StartPos() As Integer
        Get
            Return m_StartPos
        End Get
        Set(ByVal value As Integer)
            m_StartPos = value
        End Set
    End Property
    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property
    Public Property EndingPos() As Integer
        Get
            Return m_EndingPos
        End Get
        Set(ByVal Value As Integer)
            m_EndingPos = Value
        End Set
    End Property
    Protected Sub ParseExpression()
        Dim ft As Token = FirstToken()
        ' Only a left parenthesis directly after the first logical token starts an argument
        ' expression.
        If ft.NextLogicalToken.IsLeftParenToken Then
            Dim lp As LeftParenToken = CType(ft.NextLogicalToken, LeftParenToken)
            Dim rp As RightParenToken = lp.MatchingRightParenToken
            If rp IsNot Nothing Then
                ' The range runs from StartPos + 2 to the index just before the right parenthesis.
                ' For example, with Len ( x ) where Len has logical index 0 and ) has index 3,
                ' both ends are StartPos + 2, which is the single token x.
                Me.Expression = New StatementTokenCollection(Me.AllTokens, Me.StartPos + 2, Me.StartPos + rp.LogicalLineIndex - 1 - ft.LogicalLineIndex)
                Return
            End If
        End If
        ' With no parenthesis, or no matching right parenthesis, Expression becomes an empty
        ' collection rather than Nothing.
        Me.Expression = New StatementTokenCollection
    End Sub
    Protected Function FirstToken() As Token
        Return Me.AllTokens.Token(Me.StartPos)
    End Function
    Protected Function IsStatementNamed(ByVal name As String) As Boolean
        ' The comparison is case-insensitive, so len matches LEN.
        If Me.FirstToken.Value.ToUpper = name.ToUpper Then
            Return True
        End If
        Return False
    End Function
    Protected Function HasOneStringArgument() As Boolean
        Return Me.FirstToken.HasOneStringArgument
    End Function
    Protected Function HasOneArgument() As Boolean
        Return (Me.FirstToken.HasOneArgument)
    End Function

    Public MustOverride Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
    ''' <summary>
    ''' The first token must be followed by a left parenthesis that has a matching right
    ''' parenthesis, because neither is checked here.
    ''' </summary>
    Protected Sub ParseEndingPos()
        Dim ft As Token = FirstToken()
        Dim lp As LeftParenToken = CType(ft.NextLogicalToken, LeftParenToken)
        Dim rp As RightParenToken = lp.MatchingRightParenToken
        ' With the Len ( x ) layout above, EndingPos is StartPos + 3, the index of the right
        ' parenthesis.
        Me.EndingPos = Me.StartPos + rp.LogicalLineIndex - ft.LogicalLineIndex
    End Sub
    Protected Function NbrCallingArguments() As Integer

        ' If the first token is not an IdentifierReferenceToken, the failed cast, like any other
        ' exception here, gives 0 arguments.
        Try
            Dim ir As IdentifierReferenceToken = CType(FirstToken(), IdentifierReferenceToken)
            Return ir.CallingArgumentsCount
        Catch
            Return 0
        End Try
    End Function
    Protected Function CallingArgument(ByVal i As Integer) As CallingArgumentTokenCollection
        ' Any exception, including a first token that is not an identifier reference, returns
        ' Nothing instead of an argument.
        Try
            Dim ir As IdentifierReferenceToken = CType(FirstToken(), IdentifierReferenceToken)
            Return CType(ir.CallingArguments(i), CallingArgumentTokenCollection)
        Catch
            Return Nothing
        End Try

    End Function

End Class
