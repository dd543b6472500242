''' <summary>
''' Closing "End Operator" line, paired with OperatorLine through ClosesLine. Match accepts a line
''' whose first logical token is End and whose second is the Operator keyword.
''' </summary>
Public NotInheritable Class EndOperatorLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(OperatorLine)
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Both the first and second logical tokens are read below, so shorter lines are
            ' rejected first.
            If u.LogicalTokenCount() < 2 Then
                Return False
            End If

            If u.FirstLogicalToken.IsEndToken Then
                If u.SecondLogicalToken.IsOperatorKeywordToken Then
                    Return True
                End If
            End If

            Return False
        End Get
    End Property
End Class
