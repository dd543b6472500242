''' <summary>
''' Exit line for While loops that always generates the fixed label text "endOfWhileLoop:"; both
''' constructors defer to the base class.
''' </summary>
Public NotInheritable Class ExitWhileLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfWhileLoop:"
    End Function
End Class
