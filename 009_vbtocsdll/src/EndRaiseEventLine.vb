''' <summary>
''' Closing line of a RaiseEvent section opened by CustomRaiseEventLine. Its C# output is the text
''' "// }".
''' </summary>
Public NotInheritable Class EndRaiseEventLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(CustomRaiseEventLine)
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "// }"
    End Function
End Class
