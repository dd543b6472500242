''' <summary>
''' Keyword token for the Boolean literal False, written as lowercase false in the target language
''' and reported as a false token to type checks.
''' </summary>
Public NotInheritable Class FalseToken
  Inherits BooleanValueToken

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function IsFalseToken() As Boolean
    Return True
  End Function

#Region "Accessor methods"

#Region "Target language conversion methods"
  Public Overrides ReadOnly Property Keyword() As String
    Get
      Return "False"
    End Get
  End Property

  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "false"
  End Function

#End Region

#End Region

End Class
