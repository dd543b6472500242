''' <summary>
''' Closing line of a Structure block, reporting StructureLine as the line type it closes.
''' </summary>
Public NotInheritable Class EndStructureLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(StructureLine)
        End Get
    End Property

End Class
