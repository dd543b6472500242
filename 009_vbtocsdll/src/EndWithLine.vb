''' <summary>
''' Closing line of a With block that reports WithLine as the line it closes and always answers
''' False to ShouldConvertToTargetLanguage.
''' </summary>
Public NotInheritable Class EndWithLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(WithLine)
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
