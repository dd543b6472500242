' Assignment token for the "+=" compound operator, identified by IsAdditionEqualsToken and
' reporting "+=" as its keyword.
Option Explicit On
Option Strict On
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
