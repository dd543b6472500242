''' <summary>
''' Aggregate closure line for operator blocks; the constructor calls the parameterless base
''' constructor, and ClosesLine declares no type.
''' </summary>
Public Class EndOperatorLine
    Inherits AggregateClosureLine

    Public Sub New(ByVal u As UndefinedLine)
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
        End Get
    End Property
    '-------------------------------------------------------------------------------
End Class
