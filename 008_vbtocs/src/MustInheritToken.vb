''' <summary>
''' Keyword token for 'MustInherit', translated to 'abstract'; MustOverrideToken maps to the same
''' word, so both keywords become abstract.
''' </summary>
Public NotInheritable Class MustInheritToken
    Inherits KeywordToken

    Public Overrides Function IsMustInheritToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustInherit"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function
End Class
