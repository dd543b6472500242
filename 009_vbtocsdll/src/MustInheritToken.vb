''' <summary>
''' The keyword token for VB "MustInherit", converted to "abstract". MustOverrideToken produces the
''' same word, so the converted text alone does not tell the two apart.
''' </summary>
Public NotInheritable Class MustInheritToken
    Inherits KeywordToken

    Public Overrides Function IsMustInheritToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MustInherit"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "abstract"
    End Function

#End Region

End Class
