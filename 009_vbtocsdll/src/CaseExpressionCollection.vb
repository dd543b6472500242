' Collects the CaseExpression items of one Case line and joins their labels with CRLF, in
' insertion order, with no trailing break; CaseLine splits this text back apart on CRLF.
Imports System.Text
Public NotInheritable Class CaseExpressionCollection
  Inherits VBConverterObjectCollection
  Public Sub New()
    MyBase.New()
    'do nothing
  End Sub
  Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Dim i As Integer
    Dim result As New StringBuilder()
    i = 0
    For Each expr As CaseExpression In Contents
      If i > 0 Then result.Append(vbCrLf)
      result.Append(expr.ToTargetLanguage)
      i += 1
    Next
    Return result.ToString()
  End Function
End Class
