''' <summary>
''' Keyword token for Case; CaseLine.Match and IsComplexCaseLine detect it through IsCaseToken.
''' </summary>
Public NotInheritable Class CaseToken
  Inherits KeywordToken

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Case"
    End Get
  End Property

  Public Overrides Function IsCaseToken() As Boolean
    'copied automatically by MakeNodes add-in
    Return True
  End Function

End Class
