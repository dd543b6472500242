''' <summary>
''' Keyword token for 'MyClass'; with no override here, its translation comes from KeywordToken.
''' </summary>
Public NotInheritable Class MyClassToken
    Inherits KeywordToken

    Public Overrides Function IsMyClassToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyClass"
        End Get
    End Property

End Class
