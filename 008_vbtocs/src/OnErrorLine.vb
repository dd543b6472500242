''' <summary>
''' Abstract base for On Error lines. Its Shadows Match accepts any line of at least two tokens that
''' begins with On and then Error, whatever follows.
''' </summary>
Public MustInherit Class OnErrorLine
    Inherits NonAggregateLogicalLine

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Shared Shadows ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False

            If u.FirstLogicalToken.IsOnToken() AndAlso _
            u.SecondLogicalToken.IsErrorToken() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
