''' <summary>
''' Shared base for Else and ElseIf lines. Each takes the parent of the enclosing If as its own
''' parent and requires braces both before and after the line.
''' </summary>
Public MustInherit Class ElseLineAbstract
    Inherits AggregateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' The source line starts out under the If block. Moving it to the If's parent makes the
        ' branch a sibling of the If rather than its child. With no parent, Parent is left as the
        ' base set it.
        Dim myparent As AggregateLogicalLine = ul.Parent
        If Not IsNothing(myparent) Then
            Parent = myparent.Parent
        End If
    End Sub

    Public Overrides Function IsElseLineAbstract() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
