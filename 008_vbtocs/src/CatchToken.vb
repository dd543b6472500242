' Keyword token for Catch. CatchLine.Match checks IsCatchToken on a line's first logical token to
' recognise catch clauses.
Option Strict Off
Option Explicit On 

Public NotInheritable Class CatchToken
    Inherits KeywordToken
    Public Overrides Function IsCatchToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Catch"
        End Get
    End Property


End Class
