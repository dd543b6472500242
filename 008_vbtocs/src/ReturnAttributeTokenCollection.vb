' Attribute collection for return-value attributes; it reuses the base conversion and points the
' result at the return value.
Option Strict Off
Option Explicit On 


Public NotInheritable Class ReturnAttributeTokenCollection
Inherits AttributeTokenCollection

Public Sub New()
End Sub

   Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
       MyBase.New(tokenCollection, startIndex, endIndex)
   End Sub

   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
       Dim sb As String
       sb = MyBase.ToTargetLanguage
       ' An empty base result stays empty; otherwise the first character is kept and "return: " is
       ' inserted after it, e.g. "[X]" becomes "[return: X]".
       If sb = "" Then Return ""
       'Insert return: after the [
       sb = Left(sb, 1) & "return: " & Mid(sb, 2)
       Return sb
   End Function
End Class ' End ReturnAttributeTokenCollection
