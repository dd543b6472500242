''' <summary>
''' Declare line for an external function. Match recognises such a line, NameToken takes the token
''' after the Function keyword, and Parse fills ReturnType after the base parse. The target return
''' type falls back to object when there is no usable As clause.
''' </summary>
Public NotInheritable Class ExternalFunctionLine
    Inherits ExternalMethodLine

    Public Shared Function TestFunction() As Boolean
        Return True
    End Function

    Private m_ReturnType As TypeNameToken

    Public Property ReturnType() As TypeNameToken
        Get
            Return m_ReturnType
        End Get
        Set(ByVal Value As TypeNameToken)
            m_ReturnType = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property IsFunction() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line qualifies when it has tokens and contains both a Declare token and a Function
            ' token, anywhere and in any order.
            If u.LogicalTokenCount = 0 Then Return False
            If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return False
            If u.Tokens.AnyTokenIs(GetType(FunctionToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            'Give this one an index, it will be the one after the "declare", "sub" or "function" token
            Dim i As Integer
            ' The name is the token right after the first Function token.
            i = Me(GetType(FunctionToken), 0) + 1
            If i = -1 Then Return Nothing
            Return New ExternalFunctionNameToken(Me.Tokens.Contents(i))
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        If Not MyBase.Parse Then Return False
        ReturnType = Nothing
        Dim i As Integer
        ' Only the last As counts, and only if it follows the last right parenthesis. In "Declare
        ' Function F Lib "k" (ByVal x As Integer) As Long" it comes just before Long, giving
        ' ReturnType Long; without "As Long", the last As lies inside the parentheses.
        i = Me.IndexOfLastTokenType(GetType(AsToken))
        ' A function with no As clause after its parameters is still valid and leaves ReturnType
        ' as Nothing.
        If i = -1 OrElse i < IndexOfLastTokenType(GetType(RightParenToken)) Then Return True
        ' An As that is the very last token has no type after it, so the parse fails.
        If i = Me.Tokens.ContentsCount - 1 Then Return False
        ReturnType = New TypeNameToken(Me.Tokens.Contents(i + 1))
        Return True
    End Function

    Protected Overrides Function TargetLanguageReturnType() As String
        If ReturnType Is Nothing Then Return "object"
        Return ReturnType.ToTargetLanguage("")
    End Function

End Class
