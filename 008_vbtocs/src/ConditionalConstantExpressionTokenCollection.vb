' A token collection for a conditional-compilation constant expression that adds nothing to
' TokenCollection; the ranged constructor passes its arguments straight to the base.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConditionalConstantExpressionTokenCollection
    Inherits TokenCollection

    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New( _
            ByVal tokenCollection As TokenCollection, _
            ByVal startIndex As Integer, _
            ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)


    End Sub
End Class
