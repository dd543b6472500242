''' <summary>
''' Keyword token for Is whose output depends on its neighbors. After TypeOf, either two tokens back
''' or in the form "TypeOf (x) Is", it becomes ModCSharp.TargetIs. On a Case line it emits nothing.
''' Everywhere else it becomes ModCSharp.TargetEquals.
''' </summary>
Public NotInheritable Class IsToken
        Inherits KeywordToken
        Public Overrides Function IsIsToken() As Boolean
            Return True
        End Function

        Public Overrides ReadOnly Property Keyword() As String
            Get
                Return "Is"
            End Get
        End Property
        Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
            Dim t As Token
            t = PrevSecondLogicalToken()
            If Not IsNothing(t) AndAlso t.IsTypeOfToken Then Return ModCSharp.TargetIs
            t = PrevFourthLogicalToken()
            If Not IsNothing(t) Then
                ' The parenthesized form requires TypeOf four tokens back, a right paren just
                ' before, and a left paren three back, as in "TypeOf ( x ) Is".
                If PrevSecondLogicalToken.IsTypeOfToken OrElse _
                    ((t.IsTypeOfToken AndAlso PrevLogicalToken.IsRightParenToken) And _
                    PrevThirdLogicalToken.IsLeftParenToken) Then
                    Return ModCSharp.TargetIs
                End If
            End If
            If LogicalLine.IsCaseLine Then Return "" 'This is handled in CallLine.ToTargetLanguage
            Return ModCSharp.TargetEquals
        End Function

End Class
