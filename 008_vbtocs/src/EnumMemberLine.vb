''' <summary>
''' Parses one enum member line, a name with an optional = constant. It writes the member as a C#
''' enum entry or, for J#, as a public static final int field. The J# path numbers members without
''' values through the shared Value counter, so members must be converted in source order.
''' </summary>
Public NotInheritable Class EnumMemberLine
    Inherits NonAggregateLogicalLine

#Region " Private Instance Fields "
    Private m_Name As EnumMemberNameToken
    ''' <summary>
    ''' Constant expression after the equals sign; it is Nothing when the member has no explicit
    ''' value.
    ''' </summary>
    Private m_Expression As ConstantExpressionTokenCollection
#End Region

    ''' <summary>
    ''' Running value for J# numbering, shared by all member lines. A member without a value gets
    ''' Value + 1, and a numeric value sets Value. Example: after A = 5, the members B and C get 6
    ''' and 7. It starts at -1, as End Enum resets it, so a first member without a value gets 0.
    ''' </summary>
    Public Shared Value As Integer = -1
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEnumMemberLine() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Property Name() As EnumMemberNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EnumMemberNameToken)
            m_Name = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property Expression() As ConstantExpressionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As ConstantExpressionTokenCollection)
            m_Expression = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        'Synposis:
        '     [attributes] EnumMemberIdentifierToken [= value ]

        Me.Name = Nothing
        Me.Expression = Nothing
        ' Both results are cleared first so that a reparse never keeps stale values. The name is
        ' always the first logical token.
        Me.Name = New EnumMemberNameToken(Me.FirstLogicalToken)

        ' A lone name is complete. With more tokens the second must be =, so "Red Blue" fails to
        ' parse.
        If Me.LogicalTokenCount > 1 Then
            If Not Me.SecondLogicalToken.IsEqualsToken Then Return False
        Else : Return True
        End If
        Dim lastToken As Token = Me.LastLogicalToken
        If IsNothing(lastToken) Then Return False

        ' Example: in "Red = 4 + 1" the expression spans from the third logical token, 4, through
        ' the last one, 1.
        Me.Expression = New ConstantExpressionTokenCollection(Me.Tokens, Me.ThirdLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)

        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim result As String
        If TargetLanguage = TargetLanguageType.JSharp Then
            result = "public static final int " & Me.Name.ToTargetLanguage("") & " = "

            If Me.Expression IsNot Nothing Then
                Dim expressionString As String = Me.Expression.ToTargetLanguage("")
                result &= expressionString & ";"

                ' A non-numeric value such as B is written as is but leaves the counter unchanged,
                ' so the next member without a value continues from the last number.
                If IsNumeric(expressionString) Then
                    Dim j As Integer = CInt(expressionString)
                    Value = j
                End If
            Else
                Value += 1
                result &= Value.ToString() & ";"
            End If

            Return result
        Else
            result = Me.Name.ToTargetLanguage("")

            If Me.Expression IsNot Nothing Then
                result &= " = " & Me.Expression.ToTargetLanguage("")
            End If

            ' C# entries are comma separated. The last member, which is followed by a line that is
            ' not a member, gets no trailing comma.
            If Me.NextSigificantLine.IsEnumMemberLine Then result &= ","

            Return result
        End If

    End Function
    '-------------------------------------------------------------------------------
End Class
