''' <summary>
''' Keyword token for 'MustOverride', translated to 'abstract', the same target word that
''' MustInheritToken produces.
''' </summary>
Public NotInheritable Class MustOverrideToken
    Inherits KeywordToken

    Public Overrides Function IsMustOverrideToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustOverride"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function
End Class
