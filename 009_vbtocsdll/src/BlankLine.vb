''' <summary>
''' Classifies a line as blank and marks it not significant.
''' </summary>
Public NotInheritable Class BlankLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsBlankLine() As Boolean
        Return True
    End Function


    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line is blank when its text is empty after ModMain.StripWhitespace, or when it has
            ' no first logical token at all.
            If ModMain.StripWhitespace(u.Text).Length = 0 OrElse _
                u.FirstLogicalToken Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
