' Logical token collection holding an Until condition; the range constructor passes the source
' collection and start and end indexes to the base.
Option Strict On
Option Explicit On


Public NotInheritable Class UntilConditionTokenCollection
    Inherits LogicalTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

End Class
