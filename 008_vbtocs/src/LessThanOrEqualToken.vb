''' <summary>
''' Relational operator token for "&lt;=", whose type test IsLessThanOrEqualToken returns True and
''' whose Keyword supplies its source text.
''' </summary>
Public NotInheritable Class LessThanOrEqualToken
    Inherits RelationalOperatorToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsLessThanOrEqualToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<="
        End Get
    End Property
End Class
