''' <summary>
''' Holds the tokens of one comma-separated test from a Case line and renders it as a C# case label.
''' </summary>
Public NotInheritable Class CaseExpression
  Inherits TokenCollection
  Public Sub New()
    MyBase.New()
    'do nothing
  End Sub
  Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
    MyBase.New(tokenCollection, startIndex, endIndex)
  End Sub
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    ' A single token is either Else, which becomes default:, or a plain value, e.g. 5 becomes case
    ' 5:.
    If ContentsCount = 1 Then
      If FirstToken.IsElseToken Then
        Return "default:"
      Else
        Return "case " + FirstToken.ToTargetLanguage + ":"
      End If
    Else
      Dim result As String = ""
      ' The three-token form Is = x keeps only x, e.g. Is = 5 becomes case 5:.
      If ContentsCount = 3 AndAlso FirstToken.IsIsToken AndAlso SecondToken.IsEqualsToken Then
        Return "case " + ThirdToken.ToTargetLanguage + ":"
      Else
        result = MyBase.ToTargetLanguage() & ":"
        ' Leading "Is " and "= " prefixes are stripped case-insensitively and repeatedly from the
        ' rendered text, so only the rest follows "case ".
        While (True)
          If Left(result, 3).ToUpper() = "IS " Then
            result = Right(result, result.Length - 3)
          ElseIf Left(result, 2).ToUpper() = "= " Then
            result = Right(result, result.Length - 2)
          Else
            Exit While
          End If
        End While
        Return "case " & result
      End If
    End If
  End Function

End Class
