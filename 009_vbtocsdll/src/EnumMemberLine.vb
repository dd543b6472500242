''' <summary>
''' One member line inside an Enum block, either a bare name or a name followed by "=" and a
''' constant expression.
''' </summary>
Public NotInheritable Class EnumMemberLine
Inherits NonAggregateLogicalLine

    Private m_Name As EnumMemberNameToken
    Private m_Expression As ConstantExpressionTokenCollection

    ''' <summary>
    ''' Shared by every member line in the run. In J# output it holds the last value emitted, so a
    ''' member without an expression continues counting from the previous one. It starts at -1, as
    ''' End Enum resets it, so a first member without an expression gets 0.
    ''' </summary>
    Public Shared Value As Integer = -1

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEnumMemberLine() As Boolean
        Return True
    End Function

    Public Property Name() As EnumMemberNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EnumMemberNameToken)
            m_Name = Value
        End Set
    End Property

    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property

    ''' <summary>
    ''' The member name is always the first token. A lone name succeeds with no expression.
    ''' Otherwise the second token must be "=", and the expression runs from the third token to the
    ''' last.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        Name = Nothing
        Expression = Nothing

        Name = New EnumMemberNameToken(FirstLogicalToken)

        If LogicalTokenCount > 1 Then
            If Not SecondLogicalToken.IsEqualsToken Then Return False
        Else
            Return True
        End If

        Dim endToken As Token = LastLogicalToken
        If IsNothing(endToken) Then Return False

        Expression = New ConstantExpressionTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, endToken.LogicalLineIndex)

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ret As String
        ' J# has no enums, so each member becomes a public static final int. For example, after "A
        ' = 5" a following bare "B" is given 6.
        If TargetLanguage = TargetLanguageType.JSharp Then
            ret = "public static final int " & Name.ToTargetLanguage("") & " = "
            If Not Expression Is Nothing Then
                Dim num As String = Expression.ToTargetLanguage("")
                ret &= num & ";"
                ' Only numeric expression text moves the counter. A symbolic
                ' expression leaves it unchanged.
                If IsNumeric(num) Then
                    Value = CInt(num)
                End If
                Return ret
            Else
                Value += 1
                ret &= Value.ToString & ";"
                Return ret
            End If
        End If

        ret = Name.ToTargetLanguage("")

        If Not Expression Is Nothing Then
            ret &= " = " & Expression.ToTargetLanguage("")
        End If
        ' The comma is added only when the next significant line is another member, so the last
        ' member has none.
        If NextSigificantLine.IsEnumMemberLine Then ret &= ","
        Return ret
    End Function

End Class
