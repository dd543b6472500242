''' <summary>
''' Closing line of an Interface block, reporting InterfaceLine as the line type it closes.
''' </summary>
Public NotInheritable Class EndInterfaceLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(InterfaceLine)
        End Get
    End Property

End Class
