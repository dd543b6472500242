''' <summary>
''' The keyword token for VB "MustOverride", converted to "abstract". This is the same output
''' MustInheritToken gives, so its own type check is what distinguishes it.
''' </summary>
Public NotInheritable Class MustOverrideToken
    Inherits KeywordToken

    Public Overrides Function IsMustOverrideToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustOverride"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function

#End Region

End Class
