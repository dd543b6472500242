''' <summary>
''' Closing line of a Property block. It is skipped for J#, converted when no starting line was
''' matched, and otherwise converted exactly when its PropertyLine is, so the property and its end
''' line are emitted or dropped together.
''' </summary>
Public NotInheritable Class EndPropertyLine
    Inherits EndRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(PropertyLine)
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then Return False
            If IsNothing(StartingLine) Then Return True
            If CType(StartingLine, PropertyLine).ShouldConvertToTargetLanguage Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
