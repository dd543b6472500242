''' <summary>
''' Closing line for an ExternalSourceLine block, with only a parameterless constructor.
''' </summary>
Public NotInheritable Class EndExternalSourceLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ExternalSourceLine)
        End Get
    End Property

End Class
