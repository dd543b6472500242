''' <summary>
''' Logical line for a bare Stop statement. Match recognises it, and it is written as a call that
''' breaks into the debugger.
''' </summary>
Public NotInheritable Class StopLine
    Inherits NonAggregateLogicalLine

    Sub New()
        MyBase.New()
    End Sub


    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            ' Only a line holding the Stop keyword and nothing else matches; Stop followed by any
            ' other token does not.
            If u.FirstLogicalToken.IsStopToken AndAlso _
                u.LogicalTokenCount = 1 Then
                Return True
            End If
            Return False
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "Debugger.Break();"
    End Function

End Class
