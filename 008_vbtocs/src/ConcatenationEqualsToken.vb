' Models the VB &= compound assignment, which becomes C# += because C# joins strings with +; the
' qualifier argument is ignored.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConcatenationEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsConcatenationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String

        Get
            Return "&="
        End Get
    End Property

    Public Overrides Function ToTargetLanguage( _
                    Optional ByVal qualifier As String = "") As String

        Return "+="
    End Function
End Class
