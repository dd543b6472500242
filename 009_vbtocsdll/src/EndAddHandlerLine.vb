''' <summary>
''' Closing line of an AddHandler section. ClosesLine points at CustomAddHandlerLine so the pair can
''' be matched.
''' </summary>
Public NotInheritable Class EndAddHandlerLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(CustomAddHandlerLine)
        End Get
    End Property
End Class
