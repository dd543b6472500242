''' <summary>
''' Recognizes a #Const directive line and parses it into a name token and the expression after the
''' equals sign. Match picks the line by its first token, and Parse fills Name and Expression or
''' returns False. The output is a #define of the name alone, and the line reports that it should
''' not be converted.
''' </summary>
Public NotInheritable Class ConditionalConstantLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConditionalConstantLine
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundConstToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function

    Public Overrides Function IsConditionalConstantLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        Me.Name = Nothing
        Me.Expression = Nothing

        ' A #Const line needs at least the keyword and a name; with fewer tokens, Name and
        ' Expression stay Nothing.
        If Me.LogicalTokenCount < 2 Then
            Return False
        End If

        If Not Me.SecondLogicalToken.IsIdentifierReferenceToken Then
            Return False
        End If

        Me.Name = New ConditionalConstantNameToken(SecondLogicalToken)

        ' Looks for an EqualsToken from position 0, and -1 means there is no assignment, so the
        ' line does not parse. For #Const Flag = True, j points at = and the expression runs from
        ' True to the last token.
        Dim j As Integer = Me(GetType(EqualsToken), 0)
        If j = -1 Then
            Return False
        End If

        Dim endToken As Token = Me.LastLogicalToken
        If IsNothing(endToken) Then
            Return False
        End If

        Me.Expression = New ConditionalConstantExpressionTokenCollection(Me.Tokens, j + 1, endToken.LogicalLineIndex)


        Return True
    End Function

#Region "Properties"

    Public Property Name() As ConditionalConstantNameToken
    Public Property Expression() As ConditionalConstantExpressionTokenCollection


#End Region

    Public Overloads Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False

        End Get
    End Property

    ''' <summary>
    ''' The constant's value is dropped, since a #define takes only a name.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "#define " & Me.Name.ToTargetLanguage()

    End Function

End Class
