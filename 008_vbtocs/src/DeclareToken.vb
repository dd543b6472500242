''' <summary>
''' Keyword token for Declare that answers True to the IsDeclareToken type test.
''' </summary>
Public NotInheritable Class DeclareToken
    Inherits KeywordToken

    Overrides Function IsDeclareToken() As Boolean
        Return True
    End Function
    ReadOnly Overrides Property Keyword() As String
        Get
            Return "Declare"
        End Get
    End Property

End Class
