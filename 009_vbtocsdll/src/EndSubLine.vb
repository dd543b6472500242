''' <summary>
''' Closing line of a Sub that reports SubLine as what it closes; its conversion rule comes from
''' EndFunctionOrSubLine.
''' </summary>
Public NotInheritable Class EndSubLine
    Inherits EndFunctionOrSubLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SubLine)
        End Get
    End Property

End Class
