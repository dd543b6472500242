''' <summary>
''' Keyword token for Shadows; it is written out as new, the C# modifier that hides an inherited
''' member.
''' </summary>
Public NotInheritable Class ShadowsToken
    Inherits KeywordToken

    Public Overrides Function IsShadowsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shadows"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "new" 'CSharp allows new not shadows
    End Function
End Class
