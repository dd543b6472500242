''' <summary>
''' Abstract base for the AddHandler, RemoveHandler and RaiseEvent sections of a custom event.
''' </summary>
Public MustInherit Class CustomEventSectionLine
    Inherits AggregateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
