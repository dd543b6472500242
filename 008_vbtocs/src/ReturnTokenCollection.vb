' Statement token collection holding the expression of a Return line, built over a start and end
' index range.
Option Strict Off
Option Explicit On 


Public NotInheritable Class ReturnTokenCollection
Inherits StatementTokenCollection

Public Sub New()
End Sub

   Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
       MyBase.New(tokenCollection, startIndex, endIndex)
   End Sub

End Class ' End ReturnTokenCollection
