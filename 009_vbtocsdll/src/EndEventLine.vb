''' <summary>
''' Classifies a line as an aggregate closure whose ClosesLine type is CustomEventLine; the second
''' constructor turns an UndefinedLine into this type by passing it to the AggregateClosureLine
''' base.
''' </summary>
Public NotInheritable Class EndEventLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    ''' <summary>
    ''' Ends the block opened by CustomEventLine.
    ''' </summary>
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(CustomEventLine)
        End Get
    End Property
End Class
