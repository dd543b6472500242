''' <summary>
''' Logical line that opens a Try block: a line matches when its first logical token is a Try token,
''' it renders as try, and it is exitable, with ExitTryLine as the line that leaves it.
''' </summary>
Public NotInheritable Class TryLine
    Inherits AggregateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsTryToken Then Return True
            Return False

        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return "try"
    End Function

    Public Overrides Function IsExitableLine() As Boolean

        Return True
    End Function

    Public Overrides Function ExitLineType() As System.Type

        Return GetType(ExitTryLine)
    End Function

End Class
