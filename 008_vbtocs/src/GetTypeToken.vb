''' <summary>
''' Represents the GetType built-in function, which renders as "typeof". FixParensInArgument flags
''' the parentheses inside its argument so they are treated as array parentheses.
''' </summary>
Public NotInheritable Class GetTypeToken
    Inherits BuiltInFunctionToken

    Public Overrides Function IsGetTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GetType"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "typeof"
    End Function

    ''' <summary>
    ''' Acts only when the next token is an opening parenthesis with a matching closing one. Every
    ''' parenthesis strictly between the two, such as the inner pair in GetType(String()), gets
    ''' ForArray set.
    ''' </summary>
    Public Sub FixParensInArgument()
        Dim t As Token = NextLogicalToken
        If t.IsLeftParenToken() Then
            Dim rptok As RightParenToken
            Dim lptok As LeftParenToken = DirectCast(t, LeftParenToken)
            rptok = lptok.MatchingRightParenToken()
            If rptok IsNot Nothing Then
                t = t.NextLogicalToken()
                While t.LogicalLineIndex < rptok.LogicalLineIndex
                    If t.IsParenthesisToken() Then
                        DirectCast(t, ParenthesisToken).ForArray = True
                    End If
                    t = t.NextLogicalToken()
                End While
            End If
        End If
    End Sub

End Class
