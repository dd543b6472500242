' Assignment token for the "+=" compound operator, recognised through IsAdditionEqualsToken and
' spelled by its Keyword property.
Imports StringBuilderExtensions

Public NotInheritable Class AdditionEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsAdditionEqualsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "+="
        End Get
    End Property
End Class
