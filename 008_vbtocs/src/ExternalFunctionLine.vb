''' <summary>
''' A Declare Function line. Match accepts a line that has both a Declare token and a Function
''' token, in any order. Parse, after the base parse, takes the return type from an As clause that
''' follows the parameter list. The name is the significant token after Function, and the target
''' return type defaults to object.
''' </summary>
Public NotInheritable Class ExternalFunctionLine : Inherits ExternalMethodLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared Function TestFunction() As Boolean
        Return True
    End Function

    Private m_ReturnType As TypeNameToken
    Public Property ReturnType() As TypeNameToken
        Get
            ReturnType = m_ReturnType
        End Get
        Set(ByVal Value As TypeNameToken)
            m_ReturnType = Value
        End Set
    End Property

    Public Overrides ReadOnly Property IsFunction() As Boolean
        Get
            IsFunction = True
        End Get
    End Property

    ''' <summary>
    ''' Only presence is checked, not order: any line with both a Declare token and a Function token
    ''' matches, and an empty line never does.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If DirectCast(u, LogicalLine).Tokens.AnyTokenIs(GetType(DeclareToken)) = False Then Return False
            If DirectCast(u, LogicalLine).Tokens.AnyTokenIs(GetType(FunctionToken)) Then Return True
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
        Get
            'Find the first instance of FunctionToken in the collection of significant tokens, arrange to look one past that.
            Dim i As Integer = Me(GetType(FunctionToken)) + 1
            If i = -1 Then Return Nothing
            ' A new name token is created on every read. It wraps the significant token one past
            ' Function; for example, "Declare Function GetTickCount Lib …" yields GetTickCount.
            Return New ExternalFunctionNameToken(Tokens.SignificantToken(i))
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        If MyBase.Parse = False Then Return False
        ' Cleared before each parse so that a re-parse without an As clause does not keep an
        ' earlier type.
        ReturnType = Nothing
        Dim i As Integer = IndexOfLastTokenType(GetType(AsToken))
        ' With no As, or with the last As before the last ")" (a parameter's As, as in "(ByVal x
        ' As Integer)"), the parse succeeds and there is no return type.
        If i = -1 OrElse i < IndexOfLastTokenType(GetType(RightParenToken)) Then Return True
        ' A trailing As with nothing after it fails the parse.
        If i = Tokens.ContentsCount - 1 Then Return False
        ReturnType = New TypeNameToken(Tokens.Contents(i + 1))
        Return True
    End Function

    ''' <summary>
    ''' Without a parsed return type the output type is "object". Otherwise it is the translation of
    ''' the type token after As.
    ''' </summary>
    Protected Overrides Function TargetLanguageReturnType() As String
        If ReturnType Is Nothing Then Return "object"
        Return ReturnType.ToTargetLanguage()
    End Function

End Class
