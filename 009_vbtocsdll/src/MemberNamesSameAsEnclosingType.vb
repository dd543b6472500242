' Conversion-problem type adding no members; its constructor hands the logical line to
' ConversionProblem.
Option Strict On
Public NotInheritable Class MemberNamesSameAsEnclosingType
    Inherits ConversionProblem

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub
End Class
