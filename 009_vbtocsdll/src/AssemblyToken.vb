''' <summary>
''' Keyword token for "Assembly" that identifies itself as an assembly token.
''' </summary>
Public NotInheritable Class AssemblyToken
    Inherits KeywordToken

    Overrides Function IsAssemblyToken() As Boolean
        IsAssemblyToken = True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "Assembly"
        End Get
    End Property
End Class
