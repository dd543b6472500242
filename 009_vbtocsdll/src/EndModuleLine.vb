''' <summary>
''' Closing line of a Module block, reporting ModuleLine as the line type it closes.
''' </summary>
Public NotInheritable Class EndModuleLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ModuleLine)
        End Get
    End Property

End Class
