' Conversion problem type with no members of its own. Its constructors pass straight through to
' ConversionProblem, one taking the logical line the problem belongs to.
Option Explicit On 

Public Class ParseError
    Inherits ConversionProblem
    '-------- reserved constructors -------------------------------------------
    Public Sub New()
    End Sub
    '-------- undefinedLogicalLine copy constructor ---------------------------
    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub
End Class
