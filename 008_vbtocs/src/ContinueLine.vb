' A non-aggregate logical line built from an undefined line through its only constructor.
Option Strict On
Option Explicit On 

Public Class ContinueLine

    Inherits NonAggregateLogicalLine


    Public Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub

    Public Sub GenerateLabelIfNecessary()

    End Sub

End Class
