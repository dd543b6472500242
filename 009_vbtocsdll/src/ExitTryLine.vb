''' <summary>
''' Exit Try line; endOfTry: is the label used when a goto is needed to leave the Try block.
''' </summary>
Public NotInheritable Class ExitTryLine
Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfTry:"
    End Function

End Class
