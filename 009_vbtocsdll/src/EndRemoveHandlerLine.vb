''' <summary>
''' Closing line of a RemoveHandler section. ClosesLine points at CustomRemoveHandlerLine so the
''' pair can be matched.
''' </summary>
Public NotInheritable Class EndRemoveHandlerLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(CustomRemoveHandlerLine)
        End Get
    End Property
End Class
