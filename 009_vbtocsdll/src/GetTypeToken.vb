''' <summary>
''' Built-in GetType token that renders as typeof and can flag the parentheses inside its argument.
''' </summary>
Public NotInheritable Class GetTypeToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.New()
    End Sub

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
    ''' Walks from the token after the opening parenthesis that follows GetType up to, but not
    ''' including, its matching right parenthesis, setting ForArray on each parenthesis token in
    ''' between. Nothing changes when GetType is not followed by a parenthesis or no matching right
    ''' parenthesis is recorded.
    ''' </summary>
    Public Sub FixParensInArgument()
        Dim nt As Token = NextLogicalToken
        If nt.IsLeftParenToken Then
            Dim rp As RightParenToken = CType(nt, LeftParenToken).MatchingRightParenToken
            If Not (rp Is Nothing) Then
                nt = nt.NextLogicalToken
                While nt.LogicalLineIndex < rp.LogicalLineIndex
                    If nt.IsParenthesisToken Then
                        CType(nt, ParenthesisToken).ForArray = True
                    End If
                    nt = nt.NextLogicalToken
                End While
            End If
        End If
    End Sub
End Class
