Option Strict On
Option Explicit On 

''' <summary>
''' Models a #Const directive line, holding the constant's name token and, once Parse has succeeded,
''' the tokens of its value expression.
''' </summary>
Public NotInheritable Class ConditionalConstantLine
    Inherits NonAggregateLogicalLine


#Region " Member Variables "
Private m_Name As ConditionalConstantNameToken
Private m_Expression As _
            ConditionalConstantExpressionTokenCollection
#End Region

Public Sub New()
    MyBase.New()
End Sub
Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
End Sub
Public Overrides Function IsConditionalLine() As Boolean

    Return True
End Function

Public Overrides Function IsConditionalConstantLine() As Boolean

    Return True
End Function
Public Property Name() As ConditionalConstantNameToken
    Get
        Return m_Name
    End Get
    Set(ByVal Value As ConditionalConstantNameToken)
        m_Name = Value
    End Set
End Property
Public Property Expression() As ConditionalConstantExpressionTokenCollection
    Get
        Return m_Expression
    End Get
    Set(ByVal Value As ConditionalConstantExpressionTokenCollection)
        m_Expression = Value
    End Set
End Property
''' <summary>
''' Decides from the first logical token alone whether a line is a #Const directive; an empty line
''' returns False before that token is read.
''' </summary>
Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

    Get
        If u.LogicalTokenCount = 0 Then
            Return False
        End If

        If u.FirstLogicalToken.IsPoundConstToken Then
            Return True
        End If
        Return False
    End Get
End Property
''' <summary>
''' Expects "#Const Name = expr" and fails without a name or an equals sign. The expression is
''' everything after the first "=".
''' </summary>
Protected Overrides Function Parse() As Boolean

    Dim equalsIndex As Integer
    Dim lastToken As Token

    ' Cleared first so that failing the count or identifier checks leaves both Nothing; failing a
    ' later check leaves Name set and Expression Nothing.
    Name = Nothing
    Expression = Nothing
    ' At least the #Const keyword and a name are needed.
    If LogicalTokenCount < 2 Then
        Return False
    End If

    If Not SecondLogicalToken.IsIdentifierReferenceToken Then
        Return False
    End If

    Name = New ConditionalConstantNameToken(SecondLogicalToken)

    ' A result of -1 means no EqualsToken was found, so a name with no value fails.
    equalsIndex = Me.Item(GetType(EqualsToken), 0)
    If equalsIndex = -1 Then
        Return False
    End If

    lastToken = LastLogicalToken
    If lastToken Is Nothing Then
        Return False
    End If

    ' The range runs from the token after the equals sign to the last logical token; for "#Const
    ' DEBUG = True" with "=" at index 2, it starts at index 3.
    Expression = New ConditionalConstantExpressionTokenCollection( _
                    Tokens, _
                    equalsIndex + 1, _
                    lastToken.LogicalLineIndex)
    Return True

End Function

''' <summary>
''' C# #define symbols carry no value, so the output keeps only the name. "#Const X = False" would
''' still define X.
''' </summary>
Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
    Get
        Return False
    End Get
End Property
Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ' Name is set only by Parse, so this needs a parse that got past the identifier check.
    Dim s = "#define " & Name.ToTargetLanguage

    Return s
End Function
End Class
