''' <summary>
''' Base for keyword tokens that report themselves as modifiers through IsModifierToken.
''' </summary>
Public MustInherit Class ModifierToken
  Inherits KeywordToken
  Public Overrides Function IsModifierToken() As Boolean
    Return True
  End Function
End Class
