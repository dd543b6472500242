''' <summary>
''' Keyword token for Catch; CatchLine.Match calls IsCatchToken on a line's first token to recognize
''' catch lines.
''' </summary>
Public NotInheritable Class CatchToken
  Inherits KeywordToken

  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "Catch"
    End Get
  End Property

  Public Overrides Function IsCatchToken() As Boolean
    'copied automatically by MakeNodes add-in
    Return True
  End Function

End Class
