' Modifier token for the "NotInheritable" keyword. It is recognised through IsNotInheritableToken,
' and its output word comes from TargetNotInheritableKeyword rather than from a literal.
Option Explicit On 

Public NotInheritable Class NotInheritableToken
    Inherits ModifierToken

    Public Overrides Function IsNotInheritableToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotInheritable"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Whatever TargetNotInheritableKeyword holds is emitted unchanged, and the qualifier is
        ' ignored.
        Return TargetNotInheritableKeyword
    End Function

End Class
