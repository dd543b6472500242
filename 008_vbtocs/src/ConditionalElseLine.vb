Option Strict On
Option Explicit On 

''' <summary>
''' Models an #Else directive line, which keeps no state of its own and always converts to the fixed
''' text #else.
''' </summary>
Public NotInheritable Class ConditionalElseLine
    Inherits NonAggregateLogicalLine

Public Sub New()
    MyBase.New()
End Sub
Public Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
End Sub

Public Overrides Function IsConditionalLine() As Boolean

    Return True
End Function

Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean

    Get
        ' Returning here keeps FirstLogicalToken from being read on a line with no tokens.
        If u.LogicalTokenCount = 0 Then
            Return False
        End If

        ' Only the first token is checked. Anything after #Else is not carried into the output.
        If u.FirstLogicalToken.IsPoundElseToken Then
            Return True
        End If
        Return False
    End Get
End Property

''' <summary>
''' The qualifier argument is ignored.
''' </summary>
Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
    Return "#else"
End Function

End Class
