''' <summary>
''' Kind of conversion problem for parse errors, optionally tied to a logical line.
''' </summary>
Public NotInheritable Class ParseError
    Inherits ConversionProblem

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal line As LogicalLine)
        MyBase.New(line)
    End Sub

#End Region

End Class
