''' <summary>
''' Closing line of a class block that reports ClassLine as the line type it closes and identifies
''' itself through IsEndClassLine.
''' </summary>
Public NotInheritable Class EndClassLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndClassLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ClassLine)
        End Get
    End Property

End Class
