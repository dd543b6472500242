''' <summary>
''' Common closing line for Function and Sub. It is converted unless its starting routine is
''' external, and it is still converted when no starting line was matched.
''' </summary>
Public MustInherit Class EndFunctionOrSubLine
    Inherits EndRoutineLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndFunctionOrSubLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If IsNothing(StartingLine) Then Return True
            If CType(StartingLine, RoutineLineAbstract).IsExternalRoutine Then Return False
            Return True
        End Get
    End Property

End Class
